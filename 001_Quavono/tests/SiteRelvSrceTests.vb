' The windows SITES, RELEVÉS and SOURCES, opened by their buttons of the main window's
' toolbar on the example base; a coordinate out of its grid's bounds refused by the converter.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module SiteRelvSrceTests

    ' The window opened by its toolbar button, its extract loaded.
    Private Function Opened(button As Func(Of ToolStripItem), form As Func(Of Form)) As Object
        EnsureMain()
        If form() Is Nothing Then UserClick(button())
        Check(PumpUntil(Function() form() IsNot Nothing AndAlso CallByName(form(), "tName", CallType.Get) IsNot Nothing, 30), button().Name & " opens its window")
        Return form()
    End Function

    Private Function OpenSite() As FrmSITE
        Return Opened(Function() ModStart.fMDI.TooSite, Function() ModStart.fSITE)
    End Function

    Private Function OpenRelv() As FrmRELV
        Return Opened(Function() ModStart.fMDI.TooRelv, Function() ModStart.fRELV)
    End Function

    Private Function OpenSrce() As FrmSRCE
        Return Opened(Function() ModStart.fMDI.TooSrce, Function() ModStart.fSRCE)
    End Function

    ' The extract option of code "(code)" chosen in the window's list, as a user picks it.
    Private Sub ChooseExtract(combo As ComboBox, code As String)
        For i As Integer = 0 To combo.Items.Count - 1
            If CStr(combo.Items(i)).EndsWith("(" & code & ")") Then combo.SelectedIndex = i : Application.DoEvents() : Exit Sub
        Next
        Throw New Exception("no extract option " & code)
    End Sub

    ' "¤ Toutes catégories" chosen in the window's category list.
    Private Sub AllCategories(combo As ComboBox)
        combo.SelectedIndex = combo.Items.IndexOf(ModStart.allCategories)
        Application.DoEvents()
    End Sub

    Private Function Scalar(sql As String, where As String) As String
        Return ModLib.ActionScalar(ModStart.dbMain, sql, where, True)
    End Function

    ' A window left in creation or modification mode is closed without its question.
    Private Sub CloseWindow(f As Form, flagField As String)
        Dim fi = f.GetType().GetField(flagField, BindingFlags.NonPublic Or BindingFlags.Instance)
        If fi IsNot Nothing Then fi.SetValue(f, "READY") Else CallByName(f, flagField, CallType.Let, "READY")
        f.Close()
        Application.DoEvents()
    End Sub

    ' SITES from its toolbar button, browsed and a site marked then unmarked.
    Public Sub TestSitesOpenFromToolbarBrowseAndMark()
        Dim s = OpenSite()
        AllCategories(s.CboCateg)
        Check(s.tName.Rows.Count = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_SITE", "SITE_CATEG_CHOI_ID <> 263")), "all sites loaded")
        UserClick(s.CmdMovFirst)
        Dim first = s.currentID
        UserClick(s.CmdMovNext)
        Check(s.currentID <> first AndAlso s.TxiNom.Text = s.currentName, "next site shown")
        UserClick(s.CmdMarq)
        Check(Scalar("SELECT COUNT(*) FROM SYS_MARQ", "M_TAB = 'SITE' AND M_ID = " & s.currentID) = "1", "site marked")
        UserClick(s.CmdDeleteMarq)
        Check(Scalar("SELECT COUNT(*) FROM SYS_MARQ", "M_TAB = 'SITE'") = "0", "marks erased")
        Check(s.CmdTree.Enabled, "tree button active")
        UserClick(s.CmdTree)
        UserClick(s.CmdTreeUp)
        Check(s.FraTree.Visible AndAlso s.Treev.Nodes.Count = 1, "tree from the root site")
        UserClick(s.CmdTreeBack)
        s.Close()
        Check(PumpUntil(Function() ModStart.fSITE Is Nothing, 10), "SITES closed")
    End Sub

    ' Sites extracted by a name criterion confirmed with the green arrow.
    Public Sub TestSitesExtractedByCriteria()
        Dim s = OpenSite()
        AllCategories(s.CboCateg)
        Dim all = s.tName.Rows.Count
        ChooseExtract(s.CboExtract, "CRIT")
        Check(s.flag = "EXTRACT", "criteria entry")
        s.TxiNom.Text = "Mare*"
        UserClick(s.CmdNext)
        Check(s.tName.Rows.Count = 1 AndAlso s.currentName = "Mare du Lez", "one site extracted")
        ChooseExtract(s.CboExtract, "TOUT")
        Check(s.tName.Rows.Count = all, "all sites again")
    End Sub

    ' A site created with its coordinates, written and read back.
    Public Sub TestSiteCreatedAndReadBack()
        Dim s = OpenSite()
        UserClick(s.CmdAddNew)
        Check(s.flag = "ADDNEW", "creation mode")
        s.TxiNom.Text = "Étang des Tests"
        s.CbcCateg.Text = "Sites d'étude"
        s.TxiLat.Text = "43.6200"
        s.TxiLon.Text = "3.8800"
        UserClick(s.CmdNext)
        Check(s.flag = "READY" AndAlso s.currentName = "Étang des Tests", "new site shown")
        Check(Scalar("SELECT SITE_CATEG_CHOI_ID FROM OBVEVIO_SITE", "SITE_NOM = 'Étang des Tests'") = "100007", "site written with its category")
        ' A longitude of minus half a degree, signed and without its hemisphere letter, keeps its sign.
        UserClick(s.CmdAddNew)
        s.TxiNom.Text = "Mare des Tests"
        s.CbcCateg.Text = "Sites d'étude"
        s.TxiLat.Text = "43.6200"
        s.TxiLon.Text = "-0°30'"
        UserClick(s.CmdNext)
        Check(Scalar("SELECT SITE_LON FROM OBVEVIO_SITE", "SITE_NOM = 'Mare des Tests'") = "XM-0.5000000000", "longitude stored west of Greenwich: " & Scalar("SELECT SITE_LON FROM OBVEVIO_SITE", "SITE_NOM = 'Mare des Tests'"))
    End Sub

    ' The coordinate converter turns the site's latitude/longitude into Lambert 93.
    Public Sub TestSiteCoordinatesConvertedToLambert93()
        Dim s = OpenSite()
        UserClick(s.CmdEdit)
        UserClick(s.CmdConvert)
        Check(s.FraConvert.Visible, "converter shown")
        s.TxiLat.Text = "43.6108" : s.TxiLon.Text = "3.8767" : s.TxiCar.Text = ""
        s.CboCar.SelectedIndex = 5
        s.RadFromLLFld.Checked = True : s.RadToCarFld.Checked = True
        UserClick(s.CmdOKConvert)
        Check(s.TxiCar.Text Like "L93F 77#,* 62##,*", "Lambert 93 code in the field: " & s.TxiCar.Text)
        UserClick(s.CmdCancelConvert)
        Check(Not s.FraConvert.Visible, "converter closed")
        CloseWindow(s, "flag")
    End Sub

    ' The harmless mistake: a Lambert 93 X beyond the grid's bounds is refused, the latitude kept.
    Public Sub TestCoordinateOutOfGridBoundsRefused()
        Dim s = OpenSite()
        UserClick(s.CmdEdit)
        UserClick(s.CmdConvert)
        Dim lat = s.TxiLat.Text
        Messages.Clear()
        s.TxiCar.Text = "L93F 1500 6280"
        s.RadFromCarFld.Checked = True : s.RadToLLFld.Checked = True
        UserClick(s.CmdOKConvert)
        PumpUntil(Function() Messages.Count > 0, 5)
        Check(Messages.Any(Function(m) m.Contains("hors limites")), "out of bounds message")
        Check(s.TxiLat.Text = lat, "latitude unchanged")
        CloseWindow(s, "flag")
    End Sub

    ' RELEVÉS from its toolbar button; the last relevé shows its observation count.
    Public Sub TestRelvOpenFromToolbarAndBrowse()
        Dim r = OpenRelv()
        AllCategories(r.CboCateg)
        Check(r.tName.Rows.Count = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_RELV", "RELV_CATEG_CHOI_ID <> 100152")), "all relevés loaded")
        UserClick(r.CmdMovLast)
        UserClick(r.CmdMovFirst)
        Check(r.currentName = "Inventaire des amphibiens 2024", "first relevé shown")
        ' Earlier tests add observations to the shared base: its count there when the test runs.
        Dim n = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = " & r.currentID.ToString)
        Check(CInt(n) >= 2 AndAlso PumpUntil(Function() r.TxtNObse.Text = n, 10), "its observations counted")
        r.Close()
        Check(PumpUntil(Function() ModStart.fRELV Is Nothing, 10), "RELEVÉS closed")
    End Sub

    ' Relevés extracted by a name criterion.
    Public Sub TestRelvExtractedByCriteria()
        Dim r = OpenRelv()
        ChooseExtract(r.CboExtract, "CRIT")
        r.TxiNom.Text = "Oiseaux*"
        UserClick(r.CmdNext)
        Check(r.tName.Rows.Count = 1 AndAlso r.currentName = "Oiseaux des jardins 2024", "one relevé extracted")
        ChooseExtract(r.CboExtract, "TOUT")
    End Sub

    ' A relevé created with its owner taken from the source shown in SOURCES.
    Public Sub TestRelvCreatedWithOwnerFromSources()
        Dim src = OpenSrce()
        UserClick(src.CmdMovLast)
        Dim owner = src.currentID
        Dim r = OpenRelv()
        UserClick(r.CmdAddNew)
        r.TxiNom.Text = "Suivi des mares 2025"
        r.CbcCateg.Text = "Inventaires"
        UserClick(r.CmdFromProp)
        UserClick(r.CmdNext)
        Check(Scalar("SELECT RELV_PROP_ID FROM OBVEVIO_RELV", "RELV_NOM = 'Suivi des mares 2025'") = owner.ToString, "relevé written with its owner")
        Check(r.currentName = "Suivi des mares 2025" AndAlso r.TxtProp.Text = src.currentName, "new relevé shown with its owner")
    End Sub

    ' A second relevé of the same name is refused as a duplicate.
    Public Sub TestRelvDuplicateNameRefused()
        Dim r = OpenRelv()
        UserClick(r.CmdAddNew)
        r.TxiNom.Text = "inventaire des amphibiens 2024"
        r.CbcCateg.Text = "Inventaires"
        Messages.Clear()
        UserClick(r.CmdNext)
        PumpUntil(Function() Messages.Count > 0, 5)
        Check(Messages.Any(Function(m) m.Contains("doublon")), "duplicate message")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_RELV", ModLib.FnSQLUCase(ModStart.dbMain, "RELV_NOM") & " = 'INVENTAIRE DES AMPHIBIENS 2024'") = "1", "no second relevé")
        CloseWindow(r, "flag")
    End Sub

    ' SOURCES from its toolbar button, browsed and a source marked then unmarked.
    Public Sub TestSrceOpenFromToolbarBrowseAndMark()
        Dim s = OpenSrce()
        UserClick(s.CmdMovFirst)
        Dim first = s.currentID
        UserClick(s.CmdMovNext)
        Check(s.currentID <> first AndAlso s.TxtID.Text = s.currentID.ToString, "next source shown")
        UserClick(s.CmdMarq)
        Check(Scalar("SELECT COUNT(*) FROM SYS_MARQ", "M_TAB = 'SRCE' AND M_ID = " & s.currentID) = "1", "source marked")
        UserClick(s.CmdDeleteMarq)
        Check(Scalar("SELECT COUNT(*) FROM SYS_MARQ", "M_TAB = 'SRCE'") = "0", "marks erased")
    End Sub

    ' Sources extracted by a name criterion.
    Public Sub TestSrceExtractedByCriteria()
        Dim s = OpenSrce()
        ChooseExtract(s.CboExtract, "CRIT")
        s.TxiNom.Text = "Durand"
        UserClick(s.CmdNext)
        Check(s.tName.Rows.Count = 1 AndAlso s.currentName = "Durand Paul", "one source extracted")
        ChooseExtract(s.CboExtract, "TOUT")
    End Sub

    ' A source modified and saved.
    Public Sub TestSrceEditedAndSaved()
        Dim s = OpenSrce()
        Dim rows = s.tName.DefaultView
        For i As Integer = 0 To rows.Count - 1
            If rows(i)("SRCE_LIBEL") = "Martin Claire" Then s.DboName.SelectedIndex = i
        Next
        Application.DoEvents()
        Check(s.currentName = "Martin Claire", "source chosen by name")
        UserClick(s.CmdEdit)
        s.TxiEmail.Text = "c.martin@example.org"
        UserClick(s.CmdNext)
        Check(Scalar("SELECT SRCE_EMAIL FROM OBVEVIO_SRCE", "SRCE_ID = 1001") = "c.martin@example.org", "e-mail saved")
    End Sub

    ' The pass over the loaded sources saves each of them again, its composed name rebuilt.
    Public Sub TestSrceBlankModSavesEachSource()
        Dim s = OpenSrce()
        ModLib.ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_SRCE SET SRCE_COMPNOM_C = 'x'", "SRCE_ID IN (1001, 1002)", True)
        GetType(FrmSRCE).GetMethod("BlankMod", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(s, Nothing)
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_SRCE", "SRCE_ID IN (1001, 1002) AND SRCE_COMPNOM_C = 'x'") = "0", "each source saved")
    End Sub

    ' A team needs two names, then is kept as the list of their IDs.
    Public Sub TestSrceTeamNeedsTwoNames()
        Dim s = OpenSrce()
        UserClick(s.CmdAddNew)
        s.CboType.SelectedIndex = 1
        UserClick(s.CmdTeam)
        Check(s.FraTeam.Visible AndAlso s.LstSrces.Rows.Count > 1, "team panel with the sources")
        Dim drop = Sub(row As Integer)
                       Dim cell = GetType(DataGridView).GetMethod("OnCellMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
                       cell.Invoke(s.LstSrces, {New DataGridViewCellMouseEventArgs(0, row, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))})
                       Dim dragDrop = GetType(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance)
                       dragDrop.Invoke(s.LstTeam, {New DragEventArgs(New DataObject(s.LstSrces.Rows(row)), 0, 0, 0, DragDropEffects.All, DragDropEffects.Move)})
                   End Sub
        drop(0)
        Messages.Clear()
        UserClick(s.CmdOKT)
        Check(Messages.Any(Function(m) m.Contains("au moins deux noms")), "one name refused")
        drop(1)
        UserClick(s.CmdOKT)
        Check(Not s.FraTeam.Visible AndAlso s.TxiCompID.Text = s.LstTeam.Item(1, 0).Value & " " & s.LstTeam.Item(1, 1).Value, "team kept as its IDs")
        CloseWindow(s, "flag")
    End Sub

    ' A source and a team created are shown by their names, in SOURCES and in the
    ' observer lists of OBSERVATIONS.
    Public Sub TestSrceCreatedShownByNameInObserverLists()
        Dim s = OpenSrce()
        UserClick(s.CmdAddNew)
        s.TxiNom.Text = "Lefèvre" : s.TxiPrenom.Text = "Anne"
        s.CbcCateg.Text = "Observateurs"
        UserClick(s.CmdNext)
        Dim id = s.currentID
        Check(s.currentName = "Lefèvre Anne" AndAlso Scalar("SELECT SRCE_COMPID FROM OBVEVIO_SRCE", "SRCE_ID = " & id) = id.ToString, "source named, its own ID as its composition")
        UserClick(s.CmdAddNew)
        s.CboType.SelectedIndex = 1
        ' The IDs as the team panel leaves them.
        s.TxiCompID.Text = "1001 " & id
        s.CbcCateg.Text = "Observateurs"
        UserClick(s.CmdNext)
        Check(s.currentName = "Martin Claire & Lefèvre Anne", "team named after its members: " & s.currentName)
        ' An observation begun: its observer lists.
        If ModStart.fOBSE Is Nothing Then UserClick(ModStart.fMDI.TooObse)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.flag = "READY"), "OBSERVATIONS open")
        Dim o = ModStart.fOBSE
        UserClick(o.CmdAddNew)
        For Each combo In {o.DbuObsv, o.DbuDetm}
            Dim names = CType(combo.DataSource, DataView).Cast(Of DataRowView).Select(Function(r) CStr(r("SRCE_LIBEL"))).ToList()
            Check(names.Contains("Lefèvre Anne") AndAlso names.Contains("Martin Claire & Lefèvre Anne"), combo.Name & " lists both by name")
        Next
        Answering("AVERTISSEMENT", "Oui", Sub() UserClick(o.CmdBack))
    End Sub

    ' On the local PostgreSQL base: SOURCES opens, a source is marked and extracted alone.
    Public Sub TestSrceOpenOnPostgreSQLBase()
        StartToMain(Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data", "Ma_Base_PostgreSQL.pgloc")))
        UserClick(ModStart.fMDI.TooSrce)
        Check(PumpUntil(Function() ModStart.fSRCE IsNot Nothing AndAlso ModStart.fSRCE.tName IsNot Nothing, 30), "SOURCES open")
        Dim s = ModStart.fSRCE
        Check(s.tName.Rows.Count = CInt(Scalar("SELECT COUNT(*) FROM OBVEVIO_SRCE", "SRCE_CATEG_CHOI_ID <> 100141")) AndAlso s.TxtID.Text = s.currentID.ToString, "sources loaded from PostgreSQL")
        Dim marked = s.currentID
        UserClick(s.CmdMarq)
        ChooseExtract(s.CboExtract, "MARQ")
        Check(s.tName.Rows.Count = 1 AndAlso s.currentID = marked, "the marked source extracted")
        UserClick(s.CmdDeleteMarq)
        CloseProgram()
    End Sub

End Module
