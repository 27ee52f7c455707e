' These routines move PostgreSQL data between this program and remote hosts over SSH, and flag
' suspected duplicate observations. The first three build shell commands (pg_dump, wget, psql)
' with QuoteShellArg and run them through Renci.SshNet. They treat any text on standard error as a
' failure to report. They return accumulated error text instead of throwing, so "" means no stderr
' output and no exception. DetectSuspectDuplicates chains a query dump, a file sort and a
' deduplication pass, then writes the matches into SYS_MARQ either row by row or by one COPY bulk
' load. All of them read shared globals such as the VPS credentials, gPGDbConnect, dbMain and
' exMsg.
Imports System.IO
Imports System.Text
Imports System.Management
Imports System.Security.Cryptography
Imports ConversApi3
Imports Ionic.Zip
Imports System.Environment
Imports System.Web.Services
Imports System.Reflection
Imports ImageMagick
Imports Renci.SshNet
Imports Npgsql
Imports System.Data.SQLite
Imports System.Data.Common

Partial Module ModLib
    ''' <summary>
    ''' Builds a POSIX single-quoted shell word: each embedded quote becomes '\'' (close, escaped
    ''' quote, reopen), so O'Brien becomes 'O'\''Brien'. The remote shell then passes the value as
    ''' one literal argument with no expansion.
    ''' </summary>
    Private Function QuoteShellArg(ByVal sValue As String) As String
        Return "'" & Replace(sValue, "'", "'\''") & "'"
    End Function
    ''' <summary>
    ''' Dumps schema gPgSchema of database gPgDatabase as gzipped plain SQL on the VPS, then
    ''' downloads it to sPath. Returns the remote stderr text plus any exception explanation, or ""
    ''' on success.
    ''' </summary>
    Public Function GzBUPGSQLbaseWEB(ByRef sPath As String) As String
        Dim sSQL As String
        Dim sShDumpPath As String
        Dim sResult As String
        Dim sRecording As String
        Try
            GzBUPGSQLbaseWEB = ""
            sRecording = ""

            Dim sshconnectioninfo As New PasswordConnectionInfo(myVPSIP, imyVPSPort, myVPSLogin, myVPSPassword)
            Using sshcli As New SshClient(sshconnectioninfo)
                sshcli.Connect()

                ' The remote file name depends only on the database name, so each run for the same
                ' database overwrites the previous dump in /tmp.
                sShDumpPath = "/tmp/" & gPgDatabase & "_backupdump.gz"
                ' pg_dump runs as the postgres system user, and its output is piped through gzip
                ' on the remote side, so only the compressed file crosses the network.
                sSQL = "cd /tmp; sudo -u postgres pg_dump -Fp " & QuoteShellArg(gPgDatabase) & " -n " & QuoteShellArg(gPgSchema) & " | gzip > " & QuoteShellArg(sShDumpPath) & " "
                Using sshcmd As SshCommand = sshcli.CreateCommand(sSQL)
                    sshcmd.Execute()
                    ' Failure is detected only through text on the command's standard error
                    ' stream. The download below still runs when that text is not empty.
                    Dim sReader As New StreamReader(sshcmd.ExtendedOutputStream)
                    sResult = sReader.ReadToEnd
                    If sResult <> "" Then
                        MDIMsg("Erreur GzBUPGSQLbaseWEB : " & sResult, "")
                        sRecording = sRecording & sResult & vbCrLf
                    End If
                End Using
                sshcli.Disconnect()
            End Using

            ' Download du fichier via SFTP
            Using sftpcli As New SftpClient(myVPSIP, imyVPSPort, myVPSLogin, myVPSPassword)
                sftpcli.Connect()
                ' FileMode.Create truncates any existing local file at sPath before the SFTP
                ' transfer writes into it.
                Using sftpStream As New FileStream(sPath, FileMode.Create)
                    sftpcli.DownloadFile(sShDumpPath, sftpStream)
                End Using
                sftpcli.Disconnect()
            End Using

            GzBUPGSQLbaseWEB = sRecording
        Catch ex As Exception
            ' sRecording is set to "" before anything can throw, so the returned text always
            ' starts with any stderr already collected.
            exMsg = ErrExplain("ModLib GzBUPGSQLbaseWEB", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            GzBUPGSQLbaseWEB = sRecording & exMsg
        End Try
    End Function
    ''' <summary>
    ''' Dumps the serenarefe schema as plain SQL into a fixed /tmp file on the host described by
    ''' gPGDbConnect. The file stays on that host, and only error text is returned.
    ''' </summary>
    Public Function DumpPGSQLrefeWEB() As String
        Dim sCmd As String
        Dim sResult As String
        Dim sRecording As String
        Dim shostname As String = ""
        Dim sdbName As String = ""
        Dim susername As String = ""
        Dim spassword As String = ""
        Dim iport As Integer = 0
        Dim sPrivKey As String = ""
        Try
            DumpPGSQLrefeWEB = ""
            sRecording = ""
            ' DecodeSSHConnection fills the host, database, login, password and port through its
            ' ByRef arguments. Those values are then used for the password-based SSH login.
            DecodeSSHConnection(gPGDbConnect, shostname, sdbName, susername, spassword, iport, sPrivKey)
            Dim sshconnectioninfo As New PasswordConnectionInfo(shostname, iport, susername, spassword)
            Using sshcli As New SshClient(sshconnectioninfo)
                sshcli.Connect()

                sResult = "/tmp/T14_refedump.txt"
                ' sResult first holds the remote path and is then reused for the stderr text read
                ' below.
                sCmd = "cd /tmp; sudo -u postgres pg_dump -Fp " & QuoteShellArg(sdbName) & " -n serenarefe > " & QuoteShellArg(sResult) & " "
                Using sshcmd As SshCommand = sshcli.CreateCommand(sCmd)
                    sshcmd.Execute()
                    Dim sReader As New StreamReader(sshcmd.ExtendedOutputStream)
                    sResult = sReader.ReadToEnd
                    ' Trim ignores whitespace-only stderr, so only real text counts as an error.
                    If Trim(sResult) <> "" Then
                        sResult = "Erreur DumpPGSQLrefeWEB : " & sResult
                        MDIMsg(sResult, "")
                        sRecording = sRecording & sResult & vbCrLf
                    End If
                End Using
                sshcli.Disconnect()
            End Using
            DumpPGSQLrefeWEB = sRecording
        Catch ex As Exception
            exMsg = ErrExplain("ModLib DumpPGSQLrefeWEB", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            DumpPGSQLrefeWEB = sRecording & exMsg
        End Try
    End Function
    ''' <summary>
    ''' Empties sSchTable, then fetches the SQL file sDump from the web host's /util/ path into /tmp
    ''' and replays it with psql. The truncation is done first, so if the download or psql fails the
    ''' table is left empty.
    ''' </summary>
    Public Function RestorePGSQLtabWEB(ByVal sSchTable As String, sDump As String) As String
        Dim sCmd As String
        Dim sResult As String
        Dim sRecording As String
        Dim sOutDir As String = ""
        Dim spass As String
        Dim sDBName As String
        Dim sUserName As String
        Dim sdbConnection As String
        Try
            RestorePGSQLtabWEB = ""
            sRecording = ""
            sdbConnection = dbMain
            ' Table names ending in TAXO or TDAT, matched case-insensitively, are truncated
            ' through the PGSQLWEBTAXO connection; all others use dbMain. For example,
            ' "public.ref_taxo" becomes REF_TAXO after UCase and matches "*TAXO".
            If UCase(sSchTable) Like "*TAXO" Or UCase(sSchTable) Like "*TDAT" Then
                sdbConnection = "PGSQLWEBTAXO"
            End If
            sResult = "TRUNCATE TABLE " & sSchTable & ";" & Chr(165)
            sResult = ActionMultipleNonQuery(sdbConnection, sResult, True)
            ' The psql role is the User Id value read from gPGDbConnect, which is separate from
            ' the SSH login decoded next.
            sUserName = TagParsing(gPGDbConnect, "User Id=", ";", 1, 0, False, 0)
            Dim sshconnectioninfo As PasswordConnectionInfo
            spass = ""
            sDBName = ""
            Dim sshub As String = ""
            sOutDir = ""
            Dim iport As Integer = 0
            Dim sPrivKey As String = ""
            DecodeSSHConnection(gPGDbConnect, sshub, sDBName, sOutDir, spass, iport, sPrivKey)
            ' sOutDir receives the SSH login name from DecodeSSHConnection. That same name is used
            ' below as the sudo user for wget and psql.
            sshconnectioninfo = New PasswordConnectionInfo(sshub, iport, sOutDir, spass)
            Using sshcli As New SshClient(sshconnectioninfo)
                sshcli.Connect()
                ' The dump is downloaded over HTTP from the same host name used for SSH, so sDump
                ' must already be published there under /util/.
                sResult = "cd /tmp; sudo -u " & QuoteShellArg(sOutDir) & " wget -O " & QuoteShellArg("/tmp/" & sDump) & " " & QuoteShellArg("http://" & sshub & "/util/" & sDump)
                Using sshcmd As SshCommand = sshcli.CreateCommand(sResult)
                    sshcmd.Execute()
                    Dim sReader As New StreamReader(sshcmd.ExtendedOutputStream)
                    sCmd = sReader.ReadToEnd
                    If Trim(sCmd) <> "" Then
                        sCmd = "Erreur RestorePGSQLtabWEB_2 : " & sCmd
                    End If
                End Using
                ' The -w flag makes psql fail rather than prompt, so the role must authenticate
                ' without a password prompt. Any stderr from the replay is recorded as
                ' RestorePGSQLtabWEB_1.
                sResult = "cd /tmp; sudo -u " & QuoteShellArg(sOutDir) & " psql -U " & QuoteShellArg(sUserName) & " -d " & QuoteShellArg(sDBName) & " -w -f  " & QuoteShellArg("/tmp/" & sDump)
                Using sshcmd As SshCommand = sshcli.CreateCommand(sResult)
                    sshcmd.Execute()
                    Dim sReader As New StreamReader(sshcmd.ExtendedOutputStream)
                    sCmd = sReader.ReadToEnd
                    If Trim(sCmd) <> "" Then
                        sCmd = "Erreur RestorePGSQLtabWEB_1 : " & sCmd
                        MDIMsg(sCmd, "")
                        sRecording = sRecording & sCmd & vbCrLf
                    End If
                End Using
                sshcli.Disconnect()
            End Using
            RestorePGSQLtabWEB = sRecording
        Catch ex As Exception
            exMsg = ErrExplain("ModLib RestorePGSQLtabWEB", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            RestorePGSQLtabWEB = sRecording & exMsg
        End Try
    End Function
    ''' <summary>
    ''' Marks observations that share the same composite key as suspected duplicates in SYS_MARQ for
    ''' the current user. Returns "" on success and "ERREUR" on an exception or a failed bulk load.
    ''' </summary>
    Public Function DetectSuspectDuplicates(ByVal sFromClause As String, ByVal sWhereClause As String) As String
        Dim iFound, iKept As Integer
        Dim sTmp As String
        Dim sKey As String
        Dim sMarqFile As String
        Dim sLine As String
        Dim sRes As String
        Dim sSQL As String
        Dim sObseId As String
        Dim bHeader As Boolean = True
        MDIMsg("Préparation de la recherche de doublons suspectés", "")
        Try
            DetectSuspectDuplicates = ""
            ' Resets the shared progress counter ipcent before the long dump, sort and dedupe
            ' sequence.
            ipcent = 0
            sKey = ""
            ' Builds one SQL expression per row that joins the comparison fields with "_" and cuts
            ' the result to 192 characters. Rows whose keys are equal are treated as suspected
            ' duplicates. Only the three listed dbMain values produce a key.
            Select Case dbMain
                Case "JETMDB"
                    ' Val(x & '') turns a Null id into 0, and Mid limits date, time, place and
                    ' coordinates to fixed slices. Values that differ only beyond those slices
                    ' therefore give the same key.
                    sKey = sKey & "Mid((Val(OBSE_TAXO_ID & '') & '_' & Val(OBSE_SITE_ID & '') & '_' & OBSE_NOMBRE & '_' & Mid(OBSE_DATE, 1, 15) & '_' & "
                    sKey = sKey & "Mid(OBSE_TIME, 1, 12) & '_'  & Val(OBSE_OBSV_ID & '') & '_'  & Mid(OBSE_PLACE, 1, 6) & '_' & "
                    sKey = sKey & "Mid(OBSE_LAT, 3, 10) & '_'  & Mid(OBSE_LON, 3, 10) & '_'  & OBSE_CAR & '_' & "
                    sKey = sKey & "Val(OBSE_PCOLE_CHOI_ID & '') & '_'  & Val(OBSE_COMP_CHOI_ID & '') & '_'  & "
                    sKey = sKey & "Val(OBSE_TAXOREF & '') & '_' & "
                    sKey = sKey & "Val(OBSE_HABI_ID & '') & '_' & Val(OBSE_STADE_CHOI_ID & '') & '_' & Val(OBSE_CONTACT_CHOI_ID & '') & '_' & "
                    sKey = sKey & "Val(OBSE_ABOND_CHOI_ID & '')), 1, 192) "
                Case "PGSQLLOC", "PGSQLWEB"
                    ' coalesce plays the role Val(x & '') has on Jet: a NULL id becomes '0' and
                    ' NULL text becomes ''. Without it, one NULL field would make the whole
                    ' concatenation NULL.
                    sKey = sKey & "substring((coalesce(OBSE_TAXO_ID,'0') || '_' || coalesce(OBSE_SITE_ID,'0') || '_' || coalesce(OBSE_NOMBRE,'') || '_' || coalesce(substring(OBSE_DATE from 1 for 15),'') || '_' || "
                    sKey = sKey & "coalesce(substring(OBSE_TIME from 1 for 12),'') || '_'  || coalesce(OBSE_OBSV_ID,'0') || '_'  || coalesce(substring(OBSE_PLACE from 1 for 6),'') || '_' || "
                    sKey = sKey & "coalesce(substring(OBSE_LAT from 3 for 10),'') || '_'  || coalesce(substring(OBSE_LON from 3 for 10),'') || '_'  || coalesce(OBSE_CAR,'') || '_' || "
                    sKey = sKey & "coalesce(OBSE_PCOLE_CHOI_ID,'0') || '_'  || coalesce(OBSE_COMP_CHOI_ID,'0') || '_'  || "
                    sKey = sKey & "coalesce(OBSE_TAXOREF,'0') || '_' || "
                    sKey = sKey & "coalesce(OBSE_HABI_ID,'0') || '_' || coalesce(OBSE_STADE_CHOI_ID,'0') || '_' || coalesce(OBSE_CONTACT_CHOI_ID,'0') || '_' || "
                    sKey = sKey & "coalesce(OBSE_ABOND_CHOI_ID,'0')) from 1 for 192) "
            End Select
            If sWhereClause = "" Then
                sTmp = ""
            Else
                sTmp = " WHERE " & sWhereClause
            End If
            ' Each output row is OBSE_ID followed by its key. The optional WHERE clause limits
            ' which observations are compared.
            sSQL = "SELECT OBSE_ID, " & sKey & " FROM " & sFromClause & sTmp
            sRes = DumpQueryToFileSpecialOBSE(sSQL, "temp$obsedump.txt", "OBSE", "", bHeader)
            ' Sorting puts rows with identical keys next to each other, which Deduplicate relies
            ' on. Deduplicate returns the duplicate count in iFound and the count left after
            ' deduplication in iKept, both ByRef.
            sRes = SortTextFile(appUserFolder & "temp$obsedump.txt", appUserFolder & "temp$obsesorted.txt", False)
            MDIMsg("Déduplication des doublons suspectés", "")
            sRes = Deduplicate(appUserFolder & "temp$obsesorted.txt", appUserFolder & "temp$obsedupfld.txt", iFound, iKept)
            If iFound > 0 Then
                MDIMsg("Marquage des doublons suspectés", "")
                ' Removes this user's earlier OBSE marks first, so SYS_MARQ holds only this run's
                ' results.
                sRes = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", "M_USR = " & SON(myUserID, False) & " AND M_TAB = 'OBSE'", True)
                Dim sr As New StreamReader(appUserFolder & "temp$obsedupfld.txt", Encoding.GetEncoding("iso-8859-1"))
                sMarqFile = BackSlashed(appUserFolder) & "sys_marq.txt"
                Dim sw As New StreamWriter(sMarqFile, False, Encoding.GetEncoding("iso-8859-1"))
                Do While sr.Peek() > -1
                    sLine = sr.ReadLine
                    ' Fields in the deduplicated file are separated by "ª": field 0 is OBSE_ID and
                    ' field 1 is the key.
                    Dim sFields() As String = Split(sLine, "ª")
                    ' Val normalises the id to digits only; for example " 0042" becomes "42", and
                    ' non-numeric text becomes "0".
                    sObseId = Val(sFields(0)).ToString
                    Select Case dbMain
                        Case "JETMDB", "PGSQLLOC"
                            ' Jet and local PostgreSQL get one INSERT per row. PGSQLWEB rows go to an ISO-8859-1 file
                            ' that is bulk-loaded by COPY after the loop.
                            sTmp = SON(myUserID, False) & ACF(SON("OBSE", False)) & ACF(SON("><", False)) & ACF(sObseId) & ACF("0") & ACF(SON(sFields(1), False))
                            sRes = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & sTmp & ")", "", True)
                        Case "PGSQLWEB"
                            sw.WriteLine(myUserID & ATF("OBSE") & ATF("><") & ATF(sObseId) & ATF("0") & ATF(sFields(1)))
                    End Select
                Loop
                sr.Close()
                sw.Close()
                If dbMain = "PGSQLWEB" Then
                    ' The text of databasePath is passed as the first argument to
                    ' ServiceInsertByCopy, and sys_marq.txt is loaded into the schema's sys_marq
                    ' table.
                    sTmp = My.Computer.FileSystem.ReadAllText(databasePath, Encoding.UTF8)
                    sRes = ServiceInsertByCopy(sTmp, gPgSchema & ".sys_marq", sMarqFile, "")
                    ' A COPY failure sets the result to "ERREUR", but the count messages below are
                    ' still shown.
                    If sRes <> "" Then exMsg = ErrExplain("ModLib DetectSuspectDuplicates", "ERREUR ServiceInsertByCopy - " & sRes, "Notrace", "") : DetectSuspectDuplicates = "ERREUR"
                End If
                MDIMsg("Extraction des doublons suspectés", "")
                ' Runs only when at least one duplicate was found and marked.
                fOBSE.Initialize()
            End If
            MDIMsg("Suppression des fichiers temporaires", "")
            If iFound = 0 Then
                MDIMsg("AUCUN doublon suspecté n'a été détecté", "")
            Else
                MDIMsg(iFound.ToString & " doublons suspectés (" & iKept.ToString & " après déduplication) ont été détectés (voir vue en tableau)", "")
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib DetectSuspectDuplicates", ex.Message, ex.StackTrace, "")
            DetectSuspectDuplicates = "ERREUR"
        End Try
    End Function

End Module
