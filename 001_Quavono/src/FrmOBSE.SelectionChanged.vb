Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Le module fermé, sa place dans la mosaïque est libérée et il pourra être rouvert.
    ''' </summary>
    Private Sub FrmOBSE_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        wPositionIsFree(iWPosition) = True
        fOBSE = Nothing
    End Sub

    '******************** EXTRAIT ***********************************************

    ''' <summary>
    ''' Pré-extrait par catégorie de taxons (la corbeille : les observations de validation
    ''' "corbeille"). Au-delà de gObseLimit observations, l'option TOUT ne charge qu'une fiche.
    ''' </summary>
    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        Dim Yline As String
        Dim Tline() As String
        Dim selCtg As String
        Dim founded As Boolean = False
        Dim justOneMax As Integer = 500

        ' Une requête enregistrée donne sa propre clause : le changement de catégorie est ignoré.
        If CboExtract.Text Like "*(REQU)*" Then Exit Sub

        TagSet(CboCateg, 0, "CATEG")

        If CboCateg.Text <> recycleBin Then
            selectedCategID = ChoiID("TAXO", CboCateg.Text)
        Else
            selectedCategID = recycleBinValidatID
        End If

        justOneRecord = False
        If selectedCategID = anyCategID Then
            selCtg = "TOTAL2"
        Else
            selCtg = selectedCategID.ToString
        End If
        justOneTotalN = "0"
        justOneID = currentID.ToString

        ' Une ligne par catégorie : clé, nombre d'observations, identifiant d'une observation.
        Using SR As New IO.StringReader(Replace(gNObseCateg, "<br>", vbCrLf))
            Do While SR.Peek() > -1
                Yline = SR.ReadLine
                Tline = Split(Yline)
                If Tline(0) = selCtg Then
                    justOneTotalN = Tline(1)
                    If Val(Tline(2)) <> 0 Then justOneID = Tline(2)
                    founded = True
                    Exit Do
                End If
            Loop
            If Not founded Then justOneID = currentID.ToString
        End Using

        If gObseLimit > 0 And (Val(justOneTotalN) > gObseLimit Or Val(justOneTotalN) > justOneMax And dbMain Like "PGSQLW*") And LastBracketPair(CboExtract.Text) = "TOUT" Then
            justOneRecord = True
        End If

        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged
        If blockedEvent Then Exit Sub
        ' Une nouvelle option quitte le chargement rapide.
        justOneRecord = False
        justLoaded = False
        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Pré-extrait par superprotocole ("Superprotocole Flore" : Flore) ; "Tous protocoles" l'annule.
    ''' </summary>
    Private Sub CboSPcole_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboSPcole.SelectedIndexChanged
        If CboSPcole.SelectedIndex = -1 Or blockedEvent Then Exit Sub
        selectedSPcole = ""
        If CboSPcole.Text Like "Superprotocole *" Then selectedSPcole = Mid(CboSPcole.Text, Len("Superprotocole ") + 1)
        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click
        MouseWait()
        blockedEvent = True
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

    '******************** MODIFICATION ***********************************************

    ''' <summary>
    ''' Passe en modification de l'observation affichée : listes de saisie présélectionnées sur ses
    ''' données ; "Suite" enregistre (CmdNextClick EDIT).
    ''' </summary>
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        Try
            MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            LblBaseId.Visible = False
            PicDocu.Visible = False
            If fDOCU IsNot Nothing Then fDOCU.Close()

            selectedTaxoID = currentTaxoID : selectedTaxoName = currentTaxoName
            selectedRelvID = currentRelvID : selectedRelvName = currentRelvName
            selectedSiteID = currentSiteID : selectedSiteName = currentSiteName
            selectedHabiID = currentHabiID : selectedHabiName = currentHabiName
            selectedObsvID = currentObsvID : selectedObsvName = currentObsvName
            selectedDetmID = currentDetmID : selectedDetmName = currentDetmName

            PrepareForEdit(Me, Fra0, flag, scaleF)
            ControlsAddNewEdit()

            ' TaxoInitialize en dernier : il rend les événements des listes, qui sinon prendraient la
            ' première ligne de chaque liste rechargée au lieu de la donnée présélectionnée.
            RelvInitialize()
            SiteInitialize()
            HabiInitialize()
            ObsvInitialize()
            DetmInitialize()
            TaxoInitialize()

            ' Les coordonnées au début de la modification (comparées à l'enregistrement).
            currentLocation = TxiLat.Text & TxiLon.Text & TxiCar.Text

            flag = "EDIT"
            DbuTaxo.Focus()
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    '******************** LISTES DE SAISIE ***********************************************

    Private Sub CboTaxo_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboTaxo.SelectedIndexChanged
        If CboTaxo.SelectedIndex = -1 Or CboTaxo.Text = recycleBin Or blockedEvent Then Exit Sub
        MouseWait()
        TaxoInitialize()
        If flag = "EXTRACT" Then
            DbuTaxo.SelectedIndex = -1
            DbuTaxo.EditorBackColor = niceYellow
        End If
        MouseBack()
    End Sub

    ''' <summary>
    ''' Liste des taxons : référentiel, taxons locaux ou taxons d'un superprotocole.
    ''' </summary>
    Private Sub CboTList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboTList.SelectedIndexChanged
        If CboTList.SelectedIndex = -1 Or blockedEvent Then Exit Sub
        MouseWait()
        Dim iSelect As Integer = CboTaxo.SelectedIndex
        iObseTList = CboTList.SelectedIndex
        If iObseTList < 2 Then giObseTList0 = iObseTList
        ' Même catégorie resélectionnée : la liste des taxons est rechargée.
        CboTaxo.SelectedIndex = -1
        CboTaxo.SelectedIndex = iSelect
        If iSelect = -1 Then TaxoInitialize()
        MouseBack()
    End Sub

    Private Sub CboSite_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSite.SelectedIndexChanged
        If CboSite.SelectedIndex = -1 Or CboSite.Text = recycleBin Or blockedEvent Then Exit Sub
        MouseWait()
        SiteInitialize()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Liste des sites : tous, déjà utilisés, sélection dans l'arbre ou par pertinence.
    ''' </summary>
    Private Sub CboSList_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSList.SelectedIndexChanged
        If CboSList.SelectedIndex = -1 Or blockedEvent Then Exit Sub
        MouseWait()
        iOBSESList = CboSList.SelectedIndex
        SiteInitialize()
        MouseBack()
    End Sub

    Private Sub CboHabi_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboHabi.SelectedIndexChanged
        If CboHabi.SelectedIndex = -1 Or CboHabi.Text = recycleBin Or blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        HabiInitialize()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub DbuTaxo_Changed(sender As Object, e As EventArgs) Handles DbuTaxo.SelectedValueChanged
        If blockedEvent Then Exit Sub
        Dim i As Integer = DbuTaxo.SelectedIndex
        If i > -1 Then
            selectedTaxoID = LnN(dvTaxo(i)("TAXO_ID"))
            selectedTaxoName = SnN(dvTaxo(i)(taxoField))
            If LnN(dvTaxo(i)("TAXO_VALI_CHOI_ID")) = 81 Then
                DbuTaxo.EditorFont = New Font(DbuTaxo.Font.Name, DbuTaxo.Font.Size, FontStyle.Bold)
            Else
                DbuTaxo.EditorFont = New Font(DbuTaxo.Font.Name, DbuTaxo.Font.Size, FontStyle.Regular)
            End If
        Else
            selectedTaxoID = -1
            selectedTaxoName = ""
        End If
        selectedTaxoRix = i
    End Sub

    ''' <summary>
    ''' En saisie, le taxon choisi donne son nom commun et, si son supergroupe change, les règles
    ''' et le canevas du formulaire pour ce supergroupe.
    ''' </summary>
    Private Sub DbuTaxo_LostFocus(sender As Object, e As EventArgs) Handles DbuTaxo.LostFocus
        If blockedEvent Or Not (flag = "ADDNEW" Or flag = "EDIT") Then Exit Sub
        If selectedTaxoRix < 0 Or dvTaxo Is Nothing Then Exit Sub
        If selectedTaxoRix > dvTaxo.Count - 1 Then Exit Sub
        TxtVernacul.Text = SnN(dvTaxo(selectedTaxoRix)("TAXO_VERNACUL"))
        sGroup = ChoiAbbr(LnN(dvTaxo(selectedTaxoRix)("TAXO_CATEG_CHOI_ID")))
        If sGroup = "" Then sGroup = "AMP"
        If oldTrigger <> sGroup & sPcole Then
            kontTrigger += 1
            TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
            AddMultiClick()
            oldTrigger = sGroup & sPcole
        End If
    End Sub

    ''' <summary>
    ''' Ligne i choisie dans une liste : son identifiant et son nom (-1 et "" sans choix) ; rend i.
    ''' </summary>
    Private Function PickedRow(i As Integer, dv As DataView, idField As String, nameField As String, ByRef id As Integer, ByRef name As String) As Integer
        If i > -1 Then
            id = LnN(dv(i)(idField))
            name = SnN(dv(i)(nameField))
        Else
            id = -1
            name = ""
        End If
        Return i
    End Function

    Private Sub DbuRelv_Changed(sender As Object, e As EventArgs) Handles DbuRelv.SelectedValueChanged
        If blockedEvent Then Exit Sub
        selectedRelvRix = PickedRow(DbuRelv.SelectedIndex, dvRelv, "RELV_ID", "RELV_NOM", selectedRelvID, selectedRelvName)
    End Sub

    ''' <summary>
    ''' Le site choisi donne, si l'option est active, ses coordonnées à une observation qui n'en a
    ''' pas encore.
    ''' </summary>
    Private Sub DbuSite_Changed(sender As Object, e As EventArgs) Handles DbuSite.SelectedValueChanged
        If blockedEvent Then Exit Sub
        selectedSiteRix = PickedRow(DbuSite.SelectedIndex, dvSite, "SITE_ID", "SITE_NOM", selectedSiteID, selectedSiteName)
        If selectedSiteRix > -1 And UCase(gOKSiteCoorObse) = "TRUE" And (flag = "ADDNEW" Or flag = "EDIT") Then TakeSiteCoor(selectedSiteID, False)
    End Sub

    Private Sub DbuHabi_Changed(sender As Object, e As EventArgs) Handles DbuHabi.SelectedValueChanged
        If blockedEvent Then Exit Sub
        selectedHabiRix = PickedRow(DbuHabi.SelectedIndex, dvHabi, "HABI_ID", habiField, selectedHabiID, selectedHabiName)
    End Sub

    ''' <summary>
    ''' Habitat effacé à la saisie : plus d'habitat choisi.
    ''' </summary>
    Private Sub DbuHabi_Change(sender As Object, e As EventArgs) Handles DbuHabi.Change
        If blockedEvent Then Exit Sub
        If Trim(DbuHabi.Text) = "" Then
            selectedHabiID = -1
            selectedHabiName = ""
            selectedHabiRix = -1
        End If
    End Sub

    Private Sub DbuObsv_Changed(sender As Object, e As EventArgs) Handles DbuObsv.SelectedValueChanged
        If blockedEvent Then Exit Sub
        selectedObsvRix = PickedRow(DbuObsv.SelectedIndex, dvObsv, "SRCE_ID", "SRCE_LIBEL", selectedObsvID, selectedObsvName)
    End Sub

    Private Sub DbuDetm_Changed(sender As Object, e As EventArgs) Handles DbuDetm.SelectedValueChanged
        If blockedEvent Then Exit Sub
        selectedDetmRix = PickedRow(DbuDetm.SelectedIndex, dvDetm, "SRCE_ID", "SRCE_LIBEL", selectedDetmID, selectedDetmName)
    End Sub

    '******************** ZONE DE PRESENCE, WEB, COMMANDES ***********************************************

    ''' <summary>
    ''' Ouvre dans SITES la zone de présence liée à l'observation.
    ''' </summary>
    Private Sub CmdZP_Click(sender As Object, e As EventArgs) Handles CmdZP.Click, TxtZP.DoubleClick
        If currentZPID <= 0 Or flag <> "READY" Then Exit Sub
        MouseWait()
        If fSITE IsNot Nothing Then fSITE.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "SITELatestID", currentZPID, "")
        Call StoreParameter(myUserID, "SITELatestName", "ZP¤" & currentZPID.ToString, "")
        Call StoreParameter(myUserID, "SITELatestCategID", "", "")
        fSITE = New FrmSITE
        fSITE.MdiParent = fMDI
        Call fSITE.PreLoad()
        fSITE.Show()
        fSITE.BringToFront()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Recherche du taxon affiché sur la page de recherche du serveur (serverHttp/biosearch.htm).
    ''' </summary>
    Private Sub CmdBioSearch_Click(sender As Object, e As EventArgs) Handles CmdBioSearch.Click
        Dim url As String = ""
        Try
            url = Replace(currentTaxNorm, Chr(176), Chr(186))
            url = TaxWithoutDesc(url)
            url = Replace(url, Chr(186), " ")
            url = Replace(url, Chr(182), " ")
            url = serverHttp & "/biosearch.htm?q=" & url
            Process.Start(url)
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdBioSearch", ex.Message, ex.StackTrace, url)
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBioSearch : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub TziCommand_Click(sender As Object, e As EventArgs) Handles TziCommand.Click
        gEventQuidTag = "INTERN"
    End Sub

    '******************** CANEVAS (modification du formulaire) ***********************************************

    ''' <summary>
    ''' Clé du canevas du formulaire : le supergroupe du taxon affiché ("-1" pour PST) ou le
    ''' superprotocole, comme dans CanvasCapture.
    ''' </summary>
    Private Function CanvasTrigVal() As String
        CanvasTrigVal = ChoiAbbr(currentTaxoCatID)
        If CanvasTrigVal = "PST" Then CanvasTrigVal = "-1"
        If currentSPcole <> "" Then CanvasTrigVal = currentSPcole
    End Function

    ''' <summary>
    ''' Quitte la modification du canevas et réaffiche le formulaire selon le canevas enregistré.
    ''' </summary>
    Private Sub DragBoardClose()
        FraDragDestroy()
        For Each ctl As Control In Fra0.Controls
            ctl.Enabled = True
        Next
        ' Les bandes retirées reviennent ; celles absentes du canevas enregistré sont recachées.
        For Each sCtl As String In Split(removedControls, ",")
            If sCtl <> "" AndAlso Fra0.Controls(sCtl) IsNot Nothing Then Fra0.Controls(sCtl).Visible = True
        Next
        OKDrag = 0
        draggedStrip = ""
        FraDragBoard.Visible = False
        oldTrigger = "X"
        Initialize()
    End Sub

    ''' <summary>
    ''' Ligne et page de la bande choisie (d'après le dernier relevé du canevas), -1 sans bande.
    ''' </summary>
    Private Function SelectedStripLine(ByRef iPage As Integer) As Integer
        SelectedStripLine = -1
        If draggedStrip = "" Or tCanv Is Nothing Then Exit Function
        For Each r As DataRow In tCanv.Rows
            If SnN(r("STRIP")) = draggedStrip Then
                iPage = LnN(r("PAGE"))
                Return LnN(r("LIN"))
            End If
        Next
    End Function

    ''' <summary>
    ''' Décale verticalement (de iLines lignes) tous les contrôles de la page iPage situés à partir
    ''' de la ligne iLine.
    ''' </summary>
    Private Sub ShiftLines(iLine As Integer, iPage As Integer, iLines As Integer)
        Dim iTop As Integer = iLine * 24 + 8
        For Each ctl As Control In Fra0.Controls
            If ctl.Top + 8 >= iTop And (ctl.Left + 8 >= 668) = (iPage = 1) Then ctl.Top += iLines * 24
        Next
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        Dim sTrigVal, sResult As String
        Try
            MouseWait()
            FraDragDestroy()
            CanvasCapture()
            ' Une ligne de canevas par supergroupe : créée si absente, sinon remplacée.
            sTrigVal = CanvasTrigVal()
            If Val(ActionScalarP(dbMain, "SELECT COUNT(*) FROM SYS_TRIG WHERE T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = ?", sTrigVal)) = 0 Then
                sResult = ActionNonQueryP(dbMain, "INSERT INTO SYS_TRIG (T_FORM, T_CONTROL, T_TRIGVAL, T_LAYOUT) VALUES ('OBSE', '_Canevas', ?, ?)", sTrigVal, newCanvas)
            Else
                sResult = ActionNonQueryP(dbMain, "UPDATE SYS_TRIG SET T_LAYOUT = ? WHERE T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = ?", newCanvas, sTrigVal)
            End If
            If sResult <> "" Then MsgBox(sResult, MsgBoxStyle.Exclamation, "ERREUR")
            DragBoardClose()
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdSave", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdSave : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        MouseWait()
        DragBoardClose()
        MouseBack()
    End Sub

    Private Sub CmdInsLine_Click(sender As Object, e As EventArgs) Handles CmdInsLine.Click
        Dim iPage As Integer
        Dim iLine As Integer = SelectedStripLine(iPage)
        If iLine < 0 Then
            MsgBox("Cliquer d'abord sur la bande au-dessus de laquelle insérer une ligne !", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            Exit Sub
        End If
        FraDragDestroy()
        ShiftLines(iLine, iPage, 1)
        CanvasCapture()
    End Sub

    Private Sub CmdDelLine_Click(sender As Object, e As EventArgs) Handles CmdDelLine.Click
        Dim iPage As Integer
        Dim iLine As Integer = SelectedStripLine(iPage)
        If iLine < 1 Then
            MsgBox("Cliquer d'abord sur la bande au-dessus de laquelle supprimer une ligne !", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            Exit Sub
        End If
        For Each r As DataRow In tCanv.Rows
            If LnN(r("PAGE")) = iPage And LnN(r("LIN")) = iLine - 1 Then
                MsgBox("La ligne au-dessus de la bande n'est pas vide !", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                Exit Sub
            End If
        Next
        FraDragDestroy()
        ShiftLines(iLine, iPage, -1)
        CanvasCapture()
    End Sub

    Private Sub CmdDelStrip_Click(sender As Object, e As EventArgs) Handles CmdDelStrip.Click
        If draggedStrip = "" Then
            MsgBox("Cliquer d'abord sur la bande à retirer !", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            Exit Sub
        End If
        FraDragDestroy()
        For Each sCtl As String In Split(draggedControls, ",")
            If Fra0.Controls(sCtl) IsNot Nothing Then Fra0.Controls(sCtl).Visible = False
        Next
        removedStrips &= draggedStrip & ","
        removedControls &= draggedControls & ","
        draggedStrip = ""
        CanvasCapture()
    End Sub

    Private Sub CmdSOS_Click(sender As Object, e As EventArgs) Handles CmdSOS.Click
        DragBoardClose()
        ' Le canevas par défaut remplace celui du supergroupe et le formulaire est redisposé.
        oldTrigger = "X"
        BackToDefaultCanvas(tabRad, CanvasTrigVal(), True)
    End Sub

End Class
