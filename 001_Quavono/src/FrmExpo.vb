Public Class FrmExpo

End Class
