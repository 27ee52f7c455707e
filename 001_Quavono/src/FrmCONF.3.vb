Partial Public Class FrmCONF
    Inherits System.Windows.Forms.Form

    Private Sub Initialize(ByVal trigval As String)
    End Sub

    Private Sub SPcoleRefresh()
    End Sub

End Class
