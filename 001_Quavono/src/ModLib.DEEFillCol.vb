' Fills one group of target columns in a DataView of observation rows for a DEE-format export,
' changing the rows in place. The column code passed in is mapped through htDEECodeName to a DEE
' field code, and a Select Case picks the branch for that field's group. Each branch walks every
' row, derives values from source columns, and writes them into the column named by htDEEUsedName,
' in most branches only when that name is part of allSeq. The branch then appends its group's
' field names to filledcols. Several branches read module-level settings and work files in
' appUserFolder, and an exception is returned as message text instead of an empty string.
Imports System.IO
Imports Ionic.Zip
Imports System.Text
Imports System.Reflection
Imports System.Data.OleDb
Imports System.Threading
Imports LidorSystems.IntegralUI
Imports Renci.SshNet


Partial Module ModLib

    ''' -----------------------------------------------------------------------------------------------
    ''' Recherche colonne DEE (pour conversion), repérage de sa source par confrontation avec
    ''' l'entete du tableau source et initialisation/mise à jour selon les cas.
    ''' Le champ est défini soit par son equivalent DGT, soit par un groupe d'attributs Zentadex
    ''' conformément à la structure Quavono.
    ''' ------------------------------------------------------------------------------------------------
    Public Function DEEFillCol(ByRef dv As DataView, ByRef colInit As String, ByRef allSeq As String,
                               ByRef filledcols As String) As String

        ' dv is changed in place and filledcols is extended, while colInit and allSeq are only
        ' read; the function result stays empty unless the Catch block sets a message.
        Dim er As String
        Dim dtStart, dtEnd As Date
        Dim strTemp, colName, strList As String
        Dim t1, p, r, nBlkDeb As Integer
        Dim pValid, pStartTime As String
        DEEFillCol = ""
        Dim zDateSeparator As String = dateSeparator
        Dim zStartDate, zStartTime, zEndDate, zEndtime As String
        Dim zDayStart, zDayEnd As String
        Dim zyearStart, zMonthStart As Integer
        Dim zStartDateF, zEndDateF As String
        Dim zVal As Double
        Dim zDaysInMonth As Integer
        Dim zDebut As String
        Dim strVal, strNat, strPres As String
        Dim vListID() As String
        Dim vID, strID As String
        ' pValid lists the characters accepted in a second date: digits, the date separator and
        ' Chr(8); any other character makes the range part be ignored.
        pValid = "1234567890" & dateSeparator & Chr(8)
        pStartTime = ""

        Try

            ' colName is the DEE field code, not a column of dv; the column actually written is
            ' looked up per field through htDEEUsedName.
            colName = CStr(htDEECodeName(colInit))

            Select Case colName

                Case "dateDebut", "dateFin", "heureDebut", "heureFin"
                    er = ""
                    ' One pass sets all four date and time columns for each row, so whichever of
                    ' the four codes arrives, the same work is done.
                    For p = 0 To dv.Count - 1
                        zDayStart = ""
                        zDayEnd = ""
                        zStartDateF = ""
                        zEndDateF = ""
                        pStartTime = ""
                        zStartDate = Trim(SnN(dv(p)("OBSE_DATE")))

                        ' OBSE_DATE may hold a range written as 'start à end': the part before the
                        ' first space is the start date and the rest is kept in strTemp for the
                        ' end date.
                        nBlkDeb = InStr(zStartDate, " ")
                        strTemp = ""
                        If nBlkDeb <> 0 Then
                            strTemp = Trim(Mid(zStartDate, nBlkDeb + 1, 255))
                            zStartDate = Mid(zStartDate, 1, nBlkDeb - 1)
                        End If

                        ' The start date's length sets its precision and the default end: 'YYYY'
                        ' gives YYYY-01-01 to YYYY-12-31, 'YYYYMM' gives day 01 to the month's
                        ' last day through DaysInMonth (29 for a leap February), and 'YYYYMMDD'
                        ' gives the same day for both. Any other length leaves both strings empty.
                        Select Case Len(zStartDate)
                            Case 4
                                zStartDateF = zStartDate & "-01-01"
                                zEndDateF = zStartDate & "-12-31"
                            Case 6
                                zStartDateF = Mid(zStartDate, 1, 4) & "-" & Mid(zStartDate, 5, 2) & "-01"

                                zyearStart = Val(Mid(zStartDate, 1, 4))
                                zMonthStart = Val(Mid(zStartDate, 5, 2))
                                zDaysInMonth = DateTime.DaysInMonth(zyearStart, zMonthStart)
                                zEndDateF = Mid(zStartDate, 1, 4) & "-" & Mid(zStartDate, 5, 2) & "-" &
                                            Format(zDaysInMonth, "00")
                            Case 8
                                zStartDateF = Mid(zStartDate, 1, 4) & "-" & Mid(zStartDate, 5, 2) & "-" & Mid(zStartDate, 7, 2)
                                zEndDateF = zStartDateF
                        End Select
                        'ajout octobre 2024

                        If Mid(strTemp, 1, 1) = "à" Or Mid(strTemp, 1, 1) = "-" Then
                            strList = ""
                            ' A second date is only taken when the remainder starts with 'à' or
                            ' '-'; that sign is dropped, and anything after the next space is cut,
                            ' so '- YYYYMMDD matin' keeps only the digits.
                            strTemp = Trim(Mid(strTemp, 2, Len(strTemp) - 1))
                            nBlkDeb = InStr(strTemp, " ")
                            If nBlkDeb > 0 Then
                                strTemp = Mid(strTemp, 1, nBlkDeb - 1)
                            End If
                            'on zappe tout ce qui peut être après la 2ème date

                            Dim zOk As Boolean = True
                            ' Every character of the second date must appear in pValid; a single
                            ' letter sets zOk to False and the whole range is skipped, keeping the
                            ' default end derived from the start date.
                            For r = 1 To Len(strTemp)
                                t1 = InStr(pValid, Mid(strTemp, r, 1))
                                If t1 = 0 Then
                                    zOk = False
                                    Exit For
                                End If
                            Next

                            If zOk Then
                                ' The code reads zEndDate after this call, so it relies on
                                ' DateCompleted filling it; a returned text containing '#Er' marks
                                ' an invalid date and adds a message instead.
                                strTemp = DateCompleted(strTemp, "ADDNEW", "Y-M-D", zEndDate, zEndtime)
                                If InStr(strTemp, "#Er") > 0 Then
                                    pStartTime = pStartTime & "La 2ème Date n'est pas une date correcte!"
                                Else
                                    strTemp = zEndDate
                                    ' The end date's own precision extends it to the end of its
                                    ' period, so a 'YYYY à YYYYMM' range runs from January 1st of
                                    ' the first year to the last day of the given month, e.g. 31
                                    ' for March.
                                    Select Case Len(strTemp)
                                        Case 4
                                            zEndDateF = strTemp & "-12-31"
                                        Case 6
                                            zyearStart = Val(Mid(strTemp, 1, 4))
                                            zMonthStart = Val(Mid(strTemp, 5, 2))
                                            zDaysInMonth = DateTime.DaysInMonth(zyearStart, zMonthStart)
                                            zEndDateF = Mid(strTemp, 1, 4) & "-" & Mid(strTemp, 5, 2) & "-" &
                                                          Format(zDaysInMonth, "00")
                                        Case 8
                                            zEndDateF = Mid(strTemp, 1, 4) & "-" & Mid(strTemp, 5, 2) & "-" & Mid(strTemp, 7, 2)
                                    End Select
                                End If
                                ' Both strings are zero-padded yyyy-MM-dd, so plain string
                                ' comparison orders them like dates: a month '05' sorts after '04'
                                ' of the same year, which flags reversed dates.
                                If zStartDateF > zEndDateF Then pStartTime = pStartTime & "Ordre des dates inversé !"
                                ' When any message was collected it replaces the end date text, so
                                ' the text handed to ConvertToDate below is the message rather
                                ' than a date.
                                If pStartTime <> "" Then zEndDateF = pStartTime
                            End If

                        End If

                        'ok
                        zStartTime = Trim(SnN(dv(p)("OBSE_TIME")))

                        ' OBSE_TIME is cut at its first space like the date, and colons are
                        ' removed so '08:30' and '0830' are handled alike.
                        nBlkDeb = InStr(zStartTime, " ")
                        strTemp = ""
                        If nBlkDeb <> 0 Then
                            strTemp = Trim(Mid(zStartTime, nBlkDeb + 1, 255))
                            zStartTime = Mid(zStartTime, 1, nBlkDeb - 1)
                        End If

                        zStartTime = Replace(zStartTime, ":", "")

                        zDayStart = ""
                        zDayEnd = ""
                        ' Length picks the time precision: '08' gives 08:00:00, '0830' gives
                        ' 08:30:00 and '083015' gives 08:30:15; any other length leaves the time
                        ' empty. The end time then starts equal to the start time.
                        Select Case Len(zStartTime)
                            Case 2
                                zDayStart = zStartTime & ":00:00"
                            Case 4
                                zDayStart = Mid(zStartTime, 1, 2) & ":" & Mid(zStartTime, 3, 2) & ":00"
                            Case 6
                                zDayStart = Mid(zStartTime, 1, 2) & ":" & Mid(zStartTime, 3, 2) & ":" & Mid(zStartTime, 5, 2)
                        End Select
                        zDayEnd = zDayStart

                        ' Date and time are joined with a space and Trim drops that space when
                        ' there is no time, so ConvertToDate gets either a date with a time or a
                        ' bare date.
                        zStartDateF = Trim(zStartDateF & " " & zDayStart)
                        er = ConvertToDate(zStartDateF, dtStart)

                        zEndDateF = Trim(zEndDateF & " " & zDayEnd)
                        er = ConvertToDate(zEndDateF, dtEnd)

                        ' zDayStart is reused here to hold the duration text from OBSE_DUR, while
                        ' zDayEnd still holds the formatted start time.
                        zDayStart = Trim(SnN(dv(p)("OBSE_DUR")))

                        ' A duration in minutes is only applied when the row also has a start
                        ' time; it then overrides any end taken from a date range, so 08:30 with
                        ' '45' ends at 09:15 on the start day.
                        If zDayStart <> "" And zDayEnd <> "" Then
                            zVal = Val(zDayStart)
                            dtEnd = DateAdd("n", zVal, dtStart)
                        End If

                        'OK
                        zDebut = CStr(htDEEUsedName("dateDebut"))

                        ' Each target column is written only when its mapped name is part of
                        ' allSeq, so columns absent from the export are left alone.
                        If IsAmong(zDebut, allSeq) Then
                            dv(p)(zDebut) = dtStart.ToString("yyyy-MM-dd")
                        End If

                        zDebut = CStr(htDEEUsedName("dateFin"))
                        If IsAmong(zDebut, allSeq) Then
                            dv(p)(zDebut) = dtEnd.ToString("yyyy-MM-dd")
                        End If

                        zDebut = CStr(htDEEUsedName("heureDebut"))

                        ' Without a start time both hour columns are blanked rather than showing
                        ' the midnight of the parsed date.
                        If zStartTime = "" Then
                            If IsAmong(zDebut, allSeq) Then
                                dv(p)(zDebut) = ""
                            End If

                            zDebut = CStr(htDEEUsedName("heureFin"))
                            If IsAmong(zDebut, allSeq) Then
                                dv(p)(zDebut) = ""
                            End If
                        Else
                            If IsAmong(zDebut, allSeq) Then
                                dv(p)(zDebut) = dtStart.ToString("HH:mm:ss")
                            End If

                            zDebut = CStr(htDEEUsedName("heureFin"))
                            If IsAmong(zDebut, allSeq) Then
                                dv(p)(zDebut) = dtEnd.ToString("HH:mm:ss")
                            End If
                        End If
                    Next
                    ' All four names are recorded together because the loop above has handled
                    ' every one of them.
                    filledcols = filledcols & "dateDebut,dateFin,heureDebut,heureFin,"

                Case "denombrementMax", "denombrementMin", "typeDenombrement", "objetDenombrement", "statutObservation"

                    Dim nMin, nMax As Integer

                    For p = 0 To dv.Count - 1
                        strVal = TrimAllSpaces(SnN(dv(p)("OBSE_NOMBRE")))
                        strNat = ""
                        strPres = ""

                        GuessNbr(strVal)

                        ' Three cases are told apart: '0' means counted absence (0, 0, 'Co',
                        ' 'No'), 'X' in either case means present but not counted (1, 1, 'NSP',
                        ' 'Pr'), and anything else is an estimated count with status 'Pr'.
                        If strVal <> "0" And UCase(strVal) <> "X" Then
                            t1 = InStr(strVal, "-")
                            Dim nb As Integer = Val(strVal)
                            nMin = nb
                            nMax = nb

                            ' A hyphen marks a range: '3-7' gives nMin 3 and nMax 7, while a plain
                            ' '12' sets both to 12. An empty text also falls in this branch and
                            ' gives 0 and 0 with 'Es'.
                            If t1 > 0 Then
                                nMin = Val(Trim(Mid(strVal, 1, t1 - 1)))
                                nMax = Val(Trim(Mid(strVal, t1 + 1, Len(strVal) - t1)))
                            End If
                            strNat = "Es"
                            strPres = "Pr"
                        Else
                            If UCase(strVal) = "X" Then
                                nMin = 1
                                nMax = 1
                                strNat = "NSP"
                                strPres = "Pr"
                            End If

                            If strVal = "0" Then
                                nMin = 0
                                nMax = 0
                                strNat = "Co"
                                strPres = "No"
                            End If
                        End If

                        zStartDate = CStr(htDEEUsedName("denombrementMax"))
                        If IsAmong(zStartDate, allSeq) Then
                            dv(p)(zStartDate) = nMax
                        End If

                        zStartDate = CStr(htDEEUsedName("denombrementMin"))
                        If IsAmong(zStartDate, allSeq) Then
                            dv(p)(zStartDate) = nMin
                        End If

                        zStartDate = CStr(htDEEUsedName("typeDenombrement"))
                        If IsAmong(zStartDate, allSeq) Then
                            dv(p)(zStartDate) = strNat
                        End If

                        zStartDate = CStr(htDEEUsedName("objetDenombrement"))
                        If IsAmong(zStartDate, allSeq) Then
                            ' objetDenombrement gets 'IND' on every row, whatever the count.
                            dv(p)(zStartDate) = "IND"
                        End If

                        zStartDate = CStr(htDEEUsedName("statutObservation"))
                        If IsAmong(zStartDate, allSeq) Then
                            dv(p)(zStartDate) = strPres
                        End If
                    Next
                    filledcols = filledcols & "denombrementMax,denombrementMin,typeDenombrement,objetDenombrement,statutObservation,"

                Case "natureObjetGeo", "geometrie", "nomLieu", "altitudeMoyenne", "codeEN", "typeEN", "typeInfoGeoEN",
                     "codeCommune", "nomCommune", "typeInfoGeoCommune", "codeDepartement"

                    Dim valSiteID As Integer

                    'pour les Lieux
                    Dim valX, valY As String
                    Dim CallSql, sfSQL As String
                    Dim valExtWKT As String
                    Dim strNat2, strPrince, strCivil As String

                    Dim zCommuneChamp As Boolean = False
                    Dim tSortie As String
                    Dim valLon, valLat As Double

                    'gestion des coordonnées

                    '#### Topos Lambert 93 en entrée
                    If gDEEGeoProj = "L93F" Then
                        ' With gDEEGeoProj 'L93F' the coordinates are reprojected through a pair
                        ' of text files: each row with both absolute latitude and longitude under
                        ' 900 is written as 'lon lat' with ten decimals, each number passed
                        ' through EnsureDot.
                        Dim writer As New StreamWriter(appUserFolder & "temp$pairs_in.txt", False, Encoding.GetEncoding("iso-8859-1"))

                        For p = 0 To dv.Count - 1
                            valLat = Val(SnN(dv(p)("OGLL_LAT")))
                            valLon = Val(SnN(dv(p)("OGLL_LON")))
                            If Math.Abs(valLat) < 900 And Math.Abs(valLon) < 900 Then
                                writer.WriteLine(EnsureDot(Format(valLon, "0.0000000000")) & " " & EnsureDot(Format(valLat, "0.0000000000")))
                            End If
                        Next
                        writer.Close()

                        'les giscoords font disparaitre les entêtes (on ne lit que les coords).
                        er = GDALConvertCoorPairs(gGridEPSG(0), gGridEPSG(6))
                        ' 10 minutes de délai max
                        For t1 = 0 To 600
                            Thread.Sleep(1000)
                            If File.Exists(appUserFolder & "temp$pairs_out.txt") Then Exit For
                        Next
                    Else
                        ' Without L93F a one-line output file is written so the reader below can
                        ' be opened; its content is not read in that case because only the L93F
                        ' branch calls ReadLine.
                        Dim writer As New StreamWriter(appUserFolder & "temp$pairs_out.txt", False, Encoding.GetEncoding("iso-8859-1"))
                        writer.WriteLine("x y")
                        writer.Close()
                    End If

                    Using reader As New StreamReader(appUserFolder & "temp$pairs_out.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        For p = 0 To dv.Count - 1

                            valSiteID = LnN(dv(p)("OBSE_ZP_ID"))
                            valY = SnN(dv(p)("OGLL_LAT"))
                            valX = SnN(dv(p)("OGLL_LON"))

                            ' Lines are consumed in the same row order and with the same 900
                            ' filter as they were written, so each output line matches its row;
                            ' changing one filter without the other would shift every later
                            ' coordinate.
                            If gDEEGeoProj = "L93F" Then
                                If Math.Abs(Val(valY)) < 900 And Math.Abs(Val(valX)) < 900 Then
                                    'on ne lit que les coordonnées.
                                    strList = reader.ReadLine()
                                    Dim sArray() As String = Split(strList, " ")
                                    ' Projected coordinates are rounded to whole units, halves
                                    ' away from zero, so 652345.5 becomes 652346.
                                    valX = Format(Math.Round(Val(sArray(0)), 0, MidpointRounding.AwayFromZero), "")
                                    valY = Format(Math.Round(Val(sArray(1)), 0, MidpointRounding.AwayFromZero), "")
                                Else
                                    ' '999' marks a coordinate left out of reprojection; it later
                                    ' suppresses the POINT geometry.
                                    valX = "999"
                                    valY = "999"
                                End If
                            End If

                            strVal = CStr(htDEEUsedName("natureObjetGeo"))
                            strNat = CStr(htDEEUsedName("geometrie"))

                            valExtWKT = ""
                            ' With extended WKT enabled (gOKExtWKT 'TRUE' in any case) the
                            ' geometry gets an SRID prefix: 2154 when the projection setting is
                            ' exactly 'L93', otherwise 4326.
                            If UCase(gOKExtWKT) = "TRUE" Then
                                valExtWKT = "SRID=4326;"
                                If gDEEGeoProj = "L93" Then valExtWKT = "SRID=2154;"
                            End If

                            ' A row attached to a site takes the site's stored polygon and nature
                            ' 'St'; other rows get a point from their own coordinates and nature
                            ' 'In'.
                            If valSiteID > 0 Then
                                'Un lieu associé === St
                                CallSql = "SELECT SITE_POLY FROM OBVEVIO_SITE "
                                sfSQL = "SITE_ID = " & valSiteID
                                sfSQL = ActionScalar(dbMain, CallSql, sfSQL, True)

                                If IsAmong(strVal, allSeq) Then
                                    dv(p)(strVal) = "St"
                                End If

                                If IsAmong(strNat, allSeq) Then
                                    ' Only stored values starting with 'LATLON§' are converted by
                                    ' WKTFromPoly; others leave the geometry column unchanged.
                                    ' This branch uses the 4326 prefix whenever extended WKT is
                                    ' on, whatever the projection setting.
                                    If sfSQL Like "LATLON§*" Then
                                        If valExtWKT = "" Then
                                            dv(p)(strNat) = WKTFromPoly(sfSQL)
                                        Else
                                            dv(p)(strNat) = "SRID=4326;" & WKTFromPoly(sfSQL)
                                        End If

                                    End If
                                End If
                            Else
                                'Pas de lieu associé == In
                                If IsAmong(strVal, allSeq) Then
                                    dv(p)(strVal) = "In"
                                End If

                                If IsAmong(strNat, allSeq) Then
                                    ' For example x '652346' and y '6862271' with the 2154 prefix
                                    ' give 'SRID=2154;POINT(652346 6862271)'. A '999' on either
                                    ' axis writes nothing.
                                    tSortie = "POINT(" & valX & " " & valY & ")"
                                    If valX = "999" Or valY = "999" Then tSortie = ""
                                    If tSortie <> "" Then dv(p)(strNat) = valExtWKT & tSortie
                                End If
                            End If

                            strVal = CStr(htDEEUsedName("nomLieu"))

                            ' The place name is SITE_NOM followed by ', ' and OBSE_PLACE when that
                            ' is not blank, so 'Marais' and 'berge nord' give 'Marais, berge
                            ' nord'.
                            If IsAmong(strVal, allSeq) Then
                                strNat = SnN(dv(p)("OBSE_PLACE"))
                                strNat2 = ""
                                If Trim(strNat) <> "" Then
                                    strNat2 = ", " & strNat
                                End If
                                dv(p)(strVal) = SnN(dv(p)("SITE_NOM")) & strNat2
                            End If

                            strVal = CStr(htDEEUsedName("altitudeMoyenne"))

                            If IsAmong(strVal, allSeq) Then
                                dv(p)(strVal) = Val(SnN(dv(p)("OBSE_ALT")))
                            End If

                            strVal = CStr(htDEEUsedName("codeEN"))
                            If IsAmong(strVal, allSeq) Then
                                dv(p)(strVal) = "[futur]"
                            End If

                            strVal = CStr(htDEEUsedName("typeEN"))
                            If IsAmong(strVal, allSeq) Then
                                dv(p)(strVal) = "[futur]"
                            End If

                            strVal = CStr(htDEEUsedName("typeInfoGeoEN"))
                            If IsAmong(strVal, allSeq) Then
                                dv(p)(strVal) = "[futur]"
                            End If

                            strNat = CStr(htDEEUsedName("nomCommune"))
                            strPrince = CStr(htDEEUsedName("codeCommune"))
                            strList = CStr(htDEEUsedName("typeInfoGeoCommune"))
                            strCivil = CStr(htDEEUsedName("codeDepartement"))

                            ' zCommuneChamp is declared outside the row loop and allSeq does not
                            ' change, so once set it stays True for every later row.
                            If IsAmong(strNat, allSeq) Then zCommuneChamp = True
                            If IsAmong(strPrince, allSeq) Then zCommuneChamp = True
                            If IsAmong(strList, allSeq) Then zCommuneChamp = True
                            If IsAmong(strCivil, allSeq) Then zCommuneChamp = True

                            If zCommuneChamp Then
                                'calcul à refaire s'il y a des lieux qui se chevauchent
                                valSiteID = LnN(dv(p)("SITE_COMMUNE_CHOI_ID"))

                                ' With a commune choice id, name and abbreviation come from
                                ' ChoiName and ChoiAbbr and the department code is the
                                ' abbreviation's first two characters; without one, the commune
                                ' columns are emptied and typeInfoGeoCommune still gets '[futur]'.
                                If valSiteID > 0 Then
                                    If IsAmong(strNat, allSeq) Then dv(p)(strNat) = ChoiName(LnN(dv(p)("SITE_COMMUNE_CHOI_ID")))
                                    If IsAmong(strPrince, allSeq) Then dv(p)(strPrince) = ChoiAbbr(LnN(dv(p)("SITE_COMMUNE_CHOI_ID")))
                                    If IsAmong(strList, allSeq) Then dv(p)(strList) = "[futur]"

                                    If IsAmong(strCivil, allSeq) Then
                                        strVal = ChoiAbbr(LnN(dv(p)("SITE_COMMUNE_CHOI_ID")))
                                        dv(p)(strCivil) = Mid(strVal, 1, 2)
                                    End If
                                Else
                                    If IsAmong(strNat, allSeq) Then dv(p)(strNat) = ""
                                    If IsAmong(strPrince, allSeq) Then dv(p)(strPrince) = ""
                                    If IsAmong(strList, allSeq) Then dv(p)(strList) = "[futur]"
                                    If IsAmong(strCivil, allSeq) Then dv(p)(strCivil) = ""

                                End If
                            End If

                        Next
                    End Using
                    filledcols = filledcols & "natureObjetGeo,geometrie,nomLieu,altitudeMoyenne,codeEN,typeEN,typeInfoGeoEN,codeCommune,nomCommune,typeInfoGeoCommune,codeDepartement,"

                Case "codeHabitat", "codeHabRef", "refHabitat"

                    Dim valSiteID, valHabiID, indexHabi As Integer

                    Dim valCode, valID, valRefH As String

                    valCode = CStr(htDEEUsedName("codeHabitat"))
                    valID = CStr(htDEEUsedName("codeHabRef"))
                    valRefH = CStr(htDEEUsedName("refHabitat"))

                    Dim bhCode As Boolean = IsAmong(valCode, allSeq)
                    Dim bhId As Boolean = IsAmong(valID, allSeq)
                    Dim bhRefH As Boolean = IsAmong(valRefH, allSeq)

                    Dim lHabiObseId As New List(Of Integer)
                    Dim lHabiCode As New List(Of String)
                    Dim lHabiName As New List(Of String)
                    Dim vHabiCode, vHabiName As String

                    ' VertAllHabi.txt holds records of three lines each, numeric id then code then
                    ' name, loaded into three lists kept parallel by index.
                    Dim reader As New StreamReader(appUserFolder & "VertAllHabi.txt", System.Text.Encoding.UTF8)

                    strList = ""
                    While reader.Peek() > -1
                        strList = reader.ReadLine()
                        lHabiObseId.Add(Val(strList))
                        vHabiCode = reader.ReadLine()
                        lHabiCode.Add(vHabiCode)
                        vHabiName = reader.ReadLine()
                        lHabiName.Add(vHabiName)
                    End While
                    reader.Close()

                    For p = 0 To dv.Count - 1

                        vHabiCode = ""
                        vHabiName = ""
                        valHabiID = LnN(dv(p)("OBSE_HABI_ID"))
                        valSiteID = LnN(dv(p)("SITE_HABI_ID"))

                        ' The observation's own habitat wins; the site's habitat is used only when
                        ' OBSE_HABI_ID is zero, and rows with neither keep their columns
                        ' untouched.
                        indexHabi = valHabiID
                        If indexHabi = 0 Then indexHabi = valSiteID

                        If indexHabi > 0 Then
                            ' BinarySearch needs lHabiObseId in ascending order as read from the
                            ' file; an id not found gives a negative index and blank code and name
                            ' are written.
                            t1 = lHabiObseId.BinarySearch(indexHabi)

                            If t1 > -1 Then
                                vHabiCode = lHabiCode(t1)
                                vHabiName = lHabiName(t1)
                            End If

                            If bhCode Then dv(p)(valCode) = vHabiName 'on force le sens Name>code dans DEE
                            If bhId Then dv(p)(valID) = vHabiCode
                            If bhRefH Then dv(p)(valRefH) = "HABREF"

                        End If
                    Next
                    filledcols = filledcols & "codeHabitat,codeHabRef,refHabitat,"

                Case "observateurIdentite", "observateurMail", "observateurNomOrganisme"

                    Dim valCode, valName, valStatut As String

                    valName = CStr(htDEEUsedName("observateurIdentite"))
                    valCode = CStr(htDEEUsedName("observateurMail"))
                    valStatut = CStr(htDEEUsedName("observateurNomOrganisme"))

                    Dim blName As Boolean = IsAmong(valName, allSeq)
                    Dim blCode As Boolean = IsAmong(valCode, allSeq)
                    Dim bStatut As Boolean = IsAmong(valStatut, allSeq)

                    Dim lPeopleID As New List(Of Integer)
                    Dim lVal As New List(Of String)

                    ' The two files are read into parallel lists, so line i of CoreAllSrceId.txt
                    ' pairs with line i of CoreAllSrceNameOrga.txt; their line counts must match
                    ' for the join.
                    Using reader = New StreamReader(appUserFolder & "CoreAllSrceId.txt", System.Text.Encoding.UTF8)
                        While reader.Peek() > -1
                            strList = reader.ReadLine()
                            lPeopleID.Add(Val(strList))
                        End While
                    End Using

                    Using reader = New StreamReader(appUserFolder & "CoreAllSrceNameOrga.txt", System.Text.Encoding.UTF8)
                        While reader.Peek() > -1
                            strList = reader.ReadLine()
                            lVal.Add(strList)
                        End While
                    End Using
                    ' The join is keyed on OBSE_OBSV_ID and its text is read below from an
                    ' 'obsvline' column of dv.
                    er = JoinViewListLeftIntStr(dv, "OBSE_OBSV_ID", lPeopleID, "obsvline", lVal)

                    For p = 0 To dv.Count - 1

                        strList = SnN(dv(p)("obsvline"))
                        vListID = Split(strList, "§")
                        ' The joined text must split on '§' into exactly four parts; parts 1 to 3
                        ' go to identity, mail and organisation, part 0 is not used, and rows with
                        ' any other count keep their values.
                        If vListID.Length = 4 Then
                            If blName Then dv(p)(valName) = vListID(1)

                            If blCode Then dv(p)(valCode) = vListID(2)

                            If bStatut Then dv(p)(valStatut) = vListID(3)
                        End If
                    Next
                    filledcols = filledcols & "observateurIdentite,observateurMail,observateurNomOrganisme,"

                Case "determinateurIdentite", "determinateurMail", "determinateurNomOrganisme"

                    Dim valCode, valName, valStatut As String

                    valName = CStr(htDEEUsedName("determinateurIdentite"))
                    valCode = CStr(htDEEUsedName("determinateurMail"))
                    valStatut = CStr(htDEEUsedName("determinateurNomOrganisme"))

                    Dim blName As Boolean = IsAmong(valName, allSeq)
                    Dim blCode As Boolean = IsAmong(valCode, allSeq)
                    Dim bStatut As Boolean = IsAmong(valStatut, allSeq)

                    Dim lPeopleID As New List(Of Integer)
                    Dim lVal As New List(Of String)

                    Using reader = New StreamReader(appUserFolder & "CoreAllSrceId.txt", System.Text.Encoding.UTF8)
                        While reader.Peek() > -1
                            strList = reader.ReadLine()
                            lPeopleID.Add(Val(strList))
                        End While
                    End Using

                    Using reader = New StreamReader(appUserFolder & "CoreAllSrceNameOrga.txt", System.Text.Encoding.UTF8)
                        While reader.Peek() > -1
                            strList = reader.ReadLine()
                            lVal.Add(strList)
                        End While
                    End Using

                    ' gDEEPrefDetermin picks which id stands for the determiner: '' uses
                    ' OBSE_DETM_ID, 'OBS' reuses the observer and 'PSDETM' uses DTMIID; any other
                    ' value makes no join here.
                    Select Case gDEEPrefDetermin
                        Case ""
                            er = JoinViewListLeftIntStr(dv, "OBSE_DETM_ID", lPeopleID, "detmline", lVal)
                        Case "OBS"
                            er = JoinViewListLeftIntStr(dv, "OBSE_OBSV_ID", lPeopleID, "detmline", lVal)
                        Case "PSDETM"
                            er = JoinViewListLeftIntStr(dv, "DTMIID", lPeopleID, "detmline", lVal)
                    End Select

                    For p = 0 To dv.Count - 1

                        strList = SnN(dv(p)("detmline"))

                        ' Unlike the observer branch, a blank joined line is skipped before
                        ' splitting.
                        If Trim(strList) <> "" Then
                            vListID = Split(strList, "§")
                            If vListID.Length = 4 Then
                                If blName Then dv(p)(valName) = vListID(1)

                                If blCode Then dv(p)(valCode) = vListID(2)

                                If bStatut Then dv(p)(valStatut) = vListID(3)
                            End If
                        End If
                    Next
                    filledcols = filledcols & "determinateurIdentite,determinateurMail,determinateurNomOrganisme,"

                Case "dEEDateDerniereModification"

                    Dim zDateDernMod As Date
                    For p = 0 To dv.Count - 1
                        ' The last-modification stamp is written as text in 'yyyy-MM-dd HH:mm:ss'
                        ' form from whatever DnN returns for the row.
                        zDateDernMod = DnN(dv(p)("OBSE_LMOD_DATH"))
                        strList = zDateDernMod.ToString("yyyy-MM-dd HH:mm:ss")
                        dv(p).Item(htDEEUsedName(colName)) = strList
                    Next

                    filledcols = filledcols & colName & ","

                Case "dEEDateTransformation"
                    ' Now is read once before the loop so every row carries the same
                    ' transformation time.
                    strList = Now.ToString("yyyy-MM-dd HH:mm:ss")
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = strList
                    Next

                    filledcols = filledcols & colName & ","

                Case "dEEFloutage"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = "NON"
                    Next
                    filledcols = filledcols & colName & ","

                Case "diffusionNiveauPrecision"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = "5"
                    Next
                    filledcols = filledcols & colName & ","

                Case "dSPublique"

                    ' gDEEdsPubPr is a comma list of confidentiality ids; items are trimmed and
                    ' blanks dropped, so ' 12, ,15' becomes '12,15' once LastCharOff removes the
                    ' trailing comma.
                    Dim sLDSPr() As String = Split(gDEEdsPubPr, ",")
                    strList = ""

                    For p = 0 To sLDSPr.Length - 1
                        If Trim(sLDSPr(p)) <> "" Then strList = strList & Trim(sLDSPr(p)) & ","
                    Next
                    If strList <> "" Then strList = LastCharOff(strList)

                    For p = 0 To dv.Count - 1
                        strVal = SnN(dv(p)("OBSE_CONFID_CHOI_ID"))
                        strNat = "Pu"
                        ' A row whose OBSE_CONFID_CHOI_ID is in that list is private 'Pr', any
                        ' other is public 'Pu'. This branch writes to colName itself rather than
                        ' the name from htDEEUsedName.
                        If IsAmong(strVal, strList) Then
                            strNat = "Pr"
                        End If
                        dv(p).Item(colName) = strNat
                    Next
                    filledcols = filledcols & colName & ","


                Case "idOrigine"
                    strVal = baseID
                    ' An empty baseID still produces ids, built on a warning text in place of the
                    ' base.
                    If baseID = "" Then
                        strVal = "[ID base à créer d'urgence !]"
                    End If
                    ' The result reads "Zentadex-<baseID>-<OBSE_ID>", for example "Zentadex-ABC-42"
                    ' for base ABC and observation 42.
                    strVal = "Zentadex-" & strVal
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = strVal & "-" & LnN(dv(p)("OBSE_ID")).ToString
                    Next
                    filledcols = filledcols & colName & ","

                Case "idSINPOccTax"

                    ' When baseID is blank nothing is written and colName is not added to
                    ' filledcols.
                    If Trim(baseID) <> "" Then
                        For p = 0 To dv.Count - 1
                            vID = SnN(dv(p)("OBSE_UUID"))
                            If vID <> "" Then
                                ' A stored UUID is kept minus one leading '/'; otherwise
                                ' NewNamespaceUuid derives one from gGuidSeed and the same
                                ' 'Zentadex-<baseID>-<OBSE_ID>' text used for idOrigine, with 5 as
                                ' its last argument.
                                If Mid(vID, 1, 1) = "/" Then vID = FirstCharOff(vID)
                                dv(p).Item(htDEEUsedName(colName)) = vID
                            Else
                                strID = "Zentadex-" & baseID & "-" & LnN(dv(p)("OBSE_ID")).ToString
                                strVal = NewNamespaceUuid(gGuidSeed, strID, 5).ToString ' specifique à la spid, car on n'a pas d'UUID à la source
                                dv(p).Item(htDEEUsedName(colName)) = strVal
                            End If
                        Next
                        filledcols = filledcols & colName & ","
                    End If

                Case "organismeGestionnaireDonnee", "orgTransformation"
                    'x modif erreur 8 septembre --> on exporte des colonnes complètes
                    strVal = CStr(htDEEUsedName("organismeGestionnaireDonnee"))
                    strNat = CStr(htDEEUsedName("orgTransformation"))
                    strList = ""
                    ' gDEEGestDonnees is read as a numeric SRCE_ID whose source name fills both
                    ' organisation columns on every row; when the setting is empty or the lookup
                    ' returns nothing, neither column is written though both names are still
                    ' recorded.
                    If gDEEGestDonnees <> "" Then
                        strList = ActionScalar(dbMain, "SELECT SRCE_NOM FROM OBVEVIO_SRCE", "SRCE_ID = " & CLng(Val(gDEEGestDonnees)), True)
                    End If

                    If strList <> "" Then
                        For p = 0 To dv.Count - 1
                            If IsAmong(strVal, allSeq) Then
                                dv(p)(strVal) = strList
                            End If
                            If IsAmong(strNat, allSeq) Then
                                dv(p)(strNat) = strList
                            End If
                        Next
                    End If

                    filledcols = filledcols & "organismeGestionnaireDonnee,orgTransformation,"

                Case "statutSource"
                    For p = 0 To dv.Count - 1
                        strList = "Te"
                        strID = Trim(SnN(dv(p)("OBSVREFERENCE")))
                        ' A non-blank OBSVREFERENCE marks the source as 'Li', otherwise 'Te'.
                        If strID <> "" Then strList = "Li"
                        dv(p).Item(htDEEUsedName(colName)) = strList
                    Next
                    filledcols = filledcols & colName & ","

                Case "versionTAXREF"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = gTAXREFVersion
                    Next
                    filledcols = filledcols & colName & ","

                Case "id_source"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = gIdSource
                    Next
                    filledcols = filledcols & colName & ","

                Case "id_dataset"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = gIdDataSet
                    Next
                    filledcols = filledcols & colName & ","

                Case "commentaire"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = SnN(dv(p)("OBSE_COMMENT"))
                    Next
                    filledcols = filledcols & colName & ","

                Case "referenceBiblio"
                    For p = 0 To dv.Count - 1
                        strList = Trim(SnN(dv(p)("SRCE_REFERENCE")))
                        If strList <> "" Then
                            ' The reference is written only when SRCE_REFERENCE is non-blank,
                            ' prefixed by SRCE_COMPNOM_C and a space; rows without one keep their
                            ' current value.
                            dv(p).Item(htDEEUsedName(colName)) = Trim(SnN(dv(p)("SRCE_COMPNOM_C")) & " " & strList)
                        End If
                    Next
                    filledcols = filledcols & colName & ","

                Case "nomCite"
                    For p = 0 To dv.Count - 1
                        ' nomCite and cdNom write straight into the column named by colName, not
                        ' through htDEEUsedName.
                        dv(p)(colName) = SnN(dv(p)("TAXO_LATIN_C"))
                    Next
                    filledcols = filledcols & colName & ","

                Case "cdNom"
                    For p = 0 To dv.Count - 1
                        dv(p)(colName) = SnN(dv(p)("TAXO_MNHN_ID"))
                    Next
                    filledcols = filledcols & colName & ","

                Case "cdRef"
                    'toutes les lignes sont rafraichies car on n'a pas de source spécifique.

                    Dim reader As New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
                    ' VertAllTaxo.txt is read in records of twelve lines; the eighth line of each
                    ' record is kept as an integer and the other lines are skipped.
                    Dim strIntDictKey As New List(Of Integer)
                    vID = ""
                    While reader.Peek() > -1
                        For i As Integer = 1 To 8
                            vID = reader.ReadLine()
                        Next
                        strIntDictKey.Add(Val(vID))
                        For i As Integer = 1 To 4
                            vID = reader.ReadLine()
                        Next
                    End While
                    reader.Close()

                    ' The join is given TAXO_SYNONYM_ID with lAllTaxoId and the kept values as
                    ' parallel lists, so record i of the file must correspond to entry i of
                    ' lAllTaxoId.
                    er = JoinViewListLeftIntInt(dv, "TAXO_SYNONYM_ID", lAllTaxoId, colName, strIntDictKey)

                    For p = 0 To dv.Count - 1
                        'Traduction Code MNHN vers Synonyme
                        vID = SnN(dv(p)("cdRef"))
                        ' Rows left without a cdRef after the join fall back to their own
                        ' TAXO_MNHN_ID.
                        If vID = "" Then
                            dv(p)("cdRef") = SnN(dv(p)("TAXO_MNHN_ID"))
                        End If
                    Next

                    filledcols = filledcols & colName & ","

                Case "obsTechnique", "occComportement", "occEtatBiologique", "occNaturalite", "occSexe", "occStadeDeVie", "occStatutBiologique"
                    ' Only the column for the requested code receives '[futur]', yet all seven
                    ' names of the group are recorded in filledcols.
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = "[futur]"
                    Next
                    filledcols = filledcols & "obsTechnique,occComportement,occEtatBiologique,occNaturalite,occSexe,occStadeDeVie,occStatutBiologique,"

                Case "sensiDateAttribution", "sensiNiveau", "sensiReferentiel", "sensiVersionReferentiel"
                    For p = 0 To dv.Count - 1
                        dv(p).Item(htDEEUsedName(colName)) = "[futur]"
                    Next
                    filledcols = filledcols & "sensiDateAttribution,sensiNiveau,sensiReferentiel,sensiVersionReferentiel,"

            End Select

        Catch ex As Exception
            ' Any exception ends the whole call; rows already processed keep what was written
            ' before the failure, the returned message is the only error signal, and debug mode
            ' appends the stack trace to it.
            exMsg = ErrExplain("ModLib DEEFillCol", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            DEEFillCol = "Erreur dans ChoiList : " & exMsg
        End Try

    End Function

End Module
