Imports System.IO

Partial Public Class FrmPARA
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' gParamSwitch choisit le cadre montré : PREFER (préférences de l'utilisateur, en deux moitiés
    ''' que CmdElse alterne), ADMIN (paramètres de la base), DASHBOARD (tableau de bord qualité) ou
    ''' MISSING (données non transmises par une base subordonnée).
    ''' FraAdmin et FraDashboard sont posés dans FraPrefer : ils sont ramenés en haut à gauche et
    ''' la fenêtre prend leur taille.
    ''' </summary>
    Private Sub FrmPARA_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MouseWait()
            Stt.Font = gAppFont9
            ' Top comes from TileWPosition for this window's slot and Left is twice Top, so
            ' successive windows step down and right diagonally: a Top of 40 gives a Left of 80.
            ' FormClosed frees the slot again.
            Me.Top = TileWPosition(iWPosition)
            Me.Left = Me.Top * 2
            Select Case gParamSwitch
                Case "ADMIN"
                    FraDashboard.Visible = False
                    FraAdmin.Location = New Point(0, 0)
                    FraAdmin.BringToFront()
                    Me.ClientSize = FraAdmin.Size
                    TxiBaseID.Text = baseID
                    TxiBaseMasterID.Text = baseMasterID
                    TxiReplicOptRELV.Text = replicOptRELV
                    TxiReplicOptSRCE.Text = replicOptSRCE
                    TxiReplicOptSITE.Text = replicOptSITE
                    TxtCobsActivation.Text = cobsActivation
                    ' The box is ticked only when gOKAtlas reads "TRUE" in any case. Any other
                    ' stored value leaves it clear.
                    ChkAtlasActiv.Checked = (UCase(gOKAtlas) = "TRUE")
                    ' Each branch sets gEventQuidTag to its own tag. MISSING uses "REPLICATION"
                    ' rather than its own name.
                    gEventQuidTag = "ADMIN"
                Case "DASHBOARD"
                    FraAdmin.Visible = False
                    ' Le contrôle d'une base subordonnée (FraMissing) n'est pas de ce tableau de bord.
                    FraMissing.Visible = False
                    FraDashboard.Location = New Point(0, 0)
                    FraDashboard.BringToFront()
                    Me.ClientSize = FraDashboard.Size
                    gEventQuidTag = "DASHBOARD"
                Case "MISSING"
                    ' Seul le contrôle d'une base subordonnée, posé dans FraDashboard
                    FraAdmin.Visible = False
                    ' FraMissing sits inside FraDashboard, so both are moved to 0,0 to put
                    ' FraMissing's corner at the client origin. The client area then takes
                    ' FraMissing's size, which hides the rest of the dashboard.
                    FraDashboard.Location = New Point(0, 0)
                    FraDashboard.BringToFront()
                    FraMissing.Location = New Point(0, 0)
                    FraMissing.BringToFront()
                    Me.ClientSize = FraMissing.Size
                    ' SlavesList queries the server before the window is shown. If that fails, the
                    ' result appears in LblMissingResults, not in a message box.
                    SlavesList()
                    gEventQuidTag = "REPLICATION"
                Case Else
                    FraAdmin.Visible = False
                    FraDashboard.Visible = False
                    ' PreferDisplay appends the combo items each time it runs, and here it runs
                    ' once per load.
                    PreferDisplay()
                    ' Première moitié des préférences, la suite par CmdElse.
                    Me.ClientSize = New Size(CmdElse.Right + 8, FraPrefer.Height)
                    gEventQuidTag = "PREFER"
            End Select
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmPARA PARALoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans PARALoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmPARA_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Marks the slot taken at load as free again and clears the global reference to this form.
        wPositionIsFree(iWPosition) = True
        fPARA = Nothing
    End Sub

    ''' <summary>
    ''' Les préférences en cours (variables globales lues au démarrage) dans les boîtes. Les
    ''' préférences enregistrées au nom de "admin" ne sont modifiables que par l'administrateur.
    ''' </summary>
    Private Sub PreferDisplay()
        ' B turns a stored flag into a Boolean. Only "TRUE" in any case counts, so "True" ticks a
        ' box, while "1" or "OUI" leaves it clear.
        Dim B = Function(s As String) UCase(s) = "TRUE"

        CboExportDelim.Items.AddRange({"TAB", ";", ",", "|"})
        CboExportEncod.Items.AddRange({"ANSI", "UTF-8"})
        CboLatLonFormat.Items.AddRange({"XD", "XM", "XS", "GD", "GM", "GS"})
        CboLL.Items.AddRange({"NON", "OUI"})
        CboNetN.Items.AddRange({"2", "3"})
        CboScaleF.Items.AddRange({"0.80", "0.90", "1.00", "1.10", "1.25", "1.50", "1.75", "2.00"})
        CboDEEGeoProj.Items.AddRange({"LATLON", "L93", "L93F"})
        ' The empty first entry lets the DEE determination preference be left blank.
        CboDEEPrefDetermin.Items.AddRange({"", "PSDETM"})

        ChkObseOpen.Checked = B(gOKObseOpen)
        ChkGoomOpen.Checked = B(gOKGoomOpen)
        ChkGoomSep.Checked = B(gOKGoomSep)
        ChkCartSep.Checked = B(gOKCartSep)
        ChkSttObsMenu.Checked = B(gOKSttObsMenu)
        ChkTLoc.Checked = B(gOKTLoc)
        ChkEffc.Checked = B(gOKEffc)
        ChkForDups.Checked = B(gOKForDups)
        ChkTaxoExtend.Checked = B(gOKTaxoExtend)
        ChkGoomAddress.Checked = B(gOKGoomAddress)
        ChkGoomDirect.Checked = B(gOKGoomDirect)
        ChkLatLonCar.Checked = B(gOKLatLonCar)
        ChkSiteCoorObse.Checked = B(gOKSiteCoorObse)
        ChkHLText.Checked = B(gOKHLText)
        ChkOBSEOKUniDp.Checked = B(gOBSEOKUnidp)
        ChkDefaultSrce.Checked = B(gDefaultSrce)
        ChkAlphaTeam.Checked = B(gOKAlphaTeam)
        ChkDEE10.Checked = B(gOKDEE10)
        ChkUUID.Checked = B(gOKUUID)
        ChkExtWKT.Checked = B(gOKExtWKT)

        TxtTaxoLimit.Text = gTaxoLimit.ToString
        TxtObseLimit.Text = gObseLimit.ToString
        TxtSiteLimit.Text = gOtherLimit.ToString
        TxtTTMPPagin.Text = gTTMPPagin
        ' CStr follows the current culture, so 0.5 may show as "0,5". N in CmdOKPrefer turns the
        ' comma back into a dot, so either form is read back.
        TxtNearest.Text = CStr(gdNearest)
        TxtLimitCommune.Text = gLimitCommune
        TxtAutoRelvSite.Text = gAutoRelvSite
        TxtLocalTaxoPath.Text = gLocalTaxoPath
        TxtSigfolder.Text = gSigFolder
        TxtDocuFolder.Text = gDocuFolder
        TxtExportFolder.Text = gExportFolder
        TxtGDALSIGLib.Text = gGDALSIGLib
        TxtExportNull.Text = gExportNull
        TxtExportAdded.Text = gExportAdded
        TxtDEEPSDetermin.Text = gDEEPSDetermin
        TxtDEEGestDonnees.Text = gDEEGestDonnees
        TxtDEEdsPubPr.Text = gDEEdsPubPr
        CboExportDelim.Text = gExportDelim
        CboExportEncod.Text = gExportEncod
        CboLatLonFormat.Text = gLatLonFormat
        CboLL.Text = gLatLonInput
        CboNetN.Text = gNNTaxo
        ' Under a culture with a decimal comma, a factor of 1.1 formats as "1,10" and is shown as
        ' "1.10", matching the list entry.
        CboScaleF.Text = Format(gscaleFactor, "0.00").Replace(",", ".")
        CboDEEGeoProj.Text = gDEEGeoProj
        CboDEEPrefDetermin.Text = gDEEPrefDetermin
        ' Keeps the species-code setting as displayed. The save compares the combo with this copy
        ' to decide whether to warn about a restart.
        gNNTaxo0 = gNNTaxo

        ' For any user other than "admin" (the test is case-sensitive), these controls only show
        ' the current values. CmdOKPrefer writes them back only for "admin".
        If myUserID <> "admin" Then
            For Each ctl As Control In New Control() {ChkSttObsMenu, ChkTLoc, ChkEffc, ChkTaxoExtend, ChkGoomAddress, ChkGoomDirect, ChkLatLonCar, ChkHLText, ChkAlphaTeam, ChkDEE10, ChkUUID, ChkExtWKT,
                                                       TxtAutoRelvSite, TxtLocalTaxoPath, TxtSigfolder, TxtDocuFolder, TxtGDALSIGLib, CboLatLonFormat, CboDEEGeoProj, CboDEEPrefDetermin, TxtDEEPSDetermin, TxtDEEGestDonnees, TxtDEEdsPubPr}
                ctl.Enabled = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Contrôle puis enregistre les préférences (SYS_PARA) et les met en service.
    ''' </summary>
    Private Sub CmdOKPrefer_Click(sender As Object, e As EventArgs) Handles CmdOKPrefer.Click
        ' S writes "True" or "False", which B reads back as ticked or clear.
        Dim S = Function(c As CheckBox) If(c.Checked, "True", "False")
        ' N trims the text, turns a comma into a dot and applies Val, which reads the leading
        ' number. "12,5" gives 12.5 and an empty box gives 0.
        Dim N = Function(t As String) Val(Replace(Trim(t), ",", "."))
        Dim sMsg As String = ""
        Dim okRestart As Boolean

        ' Valeurs hors limites : la saisie est refusée et rien n'est enregistré.
        For Each t As TextBox In New TextBox() {TxtTaxoLimit, TxtObseLimit, TxtSiteLimit, TxtNearest}
            ' IsNumeric accepts decimals, so 2.5 passes. The save then rounds the three limits
            ' with CInt, round half to even, so 2.5 becomes 2. TxtNearest is kept as a Double.
            If Not IsNumeric(t.Text) OrElse N(t.Text) < 1 Then sMsg = sMsg & "- " & PreferLabel(t) & " " & Trim(t.Text) & " : nombre entier positif attendu" & vbCrLf
        Next
        ' Zero is allowed for pagination and for the commune limit. The commune limit is stored as
        ' trimmed text, while the pagination is rounded with CInt.
        For Each t As TextBox In New TextBox() {TxtTTMPPagin, TxtLimitCommune}
            If Not IsNumeric(t.Text) OrElse N(t.Text) < 0 Then sMsg = sMsg & "- " & PreferLabel(t) & " " & Trim(t.Text) & " : nombre positif ou nul attendu" & vbCrLf
        Next
        ' Empty text gives 0 and is rejected. "0.40" is refused and "2.00" is accepted.
        If N(CboScaleF.Text) < 0.5 Or N(CboScaleF.Text) > 2 Then sMsg = sMsg & "- facteur d'échelle " & CboScaleF.Text & " : entre 0.50 et 2.00" & vbCrLf
        ' The text is upper-cased and trimmed before the test, and the same form is saved for the
        ' admin.
        If Not IsAmong(UCase(Trim(TxtAutoRelvSite.Text)), ",0,R,S,RS,SR") Then sMsg = sMsg & "- création automatique " & TxtAutoRelvSite.Text & " : R, S ou RS" & vbCrLf
        ' An empty export folder is accepted. Only a non-empty path must exist at the time of
        ' saving.
        If Trim(TxtExportFolder.Text) <> "" AndAlso Not Directory.Exists(Trim(TxtExportFolder.Text)) Then sMsg = sMsg & "- dossier d'exportation inexistant : " & TxtExportFolder.Text & vbCrLf
        If sMsg <> "" Then
            MsgBox("Préférences non enregistrées, à corriger :" & vbCrLf & sMsg, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If

        Try
            MouseWait()
            ' This is computed before any global is overwritten, so each comparison is against the
            ' value in force. gscaleFactor is never updated here, so the scale is always compared
            ' with its startup value.
            okRestart = (CboNetN.Text <> gNNTaxo0) Or (N(CboScaleF.Text) <> gscaleFactor) Or (S(ChkDEE10) <> gOKDEE10)

            ' Each line updates the global first, so code reading it sees the change at once, and
            ' then stores it under the current user. If a later store throws, the earlier ones
            ' stay stored and the form stays open.
            gOKObseOpen = S(ChkObseOpen) : StoreParameter(myUserID, "ALLOKObseOpen", gOKObseOpen, "")
            gOKGoomOpen = S(ChkGoomOpen) : StoreParameter(myUserID, "ALLOKGoomOpen", gOKGoomOpen, "")
            gOKGoomSep = S(ChkGoomSep) : StoreParameter(myUserID, "ALLOKGoomSep", gOKGoomSep, "")
            gOKCartSep = S(ChkCartSep) : StoreParameter(myUserID, "ALLOKCartSep", gOKCartSep, "")
            gOKForDups = S(ChkForDups) : StoreParameter(myUserID, "OBSEOKForDups", gOKForDups, "")
            gOKSiteCoorObse = S(ChkSiteCoorObse) : StoreParameter(myUserID, "ALLOKSiteCoorObse", gOKSiteCoorObse, "")
            gOBSEOKUnidp = S(ChkOBSEOKUniDp) : StoreParameter(myUserID, "OBSEOKUniDp", gOBSEOKUnidp, "")
            gDefaultSrce = S(ChkDefaultSrce) : StoreParameter(myUserID, "DEFAULTSrce", gDefaultSrce, "")
            gTaxoLimit = CInt(N(TxtTaxoLimit.Text)) : StoreParameter(myUserID, "LOADTaxoLimit", gTaxoLimit.ToString, "")
            gObseLimit = CInt(N(TxtObseLimit.Text)) : StoreParameter(myUserID, "LOADObseLimit", gObseLimit.ToString, "")
            gOtherLimit = CInt(N(TxtSiteLimit.Text)) : StoreParameter(myUserID, "LOADSiteLimit", gOtherLimit.ToString, "")
            gTTMPPagin = CInt(N(TxtTTMPPagin.Text)).ToString : StoreParameter(myUserID, "TTMPPagin", gTTMPPagin, "")
            gdNearest = N(TxtNearest.Text) : StoreParameter(myUserID, "ALLDNearest", CStr(gdNearest), "")
            gLimitCommune = Trim(TxtLimitCommune.Text) : StoreParameter(myUserID, "ALLLimitCommune", gLimitCommune, "")
            gExportFolder = Trim(TxtExportFolder.Text) : StoreParameter(myUserID, "ALLExportFolder", gExportFolder, "")
            gExportDelim = CboExportDelim.Text : StoreParameter(myUserID, "ALLExportDelim", gExportDelim, "")
            gExportEncod = CboExportEncod.Text : StoreParameter(myUserID, "ALLExportEncod", gExportEncod, "")
            gExportNull = TxtExportNull.Text : StoreParameter(myUserID, "ALLExportNull", gExportNull, "")
            gExportAdded = TxtExportAdded.Text : StoreParameter(myUserID, "ALLExportAdded", gExportAdded, "")
            gLatLonInput = CboLL.Text : StoreParameter(myUserID, "ALLLatLonInput", gLatLonInput, "")
            gNNTaxo = CboNetN.Text : StoreParameter(myUserID, "ALLNNTaxo", gNNTaxo, "")
            ' Only the stored value changes. gscaleFactor keeps its value, which is why a scale
            ' change waits for a restart.
            StoreParameter(myUserID, "USERScaleFactor", Replace(CboScaleF.Text, ",", "."), "")

            ' These settings are stored under "admin", whoever the user is, and only the admin
            ' reaches this branch.
            If myUserID = "admin" Then
                gOKSttObsMenu = S(ChkSttObsMenu) : StoreParameter("admin", "ALLSttObsMenu", gOKSttObsMenu, "")
                gOKTLoc = S(ChkTLoc) : StoreParameter("admin", "OBSEOKTLoc", gOKTLoc, "")
                gOKEffc = S(ChkEffc) : StoreParameter("admin", "OBSEOKEffc", gOKEffc, "")
                gOKTaxoExtend = S(ChkTaxoExtend) : StoreParameter("admin", "ALLOKTaxoExtend", gOKTaxoExtend, "")
                gOKGoomAddress = S(ChkGoomAddress) : StoreParameter("admin", "ALLOKGoomAddress", gOKGoomAddress, "")
                gOKGoomDirect = S(ChkGoomDirect) : StoreParameter("admin", "ALLOKGoomDirect", gOKGoomDirect, "")
                gOKLatLonCar = S(ChkLatLonCar) : StoreParameter("admin", "ALLOKLatLonCar", gOKLatLonCar, "")
                gOKHLText = S(ChkHLText) : StoreParameter("admin", "OBSEOKHLText", gOKHLText, "")
                gOKAlphaTeam = S(ChkAlphaTeam) : StoreParameter("admin", "SRCEAlphaTeam", gOKAlphaTeam, "")
                gOKDEE10 = S(ChkDEE10) : StoreParameter("admin", "ALLDEE10", gOKDEE10, "")
                gOKUUID = S(ChkUUID) : StoreParameter("admin", "ALLOKUUID", gOKUUID, "")
                gOKExtWKT = S(ChkExtWKT) : StoreParameter("admin", "ALLOKExtWKT", gOKExtWKT, "")
                gAutoRelvSite = UCase(Trim(TxtAutoRelvSite.Text)) : StoreParameter("admin", "ALLOKAutoRelvSite", gAutoRelvSite, "")
                gLocalTaxoPath = Trim(TxtLocalTaxoPath.Text) : StoreParameter("admin", "ALLLocalTaxoPath", gLocalTaxoPath, "")
                gSigFolder = Trim(TxtSigfolder.Text) : StoreParameter("admin", "ALLSIGfolder", gSigFolder, "")
                gDocuFolder = Trim(TxtDocuFolder.Text) : StoreParameter("admin", "ALLDocuFolder", gDocuFolder, "")
                gGDALSIGLib = Trim(TxtGDALSIGLib.Text) : StoreParameter("admin", "GDALSIGLib", gGDALSIGLib, "")
                gLatLonFormat = CboLatLonFormat.Text : StoreParameter("admin", "ALLLatLonFormat", gLatLonFormat, "")
                gDEEGeoProj = CboDEEGeoProj.Text : StoreParameter("admin", "ALLDEEGeoProj", gDEEGeoProj, "")
                gDEEPrefDetermin = CboDEEPrefDetermin.Text : StoreParameter("admin", "ALLDEEPrefDetermin", gDEEPrefDetermin, "")
                gDEEPSDetermin = TxtDEEPSDetermin.Text : StoreParameter("admin", "ALLDEEChoiDetermin", gDEEPSDetermin, "")
                gDEEGestDonnees = TxtDEEGestDonnees.Text : StoreParameter("admin", "ALLDEEGestDonnees", gDEEGestDonnees, "")
                gDEEdsPubPr = TxtDEEdsPubPr.Text : StoreParameter("admin", "ALLDEEdsPubPr", gDEEdsPubPr, "")
            End If
            MouseBack()
            ' The restart warning comes after everything is stored. The form then closes.
            If okRestart Then MsgBox("Certaines préférences (échelle, codes espèces, noms DEE) ne seront effectives qu'au prochain démarrage de Zentadex.", MsgBoxStyle.Information, "PREFERENCES")
            Close()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmPARA CmdOKPrefer", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdOKPrefer : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Libellé d'une boîte de saisie des préférences, pour les messages.
    ''' </summary>
    Private Function PreferLabel(t As TextBox) As String
        ' The callers pass six boxes, and Case Else serves the remaining one, TxtLimitCommune.
        ' Each label ends in " :", and the caller adds the typed value after a space.
        Select Case t.Name
            Case "TxtTaxoLimit" : Return Label15.Text & " (chargement rapide) :"
            Case "TxtObseLimit" : Return Label19.Text & " (chargement rapide) :"
            Case "TxtSiteLimit" : Return Label17.Text & " (chargement rapide) :"
            Case "TxtNearest" : Return LblNearest.Text & " :"
            Case "TxtTTMPPagin" : Return Label40.Text & " :"
            Case Else : Return Label38.Text & " :"
        End Select
    End Function

    ''' <summary>
    ''' One handler closes the form from the cancel or close button of each frame. Nothing is
    ''' stored.
    ''' </summary>
    Private Sub CmdCancelPrefer_Click(sender As Object, e As EventArgs) Handles CmdCancelPrefer.Click, CmdCancelParams.Click, CmdCloseDashB.Click
        Close()
    End Sub

    ''' <summary>
    ''' Colle la clé cryptée du fichier de contrôle .cfg (presse-papier), entre chevrons comme le
    ''' fichier la garde.
    ''' </summary>
    Private Sub CmdMasterKey_Click(sender As Object, e As EventArgs) Handles CmdMasterKey.Click
        ' The pasted text is trimmed, then wrapped only if it is non-empty and does not already
        ' begin with "<". "abc" becomes "<abc>", while "<abc>" and "<abc" are kept as they are.
        TxiMasterKey.Text = Clipboard_GetText().Trim()
        If TxiMasterKey.Text <> "" And Mid(TxiMasterKey.Text, 1, 1) <> "<" Then TxiMasterKey.Text = "<" & TxiMasterKey.Text & ">"
    End Sub

    ''' <summary>
    ''' Enregistre les paramètres de la base : identifiants et options de réplication (SYS_BASE),
    ''' code d'activation COBS (SYS_PARA). Pour une base dotée d'un identifiant (ou qui en reçoit
    ''' un), la clé collée doit être celle que le registre des identifiants tient pour lui, comme
    ''' au contrôle de la clé à l'ouverture de la base ; elle est alors déposée dans le .cfg.
    ''' </summary>
    Private Sub CmdOKParams_Click(sender As Object, e As EventArgs) Handles CmdOKParams.Click
        ' When the box is empty, sKeyID falls back to the current baseID. Clearing the identifier
        ' of a base that has one therefore still requires its key.
        Dim sID As String = UCase(Trim(TxiBaseID.Text))
        Dim sKeyID As String = If(sID <> "", sID, baseID)
        Dim sAnswer As String = "", sErr As String = ""
        Try
            If sKeyID <> "" Then
                If Not ConnectionIsActive Then
                    MsgBox("Vous devez être connecté à Internet pour utiliser cette fonctionnalité !", MsgBoxStyle.Exclamation, "ERREUR")
                    Exit Sub
                End If
                ' The lookup counts as failed when the call returns False or when it sets sErr.
                If Not WSvc.BaseIDAvailability(sKeyID, sAnswer, sErr) Or sErr <> "" Then
                    MsgBox("Une erreur s'est produite dans le processus de recherche ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
                    Exit Sub
                End If
                ' An identifier the registry reports as "AVAILABLE" is not registered to anyone,
                ' so no key can be checked for it.
                If sAnswer = "AVAILABLE" Then
                    MsgBox("L'identifiant '" & sKeyID & "' n'est pas enregistré ! Paramètres non enregistrés", MsgBoxStyle.Exclamation, "ERREUR")
                    Exit Sub
                End If
                ' The fourth field of the answer, split on Chr(162), is wrapped in chevrons and
                ' compared exactly with the pasted key. An answer with fewer than four fields
                ' throws and ends in the Catch.
                If "<" & sAnswer.Split(Chr(162))(3) & ">" <> TxiMasterKey.Text Then
                    MsgBox("La clé de contrôle n'est pas valide pour '" & sKeyID & "' ! Paramètres non enregistrés", MsgBoxStyle.Exclamation, "ERREUR")
                    Exit Sub
                End If
            End If
            MouseWait()
            ' Une base décentralisée garde sa marque D.
            If baseType = "D" Then sID = "D"
            ' The UPDATE below has no WHERE and applies to every row of SYS_BASE. Inserting a row
            ' first, when the table is empty, gives it a row to change.
            If ActionScalarP(dbMain, "SELECT COUNT(*) FROM SYS_BASE") = "0" Then sErr = ActionNonQueryP(dbMain, "INSERT INTO SYS_BASE (B_ID) VALUES (?)", sID)
            If sErr = "" Then sErr = ActionNonQueryP(dbMain, "UPDATE SYS_BASE SET B_ID = ?, B_PARENT_ID = ?, B_RELV = ?, B_SITE = ?, B_SRCE = ?", sID, UCase(Trim(TxiBaseMasterID.Text)), TxiReplicOptRELV.Text, TxiReplicOptSITE.Text, TxiReplicOptSRCE.Text)
            If sErr = "" Then
                ' For a "D" base the table receives "D", but baseID itself is left as it was.
                If baseType <> "D" Then baseID = sID
                baseMasterID = UCase(Trim(TxiBaseMasterID.Text))
                replicOptRELV = Trim(TxiReplicOptRELV.Text) : replicOptSITE = Trim(TxiReplicOptSITE.Text) : replicOptSRCE = Trim(TxiReplicOptSRCE.Text)
                cobsActivation = Trim(TxtCobsActivation.Text) : StoreParameter("admin", "COBSActivation", cobsActivation, "")
                ' The .cfg file next to the database is overwritten in UTF-8. This happens only
                ' when a key was checked above.
                If sKeyID <> "" Then My.Computer.FileSystem.WriteAllText(PathRadical(databasePath) & ".cfg", TxiMasterKey.Text, False, System.Text.Encoding.UTF8)
            End If
            MouseBack()
            If sErr <> "" Then
                MsgBox("L'opération a échoué : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            MsgBox("Paramètres de la base enregistrés. La communication entre bases (identifiants, clé, COBS) n'en tiendra compte qu'au prochain démarrage de Zentadex.", MsgBoxStyle.Information, "PARAMETRES DE LA BASE")
            Close()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmPARA CmdOKParams", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdOKParams : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Alterne entre la première moitié des préférences et la fenêtre entière ("suite").
    ''' </summary>
    Private Sub CmdElse_Click(sender As Object, e As EventArgs) Handles CmdElse.Click
        ' The form is narrower than FraPrefer while only the first half shows. Widening shows all
        ' of it, and narrowing returns to the width set at load.
        If Me.ClientSize.Width < FraPrefer.Width Then
            Me.ClientSize = New Size(FraPrefer.Width, FraPrefer.Height)
        Else
            Me.ClientSize = New Size(CmdElse.Right + 8, FraPrefer.Height)
        End If
    End Sub

    ''' <summary>
    ''' Exemple d'affichage d'une latitude dans le format choisi.
    ''' </summary>
    Private Sub CboLatLonFormat_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboLatLonFormat.SelectedIndexChanged
        ' The sample coordinate is passed through DisplayedCoor with the selected format code and
        ' shown as a tooltip.
        Stt.SetToolTip(CboLatLonFormat, "Exemple : " & DisplayedCoor("XD45.5125", "T", CboLatLonFormat.Text))
    End Sub

    Private Sub ChkDEE10_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDEE10.CheckedChanged
        ' PreferDisplay ticks this box during load, before the form is visible. Without this test
        ' the message would appear on every opening.
        If Not Me.Visible Then Exit Sub
        MsgBox("Le changement des noms de champs DEE ne sera effectif qu'au prochain démarrage de Zentadex (et les colonnes DEE de la vue en tableau seront à choisir à nouveau).", MsgBoxStyle.Information, "PREFERENCES")
    End Sub

    ''' <summary>
    ''' L'utilisateur n'est proposé comme observateur que s'il est lié à une source.
    ''' </summary>
    Private Sub ChkDefaultSrce_CheckedChanged(sender As Object, e As EventArgs) Handles ChkDefaultSrce.CheckedChanged
        ' There is no visibility test here. A stored default-source preference for a user with no
        ' source shows this message during load and is cleared.
        If ChkDefaultSrce.Checked And myUserSrceID <= 0 Then
            MsgBox("Votre identifiant d'utilisateur n'est lié à aucune source (module UTILISATEURS) : option impossible.", MsgBoxStyle.Exclamation, "PREFERENCES")
            ChkDefaultSrce.Checked = False
        End If
    End Sub

    Private Sub ChkOBSEOKUniDp_CheckedChanged(sender As Object, e As EventArgs) Handles ChkOBSEOKUniDp.CheckedChanged
        If Not Me.Visible Then Exit Sub
        ' The message appears only while the OBSERVATIONS form is open.
        If fOBSE IsNot Nothing Then MsgBox("Option effective à la prochaine ouverture du module OBSERVATIONS.", MsgBoxStyle.Information, "PREFERENCES")
    End Sub

    ''' <summary>
    ''' Comme au chargement de la fenêtre principale : pas d'UUID sans identifiant de base, ni pour
    ''' une base subordonnée.
    ''' </summary>
    Private Sub ChkUUID_CheckedChanged(sender As Object, e As EventArgs) Handles ChkUUID.CheckedChanged
        ' The test uses the base identifiers currently in force, not what is typed in the admin
        ' boxes.
        If ChkUUID.Checked And (Trim(baseID) = "" Or Trim(baseMasterID) <> "") Then
            MsgBox("Les UUID ne peuvent être stockés que pour une base dotée d'un identifiant et non subordonnée.", MsgBoxStyle.Exclamation, "PREFERENCES")
            ChkUUID.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Indicateurs de qualité des observations de la base en cours (pourcentages, sauf les deux
    ''' nombres d'observations sans taxon).
    ''' </summary>
    Private Sub CmdRefreshDashB_Click(sender As Object, e As EventArgs) Handles CmdRefreshDashB.Click
        Dim dt As New DataTable
        Dim nTot, nNoT, nNoRef, nDir, nGlob, nCom As Integer
        Dim sRes As String
        Dim refIDs As HashSet(Of Integer)
        ' pc gives a percentage of all observations with one decimal, and "-" when there are none.
        ' 37 of 200 gives 18.5, with the culture's decimal separator.
        Dim pc = Function(k As Integer) If(nTot = 0, "-", Format(100.0 * k / nTot, "0.0"))
        Try
            MouseWait()
            ' The LEFT JOIN keeps observations that have no site. Their site columns are then
            ' empty.
            Const sFrom As String = "OBVEVIO_OBSE LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID"
            ' An empty return means success. Any text is the error and is shown as it is.
            sRes = ActionMakeDataTable(dbMain, dt, "OBSE_TAXO_ID,OBSE_LAT,SITE_LAT,SITE_COMMUNE_CHOI_ID", sFrom, "", "", 0, False, True)
            If sRes <> "" Then
                MouseBack()
                MsgBox(sRes, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            nTot = dt.Rows.Count
            ' When lAllTaxoId is Nothing the set is empty, so every observation with a taxon
            ' counts as outside the reference list.
            refIDs = New HashSet(Of Integer)(If(lAllTaxoId, New List(Of Integer)))
            For Each r As DataRow In dt.Rows
                ' The two taxon counts exclude each other. A value of 0 or less counts as no
                ' taxon, and only the other rows are looked up in the reference set.
                If LnN(r("OBSE_TAXO_ID")) <= 0 Then
                    nNoT += 1
                ElseIf Not refIDs.Contains(LnN(r("OBSE_TAXO_ID"))) Then
                    nNoRef += 1
                End If
                If Trim(SnN(r("OBSE_LAT"))) <> "" Then nDir += 1
                ' Observations with coordinates of their own are also counted here, so the global
                ' figure is never below the direct one.
                If Trim(SnN(r("OBSE_LAT"))) <> "" Or Trim(SnN(r("SITE_LAT"))) <> "" Then nGlob += 1
                If LnN(r("SITE_COMMUNE_CHOI_ID")) > 0 Then nCom += 1
            Next
            LblNoTEnr.Text = nNoT.ToString
            LblNoTRef.Text = nNoRef.ToString
            LblGeodir.Text = pc(nDir)
            LblGeoglob.Text = pc(nGlob)
            LblCommune.Text = pc(nCom)
            ' This indicator is not computed and always shows "-".
            LblEsprot.Text = "-"
            MouseBack()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmPARA CmdRefreshDashB", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdRefreshDashB : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
