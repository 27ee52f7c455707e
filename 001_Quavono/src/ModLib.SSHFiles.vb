' Moves data and files between this application and remote servers. One group of methods copies
' tables into PostgreSQL. It reads the connection text in fMDI.TxtConn to get an Npgsql connection
' string and a schema, opens the shared odbpg connection, and sets the schema. It then runs either
' a table-creation script or a per-table copy or final step. The other group wraps SSH.NET: each
' helper gets host, port, login and password from DecodeSSHConnection, from the myVPS settings or
' from fixed values, opens its own client for one operation and then disconnects. Most helpers
' return an empty string on success and an ErrExplain-based error text on failure, so callers test
' the result instead of catching exceptions.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.IO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Net.Mail
Imports System.Runtime.InteropServices
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Imaging
Imports ImageMagick
Imports System.DirectoryServices.AccountManagement
Imports LidorSystems.IntegralUI.Lists
Imports Microsoft.Win32
Imports System.ServiceProcess
Imports Renci.SshNet
Imports Renci.SshNet.Common
Imports Renci.SshNet.Sftp
Imports System.Management
Imports System.Reflection
Imports ExcelDataReader
Imports System.Text
Imports System.Security.Cryptography
Imports C1.C1Excel
Imports System.Data.SQLite
Imports System.Threading.Thread
Imports System.Data.Common
Imports Npgsql
Imports C1.Win.C1List
Imports EO.WebBrowser


