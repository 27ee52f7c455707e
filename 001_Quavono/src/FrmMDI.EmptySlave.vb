' Builds stripped-down copies of the master Jet database for other sites, and also runs a weekly
' site-consistency check, opens the import log, downloads update files and trims file names. Both
' database builders share one pipeline: copy the master file to a temporary .mdb, edit it over
' OleDb, compact it into the target file, then insert and delete 999 observations in the compacted
' file. The empty-subordinate builder first gets or checks a base ID through the web service and
' can write an encrypted .cfg control file. The contributor builder zips its result and uploads it
' over SSH. The methods read module-level state: dbMain, baseID, baseType, databasePath, itemdb
' and appUserFolder.
Imports System.IO
Imports System.IO.File
Imports Ionic.Zip
Imports C1.C1Excel
Imports System.Net
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports Quavono.ModStart
Imports Quavono.ModLib

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

#Region "MISE A JOUR DES FICHIERS DE LA RACINE - OBSOLETE"
    ''' <summary>
    ''' Downloads one file from serverHttp/theHostF/theHostFi into theLocF\theLocFi, then stamps it
    ''' with the server's modification time. It counts each success in nDownload. Any failure is
    ''' logged to swmaj and shown in a message box, never rethrown.
    ''' </summary>
    Private Sub DownloadSameFile(ByRef theHostF As String, ByRef theHostFi As String, ByRef theLocF As String, ByRef theLocFi As String, ByVal theHostLw As DateTime)
        Try
            Dim client As New WebClient

            ' With a proxy enabled, the WebClient's default proxy is asked which proxy address
            ' applies to this exact URL, and a new WebProxy is built from that address with local
            ' bypass turned off.
            If gWebProxy Then
                Dim myProxy = client.Proxy
                Dim req = CType(WebRequest.Create(serverHttp & "/" & theHostF & "/" & theHostFi), HttpWebRequest)
                Dim prx = myProxy.GetProxy(req.RequestUri).ToString
                ' Both fields empty means no explicit proxy login, so the Windows credentials are
                ' passed to the proxy. Otherwise gProxyUser/gProxyPass are sent.
                If gProxyUser & gProxyPass = "" Then
                    client.UseDefaultCredentials = True
                    client.Proxy = New WebProxy(prx, False)
                    client.Proxy.Credentials = CredentialCache.DefaultCredentials
                Else
                    client.UseDefaultCredentials = False
                    client.Proxy = New WebProxy(prx, False)
                    client.Proxy.Credentials = New NetworkCredential(gProxyUser, gProxyPass)
                End If
            Else
                ' Setting Proxy to Nothing makes WebClient connect directly and skip any system
                ' proxy lookup.
                client.Proxy = Nothing
            End If

            client.DownloadFile(New Uri(CType(serverHttp & "/" & theHostF & "/" & theHostFi, String)), theLocF & "\" & theLocFi)
            ' Copying the host's timestamp onto the local file lets a later comparison of
            ' last-write times treat the two files as identical, so the file is not fetched again.
            If File.Exists(theLocF & "\" & theLocFi) Then File.SetLastWriteTime(theLocF & "\" & theLocFi, theHostLw)
            nDownload += 1
        Catch ex As Exception
            swmaj.WriteLine(TStoday() & " - DownloadSameFile - " & exMsg)
            exMsg = ErrExplain("FrmMDI DownloadSameFile", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans téléchargement mise à jour :" & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Cuts a name with two or more dots back to its first two parts, so "report.v1.txt" becomes
    ''' "report.v1". The first dot is at u=7 and the second at v=10, and Mid keeps characters 1 to
    ''' 9. Names with fewer than two dots come back unchanged.
    ''' </summary>
    Public Function ExtCorrected(ByRef thefname As String) As String
        ExtCorrected = thefname
        Dim u As Integer
        Dim v As Integer
        Dim stringisok As Boolean
        stringisok = True
        ' The input is upper-cased because Like compares case-sensitively under the default Option
        ' Compare Binary, so ".dll" and ".Manifest" are also excluded. Such names, for example
        ' "a.b.dll", are never trimmed.
        If thefname.ToUpper Like "*.DLL" Then stringisok = False
        If thefname.ToUpper Like "*.MANIFEST" Then stringisok = False
        If thefname Like "*.*.*" And stringisok Then
            ' u is the first dot and v the second dot. Whatever follows the second dot is dropped,
            ' so "a.b.c.d" gives "a.b".
            u = InStr(thefname, ".")
            v = InStr(u + 1, thefname, ".")
            ExtCorrected = Mid(thefname, 1, v - 1)
        End If
    End Function
    ''' <summary>
    ''' Timestamp prefix for log lines: day/month/year with 24-hour time, in the current culture's
    ''' calendar.
    ''' </summary>
    Private Function TStoday() As String
        Return Now.ToString("dd/MM/yyyy HH:mm:ss")
    End Function
