Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    Public Sub PreLoad()
    End Sub

    Private Sub CmdImportCoorClick()
    End Sub

End Class
