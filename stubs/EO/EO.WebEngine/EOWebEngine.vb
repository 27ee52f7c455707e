' Stand-in for Essential Objects EO.WebEngine (the engine of the EO web renderer), which no package
' registry serves. It renders nothing: the options it is given are only kept.

Namespace Global.EO.WebEngine

    Public Class Engine
        Public Shared ReadOnly Property [Default] As New Engine
        Public ReadOnly Property Options As New BrowserOptions
    End Class

    Public Class BrowserOptions
        Private proprietaryMediaFormats As Boolean

        Public Sub AllowProprietaryMediaFormats()
            proprietaryMediaFormats = True
        End Sub
    End Class

End Namespace
