' Drives the habitat and syntaxon form: loading its records, moving between them, and switching to
' its list and tree views. Initialize fills tName through ActionMakeDataTable, binds its sorted
' view dvName to the DboName combo, finds the row of currentID and hands that row index to
' DatNameReposition, which copies the record into the fields and the shared document keys. The
' move buttons and the combo all end in DatNameReposition, with currentRix kept between 0 and
' maxRix. blockedEvent is raised around each programmatic change of DboName.SelectedIndex so that
' DboName_Changed does not reposition a second time. The list and tree views store the form's
' position in prevLeft, prevTop and prevHeight, and their back buttons restore it.
Imports C1.Win.C1List
Imports C1.Win.C1List.ListBase
Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form
#Region "Code Window Region"

    ''' <summary>
    ''' Acts on the current mode in flag. EXTRACT builds the criteria and reloads the form through
    ''' Initialize. ADDNEW and EDIT both go to CmdNextSave. An extract choice whose last bracket
    ''' pair begins with "[" only shows a notice.
    ''' </summary>
    Private Sub CmdNextClick()
        Dim wHABIorSYNTX As String
        Dim osHABI_NOM(49) As String
        Try
            Dim txtCriteria As String
            txtCriteria = ""
            Select Case flag
                Case "EXTRACT"
                    ' Only extract mode copies the command box into gInternalCommand; the ADDNEW
                    ' and EDIT cases do nothing here.
                    gInternalCommand = TziCommand.Text
                Case "ADDNEW"
                Case "EDIT"
            End Select
            ' Manage "EXTRACT"
            If flag = "EXTRACT" Then
                txtCriteria = ""
                ' The Boolean result is not acted on; wCriteria is built from whereList and
                ' criterlist after this call.
                If GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, txtCriteria) Then
                End If
                wCriteria = whereList & criterlist
                wHABIorSYNTX = CboExtract.Text
                ' LastBracketPair of the combo text picks the case: a value starting with "["
                ' stops here, while "TOUT", "CRIT" and any other value all go on to Initialize.
                Dim wBrackets As String = LastBracketPair(wHABIorSYNTX)
                If Mid(wBrackets, 1, 1) = "[" Then
                    ' New: for future development
                    MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
                    ' Leaving here skips Initialize, so flag stays "EXTRACT" and the displayed
                    ' records are unchanged.
                    Exit Sub
                ElseIf wBrackets = "TOUT" Or wBrackets = "CRIT" Then
                Else
                End If

                ' Reload windows parameters ...
                Initialize()

            ElseIf flag = "ADDNEW" Then
                CmdNextSave()
            ElseIf flag = "EDIT" Then
                CmdNextSave()
            End If

        Catch ex As Exception
            ' Every handler in this form reports errors the same way: ErrExplain builds the text,
            ' and debug mode appends the stack trace once more before the message box.
            exMsg = ErrExplain("FrmHABI CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Steps run in a fixed order: the category default, then PrepareForInitialize (which sets
    ''' fromSQL and whereSQL), then the table load, the binding, the search for currentID, and
    ''' finally flag = "READY". That last step is reached only when no step throws and the table is
    ''' not empty.
    ''' </summary>
    Public Sub Initialize()
        ' On form open or re-initialize
        Dim i As Integer

        Dim rowIndex As Integer
        Dim selectSQLR As String = ""
        Dim W As String = ""
        Dim xColList As String
        Dim S As C1.Win.C1List.C1DisplayColumnCollection
        Dim C As C1.Win.C1List.C1DisplayColumn
        ' Scales a design width by scaleF. With scaleF at 1.5, a width of 150 becomes 225.
        Dim sisColumWidth As Func(Of Integer, Integer) = Function(isc As Integer)
                                                             Return isc * scaleF
                                                         End Function

        Try
            If CboCateg.Text = "" Then
                ' An empty category combo is given the name of selectedCategID before the query is
                ' prepared.
                CboCateg.Text = ChoiName(selectedCategID)
            End If
            'Panel 0 and its children: return criterList and whereList and fix fromSQL and whereSQL
            PrepareForInitialize(Me, Fra0, Stt, flag,
                                 whereList, criterlist, fromClause, whereClause, extractClause, fromSQL, whereSQL)

            'Reload of dvName after the actions
            xColList = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, "", 0, False, True)
            ' With no columns and no rows, the form is blanked and Add and Edit are disabled. The
            ' early exit leaves flag at its previous value instead of "READY".
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If

            fromwhereSQL0 = fromSQL & whereSQL
            selectSQL = selectClause
            orderSQL = orderClause

            dvName = tName.DefaultView
            ' maxRix is the last valid view index, the upper clamp for the move buttons: 10 rows
            ' give 9, and an empty view gives -1.
            maxRix = dvName.Count - 1

            dvName.Sort = orderClause
            With DboName
                ' Declare what will be visible
                .RowDivider.Style = LineStyleEnum.Single
                ' Attach dataview to combo
                .DataSource = dvName
                ' SelectedValue becomes the HABI_ID of the chosen row, and DboName_Changed tests
                ' it before repositioning.
                .ValueMember = "HABI_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = .Width
            End With

            ' Only HABI_CODE and HABI_NOM stay visible; IsAmong tests the column name against the
            ' §-separated list.
            S = DboName.Splits(0).DisplayColumns
            For Each C In S
                Select Case IsAmong(C.Name,
                    "HABI_CODE§HABI_NOM")
                    Case False
                        C.Visible = False
                    Case True
                        C.Visible = True
                        C.Style.BackColor = Color.FromArgb(206, 253, 214)
                        C.AllowSizing = False
                        C.Style.HorizontalAlignment = AlignHorzEnum.Near
                End Select
            Next
            S("HABI_CODE").Width = sisColumWidth(150)
            S("HABI_CODE").DataColumn.FooterText = "CODE HABITAT OU SYNTAXON"
            S("HABI_NOM").Width = sisColumWidth(350)
            S("HABI_NOM").DataColumn.FooterText = "LIBELLE HABITAT OU SYNTAXON"

            ' HoldFields keeps the column layout set above when the combo is rebound.
            DboName.HoldFields()
            LblCount.Text = tName.Rows.Count
            ' Looks for the row whose HABI_ID equals currentID. If currentID is 57 and sits at
            ' view index 3, then row 3 is selected; if it is not found, rowIndex stays 0 and the
            ' first row is shown.
            If dvName.Count > 0 Then
                For i = 0 To dvName.Count - 1
                    If LnN(dvName(i)("HABI_ID")) = currentID Then
                        rowIndex = i
                        Exit For
                    End If
                Next
                DboName.SelectedIndex = rowIndex
                DatNameReposition(rowIndex)
            Else
                ' An empty view with a non-empty table structure lands here. DatNameReposition(0)
                ' then runs with no record, which leaves Edit disabled.
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)
            End If
            LblCount.Text = tName.Rows.Count
            flag = "READY"
        Catch ex As Exception
            exMsg = ErrExplain("FrmHABI Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Makes the row at rowIndex in dvName the current record. It fills the fields, current IDs,
    ''' buttons, counters and document keys from that row. With an empty tName, rec stays Nothing
    ''' and only the non-record parts are updated.
    ''' </summary>
    Public Sub DatNameReposition(rowIndex As Integer)
        Dim rec As DataRow = Nothing
        Dim sourceView As DataView = Nothing
        ' currentRix is set before the bounds test, so even an index past the last row is
        ' remembered. Such an index then exits before any field changes.
        currentRix = rowIndex

        Try
            If tName.Rows.Count > 0 Then
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub
                rec = dvName.Item(rowIndex).Row
                currentRec = rec
            End If

            ' Fill all fields from tName (and hacked fields) to Form in RAM (alias record layer)
            GenerateReposition(Me, Fra0, Stt, rec, sourceView)

            'Special duble fields for Habi
            If rec IsNot Nothing Then
                ' Validity and rank are stored as choice IDs; ChoiName gives the text shown in the
                ' two boxes.
                TxiVali.Text = ChoiName(LnN(rec("HABI_VALI_CHOI_ID")))
                TxtRan.Text = ChoiName(LnN(rec("HABI_RAN_CHOI_ID")))
            End If

            If rec IsNot Nothing Then
                ' Column names are built from tabRad; for a tabRad of "HABI" they would be HABI_ID
                ' and HABI_CATEG_CHOI_ID.
                currentID = LnN(rec(tabRad & "_ID"))
                currentName = SnN(rec(nameField))
                currentCategID = LnN(rec(tabRad & "_CATEG_CHOI_ID"))
                TxtCode.Text = ""
                ' Only category IDs below 1005 are written into TxtCode; any other value leaves it
                ' empty.
                If currentCategID < 1005 Then
                    TxtCode.Text = Format(currentCategID, "")
                End If

            End If

            CmdAddNew.Enabled = True
            ' Add stays available even without a record, but Edit needs one.
            CmdEdit.Enabled = (rec IsNot Nothing)

            ' Update record number and frame 0 highlighting
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then
                LblNo.Text = "0"
            End If
            ' Records the current panel height; TimFra0 sets Fra0 back to it on its next tick.
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True

            ' DOCUMENTS
            gDocuTaxoID = 0 '=== Very important !!!
            ' Only the habitat key takes the current ID; the other modules' keys are reset to 0
            ' before DocuRecordcount runs.
            gDocuHabiID = currentID
            gDocuSiteID = 0
            gDocuRelvID = 0
            gDocuSrceID = 0
            gDocuObseID = 0
            PicDocu.Visible = False
            If DocuRecordcount() > 0 Then
                PicDocu.Visible = True
            End If
            ' An open documents form is refreshed only when the current record has documents.
            If PicDocu.Visible And fDOCU IsNot Nothing Then fDOCU.BringToFront() : fDOCU.SetupClauses()

            ' The table view is refreshed only when it was opened for this module, because
            ' CmdTtemp_Click sets gTTMPRad to tabRad.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then
                fTTMP.TTMPReposition()
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmHABI DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Acts as a one-shot timer: it disables itself, then applies the height saved by
    ''' DatNameReposition.
    ''' </summary>
    Private Sub TimFra0_Tick(sender As Object, e As System.EventArgs) Handles TimFra0.Tick
        ' Expandable son of the Fra0 panel
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height
    End Sub

    ''' <summary>
    ''' In EDIT or ADDNEW mode, unsaved input is dropped only after confirmation, and No is the
    ''' default button. In any other mode the form reloads at once.
    ''' </summary>
    Private Sub CmdBack_Click(sender As Object, e As System.EventArgs) Handles CmdBack.Click
        Dim resp As System.Windows.Forms.DialogResult
        Dim msg As String
        Dim buttons As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim icone As MessageBoxIcon = MessageBoxIcon.Exclamation

        Try
            MouseWait()
            ' Keeps DboName_Changed from reacting to the selection changes made during Initialize.
            blockedEvent = True

            If flag = "EDIT" Or flag = "ADDNEW" Then
                msg = "Attention: actionner cette flèche rouge va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?"
                resp = MessageBox.Show(msg, "AVERTISSEMENT", buttons, icone, MessageBoxDefaultButton.Button2)
                If resp = DialogResult.Yes Then
                    Initialize()
                End If
            Else
                Initialize()
            End If
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmHABI CmdBack", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdBack : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Repositions only on user-driven selection changes. Programmatic changes arrive while
    ''' blockedEvent is True and return at once.
    ''' </summary>
    Private Sub DboName_Changed(sender As Object, e As System.EventArgs) Handles DboName.SelectedValueChanged
        If blockedEvent Then Exit Sub
        MouseWait()
        blockedEvent = True
        If Not (DboName.SelectedValue = Nothing) Then
            DatNameReposition(DboName.SelectedIndex)
        End If
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CmdMovFirst_Click(sender As Object, e As System.EventArgs) Handles CmdMovFirst.Click
        CmdMovFirstClick()
    End Sub
    Private Sub CmdMovPrev_Click(sender As Object, e As System.EventArgs) Handles CmdMovPrev.Click
        CmdMovPrevClick()
    End Sub
    Private Sub CmdMovNext_Click(sender As Object, e As System.EventArgs) Handles CmdMovNext.Click
        CmdMovNextClick()
    End Sub
    Private Sub CmdMovLast_Click(sender As Object, e As System.EventArgs) Handles CmdMovLast.Click
        CmdMovLastClick()
    End Sub
    ''' <summary>
    ''' Every move button follows the same pattern: raise blockedEvent, update currentRix,
    ''' reposition, then set the combo index, so the combo's change event does not reposition a
    ''' second time.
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
        currentRix -= 1
        ' Clamps at the first row: pressing Previous on row 0 keeps row 0.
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
        ' Clamps at maxRix: with 10 rows, pressing Next on index 9 stays on 9.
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
    ''' <summary>
    ''' Replaces any open table view with a new MDI child. gTTMPRad and gTTMPSel are set before the
    ''' new form is created and repositioned.
    ''' </summary>
    Private Sub CmdTtemp_Click(sender As Object, e As System.EventArgs) Handles CmdTtemp.Click
        If fTTMP IsNot Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        gTTMPRad = tabRad
        ' Uses the same last bracket pair of the extract combo that CmdNextClick tests.
        gTTMPSel = LastBracketPair(CboExtract.Text)
        Dim myForm As FrmTTMP = New FrmTTMP
        fTTMP = myForm
        fTTMP.MdiParent = Me.MdiParent
        fTTMP.Text = "VUE EN TABLEAU POUR LE MODULE HABITATS ET SYNTAXONS"
        fTTMP.Show()
        fTTMP.BringToFront()
        fTTMP.TTMPReposition()
    End Sub
    ''' <summary>
    ''' Enlarges the form and shows a checkbox list bound to the same dvName as the combo. The
    ''' previous position and height are saved so that CmdListBack_Click can restore them; the width
    ''' is not saved.
    ''' </summary>
    Private Sub CmdList_Click(sender As Object, e As System.EventArgs) Handles CmdList.Click
        Dim sisColumWidth As Func(Of Integer, Integer) = Function(isc As Integer)
                                                             Return isc * scaleF
                                                         End Function
        MouseWait()
        prevLeft = Me.Left
        prevTop = Me.Top
        prevHeight = Me.Height
        Me.Left = 0
        Me.Top = 0
        Me.Width = 741
        Me.Height = fMDI.Height - 120
        With FraList
            .Left = 6
            .Top = 25
            .Width = Me.Width - 12
            .Height = Me.Height - 31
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
            .DataSource = dvName
            .Caption = ""
            .ColumnHeaders = False
            .DeadAreaBackColor = Color.LightYellow
            .SelectionMode = SelectionModeEnum.CheckBox
            .DisplayMember = nameField
            Dim C As C1DisplayColumn
            Dim S As C1DisplayColumnCollection = .Splits(0).DisplayColumns
            For Each C In S
                ' Only HABI_NOM is kept visible; the width and colour are then set through
                ' nameField, which must name a column of dvName.
                Select Case IsAmong(C.Name, "HABI_NOM§")
                    Case False
                        C.Visible = False
                    Case True
                        C.Visible = True
                        C.AllowSizing = False
                        C.Style.HorizontalAlignment = AlignHorzEnum.Near
                        C.Style.BackColor = Color.LightYellow
                End Select
            Next
            S(nameField).Width = sisColumWidth(350)
            S(nameField).Style.BackColor = Color.LightYellow
            .HoldFields()
            .BringToFront()
        End With
        'Marking
        FraCmdList.Parent = FraList
        With FraCmdList
            .Left = FraList.Width - FraCmdList.Width - 16
            .Top = 0
            .BringToFront()
        End With
        PicClose.Left = Me.Width - 25
        FraList.Visible = True
        FraPad.Visible = False
        TziCommand.Visible = False
        LziCommand.Visible = False
        MouseBack()
    End Sub
    Private Sub TxtInput_TextChanged(sender As Object, e As System.EventArgs) Handles TxtInput.TextChanged
        ' pas de Blocked Event ici
        DblList.Bookmark = DblList.FindString(TxtInput.Text)
        DblList.SetSelected(DblList.SelectedIndex, False)
    End Sub
    Private Sub CmdListMarq_Click(sender As Object, e As System.EventArgs) Handles CmdListMarq.Click
        '===== MARQ Button ======================================================
        Dim ix, ip, ir As Integer
        ' Marks each ticked row by its HABI_ID. The text goes through Val, so a non-numeric ID
        ' becomes 0.
        For ix = 0 To DblList.SelectedIndices.Count - 1
            ip = DblList.SelectedIndices(ix)
            ir = Val(DblList.GetItemText(ip, "HABI_ID"))
            Marq(ir, True, True)
        Next
        '========================================================================
    End Sub
    Private Sub CmdListBack_Click(sender As Object, e As System.EventArgs) Handles CmdListBack.Click
        Me.Left = prevLeft
        Me.Top = prevTop
        Me.Height = prevHeight
        With FraList
            .Visible = False
        End With
        ' Runs CmdMinusClick when CmdPlus is visible and CmdPlusClick otherwise, after restoring
        ' the saved position and height.
        If CmdPlus.Visible = True Then
            CmdMinusClick()
        Else
            CmdPlusClick()
        End If
        FraPad.Visible = True
        TziCommand.Visible = True
        LziCommand.Visible = True
    End Sub

    ''' <summary>
    ''' Opens the tree panel and seeds currentTreeID with the current record, which is where
    ''' CmdTreeUp starts. dvParentName is the full habitat view sorted by HABI_PARENT_ID.
    ''' </summary>
    Private Sub CmdTree_Click(sender As Object, e As System.EventArgs) Handles CmdTree.Click
        MouseWait()

        downWards = False
        autoExpand = False
        dvParentName = tAllHabi.DefaultView
        dvParentName.Sort = "HABI_PARENT_ID"

        prevLeft = Me.Left
        prevTop = Me.Top
        prevHeight = Me.Height
        Me.Left = 0
        Me.Top = 0
        Me.Width = 996
        Me.Height = fMDI.Height - 120
        With FraTree
            .Left = 6
            .Top = 25 + 24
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
        PicClose.Left = Me.Width - 25
        FraTree.Visible = True
        currentTreeID = currentID
        FraPad.Visible = False
        MouseBack()
    End Sub

    Private Sub CmdTreeBack_Click(sender As Object, e As System.EventArgs) Handles CmdTreeBack.Click
        Me.Left = prevLeft
        Me.Top = prevTop
        Me.Height = prevHeight
        With FraTree
            .Visible = False
        End With
        If CmdPlus.Visible = True Then
            CmdMinusClick()
        Else
            CmdPlusClick()
        End If
        FraPad.Visible = True
    End Sub
    ''' <summary>
    ''' Maps a validity choice ID to an image list index: 81 gives 0, 82 gives 1, and any other
    ''' value, such as 95, gives 2.
    ''' </summary>
    Private Function TreeImageNo(ByVal LVar As Integer) As Integer
        ' Note this value depends on the specific IntegralUI list of image indexed 0 (1st), 1 (2nd) etc.
        ' but not the value of HABI_VALI_CHOI_ID
        Select Case LVar
            Case 81
                TreeImageNo = 0
            Case 82
                TreeImageNo = 1
            Case Else
                TreeImageNo = 2
        End Select
    End Function
    ''' <summary>
    ''' Builds the ancestor chain of currentTreeID from dvIDHabi, which Find searches on its sort
    ''' key. tras stores view positions, with index 0 for the start record and writePlace for the
    ''' topmost one reached.
    ''' </summary>
    Private Sub CmdTreeUp_Click(sender As Object, e As System.EventArgs) Handles CmdTreeUp.Click
        ' Drawing the tree going upward
        Dim parentIndex, synonymIndex As Integer
        Dim parentID, synonymID, HabiID As Integer
        Dim readPlace, writePlace As Integer
        Dim tras(999), j As Integer
        downWards = False
        Try
            Dim nodeText As String
            Dim thisTreenode, prevTreenode As LidorSystems.IntegralUI.Lists.TreeNode
            prevTreenode = Nothing
            nodeText = ""
            ' If currentTreeID is not found, Find returns -1; the first row read below then fails
            ' and the Catch reports it.
            readPlace = dvIDHabi.Find(currentTreeID)
            tras(0) = readPlace
            j = 0
            Do
                ' The parent link wins; the synonym is used only when there is no parent and it is
                ' not the record itself. For example, parent 5 gives 5; parent 0 with synonym 7
                ' gives 7; parent 0 with a synonym equal to its own ID gives 0.
                parentID = LnN(dvIDHabi(readPlace)("Habi_PARENT_ID"))
                synonymID = LnN(dvIDHabi(readPlace)("Habi_SYNONYM_ID"))
                If parentID <> 0 Then
                    HabiID = parentID
                Else
                    If synonymID <> 0 And synonymID <> LnN(dvIDHabi(readPlace)("Habi_ID")) Then
                        HabiID = synonymID
                    Else
                        HabiID = 0
                    End If
                End If
                readPlace = dvIDHabi.Find(HabiID)
                If readPlace < 0 Then Exit Do
                ' writePlace starts at 0, so the first ancestor goes to tras(1); the 1000-slot
                ' array holds the start record plus 999 steps.
                writePlace += 1
                tras(writePlace) = readPlace
                j += 1
                ' The walk ends when a lookup fails or when the counter reaches 999, which also
                ' stops it if parent or synonym links form a cycle.
                If j >= 999 Then Exit Do
            Loop

            With Treev
                .SuspendUpdate()
                .Nodes.Clear()
                Dim NN As Integer = writePlace
                ' Walks from the topmost record down to the start, nesting each node under the
                ' previous one, so the tree is a single chain.
                For j = NN To 0 Step -1
                    Dim ImageNo As Integer
                    readPlace = tras(j)
                    nodeText = SnN(dvIDHabi(readPlace)(nameField))
                    ' A record with an empty display name is shown by its Habi_NOM in square
                    ' brackets.
                    If nodeText = "" Then nodeText = "[" & SnN(dvIDHabi(readPlace)("Habi_NOM")) & "]"
                    thisTreenode = New LidorSystems.IntegralUI.Lists.TreeNode("")
                    ' Key carries the habitat ID and Tag carries the rank choice ID as text; the
                    ' image follows the validity choice through TreeImageNo.
                    thisTreenode.Key = Format(dvIDHabi(readPlace)("Habi_ID"), "")
                    thisTreenode.Name = SnN(dvIDHabi(readPlace)(nameField))
                    thisTreenode.Tag = Format(LnN(dvIDHabi(readPlace)("Habi_RAN_CHOI_ID")), "")
                    ImageNo = TreeImageNo(LnN(dvIDHabi(readPlace)("Habi_VALI_CHOI_ID")))
                    thisTreenode.Image = ImlAll.Images(ImageNo)
                    thisTreenode.SelectedImage = thisTreenode.Image
                    thisTreenode.Text = "(" & ChoiAbbr(LnN(dvIDHabi(readPlace)("Habi_RAN_CHOI_ID"))) & ")" & " " & nodeText
                    ' Only the first node built, the topmost ancestor, is added at the root; every
                    ' later node becomes a child of the one before it.
                    If j = NN Then
                        Treev.Nodes.Add(thisTreenode)
                        prevTreenode = New LidorSystems.IntegralUI.Lists.TreeNode
                    Else
                        prevTreenode.Nodes.Add(thisTreenode)
                    End If
                    prevTreenode = thisTreenode
                Next
                ' Updates are suspended during the rebuild; expanding everything then shows the
                ' whole chain from the top down to the start record.
                .ResumeUpdate()
                .ExpandAll()
                .UpdateLayout()
                .Show()
            End With

        Catch ex As Exception
            exMsg = ErrExplain("FrmHABI CmdTreeUp", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdTreeUp : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' The two downward buttons differ only in autoExpand, False here and True in
    ''' CmdTreeDownExp_Click; both clear OKrecursive before TreeDown runs.
    ''' </summary>
    Private Sub CmdTreeDown_Click(sender As Object, e As System.EventArgs) Handles CmdTreeDown.Click
        downWards = True
        autoExpand = False
        OKrecursive = False
        TreeDown()
    End Sub

    Private Sub CmdTreeDownExp_Click(sender As Object, e As System.EventArgs) Handles CmdTreeDownExp.Click
        downWards = True
        autoExpand = True
        OKrecursive = False
        TreeDown()
    End Sub

#End Region


End Class
