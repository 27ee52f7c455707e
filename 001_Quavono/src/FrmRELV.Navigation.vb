' Runs the navigation, marking, display and owner-selection side of the survey form: buttons step
' through the records, open a table view and switch between a compact, wide and list layout. The
' shared flag blockedEvent is raised around programmatic changes so that the selection handlers,
' which exit early when it is set, do not run a second time. Marking keeps one row per user, table
' key and record ID in SYS_MARQ, and the counters iMarking, iUnMarking and iMarked carry sequence
' numbers across calls. The owner list is rebuilt by PropInitialize, which preselects the row
' matching selectedPropID. The mode flag set by the add and edit commands decides whether CmdBack
' asks before discarding input.
Partial Public Class FrmRELV
    Inherits System.Windows.Forms.Form

    Private Sub CmdBack_Click(sender As System.Object, e As System.EventArgs) Handles CmdBack.Click
        Dim response As DialogResult
        Dim msg As String
        Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim icons As MessageBoxIcon = MessageBoxIcon.Exclamation
        Try
            ' The flag is raised before Initialize so that selection events fired while the form
            ' is reloaded are ignored by handlers such as DboName_Changed. The catch block lowers
            ' it again, so a failed reload does not leave every handler disabled.
            MouseWait()
            blockedEvent = True
            If flag = "EDIT" Or flag = "ADDNEW" Then
                msg = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                ' Button2 is the default, so pressing Enter answers No and keeps the input. Only
                ' an explicit Yes reloads the form.
                response = MessageBox.Show(msg, "AVERTISSEMENT", buttons, icons, MessageBoxDefaultButton.Button2)
                If response = DialogResult.Yes Then
                    Initialize()
                End If
            Else
                oldTrigger = "X"
                Initialize()
            End If
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmRELV CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DboName_Changed(sender As Object, e As EventArgs) Handles DboName.SelectedValueChanged
        ' Positioning code raises blockedEvent before it sets DboName.SelectedIndex, so this
        ' handler returns here in those cases and repositions only when the user picks a name.
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        If Not DboName.SelectedValue = Nothing Then
            DatNameReposition(DboName.SelectedIndex)
        End If
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(sender As System.Object, e As System.EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub
    Private Sub CmdMovPrev_Click(sender As System.Object, e As System.EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub
    Private Sub CmdMovNext_Click(sender As System.Object, e As System.EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub
    Private Sub CmdMovLast_Click(sender As System.Object, e As System.EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub

    Private Sub CmdMovFirstClick()
        MouseWait()
        ' Each move button follows the same pattern: it changes currentRix, repositions the data,
        ' then syncs the combo. The flag makes the combo's own change handler skip, so the
        ' reposition is not repeated.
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
        currentRix -= 1
        ' The index is clamped at 0, so Prev on the first record reloads that same record: 0
        ' becomes -1, then 0 again.
        If currentRix < 0 Then currentRix = 0
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdMovNextClick()
        MouseWait()
        blockedEvent = True
        currentRix += 1
        ' The index is clamped at maxRix. With maxRix 9, Next on record 9 computes 10, clamps back
        ' to 9 and repositions on the same record.
        If currentRix > maxRix Then currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub
    Private Sub CmdMovLastClick()
        MouseWait()
        blockedEvent = True
        currentRix = maxRix
        DatNameReposition(currentRix)
        DboName.SelectedIndex = currentRix
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdTtemp_Click(sender As System.Object, e As System.EventArgs) Handles CmdTtemp.Click
        CmdTtempClick()
    End Sub
    Private Sub CmdTtempClick()
        ' Any table window already open is closed first, so this form has at most one open through
        ' fTTMP.
        If fTTMP IsNot Nothing Then fTTMP.Close() : fTTMP = Nothing
        ' The table key and the text inside the last bracket pair of the extract combo are placed
        ' in globals before the new window is created and shown.
        gTTMPRad = tabRad
        gTTMPSel = LastBracketPair(CboExtract.Text)
        fTTMP = New FrmTTMP
        fTTMP.MdiParent = MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE RELEVÉS"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()
    End Sub

    Private Sub CmdList_Click(sender As System.Object, e As System.EventArgs) Handles CmdList.Click
        ' The lambda multiplies layout constants by scaleF. For example, a factor of 2 turns the
        ' 350 column width into 700.
        Dim iScaled As Func(Of Integer, Integer) = Function(isc As Integer) isc * scaleF
        MouseWait()
        ' Position and height are saved for CmdListBack. Width is not saved because the plus or
        ' minus layout re-derives it on return.
        prevLeft = Left : prevTop = Top : prevHeight = Height
        Left = 0 : Top = 0 : Width = 741 : Height = fMDI.Height - 120
        With FraList
            .Left = 6 : .Top = 25 : .Width = Width - 12 : .Height = Height - 31 : .BringToFront()
        End With
        With TxtInput
            .Left = 0 : .Top = 12 : .Width = 350
        End With
        With DblList
            .Left = 0 : .Top = 36 : .Width = FraList.Width
            .Height = FraList.Height - 36 : .DataSource = dvName : .Caption = ""
            .ColumnHeaders = False : .DeadAreaBackColor = Color.LightYellow
            ' CheckBox selection mode lets several names be ticked; CmdListMarq then marks every
            ' ticked row.
            .SelectionMode = C1.Win.C1List.SelectionModeEnum.CheckBox
            .DisplayMember = nameField
            For Each col As C1.Win.C1List.C1DisplayColumn In .Splits(0).DisplayColumns
                ' Every column is hidden except RELV_NOM, which becomes the single visible,
                ' fixed-width name column.
                If Not IsAmong(col.Name, "RELV_NOM§") Then
                    col.Visible = False
                Else
                    col.Visible = True
                    col.AllowSizing = False
                    col.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                    col.Style.BackColor = Color.LightYellow
                End If
            Next col
            .Splits(0).DisplayColumns(nameField).Width = iScaled(350)
            .Splits(0).DisplayColumns(nameField).Style.BackColor = Color.LightYellow
            .HoldFields() : .BringToFront()
        End With
        ' The list command panel is reparented into the list frame so it shows above the grid,
        ' near its right edge.
        FraCmdList.Parent = FraList
        With FraCmdList
            .Left = FraList.Width - FraCmdList.Width - 16 : .Top = 0 : .BringToFront()
        End With
        PicClose.Left = Width - 25 : FraList.Visible = True : FraPad.Visible = False
        TziCommand.Visible = False : LziCommand.Visible = False
        MouseBack()
    End Sub

    Private Sub TxtInput_TextChanged(sender As System.Object, e As System.EventArgs) Handles TxtInput.TextChanged
        ' The list jumps to the first entry matching the typed text. The found row is then
        ' unticked, so searching only moves the position and never adds to the set that will be
        ' marked.
        DblList.Bookmark = DblList.FindString(TxtInput.Text)
        DblList.SetSelected(DblList.SelectedIndex, False)
    End Sub

    Private Sub CmdListMarq_Click(sender As System.Object, e As System.EventArgs) Handles CmdListMarq.Click
        Dim ix As Integer, iBid As Integer, iID As Integer
        ' Each ticked row's RELV_ID is marked silently. Passing unmarking True means a row that is
        ' already marked gets its mark removed instead.
        For ix = 0 To DblList.SelectedIndices.Count - 1
            iBid = DblList.SelectedIndices(ix)
            iID = Val(DblList.GetItemText(iBid, "RELV_ID"))
            Marq(iID, True, True)
        Next ix
        ' iMarking is not reset here, so new sequence numbers continue from whatever value it
        ' holds from earlier marking.
        iMarked = iMarking
    End Sub

    Private Sub CmdListBack_Click(sender As System.Object, e As System.EventArgs) Handles CmdListBack.Click
        Left = prevLeft : Top = prevTop : Height = prevHeight : FraList.Visible = False
        ' Calling the handler that matches the current wide or narrow state reapplies that state's
        ' width. This restores the layout the list view overwrote with its fixed width of 741.
        If CmdPlus.Visible Then CmdMinusClick() Else CmdPlusClick()
        FraPad.Visible = True : TziCommand.Visible = True : LziCommand.Visible = True
    End Sub

    Private Sub CmdMarq_Click(sender As System.Object, e As System.EventArgs) Handles CmdMarq.Click
        ' The counters start from iMarked so sequence numbers carry on from earlier marks, and
        ' afterwards iMarked holds the last sequence number in use. With iMarked 4, an unmarked
        ' record gives iMarking 5 and iMarked 5, while a marked record gives iUnMarking 1 and
        ' iMarked 4.
        iMarking = iMarked : iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
    End Sub
    Private Sub CmdDeleteMarq_Click(sender As System.Object, e As System.EventArgs) Handles CmdDeleteMarq.Click
        ' After the stored marks are deleted, all three counters go back to 0, so the next mark
        ' made through CmdMarq gets sequence 1.
        MarqDelete(myUserID, tabRad)
        iMarking = 0 : iUnMarking = 0 : iMarked = 0
        MDIMsg("Les marques ont été effacées", "")
    End Sub

    Private Sub DboName_DoubleClick(sender As Object, e As EventArgs) Handles DboName.DoubleClick
        ' Double-clicking the name combo toggles the mark on the current record, using the same
        ' counter handling as CmdMarq.
        iMarking = iMarked : iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
    End Sub

    ''' <summary>
    ''' The record's mark state is toggled. A COUNT on SYS_MARQ for this user, table key and ID
    ''' decides whether a row is inserted or deleted. An insert increments iMarking and stores it as
    ''' M_SEQ. A delete, done only when unmarking is True, increments iUnMarking. silentMode
    ''' suppresses the status message, which matters for bulk marking from the list.
    ''' </summary>
    Private Sub Marq(sID As Integer, Optional silentMode As Boolean = False, Optional unmarking As Boolean = True)
        Dim where As String, seq As String, values As String, ret As String

        MouseWait()
        ' Single quotes in the user ID and table key are doubled before being placed in the SQL
        ' literals. sID is an Integer and is concatenated unquoted.
        where = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
        If ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", where, True) = "0" Then
            iMarking += 1
            seq = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            ' The insert values are the user, the table key, the fixed M_BID value "><", the
            ' record ID and the new sequence number, in the column order given by seq.
            values = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) &
                AFF(SON(sID, False)) & AFF(SON(iMarking.ToString, False))
            ret = ActionInsert(dbMain, "SYS_MARQ", "", "", seq, values, where, True)
            If Not silentMode Then MDIMsg("Marquage '" & iMarking & "' effectué pour cet élément ...", "")
        Else
            If unmarking Then
                where = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
                ret = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", where, True)
                iUnMarking += 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If
        MouseBack()
    End Sub

    Private Sub CmdPlus_Click(sender As System.Object, e As System.EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub
    Private Sub CmdPlusClick()
        Dim iScaled As Func(Of Integer, Integer) = Function(isc As Integer) isc * scaleF
        ' The wide layout sets the form to 1328 scaled units and the frame to 12 less. It moves
        ' the minus button onto the form and narrows the FraHide strip to 2 units.
        Width = iScaled(1328) : Fra0.Width = Width - iScaled(12) : CmdPlus.Visible = False
        CmdMinus.Parent = Me : CmdMinus.Left = iScaled(752) : CmdMinus.Top = iScaled(50) : CmdMinus.Visible = True
        FraHide.Width = iScaled(2) : FraHide.Left = iScaled(661) : FraHide.BackColor = BackColor : FraHide.BringToFront()
        ' FraHide2 is shown only while the frame shows a horizontal scrollbar; this check is
        ' repeated in both layouts.
        If Fra0.HorizontalScroll.Visible Then FraHide2.Visible = True Else FraHide2.Visible = False
    End Sub
    Private Sub CmdMinus_Click(sender As System.Object, e As System.EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub
    Private Sub CmdMinusClick()
        Dim iScaled As Func(Of Integer, Integer) = Function(isc As Integer) isc * scaleF
        ' The narrow layout restores the widths of 741 and 655. It widens FraHide to 74 units and
        ' gives it the frame's color.
        Width = iScaled(741) : Fra0.Width = iScaled(655) : CmdPlus.Visible = True : CmdMinus.Visible = False
        FraHide.Width = iScaled(74) : FraHide.Left = iScaled(661) : FraHide.BackColor = Fra0.BackColor
        If Fra0.HorizontalScroll.Visible Then FraHide2.Visible = True Else FraHide2.Visible = False
    End Sub

    Private Sub CmdAddNew_Click(sender As System.Object, e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub
    Private Sub CmdAddNewClick()
        Try
            MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)
            ' A new record starts with no owner. PropInitialize then finds no row whose SRCE_ID
            ' matches and leaves the default first index.
            selectedPropID = 0 : selectedPropName = ""
            PropInitialize()
            LblBaseId.Visible = False
            DbuProp.Text = ""
            DbuProp.EditorBackColor = niceOrange : DbuProp.Visible = True : TxtProp.Visible = False
            ' flag is set last, so CmdBack asks for confirmation only once the form has actually
            ' been put into add mode.
            CmdFromProp.Visible = True : flag = "ADDNEW"
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmRELV CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    Private Sub CmdEdit_Click(sender As System.Object, e As System.EventArgs) Handles CmdEdit.Click
        Try
            MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            ' The current owner is copied into the selected fields before PropInitialize, so the
            ' owner list opens on the record's existing owner.
            selectedPropID = currentPropID : selectedPropName = currentPropName
            PrepareForEdit(Me, Fra0, flag, scaleF)
            PropInitialize()
            LblBaseId.Visible = False : DbuProp.EditorBackColor = niceOrange
            DbuProp.Visible = True : TxtProp.Visible = False : CmdFromProp.Visible = True : flag = "EDIT"
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmRELV CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub DbuProp_Changed(sender As Object, e As EventArgs) Handles DbuProp.SelectedValueChanged
        Dim ix As Integer
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        ' A missing selection (-1) falls back to the first row of the sorted owner view.
        ix = DbuProp.SelectedIndex : If ix = -1 Then ix = 0
        selectedPropID = LnN(dvProp(ix)("SRCE_ID"))
        selectedPropName = SnN(dvProp(ix)("SRCE_LIBEL"))
        blockedEvent = False
        MouseBack()
    End Sub
    ''' <summary>
    ''' Reloads the owner list from RNF_SRCE into tProp. Each label is the concatenated name and
    ''' reference, trimmed, and a blank row is added so no owner can be chosen. The list then
    ''' selects the row whose SRCE_ID equals selectedPropID, falling back to index 0, and records
    ''' that index in selectedPropRix.
    ''' </summary>
    Public Sub PropInitialize()
        Dim ix As Integer, selx As String, cols As String, colSeq As String
        Dim mycols1 As String, myFilter As String, dummy As String
        Dim dr As DataRow
        Dim tmpstr As String = "^", tmpbid As String = "!"
        Dim fb1 As C1.Win.C1List.C1DisplayColumnCollection
        Dim fc1 As C1.Win.C1List.C1DisplayColumn

        mycols1 = "SRCE_COMPNOM_C,' ',SRCE_REFERENCE"
        cols = "trim(" & FnSQLConcat(dbMain, mycols1) & ")"
        mycols1 = "MIN" : selx = "SRCE"
        colSeq = ColSeqLists(mycols1, selx, tmpstr, "", tmpbid)

        dummy = cols & " AS SRCE_LIBEL, " & colSeq
        dummy = ActionMakeDataTable(dbMain, tProp, dummy, "RNF_SRCE", "", cols, 0, False, True)

        dr = tProp.NewRow()
        dr.Item("SRCE_LIBEL") = ""
        tProp.Rows.Add(dr)
        ' The sort orders by label and then by ID, so the dropdown order and the index search
        ' below both follow that order.
        dvProp = tProp.DefaultView() : dvProp.Sort = "SRCE_LIBEL,SRCE_ID"

        DboName.RowDivider.Style = C1.Win.C1List.LineStyleEnum.Single

        DbuProp.DataSource = dvProp
        With DbuProp
            .ValueMember = "SRCE_ID" : .DisplayMember = "SRCE_LIBEL"
            .ColumnHeaders = False : .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White : .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = .Width
        End With
        fb1 = DbuProp.Splits(0).DisplayColumns
        For Each fc1 In fb1
            If fc1.Name = "SRCE_LIBEL" Then
                fc1.Visible = True : fc1.Style.BackColor = Color.FromArgb(206, 253, 214)
                fc1.AllowSizing = False : fc1.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
            Else
                fc1.Visible = False
            End If
        Next fc1
        fb1("SRCE_LIBEL").Width = DbuProp.DropDownWidth
        fb1("SRCE_LIBEL").DataColumn.FooterText = "Propriétaire des données du relevé"
        ' ix stays 0 unless a match is found, so an unknown selectedPropID selects the first
        ' sorted row.
        DbuProp.HoldFields() : ix = 0
        If dvProp IsNot Nothing Then
            If dvProp.Count > 0 Then
                For i As Integer = 0 To (dvProp.Count - 1)
                    If LnN(dvProp(i)("SRCE_ID")) = selectedPropID Then ix = i : Exit For
                Next i
                DbuProp.SelectedIndex = ix
            Else
                DbuProp.SelectedIndex = -1
                DbuProp.Text = ""
            End If
        End If
        selectedPropRix = ix
    End Sub
    Private Sub CmdFromProp_Click(sender As System.Object, e As System.EventArgs) Handles CmdFromProp.Click
        ' The owner can only be imported from an open sources window, whose current name and ID
        ' are copied.
        If fSRCE Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module SOURCES et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        Else
            selectedPropName = fSRCE.currentName : selectedPropID = fSRCE.currentID
            ' The flag keeps DbuProp_Changed from overwriting the copied ID and name from the
            ' list's index while PropInitialize rebuilds and reselects it.
            blockedEvent = True
            PropInitialize()
            blockedEvent = False
        End If
    End Sub
    Private Sub TxtProp_DoubleClick(sender As System.Object, e As System.EventArgs) Handles TxtProp.DoubleClick
        MouseWait()
        ' DoEvents lets the old sources window finish closing before the replacement is created.
        If fSRCE IsNot Nothing Then fSRCE.Close()
        Application.DoEvents()
        ' The current owner's ID and name are stored as this user's latest sources parameters, and
        ' the category is blanked, before the new sources window opens.
        StoreParameter(myUserID, "SRCELatestID", currentPropID, "")
        StoreParameter(myUserID, "SRCELatestName", currentPropName, "")
        StoreParameter(myUserID, "SRCELatestCategID", "", "")
        fSRCE = New FrmSRCE
        fSRCE.MdiParent = fMDI
        fSRCE.Show()
        fSRCE.BringToFront()
        MouseBack()
    End Sub

    Private Sub PicClose_Click(sender As System.Object, e As System.EventArgs) Handles PicClose.Click
        Close()
    End Sub

    Private Sub FrmMe_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' The offset between the cursor and the form's corner is recorded on mouse-down. For
        ' example, a form at (100,100) clicked at (130,110) stores X=30 and Y=10.
        X = MousePosition.X - Me.Location.X
        Y = MousePosition.Y - Me.Location.Y
    End Sub
    Private Sub FrmMe_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' While the left button is held, the form follows the cursor, keeping that offset.
            ' With the offset above, moving to (200,150) places the form at (170,140).
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub

    Private Sub FrmRELV_Paint(ByVal Sender As System.Object,
                         ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' A solid one-pixel ControlDark border is drawn around the client area on every paint.
        System.Windows.Forms.ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, System.Drawing.SystemColors.ControlDark, System.Windows.Forms.ButtonBorderStyle.Solid)
    End Sub

    ''' <summary>
    ''' These let code outside this form set or clear the flag that the handlers here check.
    ''' </summary>
    Public Sub BlockEvent()
        blockedEvent = True
    End Sub
    Public Sub DeblockEvent()
        blockedEvent = False
    End Sub

    Private Sub FraPad_Click(sender As System.Object, e As System.EventArgs) Handles FraPad.Click
        ' The two click handlers record in a global tag which of the two panels was clicked last:
        ' the pad or the internal command panel.
        gEventQuidTag = "PAD"
    End Sub
    Private Sub TziCommand_Click(sender As System.Object, e As System.EventArgs) Handles TziCommand.Click
        gEventQuidTag = "INTERN"
    End Sub

End Class
