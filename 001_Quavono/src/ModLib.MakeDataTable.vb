' Runs SQL against PostgreSQL or Jet connections and hands results back as DataTables, with errors
' returned as message text instead of thrown. ActionSyncQ sends one statement through odbpgDec in
' one of four modes, and in FILLTABLE mode copies every row it reads into a table on dbMain with
' literal INSERTs. ActionMakeDataTable builds a SELECT from separate clauses and can prefilter it
' with IDs pasted from the clipboard, which are first written to SYS_MARQ and then joined.
' PostgreSQL results are fetched page by page and their column names upper-cased.
' ActionMakeDataTable2 runs a ready-made statement.
Imports System.Text
Imports System.Net.Mail
Imports System.IO
Imports System.Web
Imports System.DirectoryServices.ActiveDirectory
Imports System.DirectoryServices.AccountManagement
Imports Renci.SshNet
Imports System.Math

Partial Module ModLib

    '--- SYNC_Q
    Public Function ActionSyncQ(ByRef sMode As String, sSQL As String, ByRef sTab As String, ByRef tTabRad As DataTable, Optional ByRef skeyID As String = "") As Object
        Dim i, Ncol As Integer
        Dim FieldValues, ans As String
        Dim sc, sd, scomm, str_maj As String
        Dim tTab As New DataTable
        ' An empty result means success. A failure returns the error text after a message box. An
        ' sMode outside the four handled values only opens and closes the connection.
        ActionSyncQ = ""
        Try
            ' Each exit path below closes odbpgDec again, so the connection stays open only for
            ' this call.
            odbpgDec.Open()
            If sMode = "NONQUERY" Then
                Using cmdpg As New Npgsql.NpgsqlCommand(sSQL, odbpgDec)
                    cmdpg.ExecuteNonQuery()
                End Using
            ElseIf sMode = "DATATABLE" Then
                Using daprad As New Npgsql.NpgsqlDataAdapter(sSQL, odbpgDec)
                    daprad.Fill(tTabRad)
                End Using
            ElseIf sMode = "FILLTABLE" Then ' ENTRE DEUX BASES
                ' Copies between databases: rows are read from odbpgDec and rewritten into sTab on
                ' dbMain. The column list sd reuses the source column names in upper case, so sTab
                ' must have columns of the same names.
                Using daprad As New Npgsql.NpgsqlDataAdapter(sSQL, odbpgDec)
                    daprad.Fill(tTab)
                    sd = ""
                    scomm = ""
                    Ncol = tTab.Columns.Count
                    ' VB array bounds are inclusive, so these hold Ncol+1 slots; only indexes 0 to
                    ' Ncol-1 are filled.
                    Dim TypCol(Ncol), SelCol(Ncol) As String
                    For i = 0 To Ncol - 1
                        sc = UCase(tTab.Columns(i).ColumnName)
                        ' Codes S, M and D get their own conversion below. Any other code keeps
                        ' the SnN text as it is.
                        TypCol(i) = TypeOfColumn(sc, 50)
                        SelCol(i) = sc
                        sd = sd & scomm & sc
                        scomm = ","
                    Next i
                    If tTab.Rows.Count > 0 Then
                        For iRows = 0 To (tTab.Rows.Count - 1)
                            FieldValues = ""
                            scomm = ""

                            For iCol = 0 To (tTab.Columns.Count - 1)
                                str_maj = TypCol(iCol)
                                ' A database null becomes the SQL keyword Null and skips the type
                                ' conversion.
                                If IsDBNull(tTab.Rows(iRows)(iCol)) Then
                                    sc = "Null"
                                Else
                                    sc = SnN(tTab.Rows(iRows)(iCol))
                                    Select Case str_maj
                                        Case "S"
                                            sc = SON(sc)
                                        Case "M"
                                            sc = VON(sc, "M")
                                        Case "D"
                                            sc = SON(DnN(tTab.Rows(iRows)(iCol)))
                                    End Select
                                End If
                                FieldValues = FieldValues & scomm & sc
                                scomm = ","
                            Next
                            ' One INSERT per source row. For example, columns NAME,QTY with a null
                            ' NAME give "INSERT INTO sTab (NAME,QTY) VALUES (Null,…)".
                            ans = ActionNonQuery(dbMain, "INSERT INTO " & sTab & " (" & sd & ") VALUES (" & FieldValues & ")", "")

                            ' The first failing row stops the copy. Rows already inserted are not
                            ' undone here.
                            If ans <> "" Then
                                MsgBox("ERREUR ActionSyncQ : " & ans)
                                ActionSyncQ = "ERREUR ActionSyncQ : " & ans
                                odbpgDec.Close()
                                tTab.Clear()
                                tTab.Dispose()
                                tTab = Nothing
                                Exit Function
                            End If
                        Next
                    End If
                End Using
            ElseIf sMode = "RETURNING" Then
                Using cmdpg As New Npgsql.NpgsqlCommand(sSQL, odbpgDec)
                    ' The first column of the first returned row goes back to the caller through
                    ' the ByRef skeyID, for example a key produced by INSERT … RETURNING.
                    skeyID = cmdpg.ExecuteScalar()
                End Using
            End If
            odbpgDec.Close()
            Exit Function
        Catch ex As Exception
            ' The mode, SQL and target table are added so the message identifies the failing call.
            Dim sErrMessage As String = ex.Message & " " & sMode & " " & sSQL & " " & sTab
            MsgBox("ERREUR ActionSyncQ : " & sErrMessage)
            ActionSyncQ = "ERREUR ActionSyncQ : " & sErrMessage
            odbpgDec.Close()
        End Try
    End Function


    '---- RUBRIQUES ET VALEURS (issues du dialogue des rubriques cf frmSynTaxoParam)
    Public Function ActionMakeDataTable(dbSys As String, ByRef tTabRad As DataTable, ByRef sselectClause As String, _
                                ByRef sfromClause As String, ByRef swhereClause As String, ByRef sorderClause As String, ByRef recordLimit As Integer, _
                                Optional ByRef OKPrefilter As Boolean = False, Optional ByRef OKReopen As Boolean = True) As String
        ' The ByRef clauses can change for the caller: the INSERT-less prefilter adds
        ' SITE_COMMUNE_CHOI_ID to sselectClause and the SYS_MARQ join to sfromClause, and an empty
        ' sorderClause may be set. swhereClause is untouched because filters go into the copy
        ' sWhereTot. An empty return means success.
        Dim i, k, colSize As Integer
        Dim sSQL, s, ten, texteRetour, sDBSys, sSep As String
        Dim infoTable As New DataTable
        Dim sType, tempTableID, stypField, tfiltercopy As String
        Dim tFields() As String = Nothing
        Dim sWhereTot As String
        Dim tTable As New DataTable
        sType = "" : tempTableID = "" : tfiltercopy = ""
        Try
            ' With OKReopen False, the caller keeps the current connection. TAXO systems reopen on
            ' the "serenarefe" schema instead of gPgSchema.
            If (dbSys = "PGSQLLOC" Or dbSys = "PGSQLWEB") And OKReopen Then ReOpenNpgsql(gPgSchema)
            If (dbSys = "PGSQLLOCTAXO" Or dbSys = "PGSQLWEBTAXO") And OKReopen Then ReOpenNpgsql("serenarefe")

            ActionMakeDataTable = "" : s = ""
            sDBSys = gPgSchema : If dbSys Like "*TAXO*" Then sDBSys = "serenarefe"
            ' A new table each call, so rows from a previous call never carry over.
            tTabRad = New DataTable
            sWhereTot = swhereClause
            ' DEBUT POINT CUSTOMISABLE
            If OKPrefilter Then ' une prérequête origine le travail sur le presse-papier ---
                s = Trim(Clipboard_GetText())
                If s = "" Then
                    texteRetour = "Le presse-papier est vide !"
                    MsgBox(texteRetour, vbInformation, "INFO")
                    ActionMakeDataTable = texteRetour
                    Exit Function
                End If
                ' The clipboard must hold one column: a header line, then one ID per line. For
                ' example "TAXO_ID\r\n12\r\n15" becomes {"TAXO_ID","12","15"} once CR is removed
                ' and the text is split on LF.
                tFields = s.Replace(vbCr, "").Split(vbLf)

                tempTableID = tFields(0)
                ' la tête du tableau des lignes numérotées est tFields(0), on vérifie que la tête de colonne matche avec une valeur du champ ID 
                If Not (IsAmong(tempTableID, "OBSE_ID,SITE_ID,TAXO_ID,CD_NOM,INSEE")) Then
                    texteRetour = "La tête de colonne copiée dans le presse-papier est absente ou incorrecte ! (doit être OBSE_ID,SITE_ID,TAXO_ID,CD_NOM ou INSEE)"
                    MsgBox(texteRetour, vbInformation, "INFO")
                    ActionMakeDataTable = texteRetour
                    Exit Function
                End If

                If tempTableID = "INSEE" Then
                    ' Pour le moment, seule condition sur les communes est sur le CHOI_ID
                    If InStr(sselectClause, "SITE_COMMUNE_CHOI_ID") = 0 Then sselectClause = sselectClause & ",SITE_COMMUNE_CHOI_ID"
                    ' Blank lines are kept as blank. Every other INSEE code is replaced by the
                    ' ChoiIDAbbr value for the commune, so it can be compared with
                    ' SITE_COMMUNE_CHOI_ID.
                    For i = 1 To tFields.Length - 1
                        If Trim(tFields(i)) <> "" Then tFields(i) = ChoiIDAbbr("COMMUNE", tFields(i)).ToString
                    Next i
                End If

                ' Etape 1 - ON EFFACE LES PREFILTRES QUI RESTERAIENT
                s = "M_USR = '" & myUserID & "' AND M_TAB = '>" & tempTableID & "' "
                ' Marks left by an earlier run for this user and ID kind are removed, so the join
                ' below sees only the new list. M_TAB holds ">" followed by the header.
                texteRetour = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", s)

                ' Etape 2 - ON REMPLIT SYS_MARQ AVEC LE VECTEUR
                Dim sbf As New StringBuilder 'utilisé pour remplir sys_marq dans le cas pg uniquement
                Dim utf8WOBOM As New UTF8Encoding(False)
                ' Jet and local PostgreSQL fall through to one INSERT per line. The web PostgreSQL
                ' values jump to the COPY load. Any other value fills nothing, but the join and
                ' WHERE below are still added.
                Select Case dbMain
                    ' The choice follows dbMain, while the SELECT later follows dbSys.
                    Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO"

                    Case "PGSQLWEB", "PGSQLWEBTAXO"
                        GoTo setPG
                    Case Else
                        GoTo sucessFillSYSMARQ
                End Select

                ' Ici pour Jet, UTF8 BOM ne fonctionne pas bien : donc pas de csv, que du SQL 
                For i = 1 To tFields.Length - 1
                    Dim nID As Long
                    ' Only non-blank lines that parse as an integer are inserted. Each row holds
                    ' the user, ">"+header, "><", the ID, the clipboard line index i and "-".
                    If Trim(tFields(i)) <> "" AndAlso Long.TryParse(Trim(tFields(i)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, nID) Then
                        s = SON(myUserID) & ACF(SON(">" & tempTableID)) & ACF(SON("><")) & ACF(nID.ToString(System.Globalization.CultureInfo.InvariantCulture)) & ACF(i.ToString) & ACF(SON("-"))
                        texteRetour = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & s & ")", "")
                    End If
                Next
                GoTo sucessFillSYSMARQ

