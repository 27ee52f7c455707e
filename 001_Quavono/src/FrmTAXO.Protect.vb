' Each time the TxtProtect control gains focus, this form part sets gEventQuidTag to
' "TUTHOWPROTECT", overwriting any earlier value.
Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    Private Sub TxtProtect_GotFocus(sender As Object, e As EventArgs) Handles TxtProtect.GotFocus
        gEventQuidTag = "TUTHOWPROTECT"
    End Sub

End Class
