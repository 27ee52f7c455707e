#Region "Imports"
Imports System.Data
Imports System.Data.OleDb
Imports VB = Microsoft.VisualBasic
Imports Quavono.ModLib
Imports Quavono.ModStart
#End Region

Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    '
#Region "InitialVariables"
    '
    '
    '
    '
    '
    '
    '

#End Region

#Region "DblList"
    '
    Private Sub CmdList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdList.Click
        '
        Dim Scale = Function(isc As Int32) CType(isc * scaleF, Int32)
        '
        MouseWait()
        '
        prevLeft = Me.Left
        ' The form's position and height are saved here so that CmdListBack_Click can put them
        ' back. The width is not saved, because the back handler sets it again through
        ' CmdMinusClick or CmdPlusClick.
        prevTop = Me.Top
        prevHeight = Me.Height
        '
        Me.Left = 0
        ' The form moves to the top-left corner of the MDI area. It is resized to a fixed,
        ' unscaled width of 741 and to the MDI height minus 120, so the list can use nearly the
        ' full height.
        Me.Top = 0
        Me.Width = 741
        Me.Height = ModStart.fMDI.Height - 120
        '
        With FraList
            ' FraList starts 25 pixels down. Its height of Me.Height - 31 puts its bottom edge 6
            ' pixels above the form's bottom edge.
            .Left = 6
            .Top = 25
            .Width = Me.Width - 12
            .Height = Me.Height - 31
            .BringToFront()
            '
        End With
        '
        With TxtInput
            ' The search box sits near the top of FraList, above DblList, which starts at 36.
            .Left = 0
            .Top = 12
            .Width = 350
        End With
        '
        With DblList
            '
            .Left = 0
            ' DblList starts 36 pixels down, below the search box, and is FraList.Height - 36
            ' tall. Its bottom edge therefore meets the bottom of the frame.
            .Top = 36
            .Width = FraList.Width
            .Height = FraList.Height - 36
            '
            .DataSource = dvName
            ' CheckBox selection mode lets several rows be ticked at once. CmdListMarq_Click later
            ' reads those ticks through SelectedIndices. The visible text comes from the nameField
            ' column of dvName.
            .Caption = ""
            .ColumnHeaders = False
            .DeadAreaBackColor = Color.LightYellow
            .SelectionMode = C1.Win.C1List.SelectionModeEnum.CheckBox
            .DisplayMember = nameField
            '
            With .Splits(0).DisplayColumns
                ' Every display column is visited. Those that IsAmong matches against the SITE_NOM
                ' list stay visible and get the yellow style, and all other columns are hidden.
                For Each D In .Cast(Of C1.Win.C1List.C1DisplayColumn)
                    '
                    If IsAmong(D.Name, "SITE_NOM§") Then
                        '
                        D.Visible = True
                        D.AllowSizing = False
                        D.Style.HorizontalAlignment = C1.Win.C1List.AlignHorzEnum.Near
                        D.Style.BackColor = Color.LightYellow
                        '
                    Else
                        D.Visible = False
                    End If
                    '
                Next
                '
                .Item(nameField).Width = Scale(350)
                .Item(nameField).Style.BackColor = Color.LightYellow
                '
            End With
            '
            ' Preserve column widths after scrolling columns
            .HoldFields()
            .BringToFront()
            '
        End With
        '
        FraCmdList.Parent = FraList
        '
        With FraCmdList
            ' FraCmdList is moved into FraList and kept 16 pixels in from its right edge.
            .Left = FraList.Width - FraCmdList.Width - 16
            .Top = 0
            .BringToFront()
        End With
        '
        FraList.Visible = True
        '
        FraPad.Visible = False
        ' The editing pad and the command strip are hidden while the list covers the form.
        ' CmdListBack_Click shows them again.
        TziCommand.Visible = False
        LziCommand.Visible = False
        '
        MouseBack()
        '
    End Sub
    '
    Private Sub TxtInput_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtInput.TextChanged
        '
        DblList.Bookmark = DblList.FindString(CStr(TxtInput.Text))
        ' Clears the check on the row the search lands on, so typing a search never adds to the
        ' rows CmdListMarq will mark.
        DblList.SetSelected(DblList.SelectedIndex, False)
        '
    End Sub
    '
    Private Sub CmdListMarq_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdListMarq.Click
        '
        Dim sL As Int32
        Dim sIdList As Int32
        ' This holds the SITE_ID read from one ticked row. sIdList holds that row's position in
        ' DblList.
        Dim sIds As Int32
        '
        iMarking = iMarked
        ' iMarking starts from the count of marks already made, so new marks continue the M_SEQ
        ' numbering. iUnMarking restarts at zero for this action.
        iUnMarking = 0
        '
        For sL = 0 To DblList.SelectedIndices.Count - 1
            '
            sIdList = DblList.SelectedIndices.Item(sL)
            ' GetItemText returns the SITE_ID column of the ticked row as text, and Val turns it
            ' back into a number for Marq.
            sIds = Val(DblList.GetItemText(sIdList, "SITE_ID"))
            ' Marq runs in silent mode, so no message appears for each row. Its unmarking argument
            ' keeps its default of True, so a ticked site that already has a mark loses it
            ' instead.
            Marq(sIds, True)
            '
        Next
        '
        iMarked = iMarking
        '
    End Sub
    '
    Private Sub CmdListBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdListBack.Click
        '
        Me.Left = prevLeft
        ' Only the position and height come back from the saved values. The width is restored by
        ' the layout call below.
        Me.Top = prevTop
        Me.Height = prevHeight
        '
        FraList.Visible = False
        '
        If CmdPlus.Visible Then
            '
            CmdMinusClick()
            '
        Else
            '
            CmdPlusClick()
            '
        End If
        '
        FraPad.Visible = True
        ' The pad and command strip hidden by CmdList_Click are shown again.
        TziCommand.Visible = True
        LziCommand.Visible = True
        '
    End Sub
