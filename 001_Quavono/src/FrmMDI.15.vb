Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    Public Sub SetLog(ByVal sText As String, Optional ByVal sColor As Color = Nothing, Optional ByVal bBold As Boolean = False)
    End Sub

End Class
