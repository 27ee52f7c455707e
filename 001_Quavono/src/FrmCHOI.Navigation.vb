' Handles record navigation, display and marking for the choice-list form. DatNameReposition is
' the hub that the first/previous/next/last buttons and a combo selection all lead into. It loads
' the row at a dvName index into currentRec and the current* fields, sets edit and add rights, and
' relabels the detail controls for the kind of list shown. The shared blockedEvent flag is raised
' around each change of DboName.SelectedIndex made by code, so its change handler does not
' reposition a second time; currentRix and maxRix hold the position. Marq writes or removes
' per-user rows in SYS_MARQ, numbered by the iMarking/iMarked counters, while the list and
' plus/minus handlers resize and swap panels and restore the saved geometry afterwards.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports C1.Win.C1List
Imports C1.Win.C1SuperTooltip
Imports System.ComponentModel

Partial Public Class FrmCHOI
    Inherits System.Windows.Forms.Form

    '------------------------------------------------------------------------------------------
    Public Sub DatNameReposition(rowIndex As Integer) 'rowIndex is relative to dvName 
        Dim listcol As String
        Dim fields As String
        Dim field As String
        Dim strErr As String
        Dim dr As DataRow = Nothing
        Dim dv As DataView = Nothing

        ' Loads the row at rowIndex of dvName and refreshes buttons, labels and tooltips from it;
        ' currentRix is set first, even if the index proves out of range below, so the move
        ' buttons keep counting from the requested position.
        currentRix = rowIndex
        Try
            field = ""
            ' Edit and add start enabled and are then narrowed step by step: the E and A letters
            ' in OK_Choi, a non-empty CHOI_PROG, then the P and G rules below, and finally
            ' baseType D, each later step overriding the earlier ones.
            CmdEdit.Enabled = True
            CmdAddNew.Enabled = True
            If InStr(OK_Choi, "E") = 0 Or tName.Rows.Count = 0 Then CmdEdit.Enabled = False
            If InStr(OK_Choi, "A") = 0 Then CmdAddNew.Enabled = False
            If tName.Rows.Count > 0 Then
                ' An index past the last row of tName leaves the form untouched and skips
                ' everything else, including the label and tooltip refresh.
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                dr = dvName.Item(rowIndex).Row
                currentRec = dr
                ' A record with anything in CHOI_PROG is locked against editing; TxtProg, drawn in
                ' red further down, is where that reason is read.
                If SnN(dr("CHOI_PROG")) <> "" Then
                    CmdEdit.Enabled = False
                End If
            End If

            ' With an empty table dr is still Nothing here, so GenerateReposition gets no row, the
            ' whole next block is skipped and field stays empty.
            GenerateReposition(Me, Fra0, Stt, dr, dv)

            If dr IsNot Nothing Then
                currentid = LnN(dr(tabRad & "_ID"))
                currentName = SnN(dr(nameField))
                currentCateg = SnN(dr("CHOI_LIST_ID"))
                currentLmodDath = DnN(dr(tabRad & "_LMOD_DATH"))
                ' With P, only the creator (CHOI_CREA_USER_ID equal to myUserID) may edit; with G
                ' the test is Colleague instead, and since it runs second it alone decides when
                ' both letters are present. Either one re-enables Edit even when CHOI_PROG locked
                ' it above.
                If InStr(OK_Choi, "P") > 0 Then
                    If SnN(dr("CHOI_CREA_USER_ID")) = myUserID Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                If InStr(OK_Choi, "G") > 0 Then
                    If Colleague(SnN(dr("CHOI_CREA_USER_ID")), myUserID) Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                '(1) search for fields
                Dim tFIE As New DataTable
                ' Reads D_FIELD for the trigger rows of this record's list, joining SYS_TRIG to
                ' SYS_DESC on the control and keeping rows whose form matches; an empty strErr is
                ' taken as success.
                strErr = ActionMakeDataTable(dbMain, tFIE, "D_FIELD", "SYS_TRIG LEFT JOIN SYS_DESC ON SYS_TRIG.T_CONTROL = SYS_DESC.D_CONTROL",
                    "T_FORM = D_FORM AND T_LIST = " & SON(currentCateg, False), "", 0, False, True)
                If strErr = "" And tFIE.Rows.Count > 0 Then 'continue only if the form has fields in SYS_TRIG
                    listcol = ""
                    For i = 0 To tFIE.Rows.Count - 1
                        fields = SnN(tFIE.Rows(i)("D_FIELD"))
                        ' Only the first subfield of each D_FIELD value is used. A name ending in
                        ' _CHOI_ID loses its last three characters, so OBS_ETAT_CHOI_ID becomes
                        ' OBS_ETAT_CHOI.
                        field = SubField(fields, 0)
                        If LikeString(field, "*_CHOI_ID", CompareMethod.Binary) Then
                            field = Mid(field, 1, Len(field) - 3)
                        End If
                        listcol = listcol & field & ", "
                    Next
                    ' Drops the trailing comma and space, so "A, B, " becomes "A, B". The result
                    ' is what TxtCol shows at the end, unless the pseudo-field branch replaces it.
                    If listcol <> "" Then
                        field = Mid(listcol, 1, Len(listcol) - 2)
                    End If
                End If
            End If

            ' The position shown is one-based: row index 4 displays 5, while an empty list forces
            ' 0.
            LblNo.Text = (rowIndex + 1).ToString

            If LblCount.Text = "0" Then LblNo.Text = "0"
            ' Keeps the frame height reached after GenerateReposition; the timer tick reapplies it
            ' once, then switches itself off.
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True

            Me.TxtProg.ForeColor = Color.Red
            If baseType = "D" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If

            ' From here listcol holds the list code in TxtList, not the field list built above,
            ' and the label branches below key on its pattern.
            listcol = TxtList.Text
            ' Defaults are written on every call so the captions of a previously shown special
            ' list do not linger; each matching branch below overrides some of them, and a later
            ' branch wins over an earlier one when a code fits several patterns.
            LblCateg.Text = "Liste"
            LblNom.Text = "Choix dans la liste"
            LblAbbr.Text = "Abréviation"
            LblDetail.Text = "Détails"
            LblFact.Text = "Facteur conversion"
            LblComment.Text = "Commentaire"
            LblCach.Text = "x : désactivé," & vbCrLf & "i : indisponible"
            'tooltips
            Stt.SetToolTip(TxiNom, LblNom.Text)
            Stt.SetToolTip(TxiAbbr, "utilisé dans certains cas, en particulier sites liés à des superprotocoles")
            Stt.SetToolTip(TxiDetail, "non utilisé")
            Stt.SetToolTip(TxiComment, "Commentaire")
            Stt.SetToolTip(TxiFact, "non utilisé")
            Stt.SetToolTip(TxtProg, "Modification interdite pour la raison lue ici")
            If Trim(TxtCommentList.Text) = "" Then TxtCommentList.Text = "LISTE DE CHOIX"

            If LikeString(listcol, "*COMMUN*", CompareMethod.Binary) Then
                LblNom.Text = "Nom et code INSEE"
                LblAbbr.Text = "Code INSEE"
                LblDetail.Text = "Départ./région"
                LblFact.Text = "Latitude Long."
                LblCach.Text = "x pour désactiver"
                TxtCommentList.Text = "LISTE DES COMMUNES"
                'tooltips
                Stt.SetToolTip(TxiNom, LblNom.Text)
                Stt.SetToolTip(TxiAbbr, LblAbbr.Text)
                Stt.SetToolTip(TxiDetail, "Département et région de la commune")
                Stt.SetToolTip(TxiComment, "Commentaire")
                Stt.SetToolTip(TxiFact, "Latitude et longitude moyennes en degrés décimaux (WGS84)")
                Stt.SetToolTip(TxtProg, "Modification interdite pour la raison lue ici")
            End If
            ' Codes starting PCOLE_ZZZ get superprotocol captions; other PCOLE_ codes only set the
            ' two-line disabled/unavailable caption, which is already the default.
            If LikeString(listcol, "PCOLE_*", CompareMethod.Binary) Then
                If LikeString(listcol, "PCOLE_ZZZ*", CompareMethod.Binary) Then
                    LblNom.Text = "Superprotocole"
                    LblAbbr.Text = "Identifiant"
                    LblDetail.Text = "Supergroupe"
                    LblComment.Text = "Vue en tableau"
                    LblCach.Text = "x pour désactiver"
                    TxtCommentList.Text = "SUPERPROTOCOLE"
                    'tooltips
                    Stt.SetToolTip(TxiNom, "Libellé du superprotocole")
                    Stt.SetToolTip(TxiAbbr, "Identifiant mnémonique du superprotocole")
                    Stt.SetToolTip(TxiDetail, "Colonnes standard de la vue en tableau pour le superprotocole")
                    Stt.SetToolTip(TxiComment, "Commentaire")
                    Stt.SetToolTip(TxiFact, LblFact.Text)
                    Stt.SetToolTip(TxtProg, "non utilisé")
                Else
                    LblCach.Text = "x : désactivé," & vbCrLf & "i : indisponible"
                End If
            End If
            ' A second character of ChrW(164) marks a pseudo-field list whose first character
            ' names the target: a code O¤X gives the heading LISTE DE PSEUDO-CHAMPS OBSERVATIONS,
            ' and any other first letter leaves the heading with nothing appended.
            If Mid(listcol, 2, 1) = ChrW(164) Then '164 = ¤
                LblNom.Text = "Pseudo-champ"
                LblAbbr.Text = "Nom informatique"
                LblDetail.Text = ""
                TxiDetail.ReadOnly = True
                LblComment.Text = "Paramètres"
                LblCach.Text = "x pour désactiver"
                ' For pseudo-fields, TxtCol shows the abbreviation text instead of the trigger
                ' field list.
                field = TxiAbbr.Text
                fields = ""
                Select Case Mid(listcol, 1, 1)
                    Case "O" 'observation
                        fields = " OBSERVATIONS"
                    Case "R" 'releve
                        fields = " RELEVES"
                    Case "S" 'station
                        fields = " SITES"
                    Case "G" 'source 
                        fields = " SOURCES"
                    Case "U" 'taxons
                        fields = " TAXONS"
                End Select
                TxtCommentList.Text = "LISTE DE PSEUDO-CHAMPS" & fields
                'tooltips
                Stt.SetToolTip(TxiNom, Stt.GetToolTip(LblLDlibel))
                Stt.SetToolTip(TxiAbbr, Stt.GetToolTip(LblLDmnemo))
                Stt.SetToolTip(TxiDetail, " - ")
                Stt.SetToolTip(TxiComment, "Paramètres du pseudo-champ : voir aide pour les détails")
                Stt.SetToolTip(TxiFact, LblFact.Text)
                Stt.SetToolTip(TxtProg, "non utilisé")
            End If

            ' The pattern *RAN* matches any code containing RAN anywhere, so it also applies, and
            ' overrides, after an earlier branch when a code fits both.
            If LikeString(listcol, "*RAN*", CompareMethod.Binary) Then
                LblNom.Text = "Rang"
                LblDetail.Text = "Abr. INPN"
                'tooltips
                Stt.SetToolTip(TxiNom, "Rang taxonomique TAXREF")
                Stt.SetToolTip(TxiAbbr, LblAbbr.Text)
                Stt.SetToolTip(TxiDetail, "Abréviation INPN du rang taxonomique TAXREF")
                Stt.SetToolTip(TxiComment, "Commentaire")
                Stt.SetToolTip(TxiFact, LblFact.Text)
                Stt.SetToolTip(TxtProg, "Modification interdite pour la raison lue ici")
            End If
            If LikeString(listcol, "RNFCOD*", CompareMethod.Binary) Then
                LblNom.Text = "Nom"
                LblAbbr.Text = "Code RNF"
                LblFact.Text = "Latitude Long."
                'tooltips
                Stt.SetToolTip(TxiNom, LblNom.Text)
                Stt.SetToolTip(TxiAbbr, LblAbbr.Text)
                Stt.SetToolTip(TxiDetail, LblDetail.Text)
                Stt.SetToolTip(TxiComment, "Commentaire")
                Stt.SetToolTip(TxiFact, "Latitude et longitude moyennes en degrés décimaux (WGS84)")
                Stt.SetToolTip(TxtProg, "Modification interdite pour la raison lue ici")
            End If


            ' Exact match only; TAXO followed by anything else is not caught here.
            If listcol = "TAXO" Then
                LblNom.Text = "Groupe"
                LblAbbr.Text = "Code supergroupe"
                TxtCommentList.Text = "LISTE DES GROUPES TAXONOMIQUES"
                'tooltips
                Stt.SetToolTip(TxiNom, LblNom.Text)
                Stt.SetToolTip(TxiAbbr, LblAbbr.Text)
                Stt.SetToolTip(TxiDetail, LblDetail.Text)
                Stt.SetToolTip(TxiComment, "Commentaire")
                Stt.SetToolTip(TxiFact, LblFact.Text)
                Stt.SetToolTip(TxtProg, "Modification interdite pour la raison lue ici")
            End If
            ' Each list and comment box gets its own full text as its tooltip.
            Stt.SetToolTip(TxtList, TxtList.Text)
            Stt.SetToolTip(TxtCommentList, TxtCommentList.Text)

            TxtCol.Text = field
            Stt.SetToolTip(TxiCach, "")
            ' The table view is refreshed only when it is open and was opened for this same table
            ' prefix.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then
                fTTMP.TTMPReposition()
            End If
        Catch ex As Exception
            ' Errors go through ErrExplain and a message box; the stack trace is appended only in
            ' debug mode.
            exMsg = ErrExplain("FrmCHOI DaNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Sub

    '====================================================================================
    Private Sub TimFra0_Tick(sender As Object, e As EventArgs) Handles TimFra0.Tick
        ' One-shot: the timer is disabled before restoring the height saved in DatNameReposition.
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height
    End Sub
    '====================================================================================
    Private Sub CmdBack_Click(sender As System.Object, e As System.EventArgs) Handles CmdBack.Click
        Dim result As DialogResult
        Dim msge As String
        Dim buttonss As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim iconp As MessageBoxIcon = MessageBoxIcon.Exclamation

        Try
            ' Raised during Initialize so changes it makes to DboName do not trigger
            ' DboName_Changed.
            blockedEvent = True
            ' Only in EDIT or ADDNEW mode is the user asked; Button2 (No) is the default, so
            ' pressing Enter keeps the input. In any other mode the form reinitialises without
            ' asking.
            If flag = "EDIT" Or flag = "ADDNEW" Then
                msge = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                result = MessageBox.Show(msge, "AVERTISSEMENT", buttonss, iconp, MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    Initialize()
                End If
            Else
                Initialize()
            End If

            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI CmdBack_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Sub
    '====================================================================================
    Private Sub DboName_Changed(sender As Object, e As EventArgs) Handles DboName.SelectedValueChanged
        ' Ignores selections made by code while blockedEvent is up, and raises it itself so nested
        ' selection changes during the reposition are ignored too. The combo index is passed
        ' directly as a dvName index.
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        If Not DboName.SelectedValue = Nothing Then DatNameReposition(DboName.SelectedIndex)
        blockedEvent = False
        MouseBack()
    End Sub
    '====================================================================================
    Private Sub CmdMovFirst_Click(sender As Object, e As EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub
    '====================================================================================
    Private Sub CmdMovPrev_Click(sender As Object, e As EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub
    '====================================================================================
    Private Sub CmdMovNext_Click(sender As Object, e As EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub
    '====================================================================================
    Private Sub CmdMovLast_Click(sender As Object, e As EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub
    '====================================================================================
    Private Sub CmdMovFirstClick()
        MouseWait()

        ' Each move button repositions first, then sets DboName.SelectedIndex with blockedEvent
        ' raised, so the combo follows without calling DatNameReposition again.
        blockedEvent = True
        currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    '====================================================================================
    Private Sub CmdMovPrevClick()
        MouseWait()

        blockedEvent = True
        currentRix = currentRix - 1
        ' Clamps at the first row: from index 0, Prev stays at 0.
        If currentRix < 0 Then currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    '====================================================================================
    Private Sub CmdMovNextClick()
        MouseWait()

        blockedEvent = True
        currentRix = currentRix + 1
        ' Clamps at maxRix: with maxRix 9 and index 9, Next stays at 9.
        If currentRix > maxRix Then currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    '====================================================================================
    Private Sub CmdMovLastClick()
        MouseWait()
        blockedEvent = True
        currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()

    End Sub
    '====================================================================================
    Private Sub CmdTtemp_Click(sender As Object, e As EventArgs) Handles CmdTtemp.Click
        CmdTtempClick()
    End Sub
    '====================================================================================
    Private Sub CmdTtempClick()
        ' Only one table view is kept: any open one is closed and replaced.
        If fTTMP IsNot Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        ' gTTMPRad and gTTMPSel are set before the form is created and shown; gTTMPSel takes what
        ' LastBracketPair returns for the extraction combo text. DatNameReposition later compares
        ' gTTMPRad with tabRad to decide whether to refresh this view.
        gTTMPRad = tabRad
        gTTMPSel = LastBracketPair(CboExtract.Text)
        fTTMP = New FrmTTMP
        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE CHOIX"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()
    End Sub
    '====================================================================================
    Private Sub CmdList_Click(sender As Object, e As EventArgs) Handles CmdList.Click
        ' Scales design pixel sizes by scaleF, rounding with CInt: with scaleF 1.25, 350 becomes
        ' 437.5 and rounds to 438.
        Dim fCol As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)

        MouseWait()
        ' Position and height are saved for CmdListBack_Click; width is not, because going back
        ' reapplies a width through the plus/minus layout.
        prevLeft = Left
        prevTop = Top
        prevHeight = Height
        Left = 0
        Top = 0
        Width = 741
        Height = fMDI.Height - 120
        With FraList
            .Left = 6
            .Top = 25
            .Width = Width - 12
            .Height = Height - 31
            .BringToFront()
        End With
        With TxtInput
            .Left = 0
            .Top = 12
            .Width = 350
        End With
        With DblList
            .Left = 0
            .Top = 36
            .Width = FraList.Width
            .Height = FraList.Height - 36
            .Caption = ""
            .ColumnHeaders = False
            .DeadAreaBackColor = Color.LightYellow
            .SelectionMode = SelectionModeEnum.SingleExtended
            .DisplayMember = nameField
            Dim dcc As C1DisplayColumnCollection = DblList.Splits(0).DisplayColumns
            For Each dc As C1DisplayColumn In dcc
                ' Only columns that IsAmong accepts against CHOI_NOM§ stay visible, fixed-size and
                ' left-aligned; the name column is then set to 350 scaled pixels.
                If Not IsAmong(dc.Name, "CHOI_NOM§") Then
                    dc.Visible = False
                Else
                    dc.Visible = True
                    dc.AllowSizing = False
                    dc.Style.HorizontalAlignment = AlignHorzEnum.Near
                    dc.Style.BackColor = Color.LightYellow
                End If
            Next
            dcc(nameField).Width = fCol.Invoke(350)
            dcc(nameField).Style.BackColor = Color.LightYellow

            .HoldFields()
            .BringToFront()
        End With
        ' The list command panel is moved into FraList and pinned near its right edge, 16 pixels
        ' in.
        FraCmdList.Parent = FraList
        With FraCmdList
            .Left = FraList.Width - FraCmdList.Width - 16
            .Top = 0
            .BringToFront()
        End With
        PicClose.Left = Me.Width - 25

        ' The list panel replaces the pad and command controls, which CmdListBack_Click makes
        ' visible again.
        FraList.Visible = True
        FraPad.Visible = False
        TziCommand.Visible = False
        LziCommand.Visible = False
        MouseBack()
    End Sub
    Private Sub TxtInput_TextChanged(sender As Object, e As EventArgs) Handles TxtInput.TextChanged
        ' Moves the list to the row FindString returns for the typed text, then deselects the item
        ' at SelectedIndex.
        DblList.Bookmark = DblList.FindString(TxtInput.Text)
        DblList.SetSelected(DblList.SelectedIndex, False)
    End Sub
    '====================================================================================
    Private Sub CmdListMarq_Click(sender As Object, e As EventArgs) Handles CmdListMarq.Click
        Dim i As Integer
        Dim iSelRec As Integer
        Dim iRec As Integer

        ' Marks every selected row by its CHOI_ID, read as text and converted with Val. Marq runs
        ' silently and without unmarking, so rows already marked keep their mark; new marks number
        ' on from the current iMarking, and iMarked is not updated here.
        For i = 0 To DblList.SelectedIndices.Count - 1
            iSelRec = DblList.SelectedIndices(i)
            iRec = Val(DblList.GetItemText(iSelRec, "CHOI_ID"))
            Marq(iRec, True, False)
        Next

    End Sub
    '====================================================================================
    Private Sub CmdListBack_Click(sender As Object, e As EventArgs) Handles CmdListBack.Click
        Left = prevLeft
        Top = prevTop
        Height = prevHeight

        With FraList
            .Visible = False
        End With
        ' Reapplies the layout the form had: a visible CmdPlus means the narrow layout was in use,
        ' so CmdMinusClick rebuilds it, and otherwise CmdPlusClick rebuilds the wide one.
        If CmdPlus.Visible Then
            CmdMinusClick()
        Else
            CmdPlusClick()
        End If
        FraPad.Visible = True
        TziCommand.Visible = True
        LziCommand.Visible = True
    End Sub
    '====================================================================================
    Private Sub CmdMarq_Click(sender As Object, e As EventArgs) Handles CmdMarq.Click
        ' iMarking starts from the last M_SEQ in use so a new mark gets the next one. Example:
        ' iMarked 3 plus a new mark gives 4; iMarked 3 with a removal stays 3.
        iMarking = iMarked
        iUnMarking = 0
        ' With unmarking True the button acts as a toggle: a marked record loses its mark, an
        ' unmarked one gets the next number.
        Marq(currentid, False, True)
        iMarked = iMarking
    End Sub
    '====================================================================================
    Private Sub CmdDeleteMarq_Click(sender As Object, e As EventArgs) Handles CmdDeleteMarq.Click
        ' After the user's marks for this table are deleted, all three counters return to 0, so
        ' the next mark is numbered 1.
        MarqDelete(myUserID, tabRad)
        iMarking = 0
        iUnMarking = 0
        iMarked = 0
        MDIMsg("Les marques ont été effacées", "")
    End Sub
    '====================================================================================
    Private Sub DboName_DoubleClick(sender As Object, e As EventArgs) Handles DboName.DoubleClick
        ' Double-clicking the combo toggles the mark on the current record exactly as CmdMarq
        ' does.
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentid, False, True)
        iMarked = iMarking
    End Sub
    '====================================================================================
    Private Sub Marq(sID As Integer, Optional silentMode As Boolean = False, Optional unmarking As Boolean = True)
        Dim whr As String
        Dim exist As String
        Dim fields As String
        Dim strCode As String
        Dim strErr As String

        MouseWait()
        ' Single quotes in the user ID are doubled; tabRad and sID are inserted as they stand.
        whr = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & tabRad & "' AND M_ID = " & sID & " "
        exist = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", whr, True)
        ' The count comes back as text and only "0" counts as no mark. A new mark stores M_SEQ as
        ' iMarking plus one (iMarking 3 stores 4), with the constant >< in M_BID.
        If exist = "0" Then   'no current mark -> make one
            iMarking = iMarking + 1
            '1 - insert into SYS_MARQ (M_USR, M_TAB, M_BID, M_ID, M_SEQ)
            fields = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            strCode = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) & AFF(SON(CStr(sID), False)) & AFF(SON(iMarking.ToString, False))
            strErr = ActionInsert(dbMain, "SYS_MARQ", "", "", fields, strCode, whr, True)
            If Not silentMode Then MDIMsg("Marquage '" & iMarking & "' effectué pour cet élément ...", "")
        Else
            ' An existing mark is deleted only when unmarking is True; otherwise it is kept and
            ' nothing changes, not even the counters.
            If unmarking Then   'delete current mark 
                'takes effect even in multiselect
                whr = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & tabRad & "' AND M_ID = " & sID & " "
                strErr = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", whr, True)
                iUnMarking = iUnMarking + 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If
        MouseBack()
    End Sub
    '====================================================================================
    Private Sub CmdPlus_Click(sender As Object, e As EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub
    ''' <summary>
    ''' Wide layout: the form grows to 1328 scaled pixels and Fra0 to 12 less, CmdMinus is placed on
    ''' the form, and FraHide shrinks to a 2-pixel strip coloured like the form.
    ''' </summary>
    Private Sub CmdPlusClick()
        Dim fCol As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)

        Me.Width = fCol.Invoke(1328)
        Fra0.Width = Me.Width - fCol.Invoke(12)
        CmdPlus.Visible = False
        CmdMinus.Parent = Me
        CmdMinus.Left = fCol.Invoke(752)
        CmdMinus.Top = fCol.Invoke(50)
        CmdMinus.Visible = True
        FraHide.Width = fCol.Invoke(2)
        FraHide.Left = fCol.Invoke(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()
        ' FraHide2 is shown exactly when Fra0 shows a horizontal scroll bar.
        If Fra0.HorizontalScroll.Visible Then FraHide2.Visible = True Else FraHide2.Visible = False
    End Sub
    '====================================================================================
    Private Sub CmdMinus_Click(sender As Object, e As EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub
    ''' <summary>
    ''' Narrow layout, the reverse of CmdPlusClick: 741 and 655 scaled pixels, with FraHide 74 wide
    ''' and coloured like Fra0.
    ''' </summary>
    Private Sub CmdMinusClick()
        Dim fCol As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)

        Me.Width = fCol.Invoke(741)
        Fra0.Width = fCol.Invoke(655)
        CmdPlus.Visible = True
        CmdMinus.Visible = False
        FraHide.Width = fCol.Invoke(74)
        FraHide.Left = fCol.Invoke(661)
        FraHide.BackColor = Fra0.BackColor
        If Fra0.HorizontalScroll.Visible Then FraHide2.Visible = True Else FraHide2.Visible = False
    End Sub
    '====================================================================================
    Private Sub FrmMe_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        ' Stores the cursor position relative to the form's top-left corner, in screen
        ' coordinates, in X and Y.
        X = Control.MousePosition.X - Me.Location.X
        Y = Control.MousePosition.Y - Me.Location.Y
    End Sub
End Class
