''' <summary>
''' Declares the FrmCanv class; its body here adds no members or behaviour.
''' </summary>
Public Class FrmCanv

End Class
