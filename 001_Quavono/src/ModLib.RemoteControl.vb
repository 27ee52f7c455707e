Option Strict Off
Option Explicit On
Imports System.IO
Imports Npgsql
Imports Ionic.Zip
Imports Microsoft.Win32
Imports System.Text
Partial Module ModLib

    ''' <summary>
    ''' Reads every taxon's ID, category, Latin name and vernacular name from JETMDBTAXO and writes
    ''' two UTF-8 files in the same row order, trgrlat.txt for Latin names and trgrver.txt for
    ''' vernacular names. Each line is a key made of "$", the ID padded to seven digits, "$" and the
    ''' category padded to seven digits, followed by the name's trigrams framed by foi on both
    ''' sides. For example, ID 42 in category 3 gives the key "$0000042$0000003".
    ''' </summary>
    Public Sub TrigramTaxa()
        'Crée la table de hash taxonomique'
        Dim ListOfTaxa As New DataTable
        Dim sOut, VernOut, tRes As String
        ' Append is False, so each run replaces both files from the previous run.
        Dim ofs As New StreamWriter(appUserFolder & "trgrlat.txt", False, System.Text.Encoding.UTF8)
        Dim ofs2 As New StreamWriter(appUserFolder & "trgrver.txt", False, System.Text.Encoding.UTF8)
        tRes = ActionMakeDataTable("JETMDBTAXO", ListOfTaxa,
                             "TAXO_ID,TAXO_CATEG_CHOI_ID,TAXO_LATIN_C,TAXO_VERNACUL",
                             "OBVEVIO_TAXO", "", "TAXO_ID", 0, False, True)
        Dim i As Integer
        ' Both lines of one iteration describe the same row, so line n of trgrlat.txt and line n
        ' of trgrver.txt always refer to the same taxon and carry the same key.
        For i = 0 To ListOfTaxa.Rows.Count - 1
            ' Construction de la paire TAXO_LATIN_C TAXO_ID en prenant les trigrammes de TAXO_LATIN_C'
            sOut = "$" & Format(LnN(ListOfTaxa.Rows(i).Item("TAXO_ID")), "0000000") & "$" & Format(LnN(ListOfTaxa.Rows(i).Item("TAXO_CATEG_CHOI_ID")), "0000000")
            sOut &= foi & Trigrams(SnN(ListOfTaxa.Rows(i).Item("TAXO_LATIN_C"))) & foi
            ' Construction de la paire TAXO_VERNACUL TAXO_ID en prenant les trigrammes de TAXO_VERNACUL'
            VernOut = "$" & Format(LnN(ListOfTaxa.Rows(i).Item("TAXO_ID")), "0000000") & "$" & Format(LnN(ListOfTaxa.Rows(i).Item("TAXO_CATEG_CHOI_ID")), "0000000")
            VernOut &= foi & Trigrams(SnN(ListOfTaxa.Rows(i).Item("TAXO_VERNACUL"))) & foi
            ' The two writers advance together; an empty name still produces a line, which keeps
            ' the two files aligned.
            ofs.WriteLine(sOut)
            ofs2.WriteLine(VernOut)
        Next i
        ofs.Close()
        ofs2.Close()
    End Sub

    ''' <summary>
    ''' Returns the input unchanged unless its first character is "_", in which case FirstCharOff
    ''' drops that one character. An empty string gives "" because Mid returns "".
    ''' </summary>
    Public Function VernFromLatin(sVar As String) As String
        'Transforme le nom latin en nom vernaculaire prêt à coller en modifiant le premier caractère si besoin de _ vers (space = 32)'
        VernFromLatin = sVar
        If Mid(sVar, 1, 1) = "_" Then VernFromLatin = FirstCharOff(sVar)
    End Function

    ''' <summary>
    ''' Takes the text after "NT" in Environment.OSVersion and labels it from its first three
    ''' characters, then lets Windows1011 replace the result when the registry identifies Windows 10
    ''' or 11. Any exception gives "".
    ''' </summary>
    Public Function ThisOSVersion() As String
        'Retournement de la version de l'OS'
        Try
            Dim i As Integer
            Dim tOS, t As String
            tOS = Environment.OSVersion.ToString
            ' InStr returns 0 when "NT" is absent, so i becomes 3 and the text is taken from the
            ' third character. For "Microsoft Windows NT 6.1.7601 Service Pack 1", "NT" is at 19
            ' and i = 22, so tOS = "6.1.7601 Service Pack 1" and the result is "W7 6.1.7601
            ' Service Pack 1".
            i = InStr(tOS, "NT", vbBinaryCompare) + 3
            tOS = Mid$(tOS, i, Len(tOS) - i + 1)
            Select Case Mid$(tOS, 1, 3)
                Case "5.1"
                    t = "WXP " & tOS
                Case "6.0"
                    t = "WVista " & tOS
                Case "6.1"
                    t = "W7 " & tOS
                Case "6.2"
                    t = "W8 " & tOS
                Case "6.3"
                    t = "W8.1 " & tOS
                ' Any other prefix, including "10.", is labelled WOLD here and is kept only if
                ' Windows1011 returns "".
                Case Else
                    t = "WOLD " & tOS
            End Select
            ThisOSVersion = t
            ' Windows1011 reads the registry on each call, so this line reads it twice when the
            ' value is non-empty.
            If Windows1011() <> "" Then ThisOSVersion = Windows1011()
        Catch ex As Exception
            ThisOSVersion = ""
        End Try
    End Function

    ''' <summary>
    ''' Reads ProductName and CurrentBuild under HKLM\SOFTWARE\Microsoft\Windows NT\CurrentVersion.
    ''' For a product name starting with "Windows 10" or "Windows 11", the build number decides:
    ''' 22000 or above gives "W11", anything lower gives "W10". For example, "Windows 10 Pro" with
    ''' build 22631 gives "W11", and with build 19045 it gives "W10". Any other name, a missing key
    ''' or value, or a non-numeric build ends in "".
    ''' </summary>
    Public Function Windows1011() As String
        ' Renvoie le système d'exploitation : W10 ou W11'
        Try
            Dim regKey As Microsoft.Win32.RegistryKey
            regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows NT\CurrentVersion")
            Dim osName As String = DirectCast(regKey.GetValue("ProductName"), String)
            Dim buildStr As String = CStr(regKey.GetValue("CurrentBuild"))
            Dim build As Integer = Integer.Parse(buildStr)
            If osName.StartsWith("Windows 10") Or osName.StartsWith("Windows 11") Then
                If build >= 22000 Then
                    Windows1011 = "W11"
                Else
                    Windows1011 = "W10"
                End If
            Else
                Windows1011 = ""
            End If
        Catch
            Windows1011 = ""
        End Try
    End Function

    ''' <summary>
    ''' Downloads the remote-control page once and looks for each tag in turn with RemoteControl. A
    ''' non-empty value sets the matching global flag, which the code elsewhere reads. The #MNQUSQL
    ''' tag carries SQL that is run against dbMain. Any exception, whether from the download or from
    ''' parsing, ends in the Catch and is shown in a message box.
    ''' </summary>
    Public Sub RemoteControlInstructions()
        'Lecture des instructions de télécontrôle  et actions éventuelles'
        Dim err, ZentadexWebPage As String
        Dim NextAction, RTest As String
        Dim t() As String
        RTest = ""
        Dim MajDoneOK As Boolean = False
        Try
            ZentadexWebPage = GetWebData(serverHttp & "/v2/zentadex_remotecontrol.txt", "")
            NextAction = RemoteControl(ZentadexWebPage, "#COBSOFF= ")
            If NextAction <> "" Then
                ' Both the flag and the instruction text are kept in globals, so later code can
                ' show why communication stopped.
                cobsCommStopped = True
                cobsCommStoppedMsg = NextAction
            End If
            NextAction = RemoteControl(ZentadexWebPage, "#LREFOFF=")
            If NextAction <> "" Then
                LocalRefUpdateStopped = True
                ' The instruction text itself is the message shown to the user.
                MsgBox(NextAction, MsgBoxStyle.OkOnly)
            End If
            NextAction = RemoteControl(ZentadexWebPage, "#TREFOFF=")
            If NextAction <> "" Then
                TAXREFUpdateStopped = True
            End If
            ' INDEPENDANTS DE LA LICENCE '
            NextAction = RemoteControl(ZentadexWebPage, "#MNQUSQL" & licenseNumber & baseID & "=")
            If NextAction <> "" Then
                ' The value is split as "SQL§subject". The SQL goes back into ZentadexWebPage, and
                ' the page text is no longer needed after this point.
                t = Split(NextAction, "§")
                ZentadexWebPage = t(0)
                Dim Reponse As DialogResult
                ' With a subject, the user is asked first and the default button is No. Without
                ' "§", the SQL runs with no prompt.
                If t.Length > 1 Then
                    Reponse = MsgBox("Un correctif vous est destiné - objet : " & t(1) & vbCrLf & _
                                   "Voulez-vous l'effectuer maintenant ?", _
                                   vbYesNo + vbQuestion + vbDefaultButton2, "CORRECTIF")
                    If Reponse = DialogResult.Yes Then
                        ' The code treats an empty return from ActionNonQuery as success and any
                        ' other text as the error to display.
                        err = ActionNonQuery(dbMain, ZentadexWebPage, "", True)
                        If err = "" Then
                            MsgBox("Correctif effectué", vbInformation, "INFO")
                        Else
                            MsgBox(err, MsgBoxStyle.Exclamation, "ERREUR")
                        End If
                    End If
                Else
                    err = ActionNonQuery(dbMain, ZentadexWebPage, "", True)
                    If err = "" Then
                        MsgBox("Correctif effectué", vbInformation, "INFO")
                    Else
                        MsgBox(err, MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                End If
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib RemoteControlInstructions", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans RemoteControlInstructions : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the text that TagParsing finds between sInstruct and the next "#", searching from
    ''' position 1. Because every tag starts with "#", the next tag marks the end of a value. The
    ''' length written to instLength is not used. An exception is reported in a message box and the
    ''' function returns "".
    ''' </summary>
    Public Function RemoteControl(sWebPage As String, ByRef sInstruct As String) As String
        'Décode les instructions de télécontrôle'
        '- motif cherché (ici sInstruct)'
        '- succès retourne tout ce qui se trouve entre le motif cherché et # suivant succès'
        '- échec retourne ""'
        RemoteControl = ""

        Dim instLength As Integer
        Try
            RemoteControl = TagParsing(sWebPage, sInstruct, "#", 1, instLength, False, 0)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib RemoteControl", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans RemoteControl : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Function

    ''' <summary>
    ''' Compacts the Jet database at CompactFrom into a new file at CompactTo using JRO. The source
    ''' is opened with an empty database password, and the destination is created as Jet engine type
    ''' 5. Returns "" on success or the error text, and never raises to the caller.
    ''' </summary>
    Public Function CompactDatabase(CompactFrom As String, CompactTo As String) As String
        'Raccourcit une base Access - attention il peut rester de nombreuses scories de tables temporaires'
        'Passer un string vide si tout est OK, sinon le message d'erreur...'
        Try
            Dim engine = New JRO.JetEngine()
            Dim strSourceConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CompactFrom & ";Jet OLEDB:Database Password="
            Dim strDestinationConnection = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & CompactTo & ";Jet OLEDB:Engine Type=5"
            engine.CompactDatabase(strSourceConnection, strDestinationConnection)
            CompactDatabase = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CompactDatabase", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            CompactDatabase = "Erreur dans CompactDatabase : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Copies a file, overwriting by default. A failure is reported in a message box rather than
    ''' raised, so the caller cannot tell whether the copy happened.
    ''' </summary>
    Public Sub File_Copy(ByVal SourcePath As String, ByVal DestinationPath As String, Optional ByVal OverWrite As Boolean = True)
        Try
            My.Computer.FileSystem.CopyFile(SourcePath, DestinationPath, overwrite:=OverWrite)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib File_Copy ", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans File_Copy : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Checks the file name part against Path.GetInvalidFileNameChars and the directory part
    ''' against Path.GetInvalidPathChars; any character found in either gives False. A Nothing path,
    ''' or any exception raised by the Path methods, ends in the Catch and also gives False.
    ''' </summary>
    Function FilenameIsOK(ByVal fileName As String) As Boolean
        '// Extract just the filename and extension from the path'
        Try
            Dim fileNameOnly As String = Path.GetFileName(fileName)
            Dim pathWithoutFilename As String = Path.GetDirectoryName(fileName)
            Dim invalidChars As IEnumerable(Of Char) = Nothing
            '// Check for the existence of any invalid characters'
            invalidChars = fileNameOnly.Intersect(Path.GetInvalidFileNameChars())
            If invalidChars.Any() Then
                Return False
            End If
            invalidChars = pathWithoutFilename.Intersect(Path.GetInvalidPathChars())
            '// If invalidChars contained any values, we have an illegal path'
            If invalidChars.Any() Then
                Return False
            End If
            '// No reserved, invalid characters were found'
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Strips a leading "ZZZ" and trims what follows. A non-empty remainder gives "le
    ''' superprotocole " plus that remainder; for example, "ZZZ Marais" gives "le superprotocole
    ''' Marais", and "ABC" gives "le superprotocole ABC". An empty remainder gives the group's label
    ''' instead, and an unlisted group gives "".
    ''' </summary>
    Public Function SuperPcoleGroupLibel(ByRef sPcole As String, ByRef sGroup As String) As String
        'Dans les superprotocoles le pcole c'est ZZZxxxxxxxxxxxx, le libellé c'est xxxxxxxx si le groupe est renseigné.'
        'Si groupe absent le libellé est le pcole'
        SuperPcoleGroupLibel = sPcole
        Dim cLabel As String = ""
        ' Mid starts at character 4, so exactly the three Z characters are removed before Trim
        ' runs.
        If SuperPcoleGroupLibel Like "ZZZ*" Then SuperPcoleGroupLibel = Trim(Mid(SuperPcoleGroupLibel, 4, 255))
        If SuperPcoleGroupLibel = "" Then
            'HALL AMP | CHA | INS | INV | MAM | OIS | PLA | POI | REP
            Select Case sGroup
                Case "AMP"
                    cLabel = "un amphibien"
                Case "CHA"
                    cLabel = "un champignon"
                Case "INS"
                    cLabel = "un insecte"
                Case "INV"
                    cLabel = "un invertébré (hors insectes)"
                Case "MAM"
                    cLabel = "un mammifère"
                Case "OIS"
                    cLabel = "un oiseau"
                Case "PLA"
                    cLabel = "une plante"
                Case "POI"
                    cLabel = "un poisson"
                Case "REP"
                    cLabel = "un reptile"
            End Select
        Else
            cLabel = "le superprotocole " & SuperPcoleGroupLibel
        End If
        SuperPcoleGroupLibel = cLabel
    End Function

    ''' <summary>
    ''' Clears this user's rows in SYS_MARQ and then writes one row per ID: user, table, bID, ID,
    ''' the ID's position in the list, and "-". Jet databases get one INSERT per ID. For PGSQLWEB,
    ''' the rows are gathered into a text file, uploaded by SSH to /tmp and loaded with a single
    ''' COPY. Any other database name gets the DELETE but no inserts.
    ''' </summary>
    Public Sub MarqAllFast(ByRef sUSR As String, ByRef sTAB As String, ByRef sAllBID As String, ByRef sAllID As String)
        'Construit SYS_MARQ en passant tout en un ordre SQL par copy from 
        Dim cSep As String
        Dim cLine As String
        Dim inMarqPgfile As String
        Dim inMarqPgString As StringBuilder = New StringBuilder
        ' UTF8Encoding(False) writes no byte-order mark, so the first line read by COPY does not
        ' start with extra bytes.
        Dim utf8 As UTF8Encoding = New UTF8Encoding(False)
        Dim bIDs() As String
        Dim IDs() As String
        Dim i As Integer
        Dim tcdnom As String
        Dim gErr As String
        Dim ofs, cBaseSql As String
        Dim ofsPgSys As StreamWriter = Nothing
        Try
            inMarqPgfile = BackSlashed(appUserFolder) & "sys_marq.txt"
            ofsPgSys = New StreamWriter(inMarqPgfile, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
            'Cette procé efface à fond SYS_MARQ pour l'utilisateur concerné sur marquage patrimoine ou fiches. Pas pour le menu Revoir ses Marquages'
            cLine = ""
            cBaseSql = dbMain
            ' Taxonomy marks live in the taxonomy database rather than in dbMain.
            If sTAB = "TAXO" Or sTAB = "TAXO_ID" Or sTAB = "CD_NOM" Then cBaseSql = "JETMDBTAXO"
            'Efface ancien marquage'
            gErr = ActionNonQuery(cBaseSql, "DELETE FROM SYS_MARQ", "M_USR = " & SON(sUSR, False), True)
            ' With no IDs, the call only clears the user's previous marks.
            If Trim(sAllID) = "" Then
                ofsPgSys.Close()
                Exit Sub
            End If
            IDs = Split(sAllID, ",")
            bIDs = Split(sAllBID, ",")
            cSep = ""
            For i = 0 To IDs.Length - 1
                ' When no bIDs are given, every row gets "><" in that column.
                If sAllBID = "" Then
                    tcdnom = "><"
                Else
                    tcdnom = bIDs(i)
                End If
                Select Case cBaseSql
                    Case "JETMDB", "JETMDBTAXO"
                        'Marquage sur les ID'
                        cLine = SON(sUSR, False) & ACF(SON(sTAB, False)) & ACF(SON(tcdnom, False)) & ACF(IDs(i)) & ACF(i.ToString) & ACF(SON("-", False))
                        gErr = ActionNonQuery(cBaseSql, "INSERT INTO SYS_MARQ VALUES (" & cLine & ")", "", True)
                    Case "PGSQLWEB"
                        inMarqPgString.Append(cSep & sUSR & ATF(sTAB) & ATF(tcdnom) & ATF(IDs(i)) & ATF(i.ToString) & ATF("-"))
                        ' The separator is set only after the first row, so the text has no
                        ' leading or trailing line feed.
                        cSep = vbLf
                End Select
            Next
            cLine = inMarqPgString.ToString
            If cLine <> "" Then
                ' The file name includes baseID and myUserID, so different bases and users do not
                ' overwrite each other's upload in /tmp.
                ofs = "tempmfastcopy-" & baseID & "-" & myUserID & ".txt"
                Using outSMPG As New StreamWriter(appUserFolder & ofs, False, utf8)
                    outSMPG.Write(cLine)
                End Using
                gErr = SSHUploadFile(gPGDbConnect, appUserFolder & ofs, "/tmp")
                ' COPY FROM with a file path reads the file on the database server, which is why
                ' the upload to /tmp has to succeed first.
                ReOpenNpgsql(gPgSchema)
                cLine = "COPY sys_marq FROM '/tmp/" & ofs & "';"
                Using BblkCmd As New NpgsqlCommand(cLine, odbpg)
                    BblkCmd.ExecuteNonQuery()
                End Using
            End If
            ofsPgSys.Close()
        Catch ex As Exception
            If ofsPgSys IsNot Nothing Then ofsPgSys.Close()
            exMsg = ErrExplain("ModLib MarqAllFast", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            ' cLine still holds the row or command being built when the error occurred, which
            ' helps locate it.
            MsgBox("Problème pour : " & cLine & vbCrLf & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Relies on the MailAddress constructor throwing on text it cannot parse, so any exception
    ''' gives False. Forms that MailAddress accepts, such as a display name followed by an address
    ''' in angle brackets, give True.
    ''' </summary>
    Public Function ValidateEmail(strCheck As String) As Boolean
        'True si adresse correcte'
        Try
            Dim address = New System.Net.Mail.MailAddress(strCheck)
        Catch generatedExceptionName As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Builds tab-separated text from the visible columns, in the order GetFirstColumn and
    ''' GetNextColumn return them. The output is an optional header line, an optional line of
    ''' descriptions from sDefi, and one line per grid row. Lines are joined with NewLine and the
    ''' text has no trailing newline. On error, the returned string is the error message instead of
    ''' the data.
    ''' </summary>
    Public Function CopyDgvToText(ByRef dgv As DataGridView, ByRef sDefi() As String, ByRef OKHeader As Boolean, ByRef OKDesc As Boolean) As String
        Dim i As Integer
        Dim tVal As String
        Dim sep As String
        Dim stringout As New StringBuilder

        Try

            If OKHeader Then
                Dim columnHeader As DataGridViewColumn
                columnHeader = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                sep = ""
                Do
                    stringout.Append(sep)
                    stringout.Append(columnHeader.HeaderText)
                    sep = vbTab
                    columnHeader = dgv.Columns.GetNextColumn(columnHeader, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not columnHeader Is Nothing
            End If

            If OKDesc Then
                If OKHeader Then
                    stringout.Append(Environment.NewLine)
                End If
                Dim columnDesc As DataGridViewColumn
                columnDesc = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                i = 0
                sep = ""
                Do
                    stringout.Append(sep)
                    ' sDefi is read by visible-column position, so it needs at least one entry per
                    ' visible column; a shorter array ends in the Catch.
                    stringout.Append(sDefi(i))
                    i += 1
                    sep = vbTab
                    columnDesc = dgv.Columns.GetNextColumn(columnDesc, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not columnDesc Is Nothing
            End If

            For Each r As DataGridViewRow In dgv.Rows
                stringout.Append(Environment.NewLine)
                Dim column As DataGridViewColumn
                column = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                sep = ""
                Do
                    tVal = ""
                    ' Empty cells give an empty field, and other values pass through OddCharOff
                    ' before being added.
                    If Not r.Cells(column.Index).Value Is Nothing Then
                        tVal = (r.Cells(column.Index).Value.ToString)
                        tVal = OddCharOff(tVal)
                    End If
                    stringout.Append(sep)
                    stringout.Append(tVal)
                    sep = vbTab
                    column = dgv.Columns.GetNextColumn(column, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not column Is Nothing
            Next
            CopyDgvToText = stringout.ToString
            stringout.Clear()
            stringout = Nothing
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CopyDgvToText", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            CopyDgvToText = "Erreur dans CopyDgvToText : " & exMsg
        End Try

    End Function

    ''' <summary>
    ''' Writes the same layout as CopyDgvToText to sFile in ISO-8859-1, replacing any existing file.
    ''' Returns "" on success or an error message. The writer is created before the Try, so an
    ''' unusable path raises to the caller instead of returning a message.
    ''' </summary>
    Public Function CopyDgvToFile(ByRef sFile As String, ByRef dgv As DataGridView,
                                  ByRef sDefi() As String, ByRef OKHeader As Boolean, ByRef OKDesc As Boolean) As String
        Dim i As Integer
        Dim tVal As String
        Dim line As String
        Dim sep As String
        Dim ofs As New StreamWriter(sFile, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

        Try
            If OKHeader Then
                Dim columnHeader As DataGridViewColumn
                columnHeader = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                line = ""
                sep = ""
                Do
                    line = line & sep & columnHeader.HeaderText
                    sep = vbTab
                    columnHeader = dgv.Columns.GetNextColumn(columnHeader, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not columnHeader Is Nothing
                ' Each line, the last one included, is written with WriteLine, so the file ends
                ' with a newline, unlike the text from CopyDgvToText.
                ofs.WriteLine(line)
            End If

            If OKDesc Then
                Dim columnDesc As DataGridViewColumn
                columnDesc = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                i = 0
                line = ""
                sep = ""
                Do
                    line = line & sep & sDefi(i)
                    i += 1
                    sep = vbTab
                    columnDesc = dgv.Columns.GetNextColumn(columnDesc, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not columnDesc Is Nothing
                ofs.WriteLine(line)
            End If

            For Each r As DataGridViewRow In dgv.Rows
                Dim column As DataGridViewColumn
                column = dgv.Columns.GetFirstColumn(DataGridViewElementStates.Visible)
                line = ""
                sep = ""
                Do
                    tVal = ""
                    If Not r.Cells(column.Index).Value Is Nothing Then
                        tVal = (r.Cells(column.Index).Value.ToString)
                        tVal = OddCharOff(tVal)
                    End If
                    line = line & sep & tVal
                    sep = vbTab
                    column = dgv.Columns.GetNextColumn(column, DataGridViewElementStates.Visible, DataGridViewElementStates.None)
                Loop While Not column Is Nothing
                ofs.WriteLine(line)
            Next
            ofs.Close()
            ofs.Dispose()
            ofs = Nothing
            Return ""
        Catch ex As Exception
            If ofs IsNot Nothing Then ofs.Close()
            exMsg = ErrExplain("ModLib CopyDgvToFile", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans CopyDgvToFile : " & exMsg
        End Try

    End Function

    ''' <summary>
    ''' Pulls the SSH server address, database name, SSH login, SSH password and SSH port out of a
    ''' "Key=Value;" string with TagParsing. _iStart stays 1, so every key is searched from the
    ''' start and the keys may appear in any order.
    ''' </summary>
    Public Sub DecodeSSHConnection(ByRef sConn As String, ByRef sSSHIP As String, ByRef sSSHDatabase As String,
                              ByRef sSSHLogin As String, ByRef sSSHPassword As String, ByRef iPort As Integer, ByRef svarwww As String)
        'Décode le Npgsql Connection string au formatmais aussi l'IP de SSH , user,password et Port et le www de Web'
        'Server=203.0.113.10;Port=5433;User Id=<user>;Password=<password>;Database=<database>;SSHLogin=<login>;SSHPassword=<password>;SSHPort=22;varwww=/var/www/html'
        Dim _iStart As Integer
        Dim _i As Integer
        Dim sVar As String = ""

        _iStart = 1
        sVar = sConn
        sSSHIP = TagParsing(sVar, "Server=", ";", _iStart, _i, False, 0)

        sSSHDatabase = TagParsing(sVar, "Database=", ";", _iStart, _i, False, 0)

        sSSHLogin = TagParsing(sVar, "SSHLogin=", ";", _iStart, _i, False, 0)

        sSSHPassword = TagParsing(sVar, "SSHPassword=", ";", _iStart, _i, False, 0)

        ' With Option Strict Off, the parsed text converts implicitly to Integer, so "22" gives
        ' 22. A non-numeric value raises to the caller, because this method has no Try.
        iPort = TagParsing(sVar, "SSHPort=", ";", _iStart, _i, False, 0)

        'Pas utilisé mais décodé par compatibilité pour récupérer le sVar ! 
        sVar = Trim(TagParsing(sVar, "varwww=", ";", _iStart, _i, False, 0))
        svarwww = "/var/www/html"

    End Sub

End Module
