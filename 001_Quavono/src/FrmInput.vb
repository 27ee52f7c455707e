''' <summary>
''' Declares the FrmInput class, whose body holds no members or code.
''' </summary>
Public Class FrmInput

End Class
