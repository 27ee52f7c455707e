' Jobs through the stand-in of the maker's servers (stubs/server): the online start and its service
' test, remote control, reference update, silent update, Atlas, service and download test, bird
' statuses, communes outlines, COBS, base identity (with an ID already taken refused), reference
' against the master, replication, subordinate and contributor bases. A test starts the stand-in
' when it does not answer (and stops it at its end), then starts the program on its own copy of the
' example base, so that it goes online.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module ServerTests

    Const ServerUrl As String = "http://127.0.0.1:8088"
    Private ReadOnly Repo As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
    Private ReadOnly Site As String = Path.Combine(Repo, "run", "server", "www")
    Private startedHere As Boolean

    ' The stand-in answers as the program's CheckForInternetRequest asks it.
    Private Function ServerAnswers() As Boolean
        Try
            Using client As New Net.WebClient()
                client.DownloadString(ServerUrl & "/v2/testconnect.htm")
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Sub ServerScript(arg As String)
        Dim p = Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(Repo, "stubs", "server", "server-start.sh") & """ " & arg) With {.UseShellExecute = False, .WorkingDirectory = Repo})
        Check(p.WaitForExit(300000) AndAlso p.ExitCode = 0, "server-start.sh " & arg)
    End Sub

    ' Starts the stand-in if it does not answer; ServerDone stops it again then.
    Friend Sub ServerUp()
        If Not ServerAnswers() Then
            ServerScript("")
            startedHere = True
        End If
        Check(PumpUntil(Function() ServerAnswers(), 60), "the stand-in answers")
    End Sub

    Friend Sub ServerDone()
        ' The silent update of an online start ends before the stand-in goes.
        If ModStart.fMDI IsNot Nothing Then PumpUntil(Function() ModStart.quitIsAllowed, 60)
        CloseProgram()
        If startedHere Then ServerScript("stop")
        startedHere = False
    End Sub

    ' The program from its start to the main window, online, on its own copy of the example base.
    Friend Function StartOnline(name As String) As String
        ServerUp()
        Dim base = CopyOfExampleBase(name)
        File.Delete(Path.ChangeExtension(base, "cfg"))
        Messages.Clear()
        StartToMain(base)
        Check(ModStart.ConnectionIsActive AndAlso ModStart.WebServicesActive, "online, the services answer (TestConnect)")
        Return base
    End Function

    ' Answers the next dialog titled title: an input box gets text, a message box the button
    ' Oui/Yes (or Non/No when text is "#NON"), again at each tick until the dialog is gone.
    ' Meanwhile the other message boxes are closed here as Program's watch closes them.
    Private ReadOnly answers As New Dictionary(Of String, String)
    Private ReadOnly answering As New Dictionary(Of Form, String)
    Private answerer As Timer

    Friend Sub AnswerWhenShown(title As String, Optional text As String = "")
        WatchMessages()
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        answers(title) = text
        If answerer IsNot Nothing Then Exit Sub
        watch.Stop()
        answerer = New Timer With {.Interval = 50}
        AddHandler answerer.Tick, Sub()
                                      Dim open = Application.OpenForms.Cast(Of Form).ToList()
                                      For Each f In answering.Keys.ToList()
                                          If Not open.Contains(f) Then answering.Remove(f)
                                      Next
                                      For Each f As Form In open
                                          If Not f.Visible Then Continue For
                                          If Not answering.ContainsKey(f) Then
                                              Dim isBox = f.GetType().Name = "MessageBoxForm"
                                              If isBox Then
                                                  Dim said = f.Text & ": " & String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f))))
                                                  Messages.Add(said)
                                                  Console.WriteLine("  [message] " & said)
                                              End If
                                              If answers.ContainsKey(f.Text) Then
                                                  answering(f) = answers(f.Text)
                                                  answers.Remove(f.Text)
                                              ElseIf isBox Then
                                                  f.Close()
                                                  Continue For
                                              Else
                                                  Continue For
                                              End If
                                          End If
                                          Dim answer = answering(f)
                                          For Each c As Control In f.Controls
                                              If TypeOf c Is TextBox Then c.Text = answer
                                          Next
                                          Dim names = If(answer = "#NON", {"No", "Non"}, {"Yes", "Oui", "OK"})
                                          f.Controls.OfType(Of Button).First(Function(b) names.Contains(b.Text)).PerformClick()
                                      Next
                                      If answers.Count = 0 AndAlso answering.Count = 0 Then
                                          answerer.Stop()
                                          answerer = Nothing
                                          watch.Start()
                                      End If
                                  End Sub
        answerer.Start()
    End Sub

    Friend Function Said(part As String) As Boolean
        Return Messages.Any(Function(m) m.Contains(part))
    End Function

    ' The program's clipboard file (it replaces the system clipboard while it exists), emptied.
    Private Function ClipboardFile() As String
        Dim f = Path.Combine(ModStart.dataUserFolder, "presse-papier.txt")
        File.WriteAllText(f, "")
        Return f
    End Function

    ' Rows of a central base (cobs, orbital) read back through the program's own service proxy.
    Friend Function Central(conn As String, sql As String) As String
        Dim dset As String = "", err As String = ""
        Check(ModStart.WSvc.AnySelectQuery(conn, sql, dset, err) AndAlso err = "", "central query " & sql & " " & err)
        Return dset
    End Function

    Friend Sub CentralDo(conn As String, sql As String)
        Dim err As String = ""
        Check(ModStart.WSvc.MultipleNonQuery(conn, sql & "¥", err) AndAlso err = "", "central statement " & sql & " " & err)
    End Sub

    ' A fresh identifier (the registry keeps those of earlier runs): 3 letters and the time of day.
    Friend Function NewID(prefix As String) As String
        Return prefix & Date.Now.ToString("HHmmssfff")
    End Function

    ' Makes the open base a registered one (type I, M or S) with its .cfg key, then restarts on it.
    Friend Sub RegisterOpenBase(base As String, id As String, type As String, parent As String)
        Dim key = "K" & id
        Dim confirm As String = "", err As String = ""
        ModStart.WSvc.BaseIDRegister(id & "ª" & type & "ª" & parent, "test", key, "", confirm, err)
        Check(confirm = "CREATED", "registered " & id)
        ModLib.ActionNonQuery("JETMDB", "DELETE FROM SYS_BASE", "", True)
        ModLib.ActionNonQuery("JETMDB", "INSERT INTO SYS_BASE (B_ID, B_PARENT_ID) VALUES ('" & id & "', " & If(parent = "", "NULL", "'" & parent & "'") & ")", "", True)
        File.WriteAllText(Path.ChangeExtension(base, "cfg"), "<" & key & ">")
        StartToMain(base)
        Check(ModStart.baseID = id AndAlso ModStart.baseType = type AndAlso ModStart.WebCommIsActive, "base " & id & " identified online")
    End Sub

    Public Sub TestServerOnlineStartReachesMainWindow()
        Try
            StartOnline("Test_Server.mdb")
            Check(ModStart.PgServiceIsActive, "PgService active")
            Check(ModStart.fMDI.Visible AndAlso ModStart.fMDI.MnuMapsGoom.Enabled, "main window online")
            Check(Not Messages.Any(Function(m) m.Contains("Erreur dans") OrElse m.Contains("ERREUR!!!") OrElse m.Contains("n'a pas répondu")), "no error box from this machine")
        Finally
            ServerDone()
        End Try
    End Sub

    Public Sub TestServerStartWithoutStandInIsOffline()
        Dim wasUp = ServerAnswers()
        Try
            If wasUp Then ServerScript("stop")
            Messages.Clear()
            StartToMain(CopyOfExampleBase("Test_Server.mdb"))
            Check(Not ModStart.ConnectionIsActive AndAlso Not ModStart.WebServicesActive, "offline without the stand-in")
            Check(Not ModStart.fMDI.MnuMapsGoom.Enabled, "online menus disabled")
            Check(Not Messages.Any(Function(m) m.Contains("TestConnect") OrElse m.Contains("Erreur dans")), "no error box")
        Finally
            CloseProgram()
            If wasUp Then ServerScript("")
        End Try
    End Sub

    ' A correctif posted on the site for this licence is run on the base after a Yes.
    Public Sub TestServerRemoteControlCorrectif()
        Dim rc = Path.Combine(Site, "v2", "zentadex_remotecontrol.txt")
        Dim original = File.ReadAllText(Path.Combine(Repo, "stubs", "server", "www", "v2", "zentadex_remotecontrol.txt"))
        ServerUp()
        Try
            File.WriteAllText(rc, original & vbLf & "#MNQUSQL99999=UPDATE OBVEVIO_CHOI SET CHOI_COMMENT = 'correctif distant' WHERE CHOI_ID = 100321§test#")
            AnswerWhenShown("CORRECTIF")
            StartOnline("Test_Server.mdb")
            Check(Said("Un correctif vous est destiné - objet : test"), "the correctif is offered")
            Check(ModLib.ActionScalar("JETMDB", "SELECT CHOI_COMMENT FROM OBVEVIO_CHOI", "CHOI_ID = 100321", True) = "correctif distant", "the correctif ran on the base")
        Finally
            File.WriteAllText(rc, original)
            ServerDone()
        End Try
    End Sub

    ' Setting the base's ID with the harmless mistake: an ID already taken is refused; a free one is
    ' registered with its key and the base is then recognised online (the availability check on both).
    Public Sub TestServerSetBaseIDRefusesTakenID()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim taken = NewID("PRI")
            Dim confirm As String = "", err As String = ""
            ModStart.WSvc.BaseIDRegister(taken & "ªIª", "test", "K", "", confirm, err)
            AnswerWhenShown("DISPONIBILITÉ D'UN IDENTIFIANT", taken)
            UserClick(ModStart.fMDI.MnuBaseIDAvailability)
            Check(PumpUntil(Function() Said("'" & taken & "' N'EST PAS disponible")), "the availability check says taken")
            AnswerWhenShown("IDENTIFIANT DE LA BASE", taken)
            UserClick(ModStart.fMDI.MnuSetBaseID)
            Check(PumpUntil(Function() Said("'" & taken & "' est déjà pris")), "taken ID refused")
            Check(ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM SYS_BASE", "", True) = "0", "base left without ID")
            Dim id = NewID("LIB")
            AnswerWhenShown("DISPONIBILITÉ D'UN IDENTIFIANT", id)
            UserClick(ModStart.fMDI.MnuBaseIDAvailability)
            Check(PumpUntil(Function() Said("'" & id & "' est disponible")), "the availability check says available")
            AnswerWhenShown("IDENTIFIANT DE LA BASE", id)
            UserClick(ModStart.fMDI.MnuSetBaseID)
            Check(PumpUntil(Function() Said("L'identifiant " & id & " a été attribué")), "ID given")
            UserClick(ModStart.fMDI.MnuSerenomadLinkID)
            Check(Said(id & "-admin"), "the Serenomad link ID of the new identifier")
            Check(ModLib.ActionScalar("JETMDB", "SELECT B_ID FROM SYS_BASE", "", True) = id, "SYS_BASE holds the ID")
            Dim row = Central("orbital", "SELECT BIDS_TYPE, BIDS_KEY FROM BASEIDS WHERE BIDS_ID = '" & id & "'").Split("¢"c)
            Check(row(0) = "I" AndAlso File.ReadAllText(Path.ChangeExtension(base, "cfg")).Contains("<" & row(1).TrimEnd("¥"c) & ">"), "registered as I with the key of the .cfg")
            StartToMain(base)
            Check(ModStart.baseID = id AndAlso ModStart.baseType = "I" AndAlso ModStart.WebCommIsActive, "the base is identified online with its key")
        Finally
            ServerDone()
        End Try
    End Sub

    ' A new ID registered with its key (given on the clipboard); registering it again is refused.
    Public Sub TestServerRegisterNewBaseID()
        Dim clip As String = Nothing
        Try
            StartOnline("Test_Server.mdb")
            Dim id = NewID("MAI")
            clip = ClipboardFile()
            AnswerWhenShown("ENREGISTREMENT D'UN IDENTIFIANT", id)
            AnswerWhenShown("TYPE DE LA BASE", "M")
            UserClick(ModStart.fMDI.MnuBaseIDRegister)
            Check(PumpUntil(Function() Said("L'identifiant " & id & " a été enregistré")), "ID registered")
            Dim row = Central("orbital", "SELECT BIDS_TYPE, BIDS_KEY FROM BASEIDS WHERE BIDS_ID = '" & id & "'").TrimEnd("¥"c).Split("¢"c)
            Check(row(0) = "M" AndAlso File.ReadAllText(clip) = "<" & row(1) & ">", "type M, key on the clipboard")
            AnswerWhenShown("ENREGISTREMENT D'UN IDENTIFIANT", id)
            UserClick(ModStart.fMDI.MnuBaseIDRegister)
            Check(PumpUntil(Function() Said("L'identifiant '" & id & "' existe déjà")), "registering it again is refused")
        Finally
            If clip IsNot Nothing Then File.Delete(clip)
            ServerDone()
        End Try
    End Sub

    ' The observations whose IDs are on the clipboard are sent to the COBS under the base's ID.
    Public Sub TestServerSendToCobs()
        Dim clip As String = Nothing
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("COB")
            RegisterOpenBase(base, id, "I", "")
            Dim obse = ModLib.ActionScalar("JETMDB", "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", "", True)
            Dim taxo = ModLib.ActionScalar("JETMDB", "SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE", "OBSE_ID = " & obse, True)
            clip = ClipboardFile()
            File.WriteAllText(clip, obse)
            UserClick(ModStart.fMDI.MnuSendCobsClipB)
            Dim rows = Central("cobs", "SELECT COBS_ID, COBS_TAXO_ID FROM WWW_COBS WHERE COBS_BASEID = '" & id & "'")
            Check(rows = obse & "¢" & taxo & "¥", "one observation in WWW_COBS: " & rows)
        Finally
            If clip IsNot Nothing Then File.Delete(clip)
            ServerDone()
        End Try
    End Sub

    ' The transfer of changes: on a base whose COBS communication is active, the start sends
    ' the base's observations to the COBS, and at the next start an observation changed since then.
    Public Sub TestServerCobsUpdatesAtStart()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("CUP")
            ModLib.StoreParameter("admin", "COBSActivation", id, "")
            RegisterOpenBase(base, id, "I", "")
            Dim obse = ModLib.ActionScalar("JETMDB", "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", "", True)
            Dim nombre = ModLib.ActionScalar("JETMDB", "SELECT OBSE_NOMBRE FROM OBVEVIO_OBSE", "OBSE_ID = " & obse, True)
            Dim sent = "SELECT COBS_NOMBRE FROM WWW_COBS WHERE COBS_BASEID = '" & id & "' AND COBS_ID = " & obse
            Check(ModStart.CobsCommIsActive AndAlso Central("cobs", sent) = nombre & "¥", "the observation sent at the start")
            ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_NOMBRE = '77', OBSE_LMOD_DATH = " & ModLib.VON(Date.Now.ToString("yyyy-MM-dd HH:mm:ss"), "D"), "OBSE_ID = " & obse, True)
            StartToMain(base)
            Check(Central("cobs", sent) = "77¥", "its change sent at the next start")
        Finally
            ServerDone()
        End Try
    End Sub

    ' The base's observations that the COBS lacks are counted and their IDs put on the clipboard.
    Public Sub TestServerMissingCobsObservations()
        Dim clip As String = Nothing
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("MIS")
            RegisterOpenBase(base, id, "I", "")
            Dim all = ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_OBSE", "", True)
            Dim first = ModLib.ActionScalar("JETMDB", "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", "", True)
            CentralDo("cobs", "INSERT INTO WWW_COBS (COBS_BASEID, COBS_ID) VALUES ('" & id & "', " & first & ")")
            clip = ClipboardFile()
            UserClick(ModStart.fMDI.MnuMissingCOBS)
            Check(Said((CInt(all) - 1) & " observation(s) sur " & all & " absente(s) de la COBS"), "count of missing observations")
            Dim ids = File.ReadAllLines(clip)
            Check(ids.Length = CInt(all) - 1 AndAlso Not ids.Contains(first), "missing IDs on the clipboard, not the one sent")
        Finally
            If clip IsNot Nothing Then File.Delete(clip)
            ServerDone()
        End Try
    End Sub

    ' A taxon of the master reference that the local reference lacks is found.
    Public Sub TestServerReferenceAgainstMaster()
        Dim clip As String = Nothing
        Try
            StartOnline("Test_Server.mdb")
            Dim known = ModLib.ActionScalar("JETMDBTAXO", "SELECT MIN(TAXO_ID) FROM OBVEVIO_TAXO", "", True)
            CentralDo("cobs", "DELETE FROM OBVEVIO_TAXO")
            CentralDo("cobs", "INSERT INTO OBVEVIO_TAXO (TAXO_ID, TAXO_LATIN_C) VALUES (" & known & ", 'connu'), (3000001, 'Taxon nouveau')")
            clip = ClipboardFile()
            UserClick(ModStart.fMDI.MnuDBRef)
            Check(Said("1 taxon(s) du référentiel maître absent(s) du référentiel local"), "one taxon missing locally")
            Check(File.ReadAllText(clip).Trim() = "3000001", "its ID on the clipboard")
            CentralDo("cobs", "DELETE FROM OBVEVIO_TAXO")
        Finally
            If clip IsNot Nothing Then File.Delete(clip)
            ServerDone()
        End Try
    End Sub

    ' The PgService answers from its PostgreSQL base (a sheet on the clipboard) and a file is
    ' downloaded from the site.
    Public Sub TestServerServiceAndDownloadTest()
        Dim clip As String = Nothing
        Try
            StartOnline("Test_Server.mdb")
            clip = ClipboardFile()
            UserClick(ModStart.fMDI.MnuDownloadTest)
            Check(PumpUntil(Function() Said("TEST DU SERVICE WEB")), "test result shown")
            Check(File.ReadAllText(clip).StartsWith("choi_id" & vbTab & "choi_nom"), "the service's sheet of serenabase.rnf_choi on the clipboard")
            Check(File.Exists(Path.Combine(ModStart.dataUserFolder, "ZentadexTemp", "temp$DownloadTest.zip")), "file downloaded")
        Finally
            If clip IsNot Nothing Then File.Delete(clip)
            ServerDone()
        End Try
    End Sub

    ' The silent update: a newer file published on the site is downloaded at the start into the staging
    ' folder, which the updater QuavonoMàJ2, started when the main window closes, applies to the installation.
    Public Sub TestServerSilentUpdateThenUpdater()
        Dim siteApp = Path.Combine(Site, "quavonocore", "app")
        Dim list = Path.Combine(siteApp, "filedatetimes.txt")
        Dim app = AppDomain.CurrentDomain.BaseDirectory
        Dim saved As String = Nothing
        ServerUp()
        Try
            saved = File.ReadAllText(list)
            File.WriteAllText(Path.Combine(siteApp, "fichier_nouveau.txt"), "nouveau")
            File.AppendAllText(list, "fichier_nouveau.txt" & vbTab & " " & Date.Now.ToString("yyyy-MM-dd HH:mm:ss") & vbLf)
            StartOnline("Test_Server.mdb")
            Dim staged = Path.Combine(app, "_new9418E56D", "fichier_nouveau.txt")
            Check(PumpUntil(Function() File.Exists(staged) AndAlso ModStart.quitIsAllowed, 60), "the new file is staged by the silent update")
            CloseProgram()
            Check(PumpUntil(Function() Not Directory.Exists(Path.Combine(app, "_new9418E56D")), 60), "closing the main window started the updater, which removed the staging folder")
            Check(File.ReadAllText(Path.Combine(app, "fichier_nouveau.txt")) = "nouveau", "the updater put the file in the installation")
        Finally
            If saved IsNot Nothing Then File.WriteAllText(list, saved)
            File.Delete(Path.Combine(siteApp, "fichier_nouveau.txt"))
            File.Delete(Path.Combine(app, "fichier_nouveau.txt"))
            ServerDone()
        End Try
    End Sub

    ' The Atlas MySQL base of the stand-in, as the program reaches it (myAtlasConn).
    Private Function Atlas(sql As String) As Object
        Dim cn = Activator.CreateInstance(Type.GetType("MySql.Data.MySqlClient.MySqlConnection, MySql.Data"), {CStr(ModStart.myAtlasConn)})
        cn.Open()
        Try
            Dim cmd = cn.CreateCommand()
            cmd.CommandText = sql
            Return cmd.ExecuteScalar()
        Finally
            cn.Close()
        End Try
    End Function

    ' With parameters stored for the base in the Atlas, ticking the Atlas box activates
    ' it and shows its menus; the URL and key are given.
    Public Sub TestServerAtlasActivationAndKey()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("ATL")
            RegisterOpenBase(base, id, "I", "")
            Atlas("INSERT INTO WWW_PARA (PARA_BASEID) VALUES ('" & id & "')")
            ModStart.gOKAtlas = "False"
            UserClick(ModStart.fMDI.MnuAtlasParams)
            ModStart.fPARA.ChkAtlasActiv.Checked = True
            Check(PumpUntil(Function() Said("SerenAtlas a été activé - des paramètres existent déjà")), "the Atlas is activated from its parameters")
            Check(ModStart.gOKAtlas = "True" AndAlso ModStart.fMDI.MnuAtlasUpdate.Available, "Atlas menus shown")
            UserClick(ModStart.fMDI.MnuAtlasKey)
            Check(Said("La clé privée de votre atlas est la suivante :" & vbCrLf & vbCrLf & ModPC1.PC1Crypt(id.Substring(id.Length - 3) & id, ModStart.codeP2)), "key given")
        Finally
            ServerDone()
        End Try
    End Sub

    ' A new Atlas is activated once its parameters are saved in the Atlas; it stays active at
    ' the next start.
    Public Sub TestServerAtlasParametersSaved()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("ATP")
            RegisterOpenBase(base, id, "I", "")
            ModStart.gOKAtlas = "False"
            UserClick(ModStart.fMDI.MnuAtlasParams)
            ModStart.fPARA.ChkAtlasActiv.Checked = True
            Check(PumpUntil(Function() Said("SerenAtlas sera activé après saisie complète")), "activation waits for the parameters")
            ModStart.fPARA.TxiAtlasTitle.Text = "Atlas " & id
            ModStart.fPARA.ChkAtlasOKPoints.Checked = True
            UserClick(ModStart.fPARA.CmdOKAtlas)
            Check(CStr(Atlas("SELECT PARA_TITLE FROM WWW_PARA WHERE PARA_BASEID = '" & id & "'")) = "Atlas " & id, "parameters in the Atlas")
            Check(CStr(Atlas("SELECT PARA_OKPOINTS FROM WWW_PARA WHERE PARA_BASEID = '" & id & "'")) = "True", "display by points allowed")
            StartToMain(base)
            Check(ModStart.gOKAtlas = "True" AndAlso ModStart.fMDI.MnuAtlasUpdate.Available, "still active at the next start")
        Finally
            ServerDone()
        End Try
    End Sub

    ' The Atlas update's sending part: the file the table view "ATLAS" exports (a header, then lines of 18
    ' values in WWW_ATLS's order, tab-separated, \N for none) goes to the Atlas; a line already
    ' published is replaced, not doubled.
    Public Sub TestServerAtlasUpdateSendsExportFile()
        Dim export As String = ""
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("ATU")
            RegisterOpenBase(base, id, "I", "")
            Atlas("INSERT INTO WWW_ATLS (ATLS_BASEID, ATLS_ID, ATLS_NOMBRE) VALUES ('" & id & "', 1, '9')")
            export = ModStart.appUserFolder & "temp_" & id & "_Atlas.txt"
            File.WriteAllLines(export, {
                "BASEID" & vbTab & "OBSE_ID",
                String.Join(vbTab, {id, "1", "120", "120", "Oiseaux", "2024-05-01", "DUPONT Jean", "\N", "Validée", "3", "45.19", "5.72", "38185", "Grenoble", "E091N645", "E090N645", "E09N64", "2024-05-02 10:00:00"}),
                String.Join(vbTab, {id, "2", "121", "121", "Oiseaux", "2024-05-03", "DUPONT Jean", "\N", "\N", "1", "45.2", "5.7", "38185", "Grenoble", "E091N645", "E090N645", "E09N64", "2024-05-03 08:00:00"})})
            ModLib.AtlasUpdate()
            Check(CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "'")) = 2, "two lines in the Atlas")
            Check(CStr(Atlas("SELECT ATLS_NOMBRE FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "' AND ATLS_ID = 1")) = "3", "the published line is replaced")
            Check(IsDBNull(Atlas("SELECT ATLS_CONFID FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "' AND ATLS_ID = 2")), "\N is sent as NULL")
        Finally
            If export <> "" Then File.Delete(export)
            ServerDone()
        End Try
    End Sub

    ' The Atlas update from its menu: the observations of the base (none with a count of 0, none in the
    ' recycle bin) reach the Atlas, one line each, its columns from the table view "ATLAS".
    Public Sub TestServerAtlasUpdateFromMenu()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("ATM")
            RegisterOpenBase(base, id, "I", "")
            Dim bin = ModStart.recycleBinValidatID.ToString
            Dim obse = ModLib.ActionScalar("JETMDB", "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", "", True)
            ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_NOMBRE = '0' WHERE OBSE_ID = " & obse, "", True)
            Dim sent = CInt(ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_OBSE WHERE OBSE_NOMBRE <> '0' AND (OBSE_VALIDAT_CHOI_ID <> " & bin & " OR OBSE_VALIDAT_CHOI_ID IS NULL)", "", True))
            Dim one = ModLib.ActionScalar("JETMDB", "SELECT MAX(OBSE_ID) FROM OBVEVIO_OBSE", "OBSE_NOMBRE <> '0' AND (OBSE_VALIDAT_CHOI_ID <> " & bin & " OR OBSE_VALIDAT_CHOI_ID IS NULL)", True)
            Dim taxon = ModLib.ActionScalar("JETMDB", "SELECT OBSE_TAXO_ID FROM OBVEVIO_OBSE", "OBSE_ID = " & one, True)
            AnswerWhenShown("COMMUNES")
            UserClick(ModStart.fMDI.MnuAtlasUpdate)
            Check(Said("L'Atlas a été mis à jour"), "the update is told")
            Check(sent > 0 AndAlso CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "'")) = sent, "one line an observation sent")
            Check(CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "' AND ATLS_ID = " & obse)) = 0, "a count of 0 stays out")
            Check(CStr(Atlas("SELECT ATLS_TAXO_ID FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "' AND ATLS_ID = " & one)) = CStr(taxon), "the observation's taxon")
            Check(CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "' AND ATLS_INSEE = '34172'")) > 0, "the commune found in its outline")
            Check(Not ModStart.gOKAutoExport, "the next table view is shown again")
        Finally
            ServerDone()
        End Try
    End Sub

    ' The base's data are deleted from the Atlas after a Yes, other bases' data stay.
    Public Sub TestServerAtlasDataDelete()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim id = NewID("ATD")
            RegisterOpenBase(base, id, "I", "")
            Atlas("INSERT INTO WWW_ATLS (ATLS_BASEID, ATLS_ID) VALUES ('" & id & "', 1), ('" & id & "', 2), ('AUTRE" & id & "', 1)")
            AnswerWhenShown("SUPPRESSION DES DONNÉES DE L'ATLAS")
            UserClick(ModStart.fMDI.MnuAtlasDataDelete)
            Check(Said("Les données de l'Atlas ont été supprimées"), "deletion confirmed")
            Check(CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = '" & id & "'")) = 0, "the base's rows are gone")
            Check(CInt(Atlas("SELECT COUNT(*) FROM WWW_ATLS WHERE ATLS_BASEID = 'AUTRE" & id & "'")) = 1, "another base's row stays")
        Finally
            ServerDone()
        End Try
    End Sub

    ' A master base publishes its choice lists to its subordinate bases through the TRANSIT.
    Public Sub TestServerPublishSystemTables()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim master = NewID("MAS")
            RegisterOpenBase(base, master, "M", "")
            Dim subId = master & "S"
            Dim confirm As String = "", err As String = ""
            ModStart.WSvc.BaseIDRegister(subId & "ªSª" & master, "test", "K", "", confirm, err)
            Dim choi = ModLib.ActionScalar("JETMDB", "SELECT COUNT(*) FROM OBVEVIO_CHOI", "", True)
            UserClick(ModStart.fMDI.MnuPublishSys)
            Check(Said("CHOI : " & choi & " enregistrement(s)"), "publication reported")
            Dim dset As String = "", err2 As String = ""
            ModStart.WSvc.RecoverFromTransit("SELECT COUNT(*) FROM TRANSIT WHERE TRAN_ORI = '" & master & "' AND TRAN_DES = '" & subId & "' AND TRAN_TAB = 'CHOI'", dset, err2)
            Check(dset = choi & "¥", "the choices wait in the TRANSIT for the subordinate base")
            ModStart.WSvc.DeleteFromTransit("TRAN_ORI = '" & master & "'", err2)
        Finally
            ServerDone()
        End Try
    End Sub

    ' Data posted to a master base by its subordinate are recovered on demand, and the TRANSIT
    ' is emptied.
    Public Sub TestServerRecoverPostedData()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim master = NewID("MAR")
            RegisterOpenBase(base, master, "M", "")
            Dim subId = master & "S"
            Dim confirm As String = "", err As String = ""
            ModStart.WSvc.BaseIDRegister(subId & "ªSª" & master, "test", "K", "", confirm, err)
            Dim cols = ModLib.ColSeqAll("CHOI").Split(","c)
            Dim dt As New DataTable
            ModLib.ActionMakeDataTable("JETMDB", dt, String.Join(",", cols), "OBVEVIO_CHOI", "CHOI_ID = 100321", "", 0, False, True)
            Dim vals = cols.Select(Function(c) If(c = "CHOI_COMMENT", "posté par la subordonnée", If(TypeOf dt.Rows(0)(c) Is Date, ModLib.DnN(dt.Rows(0)(c)), ModLib.SnN(dt.Rows(0)(c))))).ToArray()
            ModStart.WSvc.InsertIntoTransit("('" & subId & "', '" & master & "', 'CHOI', 100321, '20990101000000', " & ModLib.VON(String.Join("ª", vals), "M") & ")¥", err)
            Check(err = "", "posted in the TRANSIT")
            UserClick(ModStart.fMDI.MnuRecupPost)
            Check(Said("1 enregistrement(s) communiqué(s) récupéré(s)"), "one record recovered")
            Check(ModLib.ActionScalar("JETMDB", "SELECT CHOI_COMMENT FROM OBVEVIO_CHOI", "CHOI_ID = 100321", True) = "posté par la subordonnée", "the base has the posted record")
            Dim dset As String = ""
            ModStart.WSvc.RecoverFromTransit("SELECT COUNT(*) FROM TRANSIT WHERE TRAN_DES = '" & master & "'", dset, err)
            Check(dset = "0¥", "the TRANSIT is emptied for the base")
        Finally
            ServerDone()
        End Try
    End Sub

    ' A master base makes an empty subordinate base with the next free ID, registered with its key.
    Public Sub TestServerEmptySubordinateBase()
        Dim made As String = Nothing
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim master = NewID("MAE")
            RegisterOpenBase(base, master, "M", "")
            made = Path.Combine(Path.GetDirectoryName(base), "Test_Server_Sub.mdb")
            File.Delete(made)
            AnswerWhenShown("FICHIER DE BASE", "Test_Server_Sub")
            AnswerWhenShown("IDENTIFIANT", "?")
            UserClick(ModStart.fMDI.MnuEmptySlave)
            Check(PumpUntil(Function() Said("La nouvelle base subordonnée " & master & "-001 a été créée")), "subordinate base made")
            Check(File.Exists(made) AndAlso File.Exists(Path.ChangeExtension(made, "cfg")), "base file and its .cfg key")
            Dim row = Central("orbital", "SELECT BIDS_TYPE, BIDS_PARENT FROM BASEIDS WHERE BIDS_ID = '" & master & "-001'")
            Check(row = "S¢" & master & "¥", "registered as subordinate of the master")
        Finally
            If made IsNot Nothing Then File.Delete(made) : File.Delete(Path.ChangeExtension(made, "cfg"))
            ServerDone()
        End Try
    End Sub

    ' A master base publishes its contributor embryo base on the VPS (SFTP).
    Public Sub TestServerContributorEmbryoOnVPS()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim master = NewID("MAC")
            RegisterOpenBase(base, master, "M", "")
            UserClick(ModStart.fMDI.MnuContribZip)
            Check(PumpUntil(Function() Said("La base contributeur embryon a été mise en place sur le serveur")), "embryo published")
            Check(ModLib.SSHExistsFile(CStr(ModStart.myVPSConn), "contrib$762931-" & master & ".zip", "contribzip"), "the zip is on the VPS")
        Finally
            ServerDone()
        End Try
    End Sub

    ' After the creation (TOUT) of a web base's tables in the stand-in's PostgreSQL, the copy of
    ' two tables (dump sent by SFTP, loaded by psql through SSH) leaves the base's rows there.
    Public Sub TestServerCopyTablesToWebBase()
        Const conn As String = "Server=127.0.0.1;Port=5434;User Id=quavono;Password=quavono;Database=pgserena;§Schema=fmdidata;SSHLogin=quavono;SSHPassword=quavono;SSHPort=2222;"
        Try
            StartOnline("Test_Server.mdb")
            ' A new process holds odbpg closed; an earlier test's PostgreSQL base may have left it open.
            ModStart.odbpg.Close()
            DecentralTests.Central("DROP SCHEMA IF EXISTS fmdidata CASCADE")
            UserClick(ModStart.fMDI.MnuPGAction)
            ModStart.fMDI.TxtConn.Text = conn
            ModStart.fMDI.OptAction0.Checked = True
            ModStart.fMDI.TxtPGAction.Text = "TOUT"
            UserClick(ModStart.fMDI.CmdPGAction)
            Check(Said("Création terminée !"), "tables created")
            Messages.Clear()
            ModStart.fMDI.OptAction1.Checked = True
            ModStart.fMDI.TxtPGAction.Text = "OBVEVIO_SITE,OBVEVIO_RELV"
            UserClick(ModStart.fMDI.CmdPGAction)
            Check(Said("Copie terminée !") AndAlso Not Messages.Any(Function(m) m.ToUpper().Contains("ERREUR")), "copy done without error: " & String.Join(" | ", Messages))
            For Each t In {"SITE", "RELV"}
                Dim dt As New DataTable
                ModLib.ActionMakeDataTable("JETMDB", dt, t & "_ID," & t & "_NOM", "OBVEVIO_" & t, "", t & "_ID", 0)
                Dim web = DecentralTests.Central("SELECT string_agg(" & t & "_id || ':' || " & t & "_nom, ';' ORDER BY " & t & "_id) FROM fmdidata.obvevio_" & t)
                Check(dt.Rows.Count = If(t = "SITE", 3, 2) AndAlso web = String.Join(";", dt.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1))), t & " rows in the web base: " & web)
            Next
        Finally
            ServerDone()
        End Try
    End Sub

    ' After a Yes, the bird-protection corrections that the site serves are stamped into the
    ' reference.
    Public Sub TestServerBirdStatusCorrection()
        Dim ref = Path.Combine(Repo, "run", "Zentadex2Data", "PPZentadex.mdb")
        Dim saved = ref & ".test"
        ServerUp()
        File.Copy(ref, saved, True)
        Try
            StartOnline("Test_Server.mdb")
            AnswerWhenShown("Correctif statuts de protection")
            UserClick(ModStart.fMDI.MnuStatutsNHP)
            Check(PumpUntil(Function() Said("de passage (local) mis en place")), "correction said")
            Check(ModLib.ActionScalar("JETMDBTAXO", "SELECT TDAT_NOM FROM OBVEVIO_TDAT", "TDAT_TAXO_ID = 4001 AND TDAT_CHOI_ID = 2009 AND TDAT_LMOD_USER_ID = 'OBVEVIO2610'", True) = "Nicheur, hivernant et de passage : Article 3", "the status corrected and stamped")
        Finally
            CloseProgram()
            File.Delete(ref)
            File.Move(saved, ref)
            ServerDone()
        End Try
    End Sub

    ' After a Yes the communes file is downloaded from the site, then the outlines of the two
    ' communes whose INSEE codes are given are put in memory.
    Public Sub TestServerCommunesToVertex()
        Dim communes = Path.Combine(Repo, "run", "Zentadex2Data", "serdat_communes_osm20170111")
        Try
            File.Delete(communes & ".sht")
            File.Delete(communes & ".zip")
            StartOnline("Test_Server.mdb")
            ModStart.gVertexChain = ""
            AnswerWhenShown("COMMUNES")
            AnswerWhenShown("LISTE DES CODES INSEE", "34172, 34057")
            UserClick(ModStart.fMDI.MnuCommunesToVertex)
            Check(PumpUntil(Function() Said("La (multi-)ligne des communes saisies a été mise en mémoire")), "outlines put in memory")
            Check(ModStart.gVertexChain Like "LATLON§O,3.900 43.653,*§O,3.960 43.600,*" AndAlso ModStart.gVertexChain.Split("§"c).Length = 3, "the two outlines: " & ModStart.gVertexChain)
        Finally
            File.Delete(communes & ".sht")
            File.Delete(communes & ".zip")
            ServerDone()
        End Try
    End Sub

    ' A local reference older than TAXREF 18 is replaced at the start by the one downloaded from
    ' the site, then the program closes itself (End). The start runs in a child process (this same
    ' test with QUAVONO_REFERENCE_UPDATE set), which the program ends.
    Public Sub TestServerReferenceUpdateAtStart()
        If Environment.GetEnvironmentVariable("QUAVONO_REFERENCE_UPDATE") = "1" Then
            AnswerWhenShown("NOUVEAU REFERENTIEL TAXREF 18")
            StartToMain(CopyOfExampleBase("Test_Server.mdb"))
            Exit Sub
        End If
        Dim ref = Path.Combine(Repo, "run", "Zentadex2Data", "PPZentadex.mdb")
        Dim old = Path.Combine(Repo, "run", "Zentadex2Data", "PPZentadexOLDtaxref17.mdb")
        Dim saved = ref & ".test"
        ServerUp()
        File.Copy(ref, saved, True)
        Try
            Check(File.Exists(Path.Combine(Site, "util2", "T18_PPZentadex.zip")), "the reference zip is on the site")
            StartToLogin(CopyOfExampleBase("Test_Server.mdb"))
            ModLib.ActionNonQuery("JETMDBTAXO", "UPDATE OBVEVIO_TAXO SET TAXO_LMOD_USER_ID = 'TAXREF 17'", "TAXO_ID = 100000", True)
            CloseProgram()
            File.Delete(old)
            Dim psi As New ProcessStartInfo("mono", """" & GetType(ServerTests).Assembly.Location & """ TestServerReferenceUpdateAtStart") With {.UseShellExecute = False, .RedirectStandardOutput = True, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
            psi.EnvironmentVariables("QUAVONO_REFERENCE_UPDATE") = "1"
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            Dim child = Process.Start(psi)
            Dim output = child.StandardOutput.ReadToEnd()
            Check(child.WaitForExit(120000), "the child ends")
            Check(output.Contains("Mise à jour du référentiel taxonomique local réussie") AndAlso output.Contains("FERMETURE DE ZENTADEX") AndAlso Not output.Contains("PASS "), "the program installed the new reference and closed itself: " & output)
            Check(File.Exists(old), "the old reference is kept aside")
            StartToLogin(CopyOfExampleBase("Test_Server.mdb"))
            Check(ModStart.gTAXREFVersion = "TAXREF 18", "the new reference is TAXREF 18")
        Finally
            CloseProgram()
            File.Delete(old)
            File.Delete(ref)
            File.Move(saved, ref)
            ServerDone()
        End Try
    End Sub

    ' Observations a subordinate base sent to the COBS but not to its master are listed.
    Public Sub TestServerDataMissingFromSubordinate()
        Try
            Dim base = StartOnline("Test_Server.mdb")
            Dim master = NewID("MAM")
            RegisterOpenBase(base, master, "M", "")
            Dim subId = master & "S"
            Dim confirm As String = "", err As String = ""
            ModStart.WSvc.BaseIDRegister(subId & "ªSª" & master, "test", "K", "", confirm, err)
            CentralDo("cobs", "INSERT INTO WWW_COBS (COBS_BASEID, COBS_ID) VALUES ('" & subId & "', 11), ('" & subId & "', 12)")
            Dim obse = ModLib.ActionScalar("JETMDB", "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", "", True)
            ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_REPL_ORIG = '" & subId & "¶11'", "OBSE_ID = " & obse, True)
            UserClick(ModStart.fMDI.MnuMissingDataSlave)
            Dim f = ModStart.fPARA
            Check(f IsNot Nothing AndAlso f.FraMissing.Visible AndAlso f.CboSlave.Text = subId, "the subordinate base is offered")
            UserClick(f.CmdMissing)
            Check(f.LblMissingResults.Text.StartsWith("1 observation(s) de " & subId & " (sur 2 dans la COBS) non transmise(s) à cette base : 12"), "the missing observation is named: " & f.LblMissingResults.Text)
            f.Close()
            CentralDo("cobs", "DELETE FROM WWW_COBS WHERE COBS_BASEID = '" & subId & "'")
        Finally
            ServerDone()
        End Try
    End Sub

    ' Criteria then fetch from the COBS: the central observations land in the local COBS table.
    Public Sub TestServerCobsFetch()
        Try
            StartOnline("Test_Server.mdb")
            Dim other = NewID("OTH")
            CentralDo("cobs", "INSERT INTO WWW_COBS (COBS_BASEID, COBS_ID, COBS_TAXO_ID, COBS_DATE, COBS_OBSVNOM, COBS_LAT, COBS_LON) VALUES ('" & other & "', 7, 212, '2024-03-12', 'Martin Claire', 'XD43.6301', 'XD3.8912')")
            ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_COBS", "", True)
            UserClick(ModStart.fMDI.TooCobs)
            Check(PumpUntil(Function() ModStart.fCOBS IsNot Nothing AndAlso ModStart.fCOBS.Visible), "COBS window open")
            Dim f = ModStart.fCOBS
            f.CboExtract.SelectedIndex = f.CboExtract.Items.IndexOf("Saisir critères puis récupérer les observations de la COBS (CRITREC)")
            UserClick(f.CmdNext)
            Check(PumpUntil(Function() ModLib.ActionScalar(ModStart.dbMain, "SELECT COBS_OBSVNOM FROM OBVEVIO_COBS", "COBS_BASEID = '" & other & "' AND COBS_ID = 7", True) = "Martin Claire", 60), "the central observation is in the local COBS table")
            f.Close()
            CentralDo("cobs", "DELETE FROM WWW_COBS WHERE COBS_BASEID = '" & other & "'")
        Finally
            ServerDone()
        End Try
    End Sub

    ' A taxon absent from the reference, found by the GBIF name service, is created on the
    ' master reference.
    Public Sub TestServerNewTaxonRequest()
        Try
            StartOnline("Test_Server.mdb")
            Dim gbif = Activator.CreateInstance(Type.GetType("MySql.Data.MySqlClient.MySqlConnection, MySql.Data"), {Replace(CStr(ModStart.myAtlasConn), "Database=atlas", "Database=gbif")})
            gbif.Open()
            Dim cmd = gbif.CreateCommand()
            cmd.CommandText = "REPLACE INTO NAME_USAGE VALUES (999001, 'Testus essaiensis Martin, 1900', 'Testus essaiensis', 'SPECIES', 'ACCEPTED', 0, 'Animalia', 'Chordata', 'Aves', 'Passeriformes', 'Testidae', 'Testus essaiensis')"
            cmd.ExecuteNonQuery()
            gbif.Close()
            CentralDo("cobs", "DELETE FROM OBVEVIO_TAXO WHERE TAXO_LATIN_C = 'Testus essaiensis Martin, 1900'")
            UserClick(ModStart.fMDI.TooTaxo)
            Check(PumpUntil(Function() ModStart.fTAXO IsNot Nothing AndAlso ModStart.fTAXO.Visible, 30), "FrmTAXO opened")
            Dim f = ModStart.fTAXO
            f.CboExtract.Text = "Créer un taxon absent du référentiel, via le GBIF (CREA)"
            f.TxtLatin.Text = "Testus essaiensis"
            UserClick(f.CmdNext)
            Check(PumpUntil(Function() f.FraGni.Visible AndAlso f.CmdCreaGni.Enabled, 30) AndAlso f.TxtFamily.Text = "Testidae", "the GBIF match is shown and can be created")
            f.CboCategGni.SelectedIndex = 0
            AnswerWhenShown("AVERTISSEMENT")
            UserClick(f.CmdCreaGni)
            Check(PumpUntil(Function() Said("Nouveau taxon créé sur le référentiel maître")), "created on the master reference")
            Dim row = Central("cobs", "SELECT TAXO_ID, TAXO_FAM_C FROM OBVEVIO_TAXO WHERE TAXO_LATIN_C = 'Testus essaiensis Martin, 1900'").TrimEnd("¥"c).Split("¢"c)
            Check(CLng(row(0)) >= 3000001 AndAlso row(1) = "Testidae", "the master row: " & String.Join(",", row))
            f.Close()
            CentralDo("cobs", "DELETE FROM OBVEVIO_TAXO WHERE TAXO_LATIN_C = 'Testus essaiensis Martin, 1900'")
        Finally
            ServerDone()
        End Try
    End Sub

End Module
