' Validates, parses and normalizes text typed into form fields: coordinates, dates, times and
' counts. Check_Coor_LostF splits a degree/minute/second string, collects French error lines in
' msg and, only when msg stays empty, reformats the value through StoredCoor and DisplayedCoor.
' The date and time pairs convert between compact stored text and text split by the shared
' dateSeparator and timeSeparator, and each keeps any words after the first space as a suffix.
' GuessTime and GuessNbr turn free text into a standard value, and every failure ends in a fixed
' fallback rather than an exception.
Imports System.Data.OleDb
Imports System.Math
Imports System.Security.Cryptography
Imports C1.Win.C1List
Imports System.Drawing.Printing
Imports Quavono.ModStart

Partial Module ModLib

    ''' <summary>
    ''' chain and msg are changed in place; an empty chain exits before msg is cleared. maxdegrees
    ''' picks the kind of coordinate: below 100 it is checked as N/S and formatted with "T", above
    ''' 100 as E/W and formatted with "G".
    ''' </summary>
    Public Sub Check_Coor_LostF(ByRef maxdegrees As Double, ByRef chain As String, ByRef msg As String)
        '========================================================================
        ' Verifications when the coordinate data is changed
        '========================================================================
        Dim lDeg, lCar, lSec As Integer
        Dim DegSign, sDeg, sMin, sSec As String
        If chain = "" Then Exit Sub
        msg = ""
        ' The trailing hemisphere letter is removed here and added back when chain is rebuilt.
        DegSign = Mid(chain, Len(chain), 1)
        If DegSign <> "N" AndAlso DegSign <> "S" AndAlso DegSign <> "E" AndAlso DegSign <> "W" Then
            DegSign = ""
        Else
            chain = Mid(chain, 1, Len(chain) - 1)
        End If

        sDeg = ""
        sMin = ""
        sSec = ""
        ' Each part keeps its own marker: "45°30'15""N" gives sDeg "45°", sMin "30'" and sSec
        ' "15""", because Mid runs up to and including each marker.
        lDeg = InStr(chain, "°")
        If lDeg = 0 Then
            ' With no degree sign the whole text counts as degrees, and lCar and lSec stay 0.
            sDeg = chain & "°"
        Else
            sDeg = Mid(chain, 1, lDeg)
            lCar = InStr(chain, "'")
            If lCar = 0 Then
                ' A missing minute mark is added so the rest is read as minutes; "45°" leaves only
                ' "'", which is then cleared.
                chain = chain & "'"
                sMin = Mid(chain, lDeg + 1, 255)
                If sMin = "'" Then sMin = ""
            Else
                sMin = Mid(chain, lDeg + 1, lCar - lDeg)
                lSec = InStr(chain, """")
                If lSec = 0 Then
                    chain = chain & """"
                    sSec = Mid(chain, lCar + 1, 255)
                    If sSec = """" Then sSec = ""
                Else
                    sSec = Mid(chain, lCar + 1, lSec - lCar)
                End If
            End If
        End If

        If sDeg = "°" Or sDeg = "+°" Or sDeg = "-°" Then msg = msg & "Il manque les degrés! " & vbCrLf
        ' Two markers side by side, as in "45°'", mean an empty field.
        If lCar = lDeg + 1 Then msg = msg & "Il manque les minutes! " & vbCrLf
        If lSec = lCar + 1 Then msg = msg & "Il manque les secondes! " & vbCrLf
        ' Val reads the leading number of each part, so "45°" gives 45; a value equal to
        ' maxdegrees is already rejected.
        If Abs(Val(sDeg)) > maxdegrees - 0.000001 Then msg = msg & "Le nombre de degrés est limité à " & maxdegrees - 0.01 & "...! " & vbCrLf
        ' Decimal degrees or minutes are allowed only as the last part typed.
        If InStr(sDeg, decimalSeparator) <> 0 And sMin <> "" Then msg = msg & "Pas de point dans les degrés si des minutes sont présentes! " & vbCrLf
        If Abs(Val(sMin)) > 59.999999 Then msg = msg & "Les minutes sont limitées à 59.99...! " & vbCrLf
        If InStr(sMin, decimalSeparator) <> 0 And sSec <> "" Then msg = msg & "Pas de point dans les minutes si des secondes sont présentes! " & vbCrLf
        If Abs(Val(sSec)) > 59.999999 Then msg = msg & "Les secondes sont limitées à 59.99...! " & vbCrLf

        Dim s3 As String
        s3 = ""
        If lDeg <> 0 Then s3 = s3 & "d"
        If lCar <> 0 Then s3 = s3 & "m"
        If lSec <> 0 Then s3 = s3 & "s"
        If s3 = "ds" Or s3 = "ms" Or s3 = "m" Or s3 = "s" Then msg = msg & "Structure du format coordonnées erroné ! " & vbCrLf

        ' Only markers are added when the parts are joined again; errors leave chain in this
        ' rebuilt but unformatted form.
        chain = sDeg & sMin & sSec & DegSign

        Dim lSign As String
        lSign = Mid(chain, 1, 1)
        ' A minus sign is flagged only with E or N; W and S may carry it.
        Select Case DegSign
            Case "E", "W"
                If maxdegrees < 100 Then
                    msg = msg & "Doit être N ou S ! " & vbCrLf
                Else
                    If lSign = "-" And DegSign = "E" Then msg = msg & "E implique une valeur positive ! " & vbCrLf
                End If
            Case "N", "S"
                If maxdegrees > 100 Then
                    msg = msg & "Doit être E ou W ! " & vbCrLf
                Else
                    If lSign = "-" And DegSign = "N" Then msg = msg & "N implique une valeur positive ! " & vbCrLf
                End If
        End Select

        If msg = "" Then
            Dim s As String
            ' The text is converted to its stored form and then back to the display form set by
            ' gLatLonFormat.
            s = StoredCoor(chain)
            If maxdegrees < 100 Then
                chain = DisplayedCoor(s, "T", gLatLonFormat)
            Else
                chain = DisplayedCoor(s, "G", gLatLonFormat)
            End If
        End If

    End Sub

    Public Function GuessTime(ByRef sVar As String) As String
        ' Return standard time format from time
        ' Example: GuessTime("10:45") = "10:45"
        Try
            ' The fixed date prefix lets DateTime.Parse accept time-only text; text longer than 6
            ' characters, as in "10:45:30", keeps its seconds.
            Dim d As DateTime = DateTime.Parse("1900-01-01 " & sVar)
            GuessTime = d.ToString("HH:mm")
            If Len(sVar) > 6 Then GuessTime = d.ToString("HH:mm:ss")
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GuessTime", ex.Message, ex.StackTrace, "")
            ' Any parse failure sets exMsg and returns "ERREUR" instead of a time.
            Return "ERREUR"
        End Try
    End Function

    Function DisplayedDate(ByVal Stored As String) As String
        ' Input format: "YYYYMMDD XX" Output: "DD/MM/YYYY XX"
        DisplayedDate = ""
        Try
            Dim l As Integer
            Dim xx, yyyy As String
            Stored = Trim(Stored)
            ' Text after the first space is the suffix; the date part is read by its length alone.
            l = InStr(Stored, " ")
            xx = ""
            If l <> 0 Then
                ' There is an "XX" part
                xx = Mid(Stored, l + 1, 255)
                Stored = Mid(Stored, 1, l - 1)
            End If
            l = Len(Stored)
            ' "12345678" gives "78/56/1234" when the separator is "/"; a length other than 4, 6 or
            ' 8 gives no date part.
            Select Case l
                Case Is < 4
                    yyyy = ""
                Case 4
                    yyyy = Mid(Stored, 1, 4)
                Case 6
                    yyyy = Mid(Stored, 5, 2) & dateSeparator & Mid(Stored, 1, 4)
                Case 8
                    yyyy = Mid(Stored, 7, 2) & dateSeparator & Mid(Stored, 5, 2) & dateSeparator & Mid(Stored, 1, 4)
            End Select
            ' The space is always added, so a value with no suffix ends with a trailing space.
            DisplayedDate = yyyy & " " & xx
        Catch ex As Exception
            exMsg = ErrExplain("ModLib DisplayedDate", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DisplayedDate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Function

    Function StoredDate(ByVal Displayed As String) As String
        ' Input format: "DD/MM/YYYY XX" or "MM/YYYY" or "DD/MM" or "DD" or "YYYY"
        ' Output "YYYYMMDD XX"
        Dim sDate, sYear, sMonth, sDay, sXX As String
        Dim lenmois As Integer
        Dim tstr(3) As String
        sDate = Trim(Displayed)
        If sDate = "" Or sDate = "-" Then Return ""
        lenmois = InStr(sDate, " ")
        sXX = ""
        If lenmois <> 0 Then
            sXX = Trim(Mid(sDate, lenmois + 1, 999))
            sDate = Trim(Mid(sDate, 1, lenmois - 1))
        End If
        ' The pieces split on dateSeparator are then read from tstr(1) to tstr(3) as day, month
        ' and year.
        ParseDelim(sDate, dateSeparator, 0, tstr)
        For i As Integer = 1 To 3
            ' Single digits are padded so "7" becomes "07".
            If Len(tstr(i)) = 1 Then tstr(i) = "0" & tstr(i)
        Next
        ' A zero or empty third piece means no year was typed. One piece of 4 or more characters
        ' is a year; one shorter piece is a day in the current month and year. Two pieces whose
        ' second has 4 or more characters are month and year ("3/1999" gives "199903"); two
        ' shorter pieces are day and month in the current year.
        If Val(tstr(3)) = 0 Then
            If Val(tstr(2)) = 0 Then
                If Len(tstr(1)) >= 4 Then
                    sYear = tstr(1)
                    sMonth = ""
                    sDay = ""
                Else
                    sYear = Format(Year(Now), "0000")
                    sMonth = Format(Month(Now), "00")
                    sDay = Format(Val(tstr(1)), "00")
                End If
            Else
                If Len(tstr(2)) >= 4 Then
                    sYear = tstr(2)
                    sMonth = Format(Val(tstr(1)), "00")
                    sDay = ""
                Else
                    sYear = Format(Year(Now), "0000")
                    sMonth = Format(Val(tstr(2)), "00")
                    sDay = Format(Val(tstr(1)), "00")
                End If
            End If
        Else
            sYear = Format(Val(tstr(3)), "0000")
            sMonth = Format(Val(tstr(2)), "00")
            sDay = Format(Val(tstr(1)), "00")
        End If
        ' The Trim drops the space when there is no suffix.
        Return Trim(sYear & sMonth & sDay & " " & sXX)
    End Function

    Public Function DisplayedTime(ByVal Stored As String) As String
        ' INPUT format: "HHMMSS XX"
        ' OUTPUT format: "HH:MM:SS XX"
        Dim l As Integer
        Dim xx, Time0, Time As String
        Time0 = ""
        Stored = Trim(Stored)
        l = InStr(Stored, " ")
        xx = ""
        If l <> 0 Then
            xx = Mid(Stored, l + 1, 255)
            Stored = Mid(Stored, 1, l - 1)
        End If
        ' Text that already contains ":" is passed through unchanged.
        If InStr(Stored, ":") > 0 Then
            Time0 = Stored
        Else

            ' Digits are split into pairs: "143005" gives "14", "30", "05" joined by
            ' timeSeparator; an odd length or more than 6 digits gives an empty time.
            Select Case Len(Stored)
                Case Is < 2
                    Time0 = ""
                Case 2
                    Time0 = Mid(Stored, 1, 2)
                Case 4
                    Time0 = Mid(Stored, 1, 2) & timeSeparator & Mid(Stored, 3, 2)
                Case 6
                    Time0 = Mid(Stored, 1, 2) & timeSeparator & Mid(Stored, 3, 2) & timeSeparator & Mid(Stored, 5, 2)
            End Select
        End If
        Time = Time0
        ' The suffix is added only when a space was found, so no trailing space is left.
        If l > 0 Then Time = Time0 & " " & xx
        Return Time
    End Function

    Function StoredTime(ByVal Displayed As String) As String
        ' INPUT format: "HH:MM:SS XX" or "HHMMSS XX" or "HH.MM.SS XX"
        ' If shorter time format, following value entered are minutes then seconds
        ' OUTPUT format: "HHMMSS XX"
        Dim Time0, sHour, sMinute, sSecond, ssfx, part, stmp, wmin, wsec As String
        Dim e, p1, p2, p3 As Integer
        ssfx = ""
        Displayed = Trim(Displayed)
        If Displayed = "" Then Return ""
        e = InStr(Displayed, " ")
        stmp = Displayed
        If e <> 0 Then
            stmp = Mid(Displayed, 1, e - 1)
            ssfx = Mid(Displayed, e + 1, 255)
        End If
        ' Split the displayed in HH/MM/SS
        sHour = ""
        sMinute = ""
        sSecond = ""
        part = ""
        ' Look for first time separator
        p1 = InStr(stmp, timeSeparator)
        If p1 = 0 Then
            ' The is no separator.  HH only
            p1 = Len(stmp) + 1
            part = stmp
            wmin = ""
            wsec = ""
        Else
            ' p2 equals p1 when no second separator follows; any text after a third separator is
            ' dropped.
            p2 = p1 + InStr(Mid(stmp, p1 + 1, 100), timeSeparator)
            If p2 = p1 Then
                p2 = Len(stmp) + 1
                ' If p2 = p1 Then there is only one separator
                part = Mid(stmp, 1, p1 - 1)
                wmin = Mid(stmp, p1 + 1, p2 - p1 - 1)
                wsec = ""
            Else
                p3 = p2 + InStr(Mid(stmp, p2 + 1, 100), timeSeparator)
                If p3 = p2 Then p3 = Len(stmp) + 1
                part = Mid(stmp, 1, p1 - 1)
                wmin = Mid(stmp, p1 + 1, p2 - p1 - 1)
                wsec = Mid(stmp, p2 + 1, p3 - p2 - 1)
            End If
        End If
        If wsec <> "" Then
            sHour = part
            sMinute = wmin
            sSecond = wsec
        Else
            If wmin <> "" Then
                sHour = part
                sMinute = wmin
            Else
                sHour = part
            End If
        End If
        If wsec <> "" Then
            ' Each field is padded to two digits: "9:5" gives "09" and "05" joined by
            ' timeSeparator.
            Time0 = Format(Val(sHour), "00") & timeSeparator & Format(Val(sMinute), "00") & timeSeparator & Format(Val(sSecond), "00")
        Else
            ' Minutes are always written, so "9" alone becomes "09" and "00" joined by
            ' timeSeparator.
            Time0 = Format(Val(sHour), "00") & timeSeparator & Format(Val(sMinute), "00")
        End If
        StoredTime = Time0
        If e <> 0 Then StoredTime = Time0 & " " & ssfx
    End Function

    Function GuessNbr(ByVal sVar As String) As String
        ' Return standard number format from text
        ' Example: GuessNbr("3 enfants") = "3"
        Try
            Dim i, l, nc, n1, n2 As Integer
            Dim u, s, cprev, caract, wnb1, wnb2 As String
            s = Trim(sVar)
            s = Replace(s, vbCr, "")
            s = Replace(s, vbLf, "")
            nc = 0
            cprev = "Z"
            wnb1 = ""
            wnb2 = ""
            l = Len(s)
            ' Collects the first two runs of digits; nc goes up at each digit that follows a
            ' non-digit, and the "Z" start lets a leading digit open run 1.
            For i = 1 To l
                caract = Mid(s, i, 1)
                If InStr("0123456789", caract) > 0 Then
                    If InStr("0123456789", cprev) = 0 Then
                        nc = nc + 1
                    End If
                    If nc = 1 Then wnb1 = wnb1 & caract
                    If nc = 2 Then wnb2 = wnb2 & caract
                End If
                cprev = caract
            Next
            ' A digit run too long for Integer throws and falls through to the "1" fallback.
            n1 = CInt(Val(wnb1))
            n2 = CInt(Val(wnb2))
            ' A larger second number makes a range: "3 à 5" gives "3 - 5".
            If n2 > n1 Then
                Return wnb1 & " - " & wnb2
            End If
            u = Trim(UCase(s))
            GuessNbr = ""
            ' Keywords are matched on the uppercased text, in this order.
            If InStr(u, "10AIN") > 0 Or InStr(u, "DIZAIN") > 0 Then
                GuessNbr = "10 - 20"
            ElseIf u Like ">*" Or u Like "AU*MOINS*" _
                Or u Like "SUP*À*" Or u Like "PLUS*DE*" _
                Or u Like "+*DE*" Or u Like "ENV*" Or u Like "MIN*" Then
                ' A lower bound becomes a range up to twice the number: "plus de 4" gives "4 - 8".
                GuessNbr = wnb1 & " - " & Format(n1 * 2, "")
            ElseIf u Like "<*" Or u Like "AU*PLUS*" _
                Or u Like "INF*À*" Or u Like "MOINS*DE*" _
                Or u Like "-*DE*" Or u Like "MAX*" Then
                ' An upper bound becomes a range from 1: "au plus 4" gives "1 - 4".
                GuessNbr = "1 - " & wnb1
            Else
                GuessNbr = wnb1
            End If
            ' Text with no digits and no keyword gives "1", like any exception.
            If GuessNbr = "" Then GuessNbr = "1"
            Return GuessNbr
        Catch
            Return "1"
        End Try
    End Function

End Module
