' The main window's menus for the mobile field-entry package Serenomad, on the tests' copy of
' the example base. The mobile app's files are put where it leaves them: on the VPS of the server
' stand-in (stubs/server, SFTP on 127.0.0.1:2222, reached with the program's own VPS settings),
' started when it does not answer; the program sends its package there and fetches them from there
' into the Serenomad folder beside Zentadex2Data (SerenomadAll in Zentadex2Data for the
' administrator's imports).
Imports Mono.Data.Sqlite
Imports Renci.SshNet
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Quavono

Module SerenomadTests

    Private Function SerenomadFolder() As String
        Dim f = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Serenomad"))
        Directory.CreateDirectory(Path.Combine(f, "DataImport"))
        Directory.CreateDirectory(Path.Combine(f, "DataPhoto"))
        Return f
    End Function

    Private Function Scalar(sql As String, Optional where As String = "") As String
        Return ModLib.ActionScalar(ModStart.dbMain, sql, where, True)
    End Function

    Private Function LastMessage() As String
        Return If(Messages.Count = 0, "", Messages.Last())
    End Function

    ' The main window with the Serenomad folder present at load (its menus are shown) and a base ID.
    Private Sub EnsureSerenomadMain()
        SerenomadFolder()
        EnsureMain()
        If ModStart.baseID = "" Then ModStart.baseID = "EXEMPLE"
        ModStart.gSerenomadLinkID = Replace(ModStart.baseID, "-", "z") & "-" & ModStart.myUserID
    End Sub

    ' The server stand-in (site and VPS) as the other server tests start and stop it, with the
    ' answers of AnswerYes ended first.
    Private Sub VpsDone()
        AnswersDone()
        ServerTests.ServerDone()
    End Sub

    ' The VPS folder of the mobile app ("dataimport", "dataphoto" or ""), as the program names it.
    Private Function VpsFolder(sub1 As String) As String
        Return ModStart.myVPSvarwww & "/serenomad" & If(sub1 = "", "", "/" & sub1)
    End Function

    ' What the mobile app does on the VPS, by SFTP with the program's VPS settings: puts a file,
    ' looks for one, clears those whose name is like a pattern.
    Private Sub OnVps(job As Action(Of SftpClient))
        Using c As New SftpClient(ModStart.myVPSIP, ModStart.imyVPSPort, ModStart.myVPSLogin, ModStart.myVPSPassword)
            c.Connect()
            job(c)
        End Using
    End Sub

    Private Sub PutOnVps(folder As String, name As String, localFile As String)
        OnVps(Sub(c)
                  Using fs = File.OpenRead(localFile)
                      c.UploadFile(fs, folder & "/" & name)
                  End Using
              End Sub)
    End Sub

    Private Function IsOnVps(folder As String, name As String) As Boolean
        Dim found As Boolean
        OnVps(Sub(c) found = c.Exists(folder & "/" & name))
        Return found
    End Function

    Private Function VpsText(folder As String, name As String) As String
        Dim text As String = ""
        OnVps(Sub(c) text = c.ReadAllText(folder & "/" & name))
        Return text
    End Function

    Private Sub ClearVps(folder As String, pattern As String)
        OnVps(Sub(c)
                  For Each f In c.ListDirectory(folder)
                      If f.IsRegularFile AndAlso f.Name Like pattern Then c.DeleteFile(f.FullName)
                  Next
              End Sub)
    End Sub

    ' Answers Oui to the message boxes titled titles (once each) and closes the others, keeping their
    ' text as Program's watch does (which waits meanwhile); AnswersDone ends it.
    Private answerer As Timer

    Private Sub AnswerYes(ParamArray titles() As String)
        WatchMessages()
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        Dim waiting As New List(Of String)(titles)
        watch.Stop()
        answerer = New Timer With {.Interval = 50}
        AddHandler answerer.Tick, Sub()
                                      For Each f In Application.OpenForms.OfType(Of Form).Where(Function(x) x.Visible AndAlso x.GetType().Name = "MessageBoxForm").ToList()
                                          Messages.Add(f.Text & ": " & String.Join(" ", f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) CStr(fi.GetValue(f)))))
                                          Console.WriteLine("  [message] " & Messages.Last())
                                          If waiting.Remove(f.Text) Then
                                              f.Controls.OfType(Of Button).First(Function(b) b.Text = "Oui" OrElse b.Text = "Yes").PerformClick()
                                          Else
                                              f.Close()
                                          End If
                                      Next
                                      If waiting.Count = 0 Then AnswersDone()
                                  End Sub
        answerer.Start()
    End Sub

    Private Sub AnswersDone()
        If answerer Is Nothing Then Exit Sub
        answerer.Stop()
        answerer = Nothing
        CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer).Start()
    End Sub

    ' A protocol choice: the example base has none, and an imported observation needs one.
    Private Sub EnsureProtocolChoice()
        If ModLib.ChoiID("PCOLE_", "Observation libre") <> 0 Then Exit Sub
        ModLib.ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_CHOI (CHOI_ID, CHOI_NOM, CHOI_LIST_ID, CHOI_ABBR) VALUES (100270, 'Observation libre', 'PCOLE_', 'LIB')", "", True)
        Dim r = ModStart.tAllChoi.NewRow()
        r("CHOI_ID") = 100270 : r("CHOI_NOM") = "Observation libre" : r("CHOI_LIST_ID") = "PCOLE_" : r("CHOI_ABBR") = "LIB"
        ModStart.tAllChoi.Rows.Add(r)
    End Sub

    ' The import file the mobile app leaves for the user: five lines of head, then one line an
    ' observation whose first cell is its Serenomad name "SA:...".
    Private Sub WriteImportFile(filePath As String, ParamArray names() As String)
        Dim l As New List(Of String) From {"ZENTADEX_SHEET_IMPORT", "OBSE", "Importation Serenomad", String.Join(vbTab, {"OBSE_NOM", "OBSE_TAXO_ID", "OBSE_RELV_ID", "OBSE_SITE_ID", "OBSE_OBSV_ID", "OBSE_DETM_ID", "OBSE_DATE", "OBSE_NOMBRE", "OBSE_PCOLE_CHOI", "OBSE_CONFID_CHOI", "OBSE_VALIDAT_CHOI", "OBSE_ID", "OBSE_HABI_ID"}), "définitions"}
        For Each n In names
            l.Add(String.Join(vbTab, {n, "Bufo bufo", "1000", "1001", "1001", "1001", "15/03/2024", "2", "Observation libre", "Publique", "Validé", "", ""}))
        Next
        File.WriteAllLines(filePath, l, Encoding.UTF8)
    End Sub

    ' The link ID "<base>-<user>" is shown.
    Public Sub TestSerenomadLinkIDShown()
        EnsureSerenomadMain()
        UserClick(ModStart.fMDI.MnuSerenomadLinkID)
        Check(LastMessage().Contains(ModStart.gSerenomadLinkID) AndAlso ModStart.gSerenomadLinkID.EndsWith("-admin"), "link ID shown")
    End Sub

    ' The user's import file and photos left on the VPS: its new observations land once, its
    ' photos (not another user's) come into DataPhoto and are deleted on the VPS.
    Public Sub TestSerenomadImportObservationsAndPhotos()
        Try
            ServerTests.ServerUp()
            EnsureSerenomadMain()
            EnsureProtocolChoice()
            Dim link = ModStart.gSerenomadLinkID
            Dim f = Path.Combine(SerenomadFolder(), "DataImport", link & "-Serenomad_DataImport.txt")
            Dim photo = Path.Combine(SerenomadFolder(), "DataPhoto", link & "-T17.jpg")
            WriteImportFile(f, "SA:T17-0001", "SA:T17-0002")
            PutOnVps(VpsFolder("dataimport"), Path.GetFileName(f), f)
            File.Delete(f)
            File.WriteAllText(photo, "jpg")
            PutOnVps(VpsFolder("dataphoto"), Path.GetFileName(photo), photo)
            PutOnVps(VpsFolder("dataphoto"), "AUTRE-u1-T17.jpg", photo)
            File.Delete(photo)
            Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
            Messages.Clear()
            UserClick(ModStart.fMDI.MnuSerenomadImport)
            Check(Messages.Any(Function(m) m.Contains("contient  2 observations non encore importées")), "two new observations announced")
            Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 2, "two observations written")
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0002'") = "1", "an imported observation read back")
            Check(File.Exists(photo) AndAlso Not IsOnVps(VpsFolder("dataphoto"), Path.GetFileName(photo)), "the photo fetched, then deleted on the VPS")
            Check(IsOnVps(VpsFolder("dataphoto"), "AUTRE-u1-T17.jpg") AndAlso Not File.Exists(Path.Combine(SerenomadFolder(), "DataPhoto", "AUTRE-u1-T17.jpg")), "another user's photo left there")
            ModStart.fMDI.FraImport.Visible = False
            UserClick(ModStart.fMDI.MnuSerenomadImport)
            Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 2, "nothing imported twice")
        Finally
            VpsDone()
        End Try
    End Sub

    ' At load: online, on a base with an identifier, the import of the user's file left on the VPS
    ' is proposed as the main window opens; answered Oui, its observation lands.
    Public Sub TestSerenomadImportProposedAtLoad()
        Try
            ServerTests.ServerUp()
            SerenomadFolder()
            Dim base = CopyOfExampleBase("Test_Serenomad.mdb")
            File.Delete(Path.ChangeExtension(base, "cfg"))
            StartToMain(base)
            EnsureProtocolChoice()
            Dim id = "SRN" & Date.Now.ToString("HHmmssfff"), confirm = "", err = ""
            ModStart.WSvc.BaseIDRegister(id & "ªIª", "test", "K" & id, "", confirm, err)
            Check(confirm = "CREATED", "base " & id & " registered")
            ModLib.ActionNonQuery("JETMDB", "INSERT INTO SYS_BASE (B_ID) VALUES ('" & id & "')", "", True)
            File.WriteAllText(Path.ChangeExtension(base, "cfg"), "<K" & id & ">")
            Dim f = Path.Combine(SerenomadFolder(), "DataImport", id & "-admin-Serenomad_DataImport.txt")
            WriteImportFile(f, "SA:T17-0301")
            PutOnVps(VpsFolder("dataimport"), Path.GetFileName(f), f)
            File.Delete(f)
            AnswerYes("Importation de vos observations et photos Serenomad")
            Messages.Clear()
            StartToMain(base)
            Check(ModStart.gSerenomadLinkID = id & "-admin" AndAlso Messages.Any(Function(m) m.Contains("contient au moins 1 observation non encore importée")), "import proposed")
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0301'") = "1", "observation imported at load")
            ClearVps(VpsFolder("dataimport"), id & "-*")
        Finally
            VpsDone()
            CloseProgram()
        End Try
    End Sub

    ' The harmless mistake: import folders with no file. The user's import says there is nothing to
    ' import; the administrator's bulk import empties its folder and says the same.
    Public Sub TestSerenomadImportFolderWithoutFile()
        Try
            ServerTests.ServerUp()
            EnsureSerenomadMain()
            ClearVps(VpsFolder("dataimport"), ModStart.baseID & "-*")
            For Each f In Directory.GetFiles(Path.Combine(SerenomadFolder(), "DataImport"))
                File.Delete(f)
            Next
            Dim before = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")
            UserClick(ModStart.fMDI.MnuSerenomadImport)
            Check(LastMessage().Contains("Aucune donnée Serenomad à importer") AndAlso LastMessage().Contains("Fichier absent du serveur"), "no file: nothing to import")
            Dim stale = Path.Combine(ModStart.dataUserFolder, "SerenomadAll", "DataImport", ModStart.baseID & "-u1-Serenomad_DataImport.txt")
            File.WriteAllText(stale, "")
            UserClick(ModStart.fMDI.MnuSerenomadImportAllObse)
            Check(Not File.Exists(stale), "the administrator's import folder is emptied before download")
            Check(Messages.Last(Function(m) Not m.Contains("Importation données Serenomad terminée")).Contains("Aucune observation à importer"), "nothing to import")
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE") = before, "nothing written")
        Finally
            VpsDone()
        End Try
    End Sub

    ' The mobile app's package sent to the VPS: the configuration workbook, and the base
    ' parameters, a SQLite base of the choices, lists, sites and sources, zipped.
    Public Sub TestSerenomadPackageSent()
        Try
            ServerTests.ServerUp()
            EnsureSerenomadMain()
            Dim name = ModStart.gSerenomadLinkID & "-Serenomad_DBParams"
            ClearVps(VpsFolder(""), ModStart.gSerenomadLinkID & "-*")
            UserClick(ModStart.fMDI.MnuSerenomadConfig)
            Check(IsOnVps(VpsFolder(""), ModStart.gSerenomadLinkID & "-Serenomad_DataConfig.xls"), "workbook sent")
            UserClick(ModStart.fMDI.MnuSerenomadDBParams)
            Check(LastMessage().Contains("envoyés à Serenomad") AndAlso IsOnVps(VpsFolder(""), name & ".zip"), "parameters sent")
            Using cn As New SQLiteConnection("Data Source=" & Path.Combine(SerenomadFolder(), name & ".sqlt3") & ";Version=3;")
                cn.Open()
                Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OBVEVIO_SITE", cn)
                    Check(CInt(cmd.ExecuteScalar()).ToString = Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE"), "every site in the mobile base")
                End Using
            End Using
        Finally
            VpsDone()
        End Try
    End Sub

    ' The data configuration workbook, one line a field then one a choice of the lists.
    Public Sub TestSerenomadDataConfigWorkbook()
        EnsureSerenomadMain()
        Dim xls = Path.Combine(SerenomadFolder(), ModStart.gSerenomadLinkID & "-Serenomad_DataConfig.xls")
        If File.Exists(xls) Then File.Delete(xls)
        UserClick(ModStart.fMDI.MnuSerenomadDataConfig)
        Check(File.Exists(xls), "workbook made")
        Dim book As New C1.C1Excel.C1XLBook()
        book.Load(xls)
        Check(book.Sheets(0)(0, 2).Text = "DatId" AndAlso book.Sheets(0)(4, 2).Text = "Date", "header and fields")
    End Sub

    ' The user's field data and photos fetched from the VPS without import, then a
    ' fetched file chosen by the user imported.
    Public Sub TestSerenomadRecoverAndImportRecovered()
        Try
            ServerTests.ServerUp()
            EnsureSerenomadMain()
            EnsureProtocolChoice()
            Dim f = Path.Combine(SerenomadFolder(), "DataImport", ModStart.gSerenomadLinkID & "-Recup.txt")
            Dim photo = Path.Combine(SerenomadFolder(), "DataPhoto", ModStart.gSerenomadLinkID & "-Recup.jpg")
            WriteImportFile(f, "SA:T17-0101")
            PutOnVps(VpsFolder("dataimport"), Path.GetFileName(f), f)
            File.Delete(f)
            File.WriteAllText(photo, "jpg")
            PutOnVps(VpsFolder("dataphoto"), Path.GetFileName(photo), photo)
            File.Delete(photo)
            UserClick(ModStart.fMDI.MnuSerenomadRecup)
            Check(LastMessage().Contains("Les données de terrain ont été récupérées") AndAlso File.Exists(f), "field data fetched")
            UserClick(ModStart.fMDI.MnuSerenomadPhotoRecup)
            Check(LastMessage().Contains("Les photos prises avec Serenomad ont été récupérées") AndAlso File.Exists(photo), "photos fetched")
            MdiMenuTests.AnswerFileDialog(ModStart.fMDI.DiaOpen, f)
            UserClick(ModStart.fMDI.MnuSerenomadImportRecup)
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0101'") = "1", "recovered observation imported")
            ModStart.fMDI.FraImport.Visible = False
        Finally
            VpsDone()
        End Try
    End Sub

    ' The administrator's imports of the observations users left on the VPS, those of the users
    ' without contribution mode, then those of the contributors (u18, whom the registry knows as a
    ' contributor base of this base), each followed by the new base parameters sent to the users
    ' whose observations were imported. The main window is opened online, where the registry answers.
    Public Sub TestSerenomadAdminImportsAllObservations()
        Try
            ServerTests.ServerUp()
            CloseProgram()
            EnsureSerenomadMain()
            EnsureProtocolChoice()
            Dim u17 = ModStart.baseID & "-u17", u18 = ModStart.baseID & "-u18"
            Dim f = Path.Combine(ModStart.dataUserFolder, "SerenomadAll", "T17.txt")
            ClearVps(VpsFolder("dataimport"), ModStart.baseID & "-*")
            ClearVps(VpsFolder(""), ModStart.baseID & "-u1[78]-*")
            WriteImportFile(f, "SA:T17-0201")
            PutOnVps(VpsFolder("dataimport"), u17 & "-Serenomad_DataImport.txt", f)
            WriteImportFile(f, "SA:T17-0202")
            PutOnVps(VpsFolder("dataimport"), u18 & "-Serenomad_DataImport.txt", f)
            File.WriteAllLines(f, {"2020-01-01 00:00:00", "2020-01-01 00:00:00", "2020-01-01 00:00:00"})
            PutOnVps(VpsFolder(""), u17 & "-Serenomad_Filesdt.txt", f)
            File.Delete(f)
            Dim confirm = "", err = ""
            ModStart.WSvc.BaseIDRegister(ModStart.baseID & "ªMª", "test", "K", "", confirm, err)
            ModStart.WSvc.BaseIDRegister("u18ªCª" & ModStart.baseID, "test", "K", "", confirm, err)
            AnswerYes("LANCER L'IMPORTATION", "MISE A JOUR DES PARAMETRES DE BASE")
            UserClick(ModStart.fMDI.MnuSerenomadImportAllObse)
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0201'") = "1" AndAlso Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0202'") = "0", "the observation of the user without mode imported, not the contributor's")
            Check(IsOnVps(VpsFolder(""), u17 & "-Serenomad_DBParams.zip") AndAlso Not IsOnVps(VpsFolder(""), u18 & "-Serenomad_DBParams.zip"), "the user's parameters sent")
            Dim dates = VpsText(VpsFolder(""), u17 & "-Serenomad_Filesdt.txt").Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
            Check(dates(0) = "2020-01-01 00:00:00" AndAlso dates(2).StartsWith(Date.Now.ToString("yyyy-MM-dd")), "its dates file: creation kept, update now")
            AnswerYes("LANCER L'IMPORTATION", "MISE A JOUR DES PARAMETRES DE BASE")
            UserClick(ModStart.fMDI.MnuSerenomadImportContrib)
            Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0202'") = "1", "the contributor's observation imported")
            Check(IsOnVps(VpsFolder(""), u18 & "-Serenomad_DBParams.zip") AndAlso IsOnVps(VpsFolder(""), u18 & "-Serenomad_Filesdt.txt"), "the contributor's parameters sent")
            Check(LastMessage().Contains("Importation données Serenomad terminée"), "end said")
        Finally
            VpsDone()
        End Try
    End Sub

End Module