#Region "OPERATIONS DIVERSES SUR LOG"
    ''' <summary>
    ''' Deletes logtowritepath, refreshes it with a copy of the import log, then opens
    ''' logFileImportPath with its associated program. The Process object is not used after the
    ''' start.
    ''' </summary>
    Private Sub CmdOpenLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOpenLog.Click
        Try
            TryToKill(logtowritepath)
            FileCopy(logFileImportPath, logtowritepath)
            Dim myProcess As System.Diagnostics.Process
            myProcess = System.Diagnostics.Process.Start(logFileImportPath)
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI CmdOpenLog_Click", ex.Message, ex.StackTrace, "")
            MsgBox("Impossible d'ouvrir le fichier d'impression " & logtowritepath, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
#End Region
    ''' <summary>
    ''' Only hides the import panel FraImport.
    ''' </summary>
    Private Sub CmdStop_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStop.Click
        FraImport.Visible = False
    End Sub
    ''' <summary>
    ''' Weekly check that counts observations whose OBSE_SITE_ID matches no SITE_ID. It warns the
    ''' user with the count but changes no data. MDIMsg shows a wait message during the query and
    ''' clears it afterwards.
    ''' </summary>
    Private Sub DatabaseChecks()
        Dim tbuffer As String = Nothing
        Dim strongCountNoSITE As String
        Dim dt As New DataTable
        Dim theErr As String
        ' Runs only on the first start of the week, and never for base IDs matching SELSARIO* or
        ' DRAVALIN*.
        If firstTimeThisWeek And Not baseID Like "SELSARIO*" And Not baseID Like "DRAVALIN*" Then
            Dim nBadOBSE As Integer = 0
            '------------------------------------------------------------------------------------------------------------------------------
            ' On arrête s'il y a un problème de cohérence base de données
            ' Vérification sans site 
            ' OBSE_ID NOT IN (SELECT OBSE_ID FROM OBVEVIO_OBSE INNER JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID)
            dt = New DataTable
            MDIMsg("Vérification observations sans site ... attendre ...", "")
            ' On PostgreSQL the orphans are counted in one scalar query with a LEFT JOIN that
            ' keeps observations with no site, where SITE_ID is NULL. Other engines load the IDs
            ' from the NOT IN subquery into dt and count the rows.
            If dbMain Like "PGSQL*" Then
                tbuffer = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID ", "SITE_ID IS NULL", True)
                If tbuffer <> "0" Then nBadOBSE = CInt(Val(tbuffer))
            Else
                theErr = ActionMakeDataTable(dbMain, dt, "OBSE_ID", "OBVEVIO_OBSE", "OBSE_ID NOT IN (SELECT OBSE_ID FROM OBVEVIO_OBSE INNER JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID)", "", 0, False, True)
                ' If the query reports an error, nBadOBSE stays 0, so a failing check raises no
                ' warning.
                If theErr = "" Then nBadOBSE = dt.Rows.Count
            End If
            If nBadOBSE > 0 Then
                SaveI(tbuffer & "noSITE")
                strongCountNoSITE = SiPl(nBadOBSE, "observation qui n'a pas de site", "observations qui n'ont pas de site", True)
                MsgBox("Il existe " & strongCountNoSITE & "), et cette incohérence entraîne une répétition sans fin de la mise à jour des tables géographiques." & vbNewLine & "Ceci doit être corrigé au plus tôt, contacter le support à ce sujet. Pour identifier les observations erronées, lancer un extrait CRIT dans le module OBSERVATIONS, avec comme critère pour le site: .NON. * ", MsgBoxStyle.Exclamation, "CONFIRMATION")
            End If
            MDIMsg("", "")
        End If
    End Sub
#Region "OPERATIONS DIVERSES"
    Private Sub MnuContribZip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuContribZip.Click
        Dim sql As String
        Dim SrceID As String
        Dim strSuccess As String
        Try
            MouseWait()

            ' Runs only on a master base (baseType "M") stored as a Jet .mdb with a non-empty
            ' baseID. Any other base gets the message in the Else branch.
            If dbMain = "JETMDB" And baseID <> "" And baseType = "M" Then
                ' The final file is contrib$762931-<baseID>.mdb in appUserFolder. The same stem
                ' with .zip names the archive that is uploaded.
                Dim appTempPath As String = appUserFolder & "contrib$762931-" & baseID
                Dim TempDB As String = appTempPath & ".mdb"
                If File.Exists(TempDB) Then TryToKill(TempDB)
                Dim tempdb2 As String = appUserFolder & "Temp_base_sub_vide.mdb"
                TryToKill(tempdb2)
                ' All edits go to the copy Temp_base_sub_vide.mdb, so the open master file is
                ' never modified.
                File_Copy(databasePath, tempdb2, True)
                SrceID = "#MELVOTRO-XXX"
                Dim Myconnection As New OleDbConnection
                Myconnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & tempdb2 & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
                Myconnection.Open()
                sql = "DELETE FROM SYS_BASE"
                Dim command As OleDbCommand = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' The concatenation must yield exactly two SQL values, matching B_ID and
                ' B_PARENT_ID. Here the child ID is "#MELVOTRO-XXX" and the parent is the current
                ' base ID.
                SrceID = SON(SrceID, False) & ACF(SON(baseID, False))
                sql = "INSERT INTO SYS_BASE (B_ID, B_PARENT_ID) VALUES (" & SrceID & ")"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Rows with no origin tag (null, empty or shorter than three characters after
                ' trimming) are tagged with baseID, "¶" and their own ID. Their replication date
                ' is set to the last-modified date, so the rows count as already replicated from
                ' this master.
                sql = "UPDATE OBVEVIO_RELV SET RELV_REPL_DATH = RELV_LMOD_DATH, RELV_REPL_ORIG = '" & Strings.Replace(baseID, "'", "''") & "¶' & format(RELV_ID) WHERE Len(trim(RELV_REPL_ORIG) & '') < 3"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                command.Dispose()
                sql = "UPDATE OBVEVIO_SITE SET SITE_REPL_DATH = SITE_LMOD_DATH, SITE_REPL_ORIG = '" & Strings.Replace(baseID, "'", "''") & "¶' & format(SITE_ID) WHERE Len(trim(SITE_REPL_ORIG) & '') < 3"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Observations, their data, parameters and both TMP_ tables are emptied. The
                ' reference tables RELV and SITE are kept.
                sql = "DELETE FROM OBVEVIO_OBSE"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM OBVEVIO_ODAT"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM SYS_PARA"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM TMP_OGLL"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM TMP_SGLL"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Sources above 990 are removed, then the fixed source 1001 tied to
                ' "#MELVOTRO-XXX" is inserted. This command is not disposed before the variable is
                ' reused.
                sql = "DELETE FROM OBVEVIO_SRCE WHERE SRCE_ID > 990"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                SrceID = "1001,'XXX','YYY','#MELVOTRO-XXX',1001,'XXX YYY','',Null,Null,99902,'ZZZZZ',Null,Null,Null,'X@Y',Null,Null,'2000-01-01','admin','2000-01-01','admin',Null,Null"
                ' The INSERT has no column list, so its 23 values must match OBVEVIO_SRCE's column
                ' count and order exactly.
                sql = "INSERT INTO OBVEVIO_SRCE VALUES (" & SrceID & ")"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                Myconnection.Close()
                Myconnection = Nothing
                ' Compacting writes the cleaned copy into TempDB, the file that is zipped. The
                ' connection was closed first because Jet cannot compact a file that is still
                ' open.
                CompactDatabase(tempdb2, TempDB)
                MouseWait()
                Myconnection = New OleDbConnection
                Myconnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & TempDB & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
                Myconnection.Open()
                Dim i As Integer
                ' Inserts 999 observations into the compacted file and deletes them again, so the
                ' table ends empty. Any AutoNumber counter on it is left past those values. This
                ' runs after compaction because compacting Jet can reset the seed of an empty
                ' table.
                For i = 1 To 999
                    sql = "INSERT INTO OBVEVIO_OBSE (OBSE_NOM) VALUES ('" & i.ToString & "')"
                    command = New OleDbCommand(sql, Myconnection)
                    command.ExecuteNonQuery()
                    command.Dispose()
                Next i
                sql = "DELETE FROM OBVEVIO_OBSE"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                Myconnection.Close()
                Myconnection = Nothing
                'compressed file
                Using zip1 As ZipFile = New ZipFile()
                    zip1.AddFile(appTempPath & ".mdb", "")
                    zip1.Save(appTempPath & ".zip")
                End Using
                MouseWait()
                ' SSHUploadFile returns an empty string on success. Any other text is treated as
                ' failure.
                strSuccess = SSHUploadFile(myVPSConn, appTempPath & ".zip", "contribzip")
                If strSuccess = "" Then
                    MsgBox("La base contributeur embryon a été mise en place sur le serveur", MsgBoxStyle.Information, "INFO")
                Else
                    MsgBox("La base contributeur embryon n'A PAS PU être mise en place", MsgBoxStyle.Exclamation, "ERREUR")
                End If
            Else
                MsgBox("Votre base doit être une base maîtresse", MsgBoxStyle.Information, "ERREUR")
            End If
            ' Restores the cursor after either message. The Catch block does the same for errors.
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI MnuContribZip_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuContribZip_Click" & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            MouseBack()
        End Try
    End Sub

    ''' <summary>
    ''' Builds an empty subordinate base next to the master .mdb. It asks for a file name and a base
    ''' ID, either new and registered with the web service or already registered under this master.
    ''' It then repeats the clean/compact/advance-counter pipeline, also tagging sources.
    ''' </summary>
    Private Sub MnuEmptySlave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MnuEmptySlave.Click
        Dim iPark As Integer
        Dim iAscPark As Integer
        Dim iPark1 As Integer
        Dim iPark2 As Integer
        Dim origCFGline As String
        Dim nwCFGline As String
        Dim newBFileName As String
        Dim newBInFile As String
        Dim newBOutFile As String
        Dim newBName As String
        Dim bidName As String
        Dim newBSuccess As String
        Dim newBID As String
        Dim newfinalBID As String
        Dim bidsAnswer As String
        Dim tUpload As String
        Dim sql As String
        Dim tabchars(24) As String
        ' 24 letters used as random padding around the registered string. The array is reassigned
        ' from a 24-item literal, so indexes 0 to 23 are valid.
        tabchars = {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Dim tastyfilename As String
        Dim toRegister As String
        Dim tabBIDS As String()
        tUpload = ""
        bidsAnswer = ""
        newfinalBID = ""
        newBSuccess = ""
        Try
            If dbMain = "JETMDB" And baseID <> "" And baseType = "M" Then
                Dim lw As String
                Dim retourA As Boolean
                Dim retourWS As Boolean
                lw = VON(Now.ToString, "D", False, False)
                newBName = InputBox("Saisissez ici le nom de fichier de la base subordonnée que vous voulez créer (sans .mdb)", "FICHIER DE BASE", "")
                If newBName = "" Then
                    MsgBox("Opération annulée !", vbInformation, "ANNULATION")
                    Exit Sub
                End If
                ' The name is checked with its .mdb suffix. The output goes in the master's folder
                ' and never overwrites an existing file.
                If Not FilenameIsOK(newBName & ".mdb") Then
                    MsgBox("Nom de fichier incorrect !", vbExclamation, "ERREUR")
                    Exit Sub
                End If
                newBFileName = newBName & ".mdb"
                newBOutFile = BackSlashed(Path.GetDirectoryName(databasePath)) & newBFileName
                If File.Exists(newBOutFile) Then
                    MsgBox("'" & newBOutFile & "' existe déjà - opération annulée !", vbInformation, "ANNULATION")
                    Exit Sub
                End If
                ' Working copy in the master's folder. Every Exit Sub below this point returns
                ' before the copy is edited or compacted.
                newBInFile = BackSlashed(Path.GetDirectoryName(databasePath)) & "Temp_base_sub_vide.mdb"
                TryToKill(newBInFile)
                File_Copy(databasePath, newBInFile, True)
                newBID = InputBox("Saisissez ici l'identifiant mnémonique de la base subordonnée que vous voulez créer, ou un point d'interrogation (?) pour une création automatique (voir aide)", "IDENTIFIANT", "")
                If newBID = "" Then
                    MsgBox("Opération annulée !", vbInformation, "ANNULATION")
                    Exit Sub
                End If
                ' "?" asks for the next free ID, baseID followed by "-" and three digits, and
                ' registers it before the database is built.
                If newBID = "?" Then
                    retourA = True
                    ' The pattern keeps only IDs with exactly three characters after baseID and a
                    ' dash. Because they are zero-padded, the string MAX is also the highest
                    ' number.
                    sql = "SELECT MAX(BIDS_ID) FROM BASEIDS WHERE BIDS_ID LIKE '" & Strings.Replace(baseID, "'", "''") & "-___'"
                    tUpload = ""
                    retourWS = WSvc.AnySelectQuery(orbitalDBConn, sql, newfinalBID, tUpload)
                    ' The ID is used only when the call succeeds and returns no error text. No
                    ' match at all gives an empty result and starts at -001.
                    If retourWS And tUpload = "" Then
                        If newfinalBID = "" Then
                            newBID = baseID & "-001"
                        Else
                            ' With baseID "ABC" and a current maximum of "ABC-007", iPark=4 and
                            ' Mid(…,5,3)="007", which becomes 7. That gives 8, and the new ID is
                            ' "ABC-" & "008".
                            iPark = InStr(newfinalBID, "-")
                            iAscPark = CInt(Val(Mid(newfinalBID, iPark + 1, 3)))
                            iAscPark = iAscPark + 1
                            newBID = Mid(newfinalBID, 1, iPark) & Format(iAscPark, "000")
                        End If
                        ' The registration key joins the new ID and its parent with the "ªSª"
                        ' separator, for example "ABC-008ªSªABC".
                        tastyfilename = newBID & "ªSª" & baseID
                        origCFGline = tastyfilename
                        Randomize()
                        ' Int(24*Rnd()) gives 0 to 23 because Rnd is below 1. The clamps to 23
                        ' only keep the index inside tabchars.
                        iPark1 = CInt(Int((24 * Rnd())))
                        Randomize()
                        iPark2 = CInt(Int((24 * Rnd())))
                        If iPark1 > 23 Then iPark1 = 23
                        If iPark2 > 23 Then iPark2 = 23
                        toRegister = tabchars(iPark1) & tastyfilename & tabchars(iPark2)
                        ' One random letter is added on each side before encrypting, so two
                        ' registrations of the same key give different control lines.
                        nwCFGline = PC1Crypt(toRegister, "PC1_KEY_PLACEHOLDER")
                        tUpload = ""
                        ' newBSuccess receives the service status and tUpload any transport or
                        ' service error text. An error stops the operation.
                        retourWS = WSvc.BaseIDRegister(tastyfilename, winIdentity, nwCFGline, "", newBSuccess, tUpload)
                        If tUpload <> "" Then
                            retourA = False
                            MsgBox("Une erreur s'est produite et l'identifiant n'a pas été enregistré... (" & tUpload & ")", MsgBoxStyle.Information, "INFO")
                        Else
                            ' "CREATED" is the only status that means a new registration. Any
                            ' other status means the ID was already taken, and nothing is built.
                            If newBSuccess = "CREATED" Then
                                iPark = InStr(origCFGline, Chr(170))
                                bidName = Trim(Mid(origCFGline, 1, iPark - 1))
                                nwCFGline = "<" & nwCFGline & ">"
                                ' The control file takes the chosen file name with .cfg, in the
                                ' master's folder. It holds the encrypted line between angle
                                ' brackets, written as UTF-8 and overwriting any existing file.
                                My.Computer.FileSystem.WriteAllText(BackSlashed(Path.GetDirectoryName(databasePath)) & newBName & ".cfg", nwCFGline, False, System.Text.Encoding.UTF8)
                                MsgBox("L'identifiant " & newBID & " a été enregistré et le fichier de contrôle a été déposé dans le dossier de la nouvelle base " & vbNewLine & "(" & BackSlashed(Path.GetDirectoryName(databasePath)) & newBName & ".cfg) ...", MsgBoxStyle.Information, "INFO")
                            Else
                                retourA = False
                                MsgBox("L'identifiant existe déjà...", MsgBoxStyle.Information, "INFO")
                            End If
                        End If
                        ' retourA was set to False on every failure above, so the method returns
                        ' before the working copy is edited.
                        If Not retourA Then Exit Sub
                    Else
                        MsgBox("Erreur dans ActionNonQuery, récupération interrompue ...")
                        Exit Sub
                    End If
                Else
                    'Faire la vérif
                    tUpload = ""
                    ' A typed ID must already be registered. "AVAILABLE" means it is unknown, so
                    ' it is rejected.
                    retourWS = WSvc.BaseIDAvailability(newBID, bidsAnswer, tUpload)
                    If bidsAnswer = "AVAILABLE" Then
                        MsgBox("L'identifiant '" & newBID & "' n'existe pas ! Action annulée", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    Else
                        ' The reply is split on Chr(162). Field 1 must be the type "S" and field 2
                        ' must be this master's baseID.
                        tabBIDS = bidsAnswer.Split(Chr(162))
                        If tabBIDS(1) <> "S" Then
                            MsgBox("'" & newBID & "' n'est une base subordonnée, mais de type '" & tabBIDS(1) & "' ! Action annulée", MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Sub
                        End If
                        If tabBIDS(2) <> baseID Then
                            MsgBox("'" & newBID & "' est une base subordonnée de " & tabBIDS(2) & " et non de " & baseID & " ! Action annulée", MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Sub
                        End If
                    End If
                End If
                ' Same editing pattern as the contributor database, but on newBInFile. SYS_BASE
                ' links the new ID to this master.
                Dim Myconnection As New OleDbConnection
                Myconnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & newBInFile & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
                Myconnection.Open()
                sql = "DELETE FROM SYS_BASE"
                Dim command As OleDbCommand = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Child ID first and parent second, in the order of the B_ID and B_PARENT_ID
                ' columns.
                nwCFGline = SON(newBID, False) & ACF(SON(baseID, False))
                sql = "INSERT INTO SYS_BASE (B_ID, B_PARENT_ID) VALUES (" & nwCFGline & ")"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Routes, sources and sites without an origin tag receive baseID, "¶" and their
                ' ID, with the replication date copied from the last-modified date. Unlike the
                ' contributor copy, sources here are tagged rather than replaced.
                sql = "UPDATE OBVEVIO_RELV SET RELV_REPL_DATH = RELV_LMOD_DATH, RELV_REPL_ORIG = '" & Strings.Replace(baseID, "'", "''") & "¶' & format(RELV_ID) WHERE Len(trim(RELV_REPL_ORIG) & '') < 3"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "UPDATE OBVEVIO_SRCE SET SRCE_REPL_DATH = SRCE_LMOD_DATH, SRCE_REPL_ORIG = '" & Strings.Replace(baseID, "'", "''") & "¶' & format(SRCE_ID) WHERE Len(trim(SRCE_REPL_ORIG) & '') < 3"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "UPDATE OBVEVIO_SITE SET SITE_REPL_DATH = SITE_LMOD_DATH, SITE_REPL_ORIG = '" & Strings.Replace(baseID, "'", "''") & "¶' & format(SITE_ID) WHERE Len(trim(SITE_REPL_ORIG) & '') < 3"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                ' Observation and parameter data and both TMP_ tables are emptied, so the
                ' subordinate starts with reference data only.
                sql = "DELETE FROM OBVEVIO_OBSE"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM OBVEVIO_ODAT"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM SYS_PARA"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM TMP_OGLL"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                sql = "DELETE FROM TMP_SGLL"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                Myconnection.Close()
                Myconnection = Nothing
                ' Compacting writes the cleaned working copy into the final file newBOutFile.
                ' Temp_base_sub_vide.mdb stays in the master folder and is deleted at the start of
                ' the next run.
                CompactDatabase(newBInFile, newBOutFile)
                Myconnection = New OleDbConnection
                Myconnection.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & newBOutFile & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
                Myconnection.Open()
                Dim i As Integer
                ' The observation table is filled with 999 rows and emptied again in the new file,
                ' as in the contributor copy, leaving any AutoNumber counter past those values.
                For i = 1 To 999
                    sql = "INSERT INTO OBVEVIO_OBSE (OBSE_NOM) VALUES ('" & i.ToString & "')"
                    command = New OleDbCommand(sql, Myconnection)
                    command.ExecuteNonQuery()
                    command.Dispose()
                Next i
                sql = "DELETE FROM OBVEVIO_OBSE"
                command = New OleDbCommand(sql, Myconnection)
                command.ExecuteNonQuery()
                command.Dispose()
                Myconnection.Close()
                Myconnection = Nothing
                ' The final check only tests that the compacted file exists on disk.
                If File.Exists(newBOutFile) Then
                    MsgBox("La nouvelle base subordonnée " & newBID & " a été créée dans " & vbNewLine & newBOutFile & " ...", MsgBoxStyle.Information, "CREATION BASE SUBORDONNEE VIDE")
                Else
                    MsgBox("La nouvelle base subordonnée " & newBID & " n'a pas pu être créée !", MsgBoxStyle.Exclamation, "UNE ERREUR INCONNUE EST SURVENUE")
                End If
            Else
                MsgBox("Opération non applicable à ce type de base de données", MsgBoxStyle.Exclamation, "ERREUR")
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI MnuEmptySlave_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuEmptySlave : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

End Class
