' Manages the browse, extract, create and edit cycle of a record form built on a main table and
' its RDAT child rows. CmdNextClick acts on the mode held in flag: it applies extract options, or
' validates and writes a record through the shared helpers, then calls Initialize. Initialize
' rebuilds tName and its view dvName from the generated clauses, can prefilter to records that
' match every criterion, binds the list and positions on currentID. DatNameReposition fills the
' fields from one row, reloads its child rows, sets button rights and starts TimInfo to fetch
' observation statistics. These methods share form-level state such as flag, currentID,
' currentRix, tName and dvName.
#Region "Imports"
Imports Quavono.ModStart
Imports Quavono.ModLib
#End Region

Partial Public Class FrmRELV
	Inherits System.Windows.Forms.Form

    'Evénements on more than 1 control...

    Private Sub CmdNextClick()
        Try

            Dim selID As Integer
            Dim localCriterlist As String
            Dim L2 As String
            Dim L3 As String
            Dim errstring As String
            Dim rc As Boolean
            Dim pid As String
            Dim pchar(49) As String
            Dim msg As String = ""

            ' Only EXTRACT, ADDNEW and EDIT are handled here. Any other flag value skips straight
            ' to the TTMP refresh after the Select.
            Select Case flag
                Case "EXTRACT"
                    gInternalCommand = TziCommand.Text
                    localCriterlist = ""
                    ' GenerateClauses fills extractClause and criterlist from the fields in Fra0.
                    ' criterlist is then appended to whereList to form wCriteria.
                    rc = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, localCriterlist)
                    wCriteria = whereList & criterlist

                    L2 = CboExtract.Text
                    ' LastBracketPair yields the option code from the combo text. A code starting
                    ' with "[" shows a notice and returns before Initialize, so the selection is
                    ' left unchanged.
                    L3 = ModLib.LastBracketPair(L2)
                    If Mid(L3, 1, 1) = "[" Then MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO") : Exit Sub
                    ' Only DERN changes the sort order: last modified first, with the id breaking
                    ' ties. TOUT and CRIT keep orderClause as it is.
                    If L3 <> "TOUT" AndAlso L3 <> "CRIT" Then
                        If L3 = "DERN" Then orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                    End If

                    Initialize()

                Case "ADDNEW"
                    ModLib.MDIMsg("", "")
                    ' Checks run in this order: the source name, then mandatory fields, then
                    ' duplicates. The first failure shows a message and stops before any write.
                    errstring = CheckNames()
                    If errstring <> "" Then MsgBox(errstring) : Exit Sub
                    If Not CheckForMandatory(Me, Fra0) Then Exit Sub
                    'Vérification de la non-existence d'un doublon
                    L2 = ActionScalar(dbMain, "SELECT RELV_ID FROM OBVEVIO_RELV", ModLib.FnSQLUCase(dbMain, "RELV_NOM") & " = '" & EnsureOkSql(UCase(Trim(TxiNom.Text))) & "'", True)
                    ' The name is trimmed and uppercased on both sides, so " abc " and "ABC" count
                    ' as the same. Any id found means a duplicate.
                    If L2 <> "" Then MsgBox("Ce relevé est un doublon! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub

                    L3 = "RELV_PROP_ID"
                    ' pid starts as "-1" and is read back after ExecuteUpdates as the new record's
                    ' id. A new GUID is placed in pubGuid before the insert. The source id is
                    ' passed as the value for RELV_PROP_ID.
                    localCriterlist = selectedPropID.ToString : pid = "-1" : pubGuid = System.Guid.NewGuid.ToString

                    errstring = ExecuteUpdates(Me, Fra0, flag, "RELV_ID", pid, L3, localCriterlist, msg)

                    If errstring <> "" Then MsgBox("Erreur création : " & errstring, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub

                    ' Val returns -1 if pid was not replaced, and that value then becomes
                    ' currentID.
                    addedID = CInt(Val(pid))
                    ' Name and last-modification timestamp are re-read from the database so the
                    ' form state matches what was stored.
                    currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & addedID.ToString, True)
                    currentID = addedID
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & currentID.ToString, True)
                    DBHasChanged()
                    ' currentID already holds the new id, so Initialize's search selects the new
                    ' record.
                    Initialize()
                    ShowTxtMsg(Me, "Nouveau relevé créé avec l'identifiant " & addedID & "...", False, False)
                    ' TxtID is set after Initialize because repositioning refills the fields.
                    TxtID.Text = addedID.ToString

                    'Signaler ce changement à FrmOBSE s'il existe...
                    If fOBSE IsNot Nothing Then
                        ' An open observation form reloads its list of these records so it can see
                        ' the change.
                        fOBSE.Init_tRelv()
                        fOBSE.RelvInitialize()
                    End If

                Case "EDIT"
                    ModLib.MDIMsg("", "")
                    errstring = CheckNames()
                    If errstring <> "" Then MsgBox(errstring) : Exit Sub
                    If Not CheckForMandatory(Me, Fra0) Then Exit Sub
                    'Vérification de la non-existence d'un doublon
                    L2 = ModLib.FnSQLUCase(dbMain, "RELV_NOM") & " = '" & EnsureOkSql(UCase(Trim(TxiNom.Text))) & "'"
                    ' The current record is excluded, so keeping its own name is not counted as a
                    ' duplicate.
                    L3 = ActionScalar(dbMain, "SELECT RELV_ID FROM OBVEVIO_RELV", L2 & " AND RELV_ID <> " & currentID.ToString, True)
                    If L3 <> "" Then MsgBox("Ce relevé est un doublon! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub

                    ' The key for the update is taken from the row at currentRix, the row
                    ' currently displayed.
                    selID = CInt(dvName.Item(currentRix).Item("RELV_ID"))
                    L2 = "RELV_PROP_ID" : localCriterlist = selectedPropID.ToString
                    errstring = ExecuteUpdates(Me, Fra0, flag, "RELV_ID", selID.ToString, L2, localCriterlist, msg)

                    If errstring <> "" Then MsgBox("Erreur modification : " & errstring, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub

                    currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & selID.ToString, True)
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM OBVEVIO_" & tabRad, tabRad & "_ID = " & currentID.ToString, True)
                    DBHasChanged()
                    Initialize()
                    ShowTxtMsg(Me, "Relevé modifié...", False, False)

                    'Signaler ce changement à FrmOBSE s'il existe...
                    If fOBSE IsNot Nothing Then
                        fOBSE.Init_tRelv()
                        fOBSE.RelvInitialize()
                    End If
            End Select

            ' After any mode, an open TTMP form tied to the same table radical is refreshed.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()

        Catch ex As Exception
            exMsg = ErrExplain("FrmRELV CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Returns an error text only when DbuProp is non-blank and differs from selectedPropName. A
    ''' blank source passes.
    ''' </summary>
    Private Function CheckNames() As String
        'CheckNames only checks whether Source is in list...
        Dim errstring As String = ""
        If Trim(DbuProp.Text) <> "" And selectedPropName <> DbuProp.Text Then errstring = DbuProp.Text & " n'appartient pas à la liste des sources !"
        Return errstring
    End Function

    Private Sub Initialize()
        'Reinitialises tName, the current selection of items that will then be scrolled through by the fields in dvName below...
        Try
            Dim kntl, rix As Integer
            Dim sEnCours, sPrevu As Integer
            Dim path, catgwhere, L4 As String
            Dim errstring As String = ""
            Dim tempdat As New DataTable
            Dim tempView As DataView

            ' An empty category box is filled from selectedCategID.
            If CboCateg.Text = "" Then CboCateg.Text = ModLib.ChoiName(selectedCategID)

            PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterlist, fromClause, whereClause, extractClause, fromSQL, whereSQL)

            L4 = CboExtract.Text
            path = ModLib.LastBracketPair(L4)
            ' fromwhereSQL0 keeps the FROM and WHERE text before the optional RDAT join is added
            ' below.
            fromwhereSQL0 = fromSQL & whereSQL
            selectSQL = selectClause : orderSQL = orderClause

            ' The prefilter runs only when gPscaClause names RDAT_ columns; the match is
            ' case-sensitive.
            If InStr(gPscaClause, "RDAT_", CompareMethod.Binary) > 0 Then
                fromSQL = PlusJoinClause(fromSQL, "INNER JOIN OBVEVIO_RDAT ON OBVEVIO_RELV.RELV_ID = OBVEVIO_RDAT.RDAT_RELV_ID")
                whereSQL = PlusClause(whereSQL, gPscaClause)
                ' One RELV_ID row is returned per matching RDAT row. Sorting by RELV_ID puts
                ' repeats of the same id next to each other.
                errstring = ActionMakeDataTable(dbMain, tempdat, "RELV_ID", fromSQL, whereSQL, "", 0, False, True)
                tempView = New DataView(tempdat, "", "RELV_ID", DataViewRowState.CurrentRows)
                sPrevu = 0
                kntl = 1
                catgwhere = "RELV_ID"
                'Keep only items with a count equal to the number of criteria...
                For rix = 0 To tempView.Count - 1
                    sEnCours = CInt(tempView.Item(rix).Item("RELV_ID"))
                    If sEnCours = sPrevu Then
                        kntl = kntl + 1
                    Else
                        kntl = 1
                    End If
                    sPrevu = sEnCours
                    If kntl = Val(gPscaCritCount) Then catgwhere = catgwhere & vbCrLf & sEnCours.ToString
                Next rix
                ' The id list goes to the clipboard with "RELV_ID" as header. optionPrefilter
                ' makes the next ActionMakeDataTable call use it. Clearing gPscaClause stops the
                ' prefilter from running again on the next Initialize. DISTINCT is added because
                ' the join can repeat rows.
                Clipboard_SetText(catgwhere)
                optionPrefilter = True
                gPscaClause = ""

                selectClause = "DISTINCT " & selectClause
            End If
            ' When prefiltering, the clipboard text is captured into gClipboard before the main
            ' query.
            If optionPrefilter = True Then gClipboard = ModLib.Clipboard_GetText()

            errstring = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, orderSQL, 0, optionPrefilter, True)

            ' No columns and no rows means the query yielded nothing usable. The form is blanked
            ' and add, edit and view are disabled.
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing : SetFormToBlank(Me) : LblNo.Text = "0" : LblCount.Text = "0"
                CmdAddNew.Enabled = False : CmdEdit.Enabled = False : FraView.Enabled = False : Exit Sub
            End If

            'Renaming "SRCE_" items to "PROP_" ones...
            Dim c1 As New DataColumn
            For Each c1 In tName.Columns
                catgwhere = c1.ColumnName
                ' Example: "SRCE_LIBEL" becomes "PROP_LIBEL", the name DatNameReposition reads.
                If catgwhere Like "SRCE_*" Then c1.ColumnName = "PROP_" & Mid(catgwhere, 6, Len(catgwhere) - 5)
            Next
            tName.AcceptChanges()

            nrecords = tName.Rows.Count
            dvName = tName.DefaultView
            ' maxRix is the last valid index, or -1 when the view is empty.
            maxRix = dvName.Count - 1

            ' The view is sorted with the same orderClause used for the SQL order.
            dvName.Sort = orderClause
            DboName.RowDivider.Style = Global.C1.Win.C1List.LineStyleEnum.Single
            DboName.DataSource = dvName

            With DboName
                .ValueMember = "RELV_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = Global.C1.Win.C1List.AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = .Width
            End With

            Dim dispCols As C1.Win.C1List.C1DisplayColumnCollection = DboName.Splits(0).DisplayColumns
            ' Only RELV_NOM stays visible, taking the full drop-down width. Every other column is
            ' hidden but stays bound.
            For Each col As C1.Win.C1List.C1DisplayColumn In dispCols
                If Not IsAmong(col.Name, "RELV_NOM§") Then
                    col.Visible = False
                Else
                    col.Visible = True
                    col.Style.BackColor = Color.FromArgb(206, 253, 214)
                    col.AllowSizing = False
                    col.Style.HorizontalAlignment = Global.C1.Win.C1List.AlignHorzEnum.Near
                End If
            Next

            dispCols.Item("RELV_NOM").Width = DboName.DropDownWidth
            dispCols.Item("RELV_NOM").DataColumn.FooterText = "NOM DU RELEVÉ"

            DboName.HoldFields()

            If demoMode Then
                ' In demo mode the total record count, with no filter applied, is compared with
                ' demoLimit. tooMany later disables edit and add.
                rix = CInt(Val(ActionScalar(dbMain, "SELECT COUNT(*) AS KONT FROM OBVEVIO_RELV", "", True)))
                If rix >= demoLimit Then tooMany = True
            End If

            LblCount.Text = nrecords.ToString

            'IF ONLY ONE RECORD OR NO RECORD...
            If dvName.Count > 0 Then

                ' DERN sorts newest first, so row 0 is used. Otherwise the row holding currentID
                ' is searched, falling back to row 0 if it is absent.
                If path = "DERN" Then
                    rix = 0
                Else
                    rix = 0
                    For kntl = 0 To dvName.Count - 1
                        If LnN(dvName.Item(kntl).Item("RELV_ID")) = currentID Then
                            rix = kntl : Exit For
                        End If
                    Next kntl
                End If

                DboName.SelectedIndex = rix
                DatNameReposition(rix)
            Else
                LblNo.Text = "0" : DboName.Text = "" : DatNameReposition(0)
            End If

            ' The source picker is hidden and its read-only text box shown until a mode change.
            DbuProp.EditorBackColor = Color.White : DbuProp.Visible = False : TxtProp.Visible = True : CmdFromProp.Visible = False

            ' READY marks the form as browsing, after the rebuild finished without an exception.
            flag = "READY"
            gMemUsage = MemUsage() : CheckSizeExceeded()

        Catch ex As Exception
            exMsg = ErrExplain("FrmRELV Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Public Sub DatNameReposition(rowIndex As Integer)       'RINX : ligne courante dans les dataviews...
        Dim kntl As Integer
        Dim teststn As String
        Dim inx As Integer
        Dim CurrentDataRow As DataRow = Nothing
        Dim curDataView As DataView = Nothing

        ' currentRix is set before any check, so it records the requested index even when the
        ' method exits early.
        currentRix = rowIndex
        Try
            LblBaseId.Visible = False
            sGroup = "" : sPcole = ""

            If tName.Rows.Count > 0 Then
                'Use currentRix rather than CInt(LblNo.Text) -1...
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub

                'FILLING THE tops SECTION HEADER WITH THE ID OF THE ORIGINAL ITEM
                teststn = SnN(dvName.Item(rowIndex).Item("RELV_REPL_ORIG"))
                ' Only the text before "¶" is shown; for example "12¶x" displays "12".
                If teststn <> "" Then
                    kntl = InStr(teststn, "¶")
                    LblBaseId.Text = teststn
                    If kntl > 0 Then LblBaseId.Text = Mid(teststn, 1, kntl - 1)
                    LblBaseId.Visible = True
                    CmdEdit.Enabled = False     'To prevent editing until the unreplace command is executed
                End If

                TxtReplDatH.Text = SnN(dvName.Item(rowIndex).Item("RELV_REPL_DATH"))
                TxtReplOrig.Text = SnN(dvName.Item(rowIndex).Item("RELV_REPL_ORIG"))

                CurrentDataRow = dvName.Item(rowIndex).Row
                currentRec = CurrentDataRow

                ' tNdat receives this record's RDAT rows ordered by choice id. Its view is passed
                ' to GenerateReposition.
                teststn = ActionMakeDataTable(dbMain, tNdat, "RDAT_CHOI_ID,RDAT_NOM", "OBVEVIO_RDAT", "RDAT_RELV_ID = " & CurrentDataRow.Item("RELV_ID").ToString, "RDAT_CHOI_ID", 0, False, True)
                curDataView = New DataView
                curDataView = tNdat.DefaultView
                If curDataView.Count > 0 Then curDataView.Sort = "RDAT_CHOI_ID"

                ' sGroup is the category abbreviation. sPcole stays empty in this method.
                sGroup = ModLib.ChoiAbbr(LnN(CurrentDataRow.Item(tabRad & "_CATEG_CHOI_ID")))
            End If

            DbuProp.Visible = False : TxtProp.Visible = True

            ' TriggerChanges runs only when the group key differs from the last one. kontTrigger
            ' counts these changes.
            If oldTrigger <> sGroup & sPcole Then
                kontTrigger += 1
                TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
            End If
            oldTrigger = sGroup & sPcole

            GenerateReposition(Me, Fra0, Stt, CurrentDataRow, curDataView)

            If CurrentDataRow IsNot Nothing Then
                currentID = LnN(CurrentDataRow.Item(tabRad & "_ID"))
                currentName = SnN(CurrentDataRow.Item(nameField))
                currentCategID = LnN(CurrentDataRow.Item(tabRad & "_CATEG_CHOI_ID"))
                currentPropID = LnN(CurrentDataRow.Item("RELV_PROP_ID"))
                currentPropName = SnN(CurrentDataRow.Item("PROP_LIBEL"))

                ' Copying the source into selectedProp* lets CheckNames accept an unchanged source
                ' on the next save.
                selectedPropID = currentPropID
                selectedPropName = currentPropName

                currentLmodDath = DnN(CurrentDataRow.Item(tabRad & "_LMOD_DATH"))
            End If

            ' LblNo is 1-based and is forced to 0 when the count label shows none.
            LblNo.Text = (rowIndex + 1).ToString
            If LblCount.Text = "0" Then LblNo.Text = "0"
            ' TimFra0 restores this saved height on its next tick.
            iFra0Height = Fra0.Height : TimFra0.Enabled = True
            CmdEdit.Enabled = True : CmdAddNew.Enabled = True

            'Ctrl données, FrmRELV d'abord...
            If InStr(OK_Relv, "E") = 0 Or nrecords = 0 Or tooMany Then CmdEdit.Enabled = False
            If InStr(OK_Relv, "A") = 0 Or tooMany Then CmdAddNew.Enabled = False

            'CTRL DONNÉES Privilège
            If CurrentDataRow IsNot Nothing Then
                Me.Visible = True
                blockedEvent = True
                DboName.Text = SnN(dvName.Item(rowIndex).Item(nameField))

                inx = 0
                If gNObseCateg <> "" Then
                    Dim teste() As String = Split(gNObseCateg, " ")
                    ' Expects at least two space-separated tokens and reads the second as a
                    ' number.
                    inx = CInt(Val(Trim(teste(1))))
                End If

                MouseWait()
                ' These placeholders stay until TimInfo ticks, which also restores the cursor set
                ' by MouseWait.
                Txt1Date.Text = "(attendre)" : Txt2Date.Text = "(attendre)" : TxtNObse.Text = "(attendre)"
                Txt1Date.BackColor = Color.GreenYellow : Txt2Date.BackColor = Color.GreenYellow : TxtNObse.BackColor = Color.GreenYellow

                TimInfo.Enabled = True

                'Pour CmdEdit (OK_relv c'est FrmRELV et OK_rdat FrmRDAT)
                If InStr(OK_Relv, "P") > 0 Then
                    If SnN(CurrentDataRow.Item("RELV_CREA_USER_ID")) = myUserID Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                If InStr(OK_Relv, "G") > 0 Then
                    teststn = SnN(CurrentDataRow.Item("RELV_CREA_USER_ID"))
                    If Colleague(teststn, myUserID) Then
                        CmdEdit.Enabled = True
                    Else
                        CmdEdit.Enabled = False
                    End If
                End If
                If SnN(CurrentDataRow.Item("RELV_REPL_ORIG")) <> "" Then CmdEdit.Enabled = False
            End If

            ' An open TTMP form tied to the same table radical follows the new position.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then fTTMP.TTMPReposition()

            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmRELV DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub TimInfo_Tick(sender As Object, e As EventArgs) Handles TimInfo.Tick
        ' The timer runs once: it disables itself, then fills the first and last observation dates
        ' and the observation count for currentID.
        TimInfo.Enabled = False
        Txt1Date.Text = ModLib.DisplayedDate(ActionScalar(dbMain, "SELECT MIN(OBSE_DATE) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = " & currentID.ToString, True))
        Txt2Date.Text = ModLib.DisplayedDate(ActionScalar(dbMain, "SELECT MAX(OBSE_DATE) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = " & currentID.ToString, True))
        TxtNObse.Text = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_RELV_ID = " & currentID.ToString, True)
        Txt1Date.BackColor = Color.White : Txt2Date.BackColor = Color.White : TxtNObse.BackColor = Color.White
        MouseBack()
    End Sub

    Private Sub TimFra0_Tick(sender As Object, e As EventArgs) Handles TimFra0.Tick
        ' Runs once, putting Fra0 back to the height saved during repositioning.
        TimFra0.Enabled = False
        Fra0.Height = iFra0Height
    End Sub

End Class
