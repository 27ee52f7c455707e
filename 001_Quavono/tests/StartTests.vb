' J01–J04, J10: from the start to the main window, on an Access base and on a local PostgreSQL base;
' the login refusal.
Imports Quavono

Module StartTests

    Public Sub TestStartToMainWindowOnExampleBase()
        StartToMain(CopyOfExampleBase("Test_Start.mdb"))
        Check(ModStart.dbMain = "JETMDB", "Access base opened as JETMDB")
        Check(ModStart.myUserID = "admin", "logged in as admin")
        Check(ModStart.fMDI.Visible, "main window shown")
        CloseProgram()
    End Sub

    Public Sub TestStartToMainWindowOnPostgreSQLBase()
        Dim pgloc = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data", "Ma_Base_PostgreSQL.pgloc"))
        StartToMain(pgloc)
        Check(ModStart.dbMain = "PGSQLLOC", "PostgreSQL base opened as PGSQLLOC")
        Check(ModStart.fMDI.Visible, "main window shown")
        CloseProgram()
    End Sub

    Public Sub TestWrongPasswordIsRefused()
        StartToLogin(CopyOfExampleBase("Test_Start.mdb"))
        LogIn("admin", "pas le bon")
        Check(ModStart.fMDI Is Nothing, "no main window")
        Check(ModStart.fPASS.Label5.Visible, "the program's refusal message is shown")
        CloseProgram()
    End Sub

End Module