setPG:
                ' Ici c'est PG (PGSQLWEB et PGSQLWEBTAXO) ====================
                sSep = ""
                ' Builds a text file with one line per non-blank entry, fields joined by ATF, for
                ' the COPY below. Unlike the Jet branch, entries are not parsed as numbers here.
                For i = 1 To tFields.Length - 1
                    If Trim(tFields(i)) <> "" Then
                        sbf.Append(sSep & myUserID & ATF(">" & tempTableID) & ATF("><") & ATF(tFields(i)) & ATF(i.ToString) & ATF("-"))
                    End If
                    sSep = vbLf
                Next
                s = sbf.ToString

                If s <> "" Then
                    ' The base and user IDs in the file name keep concurrent users from
                    ' overwriting each other's file in /tmp.
                    tfiltercopy = "tempfiltercopy-" & baseID & "-" & myUserID & ".txt"
                    Dim fichier As String = appUserFolder & tfiltercopy
                    ' UTF-8 without a BOM, so no marker bytes end up in the first field read by
                    ' COPY.
                    Using streamWriter = New IO.StreamWriter(fichier, False, utf8WOBOM) : streamWriter.Write(s) : End Using
                    texteRetour = SSHUploadFile(gPGDbConnect, fichier, "/tmp")

                    ' COPY reads the file on the database server, which is why it is uploaded over
                    ' SSH first. A failure ends the whole function with "ERREUR BLOQUANTE" and no
                    ' query runs.
                    ReOpenNpgsql(gPgSchema)
                    s = "COPY sys_marq FROM '/tmp/" & tfiltercopy & "';"
                    Using cmdpg As New Npgsql.NpgsqlCommand(s, odbpg)
                        Try
                            cmdpg.ExecuteNonQuery()
                        Catch ex As Exception
                            MsgBox("ERREUR BLOQUANTE : " & ex.Message, vbExclamation, "ERREUR")
                            ActionMakeDataTable = "ERREUR BLOQUANTE : " & ex.Message
                            Exit Function
                        End Try
                    End Using
                End If

