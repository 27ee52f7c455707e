Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    Private Sub CmdNextClick()
    End Sub

    Private Sub CmdEditClick()
    End Sub

End Class
