' Batch routines that move observation records between local text exports, the WWW_ATLS table of a
' MySQL atlas database, an Access database and a web elevation service. Text inputs are read line
' by line and split on a fixed separator. Their values become SQL statements, which are either
' written to a file or sent in batches, or rows of tab-separated report files. AtlasUpdate reports
' progress on the main MDI form's progress bar and restores the mouse cursor when done. The
' routines rely on module-level settings such as appUserFolder, baseID, serverHttp and exMsg, and
' each opens and closes its own files and connections.
Imports System.Data.OleDb
Imports System.IO
Imports MySql.Data.MySqlClient

Partial Module ModLib

    ''' <summary>
    ''' Reads a semicolon-separated export and writes one UPDATE statement per line, storing three
    ''' area names computed from the line's coordinates at the 01, 05 and 10 levels.
    ''' </summary>
    Sub AreaNames()

        Dim exSR As StreamReader = New StreamReader("C:\DATA___MANAGEMENT\_SerenAtlas\ImportTALBEREN.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
        Dim exSW As StreamWriter = New StreamWriter("C:\DATA___MANAGEMENT\_SerenAtlas\SQLareaTALBEREN.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1")) 'create a file to write to.
        Dim myL As String
        Dim myV() As String
        Dim myQuery As String
        Dim myName01 As String
        Dim myName05 As String
        Dim myName10 As String
        Dim myAreaName As String
        Dim myLON As Double
        Dim myLAT As Double
        Dim myORIXY As Integer

        Try
            While exSR.Peek() > -1

                myL = exSR.ReadLine
                ' Field 1 holds the record id and fields 7 and 8 the latitude and longitude. Val
                ' yields 0 for non-numeric text, and a line with fewer than nine fields raises an
                ' exception that ends the run after Finally closes both files.
                myV = Split(myL, ";")

                myLAT = Val(myV(7))
                myLON = Val(myV(8))

                ' Assigning the string "01" to the Integer gives 1, so the three calls pass 1, 5
                ' and 10 with the same coordinates. The query below reads myName01, myName05 and
                ' myName10 after these calls.
                myORIXY = "01"
                myAreaName = LatlonToAreaname(myLON, myLAT, myName01, myORIXY)
                myORIXY = "05"
                myAreaName = LatlonToAreaname(myLON, myLAT, myName05, myORIXY)
                myORIXY = "10"
                myAreaName = LatlonToAreaname(myLON, myLAT, myName10, myORIXY)

                ' Names are placed between single quotes while field 1 goes in unquoted, so the id
                ' is written as a numeric literal.
                myQuery = "UPDATE WWW_ATLS SET ATLS_01KM = '" + myName01 + "', ATLS_05KM = '" + myName05 + "', ATLS_10KM = '" + myName10 + "' WHERE ATLS_BASEID = 'TALBEREN' AND ATLS_ID = " + myV(1) + ";"

                exSW.WriteLine(myQuery)

            End While

        Finally
            exSR.Close()
            exSW.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns rounded elevations for a list of coordinate pairs as a comma-separated string
    ''' fetched in a single request, or "$$$ERROR$$$" when anything fails.
    ''' </summary>
    Public Function Altitudes(ByRef latlonchain As String) As String

        Altitudes = ""

        Try

            Dim ResponseMsg As String
            Dim myDebut As String = serverHttp & "/maps/api/elevation/json?locations="
            Dim myFin As String = "&key=<GOOGLE_API_KEY>"
            Dim myRequest As String
            Dim myLD As Integer
            Dim myLF As Integer
            Dim currentLine As Integer
            Dim myLength As Integer

            myRequest = TrimAllSpaces(latlonchain)
            ' Example: "45.1 5.2,999 999" becomes "45.1 5.2,0 0", then "45.1 5.2|0 0", then
            ' "45.1,5.2|0,0". Pipes separate locations and commas separate latitude from
            ' longitude.
            myRequest = Replace(myRequest, "999 999", "0 0")
            myRequest = Replace(myRequest, ",", "|")
            myRequest = Replace(myRequest, " ", ",")

            ' One elevation is read back per pipe-separated location, 2 in the example above.
            myLength = Split(myRequest, "|").Length

            ResponseMsg = GetWebData(myDebut + myRequest + myFin, "")
            myLD = 1

            Dim myResult As String = ""
            For currentLine = 1 To myLength

                ' The offset of 13 covers the nine letters of elevation plus four more characters,
                ' so the value is read from there up to the next comma.
                myLF = InStr(myLD, ResponseMsg, "elevation") + 13
                ' myLD ends on that comma, so the next pass searches from it and picks up the
                ' following location's elevation.
                myLD = InStr(myLF, ResponseMsg, ",")
                Dim myValue As Double = Math.Round(Val(Mid(ResponseMsg, myLF, myLD - myLF)))
                ' Format "0" writes a rounded elevation of 0 as 0.
                myResult &= Format(myValue, "0") & ","

            Next

            ' Every occurrence of the text -3492 is deleted, so "12,-3492,40," becomes "12,,40,".
            ' The loop also leaves a trailing comma after the last value.
            myResult = Replace(myResult, "-3492", "")

            Return (LastCharOff(myResult))

        Catch ex As Exception
            ' The marker string lets callers tell a failure from a real result, and the message
            ' box is shown before returning.
            Altitudes = "$$$ERROR$$$"
            MsgBox("Erreur dans Altitudes : " & ex.Message, MsgBoxStyle.Exclamation, "ERREUR FTP")
        End Try

    End Function

    'SerenAtlas Update MySQL
    Sub AtlasUpdate()

        Dim mySQLconn As New MySqlConnection
        Dim currentLine As Integer
        Dim linesNbr As Integer
        Dim myCount As Integer
        Dim myLine As String
        Dim myElements() As String
        Dim myFields() As String
        Dim currentField As Integer
        Dim myValue As String
        Dim myRow As String
        Dim myQuery As String
        Dim myFile As String

        MouseWait()

        Try

            MDIMsg("Transfert des données de SerenAtlas", "")

            mySQLconn.ConnectionString = myAtlasConn
            mySQLconn.Open()

            ' The REPLACE statements below give no column list, so values are sent in file column
            ' order. This list only decides which columns become parameters, and a line with more
            ' than 18 tab fields raises an index error.
            myLine = "ATLS_BASEID,ATLS_ID,ATLS_TAXO_ID,ATLS_REFESP_ID,ATLS_CATEG_CHOI,ATLS_DATE,ATLS_OBSV,ATLS_CONFID,ATLS_VALIDAT,ATLS_NOMBRE,ATLS_LAT,ATLS_LON,ATLS_INSEE,ATLS_COMMUNE,ATLS_L93F1,ATLS_L93F5,ATLS_L93F10,ATLS_LMOD_DATH"
            myFields = Split(myLine, ",")

            myFile = appUserFolder + "temp_" + baseID + "_Atlas.txt"

            Using mySR As StreamReader = New StreamReader(myFile, System.Text.Encoding.UTF8)

                mySR.ReadLine() 'sauter la ligne des entetes
                myCount = 0
                myRow = ""
                myQuery = "("
                ' linesNbr counts the header too, so the last data line has currentLine equal to
                ' linesNbr - 1. The file is read a second time just for this count.
                linesNbr = System.IO.File.ReadAllLines(myFile).Length
                currentLine = 1
                ModStart.fMDI.ProPCent.Value = 0
                ModStart.fMDI.ProPCent.Visible = True

                ' One command is reused for every batch. Its parameters accumulate across the rows
                ' of a batch and are cleared after each execution.
                Dim myCom5 As New MySql.Data.MySqlClient.MySqlCommand("", mySQLconn)
                Dim paramIndex As Integer = 0

                While mySR.Peek() > -1

                    myLine = mySR.ReadLine
                    myElements = Split(myLine, vbTab)

                    myQuery = "("
                    For currentField = 0 To myElements.Length - 1
                        myLine = myElements(currentField)
                        ' \N marks a null value in the tab file and is sent as a bare SQL NULL.
                        If myLine = "\N" Then
                            myValue = "NULL"
                        ElseIf myFields(currentField) Like "*_ID" Then
                            Dim paramName As String = "@p" & paramIndex
                            myCom5.Parameters.AddWithValue(paramName, myLine)
                            paramIndex += 1
                            myValue = paramName
                        Else
                            myValue = SON(myLine, False)
                        End If
                        myQuery &= myValue & ","
                    Next

                    ' The comma after the last value is replaced by ")," so rows can be chained,
                    ' and the final comma of the batch is dropped when it is sent.
                    myQuery = LastCharOff(myQuery) & "),"

                    myRow &= myQuery

                    If currentLine Mod 1000 = 0 Or currentLine = linesNbr - 1 Then
                        myRow = LastCharOff(myRow)
                        ' REPLACE INTO deletes any existing row with the same key before
                        ' inserting, so rerunning the import overwrites rows rather than
                        ' duplicating them.
                        myQuery = "REPLACE INTO WWW_ATLS VALUES" & myRow & "; "
                        myCom5.CommandText = myQuery
                        myCom5.ExecuteNonQuery()
                        myCom5.Parameters.Clear()
                        paramIndex = 0
                        myRow = ""
                        ModStart.fMDI.ProPCent.Value = currentLine * 100 / (linesNbr + 1)
                        Application.DoEvents()
                        ModStart.fMDI.ProPCent.Refresh()
                    End If
                    currentLine += 1

                End While

                ModStart.fMDI.ProPCent.Value = 0
                ModStart.fMDI.ProPCent.Visible = False
            End Using

        Catch ex As Exception
            ' No transaction wraps the batches, so those already executed stay in the table when a
            ' later one fails.
            exMsg = ErrExplain("ModLib AtlasUpdate", ex.Message, ex.StackTrace, "")
            MsgBox(ex.Message, MsgBoxStyle.Exclamation, "ERREUR")
        Finally
            mySQLconn.Dispose()
        End Try

        MouseBack()

    End Sub

    ''' <summary>
    ''' Lists the gaps between consecutive TAXO_ID values of the Access table, one line per ID in
    ''' ascending order.
    ''' </summary>
    Sub TaxoIDRanges()

        Dim myID As Integer
        Dim currID As Integer
        Dim lastID As Integer
        Dim myRange As Integer
        Dim myLine As String

        Dim exSW As StreamWriter = New StreamWriter(appUserFolder + "taxoidranges.txt", False, System.Text.Encoding.UTF8)

        Try

            Dim myRange2 As String = "Provider = Microsoft.Jet.OLEDB.4.0;" & _
                                  " Data Source =C:\Zentadex2Data\PPZentadex.mdb" & _
                                  ";Persist Security Info=False;Jet OLEDB:Database Password =<DB_PASSWORD>"

            Using conn = New OleDbConnection(myRange2)
                conn.Open()
                Using cmd = New OleDbCommand("SELECT TAXO_ID FROM OBVEVIO_TAXO ORDER BY TAXO_ID", conn)
                    Dim sdr = cmd.ExecuteReader()
                    myID = 0
                    lastID = 0
                    While sdr.Read()
                        currID = sdr(0)
                        ' Example: previous ID 5 and current ID 9 give "000000004 > 6 - 8", the
                        ' free IDs in between. Consecutive IDs give a width of 1 and a reversed
                        ' range such as "6 - 5". lastID starts at 0, so the first line covers the
                        ' IDs below the smallest one.
                        myRange = currID - lastID
                        myLine = Format(myRange, "000000000") & " > " & Format(lastID + 1, "") & " - " & Format(currID - 1, "")
                        exSW.WriteLine(myLine)
                        lastID = currID
                        myID += 1
                    End While
                End Using
            End Using
            exSW.Close()

        Catch EX As Exception
            exMsg = ErrExplain("ModLib ListObseIDs", EX.Message, EX.StackTrace, "")
        Finally
            exSW.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Merges the .txt files of the missing folder into one tab-separated table whose columns are
    ''' the 23 names of EnTete, in that order.
    ''' </summary>
    Sub SmadWeb()

        Dim currentLine As Integer
        Dim currentField As Integer
        Dim myData As String
        Dim myLine As String
        Dim ExtractDir As String
        Dim fileName As String

        Dim EnTete() As String = {"OBSE_ID", "OBSE_NOM", "OBSE_TAXO_ID", "OBSE_RELV_ID",
                                  "OBSE_SITE_ID", "OBSE_HABI_ID", "OBSE_OBSV_ID", "OBSE_DETM_ID",
                                  "OBSE_DATE", "OBSE_NOMBRE", "OBSE_PCOLE_CHOI", "OBSE_CONFID_CHOI",
                                  "OBSE_VALIDAT_CHOI", "OBSE_ZP_ID", "OBSE_TIME", "OBSE_LAT",
                                  "OBSE_LON", "DBIO_OIS_CodeAtlas", "OBSE_VENT_CHOI",
                                  "OBSE_PRECIP_CHOI", "OBSE_NEBUL_CHOI", "OBSE_TPTAIR", "OBSE_COMMENT"}

        Dim Valeur() As String = {"", "", "", "", "", "", "", "", "", "", "", "", "", "",
                                  "", "", "", "", "", "", "", "", ""}

        Dim Colonnes As Integer = EnTete.Count
        Dim EnTeteLine As String = ""

        For currentField = 0 To Colonnes - 1
            EnTeteLine &= EnTete(currentField) & vbTab
        Next

        ExtractDir = "C:\ZDUMPSBU3\missing"

        Dim exSW As StreamWriter = New StreamWriter("C:\ZDUMPSBU3\smadweb.txt", False, System.Text.Encoding.UTF8)

        exSW.WriteLine(EnTeteLine)

        Try

            For Each fileName In System.IO.Directory.GetFiles(ExtractDir, "*.txt")

                myData = My.Computer.FileSystem.ReadAllText(fileName, System.Text.Encoding.UTF8)
                ' Each file is split on the character ª: part 2 holds the comma-separated field
                ' names and part 3 the tab-separated values in the same order. A file with fewer
                ' than four parts raises an exception.
                Dim myParties() As String = Split(myData, "ª")
                Dim myVar() As String = Split(myParties(2), ",")
                Dim myVal() As String = Split(myParties(3), vbTab)

                myLine = ""

                For currentLine = 0 To Colonnes - 1
                    ' Valeur is reset on every pass and the loop exits on a match, so a column
                    ' absent from the file stays empty. A value list shorter than the name list
                    ' raises an index error.
                    For currentField = 0 To myVar.Count - 1
                        Dim myV As String = myVar(currentField)
                        Dim myW As String = myVal(currentField)
                        Valeur(currentLine) = ""
                        If myV = EnTete(currentLine) Then
                            Valeur(currentLine) = myW
                            Exit For
                        End If
                    Next
                    ' Both header and data lines end with a tab, which keeps their columns
                    ' aligned.
                    myLine &= Valeur(currentLine) & vbTab
                Next

                exSW.WriteLine(myLine)

            Next

            exSW.Close()

        Catch ex As Exception
            ' Any failure is recorded in exMsg and stops the remaining files. Lines already
            ' written remain in the output once Finally closes the writer.
            exMsg = ErrExplain("ModLib ListObseIDs", ex.Message, ex.StackTrace, "")
        Finally
            exSW.Close()
        End Try

    End Sub

    ''' <summary>
    ''' The values are the Win32 GDI index constants passed to GetDeviceCaps for screen resolution
    ''' and logical DPI.
    ''' </summary>
    Public Enum DeviceCap As Integer
        HORZRES = 8
        VERTRES = 10
        DESKTOPHORZRES = 118
        DESKTOPVERTRES = 117
        LOGPIXELSX = 88
        LOGPIXELSY = 90
    End Enum

End Module
