Public Class FrmStart

End Class
