' General helpers shared by the program: native API declarations, text and list utilities,
' merge-style comparisons of two sorted lists, left joins that copy values from parallel sorted
' lists into a DataView column, cursor helpers, timing logs, connectivity checks, timestamp
' strings and color conversions. Every join and merge routine walks its two inputs with
' forward-only cursors, so each input must already be sorted ascending under the same comparison
' the routine uses. Most functions report failure by returning the exception message, with an
' empty string meaning success, and store a formatted explanation from ErrExplain in the shared
' exMsg. The timing helpers share module-level writers and start times: a Start call must come
' before its Record calls, and PerformanceRecordEnd comes last because it closes gPerformSw.
Imports System.Data.OleDb
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports C1.C1Excel
Imports System.Runtime.InteropServices

Partial Module ModLib

#Region "System"

    ''' <summary>
    ''' These are the index values passed to GetSystemMetrics to ask for the maximum touch count and
    ''' for digitizer support.
    ''' </summary>
    Public Const SM_MAXIMUMTOUCHES = 95
    Public Const SM_DIGITIZER = 94
    Private dvIDLib As DataView, dvSynLib As DataView, dvParentLib As DataView
    Public Declare Function GetSystemMetrics Lib "user32.dll" (ByVal nIndex As Integer) As Integer
    Public Declare Function GetDeviceCaps Lib "gdi32.dll" (
            ByVal hDc As IntPtr,
            ByVal funct As Integer) As Integer
    Private Declare Function DestroyIcon Lib "user32" (ByVal hIcon As IntPtr) As Boolean
    ''' <summary>
    ''' Frees the icon handle that GetHicon gave for a drag cursor. Under Mono user32 is absent: the
    ''' call throws and the handle is left to the runtime.
    ''' </summary>
    Public Sub DestroyDragIcon(ByVal hIcon As IntPtr)
        Try
            DestroyIcon(hIcon)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' This is the ANSI entry point. The two StringBuilder buffers receive the volume label and the
    ''' file system name. The serial number, the maximum component length and the flags come back
    ''' through the ByRef integers.
    ''' </summary>
    Public Declare Function GetVolumeInformation Lib "kernel32" Alias "GetVolumeInformationA" (ByVal lpRootPathName As String, ByVal lpVolumeNameBuffer As StringBuilder, ByVal nVolumeNameSize As Integer, ByRef lpVolumeSerialNumber As Integer, ByRef lpMaximumComponentLength As Integer, ByRef lpFileSystemFlags As Integer, ByVal lpFileSystemNameBuffer As StringBuilder, ByVal nFileSystemNameSize As Integer) As Integer
    ''' <summary>
    ''' The MIME type is sniffed from the first cbSize bytes of pBuffer. SizeParamIndex 3 ties the
    ''' marshalled array length to cbSize. ppwzMimeOut receives a pointer to a native Unicode string
    ''' rather than a managed string.
    ''' </summary>
    <DllImport("urlmon.dll", CharSet:=CharSet.Unicode)>
    Public Function FindMimeFromData(
    ByVal pBC As IntPtr,
    <MarshalAs(UnmanagedType.LPWStr)> ByVal pwzUrl As String,
    <MarshalAs(UnmanagedType.LPArray, ArraySubType:=UnmanagedType.I1, SizeParamIndex:=3)> ByVal pBuffer As Byte(),
    ByVal cbSize As Integer,
    <MarshalAs(UnmanagedType.LPWStr)> ByVal pwzMimeProposed As String,
    ByVal dwMimeFlags As Integer,
    ByRef ppwzMimeOut As IntPtr,
    ByVal dwReserved As Integer
) As Integer
    End Function

    ''' <summary>
    ''' Regex.Escape turns * into \* and ? into \?, and these are then widened to .* and a
    ''' single-character dot. The anchors force a whole-string match, for example "a*.txt" becomes
    ''' "^a.*\.txt$".
    ''' </summary>
    Public Function WildcardToRegex(ByVal pattern As String) As String
        Return "^" & Regex.Escape(pattern).Replace("\*", ".*").Replace("\?", ".") & "$"
    End Function

    Public Function GetFixedDrives() As String
        Dim sDrives As String = ""
        For Each d As System.IO.DriveInfo In System.IO.DriveInfo.GetDrives()
            If d.DriveType = System.IO.DriveType.Fixed Then
                ' DriveInfo.ToString gives the root, such as "C:\", so only the letter is kept,
                ' and each letter is followed by a comma, as in "C,D,".
                sDrives = sDrives & Mid(d.ToString, 1, 1) & ","
            End If
        Next
        ' LastCharOff is applied to the comma-terminated list built above.
        GetFixedDrives = LastCharOff(sDrives)
    End Function

    ''' <summary>
    ''' The first two characters are treated as a prefix, and the rest is read with Val. For
    ''' example, "N 0.000" gives 0 and returns an empty string, while "E 12.5" is returned
    ''' unchanged. Input of two or fewer trimmed characters is always returned as it is.
    ''' </summary>
    Public Function IfNotCoordZero(ByVal sVar As String) As String
        Dim fVar As Double
        IfNotCoordZero = sVar
        If Len(Trim(sVar)) > 2 Then
            fVar = Math.Abs(Val(Mid(sVar, 3, Len(sVar) - 2)))
            ' This test also treats magnitudes too small to change 1.0 in double arithmetic as
            ' zero.
            If fVar + 1 = 1 Then
                IfNotCoordZero = ""
            End If
        End If
    End Function

    ''' <summary>
    ''' Each entry goes on its own line because AppendLine is used, so the copied text ends with a
    ''' line break. The clipboard is cleared first, so nothing stale remains if the copy fails.
    ''' </summary>
    Public Function ExportListToClipboard(listv As List(Of String)) As String
        Dim i As Integer
        Dim sClip As New StringBuilder
        Try
            Clipboard.Clear()
            For i = 0 To listv.Count - 1
                sClip.AppendLine(listv(i).ToString)
            Next
            Clipboard_SetText(sClip.ToString)
            ExportListToClipboard = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportListToClipboard", ex.Message, ex.StackTrace)
            ExportListToClipboard = ex.Message
        End Try
    End Function

    Public Function ExportListToFile(listv As List(Of String)) As String
        Dim i As Integer
        ' The writer is opened before the Try, so failing to create the fixed target file raises
        ' the exception to the caller instead of returning a message. Append is False, so every
        ' call overwrites the file with UTF-8 text.
        Dim oFile As New IO.StreamWriter("C:\temp\tyty.txt", False, System.Text.Encoding.UTF8)
        Try
            For i = 0 To listv.Count - 1
                oFile.WriteLine(listv(i))
            Next
            oFile.Close()
            ExportListToFile = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ExportListToFile", ex.Message, ex.StackTrace)
            ExportListToFile = ex.Message
        End Try
    End Function

