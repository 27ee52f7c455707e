Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    Private Function ChainToWebCur0(ByVal sLegend As String) As String
        Return ""
    End Function

    Public Sub CmdGeomeClick()
    End Sub

    Public Sub CmdVertexToMapClick()
    End Sub

End Class
