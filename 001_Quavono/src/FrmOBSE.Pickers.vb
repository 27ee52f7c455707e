' Manages the pickers on the observation form. Pressing Enter in, or double-clicking, a Dbu combo
' reloads its list through the matching *Initialize routine and drops it open. Each CmdFrom*
' button copies the current name and ID from an already open companion form into the shared
' selected* fields before reinitialising. Each Txt* double-click stores the current item as user
' parameters, then opens a fresh companion form under fMDI. A one-shot timer toggles a ">" marker
' on multi-select items, and CmdRepeatClick recolours the form's controls to show which fields are
' repeated.
Imports System.Math
Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Has two modes. Normally Enter reloads the taxa list and opens it. When ChkNetN is checked
    ''' and the list shows TAXO_LATIN_C, typed letters are instead gathered into a short code. Once
    ''' the code reaches its full length, it is replaced by the matching taxon's display text.
    ''' </summary>
    Private Sub DbuTaxo_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuTaxo.KeyPress
        Try
            ' VB "And" evaluates both sides, which does no harm here because both are plain reads.
            If Not (ChkNetN.Checked And taxoField = "TAXO_LATIN_C") Then
                If e.KeyChar = Chr(13) Then
                    Call TaxoInitialize()
                    DbuTaxo.DroppedDown = True
                End If
            Else
                Dim t As String
                Dim fuTaxoVal As Integer
                Dim fuTaxoID As Integer
                Dim X As Integer
                Dim nn As Integer

                ' Code length is twice the gNNTaxo setting: "3" gives 6 letters.
                nn = 2 * Val(gNNTaxo)
                ' Typing with the caret at the start restarts the code. The text becomes a single
                ' space, which Trim removes, so t then holds only the new key.
                If DbuTaxo.SelectionStart = 0 Then
                    DbuTaxo.Text = " "
                    DbuTaxo.SelectionStart = 1
                End If
                ' During KeyPress the pending character is not yet in Text, so it is appended
                ' here. For example, text " AB" plus key "c" gives "ABC".
                t = Trim(UCase(DbuTaxo.Text & e.KeyChar))
                ' Shorter inputs just let the key through. Longer ones never match, since only the
                ' exact length is tested.
                If Len(t) = nn Then
                    fuTaxoVal = 0
                    ' Only six-letter codes are first looked up in the 1-based Esp33/ID33 pair of
                    ' arrays, up to nEsp33 entries. A hit yields a taxon ID.
                    If nn = 6 Then
                        For X = 1 To nEsp33
                            If t = Esp33(X) Then
                                fuTaxoVal = ID33(X) : Exit For
                            End If
                        Next X
                    End If
                    ' With no table hit, the first row whose NN column starts with the code wins,
                    ' compared case-insensitively.
                    If fuTaxoVal = 0 Then
                        For X = 0 To dvTaxo.Count - 1
                            Dim q As String
                            q = SnN(dvTaxo.Item(X)("NN"))
                            If UCase(Mid(q, 1, nn)) = t Then
                                ' Setting KeyChar to Chr(0) swallows the typed letter, so only the
                                ' substituted name remains in the box.
                                e.KeyChar = Chr(0) : DbuTaxo.Text = SnN(dvTaxo.Item(X)(taxoField)) : Exit For
                            End If
                        Next X
                    Else
                        ' A table hit is resolved by scanning for the row whose TAXO_ID equals it.
                        For X = 0 To dvTaxo.Count - 1
                            fuTaxoID = SnN(dvTaxo.Item(X)("TAXO_ID"))
                            If fuTaxoID = fuTaxoVal Then
                                e.KeyChar = Chr(0) : DbuTaxo.Text = SnN(dvTaxo.Item(X)(taxoField)) : Exit For
                            End If
                        Next X
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter in the other pickers behaves like the taxa picker's normal mode: reload the list, then
    ''' drop it open.
    ''' </summary>
    Private Sub DbuRelv_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuRelv.KeyPress
        If e.KeyChar = Chr(13) Then
            Call RelvInitialize() : DbuRelv.DroppedDown = True
        End If
    End Sub

    Private Sub DbuSite_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuSite.KeyPress
        If e.KeyChar = Chr(13) Then
            Call SiteInitialize() : DbuSite.DroppedDown = True
        End If
    End Sub

    Private Sub DbuHabi_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuHabi.KeyPress
        If e.KeyChar = Chr(13) Then
            Call HabiInitialize() : DbuHabi.DroppedDown = True
        End If
    End Sub

    Private Sub DbuObsv_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuObsv.KeyPress
        If e.KeyChar = Chr(13) Then
            Call ObsvInitialize() : DbuObsv.DroppedDown = True
        End If
    End Sub

    Private Sub DbuDetm_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles DbuDetm.KeyPress
        If e.KeyChar = Chr(13) Then
            Call DetmInitialize() : DbuDetm.DroppedDown = True
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other double-click handlers, this one shows the wait cursor, highlights the
    ''' editor in niceYellow and leaves the text as one space. It also sets vselSQLTList0 before
    ''' TaxoInitialize runs.
    ''' </summary>
    Private Sub DbuTaxo_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuTaxo.DoubleClick
        MouseWait()
        vselSQLTList0 = "$$$$$$"
        Call TaxoInitialize()
        DbuTaxo.EditorBackColor = niceYellow
        DbuTaxo.DroppedDown = True
        DbuTaxo.Text = " "
        MouseBack()
    End Sub

    ''' <summary>
    ''' The remaining double-click handlers only reload and open their lists.
    ''' </summary>
    Private Sub DbuRelv_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuRelv.DoubleClick
        Call RelvInitialize()
        DbuRelv.DroppedDown = True
    End Sub

    Private Sub DbuSite_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuSite.DoubleClick
        Call SiteInitialize()
        DbuSite.DroppedDown = True
    End Sub

    Private Sub DbuHabi_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuHabi.DoubleClick
        Call HabiInitialize()
        DbuHabi.DroppedDown = True
    End Sub

    Private Sub DbuObsv_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuObsv.DoubleClick
        Call ObsvInitialize()
        DbuObsv.DroppedDown = True
    End Sub

    Private Sub DbuDetm_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DbuDetm.DoubleClick
        Call DetmInitialize()
        DbuDetm.DroppedDown = True
    End Sub

    ''' <summary>
    ''' The companion form must already be open, otherwise only a warning is shown. blockedEvent is
    ''' raised first and cleared on both branches. Leaving it set would keep handlers that test it,
    ''' such as CbmMulticr_Changed, silent.
    ''' </summary>
    Private Sub CmdFromTaxo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromTaxo.Click
        MouseWait()
        blockedEvent = True
        If fTAXO Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module TAXONS et sélectionner le taxon à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            ' Category text and the selected name and ID are all set before TaxoInitialize, so the
            ' reload runs with the imported taxon already in place.
            CboTaxo.Text = ChoiName(fTAXO.currentCategID)
            selectedTaxoName = fTAXO.currentName
            selectedTaxoID = fTAXO.currentID
            Call TaxoInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    Private Sub CmdFromRelv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromRelv.Click
        MouseWait()
        blockedEvent = True
        If fRELV Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module RELEVÉS et sélectionner le relevé à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            selectedRelvName = fRELV.currentName
            selectedRelvID = fRELV.currentID
            Call RelvInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    Private Sub CmdFromSite_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromSite.Click
        MouseWait()
        blockedEvent = True
        If fSITE Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module SITES et sélectionner le site à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            CboSite.Text = ChoiName(fSITE.currentCategID)
            selectedSiteName = fSITE.currentName
            selectedSiteID = fSITE.currentID
            ' Site coordinates are copied only when gOKSiteCoorObse is "TRUE" in any letter case
            ' and flag is not "EXTRACT".
            If UCase(gOKSiteCoorObse) = "TRUE" And flag <> "EXTRACT" Then Call TakeSiteCoor(selectedSiteID, False)
            ' The site list selector is reset to its first entry before the site list is rebuilt.
            CboSList.SelectedIndex = 0
            Call SiteInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    Private Sub CmdFromHabi_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromHabi.Click
        MouseWait()
        blockedEvent = True
        If fHABI Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module HABITATS / SYNTAXONS  et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            CboHabi.Text = ChoiName(fHABI.currentCategID)
            selectedHabiName = fHABI.currentName
            selectedHabiID = fHABI.currentID
            Call HabiInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    ''' <summary>
    ''' Observer and determiner both import from the same sources form, fSRCE. Whichever button is
    ''' pressed decides which selected* pair is filled.
    ''' </summary>
    Private Sub CmdFromObsv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromObsv.Click
        MouseWait()
        blockedEvent = True
        If fSRCE Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module SOURCES et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            selectedObsvName = fSRCE.currentName
            selectedObsvID = fSRCE.currentID
            Call ObsvInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    Private Sub CmdFromDetm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmdFromDetm.Click
        MouseWait()
        blockedEvent = True
        If fSRCE Is Nothing Then
            MsgBox("Il faut d'abord ouvrir le module SOURCES et sélectionner l'élément à importer ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
            blockedEvent = False
            MouseBack()
        Else
            selectedDetmName = fSRCE.currentName
            selectedDetmID = fSRCE.currentID
            Call DetmInitialize()
            blockedEvent = False
            MouseBack()
        End If
    End Sub

    ''' <summary>
    ''' Any open taxa form is closed, and DoEvents lets the close be processed before a new one is
    ''' created. The latest ID, name, name field and category are stored under the current user
    ''' beforehand. The name field is always TAXO_LATIN_C.
    ''' </summary>
    Private Sub TxtTaxo_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtTaxo.DoubleClick
        MouseWait()
        If fTAXO IsNot Nothing Then fTAXO.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "TAXOLatestID", currentTaxoID, "")
        Call StoreParameter(myUserID, "TAXOLatestName", TxtTaxo.Text, "")
        Call StoreParameter(myUserID, "TAXOLatestNamefield", "TAXO_LATIN_C", "")
        Call StoreParameter(myUserID, "TAXOLatestCategID", currentTaxoCatID, "")
        fTAXO = New FrmTAXO
        fTAXO.MdiParent = fMDI
        fTAXO.PreLoad()
        fTAXO.Show()
        fTAXO.BringToFront()
        MouseBack()
    End Sub

    Private Sub TxtRelv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtRelv.DoubleClick
        MouseWait()
        If fRELV IsNot Nothing Then fRELV.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "RELVLatestID", currentRelvID, "")
        Call StoreParameter(myUserID, "RELVLatestName", currentRelvName, "")
        ' Records, sites, habitats and sources store an empty category ID. Only the taxa handler
        ' stores a real one.
        Call StoreParameter(myUserID, "RELVLatestCategID", "", "")
        fRELV = New FrmRELV
        fRELV.MdiParent = fMDI
        fRELV.Show()
        fRELV.BringToFront()
        MouseBack()
    End Sub

    Private Sub TxtSite_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSite.DoubleClick
        MouseWait()
        If fSITE IsNot Nothing Then fSITE.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "SITELatestID", currentSiteID, "")
        Call StoreParameter(myUserID, "SITELatestName", currentSiteName, "")
        Call StoreParameter(myUserID, "SITELatestCategID", "", "")
        fSITE = New FrmSITE
        fSITE.MdiParent = fMDI
        ' As with taxa, the site form gets PreLoad before Show. The records, habitats and sources
        ' forms do not.
        Call fSITE.PreLoad()
        fSITE.Show()
        fSITE.BringToFront()
        MouseBack()
    End Sub

    Private Sub TxtHabi_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtNomHabi.DoubleClick, TxtCodHabi.DoubleClick
        MouseWait()
        If fHABI IsNot Nothing Then fHABI.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "HABILatestID", currentHabiID, "")
        Call StoreParameter(myUserID, "HABILatestName", currentHabiName, "")
        Call StoreParameter(myUserID, "HABILatestCategID", "", "")
        fHABI = New FrmHABI
        fHABI.MdiParent = fMDI
        fHABI.Show()
        fHABI.BringToFront()
        MouseBack()
    End Sub

    Private Sub TxtObsv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtObsv.DoubleClick
        MouseWait()
        If fSRCE IsNot Nothing Then fSRCE.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "SRCELatestID", currentObsvID, "")
        Call StoreParameter(myUserID, "SRCELatestName", currentObsvName, "")
        Call StoreParameter(myUserID, "SRCELatestCategID", "", "")
        fSRCE = New FrmSRCE
        fSRCE.MdiParent = fMDI
        fSRCE.Show()
        fSRCE.BringToFront()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Uses the same SRCELatest* keys as TxtObsv_DoubleClick, so the determiner overwrites whatever
    ''' the observer handler stored.
    ''' </summary>
    Private Sub TxtDetm_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtDetm.DoubleClick
        MouseWait()
        If fSRCE IsNot Nothing Then fSRCE.Close()
        Application.DoEvents()
        Call StoreParameter(myUserID, "SRCELatestID", currentDetmID, "")
        Call StoreParameter(myUserID, "SRCELatestName", currentDetmName, "")
        Call StoreParameter(myUserID, "SRCELatestCategID", "", "")
        fSRCE = New FrmSRCE
        fSRCE.MdiParent = fMDI
        fSRCE.Show()
        fSRCE.BringToFront()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Only records the chosen index and starts TimMulticr, so the item is rewritten in the timer
    ''' tick rather than inside the selection-change event. An index of -1 (no selection) starts
    ''' nothing.
    ''' </summary>
    Private Sub CbmMulticr_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CbmMulticr.SelectedIndexChanged
        If blockedEvent = True Then Exit Sub
        MouseWait()
        blockedEvent = True
        iMulticr = CbmMulticr.SelectedIndex
        If iMulticr > -1 Then TimMulticr.Enabled = True
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Toggles the marker on the item at iMulticr. The first character is always overwritten:
    ''' "&gt;Pin" becomes " Pin", and any other leading character becomes "&gt;". Items therefore
    ''' need a leading marker slot.
    ''' </summary>
    Private Sub TimMulticr_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimMulticr.Tick
        Dim i As Integer
        Dim c As Integer
        Dim s As String
        Dim o As String

        With CbmMulticr
            s = .Items.Item(iMulticr)
            If Mid(s, 1, 1) = ">" Then
                o = " " & Mid(s, 2, 255)
            Else
                o = ">" & Mid(s, 2, 255)
            End If
            .Items.Item(iMulticr) = o
            c = 0
            ' The count covers every item starting with ">". For example, three marked items show
            ' "3 éléments sélectionnés dans la liste".
            For i = 0 To .Items.Count - 1
                If Mid(.Items.Item(i), 1, 1) = ">" Then
                    c = c + 1
                End If
            Next
            .Text = c.ToString & " éléments sélectionnés dans la liste"
        End With
        ' Disabling the timer makes each selection change toggle exactly one item.
        TimMulticr.Enabled = False
    End Sub

    Private Sub TxiPlace_GotFocus()
    End Sub

    Private Sub TxiLD_GotFocus(ByVal Index As Integer)

    End Sub

    Private Sub TxiLD_DblClick(ByVal Index As Integer)

    End Sub

    Private Sub CboLD_Click(ByVal Index As Integer)

    End Sub

    ''' <summary>
    ''' Runs the recolouring first, then widens the repeat frame to 652 and brings it to the front.
    ''' </summary>
    Private Sub CmdRepeat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdRepeat.Click
        Call CmdRepeatClick()
        FraRepeat.Width = 652
        FraRepeat.BringToFront()
    End Sub

    ''' <summary>
    ''' Switches the form to repeat-setup view: the Dbu combos are shown, and the plain text boxes
    ''' and waypoint fields are hidden. Controls are then coloured red (255,28,58) when their value
    ''' repeats and green (0,224,26) otherwise. ChkRepeatAll forces red everywhere it is tested.
    ''' </summary>
    Private Sub CmdRepeatClick()
        Dim i, n, Index As Integer
        Dim f As String
        Dim champ As String
        Dim act As String
        Dim vParams() As String
        Dim s As String
        Dim ctl As Control
        Dim c As Control

        FraRepeat.Visible = True
        DbuSite.Visible = True
        DbuRelv.Visible = True
        DbuObsv.Visible = True
        DbuDetm.Visible = True
        DbuHabi.Visible = True
        DbuTaxo.Visible = True
        TxtSite.Visible = False
        TxtRelv.Visible = False
        TxtObsv.Visible = False
        TxtDetm.Visible = False
        TxtCodHabi.Visible = False
        TxtNomHabi.Visible = False
        TxtTaxo.Visible = False
        DboWaypoint.Visible = False
        TxiWaypoint.Visible = False

        act = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))

        ' Rows of tAllDesc for form OBSE, sorted by D_CONTROL, each name a control in Fra0. Names
        ' not found there give Nothing and are skipped.
        Dim dvForm As New DataView(tAllDesc, "D_FORM = 'OBSE' ", "D_CONTROL", DataViewRowState.CurrentRows)
        For i = 0 To dvForm.Count - 1
            ctl = Fra0.Controls.Item(dvForm.Item(i)("D_CONTROL"))
            If ctl IsNot Nothing Then
                With ctl

                    ' Only rows whose D_UPDATE is "X", in either case, are coloured. Tag field 3
                    ' equal to "$REP" marks the field as repeated.
                    f = UCase(SnN(dvForm.Item(i)("D_UPDATE")))
                    s = TagGet(ctl, 3)
                    If f = "X" Then
                        If s = "$REP" Or ChkRepeatAll.Checked = True Then
                            .BackColor = Color.FromArgb(255, 28, 58)
                        Else
                            .BackColor = Color.FromArgb(0, 224, 26)
                        End If
                    Else
                    End If
                End With
            End If
        Next i
        ' This second pass covers every control in Fra0 and runs after the first, so it overrides
        ' the first pass's colour on Cbo* controls other than CboLD*.
        For Each ctl In Fra0.Controls
            c = ctl
            With c
                If (.Name Like "Cbo*" And Not .Name Like "CboLD*") Then .BackColor = Color.DarkRed
                If .Name Like "Dbu*" Then
                    Dim u As New C1.Win.C1List.C1Combo
                    u = ctl
                    s = TagGet(ctl, 3)
                    ' Only the habitat and determiner combos show repeat colours. Every other Dbu
                    ' combo is painted dark red.
                    If .Name = "DbuHabi" Or .Name = "DbuDetm" Then
                        If s = "$REP" Or ChkRepeatAll.Checked = True Then
                            u.EditorBackColor = Color.FromArgb(255, 28, 58)
                        Else
                            u.EditorBackColor = Color.FromArgb(0, 224, 26)
                        End If
                    Else
                        u.EditorBackColor = Color.DarkRed
                    End If
                End If
                If .Name Like "CboLD*" Or .Name Like "TxiLD*" Then
                    ' The number after the fifth character indexes ChoiParams: "CboLD12" gives 12.
                    Index = Val(Mid(.Name, 6, Len(.Name) - 5))
                    champ = ChoiParams(Index)
                    If champ <> "" Then
                        ' Parameters are "#"-separated tokens, and a REPET token marks the field
                        ' as repeated. An empty entry leaves the control's colour unchanged.
                        vParams = champ.Split(CChar("#"))
                        n = Array.IndexOf(vParams, "REPET")
                        If n > -1 Or ChkRepeatAll.Checked = True Then 'Option de répétition
                            .BackColor = Color.FromArgb(255, 28, 58)
                        Else
                            .BackColor = Color.FromArgb(0, 224, 26)
                        End If
                    End If
                End If
            End With
        Next ctl
        ' Rebuilds tAllTrig from SYS_TRIG, keeping rows whose T_LIST is null or anything but
        ' '$ANNUL'. Rows are ordered by T_CONTROL, then T_TRIGVAL descending.
        act = ActionMakeDataTable(dbMain, tAllTrig, ColSeqAll("TRIG"), "SYS_TRIG", "T_LIST <> '$ANNUL' OR T_LIST IS NULL", "T_CONTROL, T_TRIGVAL DESC", 0, False, True)
    End Sub

End Class
