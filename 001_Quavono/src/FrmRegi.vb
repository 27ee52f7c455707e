Public Class FrmRegi

End Class
