''' <summary>
''' Declares the FrmCART Windows form, whose other part clears the shared fCART reference when the
''' form closes.
''' </summary>
Public Class FrmCART

End Class