#End Region
    '
#Region "Treev"
    '
    Private Sub CmdTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdTree.Click
        '
        CmdTreeClick()
        '
    End Sub
    '
    Public Sub CmdTreeClick()
        '
        MouseWait()
        '
        downWards = False
        ' With downWards False, Treev_BeforeExpand ignores expansions until CmdTreeDown or
        ' CmdTreeDownExp sets it.
        autoExpand = False
        '
        dvParent = New DataView(tAllSite, "", "SITE_PARENT_ID", DataViewRowState.CurrentRows)
        '
        prevLeft = Me.Left
        ' The position and height are saved the same way as for the list, so that
        ' CmdTreeBack_Click can restore them.
        prevTop = Me.Top
        prevHeight = Me.Height
        '
        Me.Left = 0
        ' The tree view uses a wider, unscaled form of 996 pixels and the same MDI height minus
        ' 120.
        Me.Top = 0
        Me.Width = 996
        Me.Height = ModStart.fMDI.Height - 120
        '
        '
        With FraTree
            '
            .Left = 6
            ' FraTree starts 24 pixels lower than FraList and is 24 pixels shorter, so the two
            ' frames share the same bottom edge. For example, with a form height of 800, FraTree
            ' runs from 49 to 49 + 745 = 794, which is 6 pixels above the bottom of the form.
            .Top = 49
            .Width = Me.Width - 12
            .Height = Me.Height - 31 - 24
            .BringToFront()
            '
        End With
        '
        With Treev
            ' Treev fills FraTree completely.
            .Left = 0
            .Top = 0
            .Width = FraTree.Width
            .Height = FraTree.Height
            .BringToFront()
        End With
        '
        With FraCmdTree
            ' The tree command frame is placed 270 pixels in from the form's right edge, which
            ' gives 726 at a width of 996.
            .Left = Me.Width - 270
            .BringToFront()
        End With
        '
        FraTree.Visible = True
        '
        currentTreeID = currentID
        '
        FraPad.Visible = False
        ' The pad and command strip are hidden while the tree is shown, as they are for the list.
        TziCommand.Visible = False
        LziCommand.Visible = False
        '
        MouseBack()
        '
        '
    End Sub
    '
    Private Sub CmdTreeBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeBack.Click
        '
        Me.Left = prevLeft
        ' The form goes back to its saved position and height. The narrow or wide layout that was
        ' active before is then applied again: CmdPlus is visible only in the narrow layout, so
        ' CmdMinusClick restores the narrow one.
        Me.Top = prevTop
        Me.Height = prevHeight
        '
        FraTree.Visible = False
        '
        If CmdPlus.Visible Then
            '
            CmdMinusClick()
            '
        Else
            '
            CmdPlusClick()
            '
        End If
        '
        FraPad.Visible = True
        ' The controls hidden by CmdTreeClick are shown again.
        TziCommand.Visible = True
        LziCommand.Visible = True
        '
        If fOBSE IsNot Nothing And gSiteTreeInAction Then
            '
            fOBSE.BringToFront()
            '
        End If
        '
        blockedEvent = False
        '
    End Sub
    '
    Private Function TreeImageNo(ByVal LVar As Int32) As Int32
        '
        Select Case LVar
            ' 81 maps to image 0 and 82 to image 1; every other value falls back to image 2.
            Case 81
                '
                Return 0
                '
            Case 82
                '
                Return 1
                '
            Case Else
                '
                Return 2
                '
        End Select
        '
    End Function
    '
    Private Sub CmdTreeUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeUp.Click
        '
        CmdTreeUpClick(currentTreeID)
        '
    End Sub
    '
    Sub CmdTreeUpClick(ByVal iTreeID As Int32)
        '
        Dim iRow As Int32
        Dim iRowParent As Int32
        Dim iRowParentID As Int32
        Dim i As Int32
        Dim j As Int32
        ' This array holds dvIDSite row indexes, from the site itself at index 0 up to its topmost
        ' ancestor. Its 1000 slots set how deep a parent chain it can hold.
        Dim iRowPath(999) As Int32
        '
        downWards = False
        '
        Try
            '
            Dim a As String
            Dim oParentNode As LidorSystems.IntegralUI.Lists.TreeNode = Nothing
            Dim oNode As LidorSystems.IntegralUI.Lists.TreeNode
            '
            a = ""
            '
            If dvIDSite Is Nothing Then
                '
                '
            End If
            '
            iRow = dvIDSite.Find(iTreeID)
            ' Find searches dvIDSite's sort key, so the view must be sorted on SITE_ID. If iTreeID
            ' is absent, iRow is -1 and the row access below throws into the Catch. In the loop,
            ' iRowPath(0) is the site and each higher index is the next parent, until a parent ID
            ' has no row. j ends as the index of the topmost ancestor found.
            iRowPath(0) = iRow
            '
            For i = 0 To 999
                '
                iRowParentID = LnN(dvIDSite(iRow).Item("SITE_PARENT_ID"))
                '
                If iRowParentID <> 0 Then
                    '
                    iRowParent = iRowParentID
                    '
                Else
                    '
                    iRowParent = 0
                    '
                End If
                '
                iRow = dvIDSite.Find(iRowParent)
                '
                If iRow < 0 Then
                    '
                    Exit For
                    '
                End If
                '
                j = j + 1
                ' For example, site 12 has parent 5, site 5 has parent 1, and site 1 has parent 0.
                ' The array then ends with iRowPath(0) as the row of 12, iRowPath(1) as the row of
                ' 5, iRowPath(2) as the row of 1, and j equal to 2.
                iRowPath(j) = iRow
                '
            Next
            '
            With Treev
                '
                .SuspendUpdate()
                '
                'Start from the top.
                .Nodes.Clear()
                '
                For i = j To 0 Step -1
                    '
                    iRow = iRowPath(i)
                    ' The nodes are built from the topmost ancestor down to the site, so each new
                    ' node can be placed under the one built just before it. A row with an empty
                    ' nameField is displayed with its SITE_NOM in square brackets.
                    a = SnN(dvIDSite(iRow).Item(nameField))
                    '
                    If a = "" Then
                        '
                        a = "[" & SnN(dvIDSite(iRow).Item("SITE_NOM")) & "]"
                        '
                    End If
                    '
                    oNode = New LidorSystems.IntegralUI.Lists.TreeNode("")
                    '
                    oNode.Key = Format(dvIDSite(iRow).Item("SITE_ID"), "")
                    ' Treev_AfterSelect looks up Name and Key together in dvName, so Name must
                    ' hold the exact nameField value.
                    oNode.Name = SnN(dvIDSite(iRow).Item(nameField))
                    ' Text may carry the bracketed fallback, while Name keeps the raw nameField
                    ' value needed for the lookup.
                    oNode.Text = a
                    '
                    If i = j Then
                        '
                        .Nodes.Add(oNode)
                        oParentNode = New LidorSystems.IntegralUI.Lists.TreeNode
                        '
                    Else
                        '
                        oParentNode.Nodes.Add(oNode)
                        '
                    End If
                    '
                    oParentNode = oNode
                    '
                Next
                '
                .ResumeUpdate()
                ' The rebuilt tree is one chain, with the topmost ancestor at the root and the
                ' site at the bottom. ExpandAll opens the whole path so the site is visible.
                .ExpandAll()
                .UpdateLayout()
                .Show()
                '
            End With
            '
        Catch ex As Exception
            '
            exMsg = ErrExplain("FrmSITE CmdTreeUpClick", ex.Message, ex.StackTrace, "iTreeID = " & iTreeID.ToString)
            ' The failing iTreeID is passed along as context. In debug mode the stack trace is
            ' also added to the message.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dand CmdTreeUpClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            '
        End Try
        '
    End Sub
    '
    Private Sub CmdTreeDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeDown.Click
        '
        downWards = True
        ' downWards lets Treev_BeforeExpand load children when a node opens. With autoExpand
        ' False, each expansion loads one level only. OKrecursive is reset to False here because
        ' Treev_BeforeExpand can leave it set to True.
        autoExpand = False
        OKrecursive = False
        TreeDown()
        '
    End Sub
    '
    Private Sub CmdTreeDownExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeDownExp.Click
        '
        downWards = True
        ' With autoExpand True, an expansion may load and open the whole subtree when tName has
        ' fewer than 1000 rows or the node's Tag is "Commune". Otherwise one level is loaded, as
        ' with CmdTreeDown.
        autoExpand = True
        OKrecursive = False
        TreeDown()
        '
    End Sub
    '
    Private Sub TreeDown()
        '
        Try
            '
            Dim iRow As Int32
            Dim j As Int32
            Dim a As String
            Dim oPrimaryNode As LidorSystems.IntegralUI.Lists.TreeNode
            Dim oDummyNode As LidorSystems.IntegralUI.Lists.TreeNode
            '
            With Treev
                '
                .SuspendUpdate()
                '
                Try
                    'Start from the top.
                    .Nodes.Clear()
                    ' The root node is the site in currentTreeID. If that ID has no row in
                    ' dvIDSite, Find returns -1, the next line throws, and the outer Catch reports
                    ' the error.
                    iRow = dvIDSite.Find(currentTreeID)
                    a = SnN(dvIDSite(iRow).Item(nameField))
                    oPrimaryNode = New LidorSystems.IntegralUI.Lists.TreeNode("")
                    oPrimaryNode.Key = Format(dvIDSite(iRow).Item("SITE_ID"), "")
                    oPrimaryNode.Name = a
                    ' Tag holds the category name given by ChoiName. Treev_BeforeExpand compares
                    ' it with "Commune" to decide whether to load the full subtree.
                    oPrimaryNode.Tag = ChoiName(LnN(dvIDSite(iRow).Item("SITE_CATEG_CHOI_ID")))
                    j = 0
                    oPrimaryNode.Text = a
                    .Nodes.Add(oPrimaryNode)
                    '
                    If OKrecursive Then
                        '
                        Treewalk(currentTreeID, oPrimaryNode, True)
                        '
                    Else
                        '
                        oDummyNode = New LidorSystems.IntegralUI.Lists.TreeNode()
                        ' The dummy child gives the root an expander without loading its children.
                        ' The Expand call below raises Treev_BeforeExpand, which sees the dummy
                        ' while downWards is True, removes it and calls Treewalk to add the real
                        ' children.
                        oDummyNode.Name = "$$$dummy$$$"
                        oDummyNode.Text = "$$$dummy$$$"
                        oPrimaryNode.Nodes.Add(oDummyNode)
                        '
                        oPrimaryNode.Expand()
                        '
                    End If
                    '
                Finally
                    ' Finally makes sure ResumeUpdate runs even when the lookup fails, so the tree
                    ' does not stay suspended. The exception still reaches the outer Catch.
                    .ResumeUpdate()
                    .UpdateLayout()
                End Try
                .Show()
                '

            End With
            '
        Catch ex As Exception
            '
            exMsg = ErrExplain("FrmSITE TreeDown", ex.Message, ex.StackTrace, "")
            ' Errors here are reported the same way as in CmdTreeUpClick, with the stack trace
            ' added in debug mode.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TreeDown : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            '
        End Try
        '
    End Sub
    '
    Public Sub Treewalk(ByRef sID As Int32, ByVal sNode As LidorSystems.IntegralUI.Lists.TreeNode, ByVal recursive As Boolean)
        '
        Dim i As Int32
        ' Adds the children of sID under sNode, sorted by name. FindRows searches the view's sort
        ' key, so dvParent must be sorted on SITE_PARENT_ID, as CmdTreeClick sets it. The matches
        ' are copied into a new table so they can be re-sorted by name without touching dvParent.
        ' With recursive True every descendant is added; otherwise each child that has children
        ' gets a dummy. A site with no children adds nothing.
        Dim j As Int32
        Dim iCount As Int32
        ' This view sits over a separate copy of the children, so sorting it by name leaves
        ' dvParent's sort on SITE_PARENT_ID unchanged.
        Dim dvEntites As DataView
        Dim susID As Int32
        Dim s As String
        Dim oNode As LidorSystems.IntegralUI.Lists.TreeNode
        Dim oNoDescendant As LidorSystems.IntegralUI.Lists.TreeNode
        Dim okSubentities As Boolean = False
        ' This holds every dvParent row whose SITE_PARENT_ID equals sID.
        Dim theRow As DataRowView()
        Dim iRow As Int32
        ' DataRow array built from theRow for CopyToDataTable. That method throws on an empty
        ' sequence, which is why the copy happens only when theRow has at least one entry.
        Dim ar() As DataRow
        '
        Try
            '
            theRow = dvParent.FindRows(sID)
            '
            If theRow.Length > 0 Then
                '
                ReDim ar(theRow.Length - 1)
                '
                For j = 0 To theRow.Length - 1
                    '
                    ar(j) = theRow(j).Row
                    '
                Next
                '
                dvEntites = ar.CopyToDataTable.DefaultView
                '
                dvEntites.Sort = nameField
                '

                For i = 0 To dvEntites.Count - 1
                    '
                    susID = LnN(dvEntites(i)("SITE_ID"))
                    ' The raw name is kept in both Name and Text, matching the nodes built by
                    ' TreeDown, so Treev_AfterSelect can find the row again.
                    s = SnN(dvEntites(i).Item(nameField))
                    '
                    oNode = New LidorSystems.IntegralUI.Lists.TreeNode()
                    ' Key stores SITE_ID as text. Treev_BeforeExpand, Treev_AfterSelect and
                    ' CmdTreeMarq_Click read it back with Val.
                    oNode.Key = Format(susID, "")
                    oNode.Name = s
                    ' The category name goes into Tag, as on the root node, for the "Commune" test
                    ' in Treev_BeforeExpand.
                    oNode.Tag = ChoiName(LnN(dvEntites(i)("SITE_CATEG_CHOI_ID")))
                    j = 0
                    oNode.Text = s
                    '
                    sNode.Nodes.Add(oNode)
                    '
                    iCount = iCount + 1
                    '
                    If recursive Then
                        '
                        Treewalk(susID, oNode, True)
                        '
                    Else
                        '
                        iRow = dvParent.Find(susID)
                        '
                        If iRow > -1 Then
                            '
                            oNoDescendant = New LidorSystems.IntegralUI.Lists.TreeNode()
                            ' The dvParent.Find(susID) call above searches the parent-ID key, so a
                            ' hit means susID has at least one child. The dummy gives this node an
                            ' expander, and its children load only when the node is opened.
                            oNoDescendant.Name = "$$$dummy$$$"
                            oNoDescendant.Text = "$$$dummy$$$"
                            '
                            oNode.Nodes.Add(oNoDescendant)
                            '
                        End If
                        '
                    End If
                    '
                    '
                Next
                '
            End If
            '
            '
        Catch ex As Exception
            '
            exMsg = ErrExplain("FrmSITE Treewalk", ex.Message, ex.StackTrace, "")
            MsgBox("!")
            '
        End Try
        '
    End Sub
    '
    Private Sub Treev_BeforeExpand(ByVal sender As Object, ByVal e As LidorSystems.IntegralUI.ObjectCancelEventArgs) Handles Treev.BeforeExpand
        '
        Dim CurrentNode As LidorSystems.IntegralUI.Lists.TreeNode
        Dim iID As Int32
        ' This is decided for each expansion. When True, the whole subtree is loaded and opened at
        ' once.
        Dim descendantSeek As Boolean = False
        Dim arFind(1) As Object
        '
        If TypeOf e.Object Is LidorSystems.IntegralUI.Lists.TreeNode And downWards Then
            '
            CurrentNode = e.Object
            ' Key holds SITE_ID as text, and Val turns it back into the number Treewalk looks up.
            ' The loop leaves right after removing the dummy, so the For Each never carries on
            ' over the changed node collection.
            iID = Val(CurrentNode.Key)
            '
            For Each n As LidorSystems.IntegralUI.Lists.TreeNode In CurrentNode.Nodes
                '
                If n.Name = "$$$dummy$$$" Then
                    '
                    n.Remove()
                    '
                    If autoExpand And (tName.Rows.Count < 1000 Or CurrentNode.Tag = "Commune") Then
                        ' For example, with autoExpand True and tName holding 1500 rows, only a
                        ' node tagged "Commune" is filled recursively. With 800 rows, any node is.
                        ' Once set here, OKrecursive stays True for later expansions until a
                        ' CmdTreeDown button resets it.
                        descendantSeek = True
                    Else
                        '
                        '
                    End If
                    '
                    If descendantSeek Then OKrecursive = True
                    '
                    Treewalk(iID, CurrentNode, OKrecursive)
                    '
                    If descendantSeek Then
                        ' After a recursive Treewalk, no dummies remain below this node, so
                        ' ExpandAll opens the loaded subtree without triggering any further
                        ' loading.
                        CurrentNode.ExpandAll()
                    End If
                    '
                    Exit For
                    '
                End If
                '
            Next
            '
        End If
        '
    End Sub
    '
    Private Sub Treev_AfterSelect(ByVal sender As Object, ByVal e As LidorSystems.IntegralUI.ObjectEventArgs) Handles Treev.AfterSelect
        '
        Dim iRow As Int32
        ' Two-value search key for dvName, holding the name and then the SITE_ID.
        Dim arFind(1) As Object
        '
        If TypeOf e.Object Is LidorSystems.IntegralUI.Lists.TreeNode Then
            '
            With CType(e.Object, LidorSystems.IntegralUI.Lists.TreeNode)
                '
                arFind(0) = .Name
                ' A two-value Find requires dvName to be sorted on two keys in this order, name
                ' then ID. The ID picks the right row when names repeat.
                arFind(1) = Val(.Key)
                '
            End With
            '
            iRow = dvName.Find(arFind)
            '
            If iRow > -1 Then
                '
                DboName.SelectedIndex = iRow
                ' The selection reaches the observation entry form only while gSiteTreeInAction is
                ' set. The coordinates are copied only when gOKSiteCoorObse reads "true" in any
                ' letter case.
                DatNameReposition(iRow)
                '
                If ModStart.fOBSE IsNot Nothing And ModStart.gSiteTreeInAction Then
                    '
                    ModStart.fOBSE.CboSite.Text = allCategories
                    ' The observation form gets the site's name and ID. selectedSiteID is the
                    ' value then passed to TakeSiteCoor.
                    ModStart.fOBSE.DbuSite.Text = CStr(dvName(iRow).Item("SITE_NOM"))
                    ModStart.fOBSE.selectedSiteID = dvName(iRow).Item("SITE_ID")
                    '
                    If UCase(gOKSiteCoorObse) = "TRUE" Then
                        '
                        ModStart.fOBSE.TakeSiteCoor(ModStart.fOBSE.selectedSiteID, True)
                        '
                    End If
                    '
                End If
            End If
            '
            currentTreeID = arFind(1)
            '
        End If
        '
    End Sub
    '
    Private Sub Childrenwalk(ByVal theID As Int32)
        '
        Dim b As Int32
        Dim ID As Int32
        ' This holds every dvParentName row whose parent ID equals theID.
        Dim theRow As DataRowView()
        '
        Try
            '
            theRow = dvParentName.FindRows(theID)
            '
            If theRow.Length > 0 Then
                '
                For b = 0 To theRow.Length - 1
                    '
                    ID = theRow(b).Item("SITE_ID")
                    ' Depth-first: each descendant ID is added before its own children. The
                    ' starting ID itself is never added. dvParentName must be sorted on the parent
                    ' ID for FindRows.
                    tIDs.Rows.Add(ID)
                    '
                    Childrenwalk(ID)
                    '
                Next
                '
            End If
            '
        Catch ex As Exception
            '
            exMsg = ErrExplain("FrmSITE Childrenwalk", ex.Message, ex.StackTrace, "")
            ' Errors are shown with the stack trace added in debug mode. Each recursive call has
            ' its own Try block.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SITEChildrenwalk : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            '
        End Try
        '
    End Sub
