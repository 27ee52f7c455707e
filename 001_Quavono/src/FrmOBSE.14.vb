Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    Public Sub Initialize()
    End Sub

    Private Sub CmdAddNewClick()
    End Sub

    Private Function CheckNames() As String
        Return ""
    End Function

    Public Sub CascadingExtract()
    End Sub

    Private Sub ControlsAddNewEdit()
    End Sub

    Public Sub TakeSiteCoor(ByVal siteID As Integer, ByVal forceCoor As Boolean)
    End Sub

    Private Sub FraDragDestroy()
    End Sub

End Class
