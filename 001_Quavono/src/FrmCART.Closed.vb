Partial Public Class FrmCART
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Clears the shared fCART reference when this form closes, as FrmCHOI does with fCHOI.
    ''' </summary>
    Private Sub FrmCART_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        fCART = Nothing
    End Sub

End Class
