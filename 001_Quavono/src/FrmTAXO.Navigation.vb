' Drives record navigation and the side views of the taxon form: moving through the name list,
' filling the detail panel after a move, and opening a checkbox list and an ancestor tree. The
' move buttons and the name combo all lead into DatNameReposition. FinalReposition fills the
' parent, synonym and protection-status fields from in-memory lists such as lAllTaxoId,
' lAllTaxoLatin, lAllTaxoAsc2 and lAllTaxoProt, which it reads at the same index. The shared flag
' blockedEvent is raised around programmatic selection changes so that the combo's change handler
' does not run again. The list and tree views save the form's left, top and height in prevLeft,
' prevTop and prevHeight, and their back buttons restore them.
Imports C1.Win.C1List
Imports VB = Microsoft.VisualBasic
Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

#Region "Variables"
    '-----
    '
    '
    '-----
    'TREE
    '
    'sert à toutes les positions d'affichage d'une liste déroulante ComboBox en fonction de la taille de la ligne de la liste
    '
    '
#End Region

    ''' <summary>
    ''' Fills the detail fields for currentID after a move. Its BinarySearch calls need lAllTaxoId
    ''' sorted ascending, and each lAllTaxo list must share that order, because one found index is
    ''' used to read all of them. Any exception is shown in a message box and is not passed on.
    ''' </summary>
    Private Sub FinalReposition()
        Try
            Dim MonPere As Integer
            Dim IndexPere As Integer
            Dim Protection As String
            Dim Separ1 As Integer
            Dim Separ2 As Integer
            Dim iTaxo As Integer
            '
            Dim v1 As String
            Dim v2 As String
            Dim v3 As String
            Dim v4 As String
            Dim v5 As String
            Dim v6 As String
            Dim v7 As String
            '
            Dim liste() As String
            Dim j As Integer
            Dim sVia As String
            '
            Dim nInfo As Integer
            '
            CbcProtect.Text = "Non protégé"
            ' The defaults are reset first so that a value from the previous record never remains
            ' when a lookup below finds nothing.
            TxtParent.Text = ""
            '
            MonPere = currentParentID
            ' BinarySearch gives a negative index when currentParentID is absent, and TxtParent
            ' then stays blank.
            IndexPere = lAllTaxoId.BinarySearch(MonPere)
            If IndexPere > -1 Then
                TxtParent.Text = lAllTaxoLatin(IndexPere)
            End If
            '
            If CBool(currentSynonymID = 0) Then
                ' A taxon that is not a synonym counts the synonyms that point at it. The key is
                ' the ID padded to eight digits plus "S", so 42 gives "00000042S", and FindIndexes
                ' puts the matching positions from lAllTaxoAsc2 into lSYN.
                Dim syno As String
                Dim lSYN As New List(Of Integer)
                syno = currentID.ToString("00000000") & "S"
                FindIndexes(lAllTaxoAsc2, syno, lSYN)
                '
                LblNbrSyn.Text = "Possède"
                TxtNbrSyn.Text = CStr(lSYN.Count)
                LblNbrSyn2.Text = "synonyme"
                '
                If lSYN.Count > 0 Then
                    ' CmdSyn is only made visible here, never hidden. The label becomes plural
                    ' from two synonyms upward.
                    CmdSyn.Visible = True
                End If
                If lSYN.Count > 1 Then
                    LblNbrSyn2.Text = "synonymes"
                End If
            Else
                ' For a synonym, the count is taken for the taxon in currentSynonymID, and that
                ' taxon's Latin name also fills TxtSynonym.
                Dim syno As String
                Dim lSYN As New List(Of Integer)
                syno = currentSynonymID.ToString("00000000") & "S"
                FindIndexes(lAllTaxoAsc2, syno, lSYN)
                '
                LblNbrSyn.Text = "Parmi"
                TxtNbrSyn.Text = CStr(lSYN.Count)
                LblNbrSyn2.Text = "synonyme"
                If lSYN.Count > 0 Then
                    CmdSyn.Visible = True
                End If
                If lSYN.Count > 1 Then
                    LblNbrSyn2.Text = "synonymes"
                End If
                '
                TxtSynonym.Text = ""
                iTaxo = lAllTaxoId.BinarySearch(currentSynonymID)
                If iTaxo > -1 Then
                    TxtSynonym.Text = lAllTaxoLatin(iTaxo)
                End If
            End If
            '
            iTaxo = currentID
            '
            With DboProtect
                ' The list is cleared and the colours reset so that a taxon without statuses shows
                ' a plain "Aucun statut" box.
                .Items.Clear()
                .BackColor = Color.White
                .ForeColor = Color.Black
                .Text = "-"
                .Text = "Aucun statut"
                '
                IndexPere = lAllTaxoId.BinarySearch(iTaxo)
                ' Nothing else is filled when the current taxon is missing from lAllTaxoId or has
                ' an empty protection string.
                If IndexPere > -1 Then
                    Protection = lAllTaxoProt(IndexPere)
                    If Protection <> "" Then
                        ' Each comma-separated entry holds an abbreviation, an optional bracketed
                        ' part, "§", and a source taxon ID. For example, "AB(x)§123" gives Separ1
                        ' = 6 and v2 = "AB(x)", which is cut at "(" to "AB", and v6 = "123".
                        ' Entries without "§" are skipped.
                        liste = VB.Split(Protection, ",")
                        ' After sorting, the v2 <> v4 test below drops an entry whose abbreviation
                        ' equals that of the last entry whose lookup succeeded, so repeats that
                        ' sort next to each other show only once.
                        Array.Sort(liste)
                        v4 = ""
                        For j = 0 To CInt(liste.Length) - 1
                            v1 = liste(j)
                            v2 = ""
                            Separ1 = InStr(v1, "§")
                            If Separ1 > 0 Then
                                v2 = Mid(v1, 1, Separ1 - 1)
                                Separ2 = InStr(v2, "(")
                                If Separ2 > 0 Then
                                    v2 = Mid(v2, 1, Separ2 - 1)
                                End If
                                '
                                v6 = Mid(v1, Separ1 + 1, Len(v1) - Separ1)
                                '
                                v1 = FnSQLConcat(dbMain, "CHOI_ID,'§',CHOI_NOM")
                                ' The choice is looked up by its abbreviation in the T¤PROT list.
                                ' The scalar comes back as ID and name joined with "§".
                                v3 = "SELECT " & v1 & " FROM OBVEVIO_CHOI"
                                v1 = "CHOI_LIST_ID = 'T¤PROT' AND CHOI_ABBR = " & SON(v2, False)
                                v1 = ActionScalar(dbMain, v3, v1, True)
                                If v1 <> "" Then
                                    ' An empty scalar skips the entry entirely and leaves v4
                                    ' unchanged. Otherwise v5 receives the choice ID and v3 its
                                    ' name.
                                    v5 = VB.Split(v1, "§")(0)
                                    v3 = VB.Split(v1, "§")(1)
                                    '
                                    Dim dtwork As New DataTable
                                    ' Loads every TDAT_NOM row for this choice and source taxon.
                                    ' The names are joined with commas, and LastCharOff drops the
                                    ' trailing comma.
                                    v7 = ActionMakeDataTable("JETMDBTAXO", dtwork, "TDAT_NOM", "OBVEVIO_TDAT", "TDAT_C_LIST_ID = 'T¤PROT' AND TDAT_CHOI_ID = " & CLng(Val(v5)) & " AND TDAT_TAXO_ID = " & CLng(Val(v6)), "", 0, False, True)
                                    v1 = ""
                                    For nRow As Integer = 0 To CInt(dtwork.Rows.Count) - 1
                                        v1 = v1 & dtwork.Rows(nRow)("TDAT_NOM") & ","
                                    Next
                                    v1 = LastCharOff(v1)
                                    '
                                    sVia = ""
                                    ' When the status comes from another taxon, that taxon's Latin
                                    ' name, truncated to 24 characters, is appended as " (via
                                    ' ...)".
                                    If v6 <> iTaxo.ToString Then
                                        Dim idy As Integer
                                        ' When v6 is not present in lAllTaxoId, no via name is
                                        ' appended.
                                        idy = lAllTaxoId.BinarySearch(CInt(Val(v6)))
                                        If idy > -1 Then
                                            v7 = lAllTaxoLatin(idy)
                                            sVia = " (via " & SmartTruncate(v7, 24) & ")"
                                        End If
                                    End If
                                    '
                                    v1 = v2 & " " & v3 & " : " & SmartTruncate(v1, 124) & sVia
                                    ' The item text is the abbreviation, the choice name, a colon,
                                    ' the joined names cut to 124 characters, then the via part,
                                    ' for example "AB Name : x,y (via Genus)".
                                    If v2 <> v4 Then
                                        .Items.Add(v1)
                                        nInfo = nInfo + 1
                                    End If
                                    v4 = v2
                                End If
                            End If
                        Next
                        ' nInfo counts the added items. Any item turns the box pink with white
                        ' text, and the caption shows the count: 1 gives "1 statut" and 3 gives "3
                        ' statuts distincts".
                        If nInfo > 0 Then
                            .BackColor = Color.FromArgb(255, 130, 132)
                            .ForeColor = Color.White
                            v1 = " statut"
                            If nInfo > 1 Then
                                v1 = " statuts distincts"
                            End If
                            .Text = CStr(nInfo) & v1
                        End If
                        ' CbcProtect can switch to "Protégé" only inside this branch, so a taxon
                        ' with no protection string keeps "Non protégé" whatever TxtProtect holds.
                        If Trim(TxtProtect.Text) <> "" Then
                            CbcProtect.Text = "Protégé"
                        End If
                    End If
                End If
            End With
            '
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO FinalReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans FinalReposition : " + exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' One-shot timer: it disables itself on its first tick and sets Fra0 back to the height stored
    ''' in iFra0Height.
    ''' </summary>
    Private Sub TimFra0_Tick(sender As Object, e As EventArgs) Handles TimFra0.Tick
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height
    End Sub
    ''' <summary>
    ''' Returns the form to its starting state through Initialize. blockedEvent is cleared on both
    ''' the normal path and the error path, so later combo changes are not left suppressed.
    ''' </summary>
    Private Sub CmdBack_Click(sender As Object, e As EventArgs) Handles CmdBack.Click
        Dim Response As DialogResult
        Dim Message As String
        Dim Style As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim Icon As MessageBoxIcon = MessageBoxIcon.Exclamation
        '
        Try
            MouseWait()
            blockedEvent = True
            '
            If (CBool(flag = "EDIT") = True Or CBool(flag = "ADDNEW") = True) Then
                ' In EDIT or ADDNEW mode, unsaved input would be lost, so the user is asked to
                ' confirm, with No as the default button. Answering No leaves the form unchanged.
                Message = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                Response = MessageBox.Show(Message, "AVERTISSEMENT", Style, Icon, MessageBoxDefaultButton.Button2)
                If Response = DialogResult.Yes Then
                    Initialize()
                End If
            Else
                ' Outside the edit modes, oldTrigger is set to "X" before Initialize runs.
                oldTrigger = "X"
                Initialize()
            End If
            '
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmTAXO CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdBack : " + exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Lookup by code, active only while ChkNetN is checked. Once the typed text reaches twice
    ''' gNNTaxo characters, the matching row's name replaces the text. For example, gNNTaxo "3"
    ''' gives Longu 6, so the sixth character starts the search.
    ''' </summary>
    Private Sub DboName_KeyPress(sender As Object, e As KeyPressEventArgs) Handles DboName.KeyPress
        If ChkNetN.Checked = False Then
            Exit Sub
        End If
        '
        Dim Longu As Integer
        Dim p1 As Integer
        Dim es As String
        Dim se As String
        Dim n As Integer
        '
        Longu = CInt(Val(gNNTaxo) * 2)
        '
        If DboName.SelectionStart = 0 Then
            ' A space is forced in when the caret is at the start. Trim removes it again when es
            ' is built from the text plus the pending key.
            DboName.Text = " "
            DboName.SelectionStart = 1
        End If
        '
        es = Trim(UCase(DboName.Text + e.KeyChar))
        '
        If Len(es) = Longu Then
            p1 = 0
            '
            If Longu = 6 Then
                ' Only six-character codes are first compared with Esp33, and a match there yields
                ' a TAXO_ID through ID33. Otherwise p1 stays 0 and the first Longu characters of
                ' the NN column are compared instead.
                For n = 1 To nEsp33
                    If es = Esp33(n) Then
                        p1 = ID33(n)
                        Exit For
                    End If
                Next
            End If
            '
            If p1 = 0 Then
                For n = 0 To dvName.Count - 1
                    se = SnN(dvName.Item(n)("NN"))
                    If UCase(Mid(se, 1, Longu)) = es Then
                        ' Setting KeyChar to ChrW(0) swallows the keystroke so that it is not
                        ' added to the name just written.
                        e.KeyChar = ChrW(0)
                        DboName.Text = SnN(dvName.Item(n).Item(nameField))
                        Exit For
                    End If
                Next
            Else
                ' When an ID came from ID33, the row is found by TAXO_ID rather than by its NN
                ' code.
                Dim ni As Integer
                For n = 0 To dvName.Count - 1
                    ni = CInt(SnN(dvName.Item(n)("TAXO_ID")))
                    If ni = p1 Then
                        e.KeyChar = ChrW(0)
                        DboName.Text = SnN(dvName.Item(n).Item(nameField))
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub
    ''' <summary>
    ''' blockedEvent prevents re-entry, because DatNameReposition and the move buttons set the
    ''' selection themselves. A SelectedValue of Nothing is ignored.
    ''' </summary>
    Private Sub DboName_Changed(sender As Object, e As EventArgs) Handles DboName.SelectedValueChanged
        If blockedEvent Then
            Exit Sub
        End If
        '
        MouseWait()
        blockedEvent = True
        '
        If Not DboName.SelectedValue = Nothing Then
            DatNameReposition(DboName.SelectedIndex)
        End If
        '
        blockedEvent = False
        MouseBack()
    End Sub
    ''' <summary>
    ''' Clicking a column footer makes that column the display and sort field. The current row's ID
    ''' and name are kept before Initialize rebuilds the list ordered by that column, with TAXO_ID
    ''' as the tie-break. A click outside any column gives -1 and does nothing.
    ''' </summary>
    Private Sub DboName_ColFootClick(sender As Object, e As ColEventArgs) Handles DboName.ColFootClick
        Dim ci As Integer
        ci = e.ColIndex
        If ci = -1 Then
            Exit Sub
        End If
        nameField = DboName.Columns(ci).DataField
        currentID = CInt(dvName.Item(currentRix)("TAXO_ID"))
        currentName = SnN(dvName.Item(currentRix)(nameField))
        orderClause = nameField & ",TAXO_ID"
        Initialize()
        blockedEvent = False
    End Sub
    ''' <summary>
    ''' Rows whose TAXO_VALI_CHOI_ID is 81 are drawn in bold, and rows with any value other than 81
    ''' or 82 are drawn in green. TreeImageNo makes the same three-way split for tree icons.
    ''' </summary>
    Private Sub DboName_FetchRowStyle(sender As Object, e As FetchRowStyleEventArgs) Handles DboName.FetchRowStyle
        If DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Then
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        End If
        If Not (DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Or DboName.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 82) Then
            e.CellStyle.ForeColor = Color.FromArgb(89, 155, 95)
        End If
    End Sub
    Private Sub CmdMovFirst_Click(sender As Object, e As EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub
    Private Sub CmdMovPrev_Click(sender As Object, e As EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub
    Private Sub CmdMovNext_Click(sender As Object, e As EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub
    Private Sub CmdMovLast_Click(sender As Object, e As EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub
    ''' <summary>
    ''' The move buttons set currentRix, refresh the details through DatNameReposition, and then
    ''' align the combo. blockedEvent is set first so that assigning SelectedIndex does not run
    ''' DboName_Changed a second time.
    ''' </summary>
    Private Sub CmdMovFirstClick()
        MouseWait()
        blockedEvent = True
        currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdMovPrevClick()
        MouseWait()
        blockedEvent = True
        ' Clamped at 0, so Previous on the first row stays on it.
        currentRix -= 1
        If currentRix < 0 Then
            currentRix = 0
        End If
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdMovNextClick()
        MouseWait()
        blockedEvent = True
        currentRix += 1
        ' Clamped at maxRix, so Next on the last row stays on it.
        If currentRix > maxRix Then
            currentRix = maxRix
        End If
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdMovLastClick()
        MouseWait()
        blockedEvent = True
        currentRix = CInt(maxRix)
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdTtemp_Click(sender As Object, e As EventArgs) Handles CmdTtemp.Click
        CmdTtempClick()
    End Sub
    ''' <summary>
    ''' Only one table view is kept open: any existing FrmTTMP is closed first. gTTMPRad and
    ''' gTTMPSel are set before the new form is built, and TTMPReposition runs after Show.
    ''' </summary>
    Private Sub CmdTtempClick()
        If fTTMP IsNot Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        gTTMPRad = tabRad
        ' LastBracketPair receives the current text of CboExtract.
        gTTMPSel = LastBracketPair(CboExtract.Text)
        fTTMP = New FrmTTMP()
        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE TAXONS"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()
    End Sub
    ''' <summary>
    ''' Switches to a full-height checkbox list bound to dvName. Left, top and height are saved for
    ''' CmdListBack_Click; the width is not saved.
    ''' </summary>
    Private Sub CmdList_Click(sender As Object, e As EventArgs) Handles CmdList.Click
        ' sc scales design widths by scaleF. With scaleF 1.25, 350 becomes 437.5, which CInt
        ' rounds to the even value 438.
        Dim sc As Func(Of Integer, Integer) = Function(isc) CInt(isc * scaleF)
        '
        MouseWait()
        prevLeft = Me.Left
        prevTop = Me.Top
        prevHeight = Me.Height
        Me.Left = 0
        Me.Top = 0
        Me.Width = 741
        Me.Height = fMDI.Height - 120
        '
        With FraList
            .Left = 6
            .Top = 25
            .Width = Me.Width - 12
            .Height = Me.Height - 31
            .BringToFront()
        End With
        '
        With TxtInput
            .Left = 0
            .Top = 12
            .Width = 350
        End With
        '
        With DblList
            .Left = 0
            .Top = 36
            .Width = FraList.Width
            .Height = FraList.Height - 36
            .DataSource = dvName
            .Caption = ""
            .ColumnHeaders = False
            .DeadAreaBackColor = Color.LightYellow
            .SelectionMode = SelectionModeEnum.CheckBox
            .DisplayMember = nameField
            '
            Dim dc As C1DisplayColumnCollection = DblList.Splits(0).DisplayColumns
            Dim w0 As C1DisplayColumn
            For Each w0 In dc
                ' IsAmong tests the column name against a "§"-separated list, so only the Latin
                ' and vernacular columns stay visible, and they cannot be resized.
                If IsAmong(w0.Name, "TAXO_LATIN_C§TAXO_VERNACUL") = False Then
                    w0.Visible = False
                Else
                    w0.Visible = True
                    w0.AllowSizing = False
                    w0.Style.HorizontalAlignment = AlignHorzEnum.Near
                    w0.Style.BackColor = Color.LightYellow
                End If
            Next
            '
            dc("TAXO_LATIN_C").Width = sc(350)
            dc("TAXO_VERNACUL").Width = sc(350)
            '
            dc(nameField).Style.BackColor = Color.LightYellow
            .HoldFields()
            .BringToFront()
        End With
        '
        FraCmdList.Parent = FraList
        ' FraCmdList was moved into FraList just above, so its buttons sit on the list, 16 pixels
        ' in from the right edge.
        With FraCmdList
            .Left = FraList.Width - FraCmdList.Width - 16
            .Top = 0
            .BringToFront()
        End With
        '
        FraList.Visible = True
        FraPad.Visible = False
        TziCommand.Visible = False
        LziCommand.Visible = False
        '
        MouseBack()
    End Sub
    Private Sub TxtInput_TextChanged(sender As Object, e As System.EventArgs) Handles TxtInput.TextChanged
        ' FindString moves the bookmark to the row matching the typed text. SetSelected with False
        ' is then applied to the row at SelectedIndex.
        DblList.Bookmark = DblList.FindString(TxtInput.Text)
        DblList.SetSelected(DblList.SelectedIndex, False)
    End Sub
    ''' <summary>
    ''' Each checked row's TAXO_ID is read as text, converted with Val, and passed to Marq with both
    ''' flags True. A non-numeric cell gives 0.
    ''' </summary>
    Private Sub CmdListMarq_Click(sender As Object, e As EventArgs) Handles CmdListMarq.Click
        Dim i As Integer
        Dim Irow As Integer
        Dim Txt As String
        Dim TaxoID As Integer
        For i = 0 To DblList.SelectedIndices.Count - 1
            Irow = DblList.SelectedIndices.Item(i)
            Txt = DblList.GetItemText(Irow, "TAXO_ID")
            TaxoID = CInt(Val(Txt))
            Marq(TaxoID, True, True)
        Next
    End Sub
    ''' <summary>
    ''' Restores the saved left, top and height, hides the list, and shows the normal panels again.
    ''' CmdMinusClick is called when CmdPlus is visible, and CmdPlusClick otherwise.
    ''' </summary>
    Private Sub CmdListBack_Click(sender As Object, e As EventArgs) Handles CmdListBack.Click
        Me.Left = prevLeft
        Me.Top = prevTop
        Me.Height = prevHeight

        With FraList
            .Visible = False
        End With
        If CmdPlus.Visible = True Then
            CmdMinusClick()
        Else
            CmdPlusClick()
        End If
        '
        FraPad.Visible = True
        TziCommand.Visible = True
        LziCommand.Visible = True
    End Sub
    '-------------------------------------------------------------------------
    'TREE
    '-------------------------------------------------------------------------
    Private Sub CmdTree_Click(sender As Object, e As EventArgs) Handles CmdTree.Click
        ' Opening the tree saves the form geometry the same way the list view does, sets
        ' currentTreeID to currentID, and reloads the rank and validity lists that CmdTreeUp_Click
        ' reads.
        MouseWait()
        downWards = False
        autoExpand = False
        '
        prevLeft = Me.Left
        prevTop = Me.Top
        prevHeight = Me.Height
        Me.Left = 0
        Me.Top = 0
        Me.Width = 996
        Me.Height = fMDI.Height - 120
        '
        With FraTree
            .Left = 6
            .Top = 49
            .Width = Me.Width - 12
            .Height = Me.Height - 31 - 24
            .BringToFront()
        End With
        With Treev
            .Left = 0
            .Top = 0
            .Width = FraTree.Width
            .Height = FraTree.Height
            .BringToFront()
        End With
        With FraCmdTree
            .Left = Me.Width - 270
            .BringToFront()
        End With
        '
        FraTree.Visible = True
        currentTreeID = currentID
        FraPad.Visible = False
        TziCommand.Visible = False
        LziCommand.Visible = False
        '------------------------------------
        Dim LsR1 As IO.StreamReader
        ' VertAllTaxo.txt is read in records of twelve lines: the ninth holds the rank, the tenth
        ' the validity value, and the last two are skipped. Both lists are read at lAllTaxoId's
        ' indexes, so the file's records must follow that order.
        LsR1 = New IO.StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
        Dim LStr As String
        LStr = ""
        lAllTaxoRan = New List(Of Integer)
        lAllTaxoVali = New List(Of Integer)
        '-------------
        Do While LsR1.Peek() > -1
            For i As Integer = 1 To 9
                LStr = LsR1.ReadLine()
            Next
            lAllTaxoRan.Add(CInt(Val(LStr)))
            LStr = LsR1.ReadLine()
            lAllTaxoVali.Add(CInt(Val(LStr)))
            LStr = LsR1.ReadLine()
            LStr = LsR1.ReadLine()
        Loop
        LsR1.Close()
        '
        MouseBack()
    End Sub
    Private Sub CmdTreeBack_Click(sender As Object, e As EventArgs) Handles CmdTreeBack.Click
        Me.Left = prevLeft
        Me.Top = prevTop
        Me.Height = prevHeight
        '
        With FraTree
            .Visible = False
        End With
        If CmdPlus.Visible = True Then
            CmdMinusClick()
        Else
            CmdPlusClick()
        End If
        '
        FraPad.Visible = True
        TziCommand.Visible = True
        LziCommand.Visible = True
    End Sub
    ''' <summary>
    ''' Maps a validity value to an ImlAll image index: 81 gives 0, 82 gives 1, and any other value
    ''' gives 2.
    ''' </summary>
    Private Function TreeImageNo(LVar As Integer) As Integer
        Select Case LVar
            Case 81
                Return 0
            Case 82
                Return 1
        End Select
        Return 2
    End Function
    ''' <summary>
    ''' Shows the single chain of ancestors from the top of the hierarchy down to currentTreeID. If
    ''' currentTreeID is not in lAllTaxoId, the negative index makes the first lookup throw, and the
    ''' Catch reports it.
    ''' </summary>
    Private Sub CmdTreeUp_Click(sender As Object, e As EventArgs) Handles CmdTreeUp.Click
        Dim i As Integer
        Dim IndexPere As Integer
        Dim ifam As Integer
        Dim lIndexes(999) As Integer
        Dim [iN] As Integer
        Dim iNext As Integer
        '
        downWards = False
        '
        Try
            Dim LVar As String
            Dim LNodeParent As LidorSystems.IntegralUI.Lists.TreeNode = Nothing
            LVar = ""
            '
            IndexPere = lAllTaxoId.BinarySearch(currentTreeID)
            lIndexes(0) = IndexPere
            '
            For i = 0 To 999
                ' The parent ID is lAllTaxoAsc at the current index with its last character
                ' removed, read with Val. The climb stops when that ID is not found in lAllTaxoId.
                ' lIndexes(0) is the starting taxon and lIndexes(iN) the topmost ancestor found.
                iNext = CInt(Val(LastCharOff(lAllTaxoAsc(IndexPere))))
                ifam = lAllTaxoId.BinarySearch(iNext)
                If ifam < 0 Then
                    Exit For
                End If
                [iN] += 1
                lIndexes([iN]) = ifam
                IndexPere = ifam
            Next
            '
            With Treev
                .SuspendUpdate()
                .Nodes.Clear()
                ' Nodes are added from the topmost ancestor down to index 0, each nested in the
                ' previous one, so the tree is a single path with the current taxon deepest.
                For i = [iN] To 0 Step -1
                    IndexPere = lIndexes(i)
                    ' Node names follow nameField: vernacular names when that column is the
                    ' display field, Latin names otherwise.
                    If nameField = "TAXO_VERNACUL" Then
                        LVar = lAllTaxoVernacul(IndexPere)
                    Else
                        LVar = lAllTaxoLatin(IndexPere)
                    End If
                    Dim ChildNode As New LidorSystems.IntegralUI.Lists.TreeNode("")
                    ' Key holds the taxon ID and Tag its rank, both as strings. The text shows the
                    ' rank abbreviation from ChoiAbbr in brackets before the name.
                    ChildNode.Key = Format(lAllTaxoId(IndexPere), "")
                    ChildNode.Name = LVar
                    ChildNode.Tag = Format(lAllTaxoRan(IndexPere), "")
                    ifam = TreeImageNo(lAllTaxoVali(IndexPere))
                    ChildNode.Image = ImlAll.Images(ifam)
                    ChildNode.SelectedImage = ChildNode.Image
                    ChildNode.Text = "(" + ChoiAbbr(lAllTaxoRan(IndexPere)) + ") " + ChildNode.Name
                    If i = [iN] Then
                        Treev.Nodes.Add(ChildNode)
                        LNodeParent = New LidorSystems.IntegralUI.Lists.TreeNode()
                    Else
                        LNodeParent.Nodes.Add(ChildNode)
                    End If
                    LNodeParent = ChildNode
                Next
                .ResumeUpdate()
                .ExpandAll()
                .UpdateLayout()
                .Show()
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO CmdTreeUp", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdTreeUp : " + exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Both downward buttons set downWards and reset OKrecursive before calling TreeDown. They
    ''' differ only in autoExpand.
    ''' </summary>
    Private Sub CmdTreeDown_Click(sender As Object, e As EventArgs) Handles CmdTreeDown.Click
        downWards = True
        autoExpand = False
        OKrecursive = False
        TreeDown()
    End Sub
    Private Sub CmdTreeDownExp_Click(sender As Object, e As EventArgs) Handles CmdTreeDownExp.Click
        downWards = True
        autoExpand = True
        OKrecursive = False
        TreeDown()
    End Sub
End Class
