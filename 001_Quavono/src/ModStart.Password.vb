Partial Module ModStart

    ' Mot de passe des bases Jet (.mdb) principales
    Public MDBpassword As String

End Module
