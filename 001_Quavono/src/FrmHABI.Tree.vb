' Builds and drives the habitat tree, the record marks and the window layout of FrmHABI. TreeDown
' puts the current record at the root. Treewalk fills child nodes from dvParentName, or from
' dvSynHabi when a record has no parent rows, either the whole depth at once or one level at a
' time. In the one-level case a "$$$dummy$$$" placeholder child stands in for unloaded children,
' and Treev_BeforeExpand swaps it for real nodes on first expansion. Marq toggles one row in
' SYS_MARQ and updates the shared counters iMarking, iUnMarking and iMarked, which the click
' handlers reset or carry forward around each batch.
Imports C1.Win.C1List
Imports LidorSystems.IntegralUI.Lists

Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form

#Region "Treeview (DOWN -> TOP)"

    Private Sub TreeDown()
        Try
            Dim MARKI As Integer
            Dim habiName As String
            Dim nodeItem As TreeNode
            Dim sonNode As TreeNode
            With Treev
                ' SuspendUpdate is paired with ResumeUpdate below and in the Catch block, so an
                ' error while building the root does not leave the tree suspended.
                .SuspendUpdate()
                .Nodes.Clear()
                ' dvIDHabi must be sorted on the ID so Find can locate currentTreeID; the root's
                ' Key, Tag and image come from that row.
                Dim iHabi As Integer = dvIDHabi.Find(currentTreeID)
                habiName = SnN(dvIDHabi(iHabi)(nameField))
                nodeItem = New TreeNode("")
                nodeItem.Key = Format(dvIDHabi(iHabi)("Habi_ID"), "") 'ID associé
                nodeItem.Name = habiName
                nodeItem.Tag = Format(LnN(dvIDHabi(iHabi)("Habi_RAN_CHOI_ID")), "") 'Numéro de Choi (Rang)
                ' MARKI indexes ImlAll, so TreeImageNo must return a valid image index for every
                ' value ID.
                MARKI = TreeImageNo(LnN(dvIDHabi(iHabi)("Habi_VALI_CHOI_ID"))) 'Numéro de Choi (valeur)
                nodeItem.Image = ImlAll.Images(MARKI)
                nodeItem.SelectedImage = nodeItem.Image
                nodeItem.Text = "(" & ChoiAbbr( _
                                        LnN(dvIDHabi(iHabi)("Habi_RAN_CHOI_ID")) _
                                        ) _
                                        & ") " & habiName
                .Nodes.Add(nodeItem)
                ' first-item recursive call for expanded subjects
                If OKrecursive Then
                    ' With OKrecursive the whole subtree is built now and no placeholders are
                    ' used.
                    Treewalk(currentTreeID, nodeItem, True)
                Else
                    'create sonNode just to activate glyph for sons (if any), but not required for expand action
                    sonNode = New TreeNode()
                    ' The root always gets a placeholder, even with no children; Treewalk only
                    ' adds one after checking that children exist.
                    sonNode.Name = "$$$dummy$$$"
                    sonNode.Text = "$$$dummy$$$"
                    nodeItem.Nodes.Add(sonNode)
                    nodeItem.Expand()
                End If

                .ResumeUpdate()
                .UpdateLayout()
                .Show()
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmHABI CmdTreeDown", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdTreeDown : " & exMsg, vbExclamation, "ERREUR")
            ' Only the update state is restored here; the tree keeps whatever nodes were added
            ' before the error.
            Treev.ResumeUpdate()
        End Try
    End Sub

#End Region

