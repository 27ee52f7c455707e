' Preferences, parameters, base parameters, quality dashboard (FrmPARA); configuration,
' superprotocol assistant, configuration file (FrmCONF); table view, columns, export, import
' template (FrmTTMP, FrmExpo); users (FrmUSER).
Imports System.Windows.Forms
Imports Quavono

Module ConfParaTtmpUserTests

    Private Function Scalar(sql As String, where As String) As String
        Return ModLib.ActionScalar(ModStart.dbMain, sql, where, True)
    End Function

    ' The preferences are saved (SYS_PARA) and put in service.
    Public Sub TestPreferencesAreSavedAndReadBack()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuPrefer)
        Dim para = ModStart.fPARA
        Check(para IsNot Nothing AndAlso para.Visible, "preferences window open")
        para.TxtTTMPPagin.Text = "500"
        para.ChkForDups.Checked = True
        UserClick(para.CmdOKPrefer)
        Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10), "window closed after saving")
        Check(ModStart.gTTMPPagin = "500" And ModStart.gOKForDups = "True", "preferences in service")
        Check(ModLib.FetchParameter(ModStart.myUserID, "TTMPPagin", "") = "500", "pagination stored in SYS_PARA")
        Check(ModLib.FetchParameter(ModStart.myUserID, "OBSEOKForDups", "") = "True", "duplicate search stored in SYS_PARA")
    End Sub

    ' The harmless mistake: a preference out of its range is refused and nothing is stored.
    Public Sub TestPreferenceOutOfRangeIsRefused()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuPrefer)
        Dim para = ModStart.fPARA
        Dim before = ModLib.FetchParameter(ModStart.myUserID, "ALLDNearest", "")
        Messages.Clear()
        para.TxtNearest.Text = "-3"
        UserClick(para.CmdOKPrefer)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("non enregistrées") And m.Contains("-3")), 10), "the program names the wrong value")
        Check(ModStart.fPARA Is para AndAlso para.Visible, "window stays open for correction")
        Check(ModLib.FetchParameter(ModStart.myUserID, "ALLDNearest", "") = before, "nothing stored")
        UserClick(para.CmdCancelPrefer)
        Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10), "closed without saving")
    End Sub

    ' The table-view columns of the user are reset.
    Public Sub TestTableViewColumnsAreReset()
        EnsureMain()
        ModLib.StoreParameter(ModStart.myUserID, "SRCETTMPSeq", "SRCE_ID,SRCE_NOM", "")
        ModLib.StoreParameter(ModStart.myUserID, "ALLOKObseOpen", "True", "")
        UserClick(ModStart.fMDI.MnuTtmpCols)
        Check(ModLib.FetchParameter(ModStart.myUserID, "SRCETTMPSeq", "") = "", "column sequence removed")
        Check(ModLib.FetchParameter(ModStart.myUserID, "ALLOKObseOpen", "") = "True", "other parameters kept")
    End Sub

    ' The base parameters are shown.
    Public Sub TestBaseParametersAreShown()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuSysBase)
        Dim para = ModStart.fPARA
        Check(para.FraAdmin.Visible And para.FraAdmin.Left = 0, "base parameters frame shown")
        Check(para.TxiBaseID.Text = ModStart.baseID And para.TxiBaseMasterID.Text = ModStart.baseMasterID, "base identifiers shown")
        UserClick(para.CmdCancelParams)
        Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10), "closed")
    End Sub

    ' Base parameters changed and saved on the example base, anonymous (no key to give), then
    ' read back from SYS_BASE and SYS_PARA and shown again.
    Public Sub TestBaseParametersAreSaved()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuSysBase)
        Dim para = ModStart.fPARA
        para.TxiReplicOptRELV.Text = "CENTRAL"
        para.TxtCobsActivation.Text = "ESSAI"
        UserClick(para.CmdOKParams)
        Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10), "closed after saving")
        Check(Scalar("SELECT B_RELV FROM SYS_BASE", "") = "CENTRAL" And Scalar("SELECT COUNT(*) FROM SYS_BASE", "") = "1", "option stored in SYS_BASE")
        Check(ModLib.FetchParameter("admin", "COBSActivation", "") = "ESSAI", "COBS code stored in SYS_PARA")
        UserClick(ModStart.fMDI.MnuSysBase)
        Check(ModStart.fPARA.TxiReplicOptRELV.Text = "CENTRAL" And ModStart.fPARA.TxtCobsActivation.Text = "ESSAI", "shown again")
        UserClick(ModStart.fPARA.CmdCancelParams)
    End Sub

    ' The base parameters on a base with an identifier (given online by the program, MnuSetBaseID): a
    ' pasted key that is not the one of the registry is refused; the key of the base's .cfg is taken.
    Public Sub TestBaseParametersNeedTheBaseKey()
        Try
            Dim base = ServerTests.StartOnline("Test_Key.mdb")
            Dim id = "KEY" & Date.Now.ToString("HHmmssfff")
            ServerTests.AnswerWhenShown("IDENTIFIANT DE LA BASE", id)
            UserClick(ModStart.fMDI.MnuSetBaseID)
            Check(PumpUntil(Function() ModStart.baseID = id, 30), "base identified")
            UserClick(ModStart.fMDI.MnuSysBase)
            Dim para = ModStart.fPARA
            para.TxiReplicOptRELV.Text = "CENTRAL"
            Clipboard.SetText("CLEFAUSSE")
            UserClick(para.CmdMasterKey)
            Messages.Clear()
            UserClick(para.CmdOKParams)
            Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("clé de contrôle n'est pas valide")), 10), "wrong key refused")
            Check(Scalar("SELECT B_RELV FROM SYS_BASE", "") = "" And ModStart.fPARA Is para, "nothing stored, window open")
            Clipboard.SetText(File.ReadAllText(Path.ChangeExtension(base, "cfg")))
            UserClick(para.CmdMasterKey)
            UserClick(para.CmdOKParams)
            Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10) AndAlso Scalar("SELECT B_RELV FROM SYS_BASE", "") = "CENTRAL", "saved with the base's key")
        Finally
            ServerTests.ServerDone()
        End Try
    End Sub

    ' The quality indicators of the example base (every observation has coordinates).
    Public Sub TestQualityDashboardIsComputed()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuDashboard)
        Dim para = ModStart.fPARA
        UserClick(para.CmdRefreshDashB)
        Dim noTaxon = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_TAXO_ID IS NULL OR OBSE_TAXO_ID = 0")
        Check(para.LblNoTEnr.Text = noTaxon, "observations without taxon: " & para.LblNoTEnr.Text)
        Check(Val(para.LblGeodir.Text) = 100 And Val(para.LblGeoglob.Text) = 100, "geolocation rates: " & para.LblGeodir.Text & " / " & para.LblGeoglob.Text)
        UserClick(para.CmdCloseDashB)
        Check(PumpUntil(Function() ModStart.fPARA Is Nothing, 10), "closed")
    End Sub

    ' The quality dashboard on the local PostgreSQL base: the same indicators from its observations.
    Public Sub TestQualityDashboardOnPostgreSQLBase()
        StartToMain(Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "Zentadex2Data", "Ma_Base_PostgreSQL.pgloc")))
        Try
            Check(ModStart.dbMain = "PGSQLLOC", "PostgreSQL base")
            UserClick(ModStart.fMDI.MnuDashboard)
            Dim para = ModStart.fPARA
            UserClick(para.CmdRefreshDashB)
            Dim noTaxon = Scalar("SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_TAXO_ID IS NULL OR OBSE_TAXO_ID = 0")
            Check(noTaxon <> "" And para.LblNoTEnr.Text = noTaxon, "observations without taxon: " & para.LblNoTEnr.Text)
            Check(IsNumeric(para.LblGeodir.Text) Or para.LblGeodir.Text = "-", "direct geolocation rate: " & para.LblGeodir.Text)
            UserClick(para.CmdCloseDashB)
        Finally
            CloseProgram()
        End Try
    End Sub

    Private Function OpenConf() As FrmCONF
        EnsureMain()
        If ModStart.fCONF Is Nothing Then UserClick(ModStart.fMDI.TooConf)
        Check(PumpUntil(Function() ModStart.fCONF IsNot Nothing AndAlso ModStart.fCONF.Visible, 20), "configuration window open")
        Return ModStart.fCONF
    End Function

    ' A field trigger is edited and written to SYS_TRIG.
    Public Sub TestConfTriggerIsEdited()
        Dim conf = OpenConf()
        conf.TabForm.SelectedIndex = 0
        conf.CbcForm.Text = "OBSE"
        conf.CbcForm.SelectedIndex = conf.CbcForm.Items.IndexOf("OBSE")
        conf.CbcControl.SelectedIndex = conf.CbcControl.Items.IndexOf("CbcAbond")
        Check(conf.TxiList.Text = "ABOND", "trigger of CbcAbond shown")
        UserClick(conf.CmdEdit)
        conf.TxiCaption.Text = "Abondance (test)"
        UserClick(conf.CmdNext)
        Check(Scalar("SELECT T_CAPTION FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = 'CbcAbond' AND T_TRIGVAL = '-1'") = "Abondance (test)", "caption stored")
        Check(conf.TxiCaption.Text = "Abondance (test)" And conf.TxiCaption.ReadOnly, "read back and shown")
        ' A new case for a supergroup, given by its label.
        UserClick(conf.CmdAddNew)
        conf.TxiCase.Text = "Oiseaux"
        conf.TxiList.Text = "ABOND"
        UserClick(conf.CmdNext)
        Check(Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = 'CbcAbond' AND T_TRIGVAL = 'OIS'") = "1", "new case stored")
        Check(conf.LblCount.Text = "2", "two cases for the box")
    End Sub

    ' A case that is neither a supergroup nor a superprotocol is refused.
    Public Sub TestConfUnknownCaseIsRefused()
        Dim conf = OpenConf()
        conf.TabForm.SelectedIndex = 0
        UserClick(conf.CmdAddNew)
        conf.TxiCase.Text = "Dragons"
        UserClick(conf.CmdNext)
        Check(conf.TxtMsg.Text.Contains("Cas inconnu"), "the program explains")
        Check(Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_TRIGVAL = 'Dragons'") = "0", "nothing stored")
        conf.TabForm.SelectedIndex = 1
        Check(conf.TxiCase.ReadOnly, "entry given up")
    End Sub

    ' A superprotocol is created with its lists and triggers, then gets a list of its own.
    Public Sub TestSuperprotocolIsCreated()
        Dim conf = OpenConf()
        conf.TabForm.SelectedIndex = 2
        conf.CboSPcoleAction.SelectedIndex = 0
        conf.TxtSPcole.Text = "TESTSP"
        conf.TxtSPcoleDesc.Text = "Protocole de test"
        conf.CboSGroup.Text = "OIS"
        UserClick(conf.CmdSPColeCrea)
        Check(ModStart.guTrigval.Contains("ZZZTESTSP"), "superprotocol among the cases")
        Check(Scalar("SELECT CHOI_NOM FROM OBVEVIO_CHOI", "CHOI_ABBR = 'ZZZTESTSP' AND CHOI_LIST_ID = 'PCOLE_ZZZTESTSP'") = "Protocole de test", "superprotocol choice")
        Check(Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_TRIGVAL = 'ZZZTESTSP'") = "4", "seed triggers")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'VALIDAT_ZZZTESTSP'") = Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'VALIDAT'"), "validation list copied")
        conf.CboSPcoleAction.SelectedIndex = 1
        conf.CboSPcole.Text = "TESTSP"
        UserClick(conf.CmdSPcoleUpdate)
        Check(conf.FraUpdate.Visible, "modification frame")
        conf.CboListsNew.Text = "ABOND"
        UserClick(conf.CmdListCreate)
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'ABOND_ZZZTESTSP'") = Scalar("SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'ABOND'"), "specific list copied")
        Check(Scalar("SELECT T_LIST FROM SYS_TRIG", "T_CONTROL = 'CbcAbond' AND T_TRIGVAL = 'ZZZTESTSP'") = "ABOND_ZZZTESTSP", "trigger of the specific list")
    End Sub

    ' A reserved word cannot name a superprotocol.
    Public Sub TestSuperprotocolReservedNameIsRefused()
        Dim conf = OpenConf()
        conf.TabForm.SelectedIndex = 2
        conf.CboSPcoleAction.SelectedIndex = 0
        conf.TxtSPcole.Text = "stoc"
        conf.TxtSPcoleDesc.Text = "x"
        UserClick(conf.CmdSPColeCrea)
        Check(conf.TxtMsg.Text.Contains("réservé"), "the program explains")
        Check(Scalar("SELECT COUNT(*) FROM OBVEVIO_LIST", "LIST_ID = 'PCOLE_ZZZSTOC'") = "0", "nothing created")
    End Sub

    ' Types this file name in the file dialog dlg when the program shows it, and presses its
    ' Open / Save button.
    Private Sub AnswerFileDialog(dlg As FileDialog, fileName As String)
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim t As New Timer With {.Interval = 300}
        ' The dialog opens in the file's folder (the one Mono remembers may no longer exist).
        dlg.InitialDirectory = Path.GetDirectoryName(fileName)
        AddHandler t.Tick, Sub()
                               Dim form = CType(GetType(CommonDialog).GetField("form", flags).GetValue(dlg), Form)
                               If form Is Nothing OrElse Not form.Visible Then Exit Sub
                               t.Stop()
                               CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dlg), ComboBox).Text = fileName
                               GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(dlg, {Nothing, EventArgs.Empty})
                           End Sub
        t.Start()
    End Sub

    ' A configuration is exported to a file and imported back.
    Public Sub TestConfigurationFileExportImport()
        Dim conf = OpenConf()
        Dim file = Path.Combine(ModStart.dataUserFolder, "Quavono_Conf_Test.txt")
        IO.File.Delete(file)
        conf.TabForm.SelectedIndex = 3
        conf.CboForm.SelectedIndex = 0
        conf.CboTrigVal.SelectedIndex = 0
        AnswerFileDialog(conf.DiaSave, file)
        UserClick(conf.CmdExport)
        Check(IO.File.Exists(file), "file written")
        Dim n = Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_TRIGVAL = '-1'")
        Check(IO.File.ReadAllLines(file).Length = 3 + CInt(n), "one line a setting")
        ModLib.ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = 'CbcSol' AND T_TRIGVAL = '-1'", True)
        AnswerFileDialog(conf.DiaOpen, file)
        UserClick(conf.CmdImport)
        Check(Scalar("SELECT T_LIST FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = 'CbcSol' AND T_TRIGVAL = '-1'") = "SOL", "setting restored from the file")
        Check(Scalar("SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_TRIGVAL = '-1'") = n, "no duplicate")
        Check(Scalar("SELECT T_LAYOUT FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = '-1'").Contains("<br>"), "canvas kept as it was")
        conf.Close()
    End Sub

    ' The table view of the taxa module on its extract of birds (two taxa in the example reference).
    Private Function OpenTableView() As FrmTTMP
        EnsureMain()
        If ModStart.fTAXO Is Nothing Then UserClick(ModStart.fMDI.TooTaxo)
        Check(PumpUntil(Function() ModStart.fTAXO IsNot Nothing AndAlso ModStart.fTAXO.Visible, 30), "taxa module open")
        ModStart.fTAXO.CboCateg.Text = "Oiseaux"
        UserClick(ModStart.fTAXO.CmdTtemp)
        Check(PumpUntil(Function() ModStart.fTTMP IsNot Nothing AndAlso (ModStart.fTTMP.DgvTTMP.Visible Or ModStart.gOKAutoExport), 30), "table view shown")
        Return ModStart.fTTMP
    End Function

    ' The current extract of the module as a table.
    Public Sub TestTableViewShowsTheExtract()
        Dim ttmp = OpenTableView()
        Check(ModStart.fTAXO.tName.Rows.Count = 2 And ttmp.DgvTTMP.Rows.Count = 2, "one line a bird of the extract")
        Check(ttmp.DgvTTMP.Columns.Contains("TAXO_LATIN_C"), "standard columns")
        Check(ttmp.DgvTTMP.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells("TAXO_LATIN_C").Value) = "Turdus merula"), "the birds' names")
        ttmp.Close()
    End Sub

    ' The columns are chosen, and kept for the next table view.
    Public Sub TestTableViewColumnsAreChosen()
        Dim ttmp = OpenTableView()
        UserClick(ttmp.TooSelect)
        Check(ttmp.FraF.Visible, "column choice shown")
        While ttmp.LstMyF.Rows.Count > 2
            ttmp.LstMyF.Rows.RemoveAt(2)
        End While
        UserClick(ttmp.CmdOKF)
        Check(ttmp.DgvTTMP.Columns.Count = 2, "two columns left")
        ttmp.Close()
        Application.DoEvents()
        ttmp = OpenTableView()
        Check(ttmp.DgvTTMP.Columns.Count = 2, "kept for the next table view")
        UserClick(ttmp.TooDefault)
        Check(ttmp.DgvTTMP.Columns.Count > 2, "default columns back")
        ttmp.Close()
    End Sub

    ' The whole extract exported to a file (AutoExport mode: no file dialog).
    Public Sub TestTableViewIsExported()
        EnsureMain()
        Dim file = ModStart.dataUserFolder & "autoexport.txt"
        IO.File.WriteAllText(file, "ancien contenu" & vbCrLf)
        ModStart.gOKAutoExport = True
        Try
            Dim ttmp = OpenTableView()
            Check(PumpUntil(Function() ModStart.fEXPO IsNot Nothing, 10), "export window open")
            UserClick(ModStart.fEXPO.CmdOK)
            Dim lines = IO.File.ReadAllLines(file)
            Check(lines.Length = 3, "header and one line a bird, old content replaced")
            Check(lines(0).Contains("TAXO_LATIN_C") And lines.Any(Function(l) l.Contains("Turdus merula")), "header and data")
            ModStart.fEXPO.Close()
            ttmp.Close()
        Finally
            ModStart.gOKAutoExport = False
            ' AutoExport releases the extract of the observations module (fOBSE.tName): the next
            ' test starts afresh.
            CloseProgram()
        End Try
    End Sub

    ' The import template, from the main window's menu, needs the observations' table view.
    Public Sub TestImportTemplateNeedsObservationsTableView()
        Dim ttmp = OpenTableView()
        Messages.Clear()
        UserClick(ModStart.fMDI.MnuCCCImportCreate)
        Check(Messages.Any(Function(m) m.Contains("OBSERVATIONS")), "the program explains")
        ttmp.Close()
    End Sub

    ' The import template built from the observations' table view, from the main window's
    ' menu, lands on the clipboard; the user's view is put back.
    Public Sub TestImportTemplateToClipboard()
        Dim obse = ObseTests.Obse()
        ' A short click on the table view button of OBSERVATIONS.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim press = New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
        GetType(Control).GetMethod("OnMouseDown", flags).Invoke(obse.CmdTtemp, {press})
        GetType(Control).GetMethod("OnMouseUp", flags).Invoke(obse.CmdTtemp, {press})
        Check(PumpUntil(Function() ModStart.fTTMP IsNot Nothing AndAlso ModStart.gTTMPRad = "OBSE" AndAlso ModStart.fTTMP.DgvTTMP.Visible, 30), "observations' table view shown")
        Dim ttmp = ModStart.fTTMP
        Dim columns = ttmp.DgvTTMP.Columns.Count
        Clipboard.Clear()
        UserClick(ModStart.fMDI.MnuCCCImportCreate)
        Dim lines = Clipboard.GetText().Replace(vbCr, "").Split(CChar(vbLf))
        Check(lines.Length > 5 AndAlso lines(0) = "ZENTADEX_SHEET_IMPORT" And lines(1) = "OBSE", "template on the clipboard")
        Dim header = lines(3).Split(vbTab)
        Check(header(0) = "OBSE_ID" And header.Contains("OBSE_TAXO_ID") And header.Contains("OBSE_DATE") And Not header.Contains("TAXO_LATIN_C"), "import columns: " & lines(3))
        Check(lines.Skip(5).Count(Function(l) l <> "") = ttmp.DgvTTMP.Rows.Count, "one line an observation of the view")
        Check(ttmp.DgvTTMP.Columns.Count = columns, "the user's view put back")
        ttmp.Close()
    End Sub

    ' The users module from the main window, on the logged-in user.
    Public Sub TestUsersModuleOpens()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuUser)
        Check(PumpUntil(Function() ModStart.fUSER IsNot Nothing AndAlso ModStart.fUSER.Visible, 20), "users window open")
        Check(ModStart.fUSER.TxiID.Text = "admin" And ModStart.fUSER.TxiOK_Obse.Text <> "", "administrator and rights shown")
        ModStart.fUSER.Close()
        Check(PumpUntil(Function() ModStart.fUSER Is Nothing, 10), "closed")
    End Sub

    ' Browsing to another user's record, which the logged-in user may not edit, loads no password.
    Public Sub TestUsersModuleShowsNoOtherUsersPassword()
        EnsureMain()
        ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO OBVEVIO_USER (USER_ID, USER_SRCE_ID, USER_PASS) VALUES ('zoe', 1001, ?)", ModLib.CypherPC1("CRYPT", "secret"))
        UserClick(ModStart.fMDI.MnuUser)
        Check(PumpUntil(Function() ModStart.fUSER IsNot Nothing AndAlso ModStart.fUSER.Visible, 20), "users window open")
        UserClick(ModStart.fUSER.CmdMovNext)
        Check(ModStart.fUSER.TxiID.Text = "zoe" And ModStart.fUSER.TxiNew.Text = "" And ModStart.fUSER.TxiRetype.Text = "", "no password of zoe in the form")
        ModStart.fUSER.Close()
        Check(PumpUntil(Function() ModStart.fUSER Is Nothing, 10), "closed")
    End Sub

End Module
