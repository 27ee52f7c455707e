' Decentralised bases through the stand-in of the maker's servers (stubs/server): a web
' base (.pgweb) in the stand-in's PostgreSQL (schema decentral of pgserena, made as the program's
' MDBToPGCreateTables makes a base), the decentralised Access base that the program makes from it
' (pg_dump through SSH, SFTP download), and the two kept in step from the menus. Making the base
' ends the program (its End statement), so that job runs in a second test process, which the test
' starts on itself. Then a master base and its subordinates, kept in step through the TRANSIT.
Imports Mono.Data.Sqlite
Imports Quavono

Module DecentralTests

    Const WebConn As String = "Server=127.0.0.1;Port=5434;User Id=quavono;Password=quavono;Database=pgserena;"
    Const ChildVar As String = "QUAVONO_DECENTRAL_CHILD"
    Private ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private ReadOnly DataFolder As String = Path.Combine(Repo, "run", "Zentadex2Data")

    ' A statement or a read on the web base (values as parameters @p0, @p1...), through the
    ' program's Npgsql; unpooled, as the stand-in may have been restarted since the last one.
    Friend Function Central(sql As String, ParamArray values() As Object) As String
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

    ' Making the decentralised base, in a second test process (the web base opened, logged in, its
    ' menu clicked), which the job ends. Returns the decentralised base made; output gets what that
    ' process wrote.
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

    ' From the web base's menu, a decentralised Access base with the web base's rows and one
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

    ' The rule: only a web base is made decentralised; on an Access base the job is refused and
    ' the program goes on.
    Public Sub TestDecentralCreateRefusedOnAccessBase()
        EnsureMain()
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuDDbCreate)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Opération refusée : cette base n'est pas une base Web")), 10), "refused")
        Check(ModStart.fMDI IsNot Nothing AndAlso ModStart.fMDI.Visible, "the program goes on")
    End Sub

    ' A change made on the web base is recovered when the decentralised base starts; then a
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
            ' The web base out of reach: a recovery leaves the local users as they were.
            Dim users = Scalar("SELECT COUNT(*) FROM OBVEVIO_USER", "")
            ModStart.odbpgDec.ConnectionString = "Server=127.0.0.1;Port=1;User Id=quavono;Password=quavono;Database=pgserena;"
            UserClick(ModStart.fMDI.MnuDDbRecup)
            Check(users <> "0" AndAlso Scalar("SELECT COUNT(*) FROM OBVEVIO_USER", "") = users, "the local users kept")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' The master's subordinate base made by MnuEmptySlave with "?" in the data folder; the base and
    ' its .cfg key.
    Private Function MakeSubordinate(name As String) As String
        Dim made = Path.Combine(DataFolder, name & ".mdb")
        File.Delete(made) : File.Delete(Path.ChangeExtension(made, "cfg"))
        ServerTests.AnswerWhenShown("FICHIER DE BASE", name)
        ServerTests.AnswerWhenShown("IDENTIFIANT", "?")
        UserClick(ModStart.fMDI.MnuEmptySlave)
        Return made
    End Function

    ' Made with "?" twice, the subordinates get <master>-001 and -002, each with its .cfg key. When the
    ' ID proposed is already taken, the job stops after saying so and makes no base.
    Public Sub TestReplicSubordinatesNumbered()
        Try
            Dim base = ServerTests.StartOnline("Test_Repl.mdb")
            Dim master = ServerTests.NewID("MAN")
            ServerTests.RegisterOpenBase(base, master, "M", "")
            For n = 1 To 2
                Dim made = MakeSubordinate("Test_Repl_Sub" & n)
                Dim id = master & "-00" & n
                Check(ServerTests.Said("La nouvelle base subordonnée " & id & " a été créée"), "subordinate " & id & " made")
                Check(File.Exists(made) AndAlso File.Exists(Path.ChangeExtension(made, "cfg")), "base file and .cfg of " & id)
            Next
            ' Sorted after -002, "-A01" makes -001 the ID proposed, which is taken.
            Dim confirm As String = "", err As String = ""
            ModStart.WSvc.BaseIDRegister(master & "-A01ªSª" & master, "test", "K", "", confirm, err)
            Dim third = MakeSubordinate("Test_Repl_Sub3")
            Check(ServerTests.Said("L'identifiant existe déjà"), "the taken ID is told")
            Check(Not File.Exists(third) AndAlso Not File.Exists(Path.ChangeExtension(third, "cfg")), "no base made under a taken ID")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' The replication at the start of each base: the master's sites, published, update the
    ' subordinate's rows that carry their origin; an observation of the subordinate with the number
    ' of one of the master's reaches the master as a record of its own with its origin, the master's
    ' stays, and the search for missing observations finds nothing.
    Public Sub TestReplicSubordinateRecordKeepsOrigin()
        Try
            Dim base = ServerTests.StartOnline("Test_Repl.mdb")
            Dim master = ServerTests.NewID("MAO")
            ServerTests.RegisterOpenBase(base, master, "M", "")
            Dim subId = master & "-001"
            Dim made = MakeSubordinate("Test_Repl_Sub")
            Dim sites = Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE", "")
            Dim own = Scalar("SELECT OBSE_COMMENT FROM OBVEVIO_OBSE", "OBSE_ID = 1000")
            UserClick(ModStart.fMDI.MnuReplicStruct)
            StartToMain(made)
            Check(ModStart.baseID = subId AndAlso ModStart.baseType = "S" AndAlso ModStart.WebCommIsActive, "the subordinate online")
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE", "") = sites AndAlso Scalar("SELECT SITE_REPL_ORIG FROM OBVEVIO_SITE", "SITE_ID = 1000") = master & "¶1000", "the master's sites on the rows of their origin")
            ModLib.ActionNonQueryP("JETMDB", "INSERT INTO OBVEVIO_OBSE (OBSE_ID, OBSE_COMMENT, OBSE_LMOD_DATH) VALUES (1000, 'obs de la subordonnée', ?)", Date.Now)
            ServerTests.AnswerWhenShown("RÉPLICATION DES OBSERVATIONS")
            UserClick(ModStart.fMDI.MnuReplicExtractObse)
            StartToMain(base)
            Check(own <> "" AndAlso Scalar("SELECT OBSE_COMMENT FROM OBVEVIO_OBSE", "OBSE_ID = 1000") = own, "the master's observation stays")
            Check(Scalar("SELECT OBSE_COMMENT FROM OBVEVIO_OBSE", "OBSE_REPL_ORIG = '" & subId & "¶1000'") = "obs de la subordonnée", "the subordinate's observation with its origin")
            ServerTests.CentralDo("cobs", "INSERT INTO WWW_COBS (COBS_BASEID, COBS_ID) VALUES ('" & subId & "', 1000)")
            UserClick(ModStart.fMDI.MnuMissingDataSlave)
            UserClick(ModStart.fPARA.CmdMissing)
            Check(ModStart.fPARA.LblMissingResults.Text.StartsWith("0 observation(s) de " & subId), ModStart.fPARA.LblMissingResults.Text)
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' From the base identifiers' menu: an observation posted by a subordinate is recovered as a
    ' record of its own, with its origin.
    Public Sub TestReplicRecoveryFromIdentifiersMenu()
        Try
            Dim base = ServerTests.StartOnline("Test_Repl.mdb")
            Dim master = ServerTests.NewID("MAP")
            ServerTests.RegisterOpenBase(base, master, "M", "")
            Dim vals = ModLib.ColSeqAll("OBSE").Split(","c).Select(Function(c) If(c = "OBSE_ID", "1000", If(c = "OBSE_NOM", "postée", "")))
            Dim err As String = ""
            ModStart.WSvc.InsertIntoTransit("('" & master & "-001', '" & master & "', 'OBSE', 1000, '20990101000000', " & ModLib.VON(String.Join("ª", vals), "M") & ")¥", err)
            UserClick(ModStart.fMDI.MnuRecupPostMsg)
            Check(ServerTests.Said("1 enregistrement(s) communiqué(s) récupéré(s)"), "one record recovered")
            Check(Scalar("SELECT OBSE_NOM FROM OBVEVIO_OBSE", "OBSE_REPL_ORIG = '" & master & "-001¶1000'") = "postée", "the posted observation with its origin")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

End Module