#Region "Treeview (TOP -> DOWN)"

    ''' <summary>
    ''' Adds every direct child of sID under sNode. A row counts as a child when its Habi_PARENT_ID
    ''' equals sID. Only when there is none do rows whose Habi_SYNONYM_ID equals sID count. With
    ''' recursive set it calls itself for each child; otherwise it marks children that have their
    ''' own descendants with a placeholder.
    ''' </summary>
    Sub Treewalk(ByRef sID As Integer, ByRef sNode As TreeNode, ByRef recursive As Boolean)
        Dim WalkCount As Integer = 0
        Dim foundRaw As Boolean = False
        Dim hit1, ID, IDparent, IDsyno, MARKI As Integer
        Dim habiName As String
        Dim nodeItem, sonNode As TreeNode
        Dim iFind1 As Integer
        Dim iid As Integer
        Try
            ' Both views must be sorted on the parent (or synonym) ID. The loop scans forward from
            ' the found row and stops at the first row with another key, so the matching rows must
            ' be contiguous.
            iFind1 = dvParentName.Find(sID)
            If iFind1 > -1 Then
                hit1 = iFind1
                For VIEW_ROW = hit1 To dvParentName.Count - 1
                    IDparent = LnN(dvParentName(VIEW_ROW)("Habi_PARENT_ID"))
                    If IDparent <> sID Then Exit For
                    ID = LnN(dvParentName(VIEW_ROW)("Habi_ID"))
                    habiName = SnN(dvParentName(VIEW_ROW)(nameField))
                    nodeItem = New TreeNode()
                    nodeItem.Key = Format(ID, "") 'ID
                    nodeItem.Name = habiName
                    nodeItem.Tag = Format(LnN(dvParentName(VIEW_ROW)("Habi_RAN_CHOI_ID")), "") 'Rang Numéro Choi
                    MARKI = TreeImageNo(LnN(dvParentName(VIEW_ROW)("Habi_VALI_CHOI_ID"))) 'Numéro de Choi (valeur)
                    nodeItem.Image = ImlAll.Images(MARKI)
                    nodeItem.SelectedImage = nodeItem.Image
                    nodeItem.Text = "(" & ChoiAbbr( _
                                            LnN(dvParentName(VIEW_ROW)("Habi_RAN_CHOI_ID")) _
                                            ) _
                                            & ") " & habiName
                    sNode.Nodes.Add(nodeItem)
                    WalkCount += 1
                    If recursive Then
                        ' Full recursion reaches every descendant in one call; a cycle in the
                        ' parent IDs would have no end point here.
                        Treewalk(ID, nodeItem, True)
                    Else
                        'create sonNode just to activate glyph (if any), but not required for expand action
                        iid = dvParentName.Find(ID)
                        If iid < 0 Then iid = dvSynHabi.Find(ID)
                        If iid > -1 Then
                            sonNode = New TreeNode()
                            sonNode.Name = "$$$dummy$$$"
                            sonNode.Text = "$$$dummy$$$"
                            nodeItem.Nodes.Add(sonNode)
                        End If
                    End If
                Next
            Else
                ' Synonym rows are used only as a fallback: a record that has any parent rows
                ' never shows its synonyms here.
                iFind1 = dvSynHabi.Find(sID)
                If iFind1 > -1 Then
                    hit1 = iFind1
                    For VIEW_ROW = hit1 To dvSynHabi.Count - 1
                        IDsyno = LnN(dvSynHabi(VIEW_ROW)("Habi_SYNONYM_ID"))
                        If IDsyno <> sID Then Exit For
                        ID = LnN(dvSynHabi(VIEW_ROW)("Habi_ID"))
                        habiName = SnN(dvSynHabi(VIEW_ROW)(nameField))
                        nodeItem = New TreeNode()
                        nodeItem.Key = Format(ID, "") 'ID associé
                        nodeItem.Name = habiName
                        nodeItem.Tag = Format(LnN(dvSynHabi(VIEW_ROW)("Habi_RAN_CHOI_ID")), "") 'Rang Numéro Choi
                        MARKI = TreeImageNo(LnN(dvSynHabi(VIEW_ROW)("Habi_VALI_CHOI_ID"))) 'Numéro de Choi (valeur)
                        nodeItem.Image = ImlAll.Images(MARKI)
                        nodeItem.SelectedImage = nodeItem.Image
                        nodeItem.Text = "(" & ChoiAbbr( _
                                                LnN(dvSynHabi(VIEW_ROW)("Habi_RAN_CHOI_ID")) _
                                                ) _
                                                & ") " & habiName
                        sNode.Nodes.Add(nodeItem)
                        WalkCount += 1
                        'check for sonNodes (only testing for presence)
                        If recursive Then
                            Treewalk(ID, nodeItem, True)
                        Else
                            'create sonNode fake just to activate glyph (if any), but not required for expand action
                            iid = dvSynHabi.Find(ID)
                            If iid > -1 Then
                                sonNode = New TreeNode()
                                sonNode.Name = "$$$dummy$$$"
                                sonNode.Text = "$$$dummy$$$"
                                nodeItem.Nodes.Add(sonNode)
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            ' The error text is built into exMsg but no message box is raised; the caller keeps
            ' whatever nodes were added.
            exMsg = ErrExplain("FrmHABI TreeWalk", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
        End Try
    End Sub

    Private Sub Treev_BeforeExpand(ByVal sender As Object, ByVal e As LidorSystems.IntegralUI.ObjectCancelEventArgs) Handles Treev.BeforeExpand
        Dim sID As Integer
        Dim sNode As TreeNode
        ' Lazy loading runs only when downWards is set; otherwise placeholders stay as they are.
        If TypeOf e.Object Is TreeNode And downWards Then
            sNode = CType(e.Object, TreeNode)
            sID = CInt(Val(sNode.Key))
            For Each childNode As TreeNode In sNode.Nodes
                If childNode.Name = "$$$dummy$$$" Then
                    childNode.Remove()
                    ' A node whose Tag (rank) is 5 is loaded fully and expanded fully when
                    ' autoExpand is on. OKrecursive is not cleared afterwards, so later TreeDown
                    ' and Treewalk calls also build recursively.
                    If autoExpand And Val(sNode.Tag) = 5 Then OKrecursive = True
                    Treewalk(sID, sNode, OKrecursive)
                    If autoExpand And Val(sNode.Tag) = 5 Then sNode.ExpandAll()
                    ' Leaving the loop right after Remove and Treewalk avoids carrying on over the
                    ' Nodes collection the loop has just changed.
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Sub Treev_AfterSelect(ByVal sender As Object, ByVal e As LidorSystems.IntegralUI.ObjectEventArgs) Handles Treev.AfterSelect
        Dim iFind As Integer
        Dim findKeys(1) As Object
        If TypeOf e.Object Is TreeNode Then
            Dim selNode As TreeNode = CType(e.Object, TreeNode)
            findKeys(0) = selNode.Name
            ' dvName is searched on two keys, name then numeric ID, so the view must be sorted in
            ' that order. For example, Key "42" gives 42.
            findKeys(1) = Val(selNode.Key)
            iFind = dvName.Find(findKeys)
            If iFind > -1 Then
                DboName.SelectedIndex = iFind
                DatNameReposition(iFind)
            End If
            ' currentTreeID follows the selection even when no dvName row matched, so the next
            ' TreeDown roots at the selected node.
            currentTreeID = CInt(findKeys(1))
        End If
    End Sub

#End Region

#Region "Marquage(s)"

    Private Sub CmdMarq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMarq.Click
        ' Starting iMarking from iMarked makes the new mark take the next sequence number after
        ' those already issued.
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentID, False, True)
        ' Example: iMarked 3, two new marks and one removed give iMarking 5, iUnMarking 1, so
        ' iMarked becomes 5.
        iMarked = iMarking
    End Sub

    Private Sub CmdDeleteMarq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdDeleteMarq.Click
        ' After MarqDelete clears the marks of this user and tab, all three counters return to 0,
        ' so the next mark is numbered 1.
        MarqDelete(myUserID, tabRad)
        iMarking = 0
        iUnMarking = 0
        iMarked = 0
        MDIMsg("Les marques ont été effacées", "")
    End Sub

    Private Sub DboName_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles DboName.DoubleClick
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentID, False, True)
        iMarked = iMarking
    End Sub

    Private Sub CmdTreeMarq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdTreeMarq.Click
        ' Each selected node is toggled in silent mode, and one summary message follows.
        Dim selCount As Integer = Treev.SelectedNodes.Count
        If selCount = 0 Then Exit Sub
        iMarking = iMarked
        iUnMarking = 0
        Dim strRange, strEnd As String
        For iNode As Integer = 0 To selCount - 1
            Marq(CInt(Val(Treev.SelectedNodes(iNode).Key)), True, True)
        Next
        If selCount = 1 Then
            If iUnMarking = 1 Then
                MDIMsg("Marquage effacé pour cet élément ...", "")
            Else
                MDIMsg("Marquage '" & iMarking.ToString() & "' effectué pour cet élément ...", "")
            End If
        Else
            ' The range runs from the first new number to the last. For example, iMarked 3 and
            ' three new marks give iMarking 6 and "Marquages '4' à '6' effectués". If some nodes
            ' were unmarked instead, iMarking rises by fewer, and strEnd reports the count.
            strRange = (iMarked + 1).ToString() & "' à '" & CStr(iMarking)
            strEnd = " ..."
            If iUnMarking = 1 Then strEnd = ", 1 marquage effacé ..."
            If iUnMarking > 1 Then strEnd = ", " & iUnMarking.ToString() & " marquages effacés ..."
            MDIMsg("Marquages '" & strRange & "' effectués" & strEnd, "")
        End If
        iMarked = iMarking
    End Sub

