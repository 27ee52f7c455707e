' Copies one table's rows from the local database into a remote PostgreSQL server and then
' realigns its ID sequences. MDBToPGCOPYTable exports the rows to a tab-separated text file, gzips
' it, uploads it by SFTP, and runs psql over SSH: either as a server-side COPY from the uploaded
' file, or by feeding psql a generated script that holds COPY FROM stdin. Text from the remote
' commands' error streams is gathered into the returned string. MDBToPGFINALTable repeats only the
' sequence step through the shared Npgsql connection odbpg, and ActionRestoreDataTable reloads one
' table into module-level tables and views. Each function returns an empty string on success and
' an error message otherwise.
Imports System.IO
Imports System.Text
Imports Npgsql
Imports Renci.SshNet

Partial Module ModLib

#Region "Maj de la base via serveur interne via FTP"
  ''' <summary>
  ''' Returns "" on success. Otherwise it returns a message holding any stderr text from psql or
  ''' gunzip, or the export error, or the exception text. The target database and schema come from
  ''' the connection string in fMDI.TxtConn, except for three tables that switch both.
  ''' </summary>
  Public Function MDBToPGCOPYTable(ByVal sTab As String) As String
    ' Fonction FONCTIONNELLE semble t il !
    ' Exemple pour la table SITE
    ' Copy le fichier tempo. SITE.txt sur le serveur à un endroit accessible en lecture
    ' Se connecter au srv via SSH
    ' Se connecter à la base zentadex 
    ' Delete from public.site
    ' COPY public.site (liste de champs) FROM '....chemin de SITE.txt'

    Dim strRes As String = ""
    Dim strError As String = ""
    Dim nbRec As Integer
    Dim nDeb As Integer

    Dim gdtFields As New DataTable

    Dim gstrAllFields As String
    Dim gsTempFile As String   ' = "temp_TAbLe.txt" 
    Dim gsDumpFile As String    ' = dump (juste la table dans un fichier séparé pur import final copy

    Dim sConnect As String
    Dim sUser As String
    Dim sBase As String
    Dim sSchema As String

    Dim sServerAddress As String
    Dim sServerLogin As String
    Dim sServerPass As String
    Dim lServerPort As Integer
    Dim sServerWorkFolder As String
    Dim sPgBase As String

    Dim sCopyReturn As String
    Dim sCmd As String
    Dim sPgLine As String
    Dim sCopyInLine As String
    Dim sCopyOutLine As String
    Dim sLocalFile As String
    Dim sline As String
    Dim sMsg As String
    Dim fw As StreamWriter

    Try
        sConnect = fMDI.TxtConn.Text
        ' This also overwrites the shared gPgSchema, which ActionRestoreDataTable later reuses
        ' when it reopens the connection.
        gPgSchema = TagParsing(sConnect, "Schema=", ";", 1, nDeb, False, 0)
        sUser = TagParsing(sConnect, "User Id=", ";", 1, nDeb, False, 0)
        sBase = dbMain
        sSchema = gPgSchema
        ' The three listed tables live in the dbTaxo database under a fixed schema, so their
        ' export source and COPY target both change.
        If IsAmong(sTab, "RNF_TAXO,RNF_TDAT,RNF_POLY") Then
            sBase = dbTaxo
            sSchema = "serenarefe"
        End If
        ActionMakeDataTable(sBase, gdtFields, "*", sTab, "", "", 1)
        ' The column list is used both for the export and for the COPY column list, so its order
        ' decides which text column feeds which table column.
        gstrAllFields = ListOfColumns(gdtFields)

        MouseWait()

        sServerAddress = ""
        sPgBase = ""
        sServerLogin = ""
        sServerPass = ""
        lServerPort = 0
        ' DecodeSSHConnection fills the server address, remote database name, login, password,
        ' port and work folder by reference from the same connection string.
        DecodeSSHConnection(sConnect, sServerAddress, sPgBase, sServerLogin, sServerPass, lServerPort, sServerWorkFolder)
        ' Names carry the remote database and the table. For example, database geo and table
        ' RNF_SITE give temp_geo-RNF_SITE.txt and dump_geo-RNF_SITE.txt.
        gsTempFile = "temp_" & sPgBase & "-" & sTab & ".txt"
        gsDumpFile = "dump_" & sPgBase & "-" & sTab & ".txt"

        ' One fixed server takes the server-side COPY path. Its export writes NULLs as the µ
        ' marker, which must stay identical to the WITH NULL AS 'µ' clause further down.
        If sServerAddress = "203.0.113.10" Then
            sCopyReturn = ExportDataReadertoFile(sTab, gstrAllFields, vbTab, False, appUserFolder & gsTempFile, nbRec, False, True, "µ")
            If sCopyReturn = "" Then
                ' The upload opens the file name plus ".gz", so this relies on CompressGZip
                ' writing the compressed copy next to the original.
                CompressGZip(appUserFolder & gsTempFile)
                MDIMsg("Table " & sTab & " exportée", "")

                ' Copie du fichier sur le serveur
                Using sftp As New SftpClient(sServerAddress, lServerPort, sServerLogin, sServerPass)
                    sftp.Connect()
                    Using fs As New FileStream(appUserFolder & gsTempFile & ".gz", FileMode.Open)
                        sftp.UploadFile(fs, sServerWorkFolder & "/util/" & gsTempFile & ".gz")
                    End Using
                    sftp.Disconnect()
                End Using
                MDIMsg("Table " & sTab & " téléchargée sur le serveur de Zentadex", "")

                ' Se connecter au srv via SSH
                Using connInfo As New PasswordConnectionInfo(sServerAddress, lServerPort, sServerLogin, sServerPass)
                    Using sshCli As New SshClient(connInfo)
                        sshCli.Connect()
                        ' Deleting any earlier unzipped copy first stops gunzip from halting on an
                        ' existing output file. The export from the previous run is then replaced.
                        sCmd = "rm -f " & sServerWorkFolder & "/util/" & gsTempFile & "; gunzip " & sServerWorkFolder & "/util/" & gsTempFile & ".gz"
                        Using sshCmd As SshCommand = sshCli.CreateCommand(sCmd)
                            sshCmd.Execute()
                        End Using

                        ' DELETE and COPY run in one psql -c call. COPY FROM a file path is read
                        ' by the server process, so the work folder's util directory must be
                        ' readable by the postgres account.
                        sPgLine = "DELETE FROM " & sSchema & "." & sTab & "; COPY " & sSchema & "." & sTab & " (" & gstrAllFields & ") FROM '" & sServerWorkFolder & "/util/" & gsTempFile & "' WITH NULL AS 'µ';"
                        sCmd = "cd /tmp; sudo -u postgres psql -d " & sPgBase & " -c """ & sPgLine & """ "
                        Using sshCmd As SshCommand = sshCli.CreateCommand(sCmd)
                            sshCmd.Execute()
                            ' Only stderr is read. Any text there, including notices, is treated
                            ' as an error, while stdout such as the COPY row count is ignored.
                            Dim sshReader As New StreamReader(sshCmd.ExtendedOutputStream)
                            sPgLine = Trim(sshReader.ReadToEnd())
                            If sPgLine <> "" Then
                                strError = strError & sPgLine & vbCrLf
                                MDIMsg(sPgLine, "")
                            End If
                        End Using
                        sshCli.Disconnect()
                    End Using
                End Using
            Else
                MsgBox("Erreur fatale MDBToPGCOPYTable pour " & sTab & " : " & sCopyReturn, MsgBoxStyle.Exclamation, "ERREUR")
                ' Exit Try skips the sequence step and the final MouseBack. exMsg here still holds
                ' whatever an earlier failure left in it.
                strRes = "Erreur fatale MDBToPGCOPYTable pour " & sTab & " : " & strError & exMsg
                Exit Try
            End If
        Else
            ' For other servers NULLs are written as \N, the default null marker of COPY text
            ' format, which the dump's plain COPY FROM stdin expects.
            sCopyReturn = ExportDataReadertoFile(sTab, gstrAllFields, vbTab, False, appUserFolder & gsTempFile, nbRec, False, True, "\N")
            If sCopyReturn = "" Then
                ' Constitution du fichier dump
                sLocalFile = tempFolder & gsDumpFile
                ' The writer below opens in append mode, so an old dump must be removed first or
                ' the new script would be appended to it.
                TryToKill(sLocalFile)
                fw = New StreamWriter(sLocalFile, True, Encoding.UTF8)
                ' The SET lines follow the header style of a pg_dump script. search_path points at
                ' the target schema, so the unqualified table name in COPY resolves there.
                sCopyInLine = "SET statement_timeout = 0;" & vbCrLf & "SET client_encoding = 'UTF8';" & vbCrLf & "SET standard_conforming_strings = on;" & vbCrLf & "SET check_function_bodies = false;" & vbCrLf & "SET client_min_messages = warning;" & vbCrLf & "SET search_path = " & sSchema & ", pg_catalog;" & vbCrLf
                ' Unquoted identifiers fold to lowercase in PostgreSQL anyway, so lowercasing only
                ' keeps the script's text consistent.
                sCopyInLine = sCopyInLine & "COPY " & LCase(sTab) & " (" & LCase(gstrAllFields) & ") FROM stdin;" & vbCrLf
                ' A line holding only \. ends the inline COPY data in psql.
                sCopyOutLine = "\." & vbCrLf
                fw.Write(sCopyInLine)
                Using sr As New StreamReader(appUserFolder & gsTempFile, Encoding.UTF8)
                    ' The lines are copied unchanged except that each is ended with CRLF.
                    Do While sr.Peek() > -1
                        sline = sr.ReadLine()
                        fw.Write(sline & vbCrLf)
                    Loop
                End Using
                fw.Write(sCopyOutLine)
                fw.Close()
                CompressGZip(tempFolder & gsDumpFile)
                MDIMsg("Dump " & sTab & " exporté", "")

                ' Copie du fichier sur le serveur
                Using sftp As New SftpClient(sServerAddress, lServerPort, sServerLogin, sServerPass)
                    sftp.Connect()
                    Using fs As New FileStream(tempFolder & gsDumpFile & ".gz", FileMode.Open)
                        ' This path uploads to /tmp rather than to the decoded work folder, and
                        ' the later commands read from /tmp.
                        sftp.UploadFile(fs, "/tmp/" & gsDumpFile & ".gz")
                    End Using
                    sftp.Disconnect()
                End Using
                MDIMsg("Dump " & sTab & " téléchargé sur serveur privé", "")

                ' Se connecter au srv via SSH
                Using connInfo As New PasswordConnectionInfo(sServerAddress, lServerPort, sServerLogin, sServerPass)
                    Using sshCli As New SshClient(connInfo)
                        sshCli.Connect()
                        ' gunzip -c writes to stdout, so the shell redirect overwrites any earlier
                        ' dump and the .gz is kept.
                        sCmd = "cat /tmp/" & gsDumpFile & ".gz | gunzip -c - > /tmp/" & gsDumpFile
                        Using sshCmd As SshCommand = sshCli.CreateCommand(sCmd)
                            sshCmd.Execute()
                            Dim sshReader As New StreamReader(sshCmd.ExtendedOutputStream)
                            sPgLine = Trim(sshReader.ReadToEnd())
                            If sPgLine <> "" Then
                                strError = strError & sPgLine & vbCrLf
                                MDIMsg(sPgLine, "")
                            End If
                        End Using

                        ' The dump only inserts rows, so the table is emptied in a separate psql
                        ' call first. If the load then fails, the table stays empty.
                        sPgLine = "DELETE FROM " & sSchema & "." & sTab & ";"
                        sCmd = "cd /tmp; sudo -u postgres psql -d " & sPgBase & " -c """ & sPgLine & """ "
                        Using sshCmd As SshCommand = sshCli.CreateCommand(sCmd)
                            sshCmd.Execute()
                            Dim sshReader As New StreamReader(sshCmd.ExtendedOutputStream)
                            sPgLine = Trim(sshReader.ReadToEnd())
                            If sPgLine <> "" Then
                                strError = strError & sPgLine & vbCrLf
                                MDIMsg(sPgLine, "")
                            End If
                        End Using

                        ' psql runs the whole dump script from its standard input, so the SET
                        ' lines and the COPY block run in one session.
                        sCmd = "cd /tmp; sudo -u postgres psql -d " & sPgBase & " < /tmp/" & gsDumpFile
                        Using sshCmd As SshCommand = sshCli.CreateCommand(sCmd)
                            sshCmd.Execute()
                            Dim sshReader As New StreamReader(sshCmd.ExtendedOutputStream)
                            sPgLine = Trim(sshReader.ReadToEnd())
                            If sPgLine <> "" Then
                                strError = strError & sPgLine & vbCrLf
                                MDIMsg(sPgLine, "")
                            End If
                        End Using
                        sshCli.Disconnect()
                    End Using
                End Using
            Else
                MsgBox("Erreur fatale MDBToPGCOPYTable pour " & sTab & " : " & sCopyReturn, MsgBoxStyle.Exclamation, "ERREUR")
                strRes = "Erreur fatale MDBToPGCOPYTable pour " & sTab & " : " & strError & exMsg
                Exit Try
            End If
        End If

        ' French singular is used for 0 and 1 records, plural from 2 up.
        If nbRec < 2 Then
            sMsg = " enregistrement copié"
        Else
            sMsg = " enregistrements copiés"
        End If
        MDIMsg("Table " & sTab & " : " & nbRec.ToString() & sMsg, "")
        System.Threading.Thread.Sleep(2000)

        sCmd = ""
        ' Sequences are reset to the highest copied ID so that later inserts do not collide. For
        ' example, if the maximum SITE_ID is 250, the next nextval('siteseq') gives 251. Other
        ' tables skip this step.
        Select Case sTab
            Case "RNF_CHOI"   ' Réaligner la séquence sur l'ID
                sCmd = "SELECT SETVAL('choiseq', (SELECT MAX(CHOI_ID) FROM RNF_CHOI));"
            Case "RNF_OBSE"   ' Réaligner la séquence sur l'ID
                sCmd = "SELECT SETVAL('obseseq', (SELECT MAX(OBSE_ID) FROM RNF_OBSE));"
            Case "RNF_RELV"   ' Réaligner la séquence sur l'ID
                sCmd = "SELECT SETVAL('relvseq', (SELECT MAX(RELV_ID) FROM RNF_RELV));"
            Case "RNF_SITE"   ' Réaligner la séquence sur l'ID
                sCmd = "SELECT SETVAL('siteseq', (SELECT MAX(SITE_ID) FROM RNF_SITE));"
            Case "RNF_SRCE"   ' Réaligner la séquence sur l'ID
                sCmd = "SELECT SETVAL('srceseq', (SELECT MAX(SRCE_ID) FROM RNF_SRCE));"
        End Select
        If sCmd <> "" Then
            ' This runs on the shared odbpg connection, not inside the psql session. gPgOpenString
            ' is prefixed, and the schema name has its quotes doubled, before SET SCHEMA points
            ' later unqualified names at the target schema.
            Using cmd As New NpgsqlCommand(gPgOpenString & " SET SCHEMA '" & Replace(sSchema, "'", "''") & "';", odbpg)
                cmd.ExecuteNonQuery()
            End Using

            Using cmd As New NpgsqlCommand(sCmd, odbpg)
                cmd.ExecuteNonQuery()
            End Using
        End If

        MouseBack()

        strRes = ""
        ' Any stderr text makes the result non-empty even when the copy itself succeeded.
        If Trim(strError) <> "" Then strRes = "Erreur MDBToPGCOPYTable pour " & sTab & " : " & strError

    Catch ex As Exception
        exMsg = ErrExplain("ModLib MDBToPGCOPYTable", ex.Message, ex.StackTrace, "")
        If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
        ' exMsg is shared module state, so callers may read it after this function returns.
        strRes = "Erreur fatale MDBToPGCOPYTable pour " & sTab & " : " & strError & exMsg
    End Try

    Return strRes
  End Function

#End Region

#Region "Création des tables finales"

    ''' <summary>
    ''' Runs only the sequence realignment step of MDBToPGCOPYTable, for the same five tables, and
    ''' returns "" for any other table. On an exception it returns the explained error followed by
    ''' the stack trace.
    ''' </summary>
    Public Function MDBToPGFINALTable(ByVal sTab As String) As String
    '
    ' Valide seulement pour les champs séquences 
        Dim sCheck As String
        Dim nDeb As Integer
        Dim sBase As String
        Dim sSchema As String

        Try
            ' Assigning to the function name sets the default result, and any exception later
            ' replaces it.
            MDBToPGFINALTable = ""
            Dim sConnect As String = fMDI.TxtConn.Text
            gPgSchema = TagParsing(sConnect, "Schema=", ";", 1, nDeb, False, 0)
            sBase = dbMain
            sSchema = gPgSchema
        If IsAmong(sTab, "RNF_TAXO,RNF_TDAT,RNF_POLY") Then
            sBase = dbTaxo
            sSchema = "serenarefe"
        End If

        MouseWait()

        sCheck = ""
        Select Case sTab
            Case "RNF_CHOI"   ' Réaligner la séquence sur l'ID dans le cas d'une insertiopn d'enregistrement par la V2
                sCheck = "SELECT SETVAL('choiseq', (SELECT MAX(CHOI_ID) FROM RNF_CHOI));"
            Case "RNF_OBSE"   ' Réaligner la séquence sur l'ID dans le cas d'une insertiopn d'enregistrement par la V2
                sCheck = "SELECT SETVAL('obseseq', (SELECT MAX(OBSE_ID) FROM RNF_OBSE));"
            Case "RNF_RELV"   ' Réaligner la séquence sur l'ID dans le cas d'une insertiopn d'enregistrement par la V2
                sCheck = "SELECT SETVAL('relvseq', (SELECT MAX(RELV_ID) FROM RNF_RELV));"
            Case "RNF_SITE"   ' Réaligner la séquence sur l'ID dans le cas d'une insertiopn d'enregistrement par la V2
                sCheck = "SELECT SETVAL('siteseq', (SELECT MAX(SITE_ID) FROM RNF_SITE));"
            Case "RNF_SRCE"   ' Réaligner la séquence sur l'ID dans le cas d'une insertiopn d'enregistrement par la V2
                sCheck = "SELECT SETVAL('srceseq', (SELECT MAX(SRCE_ID) FROM RNF_SRCE));"

        End Select
        ' SET SCHEMA runs first so that the unqualified table and sequence names resolve in the
        ' schema chosen above.
        If sCheck <> "" Then

            Using cmd As New NpgsqlCommand(gPgOpenString & " SET SCHEMA '" & Replace(sSchema, "'", "''") & "';", odbpg)
                    cmd.ExecuteNonQuery()
                End Using

            Using cmd As New NpgsqlCommand(sCheck, odbpg)
                    cmd.ExecuteNonQuery()
                End Using

            End If

        MouseBack()

    Catch ex As Exception
            exMsg = ErrExplain("ModLib MDBToPGFINALTable", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace

        ' In debug mode the stack trace shows up twice, once inside exMsg and once appended here.
        MDBToPGFINALTable = "Erreur dans MDBToPGFINALTable : " & exMsg & vbCrLf & ex.StackTrace
    End Try

End Function

    ''' <summary>
    ''' Loads the ID column set of RNF_ plus sTabRad through ActionMakeDataTable and publishes it in
    ''' the module-level table and view for CHOI, SITE or HABI. For any other value the data is
    ''' loaded and then dropped.
    ''' </summary>
    Public Function ActionRestoreDataTable(ByRef sTabRad As String, ByRef sColSeq As String) As String
    ' Récupérer les données du champ séquence validées de la table de données pour éviter les redondances

        Dim oDtSeq As New DataTable     ' Datatable des données issue de la table rad_pk.zentadex
        Dim oDtSeqFinale As New DataTable       ' Datatable des données déja en table de production
        Dim olistSeq As New DataTable   ' Datatable des seules colonnes d'identifiant

        Dim sfile As String
        Dim lReturn As String
        Dim sec As String

        sec = ""
        Try

            ' Relancer le serveur si il y a suceptibilité d'avoir eu un deconnexion sur Ubuntu
            If dbMain = "PGSQLLOC" Or dbMain = "PGSQLWEB" Then ReOpenNpgsql(gPgSchema)


            ' The connection is reopened first on the given schema, chosen from dbMain, because an
            ' earlier disconnection may have closed it.
            If dbMain = "PGSQLLOCTAXO" Or dbMain = "PGSQLWEBTAXO" Then ReOpenNpgsql("serenarefe")

            ' The result defaults to "". Only the Catch block sets a message.
            ActionRestoreDataTable = ""

            ' Constitution du nom de fichier où seront récupérés les nouveaux ID 
            sfile = appUserFolder & "CoreAll" & sTabRad & "Buffer" & baseID & ".txt"

            ' on le met sans champs geom ...
            lReturn = ActionMakeDataTable(dbMain, oDtSeq, sColSeq, "RNF_" & sTabRad, "", sTabRad & "_ID", 0, False, True)

            Select Case sTabRad
                Case "CHOI"
                    tAllChoi = oDtSeq

                    ' The CHOI view hides rows whose CHOI_CACH is 'x'. It keeps rows where the
                    ' field is NULL, because the explicit IS NULL test covers what the inequality
                    ' alone would drop. Rows are sorted by CHOI_ID.
                    dAllChoi = New DataView(tAllChoi, "(CHOI_CACH IS NULL OR CHOI_CACH <> 'x') ", "CHOI_ID", DataViewRowState.CurrentRows)

                Case "SITE"
                    tAllSite = oDtSeq

                    ' SITE and HABI views keep every current row and are only sorted by their ID.
                    dAllSite = New DataView(tAllSite, "", "SITE_ID", DataViewRowState.CurrentRows)
                Case "HABI"
                    tAllHabi = oDtSeq
                    dAllHabi = New DataView(tAllHabi, "", "HABI_ID", DataViewRowState.CurrentRows)

            End Select

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ActionRestoreDataTable", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - #" & sec & "# " & ex.StackTrace
            ActionRestoreDataTable = "Erreur dans ActionRestoreDataTable : " & exMsg & vbCrLf & ex.StackTrace
        End Try

    End Function



#End Region

End Module