#End Region
#Region "Marq"
    '
    Private Sub CmdMarq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMarq.Click
        '
        iMarking = iMarked
        ' This toggles the mark of the site currently shown and prints a message. For example,
        ' with iMarked at 3, a new mark gets M_SEQ 4 and iMarked becomes 4. If the site already
        ' had a mark, the mark is removed and iMarked stays 3.
        iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
        '
    End Sub
    '
    Private Sub CmdDeleteMarq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDeleteMarq.Click
        '
        MarqDelete(myUserID, tabRad)
        ' After all of this user's marks for tabRad are deleted, the counters restart at zero, so
        ' the next mark gets sequence 1.
        iMarking = 0
        iUnMarking = 0
        iMarked = 0
        ' The user is told that the marks have been erased.
        MDIMsg("Les marques ont été effacées", "")
        '
    End Sub
    '
    Private Sub DboName_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DboName.DoubleClick
        '
        iMarking = iMarked
        ' A double-click on the name list does the same as CmdMarq: it toggles the current site
        ' and shows a message.
        iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
        '
    End Sub
    '
    Private Sub CmdTreeMarq_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdTreeMarq.Click
        '
        Dim sN As Int32
        '
        sN = Treev.SelectedNodes.Count
        ' Each selected node is toggled silently, and one summary message follows the loop.
        If sN = 0 Then Exit Sub
        '
        iMarking = iMarked
        ' iUnMarking restarts at zero so the summary below counts only the removals made by this
        ' click.
        iUnMarking = 0
        '
        Dim a As String
        ' a holds the range of sequence numbers added, and b holds the suffix about removed marks.
        Dim b As String
        '
        For i = 0 To sN - 1
            '
            Marq(Val(Treev.SelectedNodes.Item(i).Key), True)
            '
        Next
        '
        If sN = 1 Then
            '
            If iUnMarking = 1 Then
                '
                MDIMsg("Marquage effacé pour cet élément ...", "")
                '
            Else
                '
                MDIMsg("Marquage '" & iMarking.ToString & "' effectué pour cet élément ...", "")
                '
            End If
            '
        Else
            '
            a = CStr(iMarked + 1).ToString & "' à '" & CStr(iMarking)
            ' The range runs from the first new sequence to the last one. For example, with
            ' iMarked at 4 and three nodes selected, two of them new and one already marked,
            ' iMarking ends at 6. The message then reads "Marquages '5' à '6' effectués, 1
            ' marquage effacé ...".
            b = " ..."
            '
            If iUnMarking = 1 Then
                '
                b = ", 1 marquage effacé ..."
                '
            End If
            ' The plural wording is used when more than one mark was removed.
            If iUnMarking > 1 Then
                '
                b = ", " & iUnMarking.ToString & " marquages effacés ..."
                '
            End If
            '
            MDIMsg("Marquages '" & a & "' effectués" & b, "")
            '
        End If
        '
        iMarked = iMarking
        '
    End Sub
    '
    Sub Marq(ByVal sID As Int32, Optional ByVal silentMode As Boolean = False, Optional ByVal unmarking As Boolean = True)
        '
        MouseWait()
        '
        Dim tID As String
        ' tID receives the count of existing SYS_MARQ rows for this user, table and site.
        Dim tIDMarq As String
        Dim tFields As String
        Dim lValues As String
        ' The result of the insert or delete is returned here but is not examined afterwards.
        Dim result As String
        '
        tIDMarq = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
        ' The count comes back as a string, so only an exact "0" means this site has no mark yet.
        ' An existing mark is deleted instead when unmarking is True, which makes Marq a toggle.
        tID = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", tIDMarq, True)
        '
        If tID = "0" Then
            '
            'Add
            iMarking += 1
            ' A new mark takes the already incremented iMarking as its M_SEQ. Marks made in one
            ' action are therefore numbered consecutively after iMarked.
            tFields = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            ' The values follow the same order as tFields: user, table, the "><" value for M_BID,
            ' the site ID, and the sequence number.
            lValues = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) & AFF(SON(CStr(sID), False)) & AFF(SON((iMarking.ToString), False))
            result = ActionInsert(dbMain, "SYS_MARQ", "", "", tFields, lValues, tIDMarq, True)
            '
            If Not silentMode Then MDIMsg("Marquage '" & CStr(iMarking) & "' effectué pour cet élément ...", "")
            '
        Else
            '
            If unmarking Then
                '
                'Delete.
                tIDMarq = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & sID & " "
                ' The same condition as the count query is used, so the delete removes every row
                ' that was counted for this user, table and site.
                result = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", tIDMarq, True)
                ' Removals are counted so that CmdTreeMarq_Click can report them in its summary.
                iUnMarking += 1
                '
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
                '
            End If
            '
        End If
        '
        MouseBack()
        '
    End Sub
