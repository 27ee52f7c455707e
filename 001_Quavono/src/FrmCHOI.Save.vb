' Handles the validation button of a choice-editing form, with the global `flag` selecting the
' mode. In extract mode it rebuilds the extraction clauses and reloads the list. In create and
' edit modes it validates and saves a row of RNF_CHOI, reloads the form, and refreshes matching
' combo boxes on an open fOBSE form. CheckChoiAndListData enforces naming rules before any write
' when the list code has "¤" as its second character. Initialize runs the query built from the
' shared clause variables, binds the view to DboName, re-selects the row whose CHOI_ID equals
' currentid, and sets `flag` back to "READY".
Imports C1.Win.C1List

Partial Public Class FrmCHOI
    Inherits System.Windows.Forms.Form

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''' Procédures / Fonctions de gestion des données en table
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public WithEvents LblNo As System.Windows.Forms.Label
    Public WithEvents LblCount As System.Windows.Forms.Label
    Public WithEvents TxtCol As System.Windows.Forms.TextBox
    Public WithEvents LblCol As System.Windows.Forms.Label

    ''' <summary>
    ''' Identifier of the choice to re-select after a reload. It is set to the new ID after a
    ''' create, and it excludes the record itself from the duplicate check and usage counts in edit
    ''' mode.
    ''' </summary>
    Public Property currentid As Integer
    ''' <summary>
    ''' Table filled by Initialize; its DefaultView becomes dvName, which feeds DboName and the
    ''' current-row lookups.
    ''' </summary>
    Public Property tName As DataTable
    Public Property selectSQL As String
    Public Property fromSQL As String
    Public Property whereSQL As String
    Public Property orderSQL As String
    ''' <summary>
    ''' Set in extract mode to whereList followed by criterlist.
    ''' </summary>
    Public Property wCriteria As String

    ''' <summary>
    ''' Valide l'action en cours : extraction, création ou modification
    ''' </summary>
    Private Sub CmdNextClick()
        ' Any exception ends in a message built by ErrExplain; the stack trace is appended only
        ' when gDebugmode is set.
        Try
            Dim ctrlName As String, internalCommand As String
            Dim SQLm As String = ""
            Dim SQLchoi As String = ""
            Dim SQLdicfq As String = ""
            Dim SQList As String = ""

            Dim ans As String, sql As String, lb As String
            Dim lrx As Integer, i As Integer
            Dim nSQL As String, zSQL As String, pSQL As String
            Dim rck As Boolean
            ' fldList is replaced by the array that Split returns, so its final size follows the
            ' item count, not the 50 declared slots.
            Dim dRt As DataTable, fldList(49) As String
            Dim ctrl As Control, modfname As String, defname As String
            Dim lngTargetID As String
            Dim NoErr As Boolean

            ' A `flag` value other than these three runs no branch and goes straight to the fTTMP
            ' refresh at the end.
            Select Case flag

                Case "EXTRACT"
                    gInternalCommand = TziCommand.Text
                    pSQL = ""
                    rck = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, pSQL)
                    wCriteria = whereList & criterlist

                    sql = CboExtract.Text
                    ' The command is taken from the last bracket pair of the extract combo text. A
                    ' command that itself starts with "[" ends here with an information message
                    ' and no reload.
                    internalCommand = LastBracketPair(sql)
                    If Mid(internalCommand, 1, 1) = "[" Then
                        MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & _
                               "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "INFO")
                        Exit Sub

                    Else ' Pas de modif sur clause WHERE qui est ici complète

                        ' Only "DERN" changes the load: most recently modified rows first
                        ' (_LMOD_DATH DESC, then _ID), capped at 500 rows. "TOUT", "CRIT" and any
                        ' other command keep the current orderClause.
                        If Not (internalCommand = "TOUT" Or internalCommand = "CRIT") Then

                            If internalCommand = "DERN" Then
                                orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                                iLimit = 500
                            Else

                            End If

                        Else

                        End If

                        Initialize()

                    End If

                Case "ADDNEW"

                    ' Checks run in order: mandatory fields, list naming rules, then duplicates.
                    ' Each failure exits before anything is written.
                    rck = CheckForMandatory(Me, Fra0)
                    If Not (rck) Then Exit Sub

                    rck = CheckChoiAndListData()
                    If Not rck Then Exit Sub

                    ' A duplicate is another row with the same upper-cased, trimmed name in the
                    ' same CHOI_LIST_ID. A non-empty scalar result means one exists. Quotes in the
                    ' list code are doubled.
                    sql = ActionScalar(dbMain, "SELECT CHOI_ID FROM RNF_CHOI", FnSQLUCaseTrim(dbMain, "CHOI_NOM") & " = '" & EnsureOkSql(UCase(Trim$(TxiNom.Text))) & "' AND CHOI_LIST_ID = '" & Replace(TxtList.Text, "'", "''") & "' ", True)
                    If sql <> "" Then MsgBox("Ce choix est un doublon! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub

                    ' The column name CHOI_LIST_ID and its value are taken from the currently
                    ' displayed row (currentRix) and handed to ExecuteUpdates with the mode and
                    ' key column.
                    lrx = dvName(currentRix)!CHOI_ID
                    nSQL = "CHOI_LIST_ID"
                    zSQL = SON(dvName(currentRix)!CHOI_LIST_ID, False)
                    lngTargetID = "-1"
                    pubGuid = System.Guid.NewGuid.ToString
                    ' lngTargetID starts at "-1" and is read back into addedID after the call. A
                    ' non-empty return is the error text.
                    ctrlName = ExecuteUpdates(Me, Fra0, flag, "CHOI_ID", lngTargetID, nSQL, zSQL, SQLchoi)

                    If ctrlName <> "" Then MsgBox("Erreur création : " & ctrlName, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub

                    addedID = Val(lngTargetID)
                    currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM RNF_" & tabRad, tabRad & "_ID = " & addedID.ToString, True)
                    ' currentid must hold the new ID before Initialize, which searches the
                    ' reloaded view for it to select the new row.
                    currentid = addedID
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM RNF_" & tabRad & sql, tabRad & "_ID = " & currentid.ToString, True)
                    DBHasChanged()

                    Initialize()

                    ShowTxtMsg(Me, "Nouveau choix créé avec l'identifiant " & addedID & "...", False, False)
                    TxtID.Text = Format(addedID)
                    SaveI(TxtList.Text & "/" & TxiNom.Text & "/" & TxiAbbr.Text)

                    ctrlName = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
                    If fOBSE IsNot Nothing Then
                        For Each ctrl In fOBSE.Fra0.Controls
                            lb = TagGet(ctrl, 1)
                            If lb = TxtList.Text Then
                                FillWithChoix(ctrl, lb, "")
                            End If
                            If ctrl.Name Like "CboLD*" Then
                                ' Mid from position 6 drops the five-letter "CboLD" prefix, so
                                ' "CboLD42" gives 42.
                                lrx = Val(Mid(ctrl.Name, 6, Len(ctrl.Name) - 5))
                                ' Only the saved entry's combo, when its choice name ends in "?"
                                ' or "++", is refilled from the #LISTE= parameter.
                                If lrx <> currentid OrElse Not (ChoiName(lrx) Like "*[?]" Or ChoiName(lrx) Like "*++") Then
                                Else
                                    With CType(ctrl, ComboBox)
                                        .Items.Clear()
                                        ' The combo gets a blank first entry, then each trimmed
                                        ' item of the #LISTE= parameter. "§" is the separator when
                                        ' present, otherwise a comma; e.g. "A, B" gives "", "A",
                                        ' "B".
                                        ans = LDParameter("#LISTE=", TxiComment.Text)
                                        sql = ans
                                        If InStr(sql, "§") = 0 Then
                                            fldList = Split(sql, ",")
                                        Else
                                            fldList = Split(sql, "§")
                                        End If
                                        .Items.Add("")
                                        For i = 0 To fldList.Length - 1
                                            .Items.Add(Trim$(fldList(i)))
                                        Next
                                    End With
                                End If
                            End If
                        Next
                    End If

                Case "EDIT"

                    rck = CheckForMandatory(Me, Fra0)
                    If Not (rck) Then Exit Sub

                    rck = CheckChoiAndListData()
                    If Not rck Then Exit Sub

                    ' Same duplicate rule as creation, except that the edited record (currentid)
                    ' is excluded so it does not match itself.
                    sql = ActionScalar(dbMain, "SELECT CHOI_ID FROM RNF_CHOI", FnSQLUCaseTrim(dbMain, "CHOI_NOM") & " = '" & EnsureOkSql(UCase(Trim$(TxiNom.Text))) & "' AND CHOI_LIST_ID = '" & Replace(TxtList.Text, "'", "''") & "' AND CHOI_ID <> " & currentid.ToString, True)
                    If sql <> "" Then MsgBox("Ce choix est un doublon! ", MsgBoxStyle.Critical, "ALERTE DOUBLON...") : Exit Sub

                    ' CHOI_ID of the displayed row; it is the key passed to ExecuteUpdates.
                    lrx = dvName(currentRix)!CHOI_ID

                    ' When TxiCach holds "x", deactivation is refused if the choice is already
                    ' referenced. Which tables are checked depends on whether the displayed row's
                    ' CHOI_LIST_ID has "¤" as its second character.
                    If TxiCach.Text = "x" Then
                        dRt = New DataTable
                        sql = SnN(dvName(currentRix)!CHOI_LIST_ID)
                        If Not Mid(sql, 2, 1) = "¤" Then
                            ' Without "¤", every form/field pair linked to this list is read from
                            ' SYS_TRIG joined with SYS_DESC. Each pair then gets a count of rows
                            ' in RNF_<form> whose field equals currentid.
                            ctrlName = ActionMakeDataTable(dbMain, dRt, "D_FORM, D_FIELD", "SYS_TRIG LEFT JOIN SYS_DESC ON SYS_TRIG.T_CONTROL = SYS_DESC.D_CONTROL",
                                                       "T_FORM = D_FORM AND T_LIST = " & SON(sql, False), "", 0, False, True)
                            NoErr = True
                            ' If the lookup query fails, the error is shown and the deactivation
                            ' is refused.
                            If ctrlName = "" Then
                                For i = 0 To dRt.Rows.Count - 1
                                    modfname = SnN(dRt.Rows(i)("D_FORM"))
                                    sql = SnN(dRt.Rows(i)("D_FIELD"))
                                    ' The first subfield of D_FIELD is used as the column name in
                                    ' the count.
                                    defname = SubField(sql, 0)
                                    sql = ActionScalar(dbMain, "SELECT COUNT(*) FROM RNF_" & modfname, defname & " = " & currentid.ToString, True)
                                    ' Any single count above zero blocks the deactivation; later
                                    ' rows cannot reset NoErr to True.
                                    If Val(sql) > 0 Then NoErr = False
                                Next
                            Else
                                MsgBox("Erreur vérification : " & ctrlName, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                            End If
                            If Not NoErr Then
                                MsgBox("Désactivation impossible ! Déjà utilisé ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                                Exit Sub
                            End If
                        Else
                            ' With "¤", the first character names the data table; e.g. list code
                            ' "X¤..." checks XDAT_CHOI_ID in RNF_XDAT.
                            defname = Mid(sql, 1, 1)
                            sql = ActionScalar(dbMain, "SELECT COUNT(*) FROM RNF_" & defname & "DAT", defname & "DAT_CHOI_ID = " & currentid.ToString, True)
                            If Val(sql) > 0 Then
                                MsgBox("Désactivation impossible ! Des données sont déjà présentes ...", MsgBoxStyle.Exclamation, "AVERTISSEMENT")
                                Exit Sub
                            End If
                        End If
                    End If

                    nSQL = "" 'ici, inutilisé
                    zSQL = "" 'ici, inutilisé
                    ctrlName = ExecuteUpdates(Me, Fra0, flag, "CHOI_ID", lrx.ToString, nSQL, zSQL, SQLchoi)

                    If ctrlName <> "" Then MsgBox("Erreur modification : " & ctrlName, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                    currentName = ActionScalar(dbMain, "SELECT " & tabRad & "_NOM FROM RNF_" & tabRad, tabRad & "_ID = " & lrx.ToString, True)
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM RNF_" & tabRad, tabRad & "_ID = " & currentid.ToString, True)
                    DBHasChanged()

                    Initialize()

                    ShowTxtMsg(Me, "Choix modifié...", False, False)
                    SaveI(TxtList.Text & "/" & TxiNom.Text & "/" & TxiAbbr.Text)

                    ' The fOBSE refresh below repeats the creation branch: combos tagged with this
                    ' list are refilled, and the saved entry's CboLD combo is rebuilt from
                    ' #LISTE=.
                    ctrlName = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
                    If fOBSE IsNot Nothing Then
                        For Each ctrl In fOBSE.Fra0.Controls
                            lb = TagGet(ctrl, 1)
                            If lb = TxtList.Text Then
                                FillWithChoix(ctrl, lb, "")
                            End If
                            If ctrl.Name Like "CboLD*" Then
                                lrx = Val(Mid(ctrl.Name, 6, Len(ctrl.Name) - 5))
                                If lrx <> currentid OrElse Not (ChoiName(lrx) Like "*[?]" Or ChoiName(lrx) Like "*++") Then
                                Else
                                    With CType(ctrl, ComboBox)
                                        .Items.Clear()
                                        sql = LDParameter("#LISTE=", TxiComment.Text)
                                        lb = sql
                                        If InStr(lb, "§") = 0 Then
                                            fldList = Split(lb, ",")
                                        Else
                                            fldList = Split(lb, "§")
                                        End If
                                        .Items.Add("")
                                        For i = 0 To fldList.Length - 1
                                            .Items.Add(Trim$(fldList(i)))
                                        Next
                                    End With
                                End If
                            End If
                        Next
                    End If

            End Select

            ' Runs after every mode, extraction included, whenever fTTMP is open for the same
            ' table prefix.
            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then
                CmdTtempClick()
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Returns True unless a rule fails. Rules apply only when "¤" is the second character of
    ''' TxtList; otherwise nothing is checked.
    ''' </summary>
    Private Function CheckChoiAndListData() As Boolean

        CheckChoiAndListData = True

        Dim lp As Integer
        Dim List As String, ch As String, res As String
        Dim defname As String, modfname As String

        List = "" : defname = "" : modfname = ""

        List = TxtList.Text
        lp = InStr(List, "¤")
        If lp = 2 Then
            defname = TxiNom.Text
            res = CheckCodeSpelling(defname, "LDLIBEL")
            ' TxiNom is checked against the "LDLIBEL" spelling rule; a non-empty result lists the
            ' offending parts.
            If res <> "" Then MsgBox("Libellé pseudo_champ non conforme, dont : " & res, MsgBoxStyle.Exclamation, "A CORRIGER") : CheckChoiAndListData = False : Exit Function
            modfname = TxiAbbr.Text
            ' ch is everything after the first two characters. For "X¤ABCD", ch is "ABCD", so
            ' TxiAbbr must start with "ABCD_"; on failure it is replaced by "ABCD_xxx" as a hint.
            ch = Mid(List, 3, Len(List) - 2)
            If Not Mid(modfname, 1, Len(ch) + 1) = ch & "_" Then
                MsgBox("Le nom informatique du pseudo-champ doit commencer ici par " & ch & "_", MsgBoxStyle.Exclamation, "A CORRIGER")
                TxiAbbr.Text = ch & "_xxx"
                CheckChoiAndListData = False
                Exit Function
            End If
            ' Checking starts just past the prefix and its "_", e.g. "ABCD_NAME" gives "NAME".
            res = CheckCodeSpelling(Mid(modfname, Len(ch) + 2), "PSCH")
            If res <> "" Then MsgBox("Nom informatique non conforme, dont : " & res, MsgBoxStyle.Exclamation, "A CORRIGER") : CheckChoiAndListData = False : Exit Function
            ' In Like, "[?]" matches a literal question mark, so names ending in "?" or "++" are
            ' list pseudo-fields.
            If defname Like "*[?]" Or defname Like "*++" Then
                ' "[#]" matches a literal "#" (a bare "#" would match a digit). The parameters
                ' must therefore contain "#LISTE=" followed later by another "#".
                If Not TxiComment.Text Like "*[#]LISTE=*[#]*" Then
                    MsgBox("Ce pseudo-champ est une liste, il faut en préciser le contenu dans les paramètres (#LISTE=, voir l'aide)", MsgBoxStyle.Exclamation, "A CORRIGER")
                    CheckChoiAndListData = False
                    Exit Function

                Else

                End If

            Else

            End If

        Else

        End If

    End Function

    ''' <summary>
    ''' Prépare la présentation de "Index" au mieux des fonctions sur les méthodes
    ''' </summary>
    Private Sub Initialize()
        ' The clauses are cleared so each load starts empty before they are passed to
        ' PrepareForInitialize and used in the query.
        fromSQL = "" : whereSQL = ""
        Try
            Dim lrx As Integer
            Dim command As String, internalCommand As String
            Dim ctrlName As String, cSort As String, lb As String

            ' An empty category falls back to the name of selectedCategID.
            If CboCateg.Text = "" Then CboCateg.Text = ChoiName(selectedCategID)

            LblCol.Visible = True : TxtCol.Visible = True
            ' After a save, the CHOI table is restored before the list is rebuilt.
            If flag = "ADDNEW" Or flag = "EDIT" Then ctrlName = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
            PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterlist, fromClause, whereClause, extractClause, fromSQL, whereSQL)

            command = CboExtract.Text
            internalCommand = LastBracketPair(command)

            ' iLimit is 500 right after a "DERN" extraction, and 0 otherwise once a previous load
            ' has reset it.
            ctrlName = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, orderClause, iLimit, False, True)

            ' A result with neither columns nor rows is treated as a failed load. The form is
            ' blanked, counters set to 0, add, edit and the view frame disabled, and `flag` is
            ' left unchanged.
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing : SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            Else

            End If

            ' These shared fields keep the clauses of the last successful load for other code of
            ' the form.
            fromwhereSQL0 = fromSQL & whereSQL
            selectSQL = selectClause
            orderSQL = orderClause

            dvName = tName.DefaultView
            ' maxRix is the last valid index, so -1 for an empty view; sorting below does not
            ' change the count.
            maxRix = dvName.Count - 1
            dvName.Sort = orderClause

            DboName.RowDivider.Style = LineStyleEnum.Single
            DboName.DataSource = dvName
            With DboName
                .ValueMember = "CHOI_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(CType(41, Integer), CType(190, Integer), CType(82, Integer))
                .FetchRowStyles = True
                .DropDownWidth = .Width
            End With

            ' Only CHOI_NOM stays visible. It spans the whole drop-down width and shows "LIBELLÉ"
            ' in the footer.
            With DboName.Splits.Item(0).DisplayColumns
                For Each c As C1DisplayColumn In .Cast(Of C1DisplayColumn)()
                    If Not IsAmong(c.Name, "CHOI_NOM§") Then
                        c.Visible = False
                    Else
                        c.Visible = True
                        c.Style.BackColor = Color.FromArgb(CType(206, Integer), CType(253, Integer), CType(214, Integer))
                        c.AllowSizing = False
                        c.Style.HorizontalAlignment = AlignHorzEnum.Near
                    End If
                Next
                .Item("CHOI_NOM").Width = DboName.DropDownWidth
                .Item("CHOI_NOM").DataColumn.FooterText = "LIBELLÉ"
            End With

            DboName.HoldFields()

            ' "DERN" selects row 0, the newest. Otherwise the row whose CHOI_ID equals currentid
            ' is searched; if absent, row 0 is used. E.g. currentid 17 at view index 3 gives lrx
            ' 3.
            If dvName.Count > 0 Then
                If internalCommand = "DERN" Then
                    lrx = 0
                Else
                    lrx = 0
                    For i As Integer = 0 To dvName.Count - 1
                        If LnN(dvName(i)!CHOI_ID) = currentid Then lrx = i : Exit For
                    Next
                End If
                DboName.SelectedIndex = lrx
                DatNameReposition(lrx)
            Else
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)
            End If
            LblCount.Text = tName.Rows.Count
            ' Resetting iLimit makes the 500-row cap apply to one load only. "READY" marks the
            ' form as idle for the next action.
            iLimit = 0
            flag = "READY"
            CheckSizeExceeded()

        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
