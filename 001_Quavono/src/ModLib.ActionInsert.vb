Imports ConversApi3
Imports EO.WebBrowser
Imports Quavono.ModStart
Imports System.Diagnostics.Debug
Imports System.IO
Imports C1.C1Excel
Imports Npgsql
Imports System.Data.OleDb
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports Ionic.Zip
Imports MySql.Data.MySqlClient

Partial Module ModLib
    ''' <summary>
    ''' Runs one statement made of sinitClause plus the WHERE part built by AddWhere, on the OleDb
    ''' or PostgreSQL connection chosen by dbSys. It returns an empty string on success and an error
    ''' text starting "Erreur dans ActionNonQuery" when the command throws; a dbSys outside the
    ''' listed values runs nothing.
    ''' </summary>
    Public Function ActionNonQuery(dbSys As String, sinitClause As String, swhereClause As String, Optional ByRef OKReopen As Boolean = True) As String
        Dim sSQL, tbLog, schem As String
        Dim dtgrid As DataTable
        dtgrid = New DataTable
        Try
            ActionNonQuery = ""
            sSQL = ""
            tbLog = ""
            ' dbSys names containing TAXO use the serenarefe schema, all others gPgSchema; the
            ' schema is only passed to ReOpenNpgsql.
            schem = gPgSchema
            If dbSys Like "*TAXO*" Then schem = "serenarefe"
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    ' For every non-JET system, the bracketed wildcards [%] and [_] become
                    ' backslash escapes and LIKE becomes ILIKE, so an Access-style clause matches
                    ' those characters literally and ignores case in PostgreSQL. Only the WHERE
                    ' part is rewritten, not sinitClause.
                    swhereClause = Replace(swhereClause, "[%]", "\%")
                    swhereClause = Replace(swhereClause, "[_]", "\_")
                    swhereClause = Replace(swhereClause, " LIKE ", " ILIKE ")
            End Select
            Select Case dbSys
                Case "JETMDB"
                    Using mycmd As New OleDbCommand(sinitClause & AddWhere(swhereClause), odbj)
                        mycmd.ExecuteNonQuery()
                    End Using
                Case "JETMDBTAXO"
                    Using mycmd As New OleDbCommand(sinitClause & AddWhere(swhereClause), odbjTaxo)
                        mycmd.ExecuteNonQuery()
                    End Using
                Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                    ' ReOpenNpgsql runs before the command when OKReopen is True, the default;
                    ' callers can pass False to skip it.
                    If OKReopen Then ReOpenNpgsql(schem)
                    Using mycmd As New NpgsqlCommand(sinitClause & AddWhere(swhereClause), odbpg)
                        mycmd.ExecuteNonQuery()
                    End Using
            End Select
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionNonQuery", ex.Message, ex.StackTrace, dbSys & "§" & sinitClause & "§" & swhereClause)
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            Return "Erreur dans ActionNonQuery : " & exMsg & vbNewLine & ex.StackTrace
        End Try
    End Function
    ''' <summary>
    ''' Runs a batch of statements, each ended by the separator Chr(165), as one command per
    ''' statement on the connection chosen by dbSys; it returns an empty string or an error text.
    ''' </summary>
    Public Function ActionMultipleNonQuery(dbSys As String, sSQL As String, Optional ByRef OKReopen As Boolean = True) As String
        Dim afin As Integer = Nothing
        Dim i, d1 As Integer
        Dim d0, tbLog, schem, cmdlet As String
        Dim dtgrid As DataTable
        dtgrid = New DataTable
        cmdlet = ""
        Try
            ActionMultipleNonQuery = ""
            d0 = ""
            tbLog = ""
            schem = gPgSchema
            If dbSys Like "*TAXO*" Then schem = "serenarefe"
            sSQL = Trim(sSQL)
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    sSQL = Replace(sSQL, "[%]", "\%")
                    sSQL = Replace(sSQL, "[_]", "\_")
                    sSQL = Replace(sSQL, " LIKE ", " ILIKE ")
            End Select
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                    For i = 1 To 999999
                        ' afin starts at 0 and moves to each separator found, so each statement is
                        ' the trimmed text between two separators. "A" & Chr(165) & "B" & Chr(165)
                        ' runs A then B, but text after the last separator never runs, so every
                        ' statement needs its own separator.
                        d1 = InStr(afin + 1, sSQL, Chr(165))
                        If d1 = 0 Then Exit For
                        cmdlet = Trim(Mid(sSQL, afin + 1, (d1 - afin - 1)))
                        afin = d1
                        Select Case dbSys
                            Case "JETMDB"
                                Using mycmd As New OleDbCommand(cmdlet, odbj)
                                    mycmd.ExecuteNonQuery()
                                End Using
                            Case "JETMDBTAXO"
                                Using mycmd As New OleDbCommand(cmdlet, odbjTaxo)
                                    mycmd.ExecuteNonQuery()
                                End Using
                            Case "PGSQLLOC", "PGSQLWEB", "PGSQLLOCTAXO", "PGSQLWEBTAXO"
                                ' The reopen check runs before every statement, not once per
                                ' batch.
                                If OKReopen Then ReOpenNpgsql(schem)
                                Using mycmd As New NpgsqlCommand(cmdlet, odbpg)
                                    mycmd.ExecuteNonQuery()
                                End Using
                        End Select
                    Next
            End Select
        Catch ex As Exception
            ' Statements before the failing one have already run and are not undone here; the
            ' returned text includes cmdlet, the statement that threw.
            exMsg = ErrExplain("ModLib ActionMultipleNonQuery", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbNewLine & cmdlet & " DETAILS - " & ex.StackTrace
            Return "Erreur dans ActionMultipleNonQuery : " & exMsg & vbNewLine & cmdlet & " " & ex.StackTrace
        End Try
    End Function
    ''' <summary>
    ''' Bulk-loads a local file into sSchemaTab: the file goes by SFTP to a tmp folder on the
    ''' server, is loaded there with psql \copy over SSH, then deleted. The result gathers error
    ''' texts: psql or rm errors are shown through MDIMsg and appended, and an exception adds
    ''' ErrExplain's message.
    ''' </summary>
    Public Function ServiceInsertByCopy(sConn As String, sSchemaTab As String, ByRef sFileToCopy As String, Optional nullString As String = "") As String
        Dim ix As Integer
        Dim dstWork, dst, table As String
        Dim delim As String = ""
        Dim tmpUploadFile, cCnn As String
        Dim shost, sdb, svalue, suser, spswd As String
        Dim iport As Integer
        Dim slr As String

        slr = ""

        Try
            cCnn = sConn
            ix = InStr(cCnn, ";")
            ' A connection string without a semicolon is passed through PC1Decrypt first; the
            ' parsing below expects the decrypted form.
            If ix = 0 Then cCnn = PC1Decrypt(cCnn, codeP2)
            delim = Mid(cCnn, 7, Len(cCnn) - 6)
            ' The User Id value becomes the psql -U user.
            dstWork = TagParsing(cCnn, "User Id=", ";", 1, ix, False)

            table = sSchemaTab
            ix = InStr(sSchemaTab, ".")
            ' Only the part after the schema dot names the upload file: "sch.OBSE" gives "OBSE_"
            ' followed by FileTimeStamp(Now).
            If ix > 0 Then table = Mid(sSchemaTab, ix + 1, Len(cCnn) - ix)
            tmpUploadFile = table & "_" & FileTimeStamp(Now)

            shost = ""
            sdb = ""
            suser = ""
            spswd = ""
            iport = 0
            ' DecodeSSHConnection fills host, user, password, port and svalue, the remote path
            ' prefix placed before /tmp/.
            DecodeSSHConnection(cCnn, shost, sdb, suser, spswd, iport, svalue)

            Dim sshKey As PasswordConnectionInfo

            sshKey = New PasswordConnectionInfo(shost, iport, suser, spswd)

            Using sftp As New SftpClient(shost, iport, suser, spswd)

                sftp.Connect()

                ' FileMode.Open requires sFileToCopy to exist; a missing file throws, and the
                ' catch returns the message.
                Using uplfileStream = New System.IO.FileStream(sFileToCopy, System.IO.FileMode.Open)
                    sftp.UploadFile(uplfileStream, svalue & "/tmp/" & tmpUploadFile & ".txt")
                End Using
                sftp.Disconnect()
            End Using

            Using client = New SshClient(sshKey)
                client.Connect()

                'Load the uploaded file with psql \copy
                dst = "\copy " & sSchemaTab & " from '" & svalue & "/tmp/" & tmpUploadFile & ".txt' ;"
                ' -w stops psql from prompting for a password, so the command cannot wait for
                ' input; \copy reads the file on the SSH host, where it was just uploaded.
                cCnn = "psql -d " & gPgDatabase & " -U " & dstWork & " -w" & " -c " & Chr(34) & dst & Chr(34) & " "
                Using cmd2 As SshCommand = client.CreateCommand(cCnn)
                    cmd2.Execute()
                    ' Only the error stream is read: any text there counts as a failure, and
                    ' normal output is ignored.
                    Dim reader2 As StreamReader = New StreamReader(cmd2.ExtendedOutputStream)
                    dst = Trim(reader2.ReadToEnd())
                    If Not dst = "" Then
                        dst = "Erreur ServiceInsertByCopy Copy : " & dst
                        MDIMsg(dst, "")
                        slr = slr & dst & vbNewLine
                    End If
                End Using

                'Delete the uploaded file
                Using cmd2 As SshCommand = client.CreateCommand("rm " & svalue & "/tmp/" & tmpUploadFile & ".txt")
                    ' The rm runs even when psql wrote an error, so the temporary file is removed
                    ' in that case too.
                    cmd2.Execute()
                    Dim reader2 As StreamReader = New StreamReader(cmd2.ExtendedOutputStream)
                    dst = Trim(reader2.ReadToEnd())
                    If Not dst = "" Then
                        dst = "Erreur ServiceInsertByCopy Delete : " & dst
                        MDIMsg(dst, "")
                        slr = slr & dst & vbNewLine
                    End If
                End Using

                client.Disconnect()
            End Using

            Return slr
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ServiceInsertByCopy", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            Return slr & exMsg

        End Try
    End Function
    ''' <summary>
    ''' Inserts one or more rows into sTab on PostgreSQL and returns the keys the database assigned
    ''' in sKeyVal. sKeyFld appears only in RETURNING, so sOtherFldSeq must list every column given.
    ''' No exception is caught here, so errors reach the caller, and the function result is never
    ''' changed after the start.
    ''' </summary>
    Public Function ActionPgSeqInsert(dbSys As String, sTab As String, ByRef sKeyFld As String, ByRef sKeyVal As String,
                                     ByRef sOtherFldSeq As String, ByRef sOtherValSeq As String, ByRef sSQL As String,
                                    Optional ByRef OKReopen As Boolean = True) As String
        Dim rec As Integer
        Dim i As Integer
        Dim schema, exMsg, slr, sFldSeq, sValSeq, radic As String
        Dim dtgrid As DataTable
        dtgrid = New DataTable
        exMsg = ""
        sFldSeq = sOtherFldSeq
        sValSeq = sOtherValSeq
        ActionPgSeqInsert = ""
        radic = RadicalPrefix(sTab)
        slr = ""
        schema = gPgSchema
        If dbSys Like "*TAXO*" Then schema = "serenarefe"
        sSQL = Replace(sSQL, "[%]", "\%")
        sSQL = Replace(sSQL, "[_]", "\_")
        sSQL = Replace(sSQL, " LIKE ", " ILIKE ")
        ' Each foi in the value sequence becomes a comma; sValSeq must already hold the
        ' parenthesised row groups.
        sSQL = "INSERT INTO " & sTab & " (" & sFldSeq & ") VALUES " &
               Replace(sValSeq, foi, ",") & " RETURNING " & sKeyFld
        If OKReopen Then ReOpenNpgsql(schema)
        ' More than one "(" means several rows: "(1,'a'),(2,'b')" has two, is read through a
        ' DataTable and gives one returned key per row, joined as "k1,k2". A single row whose
        ' values contain a parenthesis also goes this way and still yields its one key.
        If CharCount(sValSeq, "(") > 1 Then
            Using adapter As New NpgsqlDataAdapter(sSQL, odbpg)
                adapter.Fill(dtgrid)
            End Using
            rec = dtgrid.Rows.Count
            sKeyVal = ""
            If rec > 0 Then
                For i = 0 To rec - 1
                    sKeyVal = sKeyVal & dtgrid.Rows(i)(0) & ","
                Next
                sKeyVal = LastCharOff(sKeyVal)
            End If
        Else
            Using mycmd As New NpgsqlCommand(sSQL, odbpg)
                ' CInt requires the returned key to be numeric.
                rec = CInt(mycmd.ExecuteScalar())
            End Using
            sKeyVal = rec.ToString
        End If
    End Function
    ''' <summary>
    ''' Inserts into sTab on Access or PostgreSQL and prepares the key first. sKeyVal = "-1" asks
    ''' for a new key: without auto-increment it becomes MAX+1, with it the database assigns one and
    ''' it is read back. Any other key is checked for existence first. sKeyVal and sSQL hand back
    ''' the final key and statement; the result is an error text or an empty string.
    ''' </summary>
    Public Function ActionInsert(dbSys As String, sTab As String, ByRef sKeyFld As String, ByRef sKeyVal As String,
                                 ByRef sOtherFldSeq As String, ByRef sOtherValSeq As String, ByRef sSQL As String,
                                Optional ByRef OKReopen As Boolean = True) As String
        Dim schema, slr, radic, e0 As String
        Dim sFldSeq As String
        Dim sValSeq As String
        Dim multiple As Integer
        Dim joinAND, sVALS, sWhere As String
        Dim eiKey(), eiVal() As String
        Dim dtgrid As DataTable
        Dim autoIncrKey As Boolean
        Dim ei As Integer
        Dim ei3 As Integer
        Dim sErr As String = ""
        Try
            radic = RadicalPrefix(sTab)
            ActionInsert = ""
            slr = ""
            schema = gPgSchema
            If dbSys Like "*TAXO*" Then schema = "serenarefe"
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO"
                Case Else
                    sSQL = Replace(sSQL, "[%]", "\%")
                    sSQL = Replace(sSQL, "[_]", "\_")
                    sSQL = Replace(sSQL, " LIKE ", " ILIKE ")
            End Select
            autoIncrKey = AutoIncrement(dbSys, sTab)
            Select Case dbSys
                Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                    sWhere = ""
                    If sKeyFld <> "" Then
                        ' Composite keys: sKeyFld "A,B" with sKeyVal "1" & foi & "2" gives the
                        ' condition "A = 1 AND B = 2"; eiVal needs at least as many parts as
                        ' eiKey.
                        eiKey = Split(sKeyFld, ",")
                        eiVal = Split(sKeyVal, foi)
                        joinAND = ""
                        For ei = 0 To eiKey.Length - 1
                            sWhere = sWhere & joinAND & eiKey(ei) & " = " & eiVal(ei)
                            joinAND = " AND "
                        Next
                    End If
                    If sKeyFld <> "" Then
                        If sKeyVal = "-1" Then
                            If Not autoIncrKey Then
                                ' New keys for non-auto-increment tables start at 1000 (101000 for
                                ' RNF_CHOI), otherwise MAX+1: MAX 250 gives 1000, MAX 1500 gives
                                ' 1501, and for RNF_CHOI MAX 101500 gives 101501.
                                e0 = ActionScalar(dbSys, "SELECT MAX(" & sKeyFld & ") FROM " & sTab, "")
                                multiple = 1000
                                If sTab = "RNF_CHOI" Then
                                    multiple = 101000
                                End If
                                If Val(e0) < multiple Then
                                    e0 = Format(multiple, "")
                                Else
                                    e0 = Format(Val(e0) + 1, "")
                                End If
                                sKeyVal = e0
                            End If
                        Else
                            ' An explicit key already present stops the insert with an error text,
                            ' and nothing is written.
                            slr = ActionScalar(dbSys, "SELECT COUNT(*) FROM " & sTab, sWhere)
                            If slr <> "0" Then
                                sErr = sErr & "Insertion impossible, la clé existe déjà ! "
                                ActionInsert = sErr
                                Exit Function
                            End If
                        End If
                    End If
                    ' With auto-increment the key column is left out so the database fills it;
                    ' otherwise key field and value are put in front of the others through ACF and
                    ' AFF.
                    If autoIncrKey Then
                        sFldSeq = TrimExtended(sOtherFldSeq)
                        sValSeq = TrimExtended(sOtherValSeq)
                    Else
                        sFldSeq = TrimExtended(sKeyFld & ACF(sOtherFldSeq))
                        sValSeq = TrimExtended(sKeyVal & AFF(sOtherValSeq))
                    End If
                    ' A cen in the values marks several rows: every foi and cen becomes a comma
                    ' and the text is used as the VALUES list as is. JET systems return an error
                    ' here instead, before any SQL is built.
                    If InStr(sValSeq, cen) > 0 Then
                        If dbSys Like "JET*" Then
                            MsgBox("ERREUR INSERT MULTIPLE NON POSSIBLE")
                            ActionInsert = "Insert multiple non possible"
                            Exit Function
                        End If
                        slr = sValSeq
                        slr = Replace(slr, foi, ",")
                        slr = Replace(slr, cen, ",")
                        sVALS = slr
                    Else
                        sVALS = "(" & Replace(sValSeq, foi, ",") & ")"
                    End If
                    sSQL = "INSERT INTO " & sTab & " (" & sFldSeq & ") VALUES " & sVALS
                    Select Case dbSys
                        Case "JETMDB"
                            Using mycmd As New OleDbCommand()
                                mycmd.Connection = odbj
                                mycmd.CommandText = sSQL
                                mycmd.ExecuteNonQuery()
                                ' @@IDENTITY on the same connection right after the insert gives
                                ' the key just generated. A -1 for a non-auto-increment table was
                                ' already replaced by MAX+1, so it never reaches this test.
                                If sKeyVal = "-1" And autoIncrKey Then
                                    mycmd.CommandText = "SELECT @@IDENTITY"
                                    sKeyVal = CStr(mycmd.ExecuteScalar())
                                End If
                            End Using
                        Case "JETMDBTAXO"
                            Using mycmd As New OleDbCommand()
                                mycmd.Connection = odbjTaxo
                                mycmd.CommandText = sSQL
                                mycmd.ExecuteNonQuery()
                                If sKeyVal = "-1" And autoIncrKey Then
                                    mycmd.CommandText = "SELECT @@IDENTITY"
                                    sKeyVal = CStr(mycmd.ExecuteScalar())
                                End If
                            End Using
                        Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                            If OKReopen Then ReOpenNpgsql(schema)
                            ' PostgreSQL returns generated keys through RETURNING: several rows
                            ' fill a DataTable and give comma-joined keys, and one row uses
                            ' ExecuteScalar.
                            If sKeyVal = "-1" And autoIncrKey Then
                                slr = sSQL & " RETURNING " & sKeyFld
                                If InStr(sValSeq, cen) > 0 Then
                                    dtgrid = New DataTable
                                    Using adapter As New NpgsqlDataAdapter(slr, odbpg)
                                        adapter.Fill(dtgrid)
                                    End Using
                                    ei = dtgrid.Rows.Count
                                    sKeyVal = ""
                                    If ei > 0 Then
                                        For ei3 = 0 To ei - 1
                                            sKeyVal = sKeyVal & dtgrid.Rows(ei3)(0) & ","
                                        Next
                                        sKeyVal = LastCharOff(sKeyVal)
                                    End If
                                Else
                                    Using mycmd As New NpgsqlCommand(slr, odbpg)
                                        sKeyVal = mycmd.ExecuteScalar().ToString
                                    End Using
                                End If
                            Else
                                Using mycmd As New NpgsqlCommand(sSQL, odbpg)
                                    mycmd.ExecuteNonQuery()
                                End Using
                            End If
                    End Select
            End Select
        Catch ex As Exception
            ' The error text carries dbSys, table, fields and values separated by §.
            exMsg = ErrExplain("ModLib ActionInsert", ex.Message, ex.StackTrace, dbSys & "§" & sTab & "§" & sFldSeq & "§" & sValSeq)
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            sErr = sErr & "Erreur dans ActionInsert : " & exMsg & " - " & ex.StackTrace
            ActionInsert = sErr
        End Try
    End Function

End Module
