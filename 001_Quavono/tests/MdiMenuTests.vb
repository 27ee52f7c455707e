' The main window's menus for import, data upkeep (taxonomy caches among them), diagnostics, base
' management and the clipboard tools (CCC), run from their menu items on the tests' copy of the
' example base (the PostgreSQL backup on the local PostgreSQL base); the closing of the main window.
Imports System.Reflection
Imports System.Text
Imports System.Windows.Forms
Imports Quavono

Module MdiMenuTests

    Private yesTitles As New List(Of String)
    Private answering As Timer

    ' While a job runs: message boxes whose title is in titles are answered Yes, the others are
    ' closed (as Program.WatchMessages does, whose timer is paused meanwhile); every text is kept
    ' in Program.Messages.
    Private Sub AnswerYes(ParamArray titles() As String)
        yesTitles = titles.ToList()
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        If answering Is Nothing Then
            answering = New Timer With {.Interval = 100}
            AddHandler answering.Tick, Sub()
                                           For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If f.GetType().Name <> "MessageBoxForm" Then Continue For
                                               Dim text = CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f))
                                               Messages.Add(f.Text & ": " & text)
                                               Console.WriteLine("  [message] " & f.Text & ": " & text)
                                               If yesTitles.Contains(f.Text) Then f.DialogResult = DialogResult.Yes Else f.Close()
                                           Next
                                       End Sub
        End If
        watch.Enabled = (titles.Length = 0)
        answering.Enabled = (titles.Length > 0)
    End Sub

    ' Answers the next showing of a file dialog of the program with the file path, as a user does.
    Friend Sub AnswerFileDialog(dialog As FileDialog, filePath As String)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim form = CType(GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Form)
                               If form Is Nothing OrElse Not form.Visible Then Exit Sub
                               t.Stop()
                               CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = filePath
                               GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {Nothing, EventArgs.Empty})
                           End Sub
        t.Start()
    End Sub

    Private Function Scalar(sql As String, Optional where As String = "") As String
        Return ModLib.ActionScalar(ModStart.dbMain, sql, where, True)
    End Function

    Private Function LastMessage() As String
        Return If(Messages.Count = 0, "", Messages.Last())
    End Function

    Private Function DataFolder() As String
        Return Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data"))
    End Function

    ' A protocol choice: the example base has none, and an imported observation needs one.
    Private Sub EnsureProtocolChoice()
        If ModLib.ChoiID("PCOLE_", "Observation libre") <> 0 Then Exit Sub
        ModLib.ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_CHOI (CHOI_ID, CHOI_NOM, CHOI_LIST_ID, CHOI_ABBR) VALUES (100270, 'Observation libre', 'PCOLE_', 'LIB')", "", True)
        Dim r = ModStart.tAllChoi.NewRow()
        r("CHOI_ID") = 100270 : r("CHOI_NOM") = "Observation libre" : r("CHOI_LIST_ID") = "PCOLE_" : r("CHOI_ABBR") = "LIB"
        ModStart.tAllChoi.Rows.Add(r)
    End Sub

    Private ReadOnly importHeader As String() = {"OBSE_ID", "OBSE_NOM", "OBSE_TAXO_ID", "OBSE_RELV_ID", "OBSE_SITE_ID", "OBSE_HABI_ID", "OBSE_OBSV_ID", "OBSE_DETM_ID", "OBSE_DATE", "OBSE_NOMBRE", "OBSE_PCOLE_CHOI", "OBSE_CONFID_CHOI", "OBSE_VALIDAT_CHOI"}
    Private ReadOnly goodLines As String()() = {
        New String() {"", "Essai import", "Bufo bufo", "1000", "1001", "", "1001", "1001", "15/03/2024", "4", "Observation libre", "Publique", "Validé"},
        New String() {"", "Essai import", "Rana temporaria", "1000", "1001", "", "1001", "1001", "15/03/2024", "7", "Observation libre", "Publique", "Validé"},
        New String() {"", "Essai import", "Turdus merula", "1001", "1002", "", "1002", "1002", "16/03/2024", "1", "Observation libre", "Publique", "Validé"}}

    Private Function ImportLines(lines As IEnumerable(Of String())) As List(Of String)
        Dim l As New List(Of String) From {"ZENTADEX_SHEET_IMPORT", "OBSE", "Essai d'importation de MdiMenuTests", String.Join(vbTab, importHeader), "définitions"}
        For Each cells In lines
            l.Add(String.Join(vbTab, cells))
        Next
        Return l
    End Function

    ' A text file with three good lines and one unknown taxon: the import stops, its log names the
    ' bad line and nothing is written; the same good lines from a workbook (.xlsx) then land.
    Public Sub TestImportObservationsFromTextAndWorkbook()
        EnsureMain()
        EnsureProtocolChoice()
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
        Dim bad = goodLines.ToList()
        bad.Add(New String() {"", "Essai import", "Taxus inventus", "1000", "1001", "", "1001", "1001", "15/03/2024", "1", "Observation libre", "Publique", "Validé"})
        Dim txt = Path.Combine(DataFolder(), "Essai_import_obs.txt")
        File.WriteAllLines(txt, ImportLines(bad), Encoding.UTF8)
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        Check(ModStart.fMDI.FraImport.Visible, "import log shown")
        Check(ModStart.fMDI.RtfLog.Text.Contains("Taxons absents du référentiel") AndAlso ModStart.fMDI.RtfLog.Text.Contains("Ligne 9 > Taxus inventus"), "the bad line is reported in the log")
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before, "nothing written while a line is wrong")

        Dim xlsx = Path.Combine(DataFolder(), "Essai_import_obs.xlsx")
        Dim book As New C1.C1Excel.C1XLBook()
        Dim lines = ImportLines(goodLines)
        For r = 0 To lines.Count - 1
            Dim cells = lines(r).Split(CChar(vbTab))
            For c = 0 To cells.Length - 1
                book.Sheets(0)(r, c).Value = cells(c)
            Next
        Next
        book.Save(xlsx)
        AnswerFileDialog(ModStart.fMDI.DiaOpen, xlsx)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 3, "the three good lines landed")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'Essai import' AND OBSE_TAXO_ID = 4117 AND OBSE_SITE_ID = 1002 AND OBSE_DATE = '20240316'") = "1", "a landed line read back")
        Check(Not ModStart.fMDI.RtfLog.Text.Contains("Taxus"), "the log is cleared for the new import")
        Check(File.ReadAllText(Path.Combine(DataFolder(), "LogImport.rtf")).Contains("Essai d'importation"), "log saved to LogImport.rtf")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

    ' A Biolovision export with its INSEE column: the two birds land on the commune site of INSEE 34172
    ' (Montpellier) rather than on the site of the title's SITE=; the birds' supergroup has the protocol list.
    Public Sub TestImportBiolovisionWithInseeCodes()
        EnsureMain()
        EnsureProtocolChoice()
        If Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_CONTROL = 'CbcPcole' AND T_TRIGVAL = 'OIS'") = "0" Then
            ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO SYS_TRIG (T_FORM, T_CONTROL, T_LIST, T_TRIGVAL) VALUES ('OBSE', 'CbcPcole', 'PCOLE_', 'OIS')")
        End If
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
        Dim cols = "ID_SIGHTING,LATIN_SPECIES,DATE,TIMING,TOTAL_COUNT,COORD_LAT,COORD_LON,PLACE,MUNICIPALITY,INSEE,ALTITUDE,DETAIL,ATLAS_CODE,HIDDEN,SURNAME,NAME,COMMENT"
        Dim lines As New List(Of String) From {"Export", "BIOLOVISION", "Export Biolovision#RELV=Oiseaux des jardins 2024#SITE=Bois de Montmaur#PCOL=Observation libre#CFID=Publique#", cols.Replace(",", vbTab), "définitions",
            String.Join(vbTab, {"880001", "Turdus merula", "12/05/2024", "08:10", "2", "43.6112", "3.8771", "Jardin des plantes", "Montpellier", "34172", "30", "", "", "non", "Claire", "Martin", "Couple"}),
            String.Join(vbTab, {"880002", "Erithacus rubecula", "12/05/2024", "08:25", "1", "43.6115", "3.8775", "Jardin des plantes", "Montpellier", "34172", "30", "", "", "non", "Claire", "Martin", ""})}
        Dim txt = Path.Combine(DataFolder(), "Essai_import_biolovision.txt")
        File.WriteAllLines(txt, lines, Encoding.UTF8)
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(Not ModStart.fMDI.RtfLog.Text.Contains("Sites du type 'Commune' absents"), "the commune sites are found")
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 2, "the two birds landed")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM IN ('BiVi_880001', 'BiVi_880002') AND OBSE_SITE_ID = 1000 AND OBSE_OBSV_ID = 1001 AND OBSE_RELV_ID = 1001") = "2", "on the commune site Montpellier, by Martin Claire")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM IN ('BiVi_880001', 'BiVi_880002') AND OBSE_LMOD_USER_ID = '" & ModStart.myUserID & "'") = "2", "last modified by the user who imported")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_ODAT", "ODAT_OBSE_ID IN (SELECT OBSE_ID FROM OBVEVIO_OBSE WHERE OBSE_NOM IN ('BiVi_880001', 'BiVi_880002'))") = "0", "no STOC pseudo-fields outside a STOC file")
        ' A PROTOCOL column in a file that is not STOC and has no habitat columns.
        File.WriteAllLines(txt, lines.Take(3).Concat({(cols & ",PROTOCOL").Replace(",", vbTab), "définitions",
            String.Join(vbTab, {"880003", "Turdus merula", "13/05/2024", "08:10", "1", "43.6112", "3.8771", "Jardin des plantes", "Montpellier", "34172", "30", "", "", "non", "Claire", "Martin", "", "GENERIC_BIRD"})}), Encoding.UTF8)
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'BiVi_880003'") = "1", "the file with a PROTOCOL column landed")
        ' A date that cannot be read is reported, and the file does not land.
        File.WriteAllLines(txt, lines.Take(5).Concat({String.Join(vbTab, {"880004", "Turdus merula", "31/02/2024", "08:10", "1", "43.6112", "3.8771", "Jardin des plantes", "Montpellier", "34172", "30", "", "", "non", "Claire", "Martin", ""})}), Encoding.UTF8)
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(ModStart.fMDI.RtfLog.Text.Contains("20240231 : Date ou heure non valide"), "the unreadable date is reported")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'BiVi_880004'") = "0", "the file with an unreadable date did not land")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

    ' A WKT point in degrees (longitude then latitude) is stored as it is, not divided by 1000.
    Public Sub TestImportWktPointInDegrees()
        EnsureMain()
        EnsureProtocolChoice()
        Dim header = importHeader.Concat({"OBSE_LAT", "OBSE_LON", "OBSE_CAR"})
        Dim cells = goodLines(0).ToArray()
        cells(1) = "Essai WKT"
        Dim lines As New List(Of String) From {"ZENTADEX_SHEET_IMPORT", "OBSE", "Essai WKT de MdiMenuTests", String.Join(vbTab, header), "définitions",
            String.Join(vbTab, cells.Concat({"", "", "POINT (3.8771 43.6112)"}))}
        Dim txt = Path.Combine(DataFolder(), "Essai_import_wkt.txt")
        File.WriteAllLines(txt, lines, Encoding.UTF8)
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'Essai WKT'"))
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'Essai WKT'")) = before + 1, "the line landed")
        Dim lat = Scalar("SELECT MAX(OBSE_LAT) FROM OBVEVIO_OBSE", "OBSE_NOM = 'Essai WKT'")
        Dim lon = Scalar("SELECT MAX(OBSE_LON) FROM OBVEVIO_OBSE", "OBSE_NOM = 'Essai WKT'")
        Check(Math.Abs(Val(Mid(lat, 3)) - 43.6112) < 0.0001 AndAlso Math.Abs(Val(Mid(lon, 3)) - 3.8771) < 0.0001, "latitude and longitude stored in degrees (" & lat & ", " & lon & ")")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

    ' A line whose last cell, the site, is left empty is reported in the log; the import does not
    ' end in its error handler.
    Public Sub TestImportWithoutTrailingSiteCell()
        EnsureMain()
        EnsureProtocolChoice()
        Dim header = importHeader.Where(Function(c) c <> "OBSE_SITE_ID").Concat({"OBSE_SITE_ID"})
        Dim full = goodLines(0).Take(4).Concat(goodLines(0).Skip(5)).ToArray()
        full(1) = "Essai sans site"
        Dim lines As New List(Of String) From {"ZENTADEX_SHEET_IMPORT", "OBSE", "Essai sans site de MdiMenuTests", String.Join(vbTab, header), "définitions",
            String.Join(vbTab, full.Concat({"1001"})), String.Join(vbTab, full) & vbTab}
        Dim txt = Path.Combine(DataFolder(), "Essai_import_sans_site.txt")
        File.WriteAllLines(txt, lines, Encoding.UTF8)
        Messages.Clear()
        AnswerYes("CONFIRMATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(Not Messages.Any(Function(m) m.Contains("Erreur dans DirectImportObse")), "no error in the import itself")
        Check(ModStart.fMDI.CmdOpenLog.Enabled, "the import ran to its end")
        Check(ModStart.fMDI.RtfLog.Text.Contains("Ligne 7 > Valeur obligatoire absente pour OBSE_SITE"), "the line without a site is reported in the log")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

    ' A site edited from a site table records the user who imports as its last modifier.
    Public Sub TestImportSiteEditRecordsTheUser()
        EnsureMain()
        Dim txt = Path.Combine(DataFolder(), "Essai_import_sites.txt")
        File.WriteAllLines(txt, {"ZENTADEX_SHEET_IMPORT", "SITE", "Essai sites de MdiMenuTests", "SITE_ID" & vbTab & "SITE_COMMENT", "définitions", "1001" & vbTab & "site modifié"}, Encoding.UTF8)
        AnswerYes("CONFIRMATION D'IMPORTATION")
        AnswerFileDialog(ModStart.fMDI.DiaOpen, txt)
        UserClick(ModStart.fMDI.MnuImportData)
        AnswerYes()
        Check(Scalar("SELECT SITE_COMMENT FROM OBVEVIO_SITE", "SITE_ID = 1001") = "site modifié", "the site edited")
        Check(Scalar("SELECT SITE_LMOD_USER_ID FROM OBVEVIO_SITE", "SITE_ID = 1001") = ModStart.myUserID, "last modified by the user who imported")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

    ' The geographic tables are emptied and filled again.
    Public Sub TestGeoTablesRecomputed()
        EnsureMain()
        ModLib.ActionNonQuery("JETMDB", "UPDATE TMP_OGLL SET OGLL_LAT = NULL", "", True)
        UserClick(ModStart.fMDI.MnuGeoLL)
        Check(LastMessage().Contains("Tables géographiques recalculées"), "done message")
        Check(Scalar("SELECT COUNT(*) FROM TMP_OGLL") = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"), "one row per observation")
        Check(Scalar("SELECT COUNT(*) FROM TMP_OGLL", "OGLL_LAT IS NULL") = "0", "no empty latitude left")
        Check(Scalar("SELECT COUNT(*) FROM TMP_SGLL") = Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE"), "one row per site")
    End Sub

    ' The site tree (ascending chain, the site first) and the relevés' extreme dates.
    Public Sub TestSiteTreeAndRelevéDatesRecomputed()
        EnsureMain()
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_SITE SET SITE_ASCEND_C = ''", "SITE_ID = 1001", True)
        UserClick(ModStart.fMDI.MnuRefreshSite)
        Check(Scalar("SELECT SITE_ASCEND_C FROM OBVEVIO_SITE", "SITE_ID = 1001") = "_1001_1000_", "site chain rebuilt")
        Check(ModLib.TreeAscend(1001, 1, "") = "100240", "the first commune up the tree")
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_RELV SET RELV_1DATE_C = NULL, RELV_2DATE_C = NULL", "", True)
        UserClick(ModStart.fMDI.MnuRefreshRelv)
        Check(Scalar("SELECT RELV_1DATE_C FROM OBVEVIO_RELV", "RELV_ID = 1000") = Scalar("SELECT MIN(OBSE_DATE) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = 1000"), "first date of relevé 1000")
        Check(Scalar("SELECT RELV_2DATE_C FROM OBVEVIO_RELV", "RELV_ID = 1000") = Scalar("SELECT MAX(OBSE_DATE) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = 1000"), "last date of relevé 1000")
    End Sub

    ' The taxonomy caches: normalised Latin names, local taxa, reference buffer, protection lists.
    Public Sub TestTaxonomyCachesRecomputed()
        EnsureMain()
        Dim app = ModStart.appUserFolder
        ' The reference of the tests' run is shared: its strings are put back at the end.
        Dim seed As New DataTable
        ModLib.ActionMakeDataTable("JETMDBTAXO", seed, "TAXO_ID,TAXO_TEMP1,TAXO_TEMP2", "OBVEVIO_TAXO", "", "", 0, False, True)
        ModLib.ActionNonQuery("JETMDBTAXO", "UPDATE OBVEVIO_TAXO SET TAXO_TEMP2 = 'x'", "TAXO_ID = 212", True)
        UserClick(ModStart.fMDI.MnuRefreshNormalizedLatin)
        Check(ModLib.ActionScalar("JETMDBTAXO", "SELECT TAXO_TEMP2 FROM OBVEVIO_TAXO", "TAXO_ID = 212", True) = ModLib.TaxNorm("Bufo bufo", True, False), "normalised Latin name written")

        File.Delete(app & "CoreLocalTaxaBuffer.txt")
        UserClick(ModStart.fMDI.MnuRefreshLocalTaxa)
        Check(File.Exists(app & "CoreLocalTaxaBuffer.txt") AndAlso ModStart.tTaxoLoc.Rows.Count > 0, "local taxa buffer written and loaded")

        File.Delete(app & "VertAllTaxo.txt")
        ModStart.lAllTaxoId.Clear()
        UserClick(ModStart.fMDI.MnuRefreshRefBuffer)
        Check(File.Exists(app & "VertAllTaxo.txt") AndAlso ModStart.lAllTaxoId.Contains(212), "reference buffer written and loaded")

        UserClick(ModStart.fMDI.MnuRefreshProtect)
        Check(ModLib.ActionScalar("JETMDBTAXO", "SELECT TAXO_TEMP1 FROM OBVEVIO_TAXO", "TAXO_ID = 212", True) = "PN", "protection list from the taxon's statuses")
        Check(ModLib.ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM OBVEVIO_TAXO", "TAXO_ID = 60585 AND TAXO_TEMP1 IS NULL", True) = "1", "a taxon without status has none")
        For Each r As DataRow In seed.Rows
            ModLib.ActionNonQuery("JETMDBTAXO", "UPDATE OBVEVIO_TAXO SET TAXO_TEMP1 = " & ModLib.SON(ModLib.SnN(r("TAXO_TEMP1"))) & ", TAXO_TEMP2 = " & ModLib.SON(ModLib.SnN(r("TAXO_TEMP2"))), "TAXO_ID = " & r("TAXO_ID").ToString(), True)
        Next
    End Sub

    ' The reference update and the bird statuses rest on the maker's server: offline, the program
    ' says so and changes nothing.
    Public Sub TestReferenceUpdatesNeedTheServer()
        EnsureMain()
        Check(Not ModStart.ConnectionIsActive, "the program runs offline")
        UserClick(ModStart.fMDI.MnuRefUpdate)
        Check(LastMessage().Contains("connecté à Internet"), "reference update refused offline")
        Check(File.Exists(ModStart.appUserFolder & "VertAllTaxo.txt"), "reference buffer kept")
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuStatutsNHP)
        Check(LastMessage().Contains("connecté à Internet"), "bird statuses refused offline")
    End Sub

    ' The reference update online: a taxon created on the master reference (the server call of the
    ' new-taxon request) comes into the local reference by MnuRefUpdate, and the reference buffer is
    ' recomputed with it.
    Public Sub TestServerRefUpdateBringsMasterTaxon()
        Dim effect As String = "", err As String = ""
        Try
            ServerTests.StartOnline("Test_Server.mdb")
            ModStart.WSvc.RegisterTaxonRequest("0", "Testus maitrensis", "'Passeriformes','Testidae','Testus maitrensis',Null,Null,Null,Null,Null,Null,100190,3,103,5,'GBIF',91,Null,Null,'Testus maitrensis',Null,Null,Null,Null,Null,Null", "test", "", effect, err)
            Check(effect = "YESCREATION:INSERTED", "taxon created on the master reference " & err)
            UserClick(ModStart.fMDI.MnuRefUpdate)
            Dim id = CInt(Val(ModLib.ActionScalar("JETMDBTAXO", "SELECT TAXO_ID FROM OBVEVIO_TAXO", "TAXO_LATIN_C = 'Testus maitrensis' AND TAXO_FAM_C = 'Testidae'", True)))
            Check(id >= 3000001, "the taxon is in the local reference")
            Check(File.Exists(ModStart.appUserFolder & "VertAllTaxo.txt") AndAlso ModStart.lAllTaxoId.Contains(id), "the reference buffer is recomputed with it")
        Finally
            ModStart.WSvc.MultipleNonQuery("cobs", "DELETE FROM OBVEVIO_TAXO WHERE TAXO_LATIN_C = 'Testus maitrensis'¥", err)
            ModLib.ActionNonQuery("JETMDBTAXO", "DELETE FROM OBVEVIO_TAXO", "TAXO_LATIN_C = 'Testus maitrensis'", True)
            ServerTests.ServerDone()
        End Try
    End Sub

    ' Rows of a table in an .mdb file, through the program's Jet stand-in.
    Private Function CountIn(mdbPath As String, table As String) As Integer
        Dim cnnType = GetType(ModStart).Assembly.GetType("System.Data.OleDb.OleDbConnection")
        Dim cmdType = GetType(ModStart).Assembly.GetType("System.Data.OleDb.OleDbCommand")
        Dim cnn As Object = Activator.CreateInstance(cnnType, {"Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & mdbPath})
        cnn.Open()
        Dim cmd As Object = Activator.CreateInstance(cmdType, {"SELECT COUNT(*) FROM " & table, cnn})
        CountIn = CInt(cmd.ExecuteScalar())
        cnn.Close()
    End Function

    ' The compressed diagnostic copies, full and without the observations.
    Public Sub TestDiagnosticCopies()
        EnsureMain()
        Dim zip = Path.Combine(DataFolder(), "Test_Jobs_diagnostic_sans_obs_" & Now.ToString("yyyyMMdd") & ".zip")
        UserClick(ModStart.fMDI.MnuDBLight)
        Check(File.Exists(zip), "light copy zipped in the data folder")
        Dim unzipped = Path.Combine(Path.GetTempPath(), "j8diag")
        If Directory.Exists(unzipped) Then Directory.Delete(unzipped, True)
        Ionic.Zip.ZipFile.Read(zip).ExtractAll(unzipped)
        Dim mdb = Path.Combine(unzipped, "Test_Jobs_diagnostic_sans_obs.mdb")
        Check(CountIn(mdb, "OBVEVIO_OBSE") = 0 AndAlso CountIn(mdb, "OBVEVIO_SITE") > 0, "no observation, the rest kept")
        UserClick(ModStart.fMDI.MnuDBFull)
        Check(File.Exists(Path.Combine(DataFolder(), "Test_Jobs_diagnostic_" & Now.ToString("yyyyMMdd") & ".zip")), "full copy zipped")
    End Sub

    ' Orphan records and observations whose taxon is not in the reference, listed to the clipboard.
    Public Sub TestOrphansAndBadTaxaListed()
        EnsureMain()
        ModLib.ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_ODAT (ODAT_OBSE_ID, ODAT_C_LIST_ID, ODAT_CHOI_ID, ODAT_NOM) VALUES (999999, 'O¤DIVERS', 1, 'x')", "", True)
        UserClick(ModStart.fMDI.MnuOrphans)
        Check(ModLib.Clipboard_GetText().Contains("ODAT" & vbTab & "999999" & vbTab & "observation absente"), "orphan pseudo-field listed")
        Check(LastMessage().Contains("orphelin"), "count shown")
        ModLib.ActionNonQuery("JETMDB", "DELETE FROM OBVEVIO_ODAT", "ODAT_OBSE_ID = 999999", True)
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_TAXO_ID = 9999999", "OBSE_ID = 1001", True)
        UserClick(ModStart.fMDI.MnuBadTaxo)
        Check(ModLib.Clipboard_GetText().Contains("1001" & vbTab & "9999999"), "observation with an unknown taxon listed")
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_TAXO_ID = 351", "OBSE_ID = 1001", True)
    End Sub

    ' The migration panel creates the PostgreSQL tables in a new schema of the local server.
    Public Sub TestMigrationCreatesPostgreSQLTables()
        EnsureMain()
        Dim conn = File.ReadAllText(Path.Combine(DataFolder(), "Ma_Base_PostgreSQL.pgloc")).Trim().Replace("Schema=serenabase;", "Schema=j8_migration;")
        ' The shared connection as a fresh start on an Access base has it (an earlier test on the
        ' PostgreSQL base leaves it open), and no schema left by an earlier run.
        Dim pg As Object = ModStart.odbpg
        pg.Close()
        pg.ConnectionString = conn.Split("§"c)(0)
        pg.Open()
        Dim cmd As Object = pg.CreateCommand()
        cmd.CommandText = "DROP SCHEMA IF EXISTS j8_migration CASCADE"
        cmd.ExecuteNonQuery()
        pg.Close()
        UserClick(ModStart.fMDI.MnuPGAction)
        Check(ModStart.fMDI.FraPGAction.Visible, "migration panel shown")
        ModStart.fMDI.TxtPGAction.Text = "TOUT"
        ModStart.fMDI.TxtConn.Text = conn
        Messages.Clear()
        UserClick(ModStart.fMDI.CmdPGAction)
        Check(Messages.Exists(Function(m) m.Contains("Création terminée")), "creation done")
        pg.Open()
        cmd = pg.CreateCommand()
        cmd.CommandText = "SELECT COUNT(*) FROM information_schema.tables WHERE table_schema = 'j8_migration' AND table_name = 'obvevio_obse'"
        Dim found = CInt(cmd.ExecuteScalar())
        cmd.CommandText = "DROP SCHEMA j8_migration CASCADE"
        cmd.ExecuteNonQuery()
        pg.Close()
        Check(found = 1, "OBVEVIO_OBSE created in the new schema")
        ModStart.fMDI.FraPGAction.Visible = False
    End Sub

    ' The backup of the PostgreSQL base to .gz, a plain dump the conversion to .mdb reads.
    Public Sub TestPostgreSQLBackup()
        StartToMain(Path.Combine(DataFolder(), "Ma_Base_PostgreSQL.pgloc"))
        Dim gz = Path.Combine(DataFolder(), "Sauvegarde_test_j8.gz")
        If File.Exists(gz) Then File.Delete(gz)
        AnswerFileDialog(ModStart.fMDI.DiaSave, gz)
        UserClick(ModStart.fMDI.MnuSavePostgre)
        Check(LastMessage().Contains("Base sauvegardée"), "done message")
        Using s As New Compression.GZipStream(File.OpenRead(gz), Compression.CompressionMode.Decompress), r As New StreamReader(s)
            Check(r.ReadToEnd().Contains("COPY serenabase.obvevio_obse ("), "dump of the base's tables")
        End Using
        CloseProgram()
    End Sub

    ' A dump cut short: the conversion to .mdb fails and the program goes on with its own base.
    Public Sub TestPostgreSQLConversionFailureKeepsTheBase()
        EnsureMain()
        Dim before = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")
        Dim dump = Path.Combine(DataFolder(), "BackupA_j8.txt")
        File.WriteAllLines(dump, {"COPY serenabase.obvevio_obse (obse_id) FROM stdin;", "1"})
        Messages.Clear()
        AnswerFileDialog(ModStart.fMDI.DiaOpen, dump)
        UserClick(ModStart.fMDI.MnuPostgreToMDB)
        Check(Messages.Exists(Function(m) m.Contains("Erreur dans MnuPostgreToMDB")), "the failure is told")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE") = before, "the base in use is still the program's own")
    End Sub

    ' Site outline colours; the reference COPY file is for PostgreSQL bases only.
    Public Sub TestSiteColoursAndReferenceFile()
        EnsureMain()
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_SITE SET SITE_POLY = 'LATLON43.6 3.8;43.7 3.9', SITE_COULEUR = NULL", "SITE_ID IN (1001, 1002)", True)
        UserClick(ModStart.fMDI.MnuColorSites)
        Dim c1 = Scalar("SELECT SITE_COULEUR FROM OBVEVIO_SITE", "SITE_ID = 1001")
        Dim c2 = Scalar("SELECT SITE_COULEUR FROM OBVEVIO_SITE", "SITE_ID = 1002")
        Check(c1 <> "" AndAlso c2 <> "" AndAlso c1 <> c2, "two distinct colours")
        UserClick(ModStart.fMDI.MnuRefPostgreFile)
        Check(LastMessage().Contains("seulement aux bases de données PostgreSQL"), "refused on an Access base")
    End Sub

    ' Compacting the open base keeps its content and the base stays open.
    Public Sub TestCompactDatabase()
        EnsureMain()
        Dim n = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")
        UserClick(ModStart.fMDI.MnuCompactDB)
        Check(LastMessage().Contains("Base compactée"), "done message")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE") = n, "same observations, base reopened")
    End Sub

    ' Every observation gets its UUID (the base needs an identifier).
    Public Sub TestPopulateUUID()
        EnsureMain()
        ModStart.baseID = "TESTJ8"
        ModLib.ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_UUID = NULL", "", True)
        ' The main window's TimReady may show its own box meanwhile (a fresh start by an earlier test).
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuPopulateUUID)
        ModStart.baseID = ""
        Check(Messages.Exists(Function(m) m.Contains("UUID manquants ont été générés")), "done message")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_UUID IS NULL OR OBSE_UUID = ''") = "0", "no observation without UUID")
        Check(Scalar("SELECT OBSE_UUID FROM OBVEVIO_OBSE", "OBSE_ID = 1000") = ModLib.NewNamespaceUuid(ModStart.gGuidSeed, "Zentadex-TESTJ8-1000", 5).ToString(), "name-based UUID of the base and id")
    End Sub

    Private Function RunCCC(item As ToolStripItem, input As String) As String
        Clipboard.SetText(input)
        UserClick(item)
        Return ModLib.Clipboard_GetText()
    End Function

    ' Reshaping a table copied to the clipboard.
    Public Sub TestClipboardReshaping()
        EnsureMain()
        Dim m = ModStart.fMDI
        Check(RunCCC(m.MnuCCCAddHashtag, "pluie" & vbCrLf & "vent") = "#pluie" & vbCrLf & "#vent", "hashtags added")
        Check(RunCCC(m.MnuCCCLinearize, "12" & vbTab & "15" & vbCrLf & "18") = "12, 15, 18", "table linearised")
        Check(RunCCC(m.MnuCCCTabularize, "12, 15,18") = "12" & vbCrLf & "15" & vbCrLf & "18", "list put in a column")
        Check(RunCCC(m.MnuCCCTwoCols, "Bufo" & vbTab & "bufo" & vbCrLf & "Rana" & vbTab & "temporaria") = "Bufo bufo" & vbCrLf & "Rana temporaria", "columns merged")
        Check(RunCCC(m.MnuCCCDistinct, "a" & vbCrLf & "b" & vbCrLf & "a") = "a" & vbCrLf & "b", "distinct values")
    End Sub

    ' A pivot table from (row, column, value) lines in a memorised frame; numbers of a cell add up.
    Public Sub TestClipboardPivot()
        EnsureMain()
        Dim m = ModStart.fMDI
        RunCCC(m.MnuCCCPivotFrame, "Taxon" & vbTab & "2023" & vbTab & "2024" & vbCrLf & "Bufo bufo" & vbCrLf & "Rana temporaria")
        Dim result = RunCCC(m.MnuCCCPivotData, "Bufo bufo" & vbTab & "2024" & vbTab & "3" & vbCrLf & "Bufo bufo" & vbTab & "2024" & vbTab & "2" & vbCrLf & "Rana temporaria" & vbTab & "2023" & vbTab & "1")
        Check(result = "Taxon" & vbTab & "2023" & vbTab & "2024" & vbCrLf & "Bufo bufo" & vbTab & vbTab & "5" & vbCrLf & "Rana temporaria" & vbTab & "1" & vbTab, "frame filled")
    End Sub

    ' The translator, direct and inverse, from a memorised correspondence table.
    Public Sub TestClipboardTranslator()
        EnsureMain()
        Dim m = ModStart.fMDI
        RunCCC(m.MnuCCCTransData, "Crapaud commun" & vbTab & "Bufo bufo" & vbCrLf & "Merle noir" & vbTab & "Turdus merula")
        Check(RunCCC(m.MnuCCCTransDirect, "Merle noir" & vbTab & "3" & vbCrLf & "Renard" & vbTab & "1") = "Turdus merula" & vbTab & "3" & vbCrLf & "Renard" & vbTab & "1", "direct translation, unknown kept")
        Check(LastMessage().Contains("1 valeur traduite"), "count of translations")
        Check(RunCCC(m.MnuCCCTransInvert, "Bufo bufo") = "Crapaud commun", "inverse translation")
    End Sub

    ' The harmless mistake: a CCC function run with an empty clipboard says so and changes nothing.
    Public Sub TestEmptyClipboardIsReported()
        EnsureMain()
        Clipboard.Clear()
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuCCCDistinct)
        Check(LastMessage().Contains("Le presse-papier est vide"), "empty clipboard reported")
        Check(ModLib.Clipboard_GetText() = "", "clipboard left empty")
    End Sub

    ' Closing the main window is refused while the silent update runs; allowed, it writes anew the
    ' local taxa file that the start removed, and the program ends with it (the help window too).
    Public Sub TestClosingMainWindowEndsTheSession()
        EnsureMain()
        Dim main = ModStart.fMDI
        UserClick(main.TooQuid)
        Check(ModStart.fHELP IsNot Nothing AndAlso ModStart.fHELP.Visible, "help window open")
        ModStart.quitIsAllowed = False
        UserClick(main.CmdClose)
        Check(Not main.IsDisposed AndAlso LastMessage().Contains("Mise à jour de Zentadex en cours"), "closing refused during the update")
        ModStart.quitIsAllowed = True
        File.Delete(ModStart.appUserFolder & "CoreLocalTaxaBuffer.txt")
        UserClick(main.CmdClose)
        Check(PumpUntil(Function() main.IsDisposed AndAlso Application.OpenForms.Count = 0, 30), "every window closed: the program ends")
        Check(File.Exists(ModStart.appUserFolder & "CoreLocalTaxaBuffer.txt"), "local taxa file written anew")
        ' Mono's Application.Exit closes the help window without its FormClosed: the runner forgets it as the ended program does.
        ModStart.fHELP = Nothing
        CloseProgram()
    End Sub

End Module
