Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    Public Sub TTMPReposition()
    End Sub

End Class