#End Region

#Region "Join functions"

    ''' <summary>
    ''' listmissing receives the entries of listv that do not occur in listvt. iPos is a cursor into
    ''' listvt that never moves back. For example, listv [1,3,5] and listvt [1,2,5] give [3]: the
    ''' value 3 passes 2, stops at 5 and is recorded, and then 5 matches.
    ''' </summary>
    Public Function JoinMissing(ByRef listv As List(Of Integer), ByRef listvt As List(Of Integer), ByRef listmissing As List(Of Integer)) As String
        Dim sResult As String = ""
        Dim i1, i2, var, vart, iPos As Integer
        ' A fresh list is assigned through ByRef, so the caller's variable ends up referring to it
        ' and any list passed in is not filled.
        listmissing = New List(Of Integer)
        Try
            iPos = 0
            For i1 = 0 To listv.Count - 1
                var = listv(i1)
                ' Once listvt is exhausted, every remaining value is missing, and the inner loop
                ' then has an empty range.
                If iPos > listvt.Count - 1 Then listmissing.Add(var)
                For i2 = iPos To listvt.Count - 1
                    vart = listvt(i2)
                    If vart = var Then
                        iPos = i2 + 1
                        Exit For
                    ElseIf vart > var Or i2 = listvt.Count - 1 Then
                        iPos = i2
                        listmissing.Add(listv(i1))
                        Exit For
                    End If
                Next
            Next
            JoinMissing = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinMissing", ex.Message, ex.StackTrace)
            JoinMissing = ex.Message
        End Try
        JoinMissing = LastCharOff(sResult)
    End Function

    ''' <summary>
    ''' This uses the same cursor walk as JoinMissing, with ordinary VB string comparison, so both
    ''' lists must be sorted in that same ordering.
    ''' </summary>
    Public Function JoinMissingStr(ByRef listv As List(Of String), ByRef listvt As List(Of String), ByRef listmissing As List(Of String)) As String
        Dim sResult As String = ""
        Dim i1, i2, iPos As Integer
        Dim var, vart As String
        listmissing = New List(Of String)
        Try
            iPos = 0
            For i1 = 0 To listv.Count - 1
                var = listv(i1)
                If iPos > listvt.Count - 1 Then listmissing.Add(var)
                For i2 = iPos To listvt.Count - 1
                    vart = listvt(i2)
                    If vart = var Then
                        iPos = i2 + 1
                        Exit For
                    ElseIf vart > var Or i2 = listvt.Count - 1 Then
                        iPos = i2
                        listmissing.Add(listv(i1))
                        Exit For
                    End If
                Next
            Next
            JoinMissingStr = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinMissingStr", ex.Message, ex.StackTrace)
            JoinMissingStr = ex.Message
        End Try
    End Function

    ''' <summary>
    ''' This is a merge walk over two ascending lists that selects by joinMode: "IN1AND2" gives
    ''' common values, "IN1NOT2" gives values only in the first list, and "IN2NOT1" gives values
    ''' only in the second. Results are appended to the caller's listResult. For example, [a,c] and
    ''' [b,c] under IN1NOT2 give [a]. An empty input list makes the index -1, and that exception is
    ''' caught, returned and shown.
    ''' </summary>
    Public Function JoinSymetric(ByRef listOfv As List(Of String), ByRef listOfvt As List(Of String), ByRef listResult As List(Of String), ByRef joinMode As String) As String
        Dim i1, i2 As Integer
        Dim iup1 As Integer = -1, iup2 As Integer = -1
        Dim var, vart, varL As String
        Dim bUp1 As Boolean = True, bUp2 As Boolean = True
        Dim bEnd1 As Boolean = False, bEnd2 As Boolean = False
        var = "" : vart = "" : varL = ""
        Try
            For i1 = 1 To 999999
                If bUp1 Then
                    iup1 = iup1 + 1
                    ' Past the end, the cursor is clamped to the last index and the end flag is
                    ' set, so the last element is re-read rather than read out of range.
                    If iup1 > listOfv.Count - 1 Then iup1 = listOfv.Count - 1 : bEnd1 = True
                    var = listOfv(iup1)
                End If
                If bUp2 Then
                    iup2 = iup2 + 1
                    If iup2 > listOfvt.Count - 1 Then iup2 = listOfvt.Count - 1 : bEnd2 = True
                    vart = listOfvt(iup2)
                End If
                If bEnd1 Or bEnd2 Then
                    ' Once one list is used up, every remaining entry of the other is unmatched.
                    If bEnd1 And bEnd2 Then Exit For
                    If bEnd2 And joinMode = "IN1NOT2" Then listResult.Add(var)
                    If bEnd1 And joinMode = "IN2NOT1" Then listResult.Add(vart)
                    ' Only the list that still has entries keeps advancing, and the ended one
                    ' stays on its last element.
                    bUp1 = bEnd2
                    bUp2 = bEnd1
                    Continue For
                End If
                ' These three tests compare the same pair and nothing between them changes it, so
                ' exactly one applies per iteration.
                If var = vart Then
                    If joinMode = "IN1AND2" Then
                        listResult.Add(var)
                    End If
                    bUp1 = True
                    bUp2 = True
                End If
                ' The smaller value can no longer be matched, so vart is reported under IN2NOT1
                ' and only list 2 moves on.
                If var > vart Then
                    If joinMode = "IN2NOT1" Then
                        listResult.Add(vart)
                    End If
                    bUp1 = False
                    bUp2 = True
                End If
                If var < vart Then
                    If joinMode = "IN1NOT2" Then
                        listResult.Add(var)
                    End If
                    bUp1 = True
                    bUp2 = False
                End If
                ' The walk ends once both lists have been used up.
                If bEnd1 And bEnd2 Then
                    Exit For
                End If
            Next
            JoinSymetric = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinSymetric", ex.Message, ex.StackTrace)
            JoinSymetric = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This is the same walk as JoinSymetric, except that entries of the first list are compared by
    ''' their text before the first dot. For example, "12.3" is matched as "12". IN1NOT2 reports the
    ''' full entry, while IN1AND2 reports only the prefix. An entry without a dot gives Mid a
    ''' negative length, which throws and is caught.
    ''' </summary>
    Public Function JoinCobs(ByRef listOfv As List(Of String), ByRef listOfvt As List(Of String), ByRef listResult As List(Of String), ByRef joinMode As String) As String
        Dim i1, i2 As Integer
        Dim iup1 As Integer = -1, iup2 As Integer = -1
        Dim iPoint As Integer
        Dim var, vart, varL, varCobs As String
        Dim bUp1 As Boolean = True, bUp2 As Boolean = True
        Dim bEnd1 As Boolean = False, bEnd2 As Boolean = False
        var = "" : vart = "" : varL = ""
        Try
            For i1 = 1 To 999999
                If bUp1 Then
                    iup1 = iup1 + 1
                    If iup1 > listOfv.Count - 1 Then iup1 = listOfv.Count - 1 : bEnd1 = True
                    varL = listOfv(iup1)
                    iPoint = InStr(varL, ".")
                    var = Mid(varL, 1, iPoint - 1)
                End If
                If bUp2 Then
                    iup2 = iup2 + 1
                    If iup2 > listOfvt.Count - 1 Then iup2 = listOfvt.Count - 1 : bEnd2 = True
                    vart = listOfvt(iup2)
                End If
                If bEnd1 Or bEnd2 Then
                    If bEnd1 And bEnd2 Then Exit For
                    If bEnd2 And joinMode = "IN1NOT2" Then listResult.Add(varL)
                    If bEnd1 And joinMode = "IN2NOT1" Then listResult.Add(vart)
                    bUp1 = bEnd2
                    bUp2 = bEnd1
                    Continue For
                End If
                If var = vart Then
                    If joinMode = "IN1AND2" Then
                        listResult.Add(var)
                    End If
                    bUp1 = True
                    bUp2 = True
                End If
                If var > vart Then
                    If joinMode = "IN2NOT1" Then
                        listResult.Add(vart)
                    End If
                    bUp1 = False
                    bUp2 = True
                End If
                If var < vart Then
                    If joinMode = "IN1NOT2" Then
                        listResult.Add(varL)
                    End If
                    bUp1 = True
                    bUp2 = False
                End If
                If bEnd1 And bEnd2 Then
                    Exit For
                End If
            Next
            JoinCobs = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinCobs", ex.Message, ex.StackTrace)
            JoinCobs = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The view is sorted by sortCol and walked together with lvt, which must be ascending. lvt2
    ''' holds the value for each lvt key at the same index. For example, row keys 3,5,5,8 with lvt
    ''' [5,8] and lvt2 ["x","y"] write "x" into both 5 rows and "y" into the 8 row. Rows without a
    ''' match keep their old newCol value. An empty view or list throws on the first read, and that
    ''' exception is caught.
    ''' </summary>
    Public Function JoinViewListLeftIntStr(ByRef dv As DataView, ByRef sortCol As String, ByRef lvt As List(Of Integer), ByRef newCol As String, ByRef lvt2 As List(Of String)) As String
        Dim i1, i2 As Integer
        Dim i5 As Integer
        Dim i14, i15 As Integer
        Try
            i1 = 0
            i2 = 0
            dv.Sort = sortCol
            For i5 = 1 To 9999999
                i14 = LnN(dv(i1)(sortCol))
                i15 = lvt(i2)
                If i14 = i15 Then dv(i1)(newCol) = lvt2(i2)
                If i14 > i15 Then i2 = i2 + 1
                ' On equality only the row advances, so duplicate keys in the view all receive the
                ' same list value.
                If i14 <= i15 Then i1 = i1 + 1
                If i2 > lvt.Count - 1 Or i1 > dv.Count - 1 Then
                    Exit For
                End If
            Next i5
            JoinViewListLeftIntStr = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinViewListLeftIntStr", ex.Message, ex.StackTrace)
            JoinViewListLeftIntStr = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' This is the same sorted left join as JoinViewListLeftIntStr, copying integer values into
    ''' newCol.
    ''' </summary>
    Public Function JoinViewListLeftIntInt(ByRef dv As DataView, ByRef sortCol As String, ByRef lvt As List(Of Integer), ByRef newCol As String, ByRef lvt2 As List(Of Integer)) As String
        Dim i1, i2 As Integer
        Dim i5 As Integer
        Dim i14, i15 As Integer
        Try
            i1 = 0
            i2 = 0
            dv.Sort = sortCol
            For i5 = 1 To 9999999
                i14 = LnN(dv(i1)(sortCol))
                i15 = lvt(i2)
                If i14 = i15 Then dv(i1)(newCol) = lvt2(i2)
                If i14 > i15 Then i2 = i2 + 1
                If i14 <= i15 Then i1 = i1 + 1
                If i2 > lvt.Count - 1 Or i1 > dv.Count - 1 Then
                    Exit For
                End If
            Next i5
            JoinViewListLeftIntInt = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinViewListLeftIntInt", ex.Message, ex.StackTrace)
            JoinViewListLeftIntInt = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The ordering comes from the culture-sensitive String.Compare, so lvt must be sorted that
    ''' way, while the match itself uses VB string equality. The row advances whenever its key is
    ''' not greater than the list key.
    ''' </summary>
    Public Function JoinViewListLeftStrInt(ByRef dv As DataView, ByRef sortCol As String, ByRef lvt As List(Of String), ByRef newCol As String, ByRef lvt2 As List(Of Integer)) As String
        Dim i1, i2, icomp As Integer
        Dim var, var2 As String
        Try
            i1 = 0
            i2 = 0
            dv.Sort = sortCol
            For i5 = 1 To 9999999
                var = SnN(dv(i1)(sortCol))
                var2 = lvt(i2)
                If var = var2 Then dv(i1)(newCol) = lvt2(i2)
                icomp = String.Compare(var, var2)
                If icomp = 1 Then i2 = i2 + 1
                If icomp < 1 Then i1 = i1 + 1
                If i2 > lvt.Count - 1 Or i1 > dv.Count - 1 Then
                    Exit For
                End If
            Next i5
            JoinViewListLeftStrInt = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinViewListLeftStrInt", ex.Message, ex.StackTrace)
            JoinViewListLeftStrInt = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Lower-case "ë" is folded to "e" in both strings before comparing, so "Noël" and "Noel"
    ''' compare as the same text. Upper-case "Ë" is not folded. ocase is passed as String.Compare's
    ''' ignoreCase flag.
    ''' </summary>
    Public Function StringCompare(ByRef var As String, ByRef vart As String, ByRef ocase As Boolean) As Integer
        Dim var2 As String = Replace(var, "ë", "e")
        Dim vart2 As String = Replace(vart, "ë", "e")
        StringCompare = String.Compare(var2, vart2, ocase)
        If var2 = vart2 Then StringCompare = StringCompare * -1
    End Function

    ''' <summary>
    ''' This is the same sorted left join as JoinViewListLeftStrInt, copying string values into
    ''' newCol.
    ''' </summary>
    Public Function JoinViewListLeftStrStr(ByRef dv As DataView, ByRef sortCol As String, ByRef lvt As List(Of String), ByRef newCol As String, ByRef lvt2 As List(Of String)) As String
        Dim i1, i2, icomp As Integer
        Dim var, var2 As String
        Try
            i1 = 0
            i2 = 0
            dv.Sort = sortCol
            For i5 = 1 To 9999999
                var = SnN(dv(i1)(sortCol))
                var2 = lvt(i2)
                If var = var2 Then dv(i1)(newCol) = lvt2(i2)
                icomp = String.Compare(var, var2)
                If icomp = 1 Then i2 = i2 + 1
                If icomp < 1 Then i1 = i1 + 1
                If i2 > lvt.Count - 1 Or i1 > dv.Count - 1 Then
                    Exit For
                End If
            Next i5
            JoinViewListLeftStrStr = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib JoinViewListLeftStrStr", ex.Message, ex.StackTrace)
            JoinViewListLeftStrStr = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' The first column of the clipboard lines is read as numbers, and the ordered TAXO_ID values
    ''' are then walked against them. IDs found in both are collected one per line into a text file.
    ''' The clipboard values must be ascending for the forward-only cursor i1 to find them.
    ''' </summary>
    Public Sub TestReader()
        Dim oReader As StringReader
        Dim i, i1, i2 As Integer
        Dim var1 As Integer = 0
        Dim var2 As Integer = 0
        Dim test1, test2 As Integer
        Dim greater As Integer = 0
        Dim less As Integer = 0
        Dim var3 As Integer = 0
        Dim var4 As Integer = 0
        Dim sVar, sresult As String
        oReader = New StringReader(Clipboard_GetText)
        Dim iLimit As Integer = 0
        ' The first pass only counts lines so the array can be sized. The clipboard is read again
        ' because a StringReader cannot rewind.
        Do While oReader.Peek > -1
            iLimit = iLimit + 1
            sVar = oReader.ReadLine
        Loop
        oReader.Close()
        ' A VB array bound is the upper index, so result gets iLimit+1 slots and the last one
        ' stays Nothing.
        Dim result(iLimit) As Object
        oReader = New StringReader(Clipboard_GetText)
        i = 0
        Do While oReader.Peek > -1
            sVar = oReader.ReadLine
            i2 = InStr(sVar, vbTab)
            ' Only the text before the first tab is kept. Val reads its leading number, so a
            ' non-numeric cell becomes 0.
            If i2 > 0 Then sVar = Mid(sVar, 1, i2 - 1)
            result(i) = Val(sVar)
            i = i + 1
        Loop
        oReader.Close()
        '
        Dim sb As StringBuilder = New StringBuilder()
        sVar = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source =C:\Zentadex2Data\PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password =YOUR_DATABASE_PASSWORD"
        Using dbCon As OleDbConnection = New OleDbConnection(sVar)
            dbCon.Open()
            Dim cmd As OleDbCommand = New OleDbCommand("SELECT TAXO_ID FROM OBVEVIO_TAXO ORDER BY TAXO_ID",
                                                   dbCon)
            Using cmd
                Dim reader As OleDbDataReader = cmd.ExecuteReader()
                Using reader
                    Dim e As Integer = 0
                    Do While reader.Read
                        e = e + 1
                    Loop
                End Using
                i1 = 0
                Dim reader2 As OleDbDataReader = cmd.ExecuteReader()
                Using reader2
                    While reader2.Read
                        test2 = reader2("TAXO_ID")
                        test1 = result(i1)
                        ' For each database id, the inner loop skips smaller clipboard values and
                        ' stops at the first one that is not smaller.
                        If test2 >= test1 And i1 < result.Length - 1 Then
                            For i2 = i1 To result.Length - 1
                                greater = greater + 1
                                test1 = result(i2)
                                If test1 < test2 Then
                                    Continue For
                                Else
                                    ' A match is recorded and the cursor steps past it. Otherwise
                                    ' the cursor stays on the larger value so the next id is
                                    ' compared with it.
                                    If test1 = test2 Then
                                        sb.Append(test2.ToString & vbCrLf)
                                        i1 = i2 + 1
                                    Else
                                        i1 = i2
                                    End If
                                    If i1 > result.Length - 1 Then
                                        i1 = result.Length - 1
                                    End If
                                    Exit For
                                End If
                            Next
                        End If
                    End While
                End Using
            End Using
        End Using
        ' greater counts every inner-loop step, which shows how much scanning the walk needed.
        MsgBox(greater)
        File.WriteAllText("C:\temp\troutrou.txt", sb.ToString())
        sb.Clear()
    End Sub

