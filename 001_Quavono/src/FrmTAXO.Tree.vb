' Builds and drives a taxon tree view, plus marking, layout and small helper handlers for the
' form. TreeDown makes the taxon currentTreeID the root, then either fills its whole subtree
' through Treewalk or adds a placeholder child that Treev_BeforeExpand later swaps for one level
' of real children. Child lookups build a key (the ID padded to eight digits plus "S" or "P"),
' find matching positions in lAllTaxoAsc2, read child IDs from lAllTaxoId2, and map each ID
' through BinarySearch on the sorted lAllTaxoId into parallel lists of Latin and vernacular names,
' ranks and validity codes. Selecting a node moves the name list to that taxon, and the marking
' handlers toggle rows in SYS_MARQ, numbering new marks from the shared iMarked and iMarking
' counters.
Imports C1.Win.C1List
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Lists

Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    Private Sub TreeDown()
        Try
            Dim immage As Integer
            ' SuspendUpdate pairs with the ResumeUpdate in the Finally block, so the tree redraws
            ' even when building the nodes throws.
            With Treev
                .SuspendUpdate()
                Try
                    .Nodes.Clear()
                    ' BinarySearch needs lAllTaxoId sorted ascending. The index it returns is used
                    ' in every parallel lAllTaxo list, so an ID that is not found gives a negative
                    ' index and an exception, which the outer Catch reports.
                    Dim w As Integer = lAllTaxoId.BinarySearch(currentTreeID)
                    Dim criN As String
                    If nameField = "TAXO_VERNACUL" Then
                        criN = lAllTaxoVernacul(w)
                    Else
                        criN = lAllTaxoLatin(w)
                    End If
                    ' Every node keeps the taxon ID in Key, the bare name in Name and the rank in
                    ' Tag. Other handlers read these back with Val(Key) and Val(Tag), and Text
                    ' shows the rank abbreviation before the name, e.g. "(abbr) name".
                    Dim TreeObjX As New TreeNode("")
                    With TreeObjX
                        .Key = Format(lAllTaxoId(w))
                        .Name = criN
                        .Tag = Format(lAllTaxoRan(w))
                        immage = TreeImageNo(lAllTaxoVali(w))
                        .Image = ImlAll.Images.Item(immage)
                        .SelectedImage = .Image
                        .Text = "(" & ChoiAbbr(lAllTaxoRan(w)) & ") " & .Name
                    End With
                    .Nodes.Add(TreeObjX)
                    If OKrecursive Then
                        Treewalk(currentTreeID, TreeObjX, True)
                    Else
                        ' The placeholder only gives the root an expand button. Treev_BeforeExpand
                        ' finds it by its "$$$dummy$$$" name and replaces it with the real
                        ' children.
                        Dim dummyN As New TreeNode
                        With dummyN
                            .Name = "$$$dummy$$$"
                            .Text = "$$$dummy$$$"
                        End With
                        TreeObjX.Nodes.Add(dummyN)
                        TreeObjX.Expand()
                    End If
                Finally
                    .ResumeUpdate()
                    .UpdateLayout()
                End Try
                .Show()
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO TreeDown", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TreeDown : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Appends sID's children to sNode in two groups: first those found under key "S", then those
    ''' under key "P", each group sorted alphabetically by the displayed name. With recursive set,
    ''' it descends into every child. Otherwise, it gives a child a placeholder only when
    ''' lAllTaxoAsc holds a "P" key for that child's ID.
    ''' </summary>
    Sub Treewalk(ByRef sID As Integer, ByRef sNode As TreeNode, ByRef recursive As Boolean)
        Dim i As Integer
        Dim j As Integer
        Dim imageNo As Integer
        Dim k As Integer
        Dim ky As Integer
        Dim criN As String
        Dim wkey As String
        Dim moreChild As Boolean
        Dim childID As Integer
        Dim w As Integer
        Dim TreeObj As TreeNode
        Dim dummyN As TreeNode
        Dim sepList() As Char = CType(vbTab, Char())
        moreChild = False
        Try
            Dim lInd0 As List(Of Integer)
            Dim TxxdvCR As DataView
            Dim lAllTaxoKeyS As New List(Of String)
            lInd0 = New List(Of Integer)
            ' For example, ID 1234 gives the key "00001234S". FindIndexes fills lInd0 with the
            ' matching positions in lAllTaxoAsc2, and lAllTaxoId2 at those positions holds the
            ' child IDs.
            wkey = sID.ToString("00000000") & "S"
            FindIndexes(lAllTaxoAsc2, wkey, lInd0)
            ' The rows go into a throwaway DataTable so that the DataView below can sort them by
            ' NAME. The sort uses whichever name field (vernacular or Latin) is active.
            Dim dtNamesR As New DataTable
            dtNamesR.Columns.Add("NAME", GetType(String))
            dtNamesR.Columns.Add("ID", GetType(Integer))
            dtNamesR.Columns.Add("RAN", GetType(Integer))
            dtNamesR.Columns.Add("VALI", GetType(Integer))
            If lInd0.Count > 0 Then
                For k = 0 To lInd0.Count - 1
                    j = lInd0(k)
                    childID = lAllTaxoId2(j)
                    ky = lAllTaxoId.BinarySearch(childID)
                    criN = lAllTaxoLatin(ky)
                    If nameField = "TAXO_VERNACUL" Then criN = lAllTaxoVernacul(ky)
                    dtNamesR.Rows.Add(criN, childID, lAllTaxoRan(ky), lAllTaxoVali(ky))
                Next k
                ' A DataView with an empty filter and a "NAME" sort enumerates the rows
                ' alphabetically, which sets the order in which the child nodes are added.
                TxxdvCR = New DataView(dtNamesR, "", "NAME", DataViewRowState.CurrentRows)
                For k = 0 To TxxdvCR.Count - 1
                    i = LnN(TxxdvCR(k)("ID"))
                    criN = SnN(TxxdvCR(k)("NAME"))
                    TreeObj = New TreeNode
                    With TreeObj
                        .Key = Format(i)
                        .Name = criN
                        .Tag = Format(LnN(TxxdvCR(k)("RAN")))
                        imageNo = TreeImageNo(LnN(TxxdvCR(k)("VALI")))
                        .Image = ImlAll.Images.Item(imageNo)
                        .SelectedImage = .Image
                        .Text = "(" & ChoiAbbr(LnN(TxxdvCR(k)("RAN"))) & ") " & criN
                    End With
                    sNode.Nodes.Add(TreeObj)
                    w += 1
                    If recursive Then
                        Treewalk(i, TreeObj, True)
                    Else
                        w = lAllTaxoAsc.BinarySearch(i.ToString("00000000") & "P")
                        If w > -1 Then
                            dummyN = New TreeNode
                            With dummyN
                                .Name = "$$$dummy$$$"
                                .Text = "$$$dummy$$$"
                            End With
                            TreeObj.Nodes.Add(dummyN)
                        End If
                    End If
                Next k
            End If
            ' Same process for the "P" key. These children are appended after the "S" group, so
            ' the two groups are never merged into one alphabetical list.
            lInd0 = New List(Of Integer)
            wkey = sID.ToString("00000000") & "P"
            FindIndexes(lAllTaxoAsc2, wkey, lInd0)
            Dim dtNamesP As New DataTable
            dtNamesP.Columns.Add("NAME", GetType(String))
            dtNamesP.Columns.Add("ID", GetType(Integer))
            dtNamesP.Columns.Add("RAN", GetType(Integer))
            dtNamesP.Columns.Add("VALI", GetType(Integer))
            If lInd0.Count > 0 Then
                For k = 0 To lInd0.Count - 1
                    j = lInd0(k)
                    childID = lAllTaxoId2(j)
                    ky = lAllTaxoId.BinarySearch(childID)
                    criN = lAllTaxoLatin(ky)
                    If nameField = "TAXO_VERNACUL" Then criN = lAllTaxoVernacul(ky)
                    dtNamesP.Rows.Add(criN, childID, lAllTaxoRan(ky), lAllTaxoVali(ky))
                Next k
                TxxdvCR = New DataView(dtNamesP, "", "NAME", DataViewRowState.CurrentRows)
                For k = 0 To TxxdvCR.Count - 1
                    i = LnN(TxxdvCR(k)("ID"))
                    criN = SnN(TxxdvCR(k)("NAME"))
                    TreeObj = New TreeNode
                    With TreeObj
                        .Key = Format(i)
                        .Name = criN
                        .Tag = Format(LnN(TxxdvCR(k)("RAN")))
                        imageNo = TreeImageNo(LnN(TxxdvCR(k)("VALI")))
                        .Image = ImlAll.Images.Item(imageNo)
                        .SelectedImage = .Image
                        .Text = "(" & ChoiAbbr(LnN(TxxdvCR(k)("RAN"))) & ") " & criN
                    End With
                    sNode.Nodes.Add(TreeObj)
                    w += 1
                    If recursive Then
                        Treewalk(i, TreeObj, True)
                    Else
                        w = lAllTaxoAsc.BinarySearch(i.ToString("00000000") & "P")
                        If w > -1 Then
                            dummyN = New TreeNode
                            With dummyN
                                .Name = "$$$dummy$$$"
                                .Text = "$$$dummy$$$"
                            End With
                            TreeObj.Nodes.Add(dummyN)
                        End If
                    End If
                Next k
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO Treewalk", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Treewalk : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Loads children lazily. This happens only while downWards is set, and only for a node that
    ''' still holds the placeholder, so a node that has already been filled is not loaded twice.
    ''' </summary>
    Private Sub Treev_BeforeExpand(ByVal sender As Object, ByVal e As LidorSystems.IntegralUI.ObjectCancelEventArgs) _
    Handles Treev.BeforeExpand
        Dim j As Integer
        Dim ipoint(1) As Object
        Dim htn As TreeNode
        If TypeOf e.Object Is TreeNode And downWards Then
            htn = CType(e.Object, TreeNode)
            j = CInt(Val(htn.Key))
            ' Exit For matters here: Remove and Treewalk change htn.Nodes during the enumeration,
            ' and the loop must not go on over the altered collection.
            For Each nodeObj As TreeNode In htn.Nodes
                If nodeObj.Name = "$$$dummy$$$" Then
                    nodeObj.Remove()
                    ' When autoExpand is on and the node's rank tag is 5, the shared OKrecursive
                    ' flag is set, so Treewalk loads the whole subtree and ExpandAll can then open
                    ' it in one step.
                    If autoExpand And Val(htn.Tag) = 5 Then OKrecursive = True
                    Treewalk(j, htn, OKrecursive)
                    If autoExpand And Val(htn.Tag) = 5 Then htn.ExpandAll()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps the name list in step with the selected node. ipoint holds name then ID, matching the
    ''' order of dvName's sort keys, which DataView.Find requires.
    ''' </summary>
    Private Sub Treev_AfterSelect(ByVal sender As Object, ByVal e As ObjectEventArgs) _
    Handles Treev.AfterSelect
        Dim R As Integer
        Dim ipoint(1) As Object
        Dim tnav As TreeNode
        If TypeOf e.Object Is TreeNode Then
            tnav = CType(e.Object, TreeNode)
            ipoint(0) = tnav.Name
            ipoint(1) = Val(tnav.Key)
            ' In the "N et N" mode, rows are matched by TAXO_ID alone through a linear scan. R
            ' stays 0 when no row matches.
            If ChkNetN.Checked Then    'le 13/04/2018
                For m As Integer = 0 To dvName.Count - 1
                    If LnN(dvName.Item(m)("TAXO_ID")) = ipoint(1) Then
                        R = m
                        Exit For
                    End If
                Next
            Else
                ' Find returns -1 when no row has this name and ID. In that case the first row is
                ' used instead.
                R = dvName.Find(ipoint)
                If R < 0 Then R = 0
            End If
            If R > -1 Then
                DboName.SelectedIndex = R
                DatNameReposition(R)
            End If
            currentTreeID = CInt(ipoint(1))
        End If
    End Sub
    ''' <summary>
    ''' Adds every descendant ID of theID to the shared lIDs list, depth first. Each child is
    ''' followed at once by its own subtree, and "S" children come before "P" children. lIDs is only
    ''' appended to here, so the caller decides when it is cleared.
    ''' </summary>
    Private Sub Childrenwalk(ByVal theID As Integer)
        Try
            Dim i As Integer
            Dim lInd0 As New List(Of Integer)
            Dim lAllTaxoKeyA As String = theID.ToString("00000000") & "S"
            Dim lAllTaxoKeyP As String = theID.ToString("00000000") & "P"
            FindIndexes(lAllTaxoAsc2, lAllTaxoKeyA, lInd0)
            If lInd0.Count > 0 Then
                For i = 0 To lInd0.Count - 1
                    Dim newID As Integer = lAllTaxoId2(lInd0(i))
                    lIDs.Add(newID)
                    Childrenwalk(newID)
                Next i
            End If
            lInd0 = New List(Of Integer)
            FindIndexes(lAllTaxoAsc2, lAllTaxoKeyP, lInd0)
            If lInd0.Count > 0 Then
                For i = 0 To lInd0.Count - 1
                    Dim newID As Integer = lAllTaxoId2(lInd0(i))
                    lIDs.Add(newID)
                    Childrenwalk(newID)
                Next i
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO Childrenwalk", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TAXOChildrenwalk : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Mark numbering: iMarking starts from the last used sequence number in iMarked, Marq
    ''' increments it for each new mark, and the result is stored back into iMarked.
    ''' </summary>
    Private Sub CmdMarq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdMarq.Click
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
    End Sub
    Private Sub CmdDeleteMarq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdDeleteMarq.Click
        ' Clears this user's marks for tabRad, then resets all three counters so the next mark is
        ' numbered from 1.
        MarqDeleteT(myUserID, tabRad)
        iMarking = 0
        iUnMarking = 0
        iMarked = 0
        MDIMsg("Les marques ont été effacées", "")
    End Sub
    Private Sub DboName_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles DboName.DoubleClick
        iMarking = iMarked
        iUnMarking = 0
        Marq(currentID)
        iMarked = iMarking
    End Sub
    ''' <summary>
    ''' Toggles the mark on each selected node in silent mode, then shows one summary message. For
    ''' example, with iMarked = 3, three selected nodes where two were unmarked and one was marked:
    ''' iMarking ends at 5 and iUnMarking at 1, and the message reads "Marquages '4' à '5'
    ''' effectués, 1 marquage effacé ...".
    ''' </summary>
    Private Sub CmdTreeMarq_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdTreeMarq.Click
        Dim lCount As Integer = Treev.SelectedNodes.Count
        If lCount = 0 Then Exit Sub
        iMarking = iMarked
        iUnMarking = 0
        For i As Integer = 0 To lCount - 1
            Marq(CInt(Val(Treev.SelectedNodes(i).Key)), True)
        Next i
        If lCount = 1 Then
            If iUnMarking = 1 Then
                MDIMsg("Marquage effacé pour cet élément ...", "")
            Else
                MDIMsg("Marquage '" & iMarking.ToString & "' effectué pour cet élément ...", "")
            End If
        Else
            Dim tx1 As String = (iMarked + 1).ToString & "' à '" & iMarking
            Dim tx2 As String = " ..."
            If iUnMarking = 1 Then
                tx2 = ", 1 marquage effacé ..."
            ElseIf iUnMarking > 1 Then
                tx2 = ", " & iUnMarking.ToString & " marquages effacés ..."
            End If
            MDIMsg("Marquages '" & tx1 & "' effectués" & tx2, "")
        End If
        iMarked = iMarking
        blockedEvent = False
        MouseBack()
    End Sub
    ''' <summary>
    ''' Toggles a mark: a COUNT(*) of "0" for this user, table and ID inserts a row with the next
    ''' sequence number. Otherwise the row is deleted unless unmarking is False. Single quotes are
    ''' doubled so the user and table values stay inside their SQL string literals.
    ''' </summary>
    Private Sub Marq(ByVal sID As Integer, Optional ByVal silentMode As Boolean = False, Optional ByVal unmarking As Boolean = True)
        MouseWait()
        Dim critT As String
        Dim res As String
        Dim colList As String
        Dim valList As String
        critT = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND " & "M_TAB = '" & Replace(tabRad, "'", "''") & "' AND " _
        & "M_ID = " & CStr(sID) & " "
        res = ActionScalar(dbMarq, "SELECT COUNT(*) FROM SYS_MARQ", critT, True)
        If res = "0" Then
            ' The incremented iMarking becomes the row's M_SEQ. Callers copy it back into iMarked
            ' afterwards.
            iMarking = iMarking + 1
            colList = "M_USR,M_TAB,M_BID,M_ID,M_SEQ"
            valList = SON(myUserID, False) & AFF(SON(tabRad, False)) & AFF(SON("><", False)) & AFF(SON(CStr(sID), False)) & AFF(SON(iMarking.ToString, False))
            res = ActionInsert(dbMarq, "SYS_MARQ", "", "", colList, valList, critT, True)
            If Not silentMode Then MDIMsg("Marquage '" & CStr(iMarking) & "' effectué pour cet élément ...", "")
        Else
            If unmarking Then
                critT = "M_USR = '" & Replace(myUserID, "'", "''") & "' AND " & "M_TAB = '" & Replace(tabRad, "'", "''") & "' AND " _
                & "M_ID = " & CStr(sID) & " "
                res = ActionNonQuery(dbMarq, "DELETE FROM SYS_MARQ", critT, True)
                ' iUnMarking counts removals during a batch, and CmdTreeMarq_Click uses it to word
                ' its summary.
                iUnMarking = iUnMarking + 1
                If Not silentMode Then MDIMsg("Marquage effacé pour cet élément ...", "")
            End If
        End If
        MouseBack()
    End Sub
    Private Sub CmdPlus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdPlus.Click
        CmdPlusClick()
    End Sub
    ''' <summary>
    ''' Widens the form to show the extra panel. Design sizes are multiplied by scaleF and rounded,
    ''' e.g. with a scaleF of 1.25, 1328 gives a width of 1660.
    ''' </summary>
    Private Sub CmdPlusClick()
        Dim FullSC = Function(isc As Integer) CInt(isc * scaleF)
        Me.Width = FullSC(1328)
        Fra0.Width = Me.Width - FullSC(12)
        CmdPlus.Visible = False
        CmdMinus.Parent = Me
        CmdMinus.Left = FullSC(752)
        CmdMinus.Top = FullSC(50)
        CmdMinus.Visible = True
        ' FraHide shrinks to a thin strip in the form's back colour. FraHide2 is shown only when
        ' Fra0 has a horizontal scroll bar.
        FraHide.Width = FullSC(2)
        FraHide.Left = FullSC(661)
        FraHide.BackColor = Me.BackColor
        FraHide.BringToFront()
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If
    End Sub
    Private Sub CmdMinus_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdMinus.Click
        CmdMinusClick()
    End Sub
    ''' <summary>
    ''' Reverses CmdPlusClick: the narrow width comes back, and FraHide widens again in Fra0's
    ''' colour so it covers the right-hand area.
    ''' </summary>
    Private Sub CmdMinusClick()
        Dim FullSC = Function(isc As Integer) CInt(isc * scaleF)
        Me.Width = FullSC(741)
        Fra0.Width = FullSC(655)
        CmdPlus.Visible = True
        CmdMinus.Visible = False
        FraHide.Width = FullSC(74)
        FraHide.Left = FullSC(661)
        FraHide.BackColor = Fra0.BackColor
        If Fra0.HorizontalScroll.Visible Then
            FraHide2.Visible = True
        Else
            FraHide2.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Stores the cursor's offset from the form's top-left corner, so the drag in MouseMove keeps
    ''' the form at the same spot under the cursor.
    ''' </summary>
    Private Sub FrmMe_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) _
   Handles Me.MouseDown
        X = CInt(MousePosition.X - Location.X)
        Y = CInt(MousePosition.Y - Location.Y)
    End Sub
    Private Sub FrmMe_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) _
    Handles Me.MouseMove
        ' For example, form at (100,100) and a press at screen (150,120) give an offset of
        ' (50,20). Moving the cursor to (300,200) puts the form at (250,180).
        If eventArgs.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Location = newpoint
        End If
    End Sub
    Private Sub PicClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles PicClose.Click
        Me.Close()
    End Sub
    Private Sub FrmTAXO_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) _
    Handles Me.Paint
        ' Draws a one-pixel solid border around the client area on each repaint.
        ControlPaint.DrawBorder(e.Graphics, Me.ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub
    Private Sub ChkNetN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ChkNetN.CheckedChanged
        ' The setting is stored before the blockedEvent check, so it is recorded even when a
        ' programmatic change skips the reinitialisation.
        gOKTaxoNN = ConvertBooleanToString(ChkNetN.Checked)
        If blockedEvent Then Exit Sub
        Initialize()
    End Sub
    Private Sub PicDocu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles PicDocu.Click
        ' Points the documents form at the current taxon and zeros the other context IDs. An open
        ' documents form is brought forward and refreshes its clauses. Otherwise a new one is
        ' created as a child of fMDI.
        gDocuTaxoID = currentID
        gDocuHabiID = 0
        gDocuSiteID = 0
        gDocuRelvID = 0
        gDocuSrceID = 0
        gDocuObseID = 0
        If fDOCU IsNot Nothing Then
            fDOCU.BringToFront()
            fDOCU.SetupClauses()
        Else
            fDOCU = New FrmDOCU
            fDOCU.MdiParent = fMDI
            fDOCU.Show()
        End If
    End Sub
    Private Sub TxtSynonym_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles TxtSynonym.DoubleClick
        Dim synID As Integer
        ' Jumps to the synonym: the synonym's ID is marked, the search criteria are cleared, it
        ' becomes the current taxon, and the form is reinitialised.
        synID = LnN(dvName(currentRix)("TAXO_SYNONYM_ID"))
        MarqAllFast(myUserID, "TAXO", "", synID.ToString)
        criterList = ""
        extractClause = ""
        currentName = TxtSynonym.Text
        currentID = synID
        Initialize()
        blockedEvent = False
    End Sub
    ''' <summary>
    ''' Goes to a taxon by name and ID through dvName.Find. This is refused in the "N et N" mode,
    ''' where AfterSelect matches rows by TAXO_ID alone instead.
    ''' </summary>
    Sub LookFor(ByVal sID As Integer, ByVal sName As String)
        If gOKTaxoNN = "True" Then
            MsgBox("Ne fonctionne pas avec le mode 'N et N' !", MsgBoxStyle.Information, "INFO")
            Exit Sub
        End If
        Dim R As Integer
        R = dvName.Find(New Object() {sName, sID})
        If R > -1 Then DatNameReposition(R)
    End Sub

    ''' <summary>
    ''' Turns the CboLD combos whose ChoiName ends with "++" into editable multi-value pickers. The
    ''' numeric suffix of the name picks the ChoiName entry, e.g. "CboLD12" gives 12.
    ''' </summary>
    Private Sub AddMultiClick()
        Dim D As Object
        Dim ldIndex As Integer
        For Each D In Fra0.Controls
            If D.Name Like "CboLD*" Then
                ldIndex = CInt(Val(Mid(D.Name, 6, Len(D.Name) - 5)))
                If ChoiName(ldIndex) Like "*++" Then
                    Dim cbo As ComboBox = DirectCast(D, ComboBox)
                    cbo.DropDownStyle = ComboBoxStyle.DropDown
                    AddHandler cbo.TextUpdate, AddressOf ComboTextBefore
                    AddHandler cbo.Enter, AddressOf ComboEnterBefore
                    AddHandler cbo.SelectedIndexChanged, AddressOf ComboMultiClick
                End If
            End If
        Next D
    End Sub
    ''' <summary>
    ''' While the user types, the typed text becomes the base for later appends, so manual edits are
    ''' kept.
    ''' </summary>
    Sub ComboTextBefore(ByVal sender As Object, ByVal e As EventArgs)
        Dim myComboBox As ComboBox = DirectCast(sender, ComboBox)
        textBefore = myComboBox.Text
    End Sub
    Private Sub ComboEnterBefore(ByVal sender As Object, ByVal e As EventArgs)
        Dim myComboBox As ComboBox = DirectCast(sender, ComboBox)
        ' An empty combo starts from "_", so the first picked item becomes "_A_" and every item
        ' stays between separators.
        textBefore = If(myComboBox.Text = "", "_", myComboBox.Text)
    End Sub
    ''' <summary>
    ''' Appends each picked item to textBefore unless it is already there. For example, "_A_" plus a
    ''' pick of B gives "_A_B_", while a second pick of A leaves it unchanged.
    ''' </summary>
    Sub ComboMultiClick(ByVal sender As Object, ByVal e As EventArgs)
        Dim myComboBox As ComboBox = DirectCast(sender, ComboBox)
        If myComboBox.Text = "" Then
            textBefore = "_"
            Exit Sub
        End If
        If myComboBox.SelectedIndex > -1 Then
            Dim txt As String = myComboBox.Items.Item(myComboBox.SelectedIndex).ToString   ' 'le 19/06/2017
            If InStr(textBefore, "_" & txt & "_") = 0 Then _
                textBefore &= txt & "_"
            ' Setting Text is deferred with BeginInvoke so that it runs after the ComboBox has
            ' finished applying the selected item to its text. Otherwise that item would replace
            ' the accumulated list.
            BeginInvoke(New MethodInvoker(
            Sub()
                myComboBox.Text = textBefore
            End Sub))
        End If
    End Sub
    Private Sub CmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdExit.Click
        FraGni.Visible = False
    End Sub
    ''' <summary>
    ''' BlockEvent and DeblockEvent set the flag that makes ChkNetN_CheckedChanged skip Initialize.
    ''' </summary>
    Sub BlockEvent()
        blockedEvent = True
    End Sub
    Sub DeblockEvent()
        blockedEvent = False
    End Sub
    Private Sub TziCommand_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles TziCommand.Click
        gEventQuidTag = "INTERN"
    End Sub
    Private Sub CmdBioSearch_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) _
    Handles CmdBioSearch.Click
        ' Builds the search term from currentTaxNorm: Chr(176) is first turned into Chr(186),
        ' TaxWithoutDesc is applied, and both Chr(186) and Chr(182) then become spaces.
        Dim url As String
        url = Replace(currentTaxNorm, Chr(176), Chr(186))
        url = TaxWithoutDesc(url)
        url = Replace(url, Chr(186), " ")
        url = Replace(url, Chr(182), " ")
        Process.Start(serverHttp & "/biosearch.htm?q=" & url)
        ' The second page is opened only when TxtMNHN holds an identifier.
        Dim iD As String = TxtMNHN.Text
        If iD <> "" Then
            Process.Start("https://inpn.mnhn.fr/espece/cd_nom/" & iD)
        End If
    End Sub
End Class
