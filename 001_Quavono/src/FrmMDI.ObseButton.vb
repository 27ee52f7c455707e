Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ouvre le module OBSERVATIONS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooObse_Click(sender As Object, e As EventArgs) Handles TooObse.Click
        OpenObse()
    End Sub

End Class