#End Region

#Region "Marquage"

    ''' <summary>
    ''' Toggles the mark for sID: when no SYS_MARQ row exists for this user, tab and ID, it inserts
    ''' one with sequence iMarking + 1. Otherwise, if unmarking is True, it deletes the row and
    ''' counts it in iUnMarking. With unmarking False, an existing mark is left as is.
    ''' </summary>
    Private Sub Marq(ByVal sID As Integer, Optional ByVal silentMode As Boolean = False, Optional ByVal unmarking As Boolean = True)
        MouseWait()
        ' Single quotes in myUserID and tabRad are doubled so the text literals in the WHERE
        ' clause stay well formed.
        Dim strWhere As String = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & CStr(sID) & " "
        Dim strCount, strFields, strValues, strResult As String
        ' ActionScalar returns the count as text, so the test compares with the string "0".
        strCount = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ", strWhere, True)
        If strCount = "0" Then
            ' iMarking is raised before the insert so M_SEQ holds the new number, which the
            ' messages then report.
            iMarking += 1
            strFields = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            strValues = SON(myUserID, False) & _
                        AFF(SON(tabRad, False)) & _
                        AFF(SON("><", False)) & _
                        AFF(SON(CStr(sID), False)) & _
                        AFF(SON(iMarking.ToString(), False))
            strResult = ActionInsert(dbMain, "SYS_MARQ", "", "", strFields, strValues, strWhere, True)
            If Not silentMode Then MDIMsg("Marquage '" & CStr(iMarking) & "' effectué pour cet élément ...", "")
        Else
            If unmarking Then
                strWhere = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND M_TAB = '" & Replace(tabRad, "'", "''") & "' AND M_ID = " & CStr(sID) & " "
                strResult = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", strWhere, True)
                iUnMarking += 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If
        ' MouseBack pairs with MouseWait at the start; every path through the If reaches it.
        MouseBack()
    End Sub

#End Region

#Region "Plus / moins"

    Private Sub CmdPlus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdPlus.Click
        CmdPlusClick()
    End Sub

    Private Sub CmdPlusClick()
        ' f scales a design-time pixel size by scaleF. For example, with scaleF 1.25, f(1328)
        ' gives 1660 and f(741) gives 926, since 926.25 rounds to 926.
        Dim f As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)
        Me.Width = f(1328) : Fra0.Width = Me.Width - f(12)
        CmdPlus.Visible = False 'image 'plus' clic
        ' CmdMinus is reparented onto the form so that it stays placed by form coordinates after
        ' the widening.
        CmdMinus.Parent = Me
        CmdMinus.Left = f(752)
        CmdMinus.Top = f(50)
        CmdMinus.Visible = True 'image 'moins' clic
        ' FraHide narrows to 2 pixels and takes the form colour, while collapsing makes it 74
        ' pixels wide in the Fra0 colour. Both states place it at f(661).
        FraHide.Width = f(2)
        FraHide.Left = f(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()
        ' FraHide2 is shown only while Fra0 shows a horizontal scroll bar, in both the expanded
        ' and collapsed layouts.
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True : Else
            FraHide2.Visible = False
        End If
    End Sub

    Private Sub CmdMinus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMinus.Click
        CmdMinusClick()
    End Sub

    Private Sub CmdMinusClick()
        Dim f As Func(Of Integer, Integer) = Function(isc As Integer) CInt(isc * scaleF)
        ' Collapsing sets Fra0 to a fixed f(655), whereas expanding sizes it from the new form
        ' width.
        Me.Width = f(741) : Fra0.Width = f(655)
        CmdPlus.Visible = True 'image 'plus' clic
        CmdMinus.Visible = False 'image'moins' clic
        FraHide.Width = f(74)
        FraHide.Left = f(661)
        FraHide.BackColor = Fra0.BackColor
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True : Else
            FraHide2.Visible = False
        End If
    End Sub

#End Region

#Region "Deplacement fenetre"

    Private Sub FrmMe_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' Stores the cursor offset from the form's top-left corner in screen coordinates, which
        ' MouseMove keeps constant during a drag.
        X = MousePosition.X - Me.Location.X
        Y = MousePosition.Y - Me.Location.Y
    End Sub

    Private Sub FrmMe_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
        If e.Button = MouseButtons.Left Then
            ' For example, a form at (100,100) pressed at (130,110) stores an offset of (30,10);
            ' the cursor at (200,150) then puts the form at (170,140).
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Me.Location = newpoint
        End If
    End Sub

    Private Sub PicClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

#End Region

#Region "Couleur de fenêtre"

    Private Sub FrmHABI_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Draws a one-pixel solid border around the client area on every repaint.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

#End Region

#Region "Documentation"

    Private Sub PicDocu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PicDocu.Click
        ' A blank or whitespace-only folder setting stops here with an error message.
        If Trim(gDocuFolder) = "" Then
            MsgBox("Le dossier stockage documentation est vide ! A saisir dans le menu 'Préférences' ...", vbExclamation, "ERREUR")
        Else
            ' Only gDocuHabiID carries a value (currentID); the other five context IDs are set to
            ' 0.
            gDocuTaxoID = 0
            gDocuHabiID = currentID
            gDocuSiteID = 0
            gDocuRelvID = 0
            gDocuSrceID = 0
            gDocuObseID = 0
            ' An open FrmDOCU is reused and told to rebuild its clauses from these globals;
            ' otherwise a new one opens as an MDI child of fMDI.
            If fDOCU IsNot Nothing Then
                fDOCU.BringToFront()
                fDOCU.SetupClauses()
            Else
                fDOCU = New FrmDOCU
                fDOCU.MdiParent = fMDI
                fDOCU.Show()
            End If
        End If
    End Sub

#End Region

#Region "Block / Deblock"

    Public Sub BlockEvent()
        ' The flag stays set until DeblockEvent clears it, so the two calls are used as a pair.
        blockedEvent = True
    End Sub

    Public Sub DeblockEvent()
        blockedEvent = False
    End Sub

#End Region

#Region "Palette de dessin"

    Private Sub FrmHABI_MouseCaptureChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseCaptureChanged

    End Sub

#End Region


    Private Sub TziCommand_Click(sender As Object, e As EventArgs) Handles TziCommand.Click
        ' The click only records "INTERN" in the global gEventQuidTag; nothing else happens here.
        gEventQuidTag = "INTERN"
    End Sub

End Class
