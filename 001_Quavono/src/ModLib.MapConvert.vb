Imports System.Data.OleDb
Imports EO.WebBrowser.DOM
Imports System.Runtime.InteropServices
Imports EO.Base
Imports System.IO
Imports System.Threading
Imports System.Text
Imports LidorSystems.IntegralUI
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Module ModLib

    Public Function MapConvert(ByRef sGrid As String, ByRef sZone As String, ByRef xGrid As Double, ByRef yGrid As Double, ByRef sDatum As String, FROMorTO As String, ByRef latDeg As Double, ByRef lonDeg As Double, ByRef sLLDatum As String) As String
        ' Purpose : Converts from and to LatLon from xGrid and yGrid
        ' Var     : FROMorTO
        '           "FROM": xGrid and yGrid and returns latDeg and lonDeg
        '           "TO": latDeg and lonDeg and returns xGrid and yGrid
        '
        ' sLLDatum set by caller (LL from calculator WGS84 et Gauss Datum)
        ' if unknown than WGS84 and it is filled

        Dim i As Integer
        Dim sCode As String
        Dim phrCmd As String, phrRep As String, sScript As String
        Dim ftDest As ConversApi.Location, fromLocation As ConversApi.Location    ' returned and original Location
        Dim callProcess As Process = New Process()
        Dim appMapInfo As ConversApi.Conversion

        Try

            appMapInfo = New ConversApi.Conversion

            ' An empty return means success. Any other text is an error message for the caller.
            MapConvert = ""
            appMapInfo.ReadXml(appUserFolder & "Convers.xml", False)

            sCode = ""

            If sLLDatum = "" Then
                sLLDatum = "WGS84"
            End If

            Select Case sGrid

                Case "LIF"
                    sCode = "LT1"
                Case "LIIF"
                    sCode = "LT2"
                Case "LIIEF"
                    sCode = "LT2E"
                Case "LIIIF"
                    sCode = "LT3"
                Case "LIVF"
                    sCode = "LT4"
                Case "L93F"
                    sCode = "LT93"
                Case "UTM"
                    If sDatum = "WGS84" Or sDatum = "" Then
                        sCode = "UTM.WGS84"
                    Else
                        sCode = "UTM.ED50"
                    End If
                Case "UTMED50"
                    sCode = "UTM.ED50"
                Case "MGRS"
                    sCode = "MGRS"
                Case "G2972"
                    sCode = "EPSG2972"
                Case "A4559"
                    sCode = "EPSG4559"
                Case "R2975"
                    sCode = "EPSG2975"
                Case "LATLON"
                    sCode = "LATLON"
                Case "L72B"
                    sCode = "GDAL31370"
            End Select

            If sCode = "" Then
                MapConvert = "ERREUR Code Convers manquant !"
                Exit Function
            End If

            ' Lat/lon needs no engine: values are copied across and an empty result means success.
            ' ReadXml has already run by this point.
            If sCode = "LATLON" Then  ' this is to be avoid by caller, anyway
                Select Case FROMorTO
                    Case "TO"
                        latDeg = xGrid
                        lonDeg = yGrid
                    Case "FROM"
                        xGrid = latDeg
                        yGrid = lonDeg
                        sZone = ""
                        sDatum = "WGS84"
                End Select
                Exit Function
            End If

            If sCode Like "GDAL*" Then
                Dim pathEPSG As String, pathGrid As String, file1 As StreamWriter, strGridEPSG As String
                Dim str As String
                ' This strips the "GDAL" prefix. Example: "GDAL31370" gives "31370".
                strGridEPSG = Mid(sCode, 5, Len(sCode) - 4)
                pathEPSG = BackSlashed(appUserFolder) & "temp$pairs_in.txt"
                file1 = New StreamWriter(pathEPSG, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                pathGrid = BackSlashed(appUserFolder) & "temp$pairs_out.txt"
                Select Case FROMorTO
                    Case "TO"
                        ' Grid values are scaled by 1000 on the way out and divided by 1000 on the
                        ' way back. Example: 150.5 is written as 150500.000.
                        str = EnsureDot(Format(xGrid * 1000, "#.000")) & " " & EnsureDot(Format(yGrid * 1000, "#.000"))
                        file1.WriteLine(str)
                        file1.Close()
                        str = GDALConvertCoorPairs(strGridEPSG, gGridEPSG(0))
                        Dim file2r As StreamReader = New StreamReader(pathGrid, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        str = file2r.ReadLine()
                        ' pathEPSG and pathGrid are reused here to hold the first two values of
                        ' the reply line. The first value goes to longitude, the second to
                        ' latitude.
                        First2of3(str, pathEPSG, pathGrid)

                        lonDeg = Val(pathEPSG)
                        latDeg = Val(pathGrid)

                        file2r.Close()

                    Case "FROM"
                        ' The pair is written longitude first, then latitude.
                        str = EnsureDot(Format(lonDeg, "#.0000000000")) & " " & EnsureDot(Format(latDeg, "#.0000000000"))
                        file1.WriteLine(str)
                        file1.Close()
                        str = GDALConvertCoorPairs(gGridEPSG(0), strGridEPSG)
                        Dim file2r As StreamReader = New StreamReader(pathGrid, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        str = file2r.ReadLine()
                        First2of3(str, pathEPSG, pathGrid)

                        xGrid = Val(pathEPSG) / 1000
                        yGrid = Val(pathGrid) / 1000
                        file2r.Close()
                        sZone = ""
                        ' If sGrid is absent from gGrid, IndexOf gives -1, gGridDatum(-1) throws,
                        ' and the error string is returned.
                        i = Array.IndexOf(gGrid, sGrid)
                        sDatum = gGridDatum(i)

                End Select

                Exit Function
            End If

            If sCode <> "MGRS" Then
                Select Case FROMorTO

                    ' "TO" reads xGrid/yGrid and fills latDeg/lonDeg. "FROM" does the reverse.
                    Case "TO"
                        If Mid(sCode, 1, 3) = "UTM" Then
                            ' The UTM zone number is the leading one or two digits of sZone, so "31T"
                            ' gives 31 and "5T" gives 5. A non-numeric prefix makes CInt throw.
                            phrCmd = Mid(sZone, 1, 2)
                            If Len(phrCmd) = 2 AndAlso Not Char.IsDigit(phrCmd, 1) Then phrCmd = Mid(phrCmd, 1, 1)
                            fromLocation = New ConversApi.Location(xGrid, yGrid, CInt(phrCmd), "\"c, sCode, ConversApi.Units.Grad)
                        Else
                            fromLocation = New ConversApi.Location(xGrid, yGrid, sCode, ConversApi.Units.Grad)
                        End If
                        ftDest = New ConversApi.Location(0, 0, "WGS84", ConversApi.Units.Second, ConversApi.Meridians.Greenwich)
                        appMapInfo.Convert(fromLocation, ftDest, "")
                        lonDeg = ftDest.XLon
                        latDeg = ftDest.YLat

                    Case "FROM"
                        fromLocation = New ConversApi.Location(lonDeg, latDeg, "WGS84", ConversApi.Units.Second, ConversApi.Meridians.Greenwich)
                        If Mid(sCode, 1, 3) = "UTM" Then
                            ftDest = New ConversApi.Location(0, 0, 0, "\"c, sCode, ConversApi.Units.Grad)
                        Else
                            ftDest = New ConversApi.Location(xGrid, yGrid, sCode, ConversApi.Units.Grad)
                        End If

                        appMapInfo.Convert(fromLocation, ftDest, "")

                        xGrid = ftDest.XLon
                        yGrid = ftDest.YLat
                        sZone = CStr(ftDest.Zone) & CStr(ftDest.Designator)
                        If Mid(sCode, 1, 3) = "UTM" Then
                            sZone = CStr(ftDest.Zone) & CStr(ftDest.Designator)
                        Else
                            sZone = ""
                        End If
                        i = Array.IndexOf(gGrid, sGrid)
                        sDatum = gGridDatum(i)

                End Select

            Else
                Select Case FROMorTO
                    Case "TO"
                        callProcess.StartInfo.FileName = "cmd.exe"
                        ' Easting and northing are padded to five digits and appended to the zone,
                        ' so values of 100000 or more break the fixed layout.
                        phrCmd = sZone & Format(xGrid, "00000") & Format(yGrid, "00000")
                        My.Computer.FileSystem.WriteAllText(appUserFolder & "temp$649227.txt", phrCmd, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        phrCmd = """" & appUserFolder & "temp$649227.txt"" --output-file """ & appUserFolder & "temp$649228.txt"""
                        callProcess.StartInfo.Arguments = "/c C:\Zentadex2Core\app\Geoconvert.exe -g --input-file " & phrCmd
                        callProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        File.Delete(appUserFolder & "temp$649228.txt")
                        callProcess.Start()
                        ' The tool is waited on before its output file is read, after a further
                        ' 500 ms pause.
                        callProcess.WaitForExit()
                        Thread.Sleep(500)
                        phrRep = File.ReadAllText(appUserFolder & "temp$649228.txt", System.Text.Encoding.GetEncoding("iso-8859-1")) ' latdeg, londeg
                        phrRep = Replace(phrRep, "  ", " ")
                        ' The reply is expected as latitude, a space, then longitude. With no
                        ' space, i is 0 and Mid receives length -1, which throws.
                        i = InStr(phrRep, " ")
                        latDeg = Val(Mid(phrRep, 1, i - 1))
                        lonDeg = Val(Mid(phrRep, i + 1, Len(phrRep) - i))
                    Case "FROM"
                        callProcess.StartInfo.FileName = "cmd.exe"
                        ' ToString follows the current culture, which may use a comma. The tool
                        ' input needs a dot.
                        phrCmd = Replace(latDeg.ToString & " " & lonDeg.ToString, ",", ".")
                        My.Computer.FileSystem.WriteAllText(BackSlashed(appUserFolder) & "temp$649227.txt", phrCmd, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        phrCmd = """" & BackSlashed(appUserFolder) & "temp$649227.txt"" --output-file """ & BackSlashed(appUserFolder) & "temp$649228.txt"""
                        callProcess.StartInfo.Arguments = "/c C:\Zentadex2Core\app\Geoconvert.exe -m --input-file " & phrCmd
                        callProcess.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        File.Delete(BackSlashed(appUserFolder) & "temp$649228.txt")
                        callProcess.Start()
                        callProcess.WaitForExit()
                        Thread.Sleep(500)
                        phrRep = File.ReadAllText(BackSlashed(appUserFolder) & "temp$649228.txt", System.Text.Encoding.GetEncoding("iso-8859-1")) ' mgrs corr
                        ' The reply is parsed at fixed positions: a 5-character zone, then 5
                        ' digits of easting and 5 of northing.
                        sZone = Mid(phrRep, 1, 5)
                        xGrid = Val(Mid(phrRep, 6, 5))
                        yGrid = Val(Mid(phrRep, 11, 5))
                        sDatum = "WGS84"
                End Select
            End If

        Catch ex As Exception
            ' Kill throws if the process never started or has already exited, so that error is
            ' swallowed and the conversion error is reported instead.
            If Not callProcess Is Nothing Then
                Try
                    callProcess.Kill()
                Catch
                End Try
            End If
            exMsg = ErrExplain("ModLib MapConvert", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MapConvert = "Erreur dans MapConvert : " & exMsg
        Finally
            callProcess.Dispose()
        End Try

    End Function

    Public Function ConvertLatLonCar(sShowGrid As String, sLat As String, sLon As String, sCar As String, ByRef aCoor As Double, ByRef bCoor As Double, ByRef coorText As String) As String
        ' par priorité CARRE > LATLON
        ' aCoor (LAT ou X) et bCoor (LON ou Y) référencés selon sShowGrid,
        '   pris dans sLat, Lon ou décodé de sCar (avec le cas échéant, zone prise dans sCar, ou dans sLat sLon)
        ' coor text avec référence : si LATLON en DD MMSS, sinon sans

        Dim sgridFrom As String = "", sdatumFrom As String = "", sDatumSent As String = "", x As Double, y As Double, sr As String, pattern As String
        Dim sdatumTo As String = "", sDatumOut As String = ""
        Dim x1 As Double, y1 As Double, x2 As Double, y2 As Double, sr1 As String
        Dim s00 As String = "0.00000"
        Dim sZone As String = ""

        ConvertLatLonCar = ""
        aCoor = 0
        bCoor = 0

        sZone = ""

        ' MGRS coordinates are shown without decimals. Other grids use 5 decimals, so 123.456789
        ' becomes "123.45679".
        If sShowGrid = "MGRS" Then s00 = "0" ' no decimal

        ' retourne aCoor = Lat; bCoord = Lon, si Lat Lon valides, ou sinon calcule
        ' retourne un slatLon en dec degre 7 chiffres

        sr = ""

        Try

            ' With all three inputs blank, the function returns "" with both coordinates at 0 and
            ' coorText unchanged.
            If Trim(sLat & sLon & sCar) = "" Then Exit Function

            ' For LATLON output, the lat/lon fields take priority over sCar. For any other grid,
            ' sCar takes priority.
            If sShowGrid = "LATLON" Then
                ' show grid only (also lat lon if empty)
                If Trim(sLat & sLon) <> "" Then
                    ' from  LAT LON if they are filled
                    aCoor = Val(Mid(sLat, 3, 255))
                    bCoor = Val(Mid(sLon, 3, 255))
                    coorText = "LATLON " & Mid(sLat, 3, 255) & " " & Mid(sLon, 3, 255) & " WGS84"
                Else
                    ' no lat lon, or Carré specifique
                    pattern = DecodeGrid(sCar, sgridFrom, sdatumFrom, x, y, sDatumSent)
                    If pattern = "" Then
                        ' if specified grid is the destination, then take it
                        If sgridFrom = sShowGrid Then
                            aCoor = x
                            bCoor = y
                            coorText = ("LATLON " & Format(x, "0.0000000") & " " & Format(y, "0.0000000") & " WGS84")
                        Else
                            ' else, compute it
                            sr = MapConvert(sgridFrom, sdatumFrom, x, y, sDatumSent, "TO", x1, y1, sZone)
                            If sr = "" Then
                                aCoor = x1
                                bCoor = y1
                                coorText = ("LATLON " & Format(x1, "0.0000000000") & " " & Format(y1, "0.0000000000") & " WGS84")
                            Else
                                ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & sr
                                Exit Function
                            End If

                        End If
                    Else
                        ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & pattern
                        Exit Function
                    End If
                End If

            Else

                If Trim(sCar) <> "" Then
                    ' ------ CAR filled
                    pattern = DecodeGrid(sCar, sgridFrom, sdatumFrom, x, y, sDatumSent)
                    If pattern = "" Then
                        ' requested grid is the file grid
                        If sgridFrom = sShowGrid Then
                            aCoor = x
                            bCoor = y
                            sZone = sdatumFrom & " "
                            If Trim(sdatumFrom) = "" Then sZone = ""
                            coorText = (sShowGrid & " " & sZone & Format(x, s00) & " " & Format(y, s00) & " " & sDatumSent)
                        Else
                            ' else convert to LATLON
                            sr = MapConvert(sgridFrom, sdatumFrom, x, y, sDatumSent, "TO", x1, y1, sZone)
                            If sr = "" Then
                                ' if remapping required
                                sr1 = MapConvert(sShowGrid, sdatumTo, x2, y2, sDatumOut, "FROM", x1, y1, "WGS84")
                                If sr1 = "" Then
                                    aCoor = x2
                                    bCoor = y2
                                    sZone = sdatumTo & " "
                                    If Trim(sdatumTo) = "" Then sZone = ""
                                    coorText = (sShowGrid & " " & sZone & Format(x2, s00) & " " & Format(y2, s00) & " " & sDatumOut)
                                Else
                                    ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & sr1
                                    Exit Function
                                End If

                            Else
                                ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & sr
                                Exit Function
                            End If

                        End If

                    Else
                        ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & pattern
                        Exit Function
                    End If

                Else
                    ' Car empty from LL
                    x1 = Val(Mid(sLat, 3, 255))
                    y1 = Val(Mid(sLon, 3, 255))
                    sr1 = MapConvert(sShowGrid, sdatumTo, x2, y2, sDatumOut, "FROM", x1, y1, "WGS84")
                    If sr1 = "" Then
                        aCoor = x2
                        bCoor = y2
                        sZone = sdatumTo & " "
                        If Trim(sdatumTo) = "" Then sZone = ""
                        coorText = (sShowGrid & " " & sZone & Format(x2, s00) & " " & Format(y2, s00) & " " & sDatumOut)
                    Else
                        ConvertLatLonCar = "ERREUR ConvertLatLonCar : " & sr1
                        Exit Function
                    End If
                End If

            End If

        Catch ex As Exception
            exMsg = ErrExplain("ModLib ConvertLatLonCar", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            ConvertLatLonCar = "Erreur dans ConvertLatLonCar : " & exMsg
        End Try

    End Function

    Public Function PointInside(ByRef ax As Double, ByRef ay As Double, ByRef nV As Integer, ByRef axV() As Double, ByRef ayV() As Double, ByRef ncrossdown As Integer, ByRef ncrossup As Integer) As Boolean
        ' False: P is outside the polygon; True: P inside the polygon
        ' ncross counts the crossing points to the various sides

        Dim i As Integer, ay0 As Double
        PointInside = False
        ncrossdown = 0
        ncrossup = 0
        ' Edges run from vertex i to i+1 over indexes 1 to nV, as the callers fill them. The closing
        ' edge counts only if the last vertex repeats the first.
        For i = 1 To nV - 1
            ' An edge counts when ax lies in the half-open range from its lower to its upper x, so a
            ' vertex at ax is counted once. Near-vertical edges, whose slope would blow up, are skipped.
            If (((axV(i) <= ax And ax < axV(i + 1)) Or (axV(i + 1) <= ax And ax < axV(i))) And Math.Abs(axV(i + 1) - axV(i)) > 0.000001) Then
                ' ax betweeen vertex i and i+1 but not vertical side
                ay0 = (ayV(i + 1) - ayV(i)) / (axV(i + 1) - axV(i)) * (ax - axV(i)) + ayV(i)
                If ay0 < ay Then ncrossdown = ncrossdown + 1 ' side is below ay
                If ay0 > ay Then ncrossup = ncrossup + 1
            End If
        Next i
        ' The point is inside when the crossings on either side are odd. Example: inside a square
        ' there is one edge below and one above. A point exactly on an edge (ay0 = ay) adds to
        ' neither count.
        If ncrossdown = 1 Or ncrossdown Mod 2 = 1 Or ncrossup = 1 Or ncrossup Mod 2 = 1 Then PointInside = True

    End Function
    ''' <summary>
    ''' This returns the exact Euclidean length sqrt(dx² + dy²).
    ''' </summary>
    Function ApproxDistance(ByVal dx As Double, ByVal dy As Double) As Double
        ApproxDistance = Math.Sqrt((dx * dx) + (dy * dy))
    End Function 'ApproxDistance

    Function ShortestDistToSegment(ByVal xM As Double, ByVal yM As Double, ByVal xB As Double, ByVal yB As Double, ByVal xE As Double, ByVal yE As Double) As Double

        ' ------------------------------------------------------------------
        'Purpose: Return the distance from the segment defined
        'by (xb,yb)->(xe,ye) to the point (xm,ym).

        Dim dx As Double
        Dim dy As Double
        Dim dxI As Double
        Dim dyI As Double
        Dim c1 As Double
        Dim c2 As Double
        Dim intBC As Double
        Dim intEC As Double
        Dim intEB As Double
        Dim svDist As Double = -999

        dx = xE - xB
        dy = yE - yB
        c1 = -dx * xB - dy * yB
        c2 = -dx * xE - dy * yE
        intEC = dx * yB - dy * xB
        intBC = dx * xM + dy * yM + c1
        dxI = dx * xM + dy * yM + c2
        dyI = dx * xB + dy * yB + c2
        intEB = dx * xE + dy * yE + c1

        ' intEB is |d|² and intBC is d·(M-B). A negative product means M projects before B, so the
        ' nearest point is B.
        If intBC * intEB < 0 Then
            svDist = ApproxDistance(xM - xB, yM - yB)
        Else
            ' dyI is -|d|² and dxI is d·(M-E). A negative product means M projects beyond E, so
            ' the nearest point is E.
            If (dxI * dyI < 0) Then
                svDist = ApproxDistance(xM - xE, yM - yE)
            Else
                ' This is the perpendicular distance, |cross(d, M-B)| / |d|. When B equals E both
                ' tests above are false and this is 0/0, which gives NaN.
                svDist = Math.Abs(dy * xM - dx * yM + intEC) / ApproxDistance(dx, dy)
            End If
        End If
        ShortestDistToSegment = svDist

    End Function

    Function ShortestDistToPolygon(ByVal xM As Double, ByVal yM As Double, ByVal nV As Integer, ByVal axV() As Double, ByVal ayV() As Double) As Double
        ' cette seconde fonction retourne le plus court des plus courts
        ' distance parmi les segments limitant un polygone reprenent ses n-1 vertex

        Dim i As Integer
        Dim svD As Double, svCloseD As Double = 1.0E+09
        Dim svDist As Double = -999
        ' Vertices are read 1-based here, up to index nV, unlike PointInside. With nV below 2 the
        ' loop is skipped and 1E+09 is returned.
        For i = 1 To nV - 1
            svD = ShortestDistToSegment(xM, yM, axV(i), ayV(i), axV(i + 1), ayV(i + 1))
            ' A NaN distance from a zero-length segment compares false and is never taken.
            If svD < svCloseD Then svCloseD = svD
        Next
        svDist = svCloseD
        ShortestDistToPolygon = svDist
    End Function
    Public Sub DouglasPeuckerReduction(ByRef sChain As String, ByRef nlimit As Integer, ByRef newchain As String)
        ' -------------------------------------------------------------------------
        ' Reduces the number of XY vertex to a maximum of nLimit
        ' If below, stay unmodified
        ' If more, adjust the epsilon and call DP
        ' -------------------------------------------------------------------------
        Dim p As Integer, P1 As Integer, Pf As Integer, Pfmax As Integer, phase As Integer, iter As Integer
        Dim maxXY As Integer, maxDistance As Double, dx As Double, dy As Double, diagDist As Double, divider As Double
        Dim minDX As Double, minDY As Double, maxDX As Double, maxDY As Double
        Dim sWork As String, sNewSector As String, sPoint As String, s2(1) As String
        ' There is room for 1000 sectors and 10000 kept points per sector.
        Dim m(999) As Integer, sSector(999) As String, xV2(9999) As Double, yV2(9999) As Double
        Dim nXY As Integer
        ' 9999 vertex max

        newchain = ""
        minDX = 100000000
        minDY = 100000000
        maxDX = -100000000
        maxDY = -100000000

        ' Part 0 is a header kept as is. Each later part is a sector: a name, then comma-separated
        ' "x y" pairs.
        Dim sd() As String = Split(sChain, "§")
        sWork = sd(0)

        Pfmax = sd.Length - 1
        For Pf = 1 To Pfmax
            minDX = 100000000
            minDY = 100000000
            maxDX = -100000000
            maxDY = -100000000

            ' get an nsector sector
            Dim sv() As String = Split(sd(Pf), ",")
            m(Pf - 1) = sv.Length - 1

            P1 = m(Pf - 1)
            sSector(Pf - 1) = sv(0)

            nXY = 0
            ' gxV, gyV and gMrk are used 1-based from 1 to P1, and index 0 stays unused.
            ReDim gxV(P1)
            ReDim gyV(P1)
            ReDim gMrk(P1)

            For p = 1 To P1
                ' loop goes from 1 to the original nb of points
                sPoint = sv(p)
                s2 = Split(sPoint, " ")
                dx = Val(s2(0))
                dy = Val(s2(1))
                nXY = nXY + 1
                gxV(nXY) = dx
                gyV(nXY) = dy
                ' The min/max values are reset per sector, so the box spans this sector only.
                If dx < minDX Then minDX = dx
                If dy < minDY Then minDY = dy
                If dx > maxDX Then maxDX = dx
                If dy > maxDY Then maxDY = dy
            Next p

            ' Sectors with nlimit points or fewer are left unchanged.
            If P1 > nlimit Then
                ' then: sequential approach
                maxDistance = 0
                diagDist = 0
                For p = 2 To P1
                    ' maxXY is current gxV point farthest away from first chain point gxV(1)
                    diagDist = Math.Sqrt((gxV(p) - gxV(1)) * (gxV(p) - gxV(1)) + (gyV(p) - gyV(1)) * (gyV(p) - gyV(1)))
                    If diagDist > maxDistance Then
                        maxXY = p
                        maxDistance = diagDist
                    End If
                Next p

                divider = Math.Sqrt((maxDX - minDX) * (maxDY - minDY)) * 4000 / (P1 - 1)
                ' This reduces to sqrt(width*height) / ((P1-1) * nlimit). Example: a 1 x 1 box, P1
                ' = 101 and nlimit = 50 give 0.0002, and the first pass then uses 0.0002*1000/50 =
                ' 0.004.
                gEpsilon = divider / 4 / 1000 / nlimit
                phase = 1000
                iter = 1
                Do
                    ' On the first pass phase is 1000. After that it holds the number of points
                    ' kept by the previous pass, so epsilon grows by kept/nlimit each time.
                    ' Example: with epsilon 0.004, nlimit 50 and 80 points kept, the next epsilon
                    ' is 0.0064.
                    gEpsilon = (gEpsilon * phase) / nlimit
                    For p = 1 To P1 : gMrk(p) = 0 : Next p
                    ' A closed ring starts and ends on the same point, so a single pass from 1 to
                    ' P1 would measure against a zero-length base. Splitting at the point farthest
                    ' from point 1 gives two open chains instead.
                    DPIterative(1, maxXY)
                    DPIterative(maxXY, P1)
                    phase = 0
                    For p = 1 To P1
                        If gMrk(p) = 1 Then phase += 1
                    Next p
                    phase = phase
                    ' The loop stops once nlimit points or fewer are kept, or after 20 passes,
                    ' whichever comes first.
                    If phase <= nlimit Then
                        Exit Do
                    End If
                    iter = iter + 1
                Loop Until Not iter <= 20
                phase = 0
                For p = 1 To P1
                    If gMrk(p) = 1 Then
                        phase = phase + 1
                        xV2(phase) = gxV(p)
                        yV2(phase) = gyV(p)
                    End If
                Next p
                nXY = phase
                P1 = nXY
                sNewSector = sv(0)
                For p = 1 To P1
                    gxV(p) = xV2(p)
                    gyV(p) = yV2(p)
                    ' Val only reads "." as the decimal separator, so the written coordinates must
                    ' use a dot.
                    sNewSector = sNewSector & "," & EnsureDot(Format(xV2(p), "0.0000000000")) & " " & EnsureDot(Format(yV2(p), "0.0000000000"))
                Next p
                ' The first kept point is appended again when the last one differs, so the ring stays closed.
                If xV2(P1) <> xV2(1) Or yV2(P1) <> yV2(1) Then sNewSector = sNewSector & "," & EnsureDot(Format(xV2(1), "0.0000000000")) & " " & EnsureDot(Format(yV2(1), "0.0000000000"))
                sd(Pf) = sNewSector      ' n sector is now updated

            End If

        Next Pf
        ' newchain is to be returned. if a sector <3 were extracted, they are nevertheless returned
        For p = 0 To sd.Length - 1
            ' Each part is followed by "§", so the joined text ends with one extra separator.
            newchain = newchain & sd(p) & "§"
        Next p
        newchain = LastCharOff(newchain)

    End Sub
    Public Sub DPIterative(ByRef first As Integer, ByRef last As Integer)
        ' -------------------------------------------------------------------------
        ' Iterative Douglas-Peucker reduction of nb of points (finds indexes to be saved)
        ' -------------------------------------------------------------------------
        Dim maxdistance As Double, distance As Double, farthestpoint As Integer
        Dim p As Integer

        gMrk(first) = 1 ' first pair
        gMrk(last) = 1   '  final pair

        ' first and last are always marked. Only the points between them depend on the distance
        ' test.
        If last - first = 1 Then Exit Sub     ' Two immediate points: nothing to do

        maxdistance = 0.0#            ' look for the farthest vertex
        farthestpoint = 0
        For p = first + 1 To last - 1
            distance = PerpendicularDistance(gxV(p), gyV(p), gxV(first), gyV(first), gxV(last), gyV(last)) ' distance to segment
            If distance > maxdistance Then
                farthestpoint = p
                maxdistance = distance
            End If
        Next p
        ' A point at exactly gEpsilon still splits the range, and both halves are refined.
        If maxdistance >= gEpsilon Then
            DPIterative(first, farthestpoint)
            DPIterative(farthestpoint, last)
        End If

    End Sub
    Public Function PerpendicularDistance(ByVal ax As Double, ByVal ay As Double, ByVal a1x As Double, ByVal a1y As Double, ByVal a2x As Double, ByVal a2y As Double) As Double
        Dim m As Double, b As Double
        ' This is the distance to the infinite line through both points, not to the segment. When
        ' both x values match, only the horizontal offset is returned, even if the two points also
        ' share y.
        If a1x = a2x Then ' vertical segment or single point
            PerpendicularDistance = Math.Abs(ax - a1x)
            Exit Function
        End If
        m = (a2y - a1y) / (a2x - a1x)
        b = a1y - (m * a1x)
        PerpendicularDistance = Math.Abs((m * ax) - ay + b) / Math.Sqrt(m * m + 1.0)
    End Function


    Public Function ViewColumnContent(ByRef dv As DataView, ByRef vcol As String) As String
        ' if empty "", in integer "INTEGER", if in any character "STRING"
        Dim i As Integer, sc As String
        Dim stype As String = "", ttype As String = ""
        sc = ""
        For i = 0 To dv.Count - 1
            sc = Trim(SnN(dv(i)(vcol)))
            If sc <> "" Then
                ' also tests in case mixed types. Then "MIXED"
                If IsInteger(sc) Then stype = "INTEGER" Else stype = "STRING"
                ' Returns "MIXED" as soon as a non-empty value's type differs from the previous
                ' one.
                If ttype <> stype And ttype <> "" Then Return "MIXED"
                ttype = stype
            End If
        Next

        ' Returns "" when every value is blank. Otherwise it returns the single type seen.
        Return stype


    End Function


End Module