sucessFillSYSMARQ:
                ' CONSTITUTION SPECIFIQUE DE LA CLAUSE FROM POUR UN SELECT DE PREFILTRE COPIER COLLER
                s = "OBVEVIO_OBSE." & tempTableID
                Select Case tempTableID
                    Case "OBSE_ID" : s = "OBVEVIO_OBSE.OBSE_ID"
                    ' Taxon IDs are matched on the observation's taxon. If the FROM clause has no
                    ' OBVEVIO_OBSE, they are matched on the taxon table instead.
                    Case "TAXO_ID", "CD_NOM" : s = "OBVEVIO_OBSE.OBSE_TAXO_ID" : If InStr(sfromClause, "OBVEVIO_OBSE") = 0 Then s = "OBVEVIO_TAXO.TAXO_ID"
                    Case "SITE_ID" : s = "OBVEVIO_OBSE.OBSE_SITE_ID"
                    Case "INSEE" : s = "OBVEVIO_SITE.SITE_COMMUNE_CHOI_ID"
                End Select
                ' The join is added only once, so calls that reuse the ByRef sfromClause do not
                ' stack joins. Because the WHERE below tests MPREFILTER columns, only marked rows
                ' survive the LEFT JOIN.
                If InStr(sfromClause, "JOIN SYS_MARQ AS MPREFILTER") = 0 Then sfromClause = Bracketed(sfromClause) & " LEFT JOIN SYS_MARQ AS MPREFILTER ON " & s & " = MPREFILTER.M_ID"
                ' The filter on the user and ID kind keeps other users' marks and other lists out
                ' of the match.
                sWhereTot = PlusClause(sWhereTot, "MPREFILTER.M_USR = '" & myUserID & "' AND MPREFILTER.M_TAB = '>" & tempTableID & "' ")
            End If
            'FIN POINT CUSTOMISABLE

            ' ******************************************************
            ' 3 / Constitution de tTabRad (le tableau résultat) ***
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"

                ' Jet bracket escapes [%] and [_] become backslash escapes. " LIKE " becomes ILIKE
                ' so that PostgreSQL matches without regard to case, as Jet does. Only the
                ' upper-case, space-delimited form is rewritten.
                Case Else ' Comme pour postgreSQL les métas caractères % et _ ont un sens précis différent de LIKE, ils sont échappés par \% et \_
                    sWhereTot = Replace(sWhereTot, "[%]", "\%")
                    sWhereTot = Replace(sWhereTot, "[_]", "\_")
                    sWhereTot = Replace(sWhereTot, " LIKE ", " ILIKE ")
            End Select

            Select Case dbSys
                Case "JETMDB"
                    ' A recordLimit of zero or less sends no TOP clause.
                    ten = "" : If recordLimit > 0 Then ten = "TOP " & recordLimit.ToString & " "
                    sSQL = "SELECT " & ten & sselectClause & " FROM " & sfromClause & AddWhere(sWhereTot) & AddOrderBy(sorderClause)
                    Using dajet As New OleDb.OleDbDataAdapter(sSQL, odbj) : dajet.Fill(tTabRad) : End Using
                Case "JETMDBTAXO"
                    ten = "" : If recordLimit > 0 Then ten = "TOP " & recordLimit.ToString & " "
                    sSQL = "SELECT " & ten & sselectClause & " FROM " & sfromClause & AddWhere(sWhereTot) & AddOrderBy(sorderClause)
                    Using dajet As New OleDb.OleDbDataAdapter(sSQL, odbjTaxo)
                        dajet.Fill(tTabRad)
                        If Not fOBSE Is Nothing Then fOBSE.TxiComment.Text = fOBSE.TxiComment.Text
                    End Using
                Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                    Dim numberOfRecordsThatWillBeRetrieved, nbacc, WantedRecords As Integer
                    ' 9990000 / 2000000 = 4.995 is rounded to the Integer 5, so k runs from 0 to
                    ' 5: at most six pages, or 12,000,000 rows.
                    nbacc = 0 : WantedRecords = 2000000 : numberOfRecordsThatWillBeRetrieved = 9990000 / WantedRecords
                    ' Récupération dans l'ordre d'un champ de la clause de select, sauf si sorderClause en fournit une autre
                    If sorderClause = "" Then
                        Dim spk As String = sselectClause
                        Dim ixComma As Integer = InStr(sselectClause, ",")
                        If ixComma > 0 Then spk = Mid(sselectClause, 1, ixComma - 1)
                        If UCase(spk) Like "DISTINCT *" Then spk = Trim(Mid(spk, 10, Len(spk) - 9))
                        If spk Like "*_ID" Then sorderClause = spk
                    End If

                    ' A recordLimit of 0 means no limit: rows are fetched in pages of
                    ' WantedRecords. Any other value sends a single LIMIT query.
                    If recordLimit = 0 Then
                        Dim sLimit As String
                        Dim ListTable As New DataTable
                        For k = 0 To numberOfRecordsThatWillBeRetrieved
                            sLimit = " LIMIT " & WantedRecords.ToString & " OFFSET " & WantedRecords * k
                            sSQL = "SELECT " & sselectClause & " FROM " & sfromClause & AddWhere(sWhereTot) & AddOrderBy(sorderClause) & sLimit
                            ' ListTable is cleared before each fill, so Merge appends only the
                            ' current page to tTabRad.
                            Using dapg As New Npgsql.NpgsqlDataAdapter(sSQL, odbpg) : ListTable.Clear() : dapg.Fill(ListTable) : End Using
                            If ListTable.Rows.Count > 0 Then tTabRad.Merge(ListTable)
                            ' A page shorter than WantedRecords is the last one. A full page leads
                            ' to the next OFFSET, even when that page turns out empty.
                            If ListTable.Rows.Count < WantedRecords Then Exit For
                        Next
                    Else
                        sSQL = "SELECT " & sselectClause & " FROM " & sfromClause & AddWhere(sWhereTot) & AddOrderBy(sorderClause) & " LIMIT " & recordLimit.ToString
                        Using dapg As New Npgsql.NpgsqlDataAdapter(sSQL, odbpg) : tTabRad.Clear() : dapg.Fill(tTabRad) : End Using
                    End If
                    UpperCaseDataTableColumns(tTabRad)
                    MDIMsg("")
            End Select
            ' When dbMain is local or web PostgreSQL and the result has no columns, columns are
            ' built from the select list with TypeOfColumn, so callers still find the expected
            ' names. All names are then upper-cased and the changes accepted.
            If dbMain = "PGSQLLOC" Or dbMain = "PGSQLWEB" Then ' <---REMOD PG 16-01-2022 TOUT DBSYS
                ' table vide : on crée les colonnes à partir de la clause de select
                Dim tColumns() As String
                If tTabRad.Columns.Count = 0 Then
                    s = TrimmedColumns(sselectClause)
                    tColumns = Split(s, ",")
                    For k = 0 To tColumns.Length - 1
                        stypField = TypeOfColumn(tColumns(k), colSize, sType)
                        tTabRad.Columns.Add(tColumns(k), Type.GetType(sType))
                    Next
                End If
                ' Pour postgreSQL -> majuscules 
                For k = 0 To tTabRad.Columns.Count - 1 : tTabRad.Columns.Item(k).ColumnName = UCase(tTabRad.Columns.Item(k).ColumnName) : Next k
                tTabRad.AcceptChanges()
            End If
        Catch ex As Exception
            ' The inputs are joined with § for the error report. A message box appears only when
            ' the error text mentions a connection; other errors are only returned.
            s = dbSys & " " & sselectClause & "§" & sfromClause & "§" & sWhereTot & "§" & sorderClause & "§" & recordLimit & "§" & OKPrefilter.ToString & "§" & OKReopen.ToString
            exMsg = ErrExplain("ModLib ActionMakeDataTable", ex.Message, ex.StackTrace, s)
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - #" & sSQL & "# " & ex.StackTrace
            ActionMakeDataTable = "Erreur dans ActionMakeDataTable : " & exMsg
            s = UCase(exMsg)
            If InStr(s, "CONNEXION") + InStr(s, "CONNECTION") > 0 Then MsgBox("Des problèmes de connexion sont apparus après l'ouverture de Zentadex !" & vbCrLf & exMsg, vbExclamation, "ERREUR ")
        End Try
    End Function

    ''' <summary>
    ''' Runs a complete statement with no clause building, prefilter or paging. For non-Jet systems,
    ''' [%] and [_] are rewritten as in ActionMakeDataTable, but LIKE is left as is. Because sSQL is
    ''' ByRef, the caller sees the rewritten text. Other dbSys values return an empty table and "".
    ''' </summary>
    Public Function ActionMakeDataTable2(dbSys As String, ByRef tTabRad As DataTable, ByRef sSQL As String, Optional ByRef OKReopen As Boolean = True) As String
        Dim tTable As New DataTable
        Try
            If (dbSys = "PGSQLLOC" Or dbSys = "PGSQLWEB") And OKReopen Then ReOpenNpgsql(gPgSchema)
            If (dbSys = "PGSQLLOCTAXO" Or dbSys = "PGSQLWEBTAXO") And OKReopen Then ReOpenNpgsql("serenarefe")

            ActionMakeDataTable2 = "" ' élimine la nullité de la chaine
            tTabRad = New DataTable
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"

                Case Else
                    sSQL = Replace(sSQL, "[%]", "\%")
                    sSQL = Replace(sSQL, "[_]", "\_")
            End Select
            Select Case dbSys
                Case "JETMDB"
                    Using dajet As New OleDb.OleDbDataAdapter(sSQL, odbj) : dajet.Fill(tTabRad) : End Using
                Case "JETMDBTAXO"
                    Using dajet As New OleDb.OleDbDataAdapter(sSQL, odbjTaxo) : dajet.Fill(tTabRad) : End Using
                Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                    Using dapg As New Npgsql.NpgsqlDataAdapter(sSQL, odbpg) : dapg.Fill(tTabRad) : End Using
                    UpperCaseDataTableColumns(tTabRad)
            End Select
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionMakeDataTable2", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - #" & sSQL & "# " & ex.StackTrace
            ' The stack trace is added to the returned text even when gDebugmode is off.
            ActionMakeDataTable2 = "Erreur dans ActionMakeDataTable2 : " & exMsg & vbCrLf & ex.StackTrace
        End Try
    End Function

    ''' <summary>
    ''' When attached to a DataTable's RowChanged event, this counts changes in the shared iMessage.
    ''' Every 1000th change lets the UI process events. If gEmergency is then "STOP", the exception
    ''' aborts the operation that raised the event.
    ''' </summary>
    Private Sub table_RowChanged(ByVal sender As Object, ByVal e As DataRowChangeEventArgs)
        iMessage += 1
        If iMessage Mod 1000 = 0 Then
            Application.DoEvents()
            MouseWait()
            If gEmergency = "STOP" Then Throw New ApplicationException("Canceled")
        End If
    End Sub

    ''' <summary>
    ''' PostgreSQL returns unquoted identifiers in lower case. Upper-casing them lets callers use
    ''' the same column names as with Jet.
    ''' </summary>
    Private Sub UpperCaseDataTableColumns(ByRef dTable As DataTable)
        Dim i As Integer
        For i = 0 To dTable.Columns.Count - 1 : dTable.Columns.Item(i).ColumnName = UCase(dTable.Columns.Item(i).ColumnName) : Next i
    End Sub

End Module 'ModLib