Partial Module ModLib

    ''' <summary>
    ''' Runs one SQL script file against PostgreSQL. sScript chooses the file: "TOUT" or "REF" pick
    ''' a file in appUserFolder. Any other value, or a missing file, leaves sSQL empty, so no SQL
    ''' runs, yet odbpg is still closed and the completion message is still shown.
    ''' </summary>
    Public Sub MDBToPGCreateTables(ByVal sScript As String)
        Dim iPos As Integer
        Try
            Dim connstr As String
            Dim sSQL As String = ""
            If sScript = "TOUT" Then
                Dim sFile As String = appUserFolder & "CoreInit_WOL_POSTGRESQL_TOUT.txt"
                If File.Exists(sFile) Then
                    sSQL = My.Computer.FileSystem.ReadAllText(sFile, System.Text.Encoding.UTF8)
                End If
            End If
            If sScript = "REF" Then
                Dim sFile As String = appUserFolder & "CoreInit_WOL_POSTGRESQL_REF.txt"
                If File.Exists(sFile) Then
                    sSQL = My.Computer.FileSystem.ReadAllText(sFile, System.Text.Encoding.UTF8)
                End If
            End If
            ' An empty connection text, or a non-empty reply from OdbpgOpen, ends the Sub
            ' silently, with no message box and without reaching the Close below.
            If sSQL <> "" Then
                connstr = fMDI.TxtConn.Text
                If connstr = "" Then Exit Sub
                ' The connection text holds several parts joined by "§", and only the first part
                ' is given to Npgsql. The schema is read separately from the whole text with
                ' TagParsing, using the "Schema=" and ";" markers.
                Dim pgDBParamArray() As String = Split(connstr, "§")

                gPgSchema = TagParsing(connstr, "Schema=", ";", 1, iPos, False, 0)

                odbpg.ConnectionString = pgDBParamArray(0)
                Dim sRet As String = OdbpgOpen()
                If sRet <> "" Then
                    Exit Sub
                End If
                ' Single quotes in the schema name are doubled so that the name stays one SQL
                ' string literal. For example, O'Brien becomes 'O''Brien'. This command must run
                ' before the script so that unqualified table names in the script resolve to that
                ' schema.
                Using PGcmd As NpgsqlCommand = New NpgsqlCommand(gPgOpenString & " SET SCHEMA '" & Replace(gPgSchema, "'", "''") & "';", odbpg)
                    PGcmd.ExecuteNonQuery()
                End Using

                ' Every quoted 'serenabase' literal in the script is replaced by the quoted target
                ' schema. Start 1 with the default count keeps the whole text and replaces all
                ' occurrences.
                sSQL = Replace(sSQL, "'serenabase'", "'" & Replace(gPgSchema, "'", "''") & "'", 1)

                ' The whole file is sent as one command, so a failing statement raises an
                ' exception and ends in the Catch message box.
                Using PGcmd As NpgsqlCommand = New NpgsqlCommand(sSQL, odbpg) 'Si l'architecture évolue : ajout de paramètres, changements de type de données, ajout de commentaires, ... : passer par un objet ComandBuilder.
                    PGcmd.ExecuteNonQuery()
                End Using

            End If
            odbpg.Close()
            MsgBox("Création terminée !", MsgBoxStyle.Information, "INFO")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib MDBToPGCreateTables", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MDBToPGCreateTables : " & exMsg & vbNewLine & ex.StackTrace, vbExclamation, "ERREUR")
            ' Closing here as well as on the success path means a failed script does not leave the
            ' shared odbpg connection open.
            odbpg.Close()
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Copies each table named in a comma-separated list by calling MDBToPGCOPYTable. Unlike
    ''' MDBToPostgreSQL, it does not open odbpg or set the schema; it only closes odbpg at the end.
    ''' </summary>
    Public Function MDBToSQLite(ByVal sTableList As String) As String
        MDBToSQLite = ""
        Try
            MDIMsg("", "")
            ' Spaces are removed before splitting, so "A, B ,C" gives A, B and C. An empty list
            ' still yields one empty name, which is passed on as is.
            sTableList = Replace(sTableList, " ", "")
            Dim aTableList() As String = sTableList.Split(","c)
            Dim i As Integer
            Dim sRet As String
            For i = 0 To aTableList.Length - 1
                sRet = MDBToPGCOPYTable(aTableList(i))
                ' A per-table error is shown at once in a message box and the loop goes on, so the
                ' function itself returns "" unless an exception escapes.
                If sRet <> "" Then
                    MsgBox(sRet)
                End If
            Next
            odbpg.Close()
            MsgBox("Copie terminée !", MsgBoxStyle.Information, "INFO")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib MDBToSQLite", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MDBToSQLite = "Erreur dans MDBToSQLite : " & exMsg & vbNewLine & ex.StackTrace
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' Runs one phase over a comma-separated list of tables: "COPY" calls MDBToPGCOPYTable and
    ''' "FINAL" calls MDBToPGFINALTable. Per-table error texts are joined into the return value, so
    ''' "" means every table succeeded.
    ''' </summary>
    Public Function MDBToPostgreSQL(ByVal sTableList As String, ByVal sPhase As String) As String
        Dim sRet As String
        Dim reponse As String = ""
        Try
            MDIMsg("", "")
            reponse = ""
            sTableList = Replace(sTableList, " ", "")
            Dim aTableList() As String = sTableList.Split(","c)
            Dim i As Integer

            Dim connstr As String = fMDI.TxtConn.Text
            Dim pgDBParamArray() As String = Split(connstr, "§")
            Dim iPos As Integer
            gPgSchema = TagParsing(connstr, "Schema=", ";", 1, iPos, False, 0)

            ' Any earlier odbpg session is closed first, ignoring errors, because ConnectionString
            ' can only be replaced while the connection is closed.
            Try
                odbpg.Close()
            Catch ex As Exception

            End Try
            odbpg.ConnectionString = pgDBParamArray(0)
            sRet = OdbpgOpen()
            If sRet <> "" Then
                MDBToPostgreSQL = sRet
                Exit Function
            End If
            Using PGcmd As NpgsqlCommand = New NpgsqlCommand(gPgOpenString & " SET SCHEMA '" & Replace(gPgSchema, "'", "''") & "';", odbpg)
                PGcmd.ExecuteNonQuery()
            End Using
            For i = 0 To aTableList.Length - 1
                ' sRet still holds the empty reply from OdbpgOpen here, so an sPhase other than
                ' COPY or FINAL adds nothing and the function returns "".
                If sPhase = "COPY" Then sRet = MDBToPGCOPYTable(aTableList(i))
                If sPhase = "FINAL" Then sRet = MDBToPGFINALTable(aTableList(i))

                If sRet <> "" Then
                    reponse &= sRet
                End If
            Next
            odbpg.Close()
            If sPhase = "COPY" Then
                MsgBox("Copie terminée !", MsgBoxStyle.Information, "INFO")
                ' The finalisation reminder is skipped when the connection text contains "="
                ' followed by myVPSIP and ";". For example, a text containing Host=<that address>;
                ' targets the VPS, and no reminder appears for it.
                If InStr(connstr, "=" & myVPSIP & ";") = 0 Then
                    MsgBox("N'oubliez pas la phase de finalisation (pour TOUT uniquement) !", MsgBoxStyle.Information, "INFO")
                End If
            End If
            If sPhase = "FINAL" Then
                MsgBox("Finalisation terminée !", MsgBoxStyle.Information, "INFO")
            End If
            MDBToPostgreSQL = reponse
        Catch ex As Exception
            exMsg = ErrExplain("ModLib MDBToPostgreSQL", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            ' The error text keeps the table errors gathered before the exception, placed ahead of
            ' the "------" separator.
            MDBToPostgreSQL = "Erreur dans MDBToPostgreSQL : " & reponse & "------" & exMsg & vbNewLine & ex.StackTrace
            Exit Function
        End Try
    End Function

#Region "Connecteur SSH.net"
    ''' <summary>
    ''' Runs one shell command over SSH. The return value is "" on success and error text on
    ''' failure. The command output comes back through sResult, which on failure holds the same
    ''' error text, so callers must test the return value rather than sResult.
    ''' </summary>
    Function SSHCommandLine(ByVal sConn As String, sCommand As String, ByRef sResult As String) As String
        Dim sRet As String
        Try
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0
            Dim connectionInfo As PasswordConnectionInfo
            Dim sPath As String = Nothing
            sResult = ""

            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sPath)

            connectionInfo = New PasswordConnectionInfo(sServer, iPort, sLOGIN, sPASSWORD)
            Using client = New SshClient(connectionInfo)
                client.Connect()
                Using cmd = client.CreateCommand(sCommand)
                    cmd.Execute()
                    ' Result holds only the command's standard output. The exit status is not
                    ' read, so a command that fails remotely still returns "".
                    sResult = cmd.Result
                End Using
                client.Disconnect()
            End Using
            ' Blank output is replaced by a fixed message so that a caller showing sResult never
            ' displays an empty box.
            If Trim(sResult) = "" Then sResult = "Aucun résultat renvoyé"
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHCommandLine", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHCommandLine : " & exMsg & vbNewLine & ex.StackTrace
            sResult = sRet
        End Try
        SSHCommandLine = sRet
    End Function

    ''' <summary>
    ''' Uploads the local file sPath into sServerFolder under the same file name. The remote path is
    ''' built as "/" &amp; folder &amp; "/" &amp; name, so sServerFolder is taken from the server
    ''' root.
    ''' </summary>
    Function SSHUploadFile(ByVal sConn As String, ByVal sPath As String, ByVal sServerFolder As String) As String
        Dim sFileName As String
        Dim sRet As String
        Try
            sFileName = Path.GetFileName(sPath)
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0
            Dim connectionInfo As PasswordConnectionInfo
            Dim sFolder As String = Nothing
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sFolder)

            connectionInfo = New PasswordConnectionInfo(sServer, iPort, sLOGIN, sPASSWORD)
            Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
                client.Connect()
                ' FileMode.Open requires the local file to exist. A missing file raises an
                ' exception, and the function returns an error text.
                Using fs = New FileStream(sPath, FileMode.Open)
                    client.UploadFile(fs, "/" & sServerFolder & "/" & sFileName)
                End Using
                client.Disconnect()
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHUpLoadFile", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHUploadFile : " & exMsg & vbNewLine & ex.StackTrace
        End Try
        SSHUploadFile = sRet
    End Function

    ''' <summary>
    ''' Does the same upload as SSHUploadFile but to a fixed server and account instead of one
    ''' decoded from a connection text.
    ''' </summary>
    Function SSHUploadAtlasFile(ByVal sPath As String, ByVal sServerFolder As String) As String
        Dim sFileName As String
        Dim sRet As String
        Try
            sFileName = Path.GetFileName(sPath)
            sRet = ""
            Using client = New SftpClient("203.0.113.10", 22, "atlas_user", "YOUR_PASSWORD")
                client.Connect()
                Using fs = New FileStream(sPath, FileMode.Open)
                    client.UploadFile(fs, "/" & sServerFolder & "/" & sFileName)
                End Using
                client.Disconnect()
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHUploadAtlasFile", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHUploadAtlasFile :  " & exMsg & vbNewLine & ex.StackTrace
        End Try
        SSHUploadAtlasFile = sRet
    End Function

    ''' <summary>
    ''' Uploads like SSHUploadFile but asynchronously. It polls until the transfer completes and
    ''' calls Application.DoEvents so the window keeps handling messages during the upload.
    ''' </summary>
    Function SSHUploadFileWithProgress(ByVal sConn As String, ByVal sPath As String, ByVal sServerFolder As String) As String
        Dim sFileName As String
        Dim sRet As String
        Try
            sFileName = Path.GetFileName(sPath)
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0

            Dim sFolder As String = Nothing
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sFolder)
            Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)

                client.Connect()

                Dim FI As System.IO.FileInfo
                Dim intFileNumber As Integer
                Dim intTempNr As Integer
                FI = My.Computer.FileSystem.GetFileInfo(sPath)
                ' CInt on the file length raises an OverflowException for files over
                ' Integer.MaxValue bytes. The exception is caught and reported as an error text.
                intFileNumber = CInt(FI.Length) 'Taille du fichier

                Using fs = New FileStream(sPath, FileMode.Open)
                    Dim asyncobj = client.BeginUploadFile(fs, "/" & sServerFolder & "/" & sFileName)
                    Dim file = TryCast(asyncobj, SftpUploadAsyncResult)

                    While asyncobj.IsCompleted = False
                        intTempNr = CInt(file.UploadedBytes / intFileNumber * 100)
                        Application.DoEvents()
                    End While

                    ' EndUploadFile must follow the loop: it finishes the asynchronous call and
                    ' rethrows any transfer error into the Catch below.
                    client.EndUploadFile(asyncobj)
                End Using

                client.Disconnect()
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHUploadFileWithProgress", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHUploadFileWithProgress : " & exMsg & vbNewLine & ex.StackTrace
        End Try
        SSHUploadFileWithProgress = sRet
    End Function
    ''' <summary>
    ''' Downloads sServerFolder/&lt;name of sPath&gt; into sPath. The remote existence check comes
    ''' first, so a missing remote file returns "Fichier absent du serveur" without creating or
    ''' truncating the local file.
    ''' </summary>
    Function SSHDownloadFile(ByVal sConn As String, ByVal sPath As String, ByVal sServerFolder As String) As String
        Dim sFileName As String
        Dim sRet As String
        Try
            sFileName = Path.GetFileName(sPath)
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0
            Dim connectionInfo As PasswordConnectionInfo
            Dim sFolder As String = Nothing
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sFolder)

            connectionInfo = New PasswordConnectionInfo(sServer, iPort, sLOGIN, sPASSWORD)
            Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
                client.Connect()
                If client.Exists("/" & sServerFolder & "/" & sFileName) = True Then
                    ' FileMode.Create overwrites any existing local file with the downloaded
                    ' content.
                    Using fs = New FileStream(sPath, FileMode.Create)
                        client.DownloadFile("/" & sServerFolder & "/" & sFileName, fs)
                    End Using
                    client.Disconnect()
                Else
                    sRet = "Fichier absent du serveur"
                End If
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHDownloadFile", ex.Message, ex.StackTrace, sPath & " " & sServerFolder)
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHDownloadFile : " & exMsg & vbNewLine & ex.StackTrace
        End Try
        SSHDownloadFile = sRet
    End Function

    ''' <summary>
    ''' Downloads like SSHDownloadFile, but asynchronously with a DoEvents polling loop. The file
    ''' goes into memory first, so the local file is only created after the whole transfer has
    ''' finished.
    ''' </summary>
    Function SSHDownloadFileWithProgress(ByVal sConn As String, ByVal sPath As String, ByVal sServerFolder As String) As String
        Dim sRet As String
        Dim sFileName As String
        Dim sFullPath As String
        Dim sPassword As String = ""
        Dim sServer As String = ""
        Dim sLOGIN As String = ""
        Dim sPORT As String = ""
        Dim iPort As Integer = 0
        Try
            sFileName = Path.GetFileName(sPath)
            sRet = ""
            Dim sFolder As String = Nothing
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPassword, iPort, sFolder)
            Dim client As New SftpClient(sServer, iPort, sLOGIN, sPassword)

            Try
                client.Connect()

                sFullPath = "/" & sServerFolder & "/" & sFileName

                Dim bExists As Boolean = client.Exists(sFullPath)
                If Not bExists Then
                End If

                ' GetAttributes raises an exception for a missing remote path, so a file that does
                ' not exist ends in the Catch with an error text.
                Dim fileAttributes As SftpFileAttributes = client.GetAttributes(sFullPath)
                Dim intTailleDouceur As Integer = CInt(fileAttributes.Size)

                Using memStream As MemoryStream = New MemoryStream()
                    Dim asyncobj = client.BeginDownloadFile(sFullPath, memStream)
                    Dim file = TryCast(asyncobj, SftpDownloadAsyncResult)

                    While asyncobj.IsCompleted = False
                        ' A zero-size remote file yields 100 instead of a division by zero. For
                        ' example, 512 of 2048 bytes gives 25.
                        Dim intTempNr As Integer = If(intTailleDouceur > 0, CInt(file.DownloadedBytes / intTailleDouceur * 100), 100)
                        Application.DoEvents()
                    End While

                    ' EndDownloadFile ends the asynchronous call and rethrows a transfer error
                    ' before anything is written to disk.
                    client.EndDownloadFile(asyncobj)

                    Using file1 As New FileStream(sPath, FileMode.Create, FileAccess.Write)
                        memStream.WriteTo(file1)

                        file1.Close()
                    End Using
                    memStream.Close()
                End Using
                client.Disconnect()
            Finally
                If client IsNot Nothing Then
                    client.Dispose()
                End If
            End Try
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHDownloadFileWithProgress", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHDownloadFile : " & exMsg & vbNewLine & ex.StackTrace
        End Try
        SSHDownloadFileWithProgress = sRet
    End Function
    ''' <summary>
    ''' Returns True when sServerFolder/&lt;name of sPath&gt; exists on the server. On an error it
    ''' shows a message box and returns False, so a connection failure looks the same to the caller
    ''' as a missing file.
    ''' </summary>
    Function SSHExistsFile(ByVal sConn As String, ByVal sPath As String, ByVal sServerFolder As String) As Boolean
        Dim sFileName As String
        Dim bRet As Boolean
        Try
            sFileName = Path.GetFileName(sPath)
            bRet = False
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0
            Dim sFolder As String = Nothing
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sFolder)

            Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
                client.Connect()

                Dim bExist As Boolean = False
                bExist = client.Exists("/" & sServerFolder & "/" & sFileName)
                If bExist = True Then bRet = True
                client.Disconnect()
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHExistsFile", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            bRet = False
            MsgBox(exMsg, vbExclamation, "ERREUR")
        End Try
        SSHExistsFile = bRet
    End Function

    ''' <summary>
    ''' Reads the size and last write time of sServerFilePath. The size comes back in sizeMo as
    ''' megabytes with three decimals, and the last write time comes back in lastAccess as yyyyMMdd.
    ''' The return value is "" on success and the plain text "ERREUR" on any failure.
    ''' </summary>
    Function SSHFileAttributes(ByVal sConn As String, ByRef sServerFilePath As String, ByRef sizeMo As String, ByRef lastAccess As String) As String
        Dim sRet As String
        Dim iPort As Integer
        Try
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            iPort = 0

            Dim sPATH As String = Nothing
            sizeMo = ""
            lastAccess = ""
            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sPATH)
            Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
                client.Connect()
                Dim fileAttributes As SftpFile = CType(client.Get(sServerFilePath), SftpFile)
                ' Size is divided twice by 1024. For example, 1572864 bytes gives 1.5, shown as
                ' "1.500". Below 1 MB the "#" drops the leading zero, so 524288 bytes gives
                ' ".500".
                sizeMo = Format(fileAttributes.Attributes.Size / 1024 / 1024, "#.000")
                lastAccess = Format(fileAttributes.Attributes.LastWriteTime, "yyyyMMdd")
            End Using
        Catch ex As Exception
            sRet = "ERREUR"
        End Try
        SSHFileAttributes = sRet
    End Function

    ''' <summary>
    ''' Downloads from the VPS every file in sServerFolder whose name matches the VB Like pattern
    ''' sPattern, such as "*.csv". Each file is saved under the same name in sDirPath, overwriting
    ''' any local copy.
    ''' </summary>
    Function VPSDownloadFilesLike(ByVal sDirPath As String, ByVal sServerFolder As String, ByVal sPattern As String) As String
        Dim sRet As String
        Dim sFichier As String
        Try
            sRet = ""
            Dim client = New SftpClient(myVPSIP, imyVPSPort, myVPSLogin, myVPSPassword)
            Try
                client.Connect()

                Dim files As List(Of ISftpFile) = New List(Of ISftpFile)
                ' The listing holds full remote paths in FullName. These are used for the
                ' download, so sServerFolder can be given without a trailing slash.
                files = CType(client.ListDirectory(sServerFolder), List(Of ISftpFile))
                If files.Count > 2 Then 'directory .. and . exist in list
                    For i = 0 To files.Count - 1
                        sFichier = files.Item(i).Name
                        If sFichier Like sPattern Then
                            Using fs = New FileStream(sDirPath & "\" & sFichier, FileMode.Create)
                                client.DownloadFile(files.Item(i).FullName, fs)
                            End Using
                        End If
                    Next
                End If
                client.Disconnect()
            Finally
                If client IsNot Nothing Then
                    client.Dispose()
                End If
            End Try
        Catch ex As Exception
            exMsg = ErrExplain("ModLib VPSDownloadFilesLike", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans VPSDownloadFilesLike : " & exMsg & vbNewLine & ex.StackTrace
        End Try
        VPSDownloadFilesLike = sRet
    End Function

    ''' <summary>
    ''' Uploads sPath to the VPS at "/" &amp; sServerPath, where sServerPath holds the folder and
    ''' the file name. The return value is "" on success and error text on failure.
    ''' </summary>
    Function VPSUploadFile(ByVal sPath As String, ByVal sServerPath As String) As String
        Dim sRet As String
        Try
            sRet = ""
            Using client = New SftpClient(myVPSIP, imyVPSPort, myVPSLogin, myVPSPassword)
                client.Connect()
                Using fs = New FileStream(sPath, FileMode.Open)
                    client.UploadFile(fs, "/" & sServerPath)
                End Using
                client.Disconnect()
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib VPSUploadFile", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans VPSUploadFile : " & exMsg & vbNewLine & ex.StackTrace
            Return sRet
        End Try
        VPSUploadFile = sRet
    End Function

    ''' <summary>
    ''' Downloads from sServerFolder every file whose name starts with gSerenomadLinkID followed by
    ''' "-", saving each into sDirPath. For example, with ID A12, "A12-photo.jpg" is fetched, but
    ''' "A123-x" and "A12.txt" are not.
    ''' </summary>
    Function SSHDownloadDirForLinkID(ByVal sConn As String, ByVal sDirPath As String, ByVal sServerFolder As String) As String
        Dim sRet As String
        Dim sFichier As String
        Try
            sRet = ""
            Dim sServer As String = ""
            Dim sLOGIN As String = ""
            Dim sPASSWORD As String = ""
            Dim sPORT As String = ""
            Dim iPort As Integer = 0
            Dim sPATH As String = Nothing

            DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sPATH)
            Dim client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
            Try
                client.Connect()

                Dim files As List(Of ISftpFile) = New List(Of ISftpFile)
                files = CType(client.ListDirectory(sServerFolder), List(Of ISftpFile))
                If files.Count > 2 Then 'directory .. and . exist in list
                    For i = 0 To files.Count - 1
                        sFichier = files.Item(i).Name
                        ' The ID is part of a Like pattern, so any *, ?, # or [ in it acts as a
                        ' wildcard rather than a literal character.
                        If sFichier Like gSerenomadLinkID & "-*" Then
                            Using fs = New FileStream(sDirPath & "\" & sFichier, FileMode.Create)
                                client.DownloadFile(files.Item(i).FullName, fs)
                            End Using
                        End If
                    Next
                End If
                client.Disconnect()
            Finally
                If client IsNot Nothing Then
                    client.Dispose()
                End If
            End Try
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHDownloadDirForLinkID", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHDownloadDirForLinkID : " & exMsg & vbNewLine & ex.StackTrace
            Return sRet
        End Try
        SSHDownloadDirForLinkID = sRet
    End Function
    ''' <summary>
    ''' Deletes one file named sFileName from sServerFolder, for the current gSerenomadLinkID only.
    ''' The return value is "" on success and error text on failure.
    ''' </summary>
    Function SSHDeleteFileForLinkID(ByVal sConn As String, ByVal sFileName As String, ByVal sServerFolder As String) As String
        Dim sRet As String
        Dim spath As String
        Try
            sRet = ""
            ' Names without the gSerenomadLinkID prefix are ignored and the function returns "".
            ' A file already gone from the server counts as deleted. Other errors from DeleteFile are
            ' passed on to the Catch below, which returns an error text.
            If sFileName Like gSerenomadLinkID & "-*" Then
                ' No leading "/" is added here, unlike the download helpers, so sServerFolder is
                ' sent to the server exactly as given.
                spath = sServerFolder & "/" & sFileName
                Dim sServer As String = ""
                Dim sLOGIN As String = ""
                Dim sPASSWORD As String = ""
                Dim sPORT As String = ""
                Dim iPort As Integer = 0
                Dim sFolder As String = Nothing
                DecodeSSHConnection(sConn, sServer, sPORT, sLOGIN, sPASSWORD, iPort, sFolder)
                Using client = New SftpClient(sServer, iPort, sLOGIN, sPASSWORD)
                    client.Connect()
                    Try
                        ' When the path is not found, Disconnect is skipped, but leaving the Using
                        ' block still disposes the client and ends the session.
                        client.DeleteFile(spath)
                        client.Disconnect()
                    Catch ex As SftpPathNotFoundException

                    End Try
                End Using
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib SSHDeleteFileForLinkID", ex.Message, ex.StackTrace, "")
            If gDebugmode = True Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            sRet = "Erreur dans SSHDeleteFileForLinkID : " & exMsg & vbNewLine & ex.StackTrace
            Return sRet
        End Try
        SSHDeleteFileForLinkID = sRet
    End Function
#End Region

End Module
