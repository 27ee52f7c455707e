Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    Public Sub PreLoad()
    End Sub

End Class
