' Gathers unrelated helpers of the ModLib module: reopening the shared PostgreSQL connection,
' masking credentials in connection strings, plural wording, a machine identifier file, folder
' sizes, CSV scanning, running Access SQL scripts, re-capturing map tiles, reading account details
' and exercising the PgService and Zentadex query services. The CSV routines read each file twice,
' once to count lines and once to work, and drive the shared fMDI.ProPCent progress bar from that
' count. Most errors go through ErrExplain into the shared exMsg and a message box instead of
' being thrown. ReOpenNpgsql relies on OdbpgOpen returning an empty string before it issues any
' command on odbpg.
Imports System.Runtime.InteropServices
Imports System.Text
Imports Ionic.Zip
Imports Renci.SshNet
Imports Quavono.ZentadexServices
Imports System.IO
Imports System.IO.Compression

Imports System.IO.Path
Imports System.Net.Http
Imports System.Net.Mail
Imports System.Threading
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Text.RegularExpressions
Imports System.Web
Imports C1.C1Excel
Imports System.Xml.XPath

Imports Microsoft.Win32

Partial Module ModLib

    ''' <summary>
    ''' Closes and reopens the shared odbpg connection, then, only when the open succeeded and a
    ''' schema is given, runs gPgOpenString followed by SET SCHEMA with single quotes doubled so a
    ''' name like o'x stays one literal. Every failure is swallowed, so callers get no signal.
    ''' </summary>
    Sub ReOpenNpgsql(ByRef schema As String)
        Try
            odbpg.Close()
            If OdbpgOpen() = "" Then
                If Trim(schema) <> "" Then
                    Using cmdpg = New Npgsql.NpgsqlCommand(gPgOpenString & " SET SCHEMA '" & Replace(schema, "'", "''") & "';", odbpg)
                        cmdpg.ExecuteNonQuery()
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" on success; on failure the user sees the error and the caller gets
    ''' "!!!!!!ERREUR", which ReOpenNpgsql tests against "".
    ''' </summary>
    Function OdbpgOpen() As String
        OdbpgOpen = ""
        Try
            odbpg.Open()
        Catch ex As Exception
            MsgBox("Connexion impossible ! - " & ex.Message, MsgBoxStyle.Exclamation, "ERREUR")
            OdbpgOpen = "!!!!!!ERREUR"
        End Try
    End Function

    ''' <summary>
    ''' Blanks out the values after "user=" and "password=" up to the next space, keeping the keys.
    ''' For "host=a user=bob password=x", user= ends at position 12, so positions 13 to 15 ("bob")
    ''' are dropped, and likewise "x", giving "host=a user= password= " before LastCharOff is
    ''' applied.
    ''' </summary>
    Function SecureStr(ByRef sVar As String) As String
        Try

            ' The appended space lets a value at the very end of the string still be ended by a
            ' space.
            Dim sSinput As String = sVar & " "
            ' InStr returns 0 when the key is missing, so iU1 becomes 5 and iP1 becomes 9; those
            ' exact values are tested further down.
            Dim iU1 As Integer = InStr(1, sSinput, "user=", CompareMethod.Text) + 5
            Dim iP1 As Integer = InStr(1, sSinput, "password=", CompareMethod.Text) + 9
            Dim iU As Integer
            Dim iP As Integer
            Dim sChar As String
            For iU = iU1 To Len(sSinput)
                sChar = Mid(sSinput, iU, 1)
                ' iU is turned from a position into the value's length; if no space follows, the
                ' loop ends with iU at Len+1 and the span reaches the end.
                If sChar = " " Then iU = iU - iU1 : Exit For
            Next
            For iP = iP1 To Len(sSinput)
                sChar = Mid(sSinput, iP, 1)
                If sChar = " " Then iP = iP - iP1 : Exit For
            Next
            ' A key that is absent leaves its value span empty.
            If iU1 = 5 Then iU = 0
            If iP1 = 9 Then iP = 0
            Dim sSoutput As String
            sSoutput = ""
            For j = 1 To Len(sSinput)
                sChar = Mid(sSinput, j, 1)
                ' A character inside either value span contributes nothing to the output.
                If j >= iU1 And j < iU1 + iU Then sChar = ""
                If j >= iP1 And j < iP1 + iP Then sChar = ""
                sSoutput = sSoutput & sChar
            Next
            sSinput = LastCharOff(sSoutput)
            SecureStr = sSinput
        Catch ex As Exception
            SecureStr = ""
        End Try
    End Function

    ''' <summary>
    ''' Zero and negative counts take the singular form: 1 gives "1 " plus sSingular, 3 gives "3 "
    ''' plus sPlural, and with WithNumber False only the word is returned.
    ''' </summary>
    Function SiPl(ByVal iNumber As Integer, ByVal sSingular As String, ByVal sPlural As String, Optional ByVal WithNumber As Boolean = True) As String
        Dim olou As String = String.Empty
        Try
            If WithNumber Then
                If iNumber > 1 Then olou = iNumber.ToString & " " & sPlural
                If iNumber <= 1 Then olou = iNumber.ToString & " " & sSingular
            Else
                If iNumber > 1 Then olou = sPlural
                If iNumber <= 1 Then olou = sSingular
            End If
            Return olou
        Catch ex As Exception
            SiPl = ""
        End Try
    End Function

    ''' <summary>
    ''' Reads the first line of winid.log in the common application data folder; a missing file
    ''' gives "", and an empty file makes First throw, which also ends in "".
    ''' </summary>
    Public Function GetWinIdCommon() As String
        GetWinIdCommon = ""
        Try
            Dim sWnPath As String = gGetCommonAppData & "\winid.log"
            If System.IO.File.Exists(sWnPath) Then GetWinIdCommon = System.IO.File.ReadAllLines(sWnPath, Encoding.UTF8).First
        Catch ex As Exception
            GetWinIdCommon = ""
        End Try
    End Function

    ''' <summary>
    ''' Overwrites winid.log with sVar in UTF-8; write errors are ignored.
    ''' </summary>
    Public Sub SetWinIdCommon(sVar As String)
        Try
            Dim sWnPath As String = gGetCommonAppData & "\winid.log"
            My.Computer.FileSystem.WriteAllText(sWnPath, sVar, False, Encoding.UTF8)
        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Total bytes of the folder and all subfolders divided by 1,048,576 and rounded to three
    ''' decimals, so 5,767,168 bytes gives 5.5. Any error, such as a missing or unreadable folder,
    ''' gives 0.
    ''' </summary>
    Function DirectoryTotalSizeMB(sPath As String) As Double
        Try
            Dim di As New IO.DirectoryInfo(sPath)
            Dim dibyte As Double = DirectorySize(di, True)
            DirectoryTotalSizeMB = Math.Round(dibyte / (1024 * 1024), 3)
        Catch ex As Exception
            DirectoryTotalSizeMB = 0
        End Try
    End Function

    ''' <summary>
    ''' Recurses through every subfolder; an exception anywhere in the tree propagates to
    ''' DirectoryTotalSizeMB.
    ''' </summary>
    Private Function DirectorySize(dInfo As IO.DirectoryInfo, includeSubDir As Boolean) As Long
        ' Enumerate all the files
        Dim totalSize As Long = dInfo.EnumerateFiles().Sum(Function(file) file.Length)
        ' If Including Subdirectories
        If includeSubDir Then
            ' Enumerate all the sub-directories and call the directorySize() function recursively
            totalSize += dInfo.EnumerateDirectories().Sum(Function(dir) DirectorySize(dir, True))
        End If
        Return totalSize
    End Function


    ''' <summary>
    ''' Writes sPath to dataUserFolder's csv_converted.txt, overwriting it, with each delimiter
    ''' outside double quotes replaced by a tab; the quotes themselves are kept. With ";" the line
    ''' a;"b;c";d becomes a, tab, "b;c", tab, d. Returns "" on success and "!!!ERROR" after an
    ''' error.
    ''' </summary>
    Function ConvertCSVtoTAB(sPath As String, sDelimiter As String, sEncode As String, OKHeader As Boolean) As String
        Dim sThatLine As String
        Dim sChar As String
        Dim sTabChar As String = Chr(9)
        Dim sNewline As String
        Dim sFields() As String
        Dim iNbCell As Integer
        Dim iChar As Integer
        Dim iQuote As Integer
        Dim eocod As Encoding
        ' Only "ANSI" (read as iso-8859-1) and "UTF8" select an encoding; any other value leaves
        ' eocod as Nothing.
        Select Case sEncode
            Case "ANSI"
                eocod = System.Text.Encoding.GetEncoding("iso-8859-1")
            Case "UTF8"
                eocod = System.Text.Encoding.UTF8
            Case Else
                eocod = Nothing
        End Select
        ' Both streams are opened before the Try, so an error opening either file propagates to
        ' the caller instead of producing "!!!ERROR".
        Dim SR As StreamReader = New StreamReader(sPath, eocod)                      ' Ouverture du fichier CSV source '
        Dim SW As StreamWriter = New StreamWriter(dataUserFolder & "csv_converted.txt", False, eocod)         ' Ouverture du fichier TAB à retourner '
        Try
            Dim maxline As Integer = 0
            ' First pass only counts lines so the progress bar can show a percentage; the file is
            ' then reopened from the start.
            Do While SR.Peek > -1
                sThatLine = SR.ReadLine
                maxline = maxline + 1
            Loop
            SR.Close()
            SR = New StreamReader(sPath, eocod)                      ' Ouverture du fichier CSV source '

            Dim iCurRec As Integer = 0
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            Do While SR.Peek > -1
                sThatLine = SR.ReadLine
                If iCurRec = 0 Then
                    ' The expected column count comes from a plain Split of the first line, which
                    ' does not honour quotes.
                    sFields = Split(sThatLine, sDelimiter)
                    iNbCell = sFields.Length
                End If
                sNewline = ""
                iQuote = 0
                For iChar = 1 To Len(sThatLine)
                    sChar = Mid(sThatLine, iChar, 1)
                    ' Each quote flips iQuote between 0 and 1, so a doubled quote "" inside a
                    ' quoted field flips it twice and leaves the state unchanged.
                    If sChar = """" Then
                        iQuote = iQuote + 1
                        If iQuote > 1 Then iQuote = 0
                    End If
                    If sChar = sDelimiter And iQuote = 0 Then sChar = sTabChar
                    sNewline = sNewline & sChar
                Next
                SW.WriteLine(sNewline)
                Dim sLayFields() As String = Split(sNewline, sTabChar)
                ' On a count mismatch the output is closed, so the next WriteLine fails and the
                ' Catch returns "!!!ERROR".
                If sLayFields.Length <> iNbCell Then
                    MsgBox("erreur " & Mid(sNewline, 1, 20))
                    SW.Close()
                End If
                iCurRec = iCurRec + 1
                If iCurRec Mod 1000 = 0 Then
                    ' Updated every 1000 records: at record 2000 of 9999 lines the bar shows
                    ' 2000*100/10000 = 20, capped at 100.
                    fMDI.ProPCent.Value = Math.Min(iCurRec * 100 / (maxline + 1), 100)
                    fMDI.ProPCent.Refresh()
                End If
            Loop
            SR.Close()                                 ' Fermeture du fichier source et '
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = False
            fMDI.ProPCent.Refresh()
            SW.Close()                           ' du fichier de sortie
            ConvertCSVtoTAB = ""
            Exit Function
        Catch ex As Exception
            SR.Close()
            SW.Close()
            exMsg = ErrExplain("ModLib ConvertCSVtoTAB", ex.Message, ex.StackTrace, "")
            MsgBox("MaxValueInFile " & ex.Message & " " & ex.StackTrace)
            Return "!!!ERROR"
        End Try

    End Function

    ''' <summary>
    ''' Finds the column whose header equals sField exactly and returns its greatest value as a
    ''' string, quotes included, or "!!!ERROR" on any failure. The comparison is textual, so "9"
    ''' beats "10".
    ''' </summary>
    Public Function MaxValueInFile(sPath As String, sDelimiter As String, sEncode As String, sField As String, OKHeader As Boolean) As String
        Dim sThatLine As String
        Dim sChar As String
        ' Delimiters outside quotes are swapped for this marker character so the line can be split
        ' without breaking quoted fields; a value that already contains the marker would split
        ' wrongly.
        Dim sHiddenChar As String = "ª"
        Dim sNewline As String
        Dim sSeparFields() As String
        Dim iFieldIndex As Integer
        Dim iFieldNb As Integer
        Dim iChar As Integer
        Dim iQuote As Integer
        Dim sValue As String
        Dim sMaxval As String
        Dim eocod As Encoding
        Select Case sEncode
            Case "ANSI"
                eocod = System.Text.Encoding.GetEncoding("iso-8859-1")
            Case "UTF8"
                eocod = System.Text.Encoding.UTF8
            Case Else
                eocod = Nothing
        End Select
        Dim SR As StreamReader = New StreamReader(sPath, eocod)                      ' Ouverture du fichier CSV source '
        Try
            Dim maxline As Integer = 0
            Do While SR.Peek > -1
                sThatLine = SR.ReadLine
                maxline = maxline + 1
            Loop
            SR.Close()
            SR = New StreamReader(sPath, eocod)                      ' Ouverture du fichier CSV source '

            Dim iCurRec As Integer = 0
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            Do While SR.Peek > -1
                sThatLine = SR.ReadLine
                If iCurRec = 0 Then
                    sSeparFields = Split(sThatLine, sDelimiter)
                    ' A header not found gives index -1, so the first data row throws and the
                    ' result is "!!!ERROR".
                    iFieldIndex = Array.IndexOf(sSeparFields, sField)
                    iFieldNb = sSeparFields.Length
                Else
                    sNewline = ""
                    iQuote = 0
                    For iChar = 1 To Len(sThatLine)
                        sChar = Mid(sThatLine, iChar, 1)
                        If sChar = """" Then
                            iQuote = iQuote + 1
                            If iQuote > 1 Then iQuote = 0
                        End If
                        If sChar = sDelimiter And iQuote = 0 Then sChar = sHiddenChar
                        sNewline = sNewline & sChar
                    Next
                    Dim sLayFields() As String = Split(sNewline, sHiddenChar)
                    ' A row with the wrong field count only triggers a message; the scan goes on
                    ' with that row.
                    If sLayFields.Length <> iFieldNb Then MsgBox("erreur " & Mid(sNewline, 1, 20))
                    sValue = sLayFields(iFieldIndex)
                    ' sMaxval starts as Nothing, which Visual Basic compares as an empty string,
                    ' so the first value always replaces it.
                    If sValue > sMaxval Then sMaxval = sValue
                End If
                iCurRec = iCurRec + 1
                If iCurRec Mod 1000 = 0 Then
                    fMDI.ProPCent.Value = Math.Min(iCurRec * 100 / (maxline + 1), 100)
                    fMDI.ProPCent.Refresh()
                End If
            Loop
            SR.Close()
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = False
            fMDI.ProPCent.Refresh()
            Return sMaxval
        Catch ex As Exception
            SR.Close()
            exMsg = ErrExplain("ModLib MaxValueInFile", ex.Message, ex.StackTrace, "")
            MsgBox("MaxValueInFile " & ex.Message & " " & ex.StackTrace)
            Return "!!!ERROR"
        End Try
    End Function


    ''' <summary>
    ''' Opens the Access database with the Jet provider and runs each line of the iso-8859-1 script
    ''' file as one separate statement. The first failing statement stops the run and is shown with
    ''' the error; statements already run stay applied.
    ''' </summary>
    Sub ExecuteSQLOnMDB(sDBPath As String, sSQLPath As String)
        Dim sMySQL As String = ""
        Dim SRsql As New OleDbConnection
        SRsql.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
        ' The connection is opened before the Try, so a failure to open propagates to the caller.
        SRsql.Open()
        Dim SR As StreamReader = New StreamReader(sSQLPath, System.Text.Encoding.GetEncoding("iso-8859-1"))                           ' Ouverture du fichier source
        Try
            Do While SR.Peek > -1
                sMySQL = Trim(SR.ReadLine)
                Using sqlCmd = New OleDbCommand(sMySQL, SRsql)
                    sqlCmd.ExecuteNonQuery()
                End Using
            Loop
            SR.Close()                                              ' Fermeture du fichier source '
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExecuteSQLOnMDB", ex.Message, ex.StackTrace, "")
            MsgBox(sMySQL & "--------" & ex.Message & " " & ex.StackTrace)
        End Try
        SRsql.Close()
    End Sub

    ''' <summary>
    ''' Converts two fixed tiles at level 15 to coordinates, averages the two scaled distances
    ''' between them, and derives adedim, tiledim and tilemax from akm; the results stay local to
    ''' the method.
    ''' </summary>
    Public Sub TileDlatDlon(akm As Double)
        Dim sError As String
        Dim x1 As Double
        Dim y1 As Double
        Dim x2 As Double
        Dim y2 As Double
        Dim Dx As Double
        Dim Dy As Double
        Dim Davg As Double
        Dim adedim As Double
        Dim tiledim As Double
        Dim tilemax As Double
        Dim SRsql As New OleDbConnection
        Dim ilevel = 15
        sError = ConvertTileLLXY(ilevel, x1, y1, "FROM", 16403, 12054)
        sError = ConvertTileLLXY(15, x2, y2, "FROM", 16413, 12061)
        Dx = (x2 - x1) * 110.54
        Dy = (y2 - y1) * 111.32 * Math.Cos(x1 * Math.PI / 180)
        Davg = Math.Abs((Math.Abs(Dx) + Math.Abs(Dy)) / 2)
        adedim = akm / Davg * (akm / Davg)
        tiledim = adedim * 1.33203125
        tilemax = tiledim * 22
    End Sub

    ''' <summary>
    ''' Opens the map form maximised and waits for it, then for every .jpg tile under tempmapcorrect
    ''' recenters the map on that tile and saves a fresh 256 by 256 capture in place of the file.
    ''' </summary>
    Public Sub CorrectTiles()
        Dim iLev As Integer
        Dim sError As String
        Dim sCodSource As String
        Dim subfold As String
        Dim sTpFolder As String
        Dim sFolder As String
        Dim dLat As Double
        Dim dLon As Double
        Dim shortfold As String
        Dim sParams() As String
        Dim iX As Double
        Dim iY As Double
        Dim sXcor As String
        Dim sYcor As String
        Try
            sCodSource = "C"
            If sCodSource = "C" Then
                fMDI.OpenGoom()
                fGOOM.WindowState = FormWindowState.Maximized
                Application.DoEvents()
                Thread.Sleep(2000)
                Application.DoEvents()
                Thread.Sleep(1000)
            End If

            ' The folder is two levels deep: each subfolder holds zoom folders whose name carries
            ' the level in characters 2 and 3, so "Z15" gives level 15.
            sTpFolder = appUserFolder & "..\..\tempmapcorrect"
            For Each subfold In Directory.GetDirectories(sTpFolder)
                For Each subZfold In Directory.GetDirectories(subfold)
                    sFolder = Path.GetFileName(subZfold)
                    iLev = Val(Mid(sFolder, 2, 2))
                    gCurZoomf = iLev.ToString
                    sError = fGOOM.SetTileForCapt(48.1, 7.3)
                    For Each jtile As String In Directory.GetFiles(subZfold)
                        shortfold = Path.GetFileName(jtile)
                        If shortfold Like "*.jpg" Then
                            ' Tile files are named like prefix_X_Y.jpg: t_16403_12054.jpg gives X
                            ' 16403 and Y 12054 after the four characters ".jpg" are cut off.
                            sParams = Split(shortfold, "_")
                            iX = Val(sParams(1))
                            iY = Val(Mid(sParams(2), 1, Len(sParams(2)) - 4))
                            sError = ConvertTileLLXY(iLev, dLat, dLon, "FROM", iX, iY)
                            ' Coordinates are formatted to 14 decimals and EnsureDot is applied so
                            ' the JavaScript literal gets a decimal point.
                            sXcor = EnsureDot(Format(dLat, "#.00000000000000"))
                            sYcor = EnsureDot(Format(dLon, "#.00000000000000"))
                            shortfold = "map.setCenter(new google.maps.LatLng(" & sXcor & ", " & sYcor & "));"
                            fGOOM.WebViewMap.EvalScript(shortfold)
                            Application.DoEvents()
                            ' The pauses give the web view time to pan and draw tiles before the
                            ' capture.
                            Thread.Sleep(600)

                            Dim nw As Integer = fGOOM.WebMap.Width
                            Dim nh As Integer = fGOOM.WebMap.Height
                            Dim stamb As New Bitmap(256, 256)
                            Thread.Sleep(2000)
                            stamb.Dispose()
                            ' The capture is taken from the centre of the map control, where
                            ' setCenter placed the tile's coordinates.
                            stamb = fGOOM.WebMap.WebView.Capture(New Rectangle(nw / 2, nh / 2, 256, 256))

                            ' The old file is deleted before saving the capture under the same
                            ' name.
                            File.Delete(jtile)
                            stamb.Save(jtile, ImageFormat.Jpeg)
                            stamb.Dispose()
                            fGOOM.TxtCoor.Focus()
                        End If
                    Next
                Next
            Next
            MsgBox("Correction de la carte terminée !", MsgBoxStyle.Information, "FIN")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CorrectTiles", ex.Message, ex.StackTrace, "")
            If gDebugmode Then shortfold = shortfold & vbCrLf & "DETAILS - " & ex.StackTrace
            ' shortfold holds the last file name or script text reached, which shows where the run
            ' stopped.
            MsgBox("Erreur dans CorrectTiles : " & shortfold, MsgBoxStyle.Information, "FIN")
        End Try

    End Sub


    ''' <summary>
    ''' Encodes the text through the Greek iso-8859-7 code page, which has no accented Latin
    ''' letters, so the encoder's fallback replaces them before UrlDecode turns the bytes back into
    ''' text.
    ''' </summary>
    Public Function RemoveAccentuation(ByVal text As String) As String
        Return HttpUtility.UrlDecode(HttpUtility.UrlEncode(text, System.Text.Encoding.GetEncoding("iso-8859-7")))
    End Function

    ''' <summary>
    ''' Quotes a cell only when it holds the separator, a double quote, CR or LF, doubling inner
    ''' quotes: he said "hi" becomes "he said ""hi""". Other text is returned unchanged.
    ''' </summary>
    Public Function StringToCSVCell(str As String, sep As Char) As String
        Dim mustQuote As Boolean = (str.Contains(sep) OrElse str.Contains(""""c) OrElse str.Contains(ControlChars.Cr) OrElse str.Contains(ControlChars.Lf))
        If mustQuote Then
            Dim sb As New StringBuilder()
            sb.Append(""""c)
            For Each nextChar As Char In str
                sb.Append(nextChar)
                If nextChar = """"c Then
                    sb.Append(""""c)
                End If
            Next
            sb.Append(""""c)
            Return sb.ToString()
        End If

        Return str
    End Function

    ''' <summary>
    ''' Returns the current user principal's name followed by the first value found under the
    ''' IdentityCRL registry key. Each part is read in its own Try, so a failure leaves only that
    ''' part empty.
    ''' </summary>
    Public Function AccountInfo() As String
        Dim sAccount As String = ""
        Dim sCurcomputer As String = ""
        Dim sOutlMail As String = ""
        Try
            Dim oUP As System.DirectoryServices.AccountManagement.UserPrincipal = System.DirectoryServices.AccountManagement.UserPrincipal.Current
            sAccount = oUP.ToString
        Catch ex As Exception
        End Try
        Try
            sCurcomputer = Environment.MachineName
        Catch ex As Exception
        End Try
        Try
            Dim objWMIService As Object = GetObject("winmgmts:{impersonationLevel=impersonate}!\\.\root\default:StdRegProv")
            Dim KeyPath As String = "Software\Microsoft\IdentityCRL\UserExtendedProperties"
            Dim ValueArray(9) As Object
            ' &H80000001 selects HKEY_CURRENT_USER; EnumKey fills the array with subkey names and
            ' the first one is taken.
            objWMIService.EnumKey(&H80000001, KeyPath, ValueArray)
            sOutlMail = ValueArray(0)
        Catch ex As Exception
        End Try

        ' Trim removes the joining space when either part is empty.
        Return Trim(sAccount & " " & sOutlMail)
    End Function

    ''' <summary>
    ''' Sends a fixed 200-row query to PgService as the connection string and SQL separated by rgi,
    ''' and puts the returned sheet text on the clipboard. sError is always left empty; errors are
    ''' shown in a message box.
    ''' </summary>
    Public Sub TestPgServicesSheet(ByRef sError As String)
        sError = ""
        Dim oRs As String
        Try
            Dim sSQLCode As String = "select * from serenabase.rnf_choi limit 200;"
            oRs = gPgService.PgQueryToSheet(PgSConn("pgserena") & rgi & sSQLCode & rgi)
            Clipboard_SetText(oRs)
            Return
        Catch ex As Exception
            oRs = ErrExplain("ModLib TestPgServicesSheet", ex.Message, ex.StackTrace, "")
            MsgBox(oRs, MsgBoxStyle.Exclamation, "ERREUR")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Same request as the sheet test but returned as a data set; a result starting with "!!!" is
    ''' treated as an error message and shown.
    ''' </summary>
    Public Sub TestPgServicesDSet()
        Dim sError As String = ""
        Try
            Dim sSQLCode As String = "select * from serenabase.rnf_choi limit 200;"
            sError = gPgService.PgQueryToDSet(PgSConn("pgserena") & rgi & sSQLCode & rgi)
            If sError Like "!!!*" Then MsgBox(sError, MsgBoxStyle.Exclamation, "ERREUR") : Return
            Return
        Catch ex As Exception
            sError = ErrExplain("ModLib TestPgServicesDSet", ex.Message, ex.StackTrace, "")
            MsgBox(sError, MsgBoxStyle.Exclamation, "ERREUR")
            Return
        End Try
    End Sub


    ''' <summary>
    ''' Runs a fixed select through WSvc; the returned rows and success flag are discarded, and only
    ''' sError reports problems, either from the service or from an exception.
    ''' </summary>
    Public Sub TestZentadexServices(ByRef sError As String)
        Try
            Dim sRet As String = ""
            Dim sSelectCmd As String = "SELECT * FROM BASEIDS limit 200;"
            Dim okok As Boolean = WSvc.AnySelectQuery(orbitalDBConn, sSelectCmd, sRet, sError)
        Catch ex As Exception
            sError = ErrExplain("ModLib TestZentadexServices", ex.Message, ex.StackTrace, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" on success, with sRespond set to "AVAILABLE" when no BASEIDS row has that id,
    ''' otherwise to the row's fields joined by '¢'. Errors give "!!!!!!" plus the exception text,
    ''' and a missing service gives a message without any query.
    ''' </summary>
    Public Function PgSBaseIDAvailability(ByRef sBaseID As String, ByRef sRespond As String) As String
        If Not PgServiceIsActive Then Return "Pas de service PgService !"
        Try
            PgSBaseIDAvailability = ""
            Dim sScval As String
            Dim sSelectCmd As String
            ' Quotes in the id are doubled so it stays a single SQL literal.
            sSelectCmd = "SELECT COUNT(*) FROM BASEIDS WHERE BIDS_ID = '" & Replace(sBaseID, "'", "''") & "' "
            sScval = gPgService.PgScalarQuery(PgSConn("z_orbital") & rgi & sSelectCmd & rgi)
            If sScval = "0" Then
                sRespond = "AVAILABLE"
            Else
                ' Every column but the creation date goes through coalesce, so an empty column
                ' still keeps its place between separators.
                Dim sCols As String = "coalesce(BIDS_ID,'') || '¢' || coalesce(BIDS_TYPE,'') || '¢' || coalesce(BIDS_PARENT,'') || '¢' || "
                sCols &= "coalesce(BIDS_KEY,'') || '¢' || coalesce(BIDS_HOSTPFX,'') || '¢' || coalesce(BIDS_CREA_LICENBR,'') || '¢' || "
                sCols &= "coalesce(BIDS_CREA_LICENOM,'') || '¢' || BIDS_CREA_DATH AS COL"
                sSelectCmd = "SELECT " & sCols & " FROM BASEIDS WHERE BIDS_ID = '" & Replace(sBaseID, "'", "''") & "' "
                sRespond = gPgService.PgScalarQuery(PgSConn("z_orbital") & rgi & sSelectCmd & rgi)
                ' Chr(162) is the same '¢' used as separator in the query; a response with fewer
                ' than three fields throws and ends in the "!!!!!!" result.
                Dim sFields() As String = sRespond.Split(Chr(162))
                sScval = sFields(1) & "---" & sFields(2)
            End If
        Catch ex As Exception
            Return "!!!!!!" & ex.ToString
        End Try
    End Function

End Module
