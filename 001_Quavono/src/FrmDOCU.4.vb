Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    Public Sub SetupClauses()
    End Sub

    Public Sub DocuRegister(ByVal sDocuPath As String, ByVal sExif As String)
    End Sub

End Class
