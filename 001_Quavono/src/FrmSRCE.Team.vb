' The form lets the user build an ordered team of sources, mark records for the current user,
' choose an organisation, search the source list and switch between a narrow and a wide layout. In
' the team panel, FillTeamList loads every source into LstSrces and rebuilds LstTeam from the IDs
' stored in TxiCompID. Drag and drop then adds or reorders names, and CmdOKT_Click writes the IDs
' back in grid order. A drag runs through shared fields: the CellMouseDown handlers set fromIndex,
' dragRect, dragRow and vdrag, MouseMove starts it, and LstTeam_DragDrop reads them. rowIndex0 is
' shared by both search routines, blockedEvent gates DbuOrga_Changed, and textBefore carries the
' growing value between the multi-value combo handlers.
Imports System.Drawing.Drawing2D
Imports Renci.SshNet.Messages
Imports C1.Win.C1List
Imports System.Drawing

Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Toggles a mark in SYS_MARQ for the current user, the table in tabRad and record sID. It
    ''' counts the matching rows and inserts one if there are none. Otherwise it deletes the mark,
    ''' unless unmarking is False, in which case an existing mark is left as it is. iMarking and
    ''' iUnMarking count the marks and unmarks, and silentMode suppresses the status message.
    ''' </summary>
    Private Sub Marq(sID As Integer, Optional silentMode As Boolean = False, Optional unmarking As Boolean = True)

        Dim cp, ret As String, vc, vv As String

        MouseWait()
        ' Quotes in the user and table values are doubled before they go into the SQL text. sID is
        ' an Integer, so it is appended without quoting. The same condition is passed to the
        ' insert call.
        cp = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
        ret = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", cp, True)
        If ret = "0" Then
            ' The counter is raised before the insert, so the stored M_SEQ and the number shown in
            ' the message are the same value.
            iMarking += 1
            vc = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            ' The values follow the column order in vc: user, table, the literal "><" for M_BID,
            ' the ID, then the sequence.
            vv = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) & AFF(SON(CStr(sID), False)) & AFF(SON(iMarking.ToString(), False))
            ret = ActionInsert(dbMain, "SYS_MARQ", "", "", vc, vv, cp, True)
            If Not silentMode Then MDIMsg("Marquage '" & iMarking & "' effectué pour cet élément ...", "")
        Else
            If unmarking Then
                ' Rebuilds the same condition as the count query; a change to one must be made to
                ' the other as well.
                cp = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
                ret = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", cp, True)
                iUnMarking += 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If

        MouseBack()

    End Sub

    ''' <summary>
    ''' Shows the team panel and rebuilds both grids from the data and the current TxiCompID. It
    ''' clears both selections so a delete cannot act on a stale row. PicClose is raised so it stays
    ''' clickable above the panel.
    ''' </summary>
    Private Sub CmdTeam_Click(sender As Object, e As EventArgs) Handles CmdTeam.Click
        FraTeam.Visible = True
        FraTeam.BringToFront()
        FillTeamList()
        LstSrces.ClearSelection()
        LstTeam.ClearSelection()
        PicClose.BringToFront()
    End Sub

    ''' <summary>
    ''' Removes only the first selected row and does nothing when no row is selected.
    ''' </summary>
    Private Sub CmdDeleteT_Click(sender As Object, e As EventArgs) Handles CmdDeleteT.Click
        Dim ssi As Integer = -1
        If (LstTeam.SelectedRows.Count = 0) Then Exit Sub
        ssi = LstTeam.SelectedRows.Item(0).Index
        If (ssi > -1) Then LstTeam.Rows.RemoveAt(ssi)
        LstTeam.ClearSelection()
    End Sub

    Private Sub CmdDeleteMyT_Click(sender As Object, e As EventArgs) Handles CmdDeleteMyT.Click
        Dim a As DialogResult

        ' DefaultButton2 makes No the default answer, so pressing Enter keeps the list.
        a = MsgBox("Voulez-vous réellement supprimer tous les noms retenus?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CONFIRMATION DE SUPPRESSION...")

        If (a = DialogResult.Yes) Then LstTeam.Rows.Clear()

    End Sub

    ''' <summary>
    ''' Joins the IDs in column 1, each with a leading space, in grid order, so dragging rows
    ''' changes the stored order. A space left after Trim means there are at least two IDs. Example:
    ''' IDs 12 and 40 give "12 40", which is accepted; a single 12 gives "12", which is rejected.
    ''' </summary>
    Private Sub CmdOKT_Click(sender As Object, e As EventArgs) Handles CmdOKT.Click
        Dim i As Integer

        If (LstTeam.Rows.Count = 0) Then
            MsgBox("ERREUR")
            Exit Sub
        End If

        With LstTeam
            teamIDList = ""
            For i = 0 To .Rows.Count - 1
                teamIDList = teamIDList & " " & .Item(1, i).Value
            Next
            If (InStr(Trim(teamIDList), " ") = 0) Then
                MsgBox("Il faut au moins deux noms!", MsgBoxStyle.Critical, "ERREUR")
                Exit Sub
            End If
            FraTeam.Visible = False
            TxiCompID.Text = Trim(teamIDList)
        End With
    End Sub

    Private Sub CmdCancelT_Click()
        FraTeam.Visible = False
    End Sub

    ''' <summary>
    ''' Fills LstSrces with every source sorted by name and LstTeam with the sources whose IDs
    ''' appear in TxiCompID. sortedView is tAllSrce0's own DefaultView rather than a copy, so the
    ''' Sort changes made here remain on it afterwards, ending as "SRCE_ID".
    ''' </summary>
    Private Sub FillTeamList()
        Dim nn, i, k, m, r As Integer
        Dim av(299) As String
        Dim [aS](299) As String
        ' ParseDelim reports the token count in m, and the loop below reads prm from index 1 to m.
        Dim prm(29) As String
        Dim sortedView As DataView = tAllSrce0.DefaultView
        Dim ok As Boolean

        sortedView.Sort = "SRCE_COMPNOM_C"

        If (sortedView.Count > 0) Then
            With LstSrces
                .Rows.Clear()
                For i = 0 To sortedView.Count - 1
                    k = LnN(sortedView(i)("SRCE_ID"))
                    ok = True
                    ' When baseType is "D", IDs above 8999999 are left out of the source list
                    ' only; the team list built below does not apply this test.
                    If (baseType = "D" And k > 8999999) Then ok = False
                    If (ok) Then
                        r = .Rows.Add()
                        .Item(0, r).Value = SnN(sortedView(i)("SRCE_COMPNOM_C"))
                        .Item(1, r).Value = SnN(sortedView(i)("SRCE_ID")).ToString
                    End If
                Next
            End With
            With LstTeam
                .Rows.Clear()
                ' Find searches on the sort key, so the view must be sorted by SRCE_ID before the
                ' lookups.
                sortedView.Sort = "SRCE_ID"
                ParseDelim(TxiCompID.Text, " ", m, prm)
                For nn = 1 To m
                    ' Find returns -1 for an ID that is not in the view, and such IDs are silently
                    ' dropped from the team list. The team rows keep the order in which the IDs
                    ' appear in TxiCompID.
                    i = sortedView.Find(Val(prm(nn)))
                    If (i > -1) Then
                        r = .Rows.Add()
                        .Item(0, r).Value = SnN(sortedView(i)("SRCE_COMPNOM_C"))
                        .Item(1, r).Value = SnN(sortedView(i)("SRCE_ID")).ToString
                    End If
                Next
            End With
        End If

    End Sub

    ''' <summary>
    ''' Hides the panel without touching TxiCompID. Since CmdTeam rebuilds LstTeam from that text,
    ''' any unconfirmed edits are discarded.
    ''' </summary>
    Private Sub CmdCancelF_Click(sender As Object, e As EventArgs) Handles CmdCancelT.Click
        FraTeam.Visible = False
    End Sub

    ''' <summary>
    ''' While blockedEvent is set, this handler returns at once; BlockEvent and DeblockEvent set and
    ''' clear it from outside. A SelectedIndex of -1 falls back to row 0 of the name-sorted dvOrga.
    ''' </summary>
    Private Sub DbuOrga_Changed(sender As Object, e As EventArgs) Handles DbuOrga.SelectedValueChanged
        Dim numb As Integer

        If (blockedEvent) Then Exit Sub

        MouseWait()

        blockedEvent = True

        numb = DbuOrga.SelectedIndex
        If (numb = -1) Then numb = 0
        selectedOrgaID = LnN(dvOrga(numb)("SRCE_ID"))
        selectedOrgaName = SnN(dvOrga(numb)("SRCE_COMPNOM_C"))

        blockedEvent = False

        MouseBack()
    End Sub

    ''' <summary>
    ''' Loads organisation-like sources from RNF_SRCE: an empty reference and first name, and a
    ''' category other than recycleBinID. It adds one blank-named row and binds a name-sorted view
    ''' to DbuOrga with only the name column visible.
    ''' </summary>
    Public Sub OrgaInitialize()

        Dim cols, cp, ret As String
        Dim row As DataRow
        Dim col As C1.Win.C1List.C1DisplayColumn
        Dim cs As C1.Win.C1List.C1DisplayColumnCollection

        ' On SQL Server the filter drops names that begin with a digit. The PostgreSQL form
        ' instead drops names made up only of digits and spaces, so the two databases do not
        ' filter the same rows.
        cp = "NOT SRCE_NOM LIKE '[0-9]%'"
        If dbMain Like "PGSQL*" Then cp = "NOT SRCE_NOM ~ '^[0-9 ]*$'"
        cp += " AND SRCE_REFERENCE = '' AND SRCE_PRENOM = '' AND SRCE_CATEG_CHOI_ID <> " & recycleBinID

        cols = "SRCE_COMPNOM_C,SRCE_ID"
        ret = ActionMakeDataTable(dbMain, tOrga, cols, "RNF_SRCE", cp, "", 0, False, True)
        row = tOrga.NewRow
        row("SRCE_COMPNOM_C") = ""
        ' The blank row gives the dropdown an entry with no organisation; its SRCE_ID is not set.
        tOrga.Rows.Add(row)

        dvOrga = New DataView(tOrga, "", "SRCE_COMPNOM_C", DataViewRowState.CurrentRows)

        DboName.RowDivider.Style = LineStyleEnum.Single

        DbuOrga.DataSource = dvOrga

        With DbuOrga
            .ValueMember = "SRCE_ID"
            .DisplayMember = "SRCE_COMPNOM_C"
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = .Width
        End With

        cs = DbuOrga.Splits(0).DisplayColumns
        For Each col In cs
            If (col.Name <> "SRCE_COMPNOM_C") Then
                col.Visible = False
            Else
                col.Visible = True
                col.Style.BackColor = Color.FromArgb(206, 253, 214)
                col.AllowSizing = False
                col.Style.HorizontalAlignment = AlignHorzEnum.Near
            End If
        Next
        ' The visible column is as wide as the dropdown, which was set to the control's width
        ' above. HoldFields keeps this column layout in place.
        cs("SRCE_COMPNOM_C").Width = DbuOrga.DropDownWidth
        cs("SRCE_COMPNOM_C").DataColumn.FooterText = "ORGANISME"
        DbuOrga.HoldFields()


    End Sub
    ''' <summary>
    ''' Records the start of a possible drag. It stores the row index, the row itself and the source
    ''' tag, and builds a rectangle of the system drag size centred on the click. TxtAllF receives
    ''' the name and ID so they can be drawn into the drag cursor.
    ''' </summary>
    Private Sub LstSrces_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles LstSrces.CellMouseDown
        Dim c0, c1 As DataGridViewTextBoxCell

        If (e.RowIndex = -1) Then Exit Sub

        c0 = LstSrces.Rows(e.RowIndex).Cells(0)
        c1 = LstSrces.Rows(e.RowIndex).Cells(1)
        fromIndex = e.RowIndex

        TxtAllF.Text = c0.Value.ToString + "   " + c1.Value.ToString

        If (fromIndex > -1) Then
            Dim dragSize As Size = SystemInformation.DragSize
            dragRect = New Rectangle(New Point(CInt(e.X - (dragSize.Width / 2)), CInt(e.Y - (dragSize.Height / 2))), dragSize)
            dragRow = LstSrces.Rows(fromIndex)
            vdrag = "LstSrces"
        Else
            dragRect = Rectangle.Empty
            LstSrces.ClearSelection()
        End If
    End Sub

    ''' <summary>
    ''' Once the left button is down and the pointer leaves dragRect, TxtAllF is drawn into obitmap
    ''' and becomes the drag cursor, and the previous cursor is disposed. DoDragDrop blocks until
    ''' the drop ends. After that the icon handle is released and dragRect is cleared, so a new drag
    ''' needs a fresh mouse-down.
    ''' </summary>
    Private Sub LstSrces_MouseMove(sender As Object, e As MouseEventArgs) Handles LstSrces.MouseMove
        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            If dragRect <> Rectangle.Empty AndAlso Not dragRect.Contains(e.X, e.Y) Then

                TxtAllF.DrawToBitmap(obitmap, New Rectangle(200, 0, 500, 20))
                Dim hIco As IntPtr = obitmap.GetHicon()
                If bitmapCursor IsNot Nothing Then bitmapCursor.Dispose()
                bitmapCursor = New Cursor(hIco)

                LstSrces.DoDragDrop(LstSrces.Rows(fromIndex), DragDropEffects.Move)
                DestroyDragIcon(hIco)
                dragRect = Rectangle.Empty

            End If

        End If
    End Sub

    ''' <summary>
    ''' Replaces the standard drag cursors with the bitmap cursor for the whole drag.
    ''' </summary>
    Private Sub LstSrces_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles LstSrces.GiveFeedback
        e.UseDefaultCursors = False
        Cursor.Current = bitmapCursor
    End Sub

    ''' <summary>
    ''' Unlike the LstSrces handler, this one does not set dragRow; a reorder reads the row from the
    ''' drag data instead.
    ''' </summary>
    Private Sub LstTeam_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles LstTeam.CellMouseDown
        Dim c0, c1 As DataGridViewTextBoxCell

        If (e.RowIndex = -1) Then Exit Sub

        c0 = LstTeam.Rows(e.RowIndex).Cells(0)
        c1 = LstTeam.Rows(e.RowIndex).Cells(1)
        fromIndex = e.RowIndex

        TxtAllF.Text = c0.Value.ToString + "   " + c1.Value.ToString

        If (fromIndex > -1) Then
            Dim dragSize As Size = SystemInformation.DragSize
            dragRect = New Rectangle(New Point(CInt(e.X - (dragSize.Width / 2)), CInt(e.Y - (dragSize.Height / 2))), dragSize)
            vdrag = "LstTeam"
        Else
            dragRect = Rectangle.Empty

        End If
    End Sub

    Private Sub LstTeam_MouseMove(sender As Object, e As MouseEventArgs) Handles LstTeam.MouseMove


        If ((e.Button And MouseButtons.Left) = MouseButtons.Left) Then
            If dragRect <> Rectangle.Empty AndAlso Not dragRect.Contains(e.X, e.Y) Then

                TxtAllF.DrawToBitmap(obitmap, New Rectangle(200, 0, 500, 20))
                Dim hIco As IntPtr = obitmap.GetHicon()
                If bitmapCursor IsNot Nothing Then bitmapCursor.Dispose()
                bitmapCursor = New Cursor(hIco)

                LstTeam.DoDragDrop(LstTeam.Rows(fromIndex), DragDropEffects.Move)
                DestroyDragIcon(hIco)
                dragRect = Rectangle.Empty

            End If

        End If
    End Sub

    Private Sub LstTeam_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles LstTeam.GiveFeedback
        e.UseDefaultCursors = False
        Cursor.Current = bitmapCursor
    End Sub

    Private Sub LstTeam_DragEnter(sender As Object, e As DragEventArgs) Handles LstTeam.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub

    ''' <summary>
    ''' This handler runs on every pointer move and overrides the Copy set on entry, so
    ''' LstTeam_DragDrop sees Move.
    ''' </summary>
    Private Sub LstTeam_DragOver(sender As Object, e As DragEventArgs) Handles LstTeam.DragOver

        e.Effect = DragDropEffects.Move

    End Sub

    ''' <summary>
    ''' Converts the drop point to grid coordinates and hit-tests the target row. A drag started in
    ''' LstTeam moves the row; a drag from LstSrces inserts a new row.
    ''' </summary>
    Private Sub LstTeam_DragDrop(sender As Object, e As DragEventArgs) Handles LstTeam.DragDrop
        Dim exist As Boolean
        Dim p As Point

        p = LstTeam.PointToClient(New Point(e.X, e.Y))

        dragIndex = LstTeam.HitTest(p.X, p.Y).RowIndex

        If (vdrag = "LstTeam") Then
            If (e.Effect = DragDropEffects.Move) Then
                dragRow = CType(e.Data.GetData(GetType(DataGridViewRow)), DataGridViewRow)
                ' The end index is taken before the removal. Example: with 3 rows, dropping row 0
                ' below the last row gives index 2; after removal 2 rows remain, so the insert at
                ' 2 places it last.
                If (dragIndex < 0) Then dragIndex = LstTeam.RowCount - 1
                LstTeam.Rows.RemoveAt(fromIndex)
                LstTeam.Rows.Insert(dragIndex, dragRow)
                LstTeam.ClearSelection()
                LstTeam.Rows.Item(dragIndex).Selected = True
            End If
        Else
            If (e.Effect = DragDropEffects.Move) Then
                ' Dropping below the rows appends at RowCount.
                If (dragIndex < 0) Then dragIndex = LstTeam.RowCount
                exist = False
                For Each row As DataGridViewRow In LstTeam.Rows
                    ' Duplicates are detected by name in column 0, not by ID.
                    If (row.Cells(0).Value = dragRow.Cells(0).Value) Then
                        exist = True
                        MsgBox("Existe déjà !")
                        Exit For
                    End If
                Next
                If (exist = False) Then
                    ' Copies the two cell values into a new row, so the LstSrces row stays in its
                    ' own grid.
                    LstTeam.Rows.Insert(dragIndex, dragRow.Cells(0).Value, dragRow.Cells(1).Value)
                    LstSrces.ClearSelection()
                    LstTeam.ClearSelection()
                    LstTeam.Rows.Item(dragIndex).Selected = True
                End If
            End If
        End If

    End Sub
    Private Sub CmdPlus_Click(sender As Object, e As EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub

    ''' <summary>
    ''' Widens the form, with each size scaled by scaleF; for example, 1328 at 1.25 gives 1660.
    ''' CmdMinus is moved onto the form itself, FraHide shrinks to 2 pixels in the form's colour,
    ''' and FraHide2 is shown only while Fra0 has a horizontal scrollbar.
    ''' </summary>
    Private Sub CmdPlusClick()
        Dim resize As Func(Of Integer, Integer) = Function(isc) CInt(isc * scaleF)

        Me.Width = resize(1328)
        Fra0.Width = Me.Width - resize(12)

        CmdPlus.Visible = False

        CmdMinus.Parent = Me
        CmdMinus.Left = resize(752)
        CmdMinus.Top = resize(50)
        CmdMinus.Visible = True

        FraHide.Width = resize(2)
        FraHide2.Width = Fra0.Width

        FraHide.Left = resize(661)
        FraHide.BackColor = Me.BackColor

        FraHide.BringToFront()
        If (Fra0.HorizontalScroll.Visible) Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    Private Sub CmdMinus_Click(sender As Object, e As EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub

    ''' <summary>
    ''' Restores the narrow layout. CInt rounds halves to even, so 741 at 1.5 gives 1111.5 and then
    ''' 1112.
    ''' </summary>
    Private Sub CmdMinusClick()
        Dim resize As Func(Of Integer, Integer) = Function(isc) CInt(isc * scaleF)

        Me.Width = resize(741)
        Fra0.Width = resize(655)

        CmdPlus.Visible = True
        CmdMinus.Visible = False
        FraHide.Width = resize(74)
        FraHide2.Width = Fra0.Width
        FraHide.Left = resize(661)
        FraHide.BackColor = Fra0.BackColor
        If (Fra0.HorizontalScroll.Visible) Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Stores the cursor's offset from the form's corner. Example: a form at (100,100) clicked at
    ''' screen (130,110) gives an offset of (30,10). MouseMove subtracts it, so a cursor at
    ''' (200,150) moves the form to (170,140).
    ''' </summary>
    Private Sub FrmMe_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        X = MousePosition.X - Me.Location.X
        Y = MousePosition.Y - Me.Location.Y
    End Sub

    Private Sub FrmMe_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        If e.Button = MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub

    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Draws a one-pixel border around the client area.
    ''' </summary>
    Private Sub FrmSRCE_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle,
                       SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub
    ''' <summary>
    ''' Handles each combo in Fra0 named CboLD followed by a number; "CboLD12" gives index 12, since
    ''' Mid starts after the five-letter prefix. When ChoiName for that index ends in "++", the
    ''' combo becomes editable and is wired to the three multi-value handlers.
    ''' </summary>
    Private Sub AddMultiClick()
        Dim oControl As Object
        Dim i As Integer

        For Each oControl In Fra0.Controls
            If (oControl.Name Like "CboLD*") Then
                i = Val(Mid(oControl.Name, 6, Len(oControl.Name) - 5))
                If (ChoiName(i) Like "*++") Then
                    With CType(oControl, ComboBox)
                        .DropDownStyle = ComboBoxStyle.DropDown
                        AddHandler .TextUpdate, AddressOf ComboTextBefore
                        AddHandler .Enter, AddressOf ComboEnterBefore
                        AddHandler .SelectedIndexChanged, AddressOf ComboMultiClick
                    End With
                End If
            End If
        Next
    End Sub

    Public Sub ComboTextBefore(sender As Object, e As EventArgs)
        Dim combo As ComboBox

        combo = CType(sender, ComboBox)
        textBefore = combo.Text

    End Sub

    Private Sub ComboEnterBefore(sender As Object, e As EventArgs)
        Dim combo As ComboBox = CType(sender, ComboBox)
        ' An empty text becomes "_", so the accumulated value always starts with the separator.
        textBefore = If(combo.Text = "", "_", combo.Text)
    End Sub
    ''' <summary>
    ''' Appends the chosen item and "_" unless "_item_" is already present. Example: from "_",
    ''' choosing A gives "_A_", choosing B gives "_A_B_", and choosing A again changes nothing.
    ''' BeginInvoke delays the assignment until the combo has finished its own selection handling,
    ''' which sets Text to the chosen item.
    ''' </summary>
    Public Sub ComboMultiClick(sender As Object, e As EventArgs)
        Dim combo As ComboBox
        Dim ToAdd As String

        combo = CType(sender, ComboBox)

        If (combo.Text = "") Then
            textBefore = "_"
        Else
            If (combo.SelectedIndex > -1) Then
                ToAdd = combo.Items(combo.SelectedIndex).ToString
                If (InStr(textBefore, "_" & ToAdd & "_") = 0) Then
                    textBefore += ToAdd & "_"
                End If
                Me.BeginInvoke(Sub() combo.Text = textBefore)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Incremental search: finds the first cell in any column whose text starts with the typed
    ''' text, ignoring case. Clearing the box resets the start to row 0.
    ''' </summary>
    Private Sub TxtSearch_TextChanged(sender As Object, e As EventArgs) Handles TxtSearch.TextChanged

        If (TxtSearch.Text = "") Then
            rowIndex0 = 0
            colIndex0 = 0
        End If
        Dim cellValue As String
        Dim searchValue As String = UCase(TxtSearch.Text)

        ' The search resumes at the last hit. A miss sets rowIndex0 to -1, so the next
        ' search starts at row 0.
        If (rowIndex0 < 0) Then rowIndex0 = 0
        If (rowIndex0 > LstSrces.RowCount - 1) Then rowIndex0 = 0

        Dim foundRow As Boolean = False
        Dim row, column As Integer

        For row = rowIndex0 To LstSrces.RowCount - 1

            For column = 0 To LstSrces.ColumnCount - 1
                cellValue = UCase(LstSrces.Rows(row).Cells(column).Value.ToString)
                ' Prefix test: "DUP" matches "DUPONT" but not "LEDUPONT".
                If Mid(cellValue, 1, Len(searchValue)) = searchValue Then
                    LstSrces.CurrentCell = LstSrces.Rows(row).Cells(column)
                    rowIndex0 = row
                    foundRow = True
                    Exit For
                End If
            Next
            If foundRow Then
                Exit For
            End If
        Next
        If Not foundRow Then
            rowIndex0 = -1
            LstSrces.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' Next-match search: matches the trimmed text anywhere in a cell and starts one row after the
    ''' last hit. The scan does not wrap, so a miss sets rowIndex0 to -1 and the next click starts
    ''' at row 0.
    ''' </summary>
    Private Sub CmdSearch_Click(sender As Object, e As EventArgs) Handles CmdSearch.Click
        Dim cellValue As String
        Dim searchValue As String = UCase(TxtSearch.Text)

        rowIndex0 = rowIndex0 + 1
        If (rowIndex0 > LstSrces.RowCount - 1) Then rowIndex0 = 0

        Dim foundRow As Boolean = False
        Dim row, column As Integer

        For row = rowIndex0 To LstSrces.RowCount - 1

            For column = 0 To LstSrces.ColumnCount - 1
                cellValue = UCase(LstSrces.Rows(row).Cells(column).Value.ToString)
                If (InStr(cellValue, Trim(searchValue)) > 0) Then
                    LstSrces.CurrentCell = LstSrces.Rows(row).Cells(column)
                    rowIndex0 = row
                    foundRow = True
                    Exit For
                End If
            Next
            If foundRow Then
                Exit For
            End If
        Next
        If Not foundRow Then
            rowIndex0 = -1
            LstSrces.ClearSelection()
        End If

    End Sub

    ''' <summary>
    ''' BlockEvent and DeblockEvent set and clear the flag that DbuOrga_Changed checks.
    ''' </summary>
    Public Sub BlockEvent()
        blockedEvent = True
    End Sub
    Public Sub DeblockEvent()
        blockedEvent = False
    End Sub

    ''' <summary>
    ''' Records in gEventQuidTag which area was clicked last.
    ''' </summary>
    Private Sub FraPad_Click(sender As Object, e As EventArgs) Handles FraPad.Click
        gEventQuidTag = "PAD"
    End Sub

    Private Sub TziCommand_Click(sender As Object, e As EventArgs) Handles TziCommand.Click
        gEventQuidTag = "INTERN"
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click

    End Sub

    ''' <summary>
    ''' Goes through the RNF_SRCE rows that do not match the timestamp filter, in ID order. For each
    ''' one it finds the row's position in dvName by ID, then repositions, edits, moves next and
    ''' reinitialises. Application.DoEvents between steps lets each action finish updating the form.
    ''' An ID not found leaves uSrce at 0, so the first listed source is processed instead.
    ''' </summary>
    Private Sub BlankMod()

        Dim iq0, iq1, idSrce, uid, uSrce As Integer

        Dim vc As DataTable = New DataTable
        Dim wc As DataTable = New DataTable
        Dim ret As String

        ret = ActionMakeDataTable(dbMain, wc, "SRCE_ID,SRCE_LMOD_DATH", "RNF_SRCE", "SRCE_LMOD_DATH NOT LIKE '10/05/2020%'", "SRCE_ID", 0, False, True)

        For iq0 = 0 To wc.Rows.Count - 1

            idSrce = wc.Rows(iq0)("SRCE_ID")
            ' The sources as listed now (each save reloads them), in the order DatNameReposition counts.
            vc = dvName.ToTable

            uSrce = 0
            For iq1 = 0 To vc.Rows.Count - 1
                uid = vc.Rows(iq1)("SRCE_ID")
                If (idSrce = uid) Then
                    uSrce = iq1
                    Exit For
                End If
            Next

            DatNameReposition(uSrce)
            Application.DoEvents()
            CmdEditClick()
            Application.DoEvents()
            CmdNextClick()
            Application.DoEvents()
            Initialize()
            Application.DoEvents()

        Next

    End Sub

End Class
