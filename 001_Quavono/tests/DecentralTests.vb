' Decentralised bases (J58, J57) through the stand-in of the maker's servers (stubs/server): a web
' base (.pgweb) in the stand-in's PostgreSQL (schema decentral of pgserena, made as the program's
' MDBToPGCreateTables makes a base), the decentralised Access base that the program makes from it
' (pg_dump through SSH, SFTP download), and the two kept in step from the menus. Making the base
' ends the program (its End statement), so that job runs in a second test process, which the test
' starts on itself.
Imports Mono.Data.Sqlite
Imports Quavono

Module DecentralTests

    Const WebConn As String = "Server=127.0.0.1;Port=5434;User Id=quavono;Password=quavono;Database=pgserena;"
    Const ChildVar As String = "QUAVONO_DECENTRAL_CHILD"
    Private ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private ReadOnly DataFolder As String = Path.Combine(Repo, "run", "Zentadex2Data")

    ' A statement or a read on the web base (values as parameters @p0, @p1...), through the
    ' program's Npgsql; unpooled, as the stand-in may have been restarted since the last one.
    Private Function Central(sql As String, ParamArray values() As Object) As String
        Dim pg As Object = Activator.CreateInstance(ModStart.odbpg.GetType(), WebConn & "Pooling=false;")
        pg.Open()
        Try
            Dim cmd As Object = pg.CreateCommand()
            cmd.CommandText = "SET SCHEMA 'decentral';" & sql
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Return Convert.ToString(cmd.ExecuteScalar())
        Finally
            pg.Close()
        End Try
    End Function

    ' The web base afresh, its ID registered (key in its .cfg), and its connection file as the
    ' program reads a .pgweb: "CONNEC" and the connection, PC1-encrypted, between < and >.
    Private Function WebBase() As String
        Dim app = AppDomain.CurrentDomain.BaseDirectory
        Central("DROP SCHEMA IF EXISTS decentral CASCADE")
        Central(File.ReadAllText(Path.Combine(app, "CoreInit_WOL_POSTGRESQL_TOUT.txt")).Replace("'serenabase'", "'decentral'"))
        If Central("SELECT to_regclass('serenarefe.obvevio_taxo')::text") = "" Then Central(File.ReadAllText(Path.Combine(app, "CoreInit_WOL_POSTGRESQL_REF.txt")))
        Dim id = "WEB" & Date.Now.ToString("HHmmssfff")
        Dim confirm As String = "", err As String = ""
        ModStart.WSvc.BaseIDRegister(id & "ªIª", "test", "K" & id, "", confirm, err)
        Check(confirm = "CREATED", "web base ID registered " & err)
        Central("INSERT INTO SYS_BASE (B_ID) VALUES (@p0)", id)
        Dim pgweb = Path.Combine(DataFolder, "Test_Decentral.pgweb")
        File.WriteAllText(pgweb, "<" & ModPC1.PC1Crypt("CONNEC" & WebConn & "§Schema=decentral;", ModStart.codeP2) & ">")
        File.WriteAllText(Path.ChangeExtension(pgweb, "cfg"), "<K" & id & ">")
        Return pgweb
    End Function

    ' J58 in a second test process (the web base opened, logged in, its menu clicked), which the
    ' job ends. Returns the decentralised base made; output gets what that process wrote.
    Private Function MakeDecentralised(pgweb As String, ByRef output As String) As String
        For Each f In Directory.GetFiles(DataFolder, "Test_Decentral-decentralisee_*.mdb")
            File.Delete(f)
        Next
        Dim psi As New ProcessStartInfo("mono", "QuavonoTests.exe TestDecentralCreateFromWebBase") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        psi.EnvironmentVariables(ChildVar) = pgweb
        Using p = Process.Start(psi)
            output = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Check(p.ExitCode = 0, "the job ended the program: " & output)
        End Using
        Dim made = Directory.GetFiles(DataFolder, "Test_Decentral-decentralisee_*.mdb")
        Check(made.Length = 1, "the decentralised base is made: " & output)
        Return made(0)
    End Function

    ' A read in the Access base that the program made (a SQLite file for the Jet stand-in).
    Private Function Local(base As String, sql As String) As String
        Using c As New SqliteConnection("Data Source=" & base)
            c.Open()
            Using cmd = c.CreateCommand()
                cmd.CommandText = sql
                Return Convert.ToString(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    Private Function Scalar(sql As String, where As String) As String
        Return ModLib.ActionScalar("JETMDB", sql, where, True)
    End Function

    ' J58: from the web base's menu, a decentralised Access base with the web base's rows and one
    ' SYS_BASE row of type D that names the web base and holds its connection.
    Public Sub TestDecentralCreateFromWebBase()
        Dim child = Environment.GetEnvironmentVariable(ChildVar)
        If child IsNot Nothing Then
            StartToMain(child)
            Check(ModStart.dbMain = "PGSQLWEB", "the web base is open")
            UserClick(ModStart.fMDI.MnuDDbCreate)
            Check(False, "the program goes on after the job: " & String.Join(" | ", Messages))
        End If
        Try
            ServerTests.ServerUp()
            Dim pgweb = WebBase()
            Central("UPDATE OBVEVIO_SRCE SET SRCE_COMMENT = 'source du centre' WHERE SRCE_ID = 1000")
            Dim output As String = ""
            Dim made = MakeDecentralised(pgweb, output)
            Check(output.Contains("Une base décentralisée a été créée sous le nom"), "the user is told: " & output)
            Check(Local(made, "SELECT B_ID || '/' || B_PARENT_ID || '/' || B_PARENT_EMAIL FROM SYS_BASE") = "D/" & Central("SELECT B_ID FROM SYS_BASE") & "/" & File.ReadAllText(pgweb), "SYS_BASE: type D, the web base's ID and connection")
            Check(Local(made, "SELECT SRCE_COMMENT FROM OBVEVIO_SRCE WHERE SRCE_ID = 1000") = "source du centre", "the web base's rows")
            Check(Local(made, "SELECT COUNT(*) FROM OBVEVIO_CHOI") = Central("SELECT COUNT(*) FROM OBVEVIO_CHOI"), "every choice")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' J58's rule: only a web base is made decentralised; on an Access base the job is refused and
    ' the program goes on.
    Public Sub TestDecentralCreateRefusedOnAccessBase()
        EnsureMain()
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuDDbCreate)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Opération refusée : cette base n'est pas une base Web")), 10), "refused")
        Check(ModStart.fMDI IsNot Nothing AndAlso ModStart.fMDI.Visible, "the program goes on")
    End Sub

    ' J57: a change made on the web base is recovered when the decentralised base starts; then a
    ' change on each side and a relevé new in the decentralised base are published and recovered
    ' from the menus, and read back on both sides.
    Public Sub TestDecentralSyncWithWebBase()
        Try
            ServerTests.ServerUp()
            Dim output As String = ""
            Dim made = MakeDecentralised(WebBase(), output)
            Central("UPDATE OBVEVIO_SRCE SET SRCE_COMMENT = 'changé au centre', SRCE_LMOD_DATH = now() WHERE SRCE_ID = 998")
            StartToMain(made)
            Check(ModStart.baseType = "D" AndAlso ModStart.dbMain = "JETMDB", "a decentralised base")
            Check(Scalar("SELECT SRCE_COMMENT FROM OBVEVIO_SRCE", "SRCE_ID = 998") = "changé au centre", "the web base's change recovered at the start")
            ModLib.ActionNonQueryP("JETMDB", "UPDATE OBVEVIO_SRCE SET SRCE_COMMENT = 'changé en local', SRCE_LMOD_DATH = ? WHERE SRCE_ID = 999", Date.Now)
            ModLib.ActionNonQueryP("JETMDB", "INSERT INTO OBVEVIO_RELV (RELV_NOM, RELV_LMOD_DATH) VALUES ('relevé local', ?)", Date.Now)
            Central("UPDATE OBVEVIO_SRCE SET SRCE_COMMENT = 'changé encore au centre', SRCE_LMOD_DATH = now() WHERE SRCE_ID = 1000")
            UserClick(ModStart.fMDI.MnuDDbPublish)
            Check(Central("SELECT SRCE_COMMENT FROM OBVEVIO_SRCE WHERE SRCE_ID = 999") = "changé en local", "the local change published")
            Check(Central("SELECT SRCE_COMMENT FROM OBVEVIO_SRCE WHERE SRCE_ID = 1000") = "changé encore au centre", "the newer web row kept")
            Dim relv = Central("SELECT RELV_ID FROM OBVEVIO_RELV WHERE RELV_NOM = 'relevé local'")
            Check(relv <> "" AndAlso Scalar("SELECT COUNT(*) FROM OBVEVIO_RELV", "") = "0", "the new relevé published under an ID of the web base")
            UserClick(ModStart.fMDI.MnuDDbRecup)
            Check(Scalar("SELECT SRCE_COMMENT FROM OBVEVIO_SRCE", "SRCE_ID = 1000") = "changé encore au centre", "the web base's change recovered")
            Check(Scalar("SELECT SRCE_COMMENT FROM OBVEVIO_SRCE", "SRCE_ID = 999") = "changé en local", "the local change kept")
            Check(Scalar("SELECT RELV_NOM FROM OBVEVIO_RELV", "RELV_ID = " & relv) = "relevé local", "the relevé back under the web base's ID")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

End Module
