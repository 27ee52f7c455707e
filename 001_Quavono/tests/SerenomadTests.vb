' J28–J34: the main window's menus for the mobile field-entry package Serenomad, on the tests' copy of
' the example base. The mobile app's files are made here in the folders the program reads (the
' Serenomad folder beside Zentadex2Data, SerenomadAll in Zentadex2Data); the maker's server is not
' running, so the downloads and uploads take their offline path.
Imports Mono.Data.Sqlite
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

    ' J28: the link ID "<base>-<user>" is shown.
    Public Sub TestSerenomadLinkIDShown()
        EnsureSerenomadMain()
        UserClick(ModStart.fMDI.MnuSerenomadLinkID)
        Check(LastMessage().Contains(ModStart.gSerenomadLinkID) AndAlso ModStart.gSerenomadLinkID.EndsWith("-admin"), "link ID shown")
    End Sub

    ' J31: the user's import file: its new observations land once; offline, the photos are not fetched.
    Public Sub TestSerenomadImportObservations()
        EnsureSerenomadMain()
        EnsureProtocolChoice()
        Dim f = Path.Combine(SerenomadFolder(), "DataImport", ModStart.gSerenomadLinkID & "-Serenomad_DataImport.txt")
        WriteImportFile(f, "SA:T17-0001", "SA:T17-0002")
        Dim before = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE"))
        UserClick(ModStart.fMDI.MnuSerenomadImport)
        Check(Messages.Any(Function(m) m.Contains("contient  2 observations non encore importées")), "two new observations announced")
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 2, "two observations written")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0002'") = "1", "an imported observation read back")
        Check(LastMessage().Contains("Erreur dans la récupération des photos"), "photos: offline")
        ModStart.fMDI.FraImport.Visible = False
        UserClick(ModStart.fMDI.MnuSerenomadImport)
        Check(CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")) = before + 2, "nothing imported twice")
    End Sub

    ' The harmless mistake: import folders with no file. The user's import says there is nothing to
    ' import; J34, the administrator's bulk import (offline: nothing downloaded), empties its folder
    ' and says the same.
    Public Sub TestSerenomadImportFolderWithoutFile()
        EnsureSerenomadMain()
        For Each f In Directory.GetFiles(Path.Combine(SerenomadFolder(), "DataImport"))
            File.Delete(f)
        Next
        Dim before = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE")
        UserClick(ModStart.fMDI.MnuSerenomadImport)
        Check(LastMessage().Contains("Aucune donnée Serenomad à importer"), "no file: nothing to import")
        Dim stale = Path.Combine(ModStart.dataUserFolder, "SerenomadAll", "DataImport", ModStart.baseID & "-u1-Serenomad_DataImport.txt")
        File.WriteAllText(stale, "")
        UserClick(ModStart.fMDI.MnuSerenomadImportAllObse)
        Check(Not File.Exists(stale), "the administrator's import folder is emptied before download")
        Check(Messages.Last(Function(m) Not m.Contains("Importation données Serenomad terminée")).Contains("Aucune observation à importer"), "nothing to import")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE") = before, "nothing written")
    End Sub

    ' J29: the base parameters for the mobile app: a SQLite base of the choices, lists, sites and
    ' sources, zipped; offline, the upload fails and the file stays in the Serenomad folder.
    Public Sub TestSerenomadDBParamsWritten()
        EnsureSerenomadMain()
        Dim name = Path.Combine(SerenomadFolder(), ModStart.gSerenomadLinkID & "-Serenomad_DBParams")
        If File.Exists(name & ".zip") Then File.Delete(name & ".zip")
        UserClick(ModStart.fMDI.MnuSerenomadDBParams)
        Check(File.Exists(name & ".zip"), "zip made")
        Using cn As New SQLiteConnection("Data Source=" & name & ".sqlt3;Version=3;")
            cn.Open()
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM OBVEVIO_SITE", cn)
                Check(CInt(cmd.ExecuteScalar()).ToString = Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE"), "every site in the mobile base")
            End Using
        End Using
        Check(LastMessage().Contains("a échoué"), "upload: offline")
    End Sub

    ' J30: the data configuration workbook, one line a field then one a choice of the lists.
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

    ' J32, J33: the recovery of field data and photos from the server (offline: an error), then the
    ' import of a recovered file chosen by the user.
    Public Sub TestSerenomadRecoverAndImportRecovered()
        EnsureSerenomadMain()
        EnsureProtocolChoice()
        UserClick(ModStart.fMDI.MnuSerenomadRecup)
        Check(LastMessage().Contains("Erreur dans la récupération des données de terrain"), "field data: offline")
        UserClick(ModStart.fMDI.MnuSerenomadPhotoRecup)
        Check(LastMessage().Contains("Erreur dans la récupération des photos"), "photos: offline")
        Dim f = Path.Combine(SerenomadFolder(), "DataImport", ModStart.gSerenomadLinkID & "-Recup.txt")
        WriteImportFile(f, "SA:T17-0101")
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim dialog = ModStart.fMDI.DiaOpen
                               Dim form = CType(GetType(FileDialog).GetField("form", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Form)
                               If form Is Nothing OrElse Not form.Visible Then Exit Sub
                               t.Stop()
                               CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = f
                               GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, {Nothing, EventArgs.Empty})
                           End Sub
        t.Start()
        UserClick(ModStart.fMDI.MnuSerenomadImportRecup)
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = 'SA:T17-0101'") = "1", "recovered observation imported")
        ModStart.fMDI.FraImport.Visible = False
    End Sub

End Module
