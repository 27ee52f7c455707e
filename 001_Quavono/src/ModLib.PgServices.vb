Imports Quavono.ModStart
Imports System.Text

Partial Module ModLib

#Region "Functions"

    ''' <summary>
    ''' Splits sBaseInfo on Chr(170) into an ID, a root and a parent, and sLiceInfo into a user and
    ''' an email. It inserts a BASEIDS row in z_orbital only when the ID is new. The outcome goes
    ''' back through the ByRef sConfirm: EXISTING, ATTEMPT or CREATED. The return value is "" on
    ''' success, or a message when the parent is missing, the insert fails or an exception occurs.
    ''' </summary>
    Public Function PgSBaseIDRegister(ByRef sBaseInfo As String, ByRef sLiceInfo As String, ByRef sBaseKey As String, ByRef sConfirm As String) As String
        ' This return comes before sConfirm is cleared, so the caller's sConfirm keeps whatever it
        ' held before the call.
        If PgServiceIsActive = False Then Return "Pas de service PgService !"

        Dim sc As String = ""
        Dim sSQL As String, sErr As String

        Try

            ' Assigning the function name sets the default result to "", which is returned when no
            ' Return statement is reached.
            PgSBaseIDRegister = ""
            sConfirm = ""

            Dim i As Integer, x As String, bRoot As String, bParent As String, lUser As String, lEmail As String
            Dim dnoeud As Date = Now()
            ' Builds a local-time timestamp in the form yyyy-MM-dd HH:mm:ss, with every part
            ' zero-padded, for the last column of the insert.
            Dim sDNoeud As String = Format(Year(dnoeud), "0000") & "-" & Format(Month(dnoeud), "00") _
            & "-" & Format(DateAndTime.Day(dnoeud), "00") & " " & Format(Hour(dnoeud), "00") _
            & ":" & Format(Minute(dnoeud), "00") & ":" & Format(Second(dnoeud), "00")

            x = sBaseInfo
            bRoot = "" : bParent = "" : lUser = "" : lEmail = ""
            ' With two separators, "A" & Chr(170) & "R" & Chr(170) & "P" gives x = "A", bRoot =
            ' "R" and bParent = "P". With only one separator, x takes the first part and bRoot and
            ' bParent stay empty, because the second search fails.
            i = InStr(sBaseInfo, Chr(170))
            If i > 0 Then
                x = Mid(sBaseInfo, 1, i - 1)
                Dim s As String = Mid(sBaseInfo, i + 1, Len(sBaseInfo) - i)
                i = InStr(s, Chr(170))
                If i > 0 Then
                    bRoot = Mid(s, 1, i - 1)
                    bParent = Mid(s, i + 1, Len(s) - i)
                End If
            End If

            ' When sLiceInfo has no Chr(170), both lUser and lEmail stay empty and the whole
            ' string is ignored.
            i = InStr(sLiceInfo, Chr(170))
            If i > 0 Then
                lUser = Mid(sLiceInfo, 1, i - 1)
                lEmail = Mid(sLiceInfo, i + 1, Len(sLiceInfo) - i)
            End If

            ' Doubles every single quote so that each value can sit inside the single-quoted SQL
            ' literals built below.
            x = Replace(x, "'", "''")
            bRoot = Replace(bRoot, "'", "''")
            bParent = Replace(bParent, "'", "''")
            lUser = Replace(lUser, "'", "''")
            lEmail = Replace(lEmail, "'", "''")

            sSQL = "SELECT COUNT(*) FROM BASEIDS WHERE BIDS_ID = '" & x & "' "
            sc = gPgService.PgScalarQuery(PgSConn("z_orbital") & rgi & sSQL & rgi)
            If sc = "0" Then
                ' This count also runs when bParent is empty, but it only leads to the error below
                ' when a parent was actually given.
                sSQL = "SELECT COUNT(*) FROM BASEIDS WHERE BIDS_ID = '" & bParent & "' "
                sc = gPgService.PgScalarQuery(PgSConn("z_orbital") & rgi & sSQL & rgi)
                If bParent <> "" And sc = "0" Then
                    sc = "La base parent n'existe pas !"
                    MsgBox(sc, vbExclamation + vbOKOnly, "ERREUR")
                    Return sc
                End If

                ' A missing parent is written as the SQL keyword Null rather than as an empty
                ' quoted string.
                Dim sParent As String = "'" & bParent & "'"
                If bParent = "" Then sParent = "Null"

                ' Values are positional, in this order: ID, root, parent, key, Null, user, email
                ' and timestamp. They therefore depend on the BASEIDS column order.
                sSQL = "INSERT INTO BASEIDS VALUES ('" & x & "', '" & bRoot & "', " & sParent & ", '" & Replace(sBaseKey, "'", "''") & "', Null, '" _
                    & lUser & "', '" & lEmail & "', '" & sDNoeud & "');"
                sErr = gPgService.PgMultipleNonQuery(PgSConn("z_orbital") & rgi & sSQL & rgi)
                If sErr <> "" Then
                    sc = "Echec de l'enregistrement de la base : " & sErr
                    MsgBox(sc, vbExclamation + vbOKOnly, "ERREUR")
                    Return sc
                End If

                ' ATTEMPT only means the insert reported no error. The count below upgrades it to
                ' CREATED when exactly one row with this ID is found.
                sConfirm = "ATTEMPT"

            Else
                sConfirm = "EXISTING"

            End If

            If sConfirm = "ATTEMPT" Then
                sSQL = "SELECT COUNT(*) FROM BASEIDS WHERE BIDS_ID = '" & x & "' "
                sc = gPgService.PgScalarQuery(PgSConn("z_orbital") & rgi & sSQL & rgi)
                If sc = "1" Then sConfirm = "CREATED"
            End If

        Catch ex As Exception
            ' Exceptions come back as the "!!!!!!" prefix followed by the full exception text
            ' instead of being raised.
            Return "!!!!!!" & ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Runs a query on sDb in one of three modes: SCALAR, TABLE or DSET. It returns the service's
    ''' text result, "" when DSET finds nothing, or a "!!!!!!" message built from the database, the
    ''' first 255 characters of the SQL and the mode. Any other mode sends no query.
    ''' </summary>
    Public Function PgSAnySelectQuery(ByRef sDb As String, ByRef sSQL As String, ByRef sMode As String) As String

        Dim s As String
        ' slog keeps the first 255 characters of the SQL, so that error messages stay short.
        Dim sc As String, slog As String = Mid(sSQL, 1, 255)
        If PgServiceIsActive = False Then Return "Pas de service PgService ! " & sDb & "---" & slog & "---" & sMode

        Try
            PgSAnySelectQuery = ""

            Select Case sMode
                Case "SCALAR"
                    s = gPgService.PgScalarQuery(PgSConn(sDb) & rgi & sSQL & rgi)
                Case "TABLE"
                    s = gPgService.PgQueryToSheet(PgSConn(sDb) & rgi & sSQL & rgi)
                Case "DSET"
                    s = gPgService.PgQueryToDSet(PgSConn(sDb) & rgi & sSQL & rgi)
                    ' A DSET reply made of a single Chr(165) is turned into "".
                    ' PgSRegisterTaxonRequest reads "" as "no existing row".
                    If s = Chr(165) Then s = ""
            End Select

            ' The service reports failure by embedding !!!ERROR in its text. That reply is
            ' replaced by this module's own "!!!!!!" message, which drops the service's details.
            If s Like "*!!!ERROR*" Then
                sc = "!!!!!! Erreur PgService : " & sDb & "---" & slog & "---" & sMode
                Return sc

            Else
                Return s

            End If

        Catch ex As Exception
            Return "!!!!!! " & sDb & "---" & slog & "---" & sMode
        End Try

    End Function

    ''' <summary>
    ''' Sends one or more statements to sDb as a single request. It returns "" on success, or a
    ''' "!!!!!!" message that carries the first 255 characters of the SQL.
    ''' </summary>
    Public Function PgSMultipleNonQuery(ByRef sDb As String, ByRef sSQL As String) As String

        Dim sc As String, slog As String = Mid(sSQL, 1, 255)
        If PgServiceIsActive = False Then Return "Pas de service PgService ! " & sDb & "---" & slog

        Try
            ' Every Chr(165) is removed before sending. Because sSQL is ByRef, the caller's
            ' variable is changed as well.
            sSQL = Replace(sSQL, Chr(165), "")
            PgSMultipleNonQuery = ""

            sc = gPgService.PgMultipleNonQuery(PgSConn(sDb) & rgi & sSQL & rgi)
            If sc Like "*!!!ERROR*" Then
                sc = "!!!!!! Erreur PgService : " & sDb & "---" & slog
                Return sc
            End If

        Catch ex As Exception
            Return "!!!!!! " & sDb & "---" & slog
        End Try

    End Function

#Region "TRANSIT"

    ''' <summary>
    ''' sClause is a list of WHERE conditions, each ended by Chr(165). Each condition runs as its
    ''' own DELETE on TRANSIT, and the routine stops at the first error. For example, c1 &amp;
    ''' Chr(165) &amp; c2 &amp; Chr(165) runs two deletes, while c1 &amp; Chr(165) &amp; c2 runs
    ''' only c1, because text after the last separator is never used.
    ''' </summary>
    Public Function PgSDeleteFromTransit(ByRef sDb As String, ByRef sClause As String) As String

        Dim sc As String, sSQL As String, i As Integer, x As String, y As Integer, z As String
        Dim slog As String = Mid(sClause, 1, 255)
        If PgServiceIsActive = False Then Return "Pas de service PgService ! " & sDb & "---" & slog

        Try
            PgSDeleteFromTransit = ""

            Dim d As String = Chr(165)
            x = sClause
            ' The upper bound caps the work at 9999 pieces. The loop normally ends through Exit
            ' For once no separator remains.
            For i = 1 To 9999
                y = InStr(x, d)
                If y > 0 Then
                    z = Trim(Mid(x, 1, y - 1))
                    sSQL = "DELETE FROM TRANSIT WHERE " & z

                    sc = gPgService.PgMultipleNonQuery(PgSConn(sDb) & rgi & sSQL & rgi)
                    If sc Like "*!!!ERROR*" Then
                        z = Mid(sSQL, 1, 255)
                        sc = "!!!!!! Erreur PgService : " & sDb & "---" & slog
                        Return sc
                    End If

                    ' Keeps only the text after the separator just consumed, trimmed, for the next
                    ' pass.
                    x = Trim(Mid(x, y + 1, Len(x) - y))

                Else
                    Exit For
                End If

            Next

        Catch ex As Exception
            Return "!!!!!! " & sDb & "---" & slog
        End Try

    End Function

    ''' <summary>
    ''' Same splitting as PgSDeleteFromTransit, but each Chr(165)-ended piece must be a VALUES tuple
    ''' list for the six TRANSIT columns named in the statement. Pieces already inserted stay in
    ''' place when a later one fails.
    ''' </summary>
    Public Function PgSInsertIntoTransit(ByRef sDb As String, ByRef sValues As String) As String

        Dim sc As String, sSQL As String, i As Integer, x As String, y As Integer, z As String
        Dim slog As String = Mid(sValues, 1, 255)
        If PgServiceIsActive = False Then Return "Pas de service PgService ! " & sDb & "---" & slog

        Try
            PgSInsertIntoTransit = ""

            Dim d As String = Chr(165)
            x = sValues
            For i = 1 To 9999
                y = InStr(x, d)
                If y > 0 Then
                    z = Trim(Mid(x, 1, y - 1))
                    sSQL = "INSERT INTO TRANSIT (TRAN_ORI, TRAN_DES, TRAN_TAB, TRAN_NID, TRAN_TST, TRAN_REC) VALUES " & z

                    sc = gPgService.PgMultipleNonQuery(PgSConn(sDb) & rgi & sSQL & rgi)
                    If sc Like "*!!!ERROR*" Then
                        z = Mid(sSQL, 1, 255)
                        sc = "!!!!!! Erreur PgService : " & sDb & "---" & slog
                        Return sc
                    End If

                    x = Trim(Mid(x, y + 1, Len(x) - y))

                Else
                    Exit For
                End If

            Next

        Catch ex As Exception
            Return "!!!!!! " & sDb & "---" & slog
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Creates a taxon in OBVEVIO_TAXO on z_tmaster when neither its ID nor its Latin name is
    ''' already present. An empty or "0" ID takes the next free number, which is written back
    ''' through the ByRef sTaxoID. Effect reports the outcome. It stays "" when the ID already
    ''' exists.
    ''' </summary>
    Public Function PgSRegisterTaxonRequest(ByRef sTaxoID As String, ByRef sTaxoNom As String, ByRef sTaxoChain As String, ByRef TaxoUser As String, ByRef Effect As String) As String

        If PgServiceIsActive = False Then Return "Pas de service PgService !"

        Dim sc As String = ""
        Dim sSQL As String, x As String

        Try
            Effect = ""

            Dim nTaxoID As Long
            ' An empty ID is allowed. Any other value must parse as an invariant-culture integer,
            ' so that it can be placed unquoted in the SQL below.
            If sTaxoID <> "" AndAlso Not Long.TryParse(sTaxoID, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, nTaxoID) Then
                Return "!!!!!! TAXO_ID incorrect : " & sTaxoID
            End If

            Dim i As Integer
            ' The timestamp is UTC plus a fixed two hours, with no daylight-saving adjustment.
            Dim dnoeud As Date = DateAdd(DateInterval.Hour, 2, Date.UtcNow)

            Dim sDNoeud As String = Format(Year(dnoeud), "0000") & "-" & Format(Month(dnoeud), "00") _
                & "-" & Format(DateAndTime.Day(dnoeud), "00") & " " & Format(Hour(dnoeud), "00") _
                & ":" & Format(Minute(dnoeud), "00") & ":" & Format(Second(dnoeud), "00")

            'Check whether the taxon already exists
            sSQL = "SELECT TAXO_ID, TAXO_CREA_DATH, TAXO_CREA_USER_ID FROM OBVEVIO_TAXO " _
                & "WHERE TAXO_ID = " & If(sTaxoID = "", "0", sTaxoID) & " "
            ' An empty result means no row has this ID. An error reply is not empty, so it takes
            ' the same path as an existing taxon and nothing is created.
            x = PgSAnySelectQuery("z_tmaster", sSQL, "DSET")

            If x = "" Then

                If sTaxoID = "0" Or sTaxoID = "" Then
                    sSQL = "SELECT MAX(TAXO_ID) FROM OBVEVIO_TAXO "
                    sc = gPgService.PgScalarQuery(PgSConn("z_tmaster") & rgi & sSQL & rgi)

                    ' This is MAX + 1 with a floor of 3000001. For example, MAX 2999 gives 3000,
                    ' which is raised to 3000001, and MAX 3000005 gives 3000006. An empty table
                    ' gives Val("") = 0, so the result is 3000001.
                    i = Val(sc) + 1
                    If i < 3000001 Then i = 3000001
                    sTaxoID = i.ToString
                End If

                ' Even with a free ID, a Latin name already stored in TAXO_LATIN_C blocks the
                ' creation.
                sSQL = "SELECT COUNT(*) FROM OBVEVIO_TAXO " _
                    & "WHERE TAXO_LATIN_C = '" & Replace(sTaxoNom, "'", "''") & "' "
                sc = gPgService.PgScalarQuery(PgSConn("z_tmaster") & rgi & sSQL & rgi)
                If sc <> "0" Then
                    Effect = "NOCREATION:NAMEEXISTED"

                Else
                    ' sTaxoChain is inserted unchanged after the ID, so it must already be a
                    ' comma-separated list of SQL literals for the middle columns. The timestamp
                    ' and the quote-doubled user follow, written twice.
                    sc = sTaxoID & "," & sTaxoChain & ",'" & sDNoeud & "','" & Replace(TaxoUser, "'", "''") & "','" & sDNoeud & "','" & Replace(TaxoUser, "'", "''") & "'"
                    sSQL = "INSERT INTO OBVEVIO_TAXO VALUES (" & sc & ") "
                    sc = gPgService.PgMultipleNonQuery(PgSConn("z_tmaster") & rgi & sSQL & rgi)
                    If sc Like "*!!!ERROR*" Then Return "!!!!!! Erreur PgService : " & sc
                    Effect = "YESCREATION:INSERTED"

                End If

            Else

            End If

        Catch ex As Exception
            Return "!!!!!!" & ex.ToString
        End Try

    End Function

    ''' <summary>
    ''' Stores the current local time as admin/lastTimeDBHasChanged through StoreParameter. Any
    ''' failure is silently ignored.
    ''' </summary>
    Public Sub DBHasChanged()
        Try
            Dim currentTime As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
            StoreParameter("admin", "lastTimeDBHasChanged", currentTime, "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Turns a user pattern that uses * or % into a LIKE condition on vfld, with each pattern
    ''' wrapped by SON. It allows at most one wildcard in an interior position. For example, "ab*cd"
    ''' becomes vfld LIKE "ab%" AND vfld LIKE "%cd" (each SON-wrapped). More than one interior
    ''' wildcard returns an error text.
    ''' </summary>
    Public Function FullLikeClause(vDbu As String, vfld As String) As String
        Try
            Dim p As Integer, n As Integer
            vDbu = Trim(vDbu)
            vDbu = Replace(vDbu, "*", "%")

            Dim cc As Integer = 0
            ' Only positions 2 to Len - 1 are counted, so leading and trailing % never count.
            ' "%ab%" gives cc = 0 and a single LIKE, and strings shorter than three characters
            ' skip the loop.
            For n = 2 To Len(vDbu) - 1
                If Mid(vDbu, n, 1) = "%" Then cc += 1
            Next
            If cc > 1 Then Return "!!!ERREUR : Critère incorrect !"

            FullLikeClause = vfld & " LIKE " & SON(vDbu, False)
            If cc = 1 Then
                ' The search starts at position 2 so that a leading % is skipped. For "%a%b", p =
                ' 3, which gives s1 = "%a%" and s2 = "%b". The wildcard ends up in both halves.
                p = InStr(2, vDbu, "%")
                Dim s1 As String = Mid(vDbu, 1, p)
                Dim s2 As String = Mid(vDbu, p, Len(vDbu) - p + 1)

                FullLikeClause = vfld & " LIKE " & SON(s1, False) & " AND " & vfld & " LIKE " & SON(s2, False)
            End If

        Catch ex As Exception
            ' ErrExplain builds the message, which is stored in the shared exMsg. In debug mode
            ' the stack trace is appended before the "!!!ERREUR" text is returned.
            exMsg = ErrExplain("ModLib FullLikeClause", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            Return "!!!ERREUR dans FullLikeClause : " & exMsg
        End Try

    End Function

    Public Sub ODBC()

        ' With the text driver, each file in the Dbq folder acts as a table, so the FROM clause
        ' below names a file.
        Dim dbFilePath As String = "Driver={Microsoft Text Driver (*.txt; *.csv)};Dbq=c:\temp\;Extensions=asc,csv,tab,txt;Persist Security Info=False"

        Using cnn As New System.Data.Odbc.OdbcConnection(dbFilePath)
            Dim community As New DataTable

            cnn.Open()

            Dim sql3 As String = "select OBSE_LMOD_DATH from amphibiens.txt"
            Using oda As New System.Data.Odbc.OdbcDataAdapter(sql3, cnn)
                oda.Fill(community)
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Reads the first worksheet of an .xlsx file, which is a zip package, and writes it to
    ''' sTabPath as tab-separated rows. Shared-string cells are resolved to their text, and other
    ''' cells keep their &lt;v&gt; value. It returns "", and an empty sheet gives an empty file.
    ''' </summary>
    Public Function ConvertXLSXtoTAB(sXlsxPath As String, sTabPath As String) As String

        ' All work happens in the fixed folder C:\XLSX. Both the zip copy and the extraction
        ' folder are overwritten on each call.
        FileCopy(sXlsxPath, "C:\XLSX\" & "temp$xlsx.zip")
        Dim zipfileName As String = "C:\XLSX\" & "temp$xlsx.zip"
        Dim extractDirectory As String = "C:\XLSX\" & "temp$xlsx"

        ' Clearing the folder first keeps files extracted from an earlier workbook from being
        ' read.
        DeleteDirectory(extractDirectory, "")
        IO.Directory.CreateDirectory(extractDirectory)

        Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(zipfileName)

            'Extract only the first sheet and the shared strings
            For Each e As Ionic.Zip.ZipEntry In zip
                Dim sx As String = UCase(e.FileName)

                ' Only the first sheet and the shared-strings part are extracted. The name is
                ' uppercased so that the Like patterns ignore case.
                If sx Like "*SHEET1.XML" Or sx Like "*SHAREDSTRINGS*.XML" Then
                    If gDebugmode Then MsgBox(sx) '  1 ---- xl/worksheets/sheet1.xml

                    e.Extract(extractDirectory, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)


                End If

            Next

        End Using


        'Get the pointers
        Dim xml As String = IO.File.ReadAllText(extractDirectory & "\xl\worksheets\sheet1.xml", System.Text.Encoding.UTF8)
        ' Removes line breaks and then ends a line at each </c>. This leaves one cell per line, so
        ' each ReadLine below handles one cell.
        xml = Replace(xml, vbCr, "")
        xml = Replace(xml, vbLf, "")
        xml = Replace(xml, vbTab, " ")
        xml = Replace(xml, "</c>", vbCrLf)
        IO.File.WriteAllText(extractDirectory & "\sheet.txt", xml, System.Text.Encoding.UTF8)

        Dim sr As New IO.StreamReader(extractDirectory & "\sheet.txt", System.Text.Encoding.UTF8)

        Dim sx1 As String = "", sx2 As String = "", sx3 As String
        Dim i As Integer, j As Integer, k As Integer, m As Integer, iPos As Integer, iCount As Integer
        Dim x As String, y As String, Pointer As String, sRow As String, sCol As String
        Dim list As New List(Of String), listValues As New List(Of String)

        While sr.Peek > -1

            x = sr.ReadLine
            i = 1
            iCount = 0
            ' sRow is read between <c r=" and the next quote, and sCol between <v> and </v>.
            ' Resetting iCount before each call starts each search fresh.
            sRow = TagParsing(x, "<c r=""", """", i, iPos, False, iCount)
            iCount = 0
            sCol = TagParsing(x, "<v>", "</v>", i, iPos, False, iCount)

            ' Only a cell of type t="s" holds a shared-string index; any other keeps its own value.
            If sRow <> "" And sCol <> "" And InStr(x, " t=""s""") > 0 Then
                ' Zero-padding makes text order match number order. For example, index 12 becomes
                ' "0000012" and sorts after "0000009". It also matches the k numbering of the
                ' shared strings.
                sCol = Format(Val(sCol), "0000000")
                list.Add(sCol & vbTab & RowColNumbers(sRow))
            ElseIf sRow <> "" And sCol <> "" Then
                listValues.Add(RowColNumbers(sRow) & vbTab & sCol)
            End If

        End While

        sr.Close()

        ' Sorts the shared-string references by index, matching the order of list1.
        list.Sort()

        'Get the values of the shared strings
        xml = IO.File.ReadAllText(extractDirectory & "\xl\sharedStrings.xml", System.Text.Encoding.UTF8)
        xml = Replace(xml, vbCr, "")
        xml = Replace(xml, vbLf, "")
        xml = Replace(xml, vbTab, " ")
        ' Each </si> ends a line. k counts only lines that contain <si, so the closing tail of the
        ' file after the last </si> takes no index.
        xml = Replace(xml, "</si>", vbCrLf)
        IO.File.WriteAllText(extractDirectory & "\shared.txt", xml, System.Text.Encoding.UTF8)

        sr = New IO.StreamReader(extractDirectory & "\shared.txt", System.Text.Encoding.UTF8)

        Dim list1 As New List(Of String)
        Dim s As String, t As String
        k = 0
        While sr.Peek > -1

            x = sr.ReadLine
            i = 1
            ' s is the string's zero-based position in the file, padded to the same seven digits
            ' used for the references.
            s = Format(k, "0000000")
            iCount = 0
            t = TagParsing(x, "<t>", "</t>", i, iPos, False, iCount)

            If InStr(x, "<si") > 0 Then
                list1.Add(s & vbTab & t)
                k += 1
            End If

        End While

        sr.Close()

        list1.Sort()

        Dim listresult As New List(Of String)
        ' JoinXLSX is given list and list1 and fills listresult. The cells holding their own
        ' values are added afterwards.
        Dim sJoin As String = JoinXLSX(list, list1, listresult)
        listresult.AddRange(listValues)

        x = ""
        ' Sorting the keys gives row-major order. The grid walk below depends on that order.
        listresult.Sort()
        For k = 0 To listresult.Count - 1
            x &= listresult(k) & vbCrLf
        Next

        If gDebugmode Then Clipboard.SetText(x)

        If listresult.Count = 0 Then
            IO.File.WriteAllText(sTabPath, "", System.Text.Encoding.UTF8)
            Return ""
        End If
        ' The last sorted key holds the highest row, and the width is taken from that key's
        ' column. For example, a last key "0000012:00005" gives jj = 12 and ii = 5.
        x = listresult(listresult.Count - 1)
        i = InStr(x, vbTab)
        x = Mid(x, 1, i - 1)
        i = InStr(x, ":")
        Dim jj As Integer = Val(Mid(x, 1, i - 1)) '---> Lignes
        Dim ii As Integer = Val(Mid(x, i + 1, Len(x) - i)) '---> Colonnes
        If gDebugmode Then MsgBox(jj & "----" & ii)

        Dim sb As New StringBuilder

        Dim d As Integer
        k = 0

        ' Walks every cell in the jj by ii grid. k remembers the last match, so each inner scan
        ' resumes there instead of starting over, which works because both orders are row-major.
        For i = 1 To jj

            For d = 1 To ii

                ' The key format is a 7-digit row, a colon and a 5-digit column. Only entries in
                ' this same form can match.
                Pointer = Format(i, "0000000") & ":" & Format(d, "00000")
                sx2 = ""

                For m = k To listresult.Count - 1

                    y = listresult(m)
                    j = InStr(y, vbTab)
                    sx1 = Mid(y, 1, j - 1)
                    sx3 = Trim(Mid(y, j + 1, Len(y) - j))

                    ' Fixed-width keys compare as text in the same order as numbers. Passing the
                    ' pointer means the cell is absent, so sx2 stays "" and an empty field is
                    ' written.
                    If sx1 > Pointer Then
                        Exit For

                    ElseIf Pointer = sx1 Then
                        sx2 = sx3
                        k = m
                        Exit For

                    End If

                Next

                ' A tab separates fields, and the last column of each row ends with CRLF instead.
                sx1 = vbTab
                If d = ii Then sx1 = vbCrLf
                sb.Append(sx2 & sx1)
            Next

        Next

        sx1 = sb.ToString
        sb.Clear()

        IO.File.WriteAllText(sTabPath, sx1, System.Text.Encoding.UTF8)

        If gDebugmode Then MsgBox(GetCellValue(7, 0, listresult))

        Return ""

    End Function

    ''' <summary>
    ''' Looks up a zero-based row jj and column ii in a sorted key&lt;TAB&gt;value list. For
    ''' example, (7, 0) becomes the key "0000008:00001". It returns "" when the key is absent, and
    ''' the scan stops early at the first larger key.
    ''' </summary>
    Public Function GetCellValue(jj As Integer, ii As Integer, lstresult As List(Of String)) As String

        Dim i As Integer = ii + 1
        Dim j As Integer = jj + 1
        Dim k As Integer, t As Integer
        Dim y As String, sx1 As String, sx2 As String
        Dim Pointer As String = Format(j, "0000000") & ":" & Format(i, "00000")
        Dim sx3 As String = ""

        t = 0
        For k = t To lstresult.Count - 1

            y = lstresult(k)
            ' i is reused for the tab position. The pointer was already built from it above.
            i = InStr(y, vbTab)
            sx1 = Mid(y, 1, i - 1)
            sx2 = Trim(Mid(y, i + 1, Len(y) - i))

            If sx1 > Pointer Then
                Exit For

            ElseIf Pointer = sx1 Then
                sx3 = sx2
                t = k
                Exit For

            End If

        Next

        Return sx3

    End Function

#End Region

End Module