#End Region
    '
#Region "Resize"
    '
    Private Sub CmdPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPlus.Click
        '
        CmdPlusClick()
        '
    End Sub
    '
    Private Sub CmdPlusClick()
        '
        Dim Scale = Function(isc As Int32) CType(isc * scaleF, Int32)
        '
        Me.Width = Scale(1328)
        ' Scale multiplies a design-time size by scaleF and converts it to an integer. For
        ' example, with scaleF at 1.25, the wide form becomes 1660 pixels and Fra0 becomes 1645.
        Fra0.Width = Me.Width - Scale(12)
        '
        CmdPlus.Visible = False
        ' CmdMinus is placed directly on the form, so it stays visible in the wide layout while
        ' CmdPlus is hidden.
        CmdMinus.Parent = Me
        CmdMinus.Left = Scale(752)
        CmdMinus.Top = Scale(25)
        CmdMinus.Visible = True
        ' In the wide layout FraHide narrows to a 2-pixel strip in the form's colour, and FraLine
        ' moves into Fra0, hidden. CmdMinusClick puts FraLine back into FraHide and shows it.
        FraHide.Width = Scale(2)
        FraHide.Left = Scale(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()
        '
        FraLine.Parent = Fra0
        FraLine.Left = Scale(669)
        FraLine.Top = Scale(100)
        FraLine.BringToFront()
        FraLine.Visible = False
        '
        If Fra0.HorizontalScroll.Visible Then
            '
            FraHide2.Visible = True
            '
        Else
            '
            FraHide2.Visible = False
            '
        End If
        '
    End Sub
    '
    Private Sub CmdMinus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdMinus.Click
        '
        CmdMinusClick()
        '
    End Sub
    '
    Private Sub CmdMinusClick()
        '
        Dim Scale = Function(isc As Int32) CType(isc * scaleF, Int32)
        '
        Me.Width = Scale(741)
        ' In the narrow layout, Fra0 is Scale(655) wide and FraHide covers Scale(661) to
        ' Scale(735), just inside the Scale(741) form.
        Fra0.Width = Scale(655)
        '
        CmdPlus.Visible = True
        CmdMinus.Visible = False
        '
        FraHide.Width = Scale(74)
        FraHide.Left = Scale(661)
        ' In this layout FraHide takes Fra0's colour rather than the form's, so it reads as part
        ' of the panel.
        FraHide.BackColor = Fra0.BackColor
        '
        FraLine.Parent = FraHide
        FraLine.Left = Scale(8)
        FraLine.Top = Scale(8)
        ' FraLine goes back inside FraHide, at the scaled offset (8, 8), and becomes visible.
        ' FraHide2 is then shown only when Fra0 has a horizontal scroll bar.
        FraLine.Visible = True

        '
        If Fra0.HorizontalScroll.Visible Then
            '
            FraHide2.Visible = True
            '
        Else
            '
            FraHide2.Visible = False
            '
        End If
        '
    End Sub
    '
    Private Sub TxtColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtColor.Click
        '
        Try
            '
            If blockedEvent Then Exit Sub
            '
            With DiaColor
                '
                .Color = TxtColor.BackColor
                '
                If .ShowDialog() = DialogResult.OK Then
                    '
                    TxtColor.BackColor = .Color
                    ' Stored as a 32-bit ARGB value, alpha included.
                    lineColor = DiaColor.Color.ToArgb
                    '
                End If
                '
            End With
            '
        Catch ex As Exception
            '
            exMsg = ErrExplain("FrmSITE TxtColor", ex.Message, ex.StackTrace, "")
            ' In debug mode the stack trace is added to the message. MouseBack restores the cursor
            ' after the error.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TxtColor : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            MouseBack()
            '
        End Try
        '
    End Sub

    ''' <summary>
    ''' lineThickness follows the thickness box as the user types.
    ''' </summary>
    Private Sub TxtThickness_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtThickness.TextChanged
        '
        Try
            '
            If blockedEvent Then Exit Sub
            ' Text that CInt cannot convert throws, and the exception is swallowed, so
            ' lineThickness keeps its previous value. Nothing changes while blockedEvent is set.
            lineThickness = CInt(TxtThickness.Text)
            '
        Catch
            '
            '
        End Try
        '
    End Sub
#End Region
    '
#Region "Cmds"
    '
    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        '
        CmdAddNewClick()
        '
    End Sub
#End Region
    '
End Class
