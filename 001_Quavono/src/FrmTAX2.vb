''' <summary>
''' Declares the class FrmTAX2; its body is empty.
''' </summary>
Public Class FrmTAX2

End Class
