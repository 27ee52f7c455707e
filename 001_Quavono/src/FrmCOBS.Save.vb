Imports System.Data
Imports System.Data.OleDb
Imports C1.C1Excel
Imports System.IO
Imports System.Data.SqlClient
Imports Renci.SshNet

Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    Public WithEvents TziCommand As System.Windows.Forms.TextBox

#Region " --------------------------------------------------------------------------------- EXTRACTION ------------"

    ''' <summary>
    ''' Runs the extraction chosen in CboExtract when the form is in EXTRACT mode. The bracketed
    ''' code at the end of the combo text picks a branch, each branch builds its WHERE conditions
    ''' and loads WWW_COBS rows through CobsTableRecup or SpatialRec, and most then call Initialize
    ''' to refresh the display. ADDNEW does nothing here. Any exception ends in a message box
    ''' instead of being passed to the caller.
    ''' </summary>
    Private Sub CmdNextClick()
        Dim I As Integer
        Dim exCommand, restCols, tabQ, wr1, allCol, fin1 As String
        Dim tablecritMsg As String = ""
        Dim tb1(49) As String
        Dim para1, para2, para3, NomRecordSelect As String
        Dim isOk1 As Boolean
        Dim notFin As Boolean = False
        Dim dt1 As New DataTable
        Dim tCITA As String
        Dim tSession As String
        Dim codeParamList As String = ""
        Dim distinctDegre As String

        Try
            Select Case flag
                Case "EXTRACT"
                    ' The text typed in TziCommand is copied to gInternalCommand at the start of
                    ' every extraction run.
                    gInternalCommand = TziCommand.Text

                    tSession = ""

                    ' Builds the extraction clauses from the criteria controls inside Fra0, and
                    ' wCriteria then joins the returned criterlist to whereList.
                    isOk1 = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, tSession)
                    wCriteria = whereList & criterlist

                    para1 = CboExtract.Text
                    ' para2 holds the final bracketed code of the combo text and drives the Select
                    ' Case below. A code that itself begins with '[' marks an option that is not
                    ' yet active, so the run stops here with an information message.
                    para2 = LastBracketPair(para1)
                    If Mid(para2, 1, 1) = "[" Then
                        MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." &
                        vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", vbInformation, "INFO")
                        Exit Sub
                    End If

                    'Which extract type
                    Select Case para2
                        ' TOUT and CRIT just reload using the clauses already built.
                        Case "TOUT", "CRIT"
                            Initialize()
                        Case "DERN"
                            ' DERN sorts on the last-modification timestamp, newest first, with
                            ' the record id breaking ties.
                            orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                            Initialize()
                        Case "CASC"
                            ' CASC first widens fromClause and extractClause with joins from the
                            ' CHOI and TAXO forms, then reloads with them.
                            CascadingExtract()
                            Initialize()

                        Case "CRITREC"
                            ' CboSpatial lets the user choose record-based recovery (index 0) or
                            ' polyline-based recovery (index 1), and its index is read a few lines
                            ' below.
                            CboSpatial.Visible = True
                            CboSpatial.BringToFront()
                            ' Each '*' wildcard the user typed becomes SQL '%', and PlusClause
                            ' combines the where clause, ReceivClause and the extract clause into
                            ' the single condition used by both paths.
                            para1 = PlusClause(Replace(whereClause, "*", "%"), ReceivClause)
                            para2 = PlusClause(para1, Replace(extractClause, "*", "%"))

                            ' Any other index, such as -1 when nothing is selected, matches
                            ' neither case, so no query runs.
                            Select Case CboSpatial.SelectedIndex
                                Case 0
                                    ' *** Recordbase : récupère les enregistrements de COBS en recoupant la liste de taxons et la commune
                                    'Specifying the radical is necessary as WHERE A_CLAUSE part may have multiple table/radical options inside.
                                    exCommand = "SELECT " & ColSeqAll("COBS") & " FROM WWW_COBS LEFT JOIN OBVEVIO_TAXO ON WWW_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID " & AddWhere(para2)
                                    CobsTableRecup(exCommand)
                                    Initialize()
                                Case 1
                                    ' *** Spatialbase : récupère les enregistrements de COBS en recoupant les lats-longs d'une polyline
                                    SpatialRec(para2)
                            End Select
                            Call MouseBack()

                        Case "CASCREC"
                            CboSpatial.Visible = True
                            CboSpatial.BringToFront()
                            ' *** Récupere la liste des taxo_ID
                            tablecritMsg = ""
                            ' CASCREC needs the TAXO form to be open. Its TAXO_IDs become a comma
                            ' list, so ids 12 and 40 give "12,40" once LastCharOff removes the
                            ' trailing comma.
                            If Not fTAXO Is Nothing Then
                                For I = 0 To fTAXO.tName.Rows.Count - 1
                                    tablecritMsg = tablecritMsg & SnN(fTAXO.tName.Rows(I)("TAXO_ID")) & ","
                                Next
                                tablecritMsg = LastCharOff(tablecritMsg)
                            Else
                                MsgBox("Il faut d'abord extraire les taxons voulus dans le module TAXONS ...", vbExclamation, "AVERTISSEMENT")
                                Exit Sub
                            End If
                            ' The taxon list replaces whereClause entirely, so earlier where
                            ' criteria no longer apply in this branch, while ReceivClause and
                            ' extractClause still do.
                            whereClause = " COBS_TAXO_ID IN (" & tablecritMsg & ")"
                            para1 = PlusClause(Replace(whereClause, "*", "%"), ReceivClause)
                            para2 = PlusClause(para1, Replace(extractClause, "*", "%"))
                            Select Case CboSpatial.SelectedIndex
                                Case 0
                                    ' *** Recordbase : récupère les enregistrements de COBS en recoupant la liste de taxons et la commune
                                    'Specifying the radical is necessary as WHERE A_CLAUSE part may have multiple table/radical options inside.
                                    exCommand = "SELECT " & ColSeqAll("COBS") & " FROM WWW_COBS LEFT JOIN OBVEVIO_TAXO ON WWW_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID " & AddWhere(para2)
                                    CobsTableRecup(exCommand)
                                    Initialize()
                                Case 1
                                    ' *** Spatialbase : récupère les enregistrements de COBS en recoupant les lats-longs d'une polyline
                                    SpatialRec(para2)
                            End Select

                        ' PRESSPREC reads taxon ids from the clipboard, one per line, keeping only
                        ' the text before the first tab so a column pasted from a spreadsheet
                        ' works.
                        Case "PRESSPREC"
                            CboSpatial.Visible = True
                            CboSpatial.BringToFront()

                            ' *** Récupere la liste des taxo_ID du clipboard
                            tablecritMsg = ""
                            Using reader As New System.IO.StringReader(Clipboard_GetText())
                                Do While reader.Peek > -1
                                    exCommand = reader.ReadLine
                                    I = InStr(exCommand, vbTab)
                                    If I > 0 Then
                                        exCommand = Mid(exCommand, 1, I - 1)
                                    End If
                                    ' Val reads the leading number, and only positive values are
                                    ' kept, so "123<tab>Name" adds 123 and a header line "Taxon"
                                    ' adds nothing. InvariantCulture keeps a dot as the decimal
                                    ' separator whatever the locale.
                                    If Val(exCommand) > 0 Then
                                        tablecritMsg = tablecritMsg & Val(exCommand).ToString(System.Globalization.CultureInfo.InvariantCulture) & ","
                                    End If
                                Loop
                            End Using
                            ' If no line gave a positive id, the branch stops before any query
                            ' runs.
                            If tablecritMsg = "" Then
                                MsgBox("Aucun identifiant de taxon valide dans le presse-papiers ...", vbExclamation, "ERREUR")
                                Exit Sub
                            End If
                            tablecritMsg = LastCharOff(tablecritMsg)
                            whereClause = " COBS_TAXO_ID IN (" & tablecritMsg & ")"
                            para1 = PlusClause(Replace(whereClause, "*", "%"), ReceivClause)
                            para2 = PlusClause(para1, Replace(extractClause, "*", "%"))
                            Select Case CboSpatial.SelectedIndex
                                Case 0
                                    ' *** Recordbase : récupère les enregistrements de COBS en recoupant la liste de taxons et la commune
                                    'Specifying the radical is necessary as WHERE A_CLAUSE part may have multiple table/radical options inside.
                                    exCommand = "SELECT " & ColSeqAll("COBS") & " FROM WWW_COBS LEFT JOIN OBVEVIO_TAXO ON WWW_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID " & AddWhere(para2)
                                    CobsTableRecup(exCommand)
                                    Initialize()
                                Case 1
                                    ' *** Spatialbase : récupère les enregistrements de COBS en recoupant les lats-longs d'une polyline
                                    SpatialRec(para2)
                            End Select

                        ' DTAXREC keeps the latest observation of each taxon and PTAXREC the
                        ' earliest, working through the shared scratch table TEMP_LTAXO.
                        Case "DTAXREC", "PTAXREC"
                            'MAX dates or MIN dates for SPECIES
                            CboSpatial.Visible = False
                            MouseWait()
                            ' The timestamp tags the rows this run inserts, so the join and the
                            ' cleanup below touch only this run's rows.
                            tSession = FullTimeStamp(Now)

                            para1 = PlusClause(Replace(whereClause, "*", "%"), ReceivClause)

                            para3 = "MAX"
                            If para2 = "PTAXREC" Then para3 = "MIN"

                            ' MAX or MIN is taken over the text made by joining date, base id and
                            ' record id, which yields one value per taxon. The comparison is
                            ' textual, so it follows date order only as far as the COBS_DATE text
                            ' sorts chronologically, and base id then id decide between equal
                            ' dates.
                            exCommand = "INSERT INTO TEMP_LTAXO SELECT " & para3 _
                                 & "(CONCAT(COBS_DATE,COBS_BASEID,COBS_ID)) AS MAXMINDATE, COBS_TAXO_ID AS TID, '" & tSession & "' AS TSESSION FROM WWW_COBS " _
                                 & AddWhere(PlusClause(para1, Replace(extractClause, "*", "%"))) _
                                 & " GROUP BY COBS_TAXO_ID; " & Chr(165)
                            ' The insert has to finish before the SELECT below, which joins back
                            ' on the same concatenated key.
                            isOk1 = WSvc.MultipleNonQuery(myCobsConn, exCommand, codeParamList)

                            para1 = "WWW_COBS.COBS_BASEID,WWW_COBS.COBS_ID,WWW_COBS.COBS_ORIGID,WWW_COBS.COBS_TAXO_ID,WWW_COBS.COBS_DATE,WWW_COBS.COBS_DATE2," &
                                "WWW_COBS.COBS_OBSVNOM,WWW_COBS.COBS_PCOLE,WWW_COBS.COBS_RELVNOM,WWW_COBS.COBS_NOMBRE,WWW_COBS.COBS_PLACE,WWW_COBS.COBS_LAT," &
                                "WWW_COBS.COBS_LON,WWW_COBS.COBS_ESPROT,WWW_COBS.COBS_COMMUNE,WWW_COBS.COBS_PROCLOC,WWW_COBS.COBS_RESTRICT,WWW_COBS.COBS_DIVDON," &
                                "WWW_COBS.COBS_TEMP,WWW_COBS.COBS_LMOD_DATH"
                            ' Joining on the same concatenation plus the taxon id recovers the
                            ' full observation behind each MAX or MIN value, and the TSESSION
                            ' filter limits the result to this run.
                            exCommand = "SELECT " & para1 & " FROM (WWW_COBS " _
                                & "INNER JOIN TEMP_LTAXO ON (CONCAT(WWW_COBS.COBS_DATE,WWW_COBS.COBS_BASEID,(WWW_COBS.COBS_ID)) = TEMP_LTAXO.MAXMINDATE) " _
                                & "AND (WWW_COBS.COBS_TAXO_ID = TEMP_LTAXO.TID)) " _
                                & "WHERE TSESSION = '" & tSession & "' "

                            CobsTableRecup(exCommand)

                            ' Deletes this run's scratch rows after the fetch. It is reached only
                            ' when CobsTableRecup returns normally.
                            exCommand = "DELETE FROM TEMP_LTAXO WHERE TSESSION = '" & tSession & "';" & Chr(165)
                            isOk1 = WSvc.MultipleNonQuery(myCobsConn, exCommand, codeParamList)
                            ' The category combo is reset to allCategories before the reload.
                            CboCateg.Text = allCategories
                            Initialize()

                    End Select

                    Call MouseBack()

                Case "ADDNEW"

            End Select
        Catch ex As Exception
            ' ErrExplain formats the message, and in debug mode the stack trace is added as well.
            exMsg = ErrExplain("FrmCOBS CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Narrows the caller's combined clause to the bounding box of the polyline held in
    ''' gVertexChain, then loads the matching WWW_COBS rows. Only the box is tested, so a point
    ''' inside the box but away from the line is still returned.
    ''' </summary>
    Public Sub SpatialRec(ByRef whereExtractReceive As String)

        Dim exCommand, restCols, tabQ, wr1, allCol As String
        Dim tablecritMsg As String = ""
        Dim tb1(49) As String
        Dim extractClause, recListClause, recListCOBS As String
        Dim I As Integer
        Dim fso As String = ""
        Dim miLat, maLat, miLon, malon As Double
        Dim notFin As Boolean = False
        Dim dt1 As New DataTable
        Dim tCITA As String
        Dim spatialClause As String = ""
        Dim pathLine3 As String = ""
        Dim countLine As Integer
        Dim vertexNumber As Integer
        Dim intVertex(99) As Integer
        Dim stringVertex(1) As String
        Dim latVertex(99) As String
        Dim latNVertex(9) As Double
        Dim lonNVertex(9) As Double
        Dim miNLat, maNLat, miNLon, maNlon As Double

        ' An empty vertex chain stops here with a message. The inner check repeats the same test,
        ' so its Else branch is not reached from this path.
        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire ! Impossible d'utiliser cette option d'extrait ...", vbExclamation, "ERREUR")
        Else
            ' Clears this user's markers for the current table radical before the new rows are
            ' loaded.
            MarqDelete(myUserID, tabRad)

            'extraction table CITA != table RECL qui contient la liste entière
            If gVertexChain <> "" Then

                'compute latVertex 
                countLine = gVertexChain.Split(",").Length
                ReDim latNVertex(countLine + 99)
                ReDim lonNVertex(countLine + 99)
                ' VertexLatlonMinMax receives the vertex arrays and the four bound variables,
                ' which are used just below as the box limits.
                pathLine3 = VertexLatlonMinMax(
                    vertexNumber,
                    intVertex,
                    latVertex,
                    latNVertex,
                    lonNVertex,
                    miLat, maLat,
                    miLon, malon,
                    0)

                ' Coordinates are stored as text. MID(...,3,255) drops the first two characters
                ' before the DECIMAL(12,7) cast. Bounds are written with seven decimals, and
                ' EnsureDot forces a dot separator. The comparisons are strict, so a point lying
                ' exactly on the box edge is left out.
                recListClause = " CAST(MID(COBS_LAT,3,255) AS DECIMAL(12,7)) > " & EnsureDot(Format(miLat, "0.0000000")) &
                     " AND CAST(MID(COBS_LAT,3,255) AS DECIMAL(12,7)) < " & EnsureDot(Format(maLat, "0.0000000")) &
                     " AND CAST(MID(COBS_LON,3,255) AS DECIMAL(12,7)) > " & EnsureDot(Format(miLon, "0.0000000")) &
                     " AND CAST(MID(COBS_LON,3,255) AS DECIMAL(12,7)) < " & EnsureDot(Format(malon, "0.0000000"))
                ' The box condition is added to the caller's where and extract conditions.
                extractClause = PlusClause(whereExtractReceive, recListClause)
                recListCOBS = "COBS_BASEID,COBS_ID,COBS_ORIGID,COBS_TAXO_ID,COBS_DATE,COBS_DATE2,COBS_OBSVNOM,COBS_PCOLE,COBS_RELVNOM,COBS_NOMBRE," &
                    "COBS_PLACE,COBS_LAT,COBS_LON,COBS_ESPROT,COBS_COMMUNE,COBS_PROCLOC,COBS_RESTRICT,COBS_DIVDON,COBS_TEMP,COBS_LMOD_DATH"
                ' A fixed column list is used here instead of ColSeqAll, with the same twenty
                ' columns as the DTAXREC branch but unprefixed.
                exCommand = "SELECT " & recListCOBS & " FROM WWW_COBS LEFT JOIN OBVEVIO_TAXO ON WWW_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID " & AddWhere(extractClause)
                CobsTableRecup(exCommand)
                Initialize()
            Else
                MsgBox("Aucune ligne en mémoire ! Impossible d'utiliser cette option d'extrait ...", vbExclamation, "ERREUR")
                Exit Sub
            End If

        End If

    End Sub

    ''' <summary>
    ''' Extends the form-level fromClause and extractClause with joins and conditions taken from the
    ''' CHOI list form and the TAXO form, each only when that form is open.
    ''' </summary>
    Public Sub CascadingExtract()
        'Adapt A_clause listing to relational tables
        Dim sql_F, sql_W As String

        If Not fCHOI Is Nothing Then
            ' A category beginning with ¤ means all lists, which gives no single list to join on,
            ' so it is refused.
            If FrmCHOI.CboCateg.Text Like "¤*" Then
                MsgBox("'¤ Toutes les listes' n'est pas valable en cascade, il faut sélectionner une liste (protection, commune ou espace protégé) !", vbExclamation, "ERREUR")
                Exit Sub
            End If

            ' The CHOI_LIST_ID of the current CHOI record decides how the list table joins to the
            ' observations.
            Dim choiReceiv As String = CStr(fCHOI.currentRec("CHOI_LIST_ID"))
            sql_F = fCHOI.fromSQL
            sql_W = fCHOI.whereSQL

            'Heuristic choice of join table(M_TAB still not coded here)
            Select Case choiReceiv
                ' Protection lists reach observations through the taxon data table TDAT, whose
                ' CHOI id leads to the list entry.
                Case "T¤PROT"
                    fromClause = Bracketed(fromClause) & " INNER JOIN " & gTaxoe & "OBVEVIO_TDAT ON OBVEVIO_COBS.COBS_TAXO_ID = OBVEVIO_TDAT.TDAT_TAXO_ID "
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_TDAT.TDAT_CHOI_ID "
                ' Commune and protected-area lists join on the CHOI abbreviation matched against
                ' the observation's commune or protected-area code.
                Case "COMMUNE"
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ABBR = OBVEVIO_COBS.COBS_COMMUNE "
                Case "RNFCODE"
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ABBR = OBVEVIO_COBS.COBS_ESPROT "
                Case Else
                    MsgBox("Cas non prévu ...", vbInformation, "IMPOSSIBLE")
                    Exit Sub
            End Select

            ' When the CHOI conditions filter on markers, SYS_MARQ is joined under the alias MCHOI
            ' so that those conditions can find their columns.
            If InStr(sql_W, "M_TAB = 'CHOI") > 0 Then
                fromClause = Bracketed(fromClause) & " LEFT JOIN SYS_MARQ AS MCHOI ON OBVEVIO_CHOI.CHOI_ID = MCHOI.M_ID "
            End If

            ' The CHOI where text is appended to extractClause, so it must refer only to tables
            ' that are now present in fromClause.
            extractClause = PlusClause(extractClause, sql_W)

        End If

        If Not fTAXO Is Nothing Then
            sql_F = fTAXO.fromSQL
            sql_W = fTAXO.whereSQL
            ' OBVEVIO_UDAT is joined only when the TAXO query refers to it.
            If InStr(sql_F & sql_W, "OBVEVIO_UDAT") > 0 Then
                fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_UDAT ON OBVEVIO_COBS.COBS_TAXO_ID = OBVEVIO_UDAT.UDAT_TAXO_ID "
            End If
            extractClause = PlusClause(extractClause, sql_W)
            ' TAXO marker filters need this user's TAXO markers in dbMain. Old ones are deleted,
            ' the current ones are read from the JETMDBTAXO source, and each row is copied across
            ' before MTAXO is joined.
            If InStr(sql_W, "M_TAB = 'TAXO") > 0 Then
                Dim I As Integer
                Dim fTABLE As New DataTable
                Dim isOK As String
                MarqDelete(myUserID, "TAXO")
                ' *** récupère les marqueurs de TAXO  pour cet user
                isOK = ActionMakeDataTable("JETMDBTAXO", fTABLE, "M_USR,M_TAB,M_BID,M_ID,M_SEQ,M_NOM", "SYS_MARQ", "M_USR = " & SON(myUserID, False) & " AND M_TAB = 'TAXO'", "", 0, False, True)
                For I = 0 To fTABLE.Rows.Count - 1
                    ' Values are inserted in table column order (M_USR, M_TAB, M_BID, M_ID, M_SEQ,
                    ' M_NOM). SON quotes the text columns and LnN gives the numeric ones.
                    isOK = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & SON(SnN(fTABLE.Rows(I)("M_USR")), False) & "," & SON(SnN(fTABLE.Rows(I)("M_TAB")), False) & "," & SON(SnN(fTABLE.Rows(I)("M_BID")), False) & "," _
                                  & LnN(fTABLE.Rows(I)("M_ID")).ToString & "," & LnN(fTABLE.Rows(I)("M_SEQ")).ToString & "," & SON(SnN(fTABLE.Rows(I)("M_NOM")), False) & ")", "", True)
                Next
                ' The MTAXO alias keeps this join apart from the MCHOI marker join when both are
                ' present.
                fromClause = Bracketed(fromClause) & " LEFT JOIN SYS_MARQ AS MTAXO ON OBVEVIO_TAXO.TAXO_ID = MTAXO.M_ID "
            End If

        End If
    End Sub


#End Region

End Class
