' Helper routines that turn date strings in several layouts into Date values, convert between
' strings and booleans, read one cell out of tab-separated text, test an IPv4 address against a
' range, report process memory and query Jet databases through OLE DB. The database functions
' share one error path: on an exception they pass the message to ErrExplain, store its text in
' exMsg and return "ERREUR". ErrExplain in turn calls MemUsage for out-of-memory errors and sends
' every error through SendAppMsg.
Imports System.Text
Imports System.Data.OleDb
Imports System.Net

Partial Module ModLib

    ''' <summary>
    ''' Returns an empty string on success and a French error message on failure, with dVar set to
    ''' the default Date. sVar is ByRef and is rewritten during normalisation, so the caller's
    ''' string changes.
    ''' </summary>
    Function ConvertToDate(ByRef sVar As String, ByRef dVar As Date) As String
        Dim sRet As String
        sRet = ""
        Try
            If sVar = "" Then
                dVar = CDate(Nothing)
                sRet = "Date ou heure absente !"
                Return sRet
            End If

            Dim sVarStep As String
            Dim sFormat As String

            sFormat = ""

            'convert to a standardized format (if needed)
            'first check if only the date part has been used
            sVarStep = Mid(sVar, 1, 10)
            ' A leading day/month/year part is reordered so that "DD/MM/YYYY hh:mm" becomes
            ' "YYYYMMDD hh:mm" with the format "yyyyMMdd HH:mm".
            If sVarStep Like "??/??/????" Then
                Dim sLeft As String
                Dim sRight As String
                sLeft = Mid(sVar, 7, 4) & Mid(sVar, 4, 2) & Mid(sVar, 1, 2)
                sFormat = "yyyyMMdd"
                sRight = ""
                If Len(sVar) > 10 Then
                    sRight = Mid(sVar, 11, 255)
                    If sRight Like " *:*" Then sFormat = "yyyyMMdd HH:mm"
                    ' This test comes after the " *:*" test because any text with two colons also
                    ' matches that pattern, so the seconds format must win.
                    If sRight Like " *:*:*" Then sFormat = "yyyyMMdd HH:mm:ss"
                End If
                sVar = sLeft & sRight
            End If
            ' Slashes in a year-first date become dashes so that the "????-??-??" test below picks
            ' it up.
            If sVar Like "????/??/??" Then sVar = Replace(sVar, "/", "-")

            'then check other formats
            If sVar Like "????????" Then sFormat = "yyyyMMdd"
            If sVar Like "??????" Then sFormat = "yyyyMM"
            If sVar Like "????" Then sFormat = "yyyy"
            If sVar Like "???????? ??:??" Then sFormat = "yyyyMMdd HH:mm"
            If sVar Like "???????? ??:??:??" Then sFormat = "yyyyMMdd HH:mm:ss"
            If sVar Like "????-??-??" Then sFormat = "yyyy-MM-dd"
            If sVar Like "????-??-?? ??:??" Then sFormat = "yyyy-MM-dd HH:mm"
            If sVar Like "????-??-?? ??:??:??" Then sFormat = "yyyy-MM-dd HH:mm:ss"

            ' Strings of 25 characters or more are rejected without parsing. Passing Nothing as
            ' the provider makes ParseExact use the current culture.
            If Len(sVar) < 25 Then
                dVar = Date.ParseExact(sVar, sFormat, Nothing)
            Else
                dVar = CDate(Nothing)
                sRet = "Date ou heure non valide !"
            End If
        Catch ex As Exception
            dVar = CDate(Nothing)
            sRet = "Date ou heure non valide !"
        End Try
        Return sRet
    End Function

    ''' <summary>
    ''' Only "true" in any letter case gives True; every other value, including "1", gives False.
    ''' </summary>
    Public Function ConvertStringToBoolean(ByRef sVar As String) As Boolean
        Dim bRet As Boolean
        bRet = False
        Try
            If UCase(sVar) = "TRUE" Then bRet = True
        Catch ex As Exception
            bRet = False
        End Try
        Return bRet
    End Function

    ''' <summary>
    ''' Produces the spelling that ConvertStringToBoolean reads back as True.
    ''' </summary>
    Public Function ConvertBooleanToString(ByRef bVar As Boolean) As String
        ConvertBooleanToString = "False"
        Try
            If bVar = True Then ConvertBooleanToString = "True"
        Catch ex As Exception
            ConvertBooleanToString = "False"
        End Try
    End Function

    ''' <summary>
    ''' Reads one cell from text whose rows end in CRLF and whose columns are split by tabs. sVar is
    ''' a reference such as "B2": its first letter gives the column and the next one or two
    ''' characters give the row.
    ''' </summary>
    Function CellContentAtoZ(sVar As String, TabSeparatedText As String) As String
        Dim sRet As String
        Dim sAlpha(25) As String
        sAlpha(0) = "A"
        sAlpha(1) = "B"
        sAlpha(2) = "C"
        sAlpha(3) = "D"
        sAlpha(4) = "E"
        sAlpha(5) = "F"
        sAlpha(6) = "G"
        sAlpha(7) = "H"
        sAlpha(8) = "I"
        sAlpha(9) = "J"
        sAlpha(10) = "K"
        sAlpha(11) = "L"
        sAlpha(12) = "M"
        sAlpha(13) = "N"
        sAlpha(14) = "O"
        sAlpha(15) = "P"
        sAlpha(16) = "Q"
        sAlpha(17) = "R"
        sAlpha(18) = "S"
        sAlpha(19) = "T"
        sAlpha(20) = "U"
        sAlpha(21) = "V"
        sAlpha(22) = "W"
        sAlpha(23) = "X"
        sAlpha(24) = "Y"
        sAlpha(25) = "Z"

        Dim i, c, r, j, jLim, iLim As Integer
        Dim sIn As String
        sRet = ""
        sIn = TabSeparatedText
        If sIn = "" Then
            Return sRet
        End If
        ' A first character outside upper-case A to Z leaves c at 0, so the tab loop below is
        ' skipped and the first column is read.
        c = 0
        i = 1
        Do
            If Mid(sVar, 1, 1) = sAlpha(i - 1) Then
                c = i
                Exit Do
            End If
            i = i + 1
        Loop While i <= 26
        ' Val returns 0 for a non-numeric row, so the CRLF loop is skipped and the first row is
        ' read.
        r = Val(Mid(sVar, 2, 2))
        iLim = -1
        ' Each pass jumps past one CRLF. For "a<TAB>b<CR><LF>c<TAB>d" and "B2", the CR is found at
        ' 4 and iLim becomes 5, the LF position. The tab search then finds 7, and the cell runs to
        ' the end of the text, giving "d".
        For i = 1 To r - 1
            iLim = InStr(iLim + 2, sIn, vbCrLf)
        Next i
        iLim = iLim + 1
        For j = 1 To c - 1
            iLim = InStr(iLim + 1, sIn, vbTab)
        Next j
        ' The cell ends at the next tab, the next CRLF or the end of the text, whichever comes
        ' first.
        jLim = InStr(iLim + 1, sIn, vbTab)
        If jLim = 0 Then jLim = Len(sIn) + 1
        i = InStr(iLim + 1, sIn, vbCrLf)
        If i > 0 And i < jLim Then jLim = i
        sRet = Mid(sIn, iLim + 1, jLim - iLim - 1)
        Return sRet
    End Function

    Function IsIPWithinRange(sIP As String, sIPRangeStart As String, sIPRangeEnd As String) As Boolean
        Dim bRet As Boolean
        bRet = False
        Dim ipRangeStart As IPAddress = IPAddress.Parse(sIPRangeStart)
        Dim ipRangeEnd As IPAddress = IPAddress.Parse(sIPRangeEnd)
        Dim ipToCheck As IPAddress = IPAddress.Parse(sIP)

        Dim ipRangeStartBytes As Byte() = ipRangeStart.GetAddressBytes()
        Dim ipRangeEndBytes As Byte() = ipRangeEnd.GetAddressBytes()
        Dim ipToCheckBytes As Byte() = ipToCheck.GetAddressBytes()

        ' Convert to int for easy comparison
        Array.Reverse(ipRangeStartBytes)
        Array.Reverse(ipRangeEndBytes)
        Array.Reverse(ipToCheckBytes)

        Dim ipRangeStartInt As UInteger = BitConverter.ToUInt32(ipRangeStartBytes, 0)
        Dim ipRangeEndInt As UInteger = BitConverter.ToUInt32(ipRangeEndBytes, 0)
        Dim ipToCheckInt As UInteger = BitConverter.ToUInt32(ipToCheckBytes, 0)

        If ipToCheckInt >= ipRangeStartInt AndAlso ipToCheckInt <= ipRangeEndInt Then bRet = True

        Return bRet
    End Function

    ''' <summary>
    ''' Returns the process's virtual memory size in whole megabytes as text and, when the main form
    ''' exists, also shows it in its memory label.
    ''' </summary>
    Function MemUsage() As String
        Dim usedMemory As Integer
        usedMemory = Process.GetCurrentProcess().PrivateMemorySize64 / 1024 / 1024
        Dim uOverallMemory As Integer
        Dim sOverallMemory As String
        uOverallMemory = Process.GetCurrentProcess().VirtualMemorySize64 / 1024 / 1024
        sOverallMemory = uOverallMemory.ToString
        If Not fMDI Is Nothing Then fMDI.LblMem.Text = sOverallMemory
        Return sOverallMemory
    End Function

    Function ErrExplain(sRoutine As String, sError As String, sStackTrace As String, Optional sChain As String = "") As String
        Dim sRet As String
        ' The returned text carries the version prefix and is meant for display. SendAppMsg
        ' receives the routine name, the raw error, the stack trace and the optional chain.
        sRet = "[v" & gCurrentVersion & "-" & gCurrentVersionDate & "] "
        sRet = sRet & sError
        ' For out-of-memory errors, an explanation with the current memory figure is put in front
        ' of the message, and gEventQuidTag is set to "FASTMEM".
        If InStr(UCase(sError), "OUTOFMEMORYEXCEPTION") > 0 Then
            sRet = "DÉPASSEMENT DE CAPACITÉ DE MÉMOIRE : modules trop chargés et/ou trop de modules ouverts, ou tableau trop volumineux etc. ! (" & MemUsage() & ")" & vbCrLf & sRet
            gEventQuidTag = "FASTMEM"
        End If
        SendAppMsg("ERREUR EXEC " & sRoutine, sError & vbCrLf & "DETAILS - " & sStackTrace & vbCrLf & sChain)
        Return sRet
    End Function

    ''' <summary>
    ''' Fills sLst with the first column of each row, read as a string. A null or non-string value
    ''' makes GetString throw, which leads to "ERREUR". sLst is replaced only after the reader
    ''' opens, so an earlier failure leaves the caller's list untouched.
    ''' </summary>
    Public Function SQLToList(dbSys As String, sDBPath As String, sSQL As String, ByRef sLst As List(Of String), Optional iLimit As Integer = 0) As String
        Dim sRet As String
        Dim sLine As String
        Dim iLoop As Integer
        Dim dataConnect As String
        dataConnect = ""
        Try
            ' "JETMDB" opens sDBPath, and "JETMDBTAXO" opens a fixed file in dataUserFolder using
            ' itemdb as the password. Any other dbSys leaves the connection string empty, Open
            ' fails and the function returns "ERREUR".
            Select Case dbSys
                Case "JETMDB"
                    dataConnect = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password = "
                Case "JETMDBTAXO"
                    dataConnect = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
            End Select
            Using databaseConnection As OleDbConnection = New OleDbConnection(dataConnect)
                databaseConnection.Open()
                Using databaseCommand As OleDbCommand = New OleDbCommand(sSQL, databaseConnection)
                    Dim dataReader As OleDbDataReader = databaseCommand.ExecuteReader()
                    sLst = New List(Of String)
                    iLoop = 0
                    While dataReader.Read()
                        sLine = dataReader.GetString(0)
                        sLst.Add(sLine)
                        iLoop = iLoop + 1
                        ' With iLimit 3 the loop stops after the third row is added; a value of 0
                        ' or less reads every row.
                        If iLimit > 0 Then
                            If iLoop > (iLimit - 1) Then Exit While
                        End If
                    End While
                End Using
            End Using
            sRet = ""
        Catch ex As Exception
            exMsg = ModLib.ErrExplain("ModLib SQLToList", ex.Message, ex.StackTrace)
            sRet = "ERREUR"
        End Try
        Return sRet
    End Function

    Public Function SQLToScalar(dbSys As String, sDBPath As String, sSQL As String) As String
        Dim sRet As String, sRes As String
        Dim dataConnect As String
        dataConnect = ""
        Try
            sRes = ""
            Select Case dbSys
                Case "JETMDB"
                    dataConnect = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sDBPath & ";Persist Security Info=False;Jet OLEDB:Database Password = "
                Case "JETMDBTAXO"
                    dataConnect = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
            End Select
            Using databaseConnection As OleDbConnection = New OleDbConnection(dataConnect)
                databaseConnection.Open()
                Using databaseCommand As OleDbCommand = New OleDbCommand(sSQL, databaseConnection)
                    Dim dataReader As OleDbDataReader = databaseCommand.ExecuteReader()
                    ' Each row overwrites sRes, so the result is the first column of the last row,
                    ' or "" when there are no rows.
                    While dataReader.Read()
                        sRes = dataReader.GetValue(0)
                    End While
                End Using
            End Using
            sRet = sRes
        Catch ex As Exception
            exMsg = ModLib.ErrExplain("ModLib SQLToScalar", ex.Message, ex.StackTrace)
            sRet = "ERREUR"
        End Try
        Return sRet
    End Function

    ''' <summary>
    ''' Compresses every OBSE_ID in databasePath into runs of consecutive numbers written as
    ''' "start&gt;end", separated by commas. IDs 1,2,3,7,8 give "1&gt;3,7&gt;8", and an empty table
    ''' gives "".
    ''' </summary>
    Function ListObseIDs() As String
        Dim sRet As String
        Dim dataConnect As String
        Dim rdr As OleDbDataReader
        Dim iLoop As Integer, iPrev As Integer, iCurr As Integer, iBegin As Integer
        Dim iNumObse As Integer
        Dim sObseList As New StringBuilder
        Try
            dataConnect = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & databasePath & ";Persist Security Info=False;Jet OLEDB:Database Password = "
            Using databaseConnection As OleDbConnection = New OleDbConnection(dataConnect)
                databaseConnection.Open()
                ' The row count is read first so the loop can tell when it has reached the last ID
                ' and must close the final run.
                Using dbC As OleDbCommand = New OleDbCommand("SELECT COUNT(*) FROM OBVEVIO_OBSE", databaseConnection)
                    iNumObse = dbC.ExecuteScalar
                End Using
                Using databaseCommand As OleDbCommand = New OleDbCommand("SELECT OBSE_ID FROM OBVEVIO_OBSE ORDER BY OBSE_ID", databaseConnection)
                    rdr = databaseCommand.ExecuteReader()
                    iLoop = 0
                    iPrev = 0
                    iBegin = iPrev
                    While rdr.Read
                        iLoop += 1
                        iCurr = rdr.Item(0)
                        If iLoop = 1 Then
                            iBegin = iCurr
                            iPrev = iCurr
                        End If
                        ' A gap closes the current run. A repeated ID is not greater than iPrev +
                        ' 1, so it stays inside the run.
                        If iCurr > iPrev + 1 Then
                            sObseList.Append(Format(iBegin, "") & ">" & Format(iPrev, "") & ",")
                            iBegin = iCurr
                        End If
                        If iLoop = iNumObse Then sObseList.Append(Format(iBegin, "") & ">" & Format(iCurr, ""))
                        iPrev = iCurr
                    End While
                End Using
            End Using
            sRet = sObseList.ToString
        Catch ex As Exception
            exMsg = ModLib.ErrExplain("ModLib ListObseIDs", ex.Message, ex.StackTrace)
            sRet = "ERREUR"
        End Try
        Return sRet
    End Function

End Module
