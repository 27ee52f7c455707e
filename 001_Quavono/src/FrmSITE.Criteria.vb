' Turns the category picked in CboCateg and the mode tag at the end of CboExtract's text into the
' where and order clauses and marked-site sets that Initialize then loads. CboCateg_Changed finds
' the category ID, reads that category's row count and a site ID from the gNSiteCateg summary, and
' may switch on single-record fast loading before calling SetupClauses. CboExtract's handler
' clears that flag and calls SetupClauses directly. Both handlers set blockedEvent around
' SetupClauses, so CboExtract selection changes raised during setup return at once. The MARQ,
' DOCU, DESC and PRESSP modes end on the same category = -1 filter, which the MARQ branch's own
' comment says loads marked sites.
Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged


        ' The summary holds rows separated by "<br>", and each row holds space-separated fields:
        ' category key, total count and a site ID.
        Dim YbrutSITES As String = gNSiteCateg
        Dim Yline As String

        Dim Tline() As String

        Dim selCtg As String
        Dim founded As Boolean = False
        ' This 500-row cap applies only when dbMain matches "PGSQLW*".
        Dim justOneMax As Integer = 500

        ' While a recorded query is selected, a category change recomputes nothing and keeps that
        ' query's clauses.
        If CboExtract.Text Like "*(REQU)*" Then
            Exit Sub
        End If

        TagSet(CboCateg, 0, "CATEG")

        ' The recycle-bin label maps straight to recycleBinID, without a ChoiID lookup.
        If CboCateg.Text <> "¤¤¤ Corbeille" Then
            selectedCategID = ChoiID("SITE", CboCateg.Text)
        Else
            selectedCategID = recycleBinID
        End If

        justOneRecord = False
        If selectedCategID = anyCategID Then
            ' The "all categories" total is stored in the summary under the key TOTAL2, not under
            ' a numeric ID.
            selCtg = "TOTAL2"
        Else
            selCtg = selectedCategID.ToString
        End If
        ' These defaults (count "0", the current record) remain when no summary row matches.
        justOneTotalN = "0"
        justOneID = currentID.ToString

        ' For example, "12 340 5071<br>TOTAL2 900 18" with selCtg "12" gives justOneTotalN "340"
        ' and justOneID "5071".
        YbrutSITES = Replace(YbrutSITES, "<br>", vbCrLf)
        Using SR As New IO.StringReader(YbrutSITES)
            Do While SR.Peek() > -1
                Yline = SR.ReadLine
                ' Split with no delimiter splits on spaces, so a row that matches must have at
                ' least three fields.
                Tline = Split(Yline)
                If Tline(0) = selCtg Then
                    justOneTotalN = Tline(1)
                    ' A third field of 0 or a non-numeric one leaves the current record as the
                    ' fast-load target.
                    If Val(Tline(2)) <> 0 Then
                        justOneID = Tline(2)
                    End If
                    founded = True
                    Exit Do
                End If
            Loop
            If Not founded Then
                justOneID = currentID
            End If
        End Using

        ' And binds tighter than Or, so the test reads count > gOtherLimit Or (count > 500 And
        ' PGSQLW base). With gOtherLimit 2000, a count of 800 and dbMain "PGSQLW1", the second
        ' term is true; with mode TOUT and directLoad set, only one record is then loaded.
        If gOtherLimit > 0 And (Val(justOneTotalN) > gOtherLimit Or Val(justOneTotalN) > justOneMax And dbMain Like "PGSQLW*") And LastBracketPair(CboExtract.Text) = "TOUT" Then
            If directLoad Then
                justOneRecord = True
            End If
        End If

        MouseWait()

        ' Without this flag, selection changes made inside SetupClauses would run CboExtract's
        ' handler again and call SetupClauses a second time.
        blockedEvent = True

        SetupClauses()

        blockedEvent = False

        MouseBack()

    End Sub

    Private Sub CboExtract_SelectedIndexChanged_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged

        If blockedEvent Then Exit Sub

        ' A new extraction choice always leaves single-record mode, so it works on the whole
        ' category.
        justOneRecord = False

        justLoaded = False

        MouseWait()

        blockedEvent = True

        SetupClauses()

        blockedEvent = False

        MouseBack()

    End Sub

    Private Sub SetupClauses()

        ' This flag value is passed to PrepareForExtract in the CHOI/CRIT/DERN branch.
        flag = "EXTRACT"

        Dim dateS As String = ""

        Dim step1 As String
        Dim B5 As String

        Dim i As Integer
        Dim siteid As Integer

        Dim tmpString As String
        ' These fields start empty before the REQU branch passes them to OpenRecordedQuery.
        Dim qN, qC, qF, qS, qW, qO, qT As String
        Dim stepcode As String
        Dim orderclause2 As String
        Dim querycomment As String
        qN = ""
        qC = ""
        stepcode = ""
        querycomment = ""
        orderclause2 = ""
        qF = ""
        tmpString = ""
        qO = ""
        qS = ""
        qW = ""
        qT = ""

        ' Creates where clause to be used for extraction:

        If selectedCategID = anyCategID Then
            ' "All categories" still leaves out recycle-bin rows, and single-record mode replaces
            ' the whole clause with one SITE_ID.
            whereClause = tabRad & "_CATEG_CHOI_ID" & " <> " & recycleBinID
            If justOneRecord Then
                whereClause = "SITE_ID = " & justOneID
            End If
            whereList = "Catégorie == ¤Toutes catégories"
        Else
            ' The recycle bin never uses the single-record path, so it is always loaded in full.
            If selectedCategID = recycleBinID Then
                whereClause = tabRad & "_CATEG_CHOI_ID" & " = " & recycleBinID
                whereList = "Catégorie == " & "¤¤¤Corbeille"
            Else
                ' With tabRad "SITE", bin 99 and category 4, this gives "SITE_CATEG_CHOI_ID <> 99
                ' AND SITE_CATEG_CHOI_ID = 4".
                whereClause = tabRad & "_CATEG_CHOI_ID" & " <> " & recycleBinID & " AND " & tabRad & "_CATEG_CHOI_ID" & " = " & selectedCategID
                If justOneRecord Then
                    whereClause = "SITE_ID = " & justOneID
                End If
                whereList = "Catégorie == " &
                            CboCateg.Text
            End If
        End If

        ' The ID comes second so that sites sharing a name keep a stable order.
        orderClause = nameField & "," & tabRad & "_ID"

        step1 = CboExtract.Text

        ' The mode code is taken from the last bracket pair of the combo text; a code beginning
        ' with "[" marks an option that only shows a message.
        B5 = LastBracketPair(step1)

        If Mid(B5, 1, 1) = "[" Then

            MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf &
                   "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")

        Else

            Select Case B5

                ' TOUT clears criteria but keeps the category clause built above.
                Case "TOUT" ' Charge toutes les ....

                    ParentInitialize()
                    criterlist = ""
                    extractClause = ""

                    Initialize()

                    ' An open temporary-table form is refreshed only when it shows this same table
                    ' radical.
                    If Not fTTMP Is Nothing And gTTMPRad = tabRad Then
                        CmdTtempClick()
                    End If

                Case "MJOUR" ' Charge depuis la dernière mise à jour.

                    criterlist = ""

                    ' At 14:37:12 the three subtractions give 00:00:00 of the same day; any
                    ' milliseconds left over are dropped by Format.
                    Dim dtnow As Date = Date.Now
                    dtnow = dtnow.AddHours(-dtnow.Hour) ' ramène à minuit
                    dtnow = dtnow.AddMinutes(-dtnow.Minute)
                    dtnow = dtnow.AddSeconds(-dtnow.Second)
                    dateS = Format(dtnow, "yyyy-MM-dd HH:mm:ss")

                    ' Adds to the category clause rows that the current user changed after
                    ' midnight today, compared strictly with ">".
                    whereClause = PlusClause(whereClause,
                                            tabRad & "_LMOD_USER_ID = " & SON(myUserID, False) & " AND " &
                                            tabRad & "_LMOD_DATH > " & VON(dateS, "D", False, False))

                    extractClause = ""

                    Initialize()

                    If Not fTTMP Is Nothing And gTTMPRad = tabRad Then
                        CmdTtempClick()
                    End If

                Case "CHOI", "CRIT", "DERN"

                    ' These modes prepare the form for entering criteria and do not call
                    ' Initialize here.
                    PrepareForExtract(Me, Fra0, flag, scaleF)

                    ParentInitialize()
                    LblBaseId.Visible = False
                    DbuParent.Text = ""
                    DbuParent.EditorBackColor = niceOrange
                    DbuParent.Visible = True
                    TxtParent.Visible = False

                    HabiInitialize()

                    ' When tag slot 6 holds "X", both habitat controls stay hidden.
                    If TagGet(DbuHabi, 6) <> "X" Then
                        DbuHabi.Text = ""
                        ' dateS is still empty in this branch, so the tooltip is empty.
                        Stt.SetToolTip(DbuHabi, dateS)
                        DbuHabi.BackColor = niceYellow
                        DbuHabi.Visible = True
                        DbuHabi.BringToFront()
                        TxtNomHabi.Visible = False
                    Else
                        DbuHabi.Visible = False
                        TxtNomHabi.Visible = False
                    End If

                    CboHabi.Enabled = True
                    CboHabi.BackColor = niceOrange
                    DboWaypoint.Visible = True
                    TxiWaypoint.Visible = True
                    CmdFromHabi.Visible = True
                    CmdFromHabi.BringToFront()

                    ' In contributor mode the button is hidden again just after being shown.
                    If contribMode Then CmdFromHabi.Visible = False

                Case "MARQ"   ' Charge les sites marqués

                    criterlist = ""
                    whereClause = tabRad & "_CATEG_CHOI_ID = " & -1 & " "
                    extractClause = ""
                    Initialize()

                Case "REQU"

                    Dim mess As String

                    mess = OpenRecordedQuery(tabRad,
                                             qN, stepcode, qC, querycomment, orderclause2, qF, tmpString, qO, qS, qW, qT)

                    ' An empty message from OpenRecordedQuery means the query opened; any other
                    ' text is shown as an error and changes no clause.
                    If mess = "" Then

                        criterlist = "Requête enregistrée '" & qN & "'" & vbCrLf &
                                     Replace(qC, "<br>", vbCrLf)

                        ' The stored filter replaces the category clause entirely.
                        whereClause = qF
                        extractClause = ""

                        ' The query's column order, sort and widths are saved as user parameters
                        ' that the temporary-table view reads under tabRad & "TTMP…".
                        StoreParameter(myUserID, tabRad & "TTMPSeq", qO, "")
                        StoreParameter(myUserID, tabRad & "TTMPSort", qS, "")
                        StoreParameter(myUserID, tabRad & "TTMPWidths", qW, "")

                        ' A non-empty qT is a list of IDs to mark.
                        If qT <> "" Then
                            MarqAllFast(myUserID, "SITE", "", qT)
                        End If

                        ' Criteria slots 1 to 99 are cleared; slot 0 is left as it is.
                        For i = 1 To 99
                            yCriter(i) = ""
                        Next

                        Initialize()

                    Else

                        MsgBox(mess, MsgBoxStyle.Exclamation, "ERREUR")

                    End If

                ' Collects sites with document links, both directly (DDAT rows for SITE) and
                ' through their habitat (DDAT rows for HABI joined on SITE_HABI_ID), limited to
                ' the current where and extract clauses.
                Case "DOCU"

                    If dvName.Count > 0 Then

                        MarqDelete(myUserID, tabRad)

                        Dim msg1 As String
                        Dim where0 As String

                        Dim dtht As New DataTable
                        where0 = PlusClause(whereClause, extractClause)
                        where0 = PlusClause(where0, "DDAT_TABRAD = 'SITE'")
                        msg1 = ActionMakeDataTable(dbMain, dtht, "DISTINCT SITE_ID", "OBVEVIO_DDAT LEFT JOIN OBVEVIO_SITE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_SITE.SITE_ID", where0, "", 0, False, True)
                        If msg1 <> "" Then
                            MsgBox(msg1, MsgBoxStyle.Exclamation, "ERREUR")
                            ' On a query error the branch stops before Initialize, so the clauses
                            ' and the loaded data stay unchanged.
                            Exit Select
                        End If

                        ' With SITE_ID as the key in both tables, Merge joins rows with the same
                        ' ID instead of adding duplicates.
                        dtht.PrimaryKey = {dtht.Columns("SITE_ID")}

                        Dim dtplus2 As New DataTable

                        where0 = PlusClause(whereClause, extractClause)
                        ' The LEFT JOIN yields a null SITE_ID for habitat documents with no linked
                        ' site; those rows are excluded.
                        where0 = PlusClause(where0, "DDAT_TABRAD = 'HABI' AND NOT SITE_ID IS NULL")
                        msg1 = ActionMakeDataTable(dbMain, dtplus2, "DISTINCT SITE_ID", "OBVEVIO_DDAT LEFT JOIN OBVEVIO_SITE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_SITE.SITE_HABI_ID", where0, "", 0, False, True)
                        If msg1 <> "" Then
                            MsgBox(msg1, MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Select
                        End If

                        dtplus2.PrimaryKey = {dtplus2.Columns("SITE_ID")}

                        If dtplus2.Rows.Count > 0 Then
                            dtht.Merge(dtplus2, False)
                        End If

                        Dim sb As New Text.StringBuilder
                        Dim SitesN As Integer = 0
                        Dim idsel As String = ""

                        ' The IDs become one comma list, for example "3,8,15", for MarqAllFast.
                        If dtht.Rows.Count > 0 Then

                            For i = 0 To dtht.Rows.Count - 1

                                siteid = dtht.Rows(i)(0)
                                sb.Append(idsel & siteid.ToString)
                                idsel = ","
                                SitesN += 1

                            Next

                            MarqAllFast(myUserID, "SITE", "", sb.ToString)

                            sb.Clear()

                        Else

                            ' With no links found, the filter below still loads, and the result
                            ' holds only what is already marked.
                            MsgBox("Aucun lien documentaire n'a été trouvé !", MsgBoxStyle.Information, "PAS DE DOCUMENT")

                        End If

                        criterlist = ""
                        ' This line uses the literal SITE_ prefix, not tabRad.
                        whereClause = "SITE_CATEG_CHOI_ID = -1 "
                        extractClause = ""
                        Initialize()

                    End If

                Case "DESC"

                    Dim parentid As Integer

                    If dvName.Count > 0 Then

                        ' This view is built before Childrenwalk runs.
                        dvParentName = New DataView(tAllSite, "", "SITE_PARENT_ID", DataViewRowState.CurrentRows)

                        Dim rar As String
                        rar = "Sites avec leurs descendants pour tous les sites extraits (Oui) ou seulement pour le site affiché (Non) ?"

                        ' A single-column list, {"SITE_ID"}, used to copy and to make distinct the
                        ' ID table.
                        Dim xmas() As String = Split("SITE_ID", ",")
                        Dim answer As DialogResult = MsgBox(rar, MsgBoxStyle.Question +
                                                                 MsgBoxStyle.YesNoCancel, "SITES AVEC DESCENDANTS")

                        ' Cancel leaves every clause unchanged and does not reload.
                        If answer = DialogResult.Cancel Then
                            Exit Select
                        End If

                        MarqDelete(myUserID, tabRad)

                        ' Yes covers every loaded site. No covers only the current
                        ' site.
                        If answer = DialogResult.Yes Then

                            ' Yes walks the descendants of every loaded site; tIDs starts from
                            ' their SITE_ID column.
                            tIDs = CopyColumnsToDataTable(tName, xmas)

                            For i = 0 To tName.Rows.Count - 1

                                parentid = LnN(tName.Rows(i)("SITE_ID"))
                                Childrenwalk(parentid)

                            Next

                        Else

                            ' No starts tIDs with only the displayed site.
                            parentid = currentID
                            tIDs = New DataTable
                            xmas = Split("SITE_ID", ",")
                            tIDs.Columns.Add("SITE_ID", GetType(Integer))
                            tIDs.Rows.Add(parentid)
                            Childrenwalk(parentid)

                        End If

                        ' ToTable with distinct=True removes duplicate IDs, such as a site reached
                        ' from two loaded roots.
                        tIDs = tIDs.DefaultView.ToTable(True, xmas)

                        Dim sb As New Text.StringBuilder
                        Dim SitesN As Integer = 0
                        Dim idsel As String = ""

                        For i = 0 To tIDs.Rows.Count - 1

                            parentid = tIDs.Rows(i)("SITE_ID")
                            sb.Append(idsel & parentid.ToString)
                            idsel = ","
                            ' iMarking ends equal to the number of distinct IDs.
                            iMarking = i + 1

                        Next

                        MarqAllFast(myUserID, "SITE", "", sb.ToString)

                        sb.Clear()

                        MouseBack()

                    End If

                    ' This reset and reload also run when nothing was loaded.
                    criterlist = ""
                    whereClause = tabRad & "_CATEG_CHOI_ID" & " = " & -1 & " "
                    extractClause = ""
                    Initialize()

                ' Reads IDs from the clipboard, one per line, keeping only the text before the
                ' first tab, so "1234<tab>Name" gives 1234.
                Case "PRESSP"

                    Dim Yline As String
                    Dim rdr As New IO.StringReader(Clipboard_GetText())

                    Using rdr
                        Dim sb As New Text.StringBuilder
                        Dim SitesN As Integer = 0
                        Dim idsel As String = ""
                        Do While rdr.Peek() > -1
                            Yline = rdr.ReadLine
                            i = InStr(Yline, vbTab)
                            If i > 0 Then
                                Yline = Mid(Yline, 1, i - 1)
                            End If

                            ' Val turns a non-numeric line, such as a header, into 0, and that 0
                            ' is still added to the list.
                            siteid = Val(Yline)
                            sb.Append(idsel & siteid.ToString)
                            idsel = ","
                            SitesN += 1

                        Loop

                        MarqAllFast(myUserID, "SITE", "", sb.ToString)
                        sb.Clear()
                    End Using
                    criterlist = ""
                    whereClause = tabRad & "_CATEG_CHOI_ID" & " = " & -1 & " "
                    extractClause = ""
                    Initialize()

            End Select

            ' Tells the user that only one record of justOneTotalN was loaded and how to load the
            ' rest.
            If justOneRecord Then
                Dim howMany As String = "Chargement rapide : une fiche sur " & justOneTotalN & " ! " _
                           & "Sélectionner ensuite une autre option (extrait par critères etc.) ou une autre catégorie, ou à nouveau 'TOUT' pour tout charger (lent - À ÉVITER)"
                ShowTxtMsg(Me, howMany, False, False)
            End If

        End If

    End Sub

    Private Sub CmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNext.Click

        MouseWait()

        ' Guards CmdNextClick in the same way, so its selection changes do not start SetupClauses.
        blockedEvent = True

        CmdNextClick()

        blockedEvent = False

        MouseBack()

    End Sub

End Class
