' The taxon finder (FrmMDI menus, FrmTAX2), the taxa window FrmTAXO and the habitats
' window FrmHABI, on the example base.
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

''' <summary>
''' Drives the taxon finder, the taxa window and the habitats window through their menu items,
''' toolbar buttons and fields, then checks what they leave in Mes_Taxons.txt, the clipboard file,
''' the databases and the controls. The finder tests feed it a list through PasteList and delete
''' that file in Finally. AnswerYesTo must be called before the action that raises the question,
''' because its timer can only answer a dialog that is already open. OpenTaxo and OpenHabi close any
''' window already open and can store the latest-shown parameters first, so each test starts on a
''' fresh window. Rows the tests insert by SQL are deleted first, so a rerun starts from the same
''' state.
''' </summary>
Module TaxoHabiTests

    ' The list the finder reads: presse-papier.txt stands for the clipboard while it exists.
    Private Function PasteList(text As String) As String
        ' The file name is appended to dataUserFolder with no separator added, as the result file
        ' is below.
        Dim f = ModStart.dataUserFolder & "presse-papier.txt"
        ' ISO-8859-1 is also the encoding the fast-search test reads the file back with, so
        ' accented names keep the same bytes both ways.
        File.WriteAllText(f, text, System.Text.Encoding.GetEncoding("iso-8859-1"))
        ' The path is returned so the caller can delete the file in Finally and leave no list
        ' behind for the next test.
        Return f
    End Function

    Public Sub TestTaxaFinderFastFindsPastedNames()
        EnsureMain()
        ' The list holds an exact name, a misspelt one, and one with a leading underscore, which
        ' the checks below expect to be read as a vernacular name.
        Dim clip = PasteList("Bufo bufo" & vbCrLf & "Turdus merola" & vbCrLf & "_renard roux")
        Try
            Messages.Clear()
            UserClick(ModStart.fMDI.MnuSearchTaxFast)
            ' The result has a header line, then one tab-separated line per pasted name, in the
            ' pasted order.
            Dim result = File.ReadAllLines(ModStart.dataUserFolder & "Mes_Taxons.txt")
            Console.WriteLine(String.Join(vbLf, result))
            Check(result.Length = 4, "a header and one line per pasted name")
            ' The third column (index 2) holds the taxon ID that was found.
            Check(result(1).Split(vbTab)(2) = "212", "Bufo bufo found as taxon 212")
            Check(result(2).Split(vbTab)(2) = "4117", "Turdus merola found as Turdus merula")
            Check(result(3).Split(vbTab)(2) = "60585", "a vernacular name (leading _) found as Vulpes vulpes")
            ' The clipboard file is rewritten with the result, which is why the corrected spelling
            ' can be found in it.
            Check(File.ReadAllText(clip, System.Text.Encoding.GetEncoding("iso-8859-1")).Contains("Turdus merula"), "the result is in the clipboard")
            Check(Messages.Any(Function(m) m.Contains("presse-papier")), "the program says where the result is")
        Finally
            File.Delete(clip)
        End Try
    End Sub

    ' Answers Yes, as a user does, to the next question whose title is given (the tests' watcher,
    ' which answers the default button, is held meanwhile).
    Private Sub AnswerYesTo(title As String)
        ' The watcher is a private shared field of Program, so it is reached by reflection; it
        ' must be stopped, or it could answer the default button before this timer answers Yes.
        Dim watch = CType(GetType(Program).GetField("watch", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timer)
        ' Polls the open forms every 20 ms until the question appears.
        Dim t As New Timer With {.Interval = 20}
        watch.Stop()
        AddHandler t.Tick, Sub()
                               ' ToList takes a copy of OpenForms, since closing the dialog during
                               ' the loop would change the collection being enumerated.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' Only a message box with this exact caption is answered; any
                                   ' other dialog is left for the watcher once it runs again.
                                   If f.GetType().Name = "MessageBoxForm" AndAlso f.Text = title Then
                                       ' The timer stops before answering, so the dialog gets a
                                       ' single answer, and the watcher is restarted for the
                                       ' questions that follow.
                                       t.Stop()
                                       watch.Start()
                                       ' Recorded in Messages so a test can check the question was
                                       ' actually asked.
                                       Messages.Add(title & ": Yes")
                                       ' Setting DialogResult closes a modal form and makes its
                                       ' ShowDialog return Yes.
                                       f.DialogResult = DialogResult.Yes
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    Public Sub TestTaxaFinderAvgExhaustivePass()
        EnsureMain()
        ' A misspelt first letter, which the checks expect the first pass to miss, so that the
        ' question offering the exhaustive pass is asked.
        Dim clip = PasteList("Vufo bufo")
        Try
            Messages.Clear()
            AnswerYesTo("TAXONS NON TROUVES")
            UserClick(ModStart.fMDI.MnuSearchTaxAvg)
            Dim result = File.ReadAllLines(ModStart.dataUserFolder & "Mes_Taxons.txt")
            Console.WriteLine(String.Join(vbLf, result))
            Check(Messages.Any(Function(m) m = "TAXONS NON TROUVES: Yes"), "the exhaustive pass was offered")
            Check(result(1).Split(vbTab)(2) = "212", "the exhaustive pass finds Bufo bufo")
            ' " spinosus" adds 9 characters, more than the limit of 5, so the check expects -1.
            Check(ModLib.DamLev("bufo bufo", "bufo bufo spinosus", 5) = -1, "a name that only adds words past the limit is too far")
        Finally
            File.Delete(clip)
        End Try
    End Sub

    ' The taxa window from the main window's toolbar (on the given taxon and category, as another
    ' module asks for it).
    Private Function OpenTaxo(Optional latestID As String = "", Optional latestCategID As String = "") As FrmTAXO
        ' DoEvents lets the closing be processed before the toolbar opens a new window.
        If ModStart.fTAXO IsNot Nothing Then ModStart.fTAXO.Close() : Application.DoEvents()
        ' With no ID given, whatever parameters are already stored decide which taxon is shown.
        If latestID <> "" Then
            ModLib.StoreParameter(ModStart.myUserID, "TAXOLatestID", latestID, "")
            ModLib.StoreParameter(ModStart.myUserID, "TAXOLatestCategID", latestCategID, "")
        End If
        UserClick(ModStart.fMDI.TooTaxo)
        Check(PumpUntil(Function() ModStart.fTAXO IsNot Nothing AndAlso ModStart.fTAXO.Visible, 30), "FrmTAXO opened")
        Return ModStart.fTAXO
    End Function

    Public Sub TestTaxoOpenAndBrowse()
        EnsureMain()
        Messages.Clear()
        ' Taxon 4117 in category 100190, which the checks below expect to be Turdus merula among
        ' the Oiseaux.
        Dim f = OpenTaxo("4117", "100190")
        Console.WriteLine(String.Join(vbLf, Messages))
        Console.WriteLine(f.CboCateg.Text & " " & f.LblNo.Text & "/" & f.LblCount.Text & " " & f.TxtLatin.Text & " id " & f.currentID)
        Check(f.CboCateg.Text = "Oiseaux", "the latest category is shown")
        Check(f.LblCount.Text = "2", "both birds of the reference are loaded")
        Check(f.currentID = 4117 AndAlso f.TxtLatin.Text = "Turdus merula", "the latest taxon is shown")
        UserClick(f.CmdMovFirst)
        Check(f.currentID = 4001 AndAlso f.TxtLatin.Text = "Erithacus rubecula", "first bird")
        ' The protection status is awaited with PumpUntil rather than read once, so the check does
        ' not fail if it is filled after the taxon's other fields.
        Check(PumpUntil(Function() f.DboProtect.Text = "1 statut", 10), "its protection status is shown")
        Check(Not Messages.Any(Function(m) m.StartsWith("ERREUR")), "no error")
        f.Close()
    End Sub

    Public Sub TestTaxoExtractByCriteria()
        EnsureMain()
        Dim f = OpenTaxo()
        f.CboCateg.Text = "Oiseaux"
        f.CboExtract.Text = "Saisir critères puis extraire (CRIT)"
        ' The trailing * makes the Latin name a prefix; CmdNext runs the extraction in CRIT mode.
        f.TxtLatin.Text = "Turdus*"
        UserClick(f.CmdNext)
        Check(f.LblCount.Text = "1" AndAlso f.TxtLatin.Text = "Turdus merula", "one bird whose Latin name starts with Turdus")
        f.Close()
    End Sub

    Public Sub TestTaxoAllCategoriesAndExtractAcross()
        EnsureMain()
        Dim f = OpenTaxo()
        f.CboCateg.Text = ModStart.allCategories
        ' ActionScalar returns text, so the count of taxa with a category above 0 is compared with
        ' the label's text as it stands.
        Check(f.LblCount.Text = ModLib.ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM OBVEVIO_TAXO", "TAXO_CATEG_CHOI_ID > 0", True), "all taxa of the reference: " & f.LblCount.Text)
        f.CboExtract.Text = "Saisir critères puis extraire (CRIT)"
        ' With all categories selected, the prefix P matches one butterfly and one reptile, hence
        ' a count of 2.
        f.TxtLatin.Text = "P*"
        UserClick(f.CmdNext)
        Check(f.LblCount.Text = "2" AndAlso f.TxtLatin.Text Like "P*", "Papilio and Podarcis, across categories")
        f.Close()
    End Sub

    Public Sub TestTaxoSynButtonExtractsDisplayedTaxon()
        EnsureMain()
        Dim f = OpenTaxo()
        f.CboCateg.Text = "Oiseaux"
        UserClick(f.CmdMovLast)
        Dim shown = f.currentID
        UserClick(f.CmdSyn)
        ' The example base has no synonyms, so the SYN extraction holds only the taxon that was
        ' displayed.
        Check(f.LblCount.Text = "1" AndAlso f.currentID = shown, "the displayed taxon (no synonym in the reference) is extracted alone")
        Check(f.CboExtract.Text.EndsWith("(SYN)"), "the extract option shows SYN")
        f.Close()
    End Sub

    Public Sub TestTaxoEditUserData()
        EnsureMain()
        Dim f = OpenTaxo()
        f.CboCateg.Text = "Oiseaux"
        UserClick(f.CmdMovFirst)
        Dim id = f.currentID
        Try
            ' CmdEdit opens the record for editing and CmdNext saves it.
            UserClick(f.CmdEdit)
            f.TxiAltNom.Text = "Rouge-gorge"
            UserClick(f.CmdNext)
            Check(ModLib.ActionScalar("JETMDBTAXO", "SELECT TAXO_ALTNOM FROM OBVEVIO_TAXO", "TAXO_ID = " & id, True) = "Rouge-gorge", "the other name is written in the reference")
            Check(f.TxiAltNom.Text = "Rouge-gorge" AndAlso f.currentID = id, "and shown again on the same taxon")
        Finally
            ' The other name is put back to NULL even when a check fails, so later tests see the
            ' reference unchanged.
            ModLib.ActionNonQuery("JETMDBTAXO", "UPDATE OBVEVIO_TAXO SET TAXO_ALTNOM = NULL", "TAXO_ID = " & id, True)
            f.Close()
        End Try
    End Sub

    Public Sub TestTaxoCopyPastePseudoFields()
        EnsureMain()
        Dim f = OpenTaxo()
        f.CboCateg.Text = "Oiseaux"
        ' Starts from known data: 4001 gets 'nicheur' under choice 100190, and 4117 gets
        ' 'migrateur' under 100191.
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_UDAT", "UDAT_TAXO_ID IN (4001, 4117)", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_UDAT (UDAT_TAXO_ID, UDAT_C_LIST_ID, UDAT_CHOI_ID, UDAT_NOM) VALUES (4001, 'TAXO', 100190, 'nicheur')", "", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_UDAT (UDAT_TAXO_ID, UDAT_C_LIST_ID, UDAT_CHOI_ID, UDAT_NOM) VALUES (4117, 'TAXO', 100191, 'migrateur')", "", True)
        Try
            UserClick(f.CmdMovFirst)
            Check(f.currentID = 4001, "Erithacus rubecula shown")
            ' Selecting this option copies the pseudo-fields of the taxon displayed at that
            ' moment, 4001.
            f.CboExtract.Text = "Copier les pseudo-champs du taxon affiché (COPIEPSCH)"
            UserClick(f.CmdMovLast)
            Check(f.currentID = 4117, "Turdus merula shown")
            ' Pasting asks for confirmation under this title; the answer is armed before the
            ' option is selected.
            AnswerYesTo("AVERTISSEMENT")
            f.CboExtract.Text = "Coller sur le taxon affiché les pseudo-champs copiés (COLLEPSCH)"
            Check(ModLib.ActionScalar(ModStart.dbMain, "SELECT UDAT_NOM FROM OBVEVIO_UDAT", "UDAT_TAXO_ID = 4117 AND UDAT_CHOI_ID = 100190", True) = "nicheur", "the pseudo-field is pasted onto Turdus merula")
            ' The paste replaces rather than merges: 4117 keeps no row under 100191.
            Check(ModLib.ActionScalar(ModStart.dbMain, "SELECT COUNT(*) FROM OBVEVIO_UDAT", "UDAT_TAXO_ID = 4117 AND UDAT_CHOI_ID = 100191", True) = "0", "its own other pseudo-field is replaced by the paste")
        Finally
            ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_UDAT", "UDAT_TAXO_ID IN (4001, 4117)", True)
            f.Close()
        End Try
    End Sub

    Public Sub TestTaxoNewTaxonRequestNeedsConnection()
        EnsureMain()
        Dim f = OpenTaxo()
        Messages.Clear()
        ' The test environment has no Internet connection, so this option must stop at a message.
        f.CboExtract.Text = "Créer un taxon absent du référentiel, via le GBIF (CREA)"
        Check(Messages.Any(Function(m) m.Contains("connecté à Internet")), "offline, the program says a connection is needed")
        Check(Not f.FraGni.Visible, "no GBIF panel")
        f.Close()
    End Sub

    Public Sub TestTaxaFinderParameterWindow()
        EnsureMain()
        Dim clip = PasteList("Rana temporaria")
        Try
            UserClick(ModStart.fMDI.MnuCCCTaxaFinder)
            Dim w = ModStart.fTAX2
            Check(w IsNot Nothing AndAlso w.Visible, "FrmTAX2 shown")
            ' A parameter value that can be recognised when the window opens again.
            w.Txt1Begin.Text = "4"
            UserClick(w.CmdStore)
            ' CmdStore saves the parameters, closes the window, and leaves fTAX2 as Nothing.
            Check(ModStart.fTAX2 Is Nothing, "stored without searching, the window closes")
            UserClick(ModStart.fMDI.MnuCCCTaxaFinder)
            Check(ModStart.fTAX2.Txt1Begin.Text = "4", "the stored parameter comes back")
            ' CmdOK runs the search on the pasted list with the stored parameters.
            UserClick(ModStart.fTAX2.CmdOK)
            Dim result = File.ReadAllLines(ModStart.dataUserFolder & "Mes_Taxons.txt")
            Check(result(1).Split(vbTab)(2) = "351", "Rana temporaria found")
        Finally
            File.Delete(clip)
        End Try
    End Sub

    ' The harmless mistake: an empty list pasted into the finder.
    Public Sub TestTaxaFinderEmptyListIsRefused()
        EnsureMain()
        Dim clip = PasteList("")
        ' The old result is deleted first, so its absence proves that nothing was written.
        File.Delete(ModStart.dataUserFolder & "Mes_Taxons.txt")
        Try
            Messages.Clear()
            UserClick(ModStart.fMDI.MnuSearchTaxFast)
            Check(Messages.Any(Function(m) m.Contains("La liste de noms de taxons est vide")), "the program says the list is empty")
            Check(Not File.Exists(ModStart.dataUserFolder & "Mes_Taxons.txt"), "no result written")
        Finally
            File.Delete(clip)
        End Try
    End Sub

    ' The habitats window from the main window's toolbar (on the given habitat, as another module
    ' asks for it).
    Private Function OpenHabi(Optional latestID As String = "") As FrmHABI
        If ModStart.fHABI IsNot Nothing Then ModStart.fHABI.Close() : Application.DoEvents()
        If latestID <> "" Then
            ModLib.StoreParameter(ModStart.myUserID, "HABILatestID", latestID, "")
            ' The category is always 100310, the same category the tests give the habitats they
            ' insert.
            ModLib.StoreParameter(ModStart.myUserID, "HABILatestCategID", "100310", "")
        End If
        UserClick(ModStart.fMDI.TooHabi)
        Check(PumpUntil(Function() ModStart.fHABI IsNot Nothing AndAlso ModStart.fHABI.Visible, 30), "FrmHABI opened")
        Return ModStart.fHABI
    End Function

    Private Function HabiName(id As Integer) As String
        ' The tests treat an empty result as "no such habitat".
        Return ModLib.ActionScalar(ModStart.dbMain, "SELECT HABI_NOM FROM OBVEVIO_HABI", "HABI_ID = " & id, True)
    End Function

    Public Sub TestHabiCreateEditAndBrowse()
        EnsureMain()
        Dim f = OpenHabi()
        Messages.Clear()
        f.CboCateg.Text = "Habitats naturels"
        UserClick(f.CmdBack)
        ' Val turns the label text into a number, so a non-numeric label gives 0 instead of an
        ' error.
        Dim before = CInt(Val(f.LblCount.Text))
        UserClick(f.CmdAddNew)
        f.TxiCode.Text = "31.8"
        f.TxiNom.Text = "Fourrés"
        UserClick(f.CmdNext)
        Console.WriteLine(String.Join(vbLf, Messages))
        ' After the save, currentID is the ID of the new habitat.
        Dim id = f.currentID
        Check(HabiName(id) = "Fourrés", "the new habitat is written")
        Check(CInt(Val(f.LblCount.Text)) = before + 1 AndAlso f.TxiNom.Text = "Fourrés", "and shown in the window")
        UserClick(f.CmdEdit)
        f.TxiNom.Text = "Fourrés tempérés"
        UserClick(f.CmdNext)
        Check(HabiName(id) = "Fourrés tempérés", "the habitat is modified")
        Check(f.currentID = id AndAlso f.TxiNom.Text = "Fourrés tempérés", "and shown modified")
        f.Close()
    End Sub

    Public Sub TestHabiExtractMarked()
        EnsureMain()
        Dim f = OpenHabi()
        f.CboCateg.Text = "Habitats naturels"
        UserClick(f.CmdBack)
        ' An empty category first gets one habitat, so adding Landes leaves at least two and the
        ' marked one can be told apart.
        If f.LblCount.Text = "0" Then
            UserClick(f.CmdAddNew) : f.TxiNom.Text = "Prairies" : UserClick(f.CmdNext)
        End If
        UserClick(f.CmdAddNew) : f.TxiNom.Text = "Landes" : UserClick(f.CmdNext)
        Dim id = f.currentID
        Check(CInt(Val(f.LblCount.Text)) >= 2, "at least two habitats")
        ' Marks the habitat displayed, which is the Landes just created.
        UserClick(f.CmdMarq)
        f.CboExtract.Text = "Extraire uniquement tous les habitats / syntaxons marqués (MARQ)"
        Check(f.LblCount.Text = "1" AndAlso f.currentID = id, "only the marked habitat is extracted")
        f.CboExtract.Text = "Tous les habitats / syntaxons (TOUT)"
        f.Close()
    End Sub

    Public Sub TestHabiDeleteMixedHabitat()
        EnsureMain()
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_HABI", "HABI_ID = 3000001", True)
        ' Its code joins two codes with " x ", and its ID is above 3000000, the range the
        ' PostgreSQL test expects for created habitats, so it counts as a mixed habitat.
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_HABI (HABI_ID, HABI_CODE, HABI_NOM, HABI_CATEG_CHOI_ID) VALUES (3000001, '31.8 x 41', 'Fourrés et forêts', 100310)", "", True)
        Dim f = OpenHabi("3000001")
        Check(f.currentID = 3000001, "the mixed habitat is shown")
        Messages.Clear()
        UserClick(f.CmdDeleteHM)
        Check(Messages.Any(Function(m) m.Contains("habitat mixte a été supprimé")), "the program says it is deleted")
        Check(ModLib.ActionScalar(ModStart.dbMain, "SELECT COUNT(*) FROM OBVEVIO_HABI", "HABI_ID = 3000001", True) = "0", "and it is gone")
        f.Close()
    End Sub

    Public Sub TestHabiDeleteRefusedForReferenceHabitat()
        EnsureMain()
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_HABI", "HABI_ID = 1001", True)
        ' A single code and an ID below 3000000, so the delete button must refuse it.
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_HABI (HABI_ID, HABI_CODE, HABI_NOM, HABI_CATEG_CHOI_ID) VALUES (1001, '41', 'Forêts caducifoliées', 100310)", "", True)
        Dim f = OpenHabi("1001")
        Check(f.currentID = 1001, "the reference habitat is shown")
        Messages.Clear()
        UserClick(f.CmdDeleteHM)
        Check(Messages.Any(Function(m) m.Contains("Il ne s'agit pas d'un habitat mixte")), "a reference habitat is not deleted")
        Check(HabiName(1001) <> "", "and it stays")
        f.Close()
    End Sub

    ' The list of the habitats by name; the tree of a habitat up to its parent, after a start
    ' that loads the habitats' reference.
    Public Sub TestHabiListAndTreeOfParents()
        EnsureMain()
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_HABI", "HABI_ID IN (3000101, 3000102, 3000103)", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_HABI (HABI_ID, HABI_CODE, HABI_NOM, HABI_CATEG_CHOI_ID, HABI_PARENT_ID) VALUES (3000101, '4', 'Forêts', 100310, 0)", "", True)
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_HABI (HABI_ID, HABI_CODE, HABI_NOM, HABI_CATEG_CHOI_ID, HABI_PARENT_ID) VALUES (3000102, '41', 'Forêts caducifoliées', 100310, 3000101)", "", True)
        ' A habitat entered without a code, as the window allows.
        ModLib.ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_HABI (HABI_ID, HABI_CODE, HABI_NOM, HABI_CATEG_CHOI_ID, HABI_PARENT_ID) VALUES (3000103, Null, 'Hêtraies', 100310, 3000102)", "", True)
        ' Restarting loads the habitats' reference, including the three rows just inserted.
        StartToMain(ModStart.databasePath)
        Dim f = OpenHabi("3000102")
        UserClick(f.CmdList)
        ' Reads the HABI_NOM shown on each row of the list's table.
        Dim names = Enumerable.Range(0, f.tName.Rows.Count).Select(Function(i) f.DblList.GetItemText(i, "HABI_NOM")).ToList()
        Check(f.FraList.Visible AndAlso names.Contains("Forêts") AndAlso names.Contains("Forêts caducifoliées"), "the list shows the habitats' names")
        UserClick(f.CmdListBack)
        UserClick(f.CmdTree)
        Messages.Clear()
        UserClick(f.CmdTreeUp)
        Check(Not Messages.Any(), "no error")
        ' The nodes are cast to the tree control's own node type to read Key, which holds the
        ' habitat ID as text.
        Dim key = Function(n As TreeNode) CType(n, LidorSystems.IntegralUI.Lists.TreeNode).Key
        ' 3000102 climbed up one level, giving a single root, 3000101, with 3000102 under it.
        Check(f.Treev.Nodes.Count = 1 AndAlso key(f.Treev.Nodes(0)) = "3000101" AndAlso key(f.Treev.Nodes(0).Nodes(0)) = "3000102", "the tree shows the habitat under its parent")
        UserClick(f.CmdTreeBack)
        ' The tree of a habitat without a code: it is drawn, the habitat shown by its name.
        f = OpenHabi("3000103")
        UserClick(f.CmdTree)
        Messages.Clear()
        UserClick(f.CmdTreeUp)
        Check(Not Messages.Any(), "no error for a habitat without a code: " & String.Join(" ", Messages))
        ' The leaf is taken only if each of the three levels has exactly one node; otherwise it is
        ' Nothing, and the check fails instead of throwing.
        Dim leaf = If(f.Treev.Nodes.Count = 1 AndAlso f.Treev.Nodes(0).Nodes.Count = 1 AndAlso f.Treev.Nodes(0).Nodes(0).Nodes.Count = 1, f.Treev.Nodes(0).Nodes(0).Nodes(0), Nothing)
        Check(leaf IsNot Nothing AndAlso key(leaf) = "3000103" AndAlso leaf.Text.Contains("Hêtraies"), "the habitat without a code is shown by its name under its parents")
        UserClick(f.CmdTreeBack)
        f.Close()
    End Sub

    ' The same windows on the local PostgreSQL base: the taxa (reference and their marks in
    ' PPZentadex.mdb), a habitat created, shown, then deleted as a mixed habitat.
    Public Sub TestTaxoAndHabiOnPostgreSQLBase()
        ' A new process starts with these tables of the main window's load empty (the base's lists
        ' are added to them at every load, and the PostgreSQL base was maybe opened before).
        ModStart.htLIST.Clear()
        ModStart.htDerivInfo.Clear()
        ' The base file lies two folders above the runner's folder, in Zentadex2Data.
        StartToMain(Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data", "Ma_Base_PostgreSQL.pgloc")))
        Try
            Check(ModStart.dbMain = "PGSQLLOC", "PostgreSQL base opened")
            Dim f = OpenTaxo("4001", "100190")
            Check(f.TxtLatin.Text = "Erithacus rubecula", "the taxon is shown")
            Check(PumpUntil(Function() f.DboProtect.Text = "1 statut", 10), "with its protection")
            f.Close()
            Dim h = OpenHabi()
            h.CboCateg.Text = "Habitats naturels"
            UserClick(h.CmdBack)
            UserClick(h.CmdAddNew)
            h.TxiNom.Text = "Mégaphorbiaies"
            UserClick(h.CmdNext)
            Dim id = h.currentID
            ' Created habitats get IDs above 3000000, which is what lets the mixed-habitat delete
            ' remove this one.
            Check(id > 3000000 AndAlso HabiName(id) = "Mégaphorbiaies" AndAlso h.TxiNom.Text = "Mégaphorbiaies", "the habitat is written and shown")
            UserClick(h.CmdDeleteHM)
            Check(HabiName(id) = "", "and deleted")
            h.Close()
        Finally
            ' The program is closed even when a check throws.
            CloseProgram()
        End Try
    End Sub

End Module
