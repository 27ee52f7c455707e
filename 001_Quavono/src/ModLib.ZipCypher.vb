Imports System.IO
Imports System.IO.Compression

Imports C1.Win.C1List
Imports C1.C1Excel
Imports Renci.SshNet
Imports Ionic.Zip
Imports System.Windows.Forms
Imports System.DirectoryServices.AccountManagement
Imports System.Runtime.InteropServices
Imports ConversApi3
Imports Quavono.ModStart
Imports Quavono.DAO
Imports Quavono.ModStruct
Imports Quavono.frmCtlG

Partial Module ModLib

#Region "Compression"
    ' ******************************************************************************************************
    ' Compresse un fichier en .gz
    ' ******************************************************************************************************
    Public Sub CompressGZip(ByRef fileToBeCompressed As String)
        ' Writes a gzip copy next to the source, named by appending ".gz" (report.csv gives
        ' report.csv.gz). The source file is left in place, and File.Create replaces any earlier
        ' .gz of the same name.
        Try
            Dim fileToCompress As FileInfo = New FileInfo(fileToBeCompressed)

            Using originalFileStream As FileStream = fileToCompress.OpenRead()
                ' Hidden files and files whose extension is already ".gz" are skipped without
                ' notice, so calling this twice on the same path never produces a ".gz.gz". The
                ' source stream is opened and closed in either case.
                If ((File.GetAttributes(fileToCompress.FullName) And FileAttributes.Hidden) <> FileAttributes.Hidden) And fileToCompress.Extension <> ".gz" Then

                    Using compressedFileStream As FileStream = File.Create(fileToCompress.FullName & ".gz")

                        ' The GZipStream is disposed before the output FileStream, so the gzip
                        ' footer is flushed into the file before that file is closed.
                        Using compressionStream As GZipStream = New GZipStream(compressedFileStream, CompressionMode.Compress)
                            originalFileStream.CopyTo(compressionStream)

                        End Using
                    End Using
                End If
            End Using
        Catch ex As Exception
            ' ErrExplain's text is kept in the shared exMsg, and the stack trace is appended only
            ' when gDebugmode is on. The user sees a message box instead of an exception, so
            ' callers cannot tell that the call failed.
            exMsg = ErrExplain("ModLib CompressGZip", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CompressGZip : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ' ******************************************************************************************************
    ' Décompresse un fichier en .gz
    ' ******************************************************************************************************
    Public Sub DecompressGZip(fileToDecompress As String)
        Try
            ' Reverses CompressGZip by writing the inflated data to the same path minus its last
            ' extension: archive.csv.gz gives archive.csv. An existing file of that name is
            ' overwritten.
            Dim fileToBeDecompressed As FileInfo = New FileInfo(fileToDecompress)

            Using originalFileStream As FileStream = fileToBeDecompressed.OpenRead()
                Dim currentFileName As String = fileToBeDecompressed.FullName
                ' FileInfo.Extension holds only the final extension, including its dot, so exactly
                ' those characters are cut from the end of the full path.
                Dim newFileName As String = currentFileName.Remove(currentFileName.Length - fileToBeDecompressed.Extension.Length)

                Using decompressedFileStream As FileStream = File.Create(newFileName)

                    Using decompressionStream As GZipStream = New GZipStream(originalFileStream, CompressionMode.Decompress)
                        decompressionStream.CopyTo(decompressedFileStream)

                    End Using
                End Using
            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib DecompressGZip", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DecompressGZip : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ' ******************************************************************************************************
    ' Décompresse une archive zip.
    ' ******************************************************************************************************
    Public Sub UnZip(ByRef TheZip As String, ByRef UnZipFolder As String)
        Try
            ' Extracts the entries of the archive into UnZipFolder and overwrites existing files
            ' without asking.
            Using zip As Ionic.Zip.ZipFile = Ionic.Zip.ZipFile.Read(TheZip)
                Dim e As Ionic.Zip.ZipEntry
                ' The destination becomes an absolute path ending with a separator, and the
                ' current directory is used when no folder is given. The trailing separator keeps
                ' the prefix test below from matching a sibling folder, such as "out2" for "out".
                Dim baseFull As String = Path.GetFullPath(If(String.IsNullOrEmpty(UnZipFolder), ".", UnZipFolder))
                If Not baseFull.EndsWith(Path.DirectorySeparatorChar.ToString()) Then baseFull &= Path.DirectorySeparatorChar

                For Each e In zip
                    ' Each entry name is resolved against the destination. A name whose ".."
                    ' segments lead outside it fails the case-insensitive prefix test and raises
                    ' an IOException, which the Catch turns into a message box. Entries already
                    ' extracted stay on disk, and later entries are not processed.
                    Dim entryFull As String = Path.GetFullPath(Path.Combine(baseFull, e.FileName))
                    If Not entryFull.StartsWith(baseFull, StringComparison.OrdinalIgnoreCase) Then
                        Throw New IOException("Entrée d'archive hors du dossier de destination : " & e.FileName)
                    End If
                    e.Extract(UnZipFolder, ExtractExistingFileAction.OverwriteSilently)
                Next

            End Using
        Catch ex As Exception
            exMsg = ErrExplain("ModLib UnZip", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Unzip : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

#Region "Digital Calcs"

    '********************************************************************
    ' Retourne 1 si 2 , ou 2 si 1
    '********************************************************************
    Public Function Other(j As Integer) As Integer
        ' Maps 1 to 2 and 2 to 1; any other value, including 0, yields 0.
        Dim k As Integer

        k = 0
        If j = 1 Then k = 2
        If j = 2 Then k = 1
        Other = k

    End Function

    '********************************************************************
    ' Retourne VRAI si num
    '********************************************************************
    Public Function IsNumerical(TheText As String) As Boolean
        Dim s As String
        Dim i As Integer
        Dim j As String
        Dim k As Integer

        ' The text is trimmed after EnsureDot, before any character is checked.
        s = Trim(EnsureDot(TheText))
        k = 0

        IsNumerical = True
        ' Each character must be a digit, a dot, a comma or a sign. A sign is accepted only in
        ' first position, and at most one separator may appear in total. Traces: "-12.5" is True,
        ' "1.2.3" is False (two separators) and "5-" is False. An empty or blank string never
        ' enters the loop and stays True.
        For i = 1 To Len(s)
            j = Mid(s, i, 1)
            If j = "." Or j = "," Then
                k = k + 1
            End If
            If Not IsAmong(j, ".§,§-§+§0§1§2§3§4§5§6§7§8§9") Then
                IsNumerical = False
                Exit For
            End If
            If i > 1 And IsAmong(j, "-§+") Then
                IsNumerical = False
                Exit For
            End If
        Next

        ' Dots and commas are counted together, so "1,000.5" is rejected too.
        If k > 1 Then IsNumerical = False

    End Function

    '********************************************************************
    ' Retourne VRAI si entier
    '********************************************************************
    Public Function IsInteger(TheText As String) As Boolean
        Dim myText As String
        IsInteger = True

        ' The trimmed text must be exactly what Format(Val(text), "") writes back. "42" passes,
        ' while "007" (written back as "7") and "12abc" (Val reads 12) fail. Empty or blank input
        ' returns True without any test.
        myText = Trim(TheText)

        If myText = "" Then Exit Function

        If myText <> Format(Val(myText), "") Then IsInteger = False

    End Function

    '********************************************************************
    ' Retourne VRAI si sCode est suffixe de sVar
    '********************************************************************
    Public Function IsSuffix(sVar As String, sCode As String) As Boolean
        Dim myPos As Integer
        Dim myText As String

        IsSuffix = False
        ' Only sVar is trimmed; sCode is compared as given. InStrRev finds the last occurrence,
        ' which counts as a suffix only when it ends at the last character. In "ABC_X" with "_X",
        ' the match at 4 equals 5 - 2 + 1, so the result is True.
        myText = Trim(sVar)
        If myText = "" Then Exit Function
        myPos = InStrRev(myText, sCode)
        If myPos = Len(myText) - Len(sCode) + 1 Then IsSuffix = True
    End Function

    '********************************************************************
    ' Retourne la valeur moyenne d'un texte-intervalle,
    ' ou 0 si pas une valeur-intervalle
    '********************************************************************
    Public Function AverageVal(TheText As String) As Double
        Dim myPos As Integer
        Dim myVal1 As String
        Dim myVal2 As String

        AverageVal = 0
        ' The first "-" splits the text into a range, and "10-20" gives (10 + 20) / 2 = 15.
        ' Without a dash, a numerical text returns its own value. Any non-numerical part yields 0.
        myPos = InStr(TheText, "-")
        If myPos = 0 Then
            If IsNumerical(TheText) Then AverageVal = Val(Trim(EnsureDot(TheText)))
        Else
            myVal1 = Trim(EnsureDot(Mid(TheText, 1, myPos - 1)))
            myVal2 = Trim(EnsureDot(Mid(TheText, myPos + 1, Len(TheText) - myPos)))
            If IsNumerical(myVal1) And IsNumerical(myVal2) Then
                ' A range whose lower bound is not strictly below the upper one, such as "20-10"
                ' or "5-5", keeps the default 0.
                If Val(myVal1) < Val(myVal2) Then AverageVal = (Val(myVal1) + Val(myVal2)) / 2
            End If
        End If

    End Function

    '********************************************************************
    ' Ajoute une constante aux valeurs d'un texte-intervalle
    '********************************************************************
    Public Function AddRange(TheText As String, TheNbr As Double) As String
        Dim myPos As Integer
        Dim myNewVal As Double
        Dim myVal1 As String
        Dim myVal2 As String

        AddRange = ""
        ' Splits on the first "-" as AverageVal does: "10-20" plus 5 becomes "15-25", and a single
        ' value "3" plus 2 becomes "5". Invalid text, or a range that is not strictly increasing,
        ' returns an empty string.
        myPos = InStr(TheText, "-")
        If myPos = 0 Then
            If IsNumerical(TheText) Then
                myNewVal = Val(Trim(EnsureDot(TheText))) + TheNbr
                AddRange = Format(myNewVal, "")
            End If
        Else
            myVal1 = Trim(EnsureDot(Mid(TheText, 1, myPos - 1)))
            myVal2 = Trim(EnsureDot(Mid(TheText, myPos + 1, Len(TheText) - myPos)))
            If IsNumerical(myVal1) And IsNumerical(myVal2) Then
                If Val(myVal1) < Val(myVal2) Then
                    AddRange = Format(Val(myVal1) + TheNbr, "") & "-" & Format(Val(myVal2) + TheNbr, "")
                End If
            End If
        End If

    End Function

    '********************************************************************
    ' Retourne une chaîne csv dont les éléments, même s'ils sont répétés,
    ' ne le sont qu'une fois
    '********************************************************************
    Public Function DeduplicatedCsChain(sVar As String) As String
        Dim myVar As String
        Dim myVar2 As String
        Dim myCars() As String
        Dim iCar As Integer

        DeduplicatedCsChain = ""

        If Trim(sVar) = "" Then Exit Function

        ' An element written ' ' is rewritten together with its surrounding commas using "§", so
        ' Split keeps it joined to its neighbours as one token. The original separators are
        ' restored on the last line.
        myVar = Replace(sVar, ",' ',", "§' '§")
        myCars = Split(myVar, ",")
        ' myVar starts with a comma and gets a comma after each element, so the InStr test for
        ' ",x," matches whole elements only; "a,ab,a" gives "a,ab". The final Mid drops the
        ' leading and trailing commas. Elements are compared as raw text, so " a" and "a" stay
        ' distinct.
        myVar = ","

        For iCar = 0 To myCars.Length - 1
            If InStr(myVar, "," & myCars(iCar) & ",") = 0 Then
                myVar += myCars(iCar) & ","
            End If
        Next
        myVar2 = Mid(myVar, 2, Len(myVar) - 2)
        DeduplicatedCsChain = Replace(myVar2, "§' '§", ",' ',")

    End Function

    '********************************************************************
    ' Retourne une chaîne csv dont les éléments, même s'ils sont répétés,
    ' ne le sont qu'une fois
    '********************************************************************
    Public Function DeduplicatedCsChain2(sVar As String) As String
        Dim myVar As String
        Dim myVar2 As String
        Dim myCars() As String
        Dim iCar As Integer

        DeduplicatedCsChain2 = ""

        If Trim(sVar) = "" Then Exit Function

        ' Unlike DeduplicatedCsChain, spaces around each element are trimmed first and the ' '
        ' protection is not applied, so " a, b ,a" reduces to "a,b".
        myCars = Split(sVar, ",")
        myVar = ""
        For iCar = 0 To myCars.Length - 1
            myVar += Trim(myCars(iCar)) & ","
        Next

        myVar = LastCharOff(myVar)

        myCars = Split(myVar, ",")
        myVar = ","
        ' The comma-wrapped membership test keeps the first occurrence of each element, in its
        ' original order.
        For iCar = 0 To myCars.Length - 1
            If InStr(myVar, "," & myCars(iCar) & ",") = 0 Then
                myVar += myCars(iCar) & ","
            End If
        Next

        myVar2 = Mid(myVar, 2, Len(myVar) - 2)
        DeduplicatedCsChain2 = myVar2

    End Function

    '********************************************************************
    ' Retourne une chaîne csv des éléments qui apparaissent en doublon
    '********************************************************************
    Public Function DuplicatesCsChain(sVar As String) As String
        Dim myVar1 As String
        Dim myVar2 As String
        Dim myCars() As String
        Dim iCar As Integer

        DuplicatesCsChain = ""

        If Trim(sVar) = "" Then Exit Function

        ' The first occurrence of an element goes to myVar1, and each later one goes to myVar2. So
        ' "a,b,a,a" returns "a,a": an element is listed once per extra occurrence.
        myCars = Split(sVar, ",")
        myVar1 = ","
        myVar2 = ","

        For iCar = 0 To myCars.Length - 1
            If InStr(myVar1, "," & myCars(iCar) & ",") = 0 Then
                myVar1 = myVar1 & myCars(iCar) & ","
            Else
                myVar2 = myVar2 & myCars(iCar) & ","
            End If
        Next
        ' When nothing repeats, myVar2 still holds its single comma, and that comma is the
        ' returned value.
        If Len(myVar2) > 1 Then myVar2 = Mid(myVar2, 2, Len(myVar2) - 2)
        DuplicatesCsChain = myVar2

    End Function

    '********************************************************************
    ' Retourne une chaîne csv dont les éléments, même s'ils sont répétés,
    ' ne le sont qu'une fois, et qui a été débarrassée de sNoUse
    '********************************************************************
    Public Function ReducedCsChain(sVar As String, sNoUse As String) As String
        Dim myVar As String
        Dim myCars() As String
        Dim iCar As Integer

        ReducedCsChain = ""
        If Trim(sVar) = "" Then Exit Function
        ' An element is kept only if IsAmong finds it neither in the list built so far nor in
        ' sNoUse. First occurrences keep their order, and elements are not trimmed.
        myCars = Split(sVar, ",")
        myVar = ""

        For iCar = 0 To myCars.Length - 1
            If Not IsAmong(myCars(iCar), myVar) And Not IsAmong(myCars(iCar), sNoUse) Then
                myVar = myVar & myCars(iCar) & ","
            End If
        Next
        ReducedCsChain = LastCharOff(myVar)

    End Function

#End Region

#Region "Windows Calls"
    '********************************************************************
    ' Lance un programme windows à partir de son path 
    '********************************************************************
    Public Sub Shell_Execute(sFilePath As String)
        ' Starts the path through the Windows shell with the "open" verb, so a document opens in
        ' the application registered for its type. The Process object is disposed in Finally
        ' whether or not the start succeeded; this releases the handle and leaves the launched
        ' program running.
        Dim myProcess As New Process()

        Try
            With myProcess.StartInfo
                .FileName = sFilePath
                .UseShellExecute = True
                .Verb = "open"
            End With
            myProcess.Start()
        Catch ex As Exception
            exMsg = ErrExplain("ModLib Shell_Execute", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Shell_Execute : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        Finally
            myProcess.Dispose()
        End Try

    End Sub

    '********************************************************************
    ' Fait clignoter un contrôle
    '********************************************************************
    Public Sub MakeItBlink(ByRef theForm As Form, ByRef TheBlinkingControl As Control, theBlinkingMsg As String)
        Try
            ' Controls("TxtMsg") returns Nothing when the form has no direct child of that name.
            ' The resulting exception lands in the Catch, which switches the timer off. Errors
            ' here go only to exMsg, with no message box.
            theForm.Controls("TxtMsg").Text = theBlinkingMsg
            ' The counter, form, control and message are kept in module-level variables instead of
            ' being passed on. They are all set before fMDI.TimBlink is enabled, and a second call
            ' overwrites them.
            iBlink = 0
            fBlink = theForm
            cBlink = TheBlinkingControl
            msgBlink = theBlinkingMsg
            fMDI.TimBlink.Enabled = True
        Catch ex As Exception
            exMsg = ErrExplain("ModLib MakeItBlink", ex.Message, ex.StackTrace, "")
            fMDI.TimBlink.Enabled = False
        End Try
    End Sub

#End Region

#Region "Cryptage"

    '********************************************************************
    ' Retourne la variable cryptée en symétrique à partir d'une clef privée
    '********************************************************************
    Public Function Cypher(key As String, sVar As String) As String
        ' Each character code is XORed with a key character, and XOR is its own inverse, so
        ' calling Cypher again with the same key on the result gives back the original codes. The
        ' key index is i Mod Len(key) + 1, so a 3-character key is read at positions 2, 3, 1, 2,
        ' 3, 1 and so on. The output has the length of sVar.
        Dim i As Integer
        Dim j As Integer
        Dim L As Integer
        Dim Encrypted As String = ""

        Cypher = ""

        L = Len(sVar)
        For i = 1 To L
            j = i Mod Len(key) + 1
            Encrypted = Encrypted & Chr(Asc(Mid(sVar, i, 1)) Xor Asc(Mid(key, j, 1)))
        Next i

        Cypher = Encrypted

    End Function

    '********************************************************************
    ' Decryptage / cryptage d'une chaîne selon un algo PC1
    '********************************************************************
    Public Function CypherPC1(sMode As String, sVar As String) As String
        ' For CRYPT, the input gets a random two-digit prefix before PC1Crypt, so the text handed
        ' to PC1Crypt varies from call to call. DECRYPT removes those two characters after
        ' PC1Decrypt. Blank input returns "" at once, and any other mode also returns "".
        Dim myPwd As String
        Dim myVar As String = ""
        Dim myCrypted As String

        CypherPC1 = ""
        myPwd = "monpassemot"

        myCrypted = ""

        If Trim(sVar) = "" Then Return ""

        Select Case sMode
            Case "DECRYPT"
                myVar = PC1Decrypt(sVar, myPwd)
                ' A decrypted result of two characters or fewer cannot hold the prefix plus any
                ' text, so the marker "###ERREUR###" is returned instead of raising an error.
                If Len(myVar) > 2 Then
                    myCrypted = Mid(myVar, 3, Len(myVar) - 2)
                Else
                    myCrypted = "###ERREUR###"
                End If
            Case "CRYPT"
                ' Randomize seeds Rnd from the system timer. Int(99 * Rnd() + 1) lies between 1
                ' and 99, and Format pads it to two digits, matching the two characters removed on
                ' decryption.
                Randomize()
                myVar = Format(Int((99 * Rnd()) + 1), "00") & sVar
                myCrypted = PC1Crypt(myVar, myPwd)
        End Select

        Return myCrypted

    End Function

#End Region

#Region "Divers Formatage"

    '********************************************************************
    ' Retourne le code PIN (4 chiffres) associé à une donnée d'entrée 
    '********************************************************************
    Public Function PINCode(sVar As String) As String
        Dim myLen As Integer
        Dim i As Integer
        Dim myPIN As Integer
        Dim myStr As String
        Dim myChar As String
        Dim myRankAll As Double

        ' Each character of the upper-cased input adds Int(Sqrt((RankAll(c) + 97) * 5672849459))
        ' to a total that starts at 1. The same text therefore always gives the same code,
        ' whatever its case. Empty input returns "".
        myLen = Len(sVar)
        If sVar = "" Then Return ""
        myPIN = 1

        myStr = UCase(sVar)
        For i = 1 To myLen
            myChar = Mid(myStr, i, 1)
            myRankAll = RankAll(myChar)
            myPIN += Int(Math.Sqrt((myRankAll + 97) * 5672849459))
        Next i
        ' After left-padding with "0000", Mid starts at Len - 4 and takes 4 characters, which are
        ' the four just before the last one. A total of 123456 gives "0000123456" and then "2345".
        myStr = "0000" & Format(myPIN, "")
        Return Mid(myStr, Len(myStr) - 4, 4)

    End Function

#End Region

#Region "Divers UI"

    '********************************************************************
    ' Remplit une liste déroulante à partir du référentiel CHOIX, 
    ' tablecombo()
    '********************************************************************
    Public Sub FillWithChoix(ByRef theCombo As Windows.Forms.ComboBox, ByVal theListName As String, Optional theClause As String = "")
        Dim i As Integer
        Dim myDv As DataView
        Dim myText As String
        Dim sRow As String
        Dim myTable As New DataTable

        ' The current text is saved first because the clearing below wipes it. Only the default
        ' branch restores it, and only when it matches an item.
        myText = theCombo.Text
        Try
            ' DataSource is released before Items.Clear because WinForms does not allow Items to
            ' change on a data-bound combo.
            theCombo.DataSource = Nothing
            theCombo.Items.Clear()
            theCombo.Text = ""

            ' The branch depends on the combo's Name, not on theListName. Two named combos are
            ' data-bound, and every other combo gets a plain item list.
            Select Case theCombo.Name

                Case "CbcCommune"
                    ' A copy of tAllChoi receives a blank row (CHOI_ID 0), so the user can pick an
                    ' empty value without a row being added to the shared table. The row's
                    ' CHOI_LIST_ID is fixed to "COMMUNE", so it passes the filter only when
                    ' theListName is that list.
                    myTable = tAllChoi.Copy
                    Dim newRow As DataRow = myTable.NewRow()
                    newRow("CHOI_ID") = 0
                    newRow("CHOI_NOM") = ""
                    newRow("CHOI_LIST_ID") = "COMMUNE"
                    myTable.Rows.Add(newRow)
                    ' This view hides only rows whose CHOI_CACH is 'x', whereas the other branches
                    ' hide both 'x' and 'i'. theClause is appended to the filter as raw text, so
                    ' it must carry its own operator, for example "AND CHOI_NOM LIKE 'A%'".
                    myDv = New DataView(myTable, "CHOI_LIST_ID = '" & theListName & "' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') " & theClause, "CHOI_SEQU_L,CHOI_NOM", DataViewRowState.CurrentRows)
                    theCombo.DataSource = myDv
                    theCombo.DisplayMember = "CHOI_NOM"

                Case "CbcMethloc"
                    ' Same blank-row copy as above, with the list id fixed to "METHLOC".
                    myTable = tAllChoi.Copy
                    Dim newRow As DataRow = myTable.NewRow()
                    newRow("CHOI_ID") = 0
                    newRow("CHOI_NOM") = ""
                    newRow("CHOI_LIST_ID") = "METHLOC"
                    myTable.Rows.Add(newRow)
                    myDv = New DataView(myTable, "CHOI_LIST_ID = '" & theListName & "' AND (CHOI_CACH IS NULL OR CHOI_CACH NOT IN ('x' , 'i')) " & theClause, "CHOI_SEQU_L,CHOI_NOM", DataViewRowState.CurrentRows)
                    theCombo.DataSource = myDv
                    theCombo.DisplayMember = "CHOI_NOM"

                Case Else
                    myDv = New DataView(tAllChoi, "CHOI_LIST_ID = '" & theListName & "' AND (CHOI_CACH IS NULL OR CHOI_CACH NOT IN ('x' , 'i')) " & theClause, "CHOI_SEQU_L,CHOI_NOM", DataViewRowState.CurrentRows)

                    ' The view already hides 'x' and 'i'. The loop also skips each row whose
                    ' CHOI_CACH, read through SnN, is not empty, and adds the remaining names in
                    ' CHOI_SEQU_L then CHOI_NOM order.
                    For i = 0 To myDv.Count - 1
                        If SnN(myDv(i)("CHOI_CACH")) = "" Then
                            sRow = CStr(myDv(i)("CHOI_NOM"))
                            If sRow = myText Then theCombo.Text = sRow
                            theCombo.Items.Add(sRow)
                        End If
                    Next i

            End Select

        Catch ex As Exception
            exMsg = ErrExplain("ModLib FillWithChoix", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FillWithChoix : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    '********************************************************************
    ' Procède à diverses manips avant l'affichage d'un formulaire
    '********************************************************************
    Public Sub PrepareForLoad(ByRef theForm As Form, theFra0 As Panel)
        Dim myCtl As Control
        Dim myOneCombo As ComboBox
        Dim myTextBox As TextBox
        Dim tableRad As String

        tableRad = TableRadical(theForm.Name)

        Try
            ' Only the direct children of theFra0 are visited, not controls nested in sub-panels.
            For Each myCtl In theFra0.Controls

                'Remet le style AutoComplete
                If Mid(myCtl.Name, 1, 2) = "Cb" _
                        And Not IsAmong(myCtl.Name, "CbcDDivers,CbcDBiometr,CbcDDivbiot,CbcDIndiv,CbcDGest,CbcDProjet,CbcDTax1,CbcDTax2") _
                        Then
                    ' Each child whose name starts with "Cb", apart from the listed exclusions, is
                    ' cast to ComboBox. A control of another type with such a name makes the cast
                    ' fail, which ends the loop through the Catch.
                    myOneCombo = CType(myCtl, ComboBox)
                    myOneCombo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
                    myOneCombo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
                End If

                ' sélection du texte au Click
                If TypeOf (myCtl) Is TextBox And gOKHLText Then
                    ' When gOKHLText is set, each TextBox gets SelectTextByClick attached to its
                    ' Click event, so one click selects its whole text.
                    myTextBox = CType(myCtl, TextBox)
                    AddHandler myTextBox.Click, AddressOf SelectTextByClick
                End If

            Next myCtl

            ' These four controls are looked up by name on the form itself, and TagSet receives
            ' Nothing for any the form lacks. Errors in this method only set exMsg and show no
            ' message.
            TagSet(theForm.Controls("DboName"), 0, "RECORD")
            TagSet(theForm.Controls("CboExtract"), 0, "EXTRACT")
            TagSet(theForm.Controls("CboCateg"), 0, "CATEG")
            TagSet(theForm.Controls("FraPad"), 0, "PAD")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib PrepareForLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - " & ex.StackTrace
        End Try

    End Sub

    '*********************************************
    ' Sélection du texte par click
    '*********************************************
    Public Sub SelectTextByClick(ByVal sender As Object, ByVal e As EventArgs)
        ' Handler attached by PrepareForLoad. The sender is the clicked TextBox, so the cast holds
        ' for those attachments.
        Dim myTextBox As TextBox = CType(sender, TextBox)
        myTextBox.SelectAll()
    End Sub

    '*********************************************
    ' Rend un form empty
    '*********************************************
    Public Sub SetFormToBlank(ByRef theForm As Form)
        ' GetNextControl with forward True, starting from the form, walks its descendants in tab
        ' order, including controls inside containers. It returns Nothing after the last one,
        ' which ends the loop. Only C1Combo, C1List, TextBox and ComboBox controls have their Text
        ' cleared; other controls keep their values.
        Dim ctlNext As Control = theForm

        Do
            ctlNext = theForm.GetNextControl(ctlNext, True)
            If ctlNext IsNot Nothing Then
                If TypeOf (ctlNext) Is C1Combo Or TypeOf (ctlNext) Is C1List Or TypeOf (ctlNext) Is TextBox Or TypeOf (ctlNext) Is ComboBox Then
                    ctlNext.Text = ""
                End If
            End If
        Loop Until ctlNext Is Nothing

    End Sub

#End Region

End Module
