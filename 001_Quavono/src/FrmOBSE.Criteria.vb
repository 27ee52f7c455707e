' Builds the record filter for the observations form and then runs the extract option chosen in
' CboExtract. The base whereClause comes from the selected superprotocol, category or recycle-bin
' choice, plus obseRestrictVisibClause, and orderClause comes from nameField. The option code is
' then taken from the combo text with LastBracketPair and dispatched. Most options either rewrite
' whereClause, orderClause or fromClause and call Initialize to reload tName, or collect OBSE_ID
' values into a comma-separated list for MarqAllFast and reload with a fixed where clause. A few
' options update OBVEVIO_OBSE directly after a Yes/No confirmation. Shared form fields such as
' whereClause, extractClause, selectClause, criterlist and vsel0 are set here before each
' Initialize call.
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports Renci
Imports C1.C1Excel
Imports System.Text

Partial Public Class FrmOBSE
    Inherits Form

    ''' <summary>
    ''' Two paths end the routine before the Select Case: a code starting with "#", and a Yes answer
    ''' to the marking warning. The PSCA branch exits early when the list module is closed, and REQU
    ''' may exit or end the application after an automatic export.
    ''' </summary>
    Private Sub SetupClauses()
        ' requNam through RQselID are passed to OpenRecordedQuery in the REQU case, which fills
        ' them. They start empty so that a failed call leaves no stale text.
        Dim w$, n$, s$, tipS$, clipS$, sql1$, sql2$, sql3$, requNam$, cTitles$, informs$, rqFrom$, rqWhere$, rqClause$, rqSelect$, TTMPSeq$, TTMPSort$, TTMPWidths$, RQselID$
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim m As Integer
        Dim obseSRCEImportID As Integer
        Dim response As DialogResult
        Dim fieldSCHOICypher$
        Dim listIDsA() As Double = New Double(19) {}
        Dim listIDsB() As Double = New Double(19) {}
        Dim wkstp As Boolean
        ' objDT is created here so that the cleanup at the end of PRESSP can clear and dispose it
        ' even when no branch replaced it.
        Dim objDT As New DataTable

        MouseWait()
        w = ""
        n = ""
        ' vsel0 is cleared on every call. Only the marking-based options below (DOCU, PRESSP,
        ' DTAX/PTAX, CTAXOREF, DTAXSIT/PTAXSIT, DOUBL, VDOUBL) assign it again, with their own
        ' code.
        vsel0 = ""
        gObseSynDesc = ""
        ' obseQuit is set to True only when the user answers Yes to the marking warning below.
        obseQuit = False
        ' The criteria branch tests flag for "EXTRACT" before it seeds the taxon input box.
        flag = "EXTRACT"
        rqFrom = ""
        rqWhere = ""
        rqClause = ""
        rqSelect = ""
        RQselID = ""
        TTMPSeq = ""
        TTMPWidths = ""
        informs = ""
        TTMPSort = ""
        requNam = ""
        cTitles = ""

        stt.SetToolTip(CboTaxo, "Catégorie du taxon - Si sélection par autocomplétion (sans la souris) taper 'Entrée' pour rafraîchir la liste")
        '20191112'
        If w Like "(*" Then Exit Sub
        ' A superprotocol selection takes precedence over the category choice. Its choice ID is
        ' looked up by the abbreviation "ZZZ" plus the selected value, among lists whose ID starts
        ' with PCOLE. For example, a selection "ABC" looks up CHOI_ABBR 'ZZZABC'.
        If Not selectedSPcole = "" Then
            n = ActionScalar(dbMain, "SELECT CHOI_ID FROM OBVEVIO_CHOI", "CHOI_ABBR = 'ZZZ" & selectedSPcole & "' AND CHOI_LIST_ID LIKE 'PCOLE%'", True)
            ' Every branch except the recycle-bin one excludes records whose validation ID equals
            ' recycleBinValidatID, while still keeping records with a null validation ID.
            whereClause = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND OBSE_PCOLE_CHOI_ID = " & n
            whereList = "Superprotocole == " & selectedSPcole
        Else
            If selectedCategID = anyCategID Then
                whereClause = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) "
                ' In one-record mode the whole clause is replaced by a single OBSE_ID test, so the
                ' recycle-bin exclusion no longer applies.
                If justOneRecord Then whereClause = "OBSE_ID = " & justOneID
                whereList = "Catégorie == ¤Toutes catégories"
            Else
                ' Choosing the recycle-bin entry as a category inverts the usual filter: only
                ' binned records are selected, and one-record mode is not applied.
                If selectedCategID = recycleBinValidatID Then
                    whereClause = "OBSE_VALIDAT_CHOI_ID = " & recycleBinValidatID
                    whereList = "Catégorie == ¤¤¤Corbeille"
                Else
                    ' For an ordinary category the filter is the bin exclusion plus
                    ' TAXO_CATEG_CHOI_ID. whereList carries a readable copy of the filter for
                    ' display.
                    whereClause = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND TAXO_CATEG_CHOI_ID = " & selectedCategID
                    If justOneRecord Then whereClause = "OBSE_ID = " & justOneID
                    whereList = "Catégorie == " & CboCateg.Text
                End If
            End If
        End If
        ' The visibility restriction is added after the branch choice, so it applies whichever
        ' filter was built above.
        whereClause = PlusClause(whereClause, obseRestrictVisibClause)

        '20191112'
        tipS = "Tel quel, ce champ est prêt à accueillir un critère avec joker (un espace est présent au début).<br>Pour obtenir l'autocomplétion afin de sélectionner un nom dans la liste,<br>ne pas laisser d'espace en première position !"

        n = nameField
        ' Any sort field whose name contains DAT is sorted newest first. For example, with
        ' nameField "OBSE_DATE" and tabRad "OBSE", orderClause becomes "OBSE_DATE DESC,OBSE_ID".
        If n Like "*DAT*" Then  'pour trier les dates en ordre descendant
            n = n & " DESC"
        End If
        ' The record ID is the second sort key, so rows with equal first keys keep a stable order.
        orderClause = n & "," & tabRad & "_ID"

        n = CboExtract.Text
        ' The option code is the text in the last bracket pair of the combo entry. A code
        ' beginning with "[" marks an option that only shows a notice, and one beginning with "#"
        ' ends the routine.
        s = LastBracketPair(n)
        If Mid(s, 1, 1) = "[" Then
            MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
        Else
            If Mid(s, 1, 1) = "#" Then Exit Sub
            If IsAmong(vsel0, "DOCU§PRESSP§DTAX§PTAX§CTAXOREF§DTAXSIT§PTAXSIT§DOUBL§VDOUBL") And IsAmong(s, "DOCU§PRESSP§DTAX§PTAX§CTAXOREF§DTAXSIT§PTAXSIT§DOUBL§VDOUBL") Then
                ' The warning lists both the earlier extract and the new option, since the new one
                ' would work only on records already marked.
                response = CType(MsgBox("ATTENTION : vous venez d'effectuer un extrait (" & vsel0 & ") qui utilise un marquage, et c'est seulement aux résultats de cet extrait que va être appliquée la nouvelle option (" & s & "), ce qui n'est peut-être pas votre intention." _
                      & vbCrLf & vbCrLf & "En cas de doute, il convient d'effacer les marques (bouton ou fermeture du module) et recommencer l'opération voulue." _
                      & vbCrLf & vbCrLf & "Voulez-vous stopper (Oui) ou continuer (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "CET EXTRAIT " & s & " A-T-IL UN SENS ?"), DialogResult)
                ' Yes stops the operation and sets obseQuit. No falls through to run the option
                ' anyway.
                If response = DialogResult.Yes Then
                    obseQuit = True
                    Exit Sub
                End If
            End If
            Select Case s
                ' TOUT clears the criteria and the extract clause and reloads with the base filter
                ' built above.
                Case "TOUT"
                    criterlist = ""
                    extractClause = ""
                    Initialize()
                    ' When the temporary table window is open for the same table prefix, it is
                    ' refreshed after the reload.
                    If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()
                Case "MJOUR"
                    criterlist = ""
                    Dim curDateTime As DateTime = DateTime.Now
                    ' Subtracting the current hour, minute and second gives today's midnight.
                    ' Milliseconds are left over, but the format below keeps whole seconds only,
                    ' so 14:35:20.5 becomes 00:00:00.
                    curDateTime = curDateTime.AddHours(-curDateTime.Hour)
                    curDateTime = curDateTime.AddMinutes(-curDateTime.Minute)
                    curDateTime = curDateTime.AddSeconds(-curDateTime.Second)
                    n = Format(curDateTime, "yyyy-MM-dd HH:mm:ss")
                    ' MJOUR keeps records last modified by the current user since midnight today,
                    ' on top of the base filter, and sorts them by modification time.
                    whereClause = PlusClause(whereClause, tabRad & "_LMOD_USER_ID = " & SON(myUserID, False) & " AND " & tabRad & "_LMOD_DATH > " & VON(n, "D", False, False))
                    extractClause = ""
                    orderClause = tabRad & "_LMOD_DATH," & tabRad & "_ID"
                    Initialize()
                    If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()
                ' CRIT, DERN, CASC, PSCA and CRITPRESSP share this form set-up for entering
                ' criteria. The taxon category box mirrors the selected category and is locked.
                Case "CRIT", "DERN", "CASC", "PSCA", "CRITPRESSP"
                    CboTaxo.Text = CboCateg.Text
                    CboTaxo.Enabled = False
                    ' DERN keeps the existing marks and the spatial frame as they are. Every other
                    ' criteria option shows the spatial frame and deletes the current user's marks
                    ' for this table.
                    If Not s = "DERN" Then
                        FraSpatial.Visible = True
                        FraSpatial.BringToFront()
                        MarqDelete(myUserID, tabRad)
                    End If
                    ControlsAddNewEdit()
                    CmdZP.Visible = False
                    TxtZP.Visible = True
                    TxtZP.BackColor = niceYellow
                    TxtZP.Enabled = True
                    blockedEvent = False
                    If Not currentSPcole = "" Then
                        ' The first three characters of currentSPcole are dropped before looking
                        ' for the rest in CboTList. For example, "ZZZABC" searches for "ABC".
                        ' IndexOf returns -1 when the text is absent.
                        n = Mid(currentSPcole, 4, Len(currentSPcole) - 3)
                        iObseTList = CboTList.Items.IndexOf(n)
                    Else
                        iObseTList = giObseTList0
                    End If
                    ' giObseTList0 is only updated for index 0 or 1, so a missing entry (-1) does
                    ' not overwrite the remembered value.
                    If iObseTList > -1 And iObseTList < 2 Then giObseTList0 = iObseTList
                    ' Setting -1 first makes the next assignment a real change, so the
                    ' selection-change handling runs even when iOBSESList equals the current
                    ' index.
                    CboSList.SelectedIndex = -1
                    CboSList.SelectedIndex = iOBSESList
                    MouseWait()
                    blockedEvent = True
                    ' blockedEvent is True while the lookup lists are initialised, except around
                    ' the seeding of the vernacular taxon box just below.
                    TaxoInitialize()
                    If flag = "EXTRACT" And taxoField = "TAXO_VERNACUL" Then
                        blockedEvent = True
                        DbuTaxo.Text = "  "
                        DbuTaxo.SelectionStart = 2
                        DbuTaxo.SelectionLength = 1
                        blockedEvent = False
                    End If
                    RelvInitialize()
                    ObsvInitialize()
                    DetmInitialize()
                    SiteInitialize()
                    MouseWait()
                    ' When the grid view is empty, all six lookup inputs are blanked.
                    If dvName.Count = 0 Then
                        DbuTaxo.Text = ""
                        DbuHabi.Text = ""
                        DbuSite.Text = ""
                        DbuRelv.Text = ""
                        DbuObsv.Text = ""
                        DbuDetm.Text = ""
                    End If
                    ' The taxon input is emptied at this point in every case, including after the
                    ' two-space seed above.
                    DbuTaxo.Text = ""
                    n = ""
                    ' Only CRIT adds the double-click hint to the taxon tooltip. All the lookup
                    ' fields get tipS, and a yellow editor background shows that they take
                    ' criteria.
                    If s = "CRIT" Then n = "ATTENTION : <br><br><b>Double-clic ici</b> pour rafraîchir la liste entière pour les catégories <br>'¤ Toutes catégories' ou 'Plantes'<br><br>"
                    stt.SetToolTip(DbuTaxo, n & tipS)
                    DbuTaxo.EditorBackColor = niceYellow
                    CboTaxo.BackColor = Color.White
                    TxtVernacul.Text = ""
                    TxtVernacul.Visible = True
                    DbuHabi.Text = ""
                    stt.SetToolTip(DbuHabi, tipS)
                    DbuHabi.EditorBackColor = niceYellow
                    CboHabi.BackColor = Color.White
                    DbuSite.Text = ""
                    stt.SetToolTip(DbuSite, tipS)
                    DbuSite.EditorBackColor = niceYellow
                    CboSite.BackColor = Color.White
                    DbuRelv.Text = ""
                    stt.SetToolTip(DbuRelv, tipS)
                    DbuRelv.EditorBackColor = niceYellow
                    DbuObsv.Text = ""
                    stt.SetToolTip(DbuObsv, tipS)
                    DbuObsv.EditorBackColor = niceYellow
                    DbuDetm.Text = ""
                    stt.SetToolTip(DbuDetm, tipS)
                    DbuDetm.EditorBackColor = niceYellow
                    TxtZP.Text = ""
                    ' The frame's controls are prepared for criteria entry with the flag and scale
                    ' factor, and the commune text box is then locked and emptied.
                    PrepareForExtract(Me, Fra0, flag, scaleF)
                    TxtCommune.Enabled = False
                    TxtCommune.Text = ""
                    ' PSCA needs the list module to be open, because its current record gives the
                    ' pseudo-field ID. Without it the routine ends after the error message.
                    If s = "PSCA" Then
                        If fCHOI Is Nothing Then
                            MsgBox("Vous devez au préalable ouvrir LISTES - CHOIX - PSEUDOCHAMPS et sélectionner un pseudo-champ !", MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Sub
                        End If
                        selectedPSCAID = CInt(fCHOI.currentRec("CHOI_ID"))
                        selectedPSCACtlname = ""
                        For Each ctl0 As Control In Fra0.Controls
                            With ctl0
                                ' Pseudo-field controls are named CboLD or TxiLD followed by the
                                ' choice ID. Mid from position 6 strips the five-character prefix,
                                ' so "CboLD42" matches ID 42.
                                If .Name Like "CboLD*" Or .Name Like "TxiLD*" Then
                                    If Mid(.Name, 6, Len(.Name) - 5) = selectedPSCAID.ToString Then
                                        selectedPSCACtlname = .Name
                                        Exit For
                                    End If
                                End If
                            End With
                        Next ctl0
                        ' Only the matching control is enabled and highlighted. When none matches,
                        ' nothing changes.
                        If Not selectedPSCACtlname = "" Then
                            With Fra0.Controls(selectedPSCACtlname)
                                .Enabled = True
                                .BackColor = niceYellow
                            End With
                        End If
                    End If
                Case "MARQ"
                    criterlist = ""
                    ' MARQ replaces the filter with a fixed condition on category -1 and reloads,
                    ' with the criteria and extract clause cleared. Later marking options reuse
                    ' this reset.
                    whereClause = "TAXO_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                    blockedEvent = False
                Case "REQU"
                    ' OpenRecordedQuery fills the ByRef strings from the stored query for this
                    ' table prefix. An empty return means success, and any other text is the error
                    ' message shown below.
                    s = OpenRecordedQuery(tabRad, requNam, cTitles, informs, rqFrom, rqWhere, rqClause, rqSelect, TTMPSeq, TTMPSort, TTMPWidths, RQselID)
                    If s = "" Then
                        criterlist = "Requête enregistrée '" & requNam & "'" & vbCrLf _
                                     & Replace(informs, "<br>", vbCrLf)
                        ' The stored clause is combined with a fixed condition excluding
                        ' validation ID 261, and it becomes both fOBSE.whereSQL and whereClause.
                        rqClause = PlusClause("OBSE_VALIDAT_CHOI_ID <> 261 OR OBSE_VALIDAT_CHOI_ID IS NULL", rqClause)
                        fOBSE.whereSQL = rqClause
                        whereClause = rqClause
                        extractClause = ""
                        ' The stored temporary-table column sequence, sort and widths are saved as
                        ' user parameters under keys prefixed with tabRad.
                        StoreParameter(myUserID, tabRad & "TTMPSeq", TTMPSeq, "")
                        StoreParameter(myUserID, tabRad & "TTMPSort", TTMPSort, "")
                        StoreParameter(myUserID, tabRad & "TTMPWidths", TTMPWidths, "")
                        ' RQselID holds the stored selection of IDs. When it is present, those
                        ' records are marked before the reload.
                        If Not RQselID = "" Then
                            MarqAllFast(myUserID, "OBSE", "", RQselID)
                        End If
                        ' All 99 criterion slots are cleared, so no earlier criteria remain
                        ' alongside the stored query.
                        For i = 1 To 99
                            yCriter(i) = ""
                        Next
                        ' The keywords are matched in the upper-cased titles, so "autoexport" in
                        ' any case enables the automatic export after the reload.
                        If (UCase(cTitles)) Like "*AUTOEXPORT*" Then gOKAutoExport = True
                        MouseWait()
                        MDIMsg("Exécution de la requête enregistrée ... Attendre", "")
                        Initialize()
                        MDIMsg("", "")
                        MouseBack()
                        If gOKAutoExport Then
                            CmdTtempMouseUp()
                            ' With AUTOTERMIN as well, the closing flags are set before Close,
                            ' then the application exits and End stops the process. Without it,
                            ' the routine returns right after the export.
                            If (UCase(cTitles)) Like "*AUTOTERMIN*" Then
                                toBeClosed = True
                                quitIsAllowed = True
                                quitIsForced = True
                                Close()
                                fMDI = Nothing
                                Application.Exit()
                                End
                            Else
                                Exit Sub
                            End If
                        End If
                    Else
                        MsgBox(s, MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                Case "DOCU" '20120820
                    Dim tableT As DataTable
                    ' DOCU runs only when the current view has rows. It clears the user's marks
                    ' first, so only records with document links end up marked.
                    If dvName.Count > 0 Then
                        MarqDelete(myUserID, tabRad)
                        tableT = New DataTable
                        ' OBVEVIO_DDAT rows link a document to a record of the table named in
                        ' DDAT_TABRAD. This first query keeps observations linked directly, within
                        ' the current where and extract clauses.
                        n = "OBVEVIO_DDAT LEFT JOIN OBVEVIO_OBSE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_OBSE.OBSE_ID"
                        sql3 = PlusClause(whereClause, extractClause)
                        sql3 = PlusClause(sql3, "DDAT_TABRAD = 'OBSE'")
                        sql2 = ActionMakeDataTable(dbMain, tableT, "DISTINCT OBSE_ID", n, sql3, "", 0, False, True)
                        ' Each table is keyed on OBSE_ID so that Merge matches rows by key. An
                        ' observation linked both directly and through its taxon appears only once
                        ' in tableT.
                        tableT.PrimaryKey = {tableT.Columns("OBSE_ID")}
                        Dim tableut As DataTable
                        tableut = New DataTable
                        ' The same query is repeated for documents on the observation's taxon,
                        ' habitat and site, joined through OBSE_TAXO_ID, OBSE_HABI_ID and
                        ' OBSE_SITE_ID. NOT OBSE_ID IS NULL drops link rows with no matching
                        ' observation.
                        n = "OBVEVIO_DDAT LEFT JOIN OBVEVIO_OBSE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_OBSE.OBSE_TAXO_ID"
                        sql3 = PlusClause(whereClause, extractClause)
                        sql3 = PlusClause(sql3, "DDAT_TABRAD = 'TAXO' AND NOT OBSE_ID IS NULL")
                        sql2 = ActionMakeDataTable(dbMain, tableut, "DISTINCT OBSE_ID", n, sql3, "", 0, False, True)
                        tableut.PrimaryKey = {tableut.Columns("OBSE_ID")}
                        Dim tableha As DataTable
                        tableha = New DataTable
                        n = "OBVEVIO_DDAT LEFT JOIN OBVEVIO_OBSE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_OBSE.OBSE_HABI_ID"
                        sql3 = PlusClause(whereClause, extractClause)
                        sql3 = PlusClause(sql3, "DDAT_TABRAD = 'HABI' AND NOT OBSE_ID IS NULL")
                        sql2 = ActionMakeDataTable(dbMain, tableha, "DISTINCT OBSE_ID", n, sql3, "", 0, False, True)
                        tableha.PrimaryKey = {tableha.Columns("OBSE_ID")}
                        Dim tablest As DataTable
                        tablest = New DataTable
                        n = "OBVEVIO_DDAT LEFT JOIN OBVEVIO_OBSE ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_OBSE.OBSE_SITE_ID"
                        sql3 = PlusClause(whereClause, extractClause)
                        sql3 = PlusClause(sql3, "DDAT_TABRAD = 'SITE' AND NOT OBSE_ID IS NULL")
                        sql2 = ActionMakeDataTable(dbMain, tablest, "DISTINCT OBSE_ID", n, sql3, "", 0, False, True)
                        tablest.PrimaryKey = {tablest.Columns("OBSE_ID")}
                        If tableut.Rows.Count > 0 Then tableT.Merge(tableut)
                        If tableha.Rows.Count > 0 Then tableT.Merge(tableha)
                        If tablest.Rows.Count > 0 Then tableT.Merge(tablest) '20120910
                        Dim stB As New StringBuilder
                        m = 0
                        n = ""
                        With tableT
                            If .Rows.Count > 0 Then
                                ' The merged IDs are joined with commas, with no leading comma,
                                ' and passed to MarqAllFast in one call. For example, rows 12, 40
                                ' and 57 give "12,40,57".
                                For j = 0 To .Rows.Count - 1
                                    k = CInt(.Rows(j)(0))
                                    stB.Append(n & k.ToString)
                                    n = ","
                                    m = m + 1
                                Next
                                MarqAllFast(myUserID, "OBSE", "", stB.ToString)
                                stB.Clear()
                            Else
                                MsgBox("Aucun lien documentaire n'a été trouvé !", MsgBoxStyle.Information, "PAS DE DOCUMENT")
                            End If
                        End With
                        criterlist = ""
                        ' Same reset as MARQ, applied only when DOCU ran. vsel0 is set to the
                        ' option code in either case.
                        whereClause = "TAXO_CATEG_CHOI_ID = -1 " '20120306
                        extractClause = ""
                        Initialize()
                    End If
                    vsel0 = s
                Case "PRESSP"
                    Dim tableA As New DataTable
                    ' The first clipboard line names the key column of the pasted list: TAXO_ID or
                    ' SITE_ID use the generic branch, INSEE matches by commune code, and OBSE_ID
                    ' by observation. Any other header marks nothing, but the reset below still
                    ' runs.
                    clipS = Clipboard_GetText()
                    Using stR As New StringReader(clipS)
                        fieldSCHOICypher = stR.ReadLine
                    End Using
                    Dim dvA As DataView = Nothing
                    Dim dvB As DataView = Nothing
                    If Not (fieldSCHOICypher = "TAXO_ID" OrElse fieldSCHOICypher = "SITE_ID") Then
                        If fieldSCHOICypher = "INSEE" Then
                            Dim array0 As String()
                            array0 = Split("OBSE_ID,SITE_COMMUNE_CHOI_ID", ",")
                            ' SITE_COMMUNE_CHOI_ID is added to the select clause and the grid is
                            ' reloaded, so that column exists in tName before it is copied.
                            selectClause = selectClause & ",SITE_COMMUNE_CHOI_ID"
                            Initialize()
                            tableA = CopyColumnsToDataTable(tName, array0)
                            tableA.Columns.Add("OINSEE", GetType(String))
                            tableA.Columns.Add("INSEE", GetType(String))

                            For j = 0 To tableA.Rows.Count - 1
                                ' The commune's choice abbreviation is stored in both OINSEE and
                                ' INSEE for each observation row.
                                n = ChoiAbbr(LnN(tableA.Rows(j)("SITE_COMMUNE_CHOI_ID")))
                                tableA.Rows(j)("OINSEE") = n
                                tableA.Rows(j)("INSEE") = n
                            Next j

                            objDT = New DataTable
                            objDT.Columns.Add("SID", GetType(String))
                            objDT.Columns.Add("INSEE", GetType(String))
                            ' The clipboard is read again from the top, so the header line also
                            ' becomes a row. Each line is cut at its first tab, so only the first
                            ' pasted column is used.
                            Using sR As New StringReader(ModLib.Clipboard_GetText())
                                Dim saNewRow As DataRow
                                Do While sR.Peek > -1
                                    n = sR.ReadLine
                                    j = InStr(n, vbTab)
                                    If j > 0 Then n = Mid(n, 1, j - 1)
                                    saNewRow = objDT.NewRow
                                    saNewRow("SID") = n
                                    saNewRow("INSEE") = n
                                    objDT.Rows.Add(saNewRow)
                                Loop
                            End Using

                            ' Both views are sorted on the join keys, OINSEE and SID, before
                            ' ActionJoinViews is called with the key and value column pairs.
                            dvA = New DataView(tableA, "", "OINSEE", DataViewRowState.CurrentRows)
                            dvB = New DataView(objDT, "", "SID", DataViewRowState.CurrentRows)
                            n = ActionJoinViews(dvA, dvB, "OINSEE,INSEE", "SID,INSEE")

                            Dim marqueD As New StringBuilder
                            m = 0
                            n = ""
                            With dvA
                                For j = 0 To .Count - 1
                                    ' Rows whose INSEE reads as a nonzero number are marked. LnN
                                    ' converts the value, and a nonzero Integer counts as True in
                                    ' the If test.
                                    k = LnN(dvA(j)("INSEE"))
                                    If k Then
                                        marqueD.Append(n & SnN(dvA(j)("OBSE_ID")))
                                        n = ","
                                        m = m + 1
                                    End If
                                Next
                                MarqAllFast(myUserID, "OBSE", "", marqueD.ToString)
                                marqueD.Clear()
                            End With
                        Else
                            If fieldSCHOICypher = "OBSE_ID" Then
                                Dim array0 As String()

                                array0 = Split("OBSE_ID", ",")
                                ' Only OBSE_ID is copied from tName, and an Integer copy, OBSEID,
                                ' is added for the join.
                                tableA = CopyColumnsToDataTable(tName, array0)
                                tableA.Columns.Add("OBSEID", GetType(Integer))

                                For j = 0 To tableA.Rows.Count - 1
                                    tableA.Rows(j)("OBSEID") = LnN(tableA.Rows(j)("OBSE_ID"))
                                Next j

                                objDT = New DataTable
                                objDT.Columns.Add("ID", GetType(Integer))
                                objDT.Columns.Add("OBSEID", GetType(Integer))
                                Using sR As New StringReader(ModLib.Clipboard_GetText)
                                    Dim saNewRow As DataRow
                                    Do While sR.Peek > -1
                                        n = sR.ReadLine
                                        j = InStr(n, vbTab)
                                        If j > 0 Then n = Mid(n, 1, j - 1)
                                        ' Val reads the leading number of the line, so a
                                        ' non-numeric line such as the header gives 0.
                                        k = CInt(Val(n))
                                        saNewRow = objDT.NewRow
                                        saNewRow("ID") = k
                                        saNewRow("OBSEID") = k
                                        objDT.Rows.Add(saNewRow)
                                    Loop
                                End Using

                                dvA = New DataView(tableA, "", "OBSE_ID", DataViewRowState.CurrentRows)
                                dvB = New DataView(objDT, "", "ID", DataViewRowState.CurrentRows)
                                n = ActionJoinViews(dvA, dvB, "OBSE_ID,OBSEID", "ID,OBSEID")

                                Dim marqueD As New StringBuilder
                                m = 0
                                n = ""
                                With dvA
                                    For j = 0 To .Count - 1
                                        ' As in the INSEE branch, rows whose OBSEID reads as
                                        ' nonzero after the join are marked.
                                        k = LnN(dvA(j)("OBSEID"))
                                        If k Then
                                            marqueD.Append(n & SnN(dvA(j)("OBSE_ID")))
                                            n = ","
                                            m = m + 1
                                        End If
                                    Next
                                    MarqAllFast(myUserID, "OBSE", "", marqueD.ToString)
                                    marqueD.Clear()
                                End With
                            End If
                        End If
                    Else
                        Dim array0 As String()
                        ' The column copied from tName is OBSE_ plus the header. For example, the
                        ' header TAXO_ID gives OBSE_TAXO_ID, together with OBSE_ID.
                        array0 = Split("OBSE_" & fieldSCHOICypher & ",OBSE_ID", ",")
                        tableA = CopyColumnsToDataTable(tName, array0)
                        ' The added column, named after the header, starts empty, so any value in
                        ' it comes from ActionJoinViews.
                        tableA.Columns.Add(fieldSCHOICypher, GetType(Integer))
                        objDT = New DataTable
                        objDT.Columns.Add("ID", GetType(Integer))
                        objDT.Columns.Add(fieldSCHOICypher, GetType(Integer))
                        Using sR As New StringReader(ModLib.Clipboard_GetText())
                            Dim saNewRow As DataRow
                            Do While sR.Peek > -1
                                n = sR.ReadLine
                                j = InStr(n, vbTab)
                                If j > 0 Then n = Mid(n, 1, j - 1)
                                k = CInt(Val(n))
                                saNewRow = objDT.NewRow
                                saNewRow("ID") = k
                                saNewRow(fieldSCHOICypher) = k
                                objDT.Rows.Add(saNewRow)
                            Loop
                        End Using
                        ' tableA is sorted on the OBSE_ key column and the pasted list on ID,
                        ' matching the key pair given to ActionJoinViews.
                        dvA = New DataView(tableA, "", "OBSE_" & fieldSCHOICypher, DataViewRowState.CurrentRows)
                        dvB = New DataView(objDT, "", "ID", DataViewRowState.CurrentRows)
                        n = ActionJoinViews(dvA, dvB, "OBSE_" & fieldSCHOICypher & "," & fieldSCHOICypher, "ID," & fieldSCHOICypher)

                        Dim marqueD As New StringBuilder
                        m = 0
                        n = ""
                        With dvA
                            For j = 0 To .Count - 1
                                ' Rows whose header-named column is nonzero after the join are
                                ' marked.
                                k = LnN(dvA(j)(fieldSCHOICypher))
                                If k Then
                                    marqueD.Append(n & SnN(dvA(j)("OBSE_ID")))
                                    n = ","
                                    m = m + 1
                                End If
                            Next
                            MarqAllFast(myUserID, "OBSE", "", marqueD.ToString)
                            marqueD.Clear()
                        End With
                    End If
                    ' The same fixed where-clause reset as MARQ runs whatever branch was taken,
                    ' followed by disposal of both work tables.
                    criterlist = ""
                    whereClause = "TAXO_CATEG_CHOI_ID = -1 " '20120306
                    extractClause = ""
                    Initialize()
                    tableA.Clear()
                    tableA.Dispose()
                    tableA = Nothing
                    objDT.Clear()
                    objDT.Dispose()
                    objDT = Nothing
                    vsel0 = s
                Case "DTAX", "PTAX"
                    Dim tableon As New DataTable
                    ' The file is read in blocks of twelve lines. The leading number of the third
                    ' line of each block goes to listID1, and that of the ninth line to listID2.
                    Dim f As StreamReader = New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
                    Dim listID1 As New List(Of Integer)
                    Dim listID2 As New List(Of Integer)
                    Dim s1 As String = ""

                    While f.Peek > -1
                        For i = 1 To 3
                            s1 = f.ReadLine
                        Next
                        listID1.Add(CInt(Val(s1)))
                        For i = 1 To 6
                            s1 = f.ReadLine
                        Next
                        listID2.Add(CInt(Val(s1)))
                        s1 = f.ReadLine
                        s1 = f.ReadLine
                        s1 = f.ReadLine
                    End While

                    f.Close()

                    ' Observations with OBSE_NOMBRE '0' are excluded from the query. Rows copied
                    ' from tName are not filtered this way, so the zero check is repeated further
                    ' down.
                    s1 = PlusClause(whereSQLBefore, "OBSE_NOMBRE <> '0' ")
                    ' When the grid holds one row, the rows are queried again with whereSQLBefore
                    ' and fromSQL. Otherwise the four columns are copied from the loaded tName.
                    If tName.Rows.Count = 1 Then
                        sql2 = ActionMakeDataTable(dbMain, tableon, "OBSE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", fromSQL, s1, "", 0, False, True)
                    Else
                        Dim array0 As String()
                        array0 = Split("OBSE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", ",")
                        tableon = CopyColumnsToDataTable(tName, array0)
                    End If
                    ' IDREF receives the taxon ID used for grouping, and MARQ flags the row kept
                    ' from each group.
                    tableon.Columns.Add("IDREF", GetType(Integer))
                    tableon.Columns.Add("MARQ", GetType(Integer))
                    j = tableon.Rows.Count
                    ' The extra row has IDREF 9999999, so it sorts after real rows with smaller
                    ' IDs. The last real group then ends with a change of IDREF, like every other
                    ' group.
                    tableon.Rows.Add(9999999, 9999999, "2018", "1", 9999999, 0)
                    Dim dv As DataView = tableon.DefaultView
                    Dim indexTAXO As Integer
                    Dim indexTAXOREF As Integer
                    Dim taxoREFID As Integer = 0
                    ' Yes groups synonyms under their reference taxon. No uses each observation's
                    ' own taxon ID.
                    response = CType(MsgBox("Voulez-vous regrouper taxons valides et synonymes (Oui) ou les considérer comme taxons distincts (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "REGROUPER VALIDES ET SYNONYMES ?"), DialogResult)
                    If response = DialogResult.Yes Then
                        For j = 0 To dv.Count - 1
                            k = CInt(dv(j)("OBSE_TAXO_ID"))
                            ' BinarySearch requires lAllTaxoId sorted ascending. A negative result
                            ' means the taxon is not listed, and the row's IDREF is left unset.
                            indexTAXO = lAllTaxoId.BinarySearch(k)
                            taxoREFID = 0
                            If indexTAXO > -1 Then
                                ' lAllTaxoAsc is read at the same index as lAllTaxoId, so the two
                                ' lists must stay aligned.
                                n = lAllTaxoAsc(indexTAXO)
                                taxoREFID = k
                                ' An entry ending in "S" is a synonym. Its first eight characters
                                ' are read as the reference ID, so an entry starting "00001234"
                                ' gives 1234.
                                If n Like "*S" Then
                                    taxoREFID = CInt(Val(Mid(n, 1, 8)))
                                End If
                                indexTAXOREF = lAllTaxoId.BinarySearch(taxoREFID)
                                dv(j)("IDREF") = taxoREFID
                                ' An observation counted as zero gets IDREF 0, which the final
                                ' filter excludes.
                                If SnN(dv(j)("OBSE_NOMBRE")) = "0" Then dv(j)("IDREF") = 0
                            End If
                        Next j
                    Else
                        For j = 0 To dv.Count - 1
                            k = CInt(dv(j)("OBSE_TAXO_ID"))
                            dv(j)("IDREF") = k
                            If SnN(dv(j)("OBSE_NOMBRE")) = "0" Then dv(j)("IDREF") = 0
                        Next j
                    End If
                    n = "IDREF,OBSE_DATE"
                    ' Within each taxon, rows are sorted by date. The last row of a group has the
                    ' greatest OBSE_DATE for DTAX and the smallest for PTAX.
                    If s = "PTAX" Then n = "IDREF,OBSE_DATE DESC"
                    dv.Sort = n
                    For j = 0 To dv.Count - 1
                        dv(j)("MARQ") = 0
                    Next j
                    ' A row is flagged when the next row starts a new IDREF, so exactly one row
                    ' per group gets MARQ 1. For IDREF values 5, 5, 8, 9999999, the second 5 and
                    ' the 8 are flagged.
                    For j = 1 To dv.Count - 1
                        If dv(j)("IDREF") <> dv(j - 1)("IDREF") Then
                            dv(j - 1)("MARQ") = 1
                        End If
                    Next j
                    ' The final row has no successor to compare with, so it is flagged here.
                    dv(dv.Count - 1)("MARQ") = 1
                    Dim dv2 As New StringBuilder
                    n = ""
                    For j = 0 To dv.Count - 1
                        ' Only flagged rows with a positive IDREF are marked, which drops the
                        ' zero-count rows.
                        If dv(j)("MARQ") = 1 And dv(j)("IDREF") > 0 Then
                            dv2.Append(n & SnN(dv(j)("OBSE_ID")))
                            n = ","
                        End If
                    Next j
                    MarqAllFast(myUserID, "OBSE", "", dv2.ToString)
                    dv2.Clear()
                    criterlist = ""
                    ' The reload uses a fixed validation condition of -1 rather than the category
                    ' condition used by MARQ.
                    whereClause = "OBSE_VALIDAT_CHOI_ID = -1 " '20120306
                    extractClause = ""
                    Initialize()
                    tableon.Clear()
                    tableon.Dispose()
                    tableon = Nothing
                    dv.Dispose()
                    vsel0 = s
                Case "CTAXOREF"
                    Dim tableon As New DataTable
                    Dim s1 As String
                    s1 = PlusClause(whereSQLBefore, "OBSE_NOMBRE <> '0' ")
                    If tName.Rows.Count = 1 Then
                        sql2 = ActionMakeDataTable(dbMain, tableon, "OBSE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", fromSQL, s1, "", 0, False, True)
                    Else
                        Dim array0 As String()
                        array0 = Split("OBSE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", ",")
                        tableon = CopyColumnsToDataTable(tName, array0)
                    End If
                    ' CTaxoRef is given the rows and True. k is read after the call as the taxon
                    ' count in the message, which tells the user the result is on the clipboard.
                    CTaxoRef(tableon, True, k)
                    MsgBox("Vous pouvez maintenant coller le contenu du presse-papier dans un tableau (Excel, LibreOffice etc.) pour obtenir la liste des " & k.ToString & " taxons de référence présents dans les observations extraites précédemment, ainsi que les dates de première et dernière observation, le nombre d'observations total pour chaque taxon, et éventuellement le nombre d'observations pour chaque année de l'intervalle de comptabilisation demandé.", MsgBoxStyle.Information, "TABLEAU DE COMPTAGE DES ESPECES")
                    criterlist = ""
                    whereClause = "OBSE_VALIDAT_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                    vsel0 = s
                Case "DTAXSIT", "PTAXSIT"
                    Dim tableon As New DataTable
                    Dim f As StreamReader = New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
                    Dim listID1 As New List(Of Integer)
                    Dim listID2 As New List(Of Integer)
                    Dim s1 As String = ""
                    While f.Peek > -1
                        For i = 1 To 3
                            s1 = f.ReadLine
                        Next
                        listID1.Add(CInt(Val(s1)))
                        For i = 1 To 6
                            s1 = f.ReadLine
                        Next
                        listID2.Add(CInt(Val(s1)))
                        s1 = f.ReadLine
                        s1 = f.ReadLine
                        s1 = f.ReadLine
                    End While

                    f.Close()

                    ' Same procedure as DTAX/PTAX, except that OBSE_SITE_ID is included so that
                    ' groups are site and taxon pairs.
                    s1 = PlusClause(whereSQLBefore, "OBSE_NOMBRE <> '0' ")
                    If tName.Rows.Count = 1 Then
                        sql2 = ActionMakeDataTable(dbMain, tableon, "OBSE_ID,OBSE_SITE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", fromSQL, s1, "", 0, False, True)
                    Else
                        Dim array0 As String()
                        array0 = Split("OBSE_ID,OBSE_SITE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", ",")
                        tableon = CopyColumnsToDataTable(tName, array0)
                    End If
                    tableon.Columns.Add("IDREF", GetType(Integer))
                    tableon.Columns.Add("MARQ", GetType(Integer))
                    j = tableon.Rows.Count
                    ' The extra row has seven values, one for each column including IDREF and
                    ' MARQ. Its site and taxon IDs of 9999999 place it last.
                    tableon.Rows.Add(9999999, 9999999, 9999999, "2018", "1", 9999999, 0)
                    Dim dv As DataView = tableon.DefaultView
                    Dim indexTAXO As Integer
                    Dim indexTAXOREF As Integer
                    Dim taxoREFID As Integer = 0
                    response = CType(MsgBox("Voulez-vous regrouper taxons valides et synonymes (Oui) ou les considérer comme taxons distincts (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information, "REGROUPER VALIDES ET SYNONYMES ?"), DialogResult)
                    If response = DialogResult.Yes Then
                        For j = 0 To dv.Count - 1
                            k = CInt(dv(j)("OBSE_TAXO_ID"))
                            indexTAXO = lAllTaxoId.BinarySearch(k)
                            taxoREFID = 0
                            If indexTAXO > -1 Then
                                n = lAllTaxoAsc(indexTAXO)
                                taxoREFID = k
                                If n Like "*S" Then
                                    taxoREFID = CInt(Val(Mid(n, 1, 8)))
                                End If
                                indexTAXOREF = lAllTaxoId.BinarySearch(taxoREFID)
                                dv(j)("IDREF") = taxoREFID
                                If SnN(dv(j)("OBSE_NOMBRE")) = "0" Then dv(j)("IDREF") = 0
                            End If
                        Next j
                    Else
                        For j = 0 To dv.Count - 1
                            k = CInt(dv(j)("OBSE_TAXO_ID"))
                            dv(j)("IDREF") = k
                            If SnN(dv(j)("OBSE_NOMBRE")) = "0" Then dv(j)("IDREF") = 0
                        Next j
                    End If
                    ' Sorting by site and then taxon keeps each pair contiguous. The date order
                    ' within a pair decides which row is last, as in DTAX/PTAX.
                    n = "OBSE_SITE_ID,IDREF,OBSE_DATE"
                    If s = "PTAXSIT" Then n = "OBSE_SITE_ID,IDREF,OBSE_DATE DESC"
                    dv.Sort = n
                    For j = 0 To dv.Count - 1
                        dv(j)("MARQ") = 0
                    Next j
                    ' A group ends when either the taxon or the site changes. For example, site 3
                    ' taxon 7 followed by site 4 taxon 7 flags the first row.
                    For j = 1 To dv.Count - 1
                        If dv(j)("IDREF") <> dv(j - 1)("IDREF") Or dv(j)("OBSE_SITE_ID") <> dv(j - 1)("OBSE_SITE_ID") Then
                            dv(j - 1)("MARQ") = 1
                        End If
                    Next j
                    dv(dv.Count - 1)("MARQ") = 1
                    Dim dv2 As New StringBuilder
                    n = ""
                    For j = 0 To dv.Count - 1
                        If dv(j)("MARQ") = 1 And dv(j)("IDREF") > 0 Then
                            dv2.Append(n & SnN(dv(j)("OBSE_ID")))
                            n = ","
                        End If
                    Next j
                    MarqAllFast(myUserID, "OBSE", "", dv2.ToString)
                    dv2.Clear()
                    criterlist = ""
                    whereClause = "OBSE_VALIDAT_CHOI_ID = -1 " '20120306
                    extractClause = ""
                    ' SITE_NOM is appended to the select clause before the reload, so the site
                    ' name shows next to each selected observation.
                    selectClause = selectClause & ",SITE_NOM" '20200228 pour dater les taxa sur base ZP
                    Initialize()
                    tableon.Clear()
                    tableon.Dispose()
                    tableon = Nothing
                    dv.Dispose()
                    vsel0 = s
                ' Each failed precondition shows its own message. The update itself needs all of
                ' them at once: the V right, a source ID, a source name and a non-empty
                ' criterlist.
                Case "VALIDX"
                    If InStr(OK_Obse, "V") = 0 Then
                        MsgBox("Validation en lot impossible : pas d'autorisation 'V' !...", MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                    If myUserSrceID = 0 Then
                        MsgBox("Validation en lot impossible : pas de nom associé à l'identifiant !...", MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                    If criterlist = "" Then
                        MsgBox("Validation en lot impossible : il faut un véritable extrait avec au moins un critère !...", MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                    ' The validation column is added to the select clause and the grid reloaded
                    ' only when it is missing, so tName carries it for the count and the loop
                    ' below.
                    If InStr(selectClause, "OBSE_VALIDAT_CHOI_ID") = 0 Then
                        selectClause = selectClause & ",OBSE_VALIDAT_CHOI_ID"
                        Initialize()
                    End If
                    ' The grid is copied into objDT so that the updates read a fixed snapshot of
                    ' the rows.
                    If InStr(OK_Obse, "V") <> 0 And Not myUserSrceID = 0 And Not myUserSrceName = "" And Not criterlist = "" Then
                        objDT = tName.Copy
                        k = 0
                        For j = 0 To objDT.Rows.Count - 1
                            ' Only rows whose validation ID equals 100374 are counted and later
                            ' updated. Other rows are left unchanged.
                            If LnN(objDT.Rows(j)("OBSE_VALIDAT_CHOI_ID")) = 100374 Then k = k + 1
                        Next j
                        ' DefaultButton2 makes No the default, so pressing Enter does not start
                        ' the update.
                        response = CType(MsgBox("Vous êtes sur le point de valider un lot de " & k & " enregistrements sous votre nom (" & myUserSrceName & "). Voulez-vous lancer l'action (Oui) ou renoncez-vous (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "VALIDATION EN LOT..."), DialogResult)
                        If response = DialogResult.Yes Then
                            For j = 0 To objDT.Rows.Count - 1
                                If LnN(objDT.Rows(j)("OBSE_VALIDAT_CHOI_ID")) = 100374 Then
                                    obseSRCEImportID = LnN(objDT.Rows(j)("OBSE_ID"))
                                    '20111004
                                    sql1 = "OBSE_DETM_ID,OBSE_VALIDAT_CHOI_ID,OBSE_LMOD_DATH,OBSE_LMOD_USER_ID"
                                    ' The new values are, in order: the user's source ID as
                                    ' OBSE_DETM_ID, validation ID 100373, the current time and the
                                    ' user ID. AFF adds each following value to the list.
                                    sql2 = "" & VON(myUserSrceID, "I", False, False) & AFF("100373") & AFF(VON(Now, "D", False, False)) & AFF(VON(myUserID, "S", False, False))
                                    ' One ActionUpdate is issued per matching row, keyed on
                                    ' OBSE_ID. The grid is reloaded once after the loop.
                                    sql3 = ActionUpdate(dbMain, "OBVEVIO_OBSE", "OBSE_ID", obseSRCEImportID.ToString, sql1, sql2, "OBSE_ID = " & obseSRCEImportID.ToString, w, True)
                                End If
                            Next j
                            Initialize()
                        Else
                            ' Answering No leads to this message, which names the user or a
                            ' placeholder when the name is empty.
                            s = myUserSrceName
                            If s = "" Then s = "[utilisateur indéterminé]"
                            MsgBox("Validation en lot impossible pour " & s & "...", MsgBoxStyle.Exclamation, "ERREUR")
                        End If
                    End If
                Case "ALTITUDES"
                    '20140109
                    selectClause = StringDistinct(selectClause & ",OGLL_LAT,OGLL_LON,OBSE_ALT", ",")
                    fromClause = fromSQL
                    ' OGLL_LAT and OGLL_LON come from TMP_OGLL, which only some extracts have joined.
                    If InStr(fromClause, "JOIN TMP_OGLL") = 0 Then fromClause = PlusJoinClause(fromClause, " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID ")
                    ' whereSQL is put back as whereClause, so the reload with the added coordinate
                    ' and altitude columns keeps the current extract.
                    whereClause = whereSQL
                    Initialize()
                    objDT = tName.Copy
                    Dim coord1 As String = ""
                    Dim stringSQL2 As String = ""
                    Dim s1 As String = ""
                    Dim s2 As String = ""
                    ' The coordinates are sent to Altitudes in batches of up to 50 as "lat lon"
                    ' pairs separated by commas, with the matching IDs in stringSQL2. For 120 rows
                    ' the batches close at rows 50, 100 and 120.
                    i = 0
                    response = CType(MsgBox("Vous êtes sur le point de renseigner les champs 'altitude' pour ce lot de " & objDT.Rows.Count & " enregistrements. Voulez-vous lancer l'action (Oui) ou renoncez-vous (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "CALCUL D'ALTITUDES"), DialogResult)
                    If response = DialogResult.Yes Then
                        MouseWait()
                        k = objDT.Rows.Count
                        For j = 1 To k
                            l = LnN(objDT.Rows(j - 1)("OBSE_ID"))
                            ' Val reads the stored text with a dot, and Format$ writes seven
                            ' decimals in the current culture. EnsureDot is applied to the
                            ' formatted text before it joins the list.
                            s1 = EnsureDot(Format$(Val(SnN(objDT.Rows(j - 1)("OGLL_LAT"))), "#.0000000"))
                            s2 = EnsureDot(Format$(Val(SnN(objDT.Rows(j - 1)("OGLL_LON"))), "#.0000000"))
                            coord1 = coord1 & s1 & " " & s2 & ","
                            stringSQL2 = stringSQL2 & l.ToString & ","
                            If j Mod 50 = 0 Or j = objDT.Rows.Count Then

                                ' Each item was appended with a trailing comma, so the last
                                ' character is dropped before the list is used.
                                coord1 = LastCharOff(coord1)
                                stringSQL2 = LastCharOff(stringSQL2)

                                ' The altitudes come back as a comma-separated list and are paired
                                ' with the IDs by position. The i-th altitude updates the i-th ID
                                ' of the batch.
                                s = Altitudes(coord1)
                                Dim array0 As String() = Split(s, ",")
                                Dim array1 As String() = Split(stringSQL2, ",")

                                Dim ib As Integer = array0.Length - 1
                                For i = 0 To ib
                                    ' Each altitude is written with its own UPDATE statement, with
                                    ' the OBSE_ID condition passed separately.
                                    sql1 = "UPDATE OBVEVIO_OBSE SET OBSE_ALT = " & SON(array0(i), False)
                                    sql2 = ActionNonQuery(dbMain, sql1, "OBSE_ID = " & array1(i), True)
                                Next
                                ' Both accumulators are emptied, so the next batch starts fresh.
                                coord1 = ""
                                stringSQL2 = ""
                            End If
                        Next
                        Initialize()
                        MouseBack()
                        MsgBox("Opération terminée", MsgBoxStyle.Information, "INFO")
                    End If
                Case "EXZP"
                    l = LnN(currentRec("OBSE_ZP_ID"))
                    ' A zero or missing zone ID leaves whereClause unchanged. Initialize still
                    ' runs, and so does the message.
                    If l Then
                        whereClause = "OBSE_ZP_ID = " & l.ToString
                    Else
                        MsgBox("Il ne s'agit pas d'une observation dans une zone de présence", MsgBoxStyle.Information, "ERREUR")
                    End If
                    Initialize()
                    ShowTxtMsg(Me, "Extraction des observations pour la zone de présence de l'observation affichée", False, False) '20120724
                Case "SITZP"
                    If Not fSITE Is Nothing Then
                        l = fSITE.currentID
                        s = fSITE.currentName
                        ' The site counts as a presence zone only when its name starts with "ZP¤".
                        ' Otherwise an error is shown, but the reload still runs with the previous
                        ' where clause.
                        If s Like "ZP¤*" Then
                            whereClause = "OBSE_ZP_ID = " & l.ToString
                        Else
                            MsgBox("Il ne s'agit pas d'une zone de présence", MsgBoxStyle.Information, "ERREUR")
                        End If
                        Initialize()
                        ShowTxtMsg(Me, "Extraction des observations pour la zone de présence affichée dans le module SITES", False, False) '20120724
                    Else
                        MsgBox("Le module SITES doit afficher la zone de présence en question !", MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                ' Both duplicate checks are given the current from and where clauses and set
                ' vsel0, but neither reloads the grid here.
                Case "DOUBL"
                    sql2 = DetectSuspectDuplicates(fromClause, whereClause)
                    vsel0 = s
                Case "VDOUBL"
                    sql2 = DetectTrueDuplicates(fromClause, whereClause)
                    vsel0 = s
                Case "TAXABS"
                    ' The base where clause is replaced entirely, so TAXABS searches all
                    ' categories and ignores the bin filter. The newest modifications come first.
                    whereClause = " TAXO_LATIN_C IS NULL "
                    orderClause = "OBSE_LMOD_DATH DESC,OBSE_ID"
                    Initialize()
                    ShowTxtMsg(Me, "Extraction des observations pour lesquelles le taxon (inconnu à ce stade) ne figure pas dans le référentiel ...", False, False) '20130418
                Case "LOCABS"
                    orderClause = "OBSE_LMOD_DATH DESC,OBSE_ID"
                    Dim coordCriter As String
                    ' '999' in either coordinate counts as unlocated, in the same way as a null.
                    coordCriter = "(OGLL_LAT = '999' OR OGLL_LON = '999' OR OGLL_LAT IS NULL OR OGLL_LON IS NULL)"
                    ' Observations created or moved since the cache was filled are added to it first.
                    If needForGeoLLRefresh Then RefreshOGLL()
                    ' An earlier extract of the session may have joined TMP_OGLL already.
                    If InStr(fromClause, "JOIN TMP_OGLL") = 0 Then fromClause = PlusJoinClause(fromClause, " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID ")
                    ' LOCABS replaces the base filter with the bin exclusion plus the coordinate
                    ' test, dropping any category restriction.
                    whereClause = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND "
                    whereClause = whereClause & coordCriter
                    Initialize()
                    ShowTxtMsg(Me, "Extraction des observations non localisées ...", False, False) '20121010
                Case "INVCOOR"
                    orderClause = "OBSE_LMOD_DATH DESC,OBSE_ID"
                    Dim averageLat As Double
                    Dim averageLon As Double
                    Dim distance As Double
                    Dim tableov As New DataTable
                    Dim coordCriter As String

                    ' A dbMain value starting with PG selects PostgreSQL casts. Other backends use
                    ' val() to turn the stored coordinate text into numbers.
                    If dbMain Like "PG*" Then
                        sql1 = "avg(cast(OGLL_LAT AS DOUBLE PRECISION)),avg(cast(OGLL_LON AS DOUBLE PRECISION))"
                    Else
                        sql1 = "avg(val(OGLL_LAT)),avg(val(OGLL_LON))"
                    End If
                    ' The averages use only located observations outside the bin.
                    coordCriter = "NOT (OGLL_LAT = '999' OR OGLL_LON = '999') AND NOT (OGLL_LAT IS NULL OR OGLL_LON IS NULL)"
                    If needForGeoLLRefresh Then RefreshOGLL()

                    sql2 = " OBVEVIO_OBSE LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID "
                    sql3 = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND "
                    sql3 = sql3 & coordCriter

                    ' The averages are computed over the whole table, not only the current
                    ' extract, and the first row holds latitude and longitude.
                    s = ActionMakeDataTable(dbMain, tableov, sql1, sql2, sql3, "", 0, False, True) '20190217 version 'avg' au préalable
                    averageLat = CDbl(tableov.Rows(0)(0))
                    averageLon = CDbl(tableov.Rows(0)(1))
                    distance = Math.Abs(averageLat - averageLon) '20160506

                    tableov = New DataTable '20190910

                    ' The condition is appended to the existing whereClause, so the current
                    ' extract is narrowed rather than replaced.
                    If dbMain Like "PG*" Then
                        s = "abs(cast(OGLL_LAT AS DOUBLE PRECISION) - " & EnsureDot(averageLat.ToString) & ") + abs(cast(OGLL_LON AS DOUBLE PRECISION) - " & EnsureDot(averageLon.ToString) & ")"
                        ' An observation is kept when its summed distance from the mean point
                        ' exceeds 1.2 times the gap between the two averages. With averages 46 and
                        ' 2, the threshold is 52.8: a swapped point (2, 46) scores 88, and a point
                        ' (46.5, 2.3) scores 0.8.
                        whereClause = whereClause & " AND " & coordCriter & " AND " & s & " > " & EnsureDot(Math.Abs((averageLat - averageLon) * 1.2).ToString)
                    Else
                        s = "abs(val(OGLL_LAT) - " & EnsureDot(averageLat.ToString) & ") + abs(val(OGLL_LON) - " & EnsureDot(averageLon.ToString) & ")"
                        whereClause = whereClause & " AND " & coordCriter & " AND " & s & " > " & EnsureDot(Math.Abs((averageLat - averageLon) * 1.2).ToString)
                    End If
                    ' The TMP_OGLL join supplies OGLL_LAT and OGLL_LON, which the clause above
                    ' refers to, before Initialize runs the query (once, as for LOCABS).
                    If InStr(fromClause, "JOIN TMP_OGLL") = 0 Then fromClause = PlusJoinClause(fromClause, " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID ")
                    Initialize()
                    ShowTxtMsg(Me, "Extraction des observations pour lesquelles il existe un soupçon d'inversion de coordonnées ...", False, False) '20190217
                Case "CORRBL"
                    'REMISE A BLANC DU CHAMP 'OBSE_LMOD_DATH' POUR REEXPORTER DES FICHES A LA CORBEILLE 'OBSDEL_TMP') '20131124
                    MsgBox("Ne pas oublier que les observations mises à la corbeille sont également répliquées : pour les répliquer à nouveau, il faut les extraire de façon spécifique en sélectionnant la catégorie '¤¤¤ Corbeille'.", MsgBoxStyle.Information, "RAPPEL")
                    ' The rows come from the loaded grid, sorted by OBSE_ID. Nothing is sent to
                    ' the database until the count check and the confirmation pass.
                    Dim dv As New DataView(tName, "", "OBSE_ID", DataViewRowState.CurrentRows)
                    j = dv.Count
                    ' A batch that is too large is refused with guidance to split it by ID range.
                    If j > 10001 Then
                        MsgBox("Le nombre de modifications (" & j.ToString & ") est supérieur à la limite (10000), vous devez donc procéder par étapes, en utilisant par exemple pour l'identifiant un critère d'extrait tel que :" & vbCrLf & "10001-20000 (bornes incluses dans ce cas)", MsgBoxStyle.Exclamation, "LIMITE DEPASSEE")
                    Else
                        response = CType(MsgBox("Vous êtes sur le point de modifier à blanc un lot de " & dv.Count & " enregistrements. Voulez-vous lancer l'action (Oui) ou renoncez-vous (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "MODIFICATION A BLANC EN LOT..."), DialogResult)
                        If response = DialogResult.Yes Then '20131113
                            MouseWait()
                            ' Each record is updated on its own: the modification date is set to
                            ' now, and the user ID to the literal 'sysCORRBL'.
                            For j = 0 To dv.Count - 1
                                s = "SET OBSE_LMOD_DATH = " & VON(Now, "D", False, False) & ", OBSE_LMOD_USER_ID = 'sysCORRBL' "
                                sql2 = ActionNonQuery(dbMain, "UPDATE OBVEVIO_OBSE " & s, "OBSE_ID = " & LnN(dv(j)("OBSE_ID")), True) '20131113
                            Next j
                            MouseBack()
                            MsgBox("Opération terminée", MsgBoxStyle.Information, "INFO")
                        End If
                    End If
            End Select
            ' After every option, the superprotocol combo's text selection is collapsed to the
            ' start.
            CboSPcole.SelectionStart = 0
            CboSPcole.SelectionLength = 0
            ' In one-record mode a reminder shows how many records exist in total and how to load
            ' the others.
            If justOneRecord Then ShowTxtMsg(Me, "Chargement rapide : une fiche sur " & justOneTotalN & " ! Sélectionner ensuite une autre option (extrait par critères etc.) ou une autre catégorie, ou à nouveau 'TOUT' pour tout charger (lent - À ÉVITER)", False, False) '20120201
        End If
    End Sub

End Class