#End Region 'pour trier d'un coup plutôt que un par un, comme avec les join

#Region "Private functions"

    Public Sub MouseWait()
        Cursor.Current = Cursors.WaitCursor
    End Sub

    Public Sub MouseBack()
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' DateAndTime.Timer is the number of seconds since midnight, with fractions, so a difference
    ''' taken across midnight comes out negative.
    ''' </summary>
    Public Function MVT() As Double
        MVT = DateAndTime.Timer
    End Function

#End Region

#Region "Performance"
    ''' <summary>
    ''' This resets the start time used by PerformanceRecord. Mode 0 writes a separator and the
    ''' current date and time. Mode 1 writes a header with the database file name, the license
    ''' number and the version, with its yyyyMMdd date shown as dd/MM/yyyy. ParseExact throws if
    ''' gCurrentVersionDate is not in that form. Any other mode only resets the timer.
    ''' </summary>
    Public Sub PerformanceRecordStart(ByVal iStart As Integer)
        gPerformStart = DateAndTime.Timer
        Select Case iStart
            Case 0
                gPerformSw.WriteLine("===============================================================================")
                gPerformSw.WriteLine(Format(Now, "dd/MM/yyyy HH:mm"))
            Case 1
                Dim standType As String = "stand."
                gPerformSw.WriteLine("----------------------------------------------------------------")
                gPerformSw.WriteLine(If(Path.GetFileName(databasePath) & " - " & standType & " - L" & licenseNumber & " vers. " & TrimmedVersion(gCurrentVersion) & " du " & DateTime.ParseExact(gCurrentVersionDate, "yyyyMMdd", Nothing).ToString("dd/MM/yyyy"), ""))
                gPerformSw.WriteLine("----------------------------------------------------------------")
        End Select
    End Sub

    Public Sub PerformanceRecord(ByVal sOperation)
        ' The elapsed seconds are rounded to whole numbers, so a start at 100.0 and a call at
        ' 103.4 logs "3 sec.".
        gPerformSw.WriteLine(Format(DateAndTime.Timer - gPerformStart, "0") & " sec. - " & sOperation & " (mem. " & MemUsage() & ")")
    End Sub

    ''' <summary>
    ''' A temporary file receives a notice line, then this session's log, then the previous log
    ''' without its first line. Newest entries therefore come first. The old file is then deleted
    ''' and the temporary one renamed in its place. Both files are read and written as ISO-8859-1,
    ''' so accented text survives the round trip.
    ''' </summary>
    Public Sub PerformanceRecordEnd()
        Try
            Dim sTempText, sFile, sTempFile As String
            sFile = dataUserFolder & "Zentadex_Performances.txt"
            sTempFile = appUserFolder & "Temp" & FullTimeStamp(Now) & ".txt"
            Using swc = New StreamWriter(File.Open(sTempFile, FileMode.Create), System.Text.Encoding.GetEncoding("iso-8859-1"))
                swc.WriteLine("Attention : ce fichier log se lit de bas en haut, les relevés les plus récents sont donc au début ...")
                swc.WriteLine(gPerformSw.ToString)
                If File.Exists(sFile) Then
                    sTempText = File.ReadAllText(sFile, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    Dim i1 As Integer = InStr(sTempText, vbCrLf)
                    ' Everything after the first CRLF is kept. For example, "H" & vbCrLf & "X" has
                    ' i1 = 2 and yields "X". Text with no CRLF gives i1 = 0 and loses only its
                    ' first character.
                    sTempText = Mid(sTempText, i1 + 2, Len(sTempText) - i1 - 1)
                    swc.Write(sTempText)
                End If
            End Using
            If File.Exists(sFile) Then Kill(sFile)
            Rename(sTempFile, sFile)
            gPerformSw.Close()
        Catch ex As Exception
            exMsg = ErrExplain("ModLib PerformanceRecordEnd", ex.Message, ex.StackTrace)
            MsgBox(ex.Message)
        End Try
    End Sub
#End Region

#Region "TestRecorder"
    ''' <summary>
    ''' This works like PerformanceRecordStart mode 0, but uses the separate gTestSw writer and the
    ''' gTestStart timer read by TestRecord.
    ''' </summary>
    Public Sub TestRecordStart()
        gTestStart = DateAndTime.Timer
        gTestSw.WriteLine("===============================================================================")
        gTestSw.WriteLine(Format(Now, "dd/MM/yyyy HH:mm"))
    End Sub

    Public Sub TestRecord(ByVal sOperation)
        gTestSw.WriteLine(Format(DateAndTime.Timer - gTestStart, "0") & " sec. - " & sOperation & " (mem. " & MemUsage() & ")")
    End Sub

#End Region

#Region "Internet"
    ''' <summary>
    ''' The check succeeds only if the test page under serverHttp can be opened. The stream is never
    ''' read, and any exception, such as a timeout or an HTTP error, gives False.
    ''' </summary>
    Public Function CheckForInternetRequest() As Boolean
        Try
            Using client As New System.Net.WebClient()
                Using stream = client.OpenRead(serverHttp & "/v2/testconnect.htm")
                    Return True
                End Using
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' A failed ping and an exception from the ping both give False.
    ''' </summary>
    Public Function CheckForInternetPing() As Boolean
        Try
            CheckForInternetPing = My.Computer.Network.Ping("www.datasite.example")
        Catch
            CheckForInternetPing = False
        End Try
    End Function
#End Region

#Region "Time stamps"
    ''' <summary>
    ''' This produces fourteen digits, year first and then month, day, hour, minute and second, so
    ''' the strings sort chronologically. PerformanceRecordEnd uses it to name its temporary file.
    ''' </summary>
    Public Function FullTimeStamp(ByVal dDate As Date) As String
        FullTimeStamp = Format(Year(dDate), "0000") & Format(Month(dDate), "00") & Format(DateAndTime.Day(dDate), "00") & Format(Hour(dDate), "00") & Format(Minute(dDate), "00") & Format(Second(dDate), "00")
    End Function

    Public Function FileTimeStamp(ByVal dDate As Date) As String
        ' This produces nine digits of time only, with no date. For example, 13:04:05.006 gives
        ' "130405006", so the same value recurs every day.
        FileTimeStamp = Format(dDate, "HHmmssfff")
    End Function
#End Region

#Region "Colors"
    ''' <summary>
    ''' Color.FromArgb throws when a component is outside 0 to 255, and the function then returns 0.
    ''' Alpha is 255, so valid results are negative, for example (255,0,0) gives -65536.
    ''' </summary>
    Public Function ColorFromArgbToArgb(ByVal iR As Integer, ByVal iG As Integer, ByVal iB As Integer) As Integer
        Try
            ColorFromArgbToArgb = Color.FromArgb(iR, iG, iB).ToArgb()
        Catch ex As Exception
            ColorFromArgbToArgb = 0
        End Try
    End Function

    ''' <summary>
    ''' Alpha is dropped, and -65536 gives "#FF0000".
    ''' </summary>
    Public Function ColorNetIntToHtml(ByVal iColor As Integer) As String
        Dim oColor As Color = Color.FromArgb(iColor)
        ColorNetIntToHtml = UCase("#" & oColor.R.ToString("X2") & oColor.G.ToString("X2") & oColor.B.ToString("X2"))
    End Function

    Public Function ColorHtmlToNetInt(ByVal s7ch As String) As Integer
        ' The input must be "#RRGGBB", and alpha FF is prefixed. HexNumber parsing of eight digits
        ' gives two's-complement values, so "#FF0000" gives -65536, the reverse of
        ' ColorNetIntToHtml. A shorter string makes Substring throw.
        ColorHtmlToNetInt = Integer.Parse("FF" & s7ch.Substring(1, 2) & s7ch.Substring(3, 2) & s7ch.Substring(5, 2), NumberStyles.HexNumber)
    End Function

    ''' <summary>
    ''' KML color order is alpha, blue, green, red, in lower case, so opaque red -65536 gives
    ''' "ff0000ff".
    ''' </summary>
    Public Function ColorNetIntToKml(ByVal iColor As Integer) As String
        Dim oColor As Color = Color.FromArgb(iColor)
        ColorNetIntToKml = LCase(oColor.A.ToString("X2") & oColor.B.ToString("X2") & oColor.G.ToString("X2") & oColor.R.ToString("X2"))
    End Function
#End Region

End Module
