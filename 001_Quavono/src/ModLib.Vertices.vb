' Converts the in-memory vertex chain gVertexChain into other forms: a database record, coordinate
' arrays with their bounding box, a GML file handed to a format converter, and WKT text. It also
' builds a new chain from commune boundary points near the current position. A chain is a
' §-separated text whose first item is a header such as LATLON. Each following item is a type
' code, a comma, then points written as "x y" and separated by commas. VertexToSITE,
' VertexLatlonMinMax and MultiVertexToSIG read gVertexChain directly, so it must be filled before
' they are called.
Imports System.IO
Imports System.Xml
Imports System.Text

Partial Module ModLib


    ''' <summary>
    ''' Picks a point-coordinate GML tag from an open ("0") or close ("1") code joined to a "V2" or
    ''' "V3" version code, so "1V3" gives the closing pos tag. Any other combination has no Case and
    ''' leaves the result as Nothing.
    ''' </summary>
    Public Function CoordPointTag(ByRef sOrder As String, ByRef sVersSIG As String) As String
        Select Case sOrder & sVersSIG
            Case "0V2"
                CoordPointTag = "<gml:coordinates>"
            Case "1V2"
                CoordPointTag = "</gml:coordinates>"
            Case "0V3"
                CoordPointTag = "<gml:pos>"
            Case "1V3"
                CoordPointTag = "</gml:pos>"
        End Select
    End Function

    ''' <summary>
    ''' Returns only the tail of a boundary element name, identical for open and close codes; the
    ''' text in front of it is not produced here. Unlisted combinations return Nothing.
    ''' </summary>
    Public Function OutInTag(ByRef sOrder As String, ByRef sVersSIG As String) As String
        Select Case sOrder & sVersSIG
            Case "0V2"
                OutInTag = "erBoundaryIs>"
            Case "1V2"
                OutInTag = "erBoundaryIs>"
            Case "0V3"
                OutInTag = "terior>"
            Case "1V3"
                OutInTag = "terior>"
        End Select
    End Function

    ''' <summary>
    ''' For V2 this matches CoordPointTag, while V3 switches from pos to posList. Unlisted
    ''' combinations return Nothing.
    ''' </summary>
    Public Function CoordListTag(ByRef sOrder As String, ByRef sVersSIG As String) As String
        Select Case sOrder & sVersSIG
            Case "0V2"
                CoordListTag = "<gml:coordinates>"
            Case "1V2"
                CoordListTag = "</gml:coordinates>"
            Case "0V3"
                CoordListTag = "<gml:posList"
            Case "1V3"
                CoordListTag = "</gml:posList>"
        End Select
    End Function

    ''' <summary>
    ''' Saves gVertexChain and the values derived from it into the RNF_SITE row whose SITE_ID is
    ''' theID. vMsg carries back the outcome: "ERREUR" when no chain is in memory, a confirmation
    ''' when ActionUpdate returns an empty string, otherwise ActionUpdate's own text.
    ''' </summary>
    Public Sub VertexToSITE(ByRef theID As Integer, ByRef vc1 As String, ByRef vc2 As String, ByRef lineColor As Integer, ByRef lineThickness As Double, ByRef sLong As Double, ByRef sAire As Double, ByRef vMsg As String)
        Dim iColor, iWidth, iTypeChoi As Integer
        Dim theMultiLine As String
        Dim cFields, cValues, r1 As String

        ' A zero colour or thickness falls back to the global defaults. The Double thickness is
        ' rounded to an Integer, so 0.4 becomes 0 and also takes the default.
        iColor = lineColor
        If iColor = 0 Then iColor = gLineColor
        iWidth = lineThickness
        If iWidth = 0 Then iWidth = gLineThickness

        Try
            r1 = ""
            If Trim(gVertexChain) = "" Then
                MsgBox("Il semble que vous ayez omis de mettre la ligne en mémoire (consulter l'aide) - Opération annulée ...", MsgBoxStyle.Exclamation, "LIGNE NON PLACEE EN MEMOIRE")
                vMsg = "ERREUR"
                Exit Sub
            End If

            ' vc1, vc2, sLong, sAire and iTypeChoi are passed in here and then written out below.
            ' iTypeChoi starts at 0 in this method.
            theMultiLine = CentroidLenAreaLLWire(gVertexChain, vc1, vc2, sLong, sAire, iTypeChoi)

            cFields = "SITE_TYPE_CHOI_ID,SITE_COULEUR,SITE_EPAISSEUR,SITE_POLY,SITE_LONG_C,SITE_AIRE_C,SITE_LAT,SITE_LON"
            ' The values follow the same order as the eight field names above. Format with "#"
            ' rounds the length to a whole number, and a zero length formats to an empty string.
            cValues = iTypeChoi.ToString & aFF(iColor.ToString) & aFF(iWidth.ToString) & aFF(VON(gVertexChain, "M")) & aFF(VON(Format(sLong, "#"), "S")) & aFF(VON(Format(sAire, "0.0000"), "S")) & aFF(SON(vc1)) & aFF(SON(vc2))
            theMultiLine = ActionUpdate(dbMain, "RNF_SITE", "SITE_ID", theID.ToString, cFields, cValues, "", r1, True)
            If theMultiLine = "" Then
                vMsg = "La (multi-)ligne importée a été enregistrée ..."
            Else
                vMsg = theMultiLine
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib VertexToSITE", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans VertexToSITE : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    '#LATLON§L,43.61 6.97 43.62 6.97 43.62 6.99§L,43.61 6.95 43.62 6.95§L,43.6 6.96 43.6 6.96 43.61 6.97§L,43.6 6.96 43.61 6.98§L,43.62 6.95 43.63 6.95 43.61 6.95§L,43.61 7.03 43.62 7.04 43.62 7.04 43.63 7.04§L,43.63 7.04 43.64 7.04 43.64 7.03 43.64 7.03
    Public Function VertexLatlonMinMax(ByRef nL As Integer, ByRef nVL() As Integer, ByRef vTypL() As String, ByRef ax() As Double, ByRef ay() As Double, ByRef latmin As Double, ByRef latmax As Double, ByRef lonmin As Double, ByRef lonmax As Double, Optional ByVal dLL As Double = 0.0) As String
        Dim aCoord() As String = {"", ""}
        Dim i, j, k, nTot As Integer
        Dim sFeat, sCoordChain As String
        Dim featList() As String
        Dim coordList() As String

        VertexLatlonMinMax = ""
        ' The extremes start at ±1e8 so the first point replaces them. With no points they stay
        ' there, apart from the dLL padding.
        lonmin = 100000000.0
        latmin = 100000000.0
        lonmax = -100000000.0
        latmax = -100000000.0

        If gVertexChain <> "" Then
            ' Item 0 is the header, so features are items 1 to nL, and k runs across all features
            ' to index the flat arrays.
            featList = Split(gVertexChain, "§")
            sCoordChain = featList(0)
            nL = featList.Length - 1
            k = 0
            nTot = 0

            For j = 1 To nL
                coordList = Split(featList(j), ",")
                nVL(j - 1) = coordList.Length - 1
                Dim m As Integer = nVL(j - 1)
                vTypL(j - 1) = coordList(0)
                nTot = nTot + nVL(j - 1)

                For i = 0 To m - 1
                    sFeat = coordList(i + 1)
                    aCoord = Split(sFeat, " ")
                    ' Val always reads a period as the decimal separator, whatever the culture.
                    ' The first number of a point is treated as longitude and the second as
                    ' latitude.
                    ax(k) = Val(aCoord(0))
                    ay(k) = Val(aCoord(1))
                    k = k + 1
                    If Val(aCoord(0)) < lonmin Then lonmin = Val(aCoord(0))
                    If Val(aCoord(1)) < latmin Then latmin = Val(aCoord(1))
                    If Val(aCoord(0)) > lonmax Then lonmax = Val(aCoord(0))
                    If Val(aCoord(1)) > latmax Then latmax = Val(aCoord(1))
                Next
            Next
            latmin = latmin - dLL
            latmax = latmax + dLL
            lonmin = lonmin - dLL
            lonmax = lonmax + dLL
        Else
            VertexLatlonMinMax = "$$$ERREUR$$$"
        End If
    End Function

    Public Function LocInfo() As String
        Dim skey As String
        Dim v As String

        skey = "YOUR_API_KEY"
        v = ""
        LocInfo = ""
        Try
        Catch ex As Exception
            LocInfo = ""
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Writes gVertexChain as a one-feature GML file next to sigPath, then converts it to the
    ''' format named by sigPath's extension. Only GML, SHP, GEOJSON and GPKG pass the check. The
    ''' result is "" when no chain is in memory, an unsupported-format text, the converter's
    ''' message, or an error text.
    ''' </summary>
    Public Function MultiVertexToSIG(ByVal sChain As String, ByVal sigPath As String) As String
        Dim sGeom, msg, extension, gmlFileName As String

        MultiVertexToSIG = ""
        Try
            If Trim(gVertexChain) = "" Then
                MsgBox("Il semble que vous ayez omis de mettre la ligne en mémoire (consulter l'aide) - Opération annulée ...", MsgBoxStyle.Exclamation, "LIGNE NON PLACEE EN MEMOIRE")
                Exit Function
            End If

            extension = UCase(FirstCharOff(Path.GetExtension(sigPath)))
            If Not IsAmong(extension, "GML§SHP§GEOJSON§GPKG") Then
                MultiVertexToSIG = "Format " & extension & " non supporté"
                Exit Function
            End If

            gmlFileName = PathRadical(sigPath) & ".GML"
            ' Both files are deleted first, so the StreamWriter opened in append mode starts from
            ' an empty file.
            If File.Exists(gmlFileName) Then File.Delete(gmlFileName)
            ' The file of the name given is replaced by the one written (see below).
            If File.Exists(sigPath) Then File.Delete(sigPath)

            Dim sw As StreamWriter = New StreamWriter(gmlFileName, True, utf8WithoutBom)

            'DEBUT DU PRODUIT AVEC L'ENTÊTE DU FICHIER

            sGeom = "<?xml version='1.0' encoding='utf-8' ?><FeatureCollection xmlns:xsi='http://www.w3.org/2001/XMLSchema-instance' xsi:schemaLocation='' xmlns:gml='http://www.opengis.net/gml'>"
            ' Single quotes are swapped for double quotes so the written XML header carries
            ' standard double-quoted attributes.
            sGeom = Replace(sGeom, "'", Chr(34))
            sGeom = sGeom + vbCrLf
            sw.Write(sGeom)

            sw.WriteLine("<gml:featureMember><data>")
            sGeom = PolyToGMLGeom(gVertexChain)
            sw.WriteLine("<geometryProperty>" & sGeom & "</geometryProperty>")
            sw.WriteLine("</data></gml:featureMember>")

            'TERMINAISON DU FICHIER

            sw.WriteLine("</FeatureCollection>")
            sw.Close()

            ' Conversion GML=>selon format choisi

            ' The converter names the file written with the upper-case extension: it takes the
            ' name given where the two differ.
            msg = GDALConvertSIGToSIG(gmlFileName, "GML", extension)
            MultiVertexToSIG = msg
            Dim sigWritten As String = PathRadical(sigPath) & "." & extension
            If File.Exists(sigWritten) And Not File.Exists(sigPath) Then File.Move(sigWritten, sigPath)

        Catch ex As Exception
            exMsg = ErrExplain("ModLib MultiVertexToSIG", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MultiVertexToSIG = "Erreur dans MultiVertexToSIG : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Turns a chain into WKT, choosing POLYGON or MULTIPOLYGON when the first feature is "O", and
    ''' LINESTRING or MULTILINESTRING when it is "L". Mixing line and polygon features is refused
    ''' with a message and returns "". A chain starting with any other code matches neither branch
    ''' and returns Nothing. On an exception the message text itself is returned in place of WKT.
    ''' </summary>
    Public Function WKTFromPoly(ByVal sPoly As String) As String
        Dim i, nL As Integer
        Dim sFeature, sL As String
        Dim afTyp() As String
        Dim afFeature() As String
        Dim afParts() As String
        Dim afPolyCoords() As String
        Dim afSep() As String
        Dim comp2 As String

        If Trim(sPoly) = "" Then
            WKTFromPoly = ""
            Exit Function
        End If

        Try
            afFeature = Split(sPoly, "§")
            nL = afFeature.Length - 1

            ReDim afTyp(nL)
            ReDim afPolyCoords(nL)
            ReDim afSep(nL)

            If sPoly Like "LATLON§O*" Then

                For i = 1 To nL
                    afParts = Split(afFeature(i), ",")
                    afTyp(i) = afParts(0)
                    If afTyp(i) = "L" Then
                        MsgBox("Mélange de lignes et de polygones interdit", MsgBoxStyle.Exclamation, "ERREUR")
                        WKTFromPoly = ""
                        Exit Function
                    End If

                    sFeature = afFeature(i)
                    ' Dropping the first two characters removes the type code and its comma,
                    ' leaving "x y,x y" text that is already valid WKT point syntax.
                    afPolyCoords(i) = Mid(sFeature, 3, Len(sFeature) - 2)
                Next i
                ' Every ring ends by default with ")),((", which starts a new polygon. When ring i
                ' is a hole ("H"), the separator before it becomes "),(" so it joins the previous
                ' ring's polygon. Example: O,a§H,b§O,c gives "a),(b)),((c" and then
                ' MULTIPOLYGON(((a),(b)),((c))). O,a§H,b gives POLYGON((a),(b)).
                If nL > 1 Then
                    For i = 1 To nL
                        afSep(i) = ")),(("
                        If afTyp(i) = "H" Then afSep(i - 1) = "),("
                    Next i
                End If

                WKTFromPoly = ""
                For i = 1 To nL
                    sL = afSep(i)
                    If i = nL Then sL = ""
                    WKTFromPoly = WKTFromPoly & afPolyCoords(i) & sL
                Next i

                If InStr(WKTFromPoly, ")),((") = 0 Then
                    comp2 = "POLYGON"
                    WKTFromPoly = comp2 & "((" & WKTFromPoly & "))"
                Else
                    comp2 = "MULTIPOLYGON"
                    WKTFromPoly = comp2 & "(((" & WKTFromPoly & ")))"
                End If

            End If

            If sPoly Like "LATLON§L*" Then

                For i = 1 To nL
                    afParts = Split(afFeature(i), ",")
                    afTyp(i) = afParts(0)
                    If afTyp(i) = "O" Then
                        MsgBox("Mélange de lignes et de polygones interdit", MsgBoxStyle.Exclamation, "ERREUR")
                        WKTFromPoly = ""
                        Exit Function
                    End If

                    sFeature = afFeature(i)
                    afPolyCoords(i) = Mid(sFeature, 3, Len(sFeature) - 2)
                    ' Every line is separated by "),(" so a single feature gives LINESTRING(a) and
                    ' two give MULTILINESTRING((a),(b)). A feature coded "H" is not refused here
                    ' and is written as a line.
                    afSep(i) = "),("
                Next i

                WKTFromPoly = ""
                For i = 1 To nL
                    sL = afSep(i)
                    If i = nL Then sL = ""
                    WKTFromPoly = WKTFromPoly & afPolyCoords(i) & sL
                Next i

                If InStr(WKTFromPoly, "),(") = 0 Then
                    comp2 = "LINESTRING"
                    WKTFromPoly = comp2 & "(" & WKTFromPoly & ")"
                Else
                    comp2 = "MULTILINESTRING"
                    WKTFromPoly = comp2 & "((" & WKTFromPoly & "))"
                End If

            End If

        Catch ex As Exception
            WKTFromPoly = ex.Message
            Exit Function
        End Try
    End Function

    '
    ' ################################
    ' ###                          ###
    ' ###  FONCTION COMMUNE        ###
    ' ################################
    '

    Public Function CommunesLimits() As String
        Dim coordA As String
        Dim stimer As New Stopwatch
        Dim c, curGeom, lonlats As String
        Dim latmin, lonmin As Double
        Dim olatmin, olatmax, olonmin, olonmax As Double
        Dim ppoly As String
        Dim R1, R2, Rlat, Rlon As Double
        Dim bInBox As Boolean

        Try
            coordA = ""
            curGeom = ""

            MouseWait()
            stimer.Start()

            c = ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, Rlat, Rlon, coordA)

            ' The box is centred on Rlat and Rlon after the ConvertLatLonCar call. The constants
            ' 110.54 and 111.32·cos(lat) are kilometres per degree of latitude and longitude, so
            ' gdNearest is taken as kilometres. Half of it, widened by 1.2, gives the half-sizes
            ' of the box. Example: gdNearest=10 at Rlat=45 gives R1≈0.0452 and R2≈0.0635, so the
            ' box spans about ±0.054° in latitude and ±0.076° in longitude.
            R1 = gdNearest / 2.0 / 110.54
            R2 = gdNearest / 2.0 / (111.32 * Math.Cos(Rlat * Math.PI / 180.0))

            olatmin = Rlat - 1.2 * R1
            olatmax = Rlat + 1.2 * R1
            olonmin = Rlon - 1.2 * R2
            olonmax = Rlon + 1.2 * R2

            Dim sb As New System.Text.StringBuilder
            Dim sbp As New System.Text.StringBuilder
            Dim sbf As New System.Text.StringBuilder

            Dim sr As New StreamReader(BackSlashed(gSigFolder) & "communes_limitsComma.txt", System.Text.Encoding.UTF8)
            sbp.Append("LATLON")
            While sr.Peek() > -1
                Dim line1 As String = sr.ReadLine()
                Dim line2 As String = sr.ReadLine()

                ' CDbl parses with the current culture, while the appended text has any comma
                ' turned into a period. That keeps commas free to separate points in the chain.
                lonmin = CDbl(line1)
                latmin = CDbl(line2)

                bInBox = True
                If latmin < olatmin Then
                    bInBox = False
                ElseIf latmin > olatmax Then
                    bInBox = False
                ElseIf lonmin < olonmin Then
                    bInBox = False
                ElseIf lonmin > olonmax Then
                    bInBox = False
                End If

                If bInBox Then
                    sbf.Append(Replace(line1 & " " & line2, ",", ".") & ",")
                Else
                    ' A point outside the box closes the current run. Its trailing comma is
                    ' trimmed, and it is emitted as its own "L" feature, so a boundary leaving and
                    ' re-entering the box yields separate lines.
                    lonlats = sbf.ToString()
                    If lonlats <> "" Then
                        lonlats = Mid(lonlats, 1, Len(lonlats) - 1)
                        sbp.Append("§")
                        sbp.Append("L")
                        sbp.Append(",")
                        sbp.Append(lonlats)
                        sbf.Clear()
                    End If
                End If

            End While
            ' The run still open when the file ends is flushed the same way.
            lonlats = sbf.ToString()
            If lonlats <> "" Then
                lonlats = Mid(lonlats, 1, Len(lonlats) - 1)
                sbp.Append("§")
                sbp.Append("L")
                sbp.Append(",")
                sbp.Append(lonlats)
                sbf.Clear()
            End If
            sr.Close()
            ppoly = sbp.ToString()
            ' Only "LATLON" with no feature means nothing was found, and the function then returns
            ' an empty string.
            If Not (ppoly = "" Or ppoly = "LATLON") Then
                sb.Append("#ML§§-65536§2§§" & ppoly)
            End If

            CommunesLimits = sb.ToString()
            Clipboard_SetText(curGeom & "---" & CommunesLimits)
            stimer.Stop()
            MessageBox.Show(stimer.Elapsed.TotalMilliseconds.ToString)

            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CommunesLimits", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            CommunesLimits = "Erreur dans CommunesLimits : " & exMsg
            MouseBack()
            Exit Function
        End Try
    End Function

End Module
