Imports System.IO
Imports System.Text

Partial Public Class FrmCONF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' modNames and modCodes are parallel arrays. ConfFormCode maps a display name to the code at
    ''' the same index, so "SITES" (index 2) becomes "SITE". Both arrays must keep the same length
    ''' and order.
    ''' </summary>
    Private ReadOnly modNames As String() = {"OBSERVATIONS", "RELEVÉS", "SITES", "SOURCES", "TAXONS"}
    Private ReadOnly modCodes As String() = {"OBSE", "RELV", "SITE", "SRCE", "TAXO"}

#Region "Fenêtre et navigation"

    Private Sub FrmCONF_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Module, boîte et cas repris à la prochaine ouverture.
        gcurrentTabRad = vTabRad
        gcurrentBoxName = vBoxName
        gcurrentTrigval = currentTrigval
        ' Frees this window's slot in wPositionIsFree so another form can take that screen
        ' position.
        wPositionIsFree(iWPosition) = True
        ' Clearing the global reference lets other code test fCONF Is Nothing and create a new
        ' form rather than reuse this closed one.
        fCONF = Nothing
    End Sub

    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Les boutons de saisie et le choix module / boîte ne servent qu'aux deux premiers onglets.
    ''' </summary>
    Private Sub TabForm_Selected(sender As Object, e As TabControlEventArgs) Handles TabForm.Selected
        ' During an edit or a creation, a tab switch calls Initialize with currentTrigval before
        ' the controls are shown or hidden. The flag itself is not changed here.
        If flag = "EDIT" Or flag = "ADDNEW" Then Call Initialize(currentTrigval)
        ' Index 0 is the triggers tab and index 1 the definitions tab, as EditMode and CmdEdit
        ' treat them. Every other tab hides FraPad and disables both choosers.
        FraPad.Visible = (TabForm.SelectedIndex <= 1)
        CbcForm.Enabled = (TabForm.SelectedIndex <= 1)
        CbcControl.Enabled = (TabForm.SelectedIndex <= 1)
        TxtMsg.Text = ""
        ' Index 3 is the import/export tab. CboForm_SelectedIndexChanged only acts when this tab
        ' is selected.
        If TabForm.SelectedIndex = 3 Then
            ' Les cas (supergroupes, superprotocoles) ont pu changer depuis l'ouverture.
            CboTrigVal.Items.Clear()
            ' The last entry of guTrigvalLibel is left out of the list. ConfTrigCode later maps a
            ' chosen label back to guTrigval by index.
            CboTrigVal.Items.AddRange(guTrigvalLibel.Take(guTrigvalLibel.Length - 1).ToArray)
            ' CboForm is filled only once, because its names are fixed. CboTrigVal was just
            ' cleared, so setting its index to 0 always raises CboForm_SelectedIndexChanged, which
            ' handles both combos and proposes the export file name.
            If CboForm.Items.Count = 0 Then CboForm.Items.AddRange(modNames)
            CboForm.SelectedIndex = 0
            CboTrigVal.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The first Initialize runs with an empty box name, after which CbcControl.Items is checked.
    ''' When it has entries, the first one is selected and Initialize runs again for that box.
    ''' </summary>
    Private Sub CbcForm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbcForm.SelectedIndexChanged
        If blockedEvent Or flag <> "READY" Then Exit Sub
        ' Setting blockedEvent makes CbcControl_SelectedIndexChanged exit at once when
        ' SelectedIndex is set below, so Initialize is not called a third time.
        blockedEvent = True
        CbcControl.Text = ""
        Call Initialize(currentTrigval)
        If CbcControl.Items.Count > 0 Then
            CbcControl.SelectedIndex = 0
            Call Initialize(currentTrigval)
        End If
        blockedEvent = False
    End Sub

    Private Sub CbcControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CbcControl.SelectedIndexChanged
        ' The same guard as for CbcForm: changes made by Initialize to the combos do not re-enter
        ' this handler.
        If blockedEvent Or flag <> "READY" Then Exit Sub
        blockedEvent = True
        Call Initialize(currentTrigval)
        blockedEvent = False
    End Sub

    Private Sub CmdMovFirst_Click(sender As Object, e As EventArgs) Handles CmdMovFirst.Click
        CaseMove(0)
    End Sub

    Private Sub CmdMovPrev_Click(sender As Object, e As EventArgs) Handles CmdMovPrev.Click
        ' No bound check is made here. CaseMove clamps, so Prev on row 0 stays on row 0 and Next
        ' on maxRix stays on maxRix.
        CaseMove(currentRix - 1)
    End Sub

    Private Sub CmdMovNext_Click(sender As Object, e As EventArgs) Handles CmdMovNext.Click
        CaseMove(currentRix + 1)
    End Sub

    Private Sub CmdMovLast_Click(sender As Object, e As EventArgs) Handles CmdMovLast.Click
        CaseMove(maxRix)
    End Sub

    ''' <summary>
    ''' Affiche le cas de déclenchement de rang ix (borné) de la boîte en cours.
    ''' </summary>
    Private Sub CaseMove(ix As Integer)
        If flag <> "READY" Or dvname Is Nothing Then Exit Sub
        If dvname.Count = 0 Then Exit Sub
        ' Clamping: with maxRix = 4, ix = -1 gives 0 and ix = 7 gives 4. maxRix must be a valid
        ' row of dvname for this to index safely.
        If ix < 0 Then ix = 0
        If ix > maxRix Then ix = maxRix
        ' Navigation goes through the case code of the row, not the row number. Initialize
        ' receives a value such as "-1" or a "ZZZ" code.
        Call Initialize(SnN(dvname(ix)("T_TRIGVAL")))
    End Sub

#End Region

#Region "Déclenchements et définitions : modification, création, suppression"

    ''' <summary>
    ''' Boîtes modifiables de l'onglet en cours (déclenchements ou définitions) ; en création le
    ''' cas de déclenchement est saisi aussi.
    ''' </summary>
    Private Sub EditMode(bOn As Boolean)
        ' TxiLayout is in neither array, so EditMode never changes its ReadOnly state, although
        ' the creation insert writes its text.
        Dim trigBoxes As TextBox() = {TxiList, TxiCaption, TxiTooltip, TxiMandat, TxiDefault, TxiInvis, TxiDisabl, TxiEvent, TxiTrigobj}
        Dim descBoxes As TextBox() = {TxiField, TxiDefi, TxiProcess, TxiTab, TxiUpdate, TxiExtract}
        ' Every box, TxiCase included, is first reset to read-only white, so EditMode(False) locks
        ' the whole form.
        For Each tb As TextBox In trigBoxes.Concat(descBoxes).Concat({TxiCase})
            tb.ReadOnly = True
            tb.BackColor = Color.White
        Next
        If Not bOn Then Exit Sub
        ' Only the current tab's boxes become editable: the definition boxes on tab 1, the trigger
        ' boxes otherwise.
        For Each tb As TextBox In If(TabForm.SelectedIndex = 1, descBoxes, trigBoxes)
            tb.ReadOnly = False
            tb.BackColor = niceYellow
        Next
        ' The case is editable only in creation. For an existing row it is part of the key
        ' (T_FORM, T_CONTROL, T_TRIGVAL) that the UPDATE and the DELETE match on.
        If flag = "ADDNEW" Then
            TxiCase.ReadOnly = False
            TxiCase.BackColor = niceYellow
        End If
    End Sub

    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        If flag <> "READY" Then Exit Sub
        ' The profile string OK_Conf must contain "E", or the user ID must be "admin". For
        ' example, "LE" passes, while "L" fails unless the user is admin.
        If InStr(OK_Conf, "E") = 0 And myUserID <> "admin" Then
            MsgBox("Votre profil utilisateur ne permet pas cette opération", MsgBoxStyle.Information, "NON AUTORISÉ")
            Exit Sub
        End If
        ' Edits are allowed only on tabs 0 and 1. The triggers tab also needs a displayed row. The
        ' definitions tab does not, because CmdNext inserts the SYS_DESC row when it is missing.
        If TabForm.SelectedIndex > 1 Or (TabForm.SelectedIndex = 0 And dvname.Count = 0) Then Exit Sub
        flag = "EDIT"
        EditMode(True)
        TxtMsg.Text = "Modification : saisir (champs jaunes) puis cliquer sur Suite ..."
    End Sub

    Private Sub CmdAddNew_Click(sender As Object, e As EventArgs) Handles CmdAddNew.Click
        If flag <> "READY" Then Exit Sub
        If InStr(OK_Conf, "E") = 0 And myUserID <> "admin" Then
            MsgBox("Votre profil utilisateur ne permet pas cette opération", MsgBoxStyle.Information, "NON AUTORISÉ")
            Exit Sub
        End If
        ' Creation works only on the triggers tab, and only once a box has been chosen (vBoxName
        ' not blank).
        If TabForm.SelectedIndex <> 0 Or Trim(vBoxName) = "" Then Exit Sub
        ' Le nouveau cas part des réglages du cas affiché.
        flag = "ADDNEW"
        ' Only the case box is emptied. CmdNext refuses to save until a known code or label is
        ' typed into it.
        TxiCase.Text = ""
        EditMode(True)
        TxtMsg.Text = "Nouveau cas de déclenchement pour " & vTabRad & " / " & vBoxName & " : saisir le supergroupe ou superprotocole (code ou libellé, ex. OIS ou Oiseaux), les réglages, puis cliquer sur Suite ..."
    End Sub

    Private Sub CmdBack_Click(sender As Object, e As EventArgs) Handles CmdBack.Click
        ' Confirmation is asked only while an entry is pending, with No as the default button. The
        ' form then returns to READY and redisplays the current case.
        If flag = "EDIT" Or flag = "ADDNEW" Then
            If MessageBox.Show("Abandonner la saisie en cours ?", "AVERTISSEMENT", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) <> DialogResult.Yes Then Exit Sub
        End If
        flag = "READY"
        TxtMsg.Text = ""
        Call Initialize(currentTrigval)
    End Sub

    ''' <summary>
    ''' Enregistre la modification (SYS_TRIG ou SYS_DESC) ou le nouveau cas (SYS_TRIG), relit les
    ''' tables de configuration et réaffiche.
    ''' </summary>
    Private Sub CmdNext_Click(sender As Object, e As EventArgs) Handles CmdNext.Click
        Dim sRes As String = ""
        ' The displayed row's case serves both as the key of the trigger UPDATE and as the case
        ' Initialize shows afterwards. In creation it is replaced by the typed case.
        Dim sTrig As String = ShownTrig()
        Dim sKey As String
        Dim i As Integer
        Try
            Select Case flag
                Case "ADDNEW"
                    ' Le cas : code (OIS, ZZZxxx) ou libellé de la liste des cas.
                    sTrig = Trim(TxiCase.Text)
                    ' A label is turned into its code through the parallel arrays guTrigvalLibel
                    ' and guTrigval. For example, "Oiseaux" at index k becomes guTrigval(k), while
                    ' a typed code such as "OIS" passes unchanged. The bound check stops labels
                    ' with no code at that index.
                    i = Array.IndexOf(guTrigvalLibel, sTrig)
                    If i > -1 And i < guTrigval.Length Then sTrig = guTrigval(i)
                    ' Whatever was typed must now be a code present in guTrigval. Otherwise the
                    ' box blinks and nothing is saved.
                    If Array.IndexOf(guTrigval, sTrig) < 0 Then
                        MakeItBlink(Me, TxiCase, "Cas inconnu : saisir un supergroupe ou superprotocole existant (code ou libellé)")
                        Exit Sub
                    End If
                    ' The duplicate check runs against the in-memory tAllTrig. ConfReload leaves
                    ' out rows whose T_LIST is '$ANNUL', so such rows do not count as existing.
                    If tAllTrig.Select("T_FORM = " & SON(vTabRad) & " AND T_CONTROL = " & SON(vBoxName) & " AND T_TRIGVAL = " & SON(sTrig)).Length > 0 Then
                        MakeItBlink(Me, TxiCase, "Ce cas existe déjà pour cette boîte")
                        Exit Sub
                    End If
                    ' The 13 "?" placeholders match the 13 columns in order. T_TRIGVAL receives
                    ' the resolved code held in sTrig.
                    sRes = ActionNonQueryP(dbMain, "INSERT INTO SYS_TRIG (T_FORM,T_CONTROL,T_LIST,T_CAPTION,T_TOOLTIP,T_MANDAT,T_DEFAULT,T_INVIS,T_DISABL,T_LAYOUT,T_EVENT,T_TRIGVAL,T_TRIGOBJ) VALUES (?,?,?,?,?,?,?,?,?,?,?,?,?)",
                                           vTabRad, vBoxName, TxiList.Text, TxiCaption.Text, TxiTooltip.Text, TxiMandat.Text, TxiDefault.Text, TxiInvis.Text, TxiDisabl.Text, TxiLayout.Text, TxiEvent.Text, sTrig, TxiTrigobj.Text)
                Case "EDIT"
                    ' A SYS_DESC row is keyed by form and control only, with no case. A missing
                    ' row is first inserted bare, then filled by the UPDATE, which runs only when
                    ' the insert returned an empty string.
                    If TabForm.SelectedIndex = 1 Then
                        sKey = "D_FORM = " & SON(vTabRad) & " AND D_CONTROL = " & SON(vBoxName)
                        If tAllDesc.Select(sKey).Length = 0 Then
                            sRes = ActionNonQueryP(dbMain, "INSERT INTO SYS_DESC (D_FORM,D_CONTROL) VALUES (?,?)", vTabRad, vBoxName)
                        End If
                        If sRes = "" Then sRes = ActionNonQueryP(dbMain, "UPDATE SYS_DESC SET D_FIELD = ?, D_DEFI = ?, D_PROCESS = ?, D_TAB = ?, D_UPDATE = ?, D_EXTRACT = ? WHERE D_FORM = ? AND D_CONTROL = ?",
                                                 TxiField.Text, TxiDefi.Text, TxiProcess.Text, TxiTab.Text, TxiUpdate.Text, TxiExtract.Text, vTabRad, vBoxName)
                    Else
                        ' The trigger update is keyed by form, box and displayed case. T_LAYOUT is
                        ' not in the SET list, so its value is left as stored.
                        sRes = ActionNonQueryP(dbMain, "UPDATE SYS_TRIG SET T_LIST = ?, T_CAPTION = ?, T_TOOLTIP = ?, T_MANDAT = ?, T_DEFAULT = ?, T_INVIS = ?, T_DISABL = ?, T_EVENT = ?, T_TRIGOBJ = ?" &
                                              " WHERE T_FORM = ? AND T_CONTROL = ? AND T_TRIGVAL = ?", TxiList.Text, TxiCaption.Text, TxiTooltip.Text, TxiMandat.Text, TxiDefault.Text,
                                              TxiInvis.Text, TxiDisabl.Text, TxiEvent.Text, TxiTrigobj.Text, vTabRad, vBoxName, sTrig)
                    End If
                ' In READY mode Suite saves nothing.
                Case Else
                    Exit Sub
            End Select
            ' Any non-empty result is an error message. The flag stays EDIT or ADDNEW, so the user
            ' can correct the entry and press Suite again.
            If sRes <> "" Then
                MsgBox("L'opération a échoué ! " & sRes, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            ' The memory tables are reloaded before Initialize(sTrig), so the saved row appears
            ' and the next duplicate check sees it.
            ConfReload()
            flag = "READY"
            Call Initialize(sTrig)
            TxtMsg.Text = "Enregistré : effectif à la prochaine ouverture du module " & vTabRad
        Catch ex As Exception
            exMsg = ErrExplain("FrmCONF CmdNext", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdNext : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Cas affiché : celui de rang currentRix (currentTrigval peut désigner un cas que la boîte
    ''' n'a pas).
    ''' </summary>
    Private Function ShownTrig() As String
        ' When dvname has rows, currentRix must index one of them.
        If dvname Is Nothing OrElse dvname.Count = 0 Then Return currentTrigval
        Return SnN(dvname(currentRix)("T_TRIGVAL"))
    End Function

    ''' <summary>
    ''' Supprime le cas affiché ; le cas général (-1) de la boîte reste.
    ''' </summary>
    Private Sub CmdDelete_Click(sender As Object, e As EventArgs) Handles CmdDelete.Click
        Dim sRes As String
        If flag <> "READY" Or dvname Is Nothing Then Exit Sub
        If dvname.Count = 0 Then Exit Sub
        If InStr(OK_Conf, "E") = 0 And myUserID <> "admin" Then
            MsgBox("Votre profil utilisateur ne permet pas cette opération", MsgBoxStyle.Information, "NON AUTORISÉ")
            Exit Sub
        End If
        ' Compared through ShownTrig, so the check uses the displayed row's case rather than the
        ' TxiCase text.
        If ShownTrig() = "-1" Then
            MakeItBlink(Me, TxiCase, "Le cas général (tout supergroupe ou superprotocole) ne peut pas être supprimé")
            Exit Sub
        End If
        If MsgBox("Supprimer le cas " & TxiCase.Text & " de la boîte " & vBoxName & " ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SUPPRESSION") <> MsgBoxResult.Yes Then Exit Sub
        ' The key is read again after the confirmation and is the same one the message named.
        sRes = ActionNonQueryP(dbMain, "DELETE FROM SYS_TRIG WHERE T_FORM = ? AND T_CONTROL = ? AND T_TRIGVAL = ?", vTabRad, vBoxName, ShownTrig())
        If sRes <> "" Then
            MsgBox("L'opération a échoué ! " & sRes, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        ConfReload()
        ' After a deletion the display falls back to the general case "-1", which always remains
        ' because it cannot be deleted.
        Call Initialize("-1")
    End Sub

    ''' <summary>
    ''' Relit les tables de configuration (et les listes de choix) gardées en mémoire, et la liste
    ''' des cas de déclenchement.
    ''' </summary>
    Private Sub ConfReload()
        ' NULL lists are kept explicitly, because in SQL NULL <> '$ANNUL' is not true. Rows come
        ' ordered by box, then by case in descending order.
        ActionMakeDataTable(dbMain, tAllTrig, ColSeqAll("TRIG"), "SYS_TRIG", "T_LIST <> '$ANNUL' OR T_LIST IS NULL", "T_CONTROL, T_TRIGVAL DESC", 0, False, True)
        ActionMakeDataTable(dbMain, tAllDesc, ColSeqAll("DESC"), "SYS_DESC", "", "D_FORM, D_CONTROL", 0, False, True)
        DescInfo(tAllDesc)
        ' The lists and choices are reloaded after the trigger and definition tables, and
        ' SPcoleRefresh runs last, once every table above is fresh.
        ActionMakeDataTable(dbMain, tAllList, ColSeqAll("LIST"), "OBVEVIO_LIST", "", "", 0, False, True)
        ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
        SPcoleRefresh()
    End Sub

    ''' <summary>
    ''' Assistant de modification du canevas : celui du module OBSERVATIONS (fiche affichée).
    ''' </summary>
    Private Sub CmdCanvas_Click(sender As Object, e As EventArgs) Handles CmdCanvas.Click, CmdCanvasOpen.Click
        ' If OBSERVATIONS is not open, its toolbar button is clicked to open it. If fOBSE is still
        ' Nothing afterwards, the user is told to open it first.
        If fOBSE Is Nothing Then fMDI.TooObse.PerformClick()
        If fOBSE Is Nothing Then
            MsgBox("Ouvrir d'abord le module OBSERVATIONS sur une observation du supergroupe / superprotocole voulu.", MsgBoxStyle.Information, "CANEVAS")
            Exit Sub
        End If
        fOBSE.BringToFront()
        fOBSE.CmdDrag.PerformClick()
    End Sub

#End Region

#Region "Assistant superprotocole"

    Private Sub CboSPcoleAction_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSPcoleAction.SelectedIndexChanged
        ' The action code (CREA, CLON, MODI, SUPP, EXPO or IMPO) comes from the combo text through
        ' LastBracketPair. CLON shows both frames, taking the new name from FraCrea and the source
        ' from FraModi. Its button reads "Exporter !" because cloning writes a file.
        Dim sAct As String = LastBracketPair(CboSPcoleAction.Text)
        FraCrea.Visible = IsAmong(sAct, "CREA,CLON")
        FraModi.Visible = IsAmong(sAct, "MODI,SUPP,EXPO,CLON")
        FraUpdate.Visible = False
        CmdSPcoleUpdate.Visible = IsAmong(sAct, "MODI,EXPO")
        CmdSPcoleUpdate.Text = If(sAct = "EXPO", "Exporter", "Modifier")
        CmdSPcoleKill.Visible = (sAct = "SUPP")
        CmdSPColeCrea.Text = If(sAct = "CLON", "Exporter !", "Créer !")
        CboSGroup.Visible = (sAct = "CREA")
        TxtSPcoleDesc.Visible = (sAct = "CREA")
        ' A superprotocol is preselected so that the action buttons have a target.
        If CboSPcole.Items.Count > 0 And CboSPcole.SelectedIndex < 0 Then CboSPcole.SelectedIndex = 0
        TxtMsg.Text = ""
        ' Import acts at once on selection: the file dialog opens without any button press.
        If sAct = "IMPO" Then
            With DiaOpen
                .Title = "Importer un superprotocole"
                .Filter = "Fichiers texte (*.txt)|*.txt"
                .FileName = ""
                If .ShowDialog() = DialogResult.OK Then SPcoleImport(.FileName)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Nom de superprotocole valable : 1 à 12 caractères A-Z, 0-9, ni réservé ni existant.
    ''' </summary>
    Private Function SPcoleNameError(sName As String) As String
        ' The first character must be a letter, and the length must be 1 to 12. "OIS2" passes,
        ' while "2OIS" and a 13-character name fail.
        If sName = "" Or Len(sName) > 12 Or Not sName Like "[A-Z]*" Then Return "Nom : 1 à 12 caractères A-Z ou 0-9, commençant par une lettre"
        For Each c As Char In sName
            ' Each character is then checked against A-Z and 0-9, so "OIS-2" fails.
            If Not c Like "[A-Z0-9]" Then Return "Nom : 1 à 12 caractères A-Z ou 0-9, commençant par une lettre"
        Next
        ' Reserved words and existing superprotocols are matched through IsAmong, which also
        ' covers a name imported from a file.
        If IsAmong(sName, reservedWords) Then Return "Nom réservé : " & sName
        If IsAmong(sName, existingSPcoles) Then Return "Ce superprotocole existe déjà : " & sName
        Return ""
    End Function

    ''' <summary>
    ''' CREA : nouveau superprotocole ; CLON : le superprotocole choisi exporté sous le nouveau nom.
    ''' </summary>
    Private Sub CmdSPColeCrea_Click(sender As Object, e As EventArgs) Handles CmdSPColeCrea.Click
        ' The name is trimmed and uppercased before the checks, so "ois " becomes "OIS".
        Dim sName As String = UCase(Trim(TxtSPcole.Text))
        Dim sErr As String = SPcoleNameError(sName)
        If sErr <> "" Then
            MakeItBlink(Me, TxtSPcole, sErr)
            Exit Sub
        End If
        ' Cloning changes nothing in the database. It writes the source superprotocol to a file
        ' under the new name, so no description is needed.
        If LastBracketPair(CboSPcoleAction.Text) = "CLON" Then
            If CboSPcole.Text = "" Then Exit Sub
            SPcoleExport(CboSPcole.Text, sName)
            Exit Sub
        End If
        If Trim(TxtSPcoleDesc.Text) = "" Then
            MakeItBlink(Me, TxtSPcoleDesc, "Saisir la description courte du superprotocole")
            Exit Sub
        End If
        Try
            MouseWait()
            ' SPcoleCreate returns every error concatenated. ConfReload runs even on failure, so
            ' partly created lists still show up.
            sErr = SPcoleCreate(sName, Trim(TxtSPcoleDesc.Text), CboSGroup.Text)
            ConfReload()
            MouseBack()
            If sErr <> "" Then
                MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
            Else
                ' The message lists the nocustom list IDs with the placeholder filled in, for
                ' example with "ZZZOIS" in place of $$$S$$$.
                TxtMsg.Text = "Superprotocole " & sName & " créé (listes " & Replace(nocustom, "$$$S$$$", "ZZZ" & sName) & ")"
                TxtSPcole.Text = ""
            End If
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmCONF CmdSPColeCrea", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdSPColeCrea : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Listes propres non personnalisables (nocustom) : copies des listes générales, sauf la liste
    ''' des protocoles qui reçoit le superprotocole lui-même ; déclenchements de la semence
    ''' (CoreZentadexSeed.txt), $$$S$$$ valant ZZZ + nom.
    ''' </summary>
    Private Function SPcoleCreate(sName As String, sDesc As String, sGroup As String) As String
        ' Every superprotocol's case code is "ZZZ" followed by its name, so "OIS" becomes
        ' "ZZZOIS".
        Dim s As String = "ZZZ" & sName
        Dim sErr As String = ""
        Dim sList, sBase, sCols As String
        For Each sTemplate As String In Split(nocustom, ",")
            sList = Replace(sTemplate, "$$$S$$$", s)
            ' The base is the text before the first "_". The template "PCOLE_$$$S$$$" gives the
            ' base "PCOLE" and the list "PCOLE_ZZZOIS".
            sBase = Mid(sTemplate, 1, InStr(sTemplate, "_") - 1)
            ' The protocol list gets a name and exactly one choice: the superprotocol itself, with
            ' the description as CHOI_NOM, the code as CHOI_ABBR and the group as CHOI_DETAIL.
            ' CmdDescUpdate and CmdSPcoleUpdate look this row up by CHOI_ABBR and PCOLE_ list.
            If sBase = "PCOLE" Then
                sErr &= ListAdd(sList, "Protocoles - " & sName, "")
                sErr &= ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_CHOI (CHOI_NOM,CHOI_LIST_ID,CHOI_ABBR,CHOI_DETAIL,CHOI_CREA_DATH,CHOI_CREA_USER_ID,CHOI_LMOD_DATH,CHOI_LMOD_USER_ID) VALUES (?,?,?,?,?,?,?,?)",
                                        sDesc, sList, s, sGroup, Now, myUserID, Now, myUserID)
            Else
                ' Every other template gets a copy of its base list, with the base list's name and
                ' its choices.
                sErr &= ListAdd(sList, "", sBase)
            End If
        Next
        ' Each seed row becomes a SYS_TRIG row. $$$S$$$ is replaced in every value, and one "?" is
        ' built per column, so the seed's column set decides the inserted columns.
        If dtseed IsNot Nothing Then
            sCols = ListOfColumns(dtseed)
            For Each r As DataRow In dtseed.Rows
                sErr &= ActionNonQueryP(dbMain, "INSERT INTO SYS_TRIG (" & sCols & ") VALUES (" & String.Join(",", dtseed.Columns.Cast(Of DataColumn).Select(Function(c) "?")) & ")",
                                        dtseed.Columns.Cast(Of DataColumn).Select(Function(c) CObj(Replace(SnN(r(c)), "$$$S$$$", s))).ToArray())
            Next
        End If
        ' Errors are concatenated rather than stopping the loop, so every step is attempted even
        ' after one fails.
        Return sErr
    End Function

    ''' <summary>
    ''' Nouvelle liste sList ; avec sBase, elle prend le libellé et une copie des choix de la liste
    ''' sBase.
    ''' </summary>
    Private Function ListAdd(sList As String, sNom As String, sBase As String) As String
        Dim sErr As String
        Const sChoiCols As String = "CHOI_NOM,CHOI_CACH,CHOI_ABBR,CHOI_DETAIL,CHOI_FACT,CHOI_SEQU_L,CHOI_PROG,CHOI_COMMENT"
        ' With a base, the name is the base list's name, " - " and the text after the base plus
        ' "_ZZZ". For base "AB" and list "AB_ZZZOIS", Mid starts at 7 and gives "OIS".
        If sBase <> "" Then sNom = ActionScalarP(dbMain, "SELECT LIST_NOM FROM OBVEVIO_LIST WHERE LIST_ID = ?", sBase) & " - " & Mid(sList, Len(sBase) + 5)
        ' A "¤" in the ID marks a pseudo-field list, and LIST_COMMENT records which kind it is.
        sErr = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_LIST (LIST_ID,LIST_NOM,LIST_COMMENT) VALUES (?,?,?)", sList, sNom, If(InStr(sList, "¤") > 0, "LISTE DE PSEUDO-CHAMPS", "LISTE DE CHOIX"))
        ' Choices are copied with INSERT ... SELECT under the new list ID, and only for an
        ' ordinary list with a base that was inserted without error. Pseudo-field lists start
        ' empty.
        If sErr = "" And sBase <> "" And InStr(sList, "¤") = 0 Then
            sErr = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_CHOI (CHOI_LIST_ID," & sChoiCols & ") SELECT ?," & sChoiCols & " FROM OBVEVIO_CHOI WHERE CHOI_LIST_ID = ?", sList, sBase)
        End If
        Return sErr
    End Function

    ''' <summary>
    ''' Identifiants des listes propres au superprotocole s (terminées par _s).
    ''' </summary>
    Private Function SPcoleLists(s As String) As List(Of String)
        ' The lists are read from the in-memory tAllList by their "_" + code suffix, so the result
        ' is only current after ConfReload.
        Dim lst As New List(Of String)
        For Each r As DataRow In tAllList.Rows
            If SnN(r("LIST_ID")).EndsWith("_" & s) Then lst.Add(SnN(r("LIST_ID")))
        Next
        Return lst
    End Function

    ''' <summary>
    ''' MODI : le cadre de modification ; EXPO : exportation dans un fichier.
    ''' </summary>
    Private Sub CmdSPcoleUpdate_Click(sender As Object, e As EventArgs) Handles CmdSPcoleUpdate.Click
        Dim s, sBase As String
        Dim spLists As List(Of String)
        If CboSPcole.Text = "" Then Exit Sub
        ' Export keeps the superprotocol's own name. CLON goes through CmdSPColeCrea instead.
        If LastBracketPair(CboSPcoleAction.Text) = "EXPO" Then
            SPcoleExport(CboSPcole.Text, CboSPcole.Text)
            Exit Sub
        End If
        ' vSPcole is the superprotocol that CmdDescUpdate, CmdListCreate and CmdTaxoFileOpen act
        ' on, so those FraUpdate actions depend on this click having run first.
        vSPcole = CboSPcole.Text
        s = "ZZZ" & vSPcole
        spLists = SPcoleLists(s)
        ' The description is the CHOI_NOM of the single choice that SPcoleCreate put in the PCOLE_
        ' list.
        TxtDesc.Text = ActionScalarP(dbMain, "SELECT CHOI_NOM FROM OBVEVIO_CHOI WHERE CHOI_ABBR = ? AND CHOI_LIST_ID = ?", s, "PCOLE_" & s)
        For Each cbo As ComboBox In {CboLists, CboListsNew, CboLDs, CboLDsNew}
            cbo.Items.Clear()
            cbo.Text = ""
        Next
        ' Existing lists are split by the "¤" marker into pseudo-field blocks and ordinary lists.
        For Each sList As String In spLists
            If InStr(sList, "¤") > 0 Then CboLDs.Items.Add(sList) Else CboLists.Items.Add(sList)
        Next
        ' Customizable bases that have no list of their own yet for this superprotocol are offered
        ' for creation.
        For Each sBase In Split(customizable, ",")
            If Not spLists.Contains(sBase & "_" & s) Then CboListsNew.Items.Add(sBase)
        Next
        ' Blocs de pseudo-champs du module OBSERVATIONS.
        For Each r As DataRow In tAllTrig.Select("T_FORM = 'OBSE' AND T_TRIGVAL = '-1'")
            sBase = SnN(r("T_LIST"))
            ' Only "O¤" lists from the general OBSE triggers are offered, skipping those the
            ' superprotocol already has and any already in the combo.
            If sBase Like "O¤*" And Not spLists.Contains(sBase & "_" & s) And Not CboLDsNew.Items.Contains(sBase) Then CboLDsNew.Items.Add(sBase)
        Next
        FraUpdate.Visible = True
        FraUpdate.BringToFront()
    End Sub

    Private Sub CmdDescUpdate_Click(sender As Object, e As EventArgs) Handles CmdDescUpdate.Click
        Dim s As String = "ZZZ" & vSPcole
        Dim sRes As String
        If Trim(TxtDesc.Text) = "" Then
            MakeItBlink(Me, TxtDesc, "La description courte ne peut pas être vide")
            Exit Sub
        End If
        ' Only the name and the last-change fields of the protocol choice change. Its code and
        ' list stay the same.
        sRes = ActionNonQueryP(dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_NOM = ?, CHOI_LMOD_DATH = ?, CHOI_LMOD_USER_ID = ? WHERE CHOI_ABBR = ? AND CHOI_LIST_ID = ?",
                               TxtDesc.Text, Now, myUserID, s, "PCOLE_" & s)
        If sRes <> "" Then MsgBox("L'opération a échoué ! " & sRes, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = "Description du superprotocole " & vSPcole & " modifiée"
        ConfReload()
    End Sub

    ''' <summary>
    ''' Liste propre (choix copiés de la liste générale) ou bloc de pseudo-champs propre (vide) du
    ''' superprotocole, et déclenchements correspondants des boîtes d'OBSERVATIONS.
    ''' </summary>
    Private Sub CmdListCreate_Click(sender As Object, e As EventArgs) Handles CmdListCreate.Click, CmdLDCreate.Click
        ' One handler serves both buttons. The sender decides which combo gives the base list.
        Dim sBase As String = If(sender Is CmdLDCreate, CboLDsNew.Text, CboListsNew.Text)
        Dim s As String = "ZZZ" & vSPcole
        Dim sList As String = sBase & "_" & s
        Dim sErr As String
        If sBase = "" Then Exit Sub
        Try
            MouseWait()
            sErr = ListAdd(sList, "", sBase)
            ' Each general OBSERVATIONS trigger using the base list is copied as a row for case s
            ' that points to the new list. T_LAYOUT is not copied.
            For Each r As DataRow In tAllTrig.Select("T_FORM = 'OBSE' AND T_TRIGVAL = '-1' AND T_LIST = " & SON(sBase))
                sErr &= ActionNonQueryP(dbMain, "INSERT INTO SYS_TRIG (T_FORM,T_CONTROL,T_LIST,T_CAPTION,T_TOOLTIP,T_MANDAT,T_DEFAULT,T_INVIS,T_DISABL,T_EVENT,T_TRIGVAL,T_TRIGOBJ) VALUES ('OBSE',?,?,?,?,?,?,?,?,?,?,?)",
                                        r("T_CONTROL"), sList, r("T_CAPTION"), r("T_TOOLTIP"), r("T_MANDAT"), r("T_DEFAULT"), r("T_INVIS"), r("T_DISABL"), r("T_EVENT"), s, r("T_TRIGOBJ"))
            Next
            ConfReload()
            MouseBack()
            If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = "Liste " & sList & " créée pour le superprotocole " & vSPcole
            ' Clicking Modifier again refreshes the FraUpdate combos, so the new list moves from
            ' the creation combo to the existing lists.
            CmdSPcoleUpdate.PerformClick()
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmCONF CmdListCreate", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdListCreate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Les choix d'une liste propre se modifient dans le module CHOIX.
    ''' </summary>
    Private Sub CmdListUpdate_Click(sender As Object, e As EventArgs) Handles CmdListUpdate.Click, CmdLDUpdate.Click
        Dim sList As String = If(sender Is CmdLDUpdate, CboLDs.Text, CboLists.Text)
        If sList = "" Then Exit Sub
        ' Nothing is edited here. The message names the list, and the CHOIX module is opened.
        TxtMsg.Text = "Module CHOIX : sélectionner la liste " & sList & " (" & ChoiListName(sList) & ") pour en modifier les choix"
        fMDI.TooChoi.PerformClick()
    End Sub

    ''' <summary>
    ''' Taxons propres du superprotocole : fichier texte d'un taxon par ligne (identifiant ou nom
    ''' latin en première colonne), vérifié contre le référentiel ; les taxons reconnus remplacent
    ''' ceux du superprotocole (OBVEVIO_PCOL), les autres sont signalés.
    ''' </summary>
    Private Sub CmdTaxoFileOpen_Click(sender As Object, e As EventArgs) Handles CmdTaxoFileOpen.Click
        Dim sErr As String = ""
        Dim sUnknown As String = ""
        Dim sVal As String
        Dim i, n As Integer
        Dim done As New HashSet(Of Integer)
        With DiaOpen
            .Title = "Fichier des taxons du superprotocole " & vSPcole
            .Filter = "Fichiers texte (*.txt)|*.txt"
            .FileName = ""
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            confImportFile = .FileName
        End With
        Try
            MouseWait()
            ' The whole taxon list is replaced, and the old rows are deleted even if no line of
            ' the file is then recognised.
            sErr = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_PCOL WHERE PCOL_FORMUL = ?", vSPcole)
            For Each sLine As String In File.ReadAllLines(confImportFile, Encoding.UTF8)
                ' Only the first tab-separated column is read, and blank values are skipped.
                sVal = Trim(Split(sLine, vbTab)(0))
                If sVal = "" Then Continue For
                ' A number is looked up as an ID, and any other value as a Latin name ignoring
                ' case. lAllTaxoId, lAllTaxoLatin and lAllTaxoVernacul must stay aligned, because
                ' the index found is used in all three.
                If IsNumeric(sVal) Then i = lAllTaxoId.IndexOf(CInt(Val(sVal))) Else i = lAllTaxoLatin.FindIndex(Function(x) String.Equals(x, sVal, StringComparison.OrdinalIgnoreCase))
                If i < 0 Then
                    sUnknown &= sVal & vbCrLf
                    Continue For
                End If
                ' The HashSet drops repeats, so a taxon given once by ID and once by Latin name
                ' gets a single row.
                If Not done.Add(lAllTaxoId(i)) Then Continue For
                ' PCOL_SEQ is the order in the file, starting at 1. TaxoInitialize sorts a
                ' superprotocol's taxa by PCOL_SEQ. PCOL_FORMUL holds the bare name, without
                ' "ZZZ".
                n += 1
                sErr &= ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_PCOL (PCOL_FORMUL,PCOL_TAXO_ID,PCOL_SEQ,PCOL_TAXO_LATIN_C,PCOL_TAXO_VERNACUL) VALUES (?,?,?,?,?)",
                                        vSPcole, lAllTaxoId(i), n, lAllTaxoLatin(i), lAllTaxoVernacul(i))
            Next
            MouseBack()
            If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
            TxtMsg.Text = n.ToString & " taxons enregistrés pour le superprotocole " & vSPcole
            If sUnknown <> "" Then MsgBox("Taxons non reconnus dans le référentiel :" & vbCrLf & sUnknown, MsgBoxStyle.Exclamation, "TAXONS DU SUPERPROTOCOLE")
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmCONF CmdTaxoFileOpen", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdTaxoFileOpen : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Éradique le superprotocole (déclenchements, listes et choix propres, taxons), sauf s'il est
    ''' utilisé par des observations.
    ''' </summary>
    Private Sub CmdSPcoleKill_Click(sender As Object, e As EventArgs) Handles CmdSPcoleKill.Click
        Dim sName As String = CboSPcole.Text
        Dim s As String = "ZZZ" & sName
        Dim sIn, sErr, n As String
        Dim lists As List(Of String)
        If sName = "" Then Exit Sub
        lists = SPcoleLists(s)
        ' With no own lists, one empty value keeps "IN (?)" valid SQL while matching no list.
        If lists.Count = 0 Then lists.Add("")
        sIn = String.Join(",", lists.Select(Function(x) "?"))
        ' Counts observations whose protocol choice lies in any of the superprotocol's own lists.
        n = ActionScalarP(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE WHERE OBSE_PCOLE_CHOI_ID IN (SELECT CHOI_ID FROM OBVEVIO_CHOI WHERE CHOI_LIST_ID IN (" & sIn & "))", lists.ToArray())
        If Val(n) > 0 Then
            MsgBox(n & " observation(s) utilisent le superprotocole " & sName & " : suppression impossible.", MsgBoxStyle.Exclamation, "SUPPRESSION")
            Exit Sub
        End If
        If MsgBox("Supprimer définitivement le superprotocole " & sName & " (réglages, listes propres, taxons) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SUPPRESSION") <> MsgBoxResult.Yes Then Exit Sub
        MouseWait()
        ' Triggers are matched by the "ZZZ" code and taxa by the bare name. The choices go before
        ' their lists.
        sErr = ActionNonQueryP(dbMain, "DELETE FROM SYS_TRIG WHERE T_TRIGVAL = ?", s)
        sErr &= ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_CHOI WHERE CHOI_LIST_ID IN (" & sIn & ")", lists.ToArray())
        sErr &= ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_LIST WHERE LIST_ID IN (" & sIn & ")", lists.ToArray())
        sErr &= ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_PCOL WHERE PCOL_FORMUL = ?", sName)
        ConfReload()
        MouseBack()
        If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = "Superprotocole " & sName & " supprimé"
        CboSPcole.Text = ""
    End Sub

    ''' <summary>
    ''' Exporte le superprotocole sName (listes, choix, déclenchements, taxons) dans un fichier,
    ''' sous le nom sNewName (CLON) ou le sien (EXPO).
    ''' </summary>
    Private Sub SPcoleExport(sName As String, sNewName As String)
        Dim s As String = "ZZZ" & sName
        Dim tList, tChoi, tTrig, tPcol As New DataTable
        Dim sIn, sErr As String
        Dim lists As List(Of String)
        With DiaSave
            .Title = "Exporter le superprotocole " & sName
            .Filter = "Fichiers texte (*.txt)|*.txt"
            .FileName = "Zentadex_Superprotocole_" & sNewName & ".txt"
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            confExportFile = .FileName
        End With
        lists = SPcoleLists(s)
        ' The same empty-value device keeps the IN lists valid when the superprotocol has no
        ' lists.
        If lists.Count = 0 Then lists.Add("")
        sIn = String.Join(",", lists.Select(Function(x) "?"))
        sErr = ActionMakeDataTableP(dbMain, tList, "SELECT LIST_ID,LIST_NOM,LIST_COMMENT FROM OBVEVIO_LIST WHERE LIST_ID IN (" & sIn & ") ORDER BY LIST_ID", lists.ToArray())
        sErr &= ActionMakeDataTableP(dbMain, tChoi, "SELECT CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR,CHOI_DETAIL,CHOI_FACT,CHOI_SEQU_L,CHOI_PROG,CHOI_COMMENT FROM OBVEVIO_CHOI WHERE CHOI_LIST_ID IN (" & sIn & ") ORDER BY CHOI_LIST_ID", lists.ToArray())
        sErr &= ActionMakeDataTableP(dbMain, tTrig, "SELECT " & ColSeqAll("TRIG") & " FROM SYS_TRIG WHERE T_TRIGVAL = ? ORDER BY T_FORM,T_CONTROL", s)
        sErr &= ActionMakeDataTableP(dbMain, tPcol, "SELECT PCOL_FORMUL,PCOL_TAXO_ID,PCOL_SEQ,PCOL_TAXO_LATIN_C,PCOL_TAXO_VERNACUL FROM OBVEVIO_PCOL WHERE PCOL_FORMUL = ? ORDER BY PCOL_SEQ", sName)
        ' The table names become the "#" lines of the file, and ConfInsert later inserts each
        ' table into the table of that name.
        tList.TableName = "OBVEVIO_LIST" : tChoi.TableName = "OBVEVIO_CHOI" : tTrig.TableName = "SYS_TRIG" : tPcol.TableName = "OBVEVIO_PCOL"
        ' The title is "SUPERPROTOCOLE", foi and the new name. Passing both names makes ConfWrite
        ' rename the "ZZZ" values.
        If sErr = "" Then sErr = ConfWrite(confExportFile, "SUPERPROTOCOLE" & foi & sNewName, {tList, tChoi, tTrig, tPcol}, sName, sNewName)
        If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = "Superprotocole " & sName & " exporté dans " & confExportFile
    End Sub

    ''' <summary>
    ''' Crée dans la base le superprotocole d'un fichier exporté, s'il n'y existe pas déjà.
    ''' </summary>
    Private Sub SPcoleImport(sFile As String)
        Dim sTitle As String = ""
        Dim sErr As String
        Dim tabs As List(Of DataTable)
        Try
            tabs = ConfRead(sFile, sTitle)
            ' The title's first field gives the kind and its second the name. The name must pass
            ' SPcoleNameError, so an existing superprotocol is never overwritten by an import.
            If Split(sTitle, foi)(0) <> "SUPERPROTOCOLE" Then
                MsgBox("Ce fichier n'est pas un superprotocole exporté : " & sFile, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            sErr = SPcoleNameError(Split(sTitle, foi)(1))
            If sErr <> "" Then
                MsgBox(sErr, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            MouseWait()
            sErr = ""
            For Each t As DataTable In tabs
                ' Tables are inserted in file order, which for an export is lists, choices,
                ' triggers, then taxa.
                sErr &= ConfInsert(t)
            Next
            ConfReload()
            MouseBack()
            If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = "Superprotocole " & Split(sTitle, foi)(1) & " importé"
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmCONF SPcoleImport", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans SPcoleImport : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

#Region "Importer / exporter une configuration"

    Private Function ConfFormCode() As String
        Dim i As Integer = Array.IndexOf(modNames, CboForm.Text)
        ' Text that is not a listed name passes through as typed, so "OBSE" stays "OBSE".
        Return If(i < 0, CboForm.Text, modCodes(i))
    End Function

    Private Function ConfTrigCode() As String
        Dim i As Integer = Array.IndexOf(guTrigvalLibel, CboTrigVal.Text)
        ' Labels become codes by index, as in CmdNext. Any other text is used unchanged.
        Return If(i > -1 And i < guTrigval.Length, guTrigval(i), CboTrigVal.Text)
    End Function

    ''' <summary>
    ''' Nom de fichier proposé et nombre de réglages de la configuration choisie (module ×
    ''' supergroupe ou superprotocole).
    ''' </summary>
    Private Sub CboForm_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboForm.SelectedIndexChanged, CboTrigVal.SelectedIndexChanged
        ' This runs only on tab 3, and only once tAllTrig has been loaded.
        If tAllTrig Is Nothing Or TabForm.SelectedIndex <> 3 Then Exit Sub
        confExportFile = "Zentadex_Configuration_" & ConfFormCode() & "_" & ConfTrigCode() & ".txt"
        ' The count comes from the in-memory tAllTrig, without the '$ANNUL' rows.
        TxtMsg.Text = tAllTrig.Select("T_FORM = " & SON(ConfFormCode()) & " AND T_TRIGVAL = " & SON(ConfTrigCode())).Length.ToString & " réglage(s) pour " & CboForm.Text & " / " & CboTrigVal.Text
    End Sub

    Private Sub CmdExport_Click(sender As Object, e As EventArgs) Handles CmdExport.Click
        Dim tTrig As New DataTable
        Dim sErr As String
        With DiaSave
            .Title = "Enregistrer la configuration"
            .Filter = "Fichiers texte (*.txt)|*.txt"
            .FileName = confExportFile
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            confExportFile = .FileName
        End With
        ' The rows are read from SYS_TRIG itself, without the '$ANNUL' filter, so the exported
        ' count can differ from the count shown.
        sErr = ActionMakeDataTableP(dbMain, tTrig, "SELECT " & ColSeqAll("TRIG") & " FROM SYS_TRIG WHERE T_FORM = ? AND T_TRIGVAL = ? ORDER BY T_CONTROL", ConfFormCode(), ConfTrigCode())
        tTrig.TableName = "SYS_TRIG"
        ' The title is "CONFIGURATION", foi, the module code, foi and the case code. No renaming
        ' is done.
        If sErr = "" Then sErr = ConfWrite(confExportFile, "CONFIGURATION" & foi & ConfFormCode() & foi & ConfTrigCode(), {tTrig}, "", "")
        If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = tTrig.Rows.Count.ToString & " réglage(s) enregistré(s) dans " & confExportFile
    End Sub

    ''' <summary>
    ''' Les réglages du fichier remplacent ceux de même module, boîte et cas.
    ''' </summary>
    Private Sub CmdImport_Click(sender As Object, e As EventArgs) Handles CmdImport.Click
        Dim sTitle As String = ""
        Dim sErr As String = ""
        Dim tabs As List(Of DataTable)
        With DiaOpen
            .Title = "Importer une configuration"
            .Filter = "Fichiers texte (*.txt)|*.txt"
            .FileName = ""
            If .ShowDialog() <> DialogResult.OK Then Exit Sub
            confImportFile = .FileName
        End With
        Try
            tabs = ConfRead(confImportFile, sTitle)
            If Split(sTitle, foi)(0) <> "CONFIGURATION" Then
                MsgBox("Ce fichier n'est pas une configuration exportée : " & confImportFile, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            MouseWait()
            ' Each key in the file is deleted before the rows are inserted, which replaces
            ' existing settings. Only the file's first table is used, and a file with no "#"
            ' section makes tabs(0) throw into the Catch.
            For Each r As DataRow In tabs(0).Rows
                sErr &= ActionNonQueryP(dbMain, "DELETE FROM SYS_TRIG WHERE T_FORM = ? AND T_CONTROL = ? AND T_TRIGVAL = ?", r("T_FORM"), r("T_CONTROL"), r("T_TRIGVAL"))
            Next
            sErr &= ConfInsert(tabs(0))
            ConfReload()
            MouseBack()
            If sErr <> "" Then MsgBox("L'opération a échoué ! " & sErr, MsgBoxStyle.Exclamation, "ERREUR") Else TxtMsg.Text = tabs(0).Rows.Count.ToString & " réglage(s) importé(s) de " & confImportFile
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmCONF CmdImport", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans CmdImport : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Fichier de configuration : ligne "ZENTADEX_CONF" + titre, puis pour chaque table une ligne
    ''' "#" + nom, ses colonnes et ses lignes (séparateur foi, fins de ligne en &lt;crlf&gt;). Avec
    ''' sOld, les "ZZZ" + sOld deviennent "ZZZ" + sNew (et le nom de formulaire des taxons).
    ''' </summary>
    Private Function ConfWrite(sFile As String, sTitle As String, tabs As DataTable(), sOld As String, sNew As String) As String
        Dim v As String
        Try
            ' The file is overwritten (append is False) and written in UTF-8.
            Using sw As New StreamWriter(sFile, False, Encoding.UTF8)
                sw.WriteLine("ZENTADEX_CONF" & foi & sTitle)
                For Each t As DataTable In tabs
                    sw.WriteLine("#" & t.TableName)
                    sw.WriteLine(String.Join(foi, t.Columns.Cast(Of DataColumn).Select(Function(c) c.ColumnName)))
                    For Each r As DataRow In t.Rows
                        sw.WriteLine(String.Join(foi, t.Columns.Cast(Of DataColumn).Select(Function(c)
                                                                                               ' vbCrLf is replaced before vbLf, so "a" & vbCrLf &
                                                                                               ' "b" gives "a<crlf>b" rather than leaving a stray
                                                                                               ' vbCr.
                                                                                               v = Replace(Replace(SnN(r(c)), vbCrLf, "<crlf>"), vbLf, "<crlf>")
                                                                                               ' Renaming: with sOld "OIS" and sNew "OIS2",
                                                                                               ' "LIST_ZZZOIS" becomes "LIST_ZZZOIS2".
                                                                                               If sOld <> "" Then v = Replace(v, "ZZZ" & sOld, "ZZZ" & sNew)
                                                                                               ' PCOL_FORMUL holds the bare name, with no "ZZZ", so
                                                                                               ' its whole value is replaced by sNew.
                                                                                               If sOld <> "" And c.ColumnName = "PCOL_FORMUL" Then v = sNew
                                                                                               Return v
                                                                                           End Function)))
                    Next
                Next
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    Private Function ConfRead(sFile As String, ByRef sTitle As String) As List(Of DataTable)
        Dim tabs As New List(Of DataTable)
        Dim t As DataTable = Nothing
        Dim sVals() As String
        Dim lines() As String = File.ReadAllLines(sFile, Encoding.UTF8)
        sTitle = ""
        ' A file without the header yields no tables and an empty title, which both callers
        ' reject.
        If lines.Length = 0 OrElse Not lines(0).StartsWith("ZENTADEX_CONF" & foi) Then Return tabs
        ' Skips the 13-character prefix and one separator character.
        sTitle = Mid(lines(0), Len("ZENTADEX_CONF") + 2)
        For i As Integer = 1 To lines.Length - 1
            ' A "#" line opens a table, and the next line holds its columns. The i += 1 skips that
            ' column line, and every column is a String.
            If lines(i).StartsWith("#") Then
                t = New DataTable(Mid(lines(i), 2))
                For Each sCol As String In Split(lines(i + 1), foi)
                    t.Columns.Add(sCol)
                Next
                tabs.Add(t)
                i += 1
            ElseIf t IsNot Nothing Then
                sVals = Split(lines(i).Replace("<crlf>", vbCrLf), foi)
                ' "<crlf>" becomes vbCrLf again. Fields beyond the column count are dropped.
                t.Rows.Add(sVals.Take(t.Columns.Count).Cast(Of Object).ToArray)
            End If
        Next
        Return tabs
    End Function

    ''' <summary>
    ''' Insère les lignes de t dans la table de même nom (types des colonnes d'après
    ''' TypeOfColumn ; les &lt;br&gt; des canevas restent tels quels).
    ''' </summary>
    Private Function ConfInsert(t As DataTable) As String
        Dim sErr As String = ""
        Dim sTyp As New List(Of String)
        ' Each column's type comes from TypeOfColumn on its name, and the string at position k is
        ' converted with the type at the same position.
        For Each c As DataColumn In t.Columns
            sTyp.Add(TypeOfColumn(c.ColumnName))
        Next
        For Each r As DataRow In t.Rows
            ' The table and column names come from the file's "#" and header lines, with one "?"
            ' per column.
            sErr &= ActionNonQueryP(dbMain, "INSERT INTO " & t.TableName & " (" & ListOfColumns(t) & ") VALUES (" & String.Join(",", sTyp.Select(Function(x) "?")) & ")",
                                    t.Columns.Cast(Of DataColumn).Select(Function(c, k) ValueOfType(SnN(r(c)), sTyp(k))).ToArray())
        Next
        Return sErr
    End Function

#End Region

End Class
