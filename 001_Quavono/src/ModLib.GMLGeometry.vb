' Converts geometry between GML and a "§"-separated vertex-chain text, derives centroid, length
' and area from such a chain, picks a best-known WGS84 position for a record, and reads camera,
' date and GPS tags from an image through an external metadata tool. In the chain, a header such
' as "LATLON" is followed by parts that each start with a type letter (P, L, O or H) and carry
' comma-separated "lon lat" vertices. GMLGeomToPoly builds that chain from GML, and PolyToGMLGeom
' turns it back into GML. CentroidLenAreaLLWire writes centroid text with a two-character "XD"
' prefix, and EstimLatLon skips two leading characters when it reads coordinate fields. Each
' function catches its own exceptions and returns error text in place of its result.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text

Partial Module ModLib

    ''' <summary>
    ''' Runs the metadata tool from the user folder on one image and fills the ByRef outputs. It
    ''' returns "" on success, and also when the tool is missing, in which case the user only sees a
    ''' message. It returns error text when anything throws.
    ''' </summary>
    Public Function ExifToolReader(ByRef sPath As String, ByRef sCamera As String, ByRef sDate As String, ByRef sTime As String,
                               ByRef sLat As String, ByRef sLon As String, ByRef sAlt As String) As String
        'sLat, sLon et sAlt renvoient la valeur "" si GPS non disponible
        'si non plus sLat et sLon, alors c’est une erreur
        ExifToolReader = ""
        ' Declared outside the Try so that the Catch can still reach the process and kill it.
        Dim cmd As New Process
        Try
            Dim sPrg = BackSlashed(appUserFolder) & "exiftool.exe"
            ' All outputs are cleared first, so values from a previous image never survive an
            ' early exit or a missing tag.
            sCamera = ""
            sDate = ""
            sTime = ""
            sLat = ""
            sLon = ""
            sAlt = ""
            If Not File.Exists(sPrg) Then
                MDIMsg("Le lecteur de métadonnées est à télécharger sur le site de Zentadex !", "")
                Exit Function
            End If
            ' The tool's standard output is copied to this temp file and read back line by line.
            ' Any earlier copy is removed before it is written again.
            Dim sOut = BackSlashed(appUserFolder) & "temp$exif_out.txt"
            If File.Exists(sOut) Then TryToKill(sOut)
            cmd.StartInfo.FileName = sPrg
            ' -f prints every requested tag, using "-" when a tag is absent, so each tag yields a
            ' line in the requested order. -d sets the date as "day/month/year hour:min:sec",
            ' which splits into date and time at the space. -c "%+.7f" prints the position as
            ' signed decimal degrees, e.g. "+45.1234567, +5.1234567".
            Dim sKit As String = " -f -make -model -datetimeoriginal -d ""%d/%m/%Y %H:%M:%S"" -gpsposition -c ""%+.7f"" -gpsaltitude "
            ' The path is quoted so that a path containing spaces reaches the tool as one
            ' argument.
            Dim sPath2 = """" & sPath & """"
            cmd.StartInfo.Arguments = sPath2 & sKit
            ' Shell execution must be off for standard output to be redirected.
            cmd.StartInfo.UseShellExecute = False
            cmd.StartInfo.RedirectStandardOutput = True
            ' Latin-1 is used for the pipe, the temp file and the reader alike, so accented
            ' characters in make or model come back unchanged.
            cmd.StartInfo.StandardOutputEncoding = System.Text.Encoding.GetEncoding("iso-8859-1")
            cmd.StartInfo.CreateNoWindow = True
            cmd.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            cmd.Start()    'Start the process
            ' Output is read to the end before waiting, so a child that fills the pipe cannot
            ' stall the wait. The wait is capped at 60 seconds, and a timeout is not reported as
            ' an error.
            Dim sExifOut As String = cmd.StandardOutput.ReadToEnd()
            cmd.WaitForExit(60000)
            File.WriteAllText(sOut, sExifOut, System.Text.Encoding.GetEncoding("iso-8859-1"))
            Using rd As New StreamReader(sOut, System.Text.Encoding.GetEncoding("iso-8859-1"))
                Dim nbl As Integer
                ' Slots 0 to 4 receive make, model, date, position and altitude.
                Dim tbl(5) As String
                Dim sL As String
                Dim pos As Integer
                For nbl = 0 To 4
                    tbl(nbl) = ""
                Next
                nbl = 0
                ' Lines are matched to make, model, date, position and altitude purely by their order.
                ' Absent tags are printed as "-" and leave "".
                Do
                    sL = rd.ReadLine
                    ' When the tool prints fewer than five lines, ReadLine returns Nothing and the
                    ' remaining slots stay "", but nbl still advances so the loop always ends
                    ' after five reads.
                    If sL IsNot Nothing Then
                        ' Each line reads "Label : value". Only the text after the first colon is
                        ' kept, so the colons inside a time value stay intact.
                        pos = InStr(sL, ":")
                        tbl(nbl) = Trim(Mid(sL, (pos + 1), 255))
                        If tbl(nbl) = "-" Then tbl(nbl) = ""
                    End If
                    nbl = nbl + 1
                Loop While nbl <= 4
                ' Trim removes the joining space when either make or model is empty.
                sCamera = Trim(tbl(0) & " " & tbl(1))
                If tbl(2) <> "" Then
                    ' The date and time are separated at the space produced by the -d format.
                    Dim stbl() As String = Split(tbl(2), " ")
                    sDate = Trim(stbl(0))
                    sTime = Trim(stbl(1))
                End If
                If tbl(3) <> "" Then
                    ' The latitude comes before the comma and the longitude after it; signs are
                    ' kept.
                    Dim p() As String = Split(tbl(3), ",")
                    sLat = Trim(p(0))
                    sLon = Trim(p(1))
                End If
                If tbl(4) <> "" Then
                    ' The altitude is cut at the first "m", e.g. "123.4 m Above Sea Level" gives
                    ' "123.4".
                    Dim ar() As String = Split(tbl(4), "m")
                    sAlt = Trim(ar(0))
                End If
            End Using
        Catch ex As Exception
            Try
                ' Kill sits in its own Try because the process may never have started or may
                ' already have exited, and that failure must not replace the original error.
                cmd.Kill()
            Catch
            End Try
            exMsg = ErrExplain("ModLib ExifToolReader", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            ExifToolReader = "Erreur dans ExifToolReader : " & exMsg
        End Try
    End Function

    Public Sub EstimLatLon(ByRef blurringmode As String, ByRef estimcoor As String, ByRef obselat As String, ByRef obselon As String, ByRef obsecar As String,
                           ByRef sitelat As String, ByRef sitelon As String, ByRef sitecar As String, ByRef iesprot As Integer, ByRef icommune As Integer,
                           ByRef estimLat As Double, ByRef estimLon As Double, ByRef procloc As String)

        'blurringmode = "session" ou "definitif"
        'en session : 
        ' - priorité à l’observation en précision décroissante : coordonnées géréfencées, carré, ou lieu-dit avec son centroid
        ' - sitelat/lon en deuxième position
        ' - ensuite lat/lon commune/espèce
        'définitif :
        'priorité aux coordonnées values s’il y en a une, sinon au centre de l’espèce ou de la commune
        'en cas d’erreur, procloc renvoie “ERREUR”

        estimLat = -999 : estimLon = -999 : procloc = ""
        Dim lc_isystcarte, lc_qdn10, lc_grid As String
        Dim lc_estimx, lc_estimy As Double
        Dim s As String
        Dim pos As Integer
        ' Coordinate fields carry a two-character prefix, so Mid$ from position 3 feeds only the
        ' number to Val, e.g. "XD45.1234" gives 45.1234. A non-empty value in either field selects
        ' this branch, and an empty partner then reads as 0. estimLat and estimLon start at -999
        ' so that an unresolved position stays visibly out of range.
        If Trim(obselat & obselon) <> "" Then
            estimLat = Val(Mid$(obselat, 3, 255)) : estimLon = Val(Mid$(obselon, 3, 255)) : procloc = "OBSE"
        Else
            lc_isystcarte = ""
            lc_qdn10 = ""
            lc_grid = ""
            ' The grid square is decoded into a map system, a cell and local x/y, then MapConvert
            ' turns these into WGS84. procloc records the map system inside the parentheses. An
            ' observation square outranks any site coordinates.
            If obsecar <> "" Then s = DecodeGrid(obsecar, lc_isystcarte, lc_qdn10, lc_estimx, lc_estimy, lc_grid)
            If obsecar <> "" Then
                MapConvert(lc_isystcarte, lc_qdn10, lc_estimx, lc_estimy, lc_grid, "TO", estimLat, estimLon, "WGS84") : procloc = "OBSE(" & lc_isystcarte & ")"
            Else
                ' Site data is consulted only when the observation has neither coordinates nor a
                ' square.
                If Trim(sitelat & sitelon) <> "" Then
                    estimLat = Val(Mid$(sitelat, 3, 255)) : estimLon = Val(Mid$(sitelon, 3, 255)) : procloc = "SITE"
                Else
                    If sitecar <> "" Then s = DecodeGrid(sitecar, lc_isystcarte, lc_qdn10, lc_estimx, lc_estimy, lc_grid)
                    If sitecar <> "" Then MapConvert(lc_isystcarte, lc_qdn10, lc_estimx, lc_estimy, lc_grid, "TO", estimLat, estimLon, "WGS84") : procloc = "SITE(" & lc_isystcarte & ")"
                End If
            End If
        End If
        ' Each fallback runs only while procloc is still "", so the first source that succeeds
        ' wins. The looked-up text must be "lat,lon" with a dot on both sides of the comma:
        ' "45.12,5.34" gives pos 6, lat 45.12 and lon 5.34. Text that fails the pattern leaves
        ' procloc empty and passes on to the next source.
        If procloc = "" And iesprot > 0 Then
            Dim texte = ChoiFact(iesprot)
            pos = InStr(texte, ",")
            If pos > 0 And texte Like "*.*,*.*" Then estimLat = Val(Mid$(texte, 1, pos - 1)) : estimLon = Val(Mid$(texte, pos + 1, Len(texte) - pos)) : procloc = "ESPROT"
        End If
        If procloc = "" And icommune > 0 Then
            Dim texte = ChoiFact(icommune)
            pos = InStr(texte, ",")
            If pos > 0 And texte Like "*.*,*.*" Then estimLat = Val(Mid$(texte, 1, pos - 1)) : estimLon = Val(Mid$(texte, pos + 1, Len(texte) - pos)) : procloc = "COMMUNE"
        End If
        ' The default "lat,lon" text is the last source tried and follows the same pattern rule.
        If procloc = "" And estimcoor <> "" Then
            Dim texte = estimcoor
            pos = InStr(texte, ",")
            If pos <> 0 And texte Like "*.*,*.*" Then estimLat = Val(Mid$(texte, 1, pos - 1)) : estimLon = Val(Mid$(texte, pos + 1, Len(texte) - pos)) : procloc = "DEFAUT"
        End If
        ' In this case estimLat and estimLon are still -999.
        If procloc = "" Then procloc = "ERREUR"
        'NB: procloc = "ERREUR" : l’appelant doit gérer cette situation
    End Sub

    ''' <summary>
    ''' Computes, from a "§"-separated chain, the centroid (as "XD"-prefixed text), the total length
    ''' and the total area of all parts, plus a site type taken from the first part's letter.
    ''' Vertices are shifted to the first vertex of the first part and scaled from degrees into one
    ''' planar unit before summing. The centroid is then scaled back to degrees. The function
    ''' returns "" or error text.
    ''' </summary>
    Public Function CentroidLenAreaLLWire(ByRef sChain As String, ByRef sLatField As String, ByRef sLonField As String, ByRef sLengField As String,
                                      ByRef sAreaField As String, ByRef sTypField As String) As String
        Dim savEstimX0, savEstimY0 As Double
        Try
            Dim vtArea As Double
            Dim i As Integer, j As Integer, k As Integer
            Dim borderLng, areaHa As Double
            Dim lengLng, lengLat, lengLon, areaLng, areaLat, areaLon As Double
            Dim estimLat, estimLon As Double
            Dim vtXNet, vtYNet, vtXNetAccu, vtYNetAccu As Double, vtlen As Double
            Dim totArea, totLen As Double
            Dim ltab() As String
            Dim sPt As String
            Dim ls_nature As String
            Dim savEstimX, savEstimY As Double
            Dim estimsup As Integer
            Dim nPly As Integer
            Dim tbPt() As String
            Dim comment As String = ""
            Dim asgments() As String = Split(sChain, "§")
            Dim geomtyp = "LATLON"
            ' nPly counts the parts after the header. The header itself is not read, because
            ' geomtyp is fixed to "LATLON".
            nPly = UBound(asgments)
            Dim x() As Double
            Dim y() As Double
            ' Only the first part's letter chooses the label passed to ChoiID. Any letter other
            ' than O, H or L, such as P, leaves the label "".
            gVertexTyp = Mid(asgments(1), 1, 1)
            Select Case gVertexTyp
                Case "" : comment = "Général"
                Case "O", "H" : comment = "Contour"
                Case "L" : comment = "Parcours"
            End Select
            sTypField = ChoiID("TYPESITE", comment).ToString
            savEstimX = 0 : savEstimY = 0
            borderLng = 0 : areaHa = 0 : vtXNetAccu = 0 : vtYNetAccu = 0 : totLen = 0 : totArea = 0
            For j = 1 To nPly
                lengLat = 0
                lengLon = 0
                lengLng = 0
                areaLng = 0
                ' A part reads "T,lon lat,lon lat,…": ltab(0) is the letter, and the estimsup
                ' vertices that follow fill x with longitudes and y with latitudes.
                ltab = Split(asgments(j), ",")
                estimsup = UBound(ltab)
                ls_nature = ltab(0)
                ReDim x(estimsup), y(estimsup)
                For k = 0 To estimsup - 1
                    sPt = ltab(k + 1)
                    tbPt = Split(sPt, " ")
                    x(k) = Val(tbPt(0)) : y(k) = Val(tbPt(1))
                Next k
                ' With two or more vertices, segments run from vertex i to i+1. No closing segment
                ' back to vertex 0 is added, so a ring encloses its full area only when its last
                ' vertex repeats its first.
                If estimsup > 1 Then
                    ' The origin is taken once, from the first part, and every later part is
                    ' measured from it.
                    If j = 1 Then savEstimX = x(0) : savEstimY = y(0)
                    estimLat = 0 : estimLon = 0 : areaLat = 0 : areaLon = 0
                    For i = 0 To estimsup - 2
                        ' vtXNet and vtYNet are the x values of vertices i and i+1; vtXNet2 and
                        ' vtYNet2 are their y values.
                        vtXNet = x(i) - savEstimX : vtYNet = x(i + 1) - savEstimX
                        Dim vtXNet2 = y(i) - savEstimY : Dim vtYNet2 = y(i + 1) - savEstimY
                        If geomtyp = "LATLON" Then
                            ' Longitude offsets are scaled by a factor that shrinks with the
                            ' cosine of the origin latitude, and latitude offsets by a fixed
                            ' factor, so both axes share one planar unit.
                            vtXNet = vtXNet * 111.32 * System.Math.Cos(savEstimY * Math.PI / 180.0) : vtYNet = vtYNet * 111.32 * System.Math.Cos(savEstimY * Math.PI / 180.0)
                            vtXNet2 = vtXNet2 * 110.54 : vtYNet2 = vtYNet2 * 110.54
                        End If
                        ' This is the shoelace term x(i)·y(i+1) − x(i+1)·y(i). Halving its sum
                        ' gives the signed ring area. areaLat and areaLon collect the weighted
                        ' terms of the polygon centroid, which are divided by 6·area below.
                        vtArea = (vtXNet * vtYNet2) - (vtYNet * vtXNet2)
                        areaLng = areaLng + vtArea
                        estimLat = estimLat + ((vtXNet + vtYNet) / 2)
                        estimLon = estimLon + ((vtXNet2 + vtYNet2) / 2)
                        areaLat = areaLat + (vtArea * (vtXNet + vtYNet))
                        areaLon = areaLon + (vtArea * (vtXNet2 + vtYNet2))
                        ' Segment length. lengLat and lengLon sum each segment's midpoint weighted
                        ' by its length, which yields a line centroid once divided by the total
                        ' length.
                        vtlen = Math.Sqrt((((vtYNet - vtXNet) * (vtYNet - vtXNet)) + ((vtYNet2 - vtXNet2) * (vtYNet2 - vtXNet2))))
                        lengLng = lengLng + vtlen
                        lengLat = lengLat + (vtlen * (vtXNet + vtYNet) / 2)
                        lengLon = lengLon + (vtlen * (vtXNet2 + vtYNet2) / 2)
                    Next i
                    areaLng = areaLng / 2
                    ' Negating holes makes a hole traced in the same direction as its outer ring
                    ' subtract from the total area.
                    If ls_nature = "H" Then areaLng = areaLng * (-1)
                    ' A lone outer ring uses the area centroid, and a lone line uses the
                    ' length-weighted centroid.
                    If ls_nature = "O" And nPly = 1 Then
                        savEstimX0 = areaLat / areaLng / 6
                        savEstimY0 = areaLon / areaLng / 6
                    End If
                    If ls_nature = "L" And nPly = 1 Then
                        savEstimX0 = lengLat / lengLng
                        savEstimY0 = lengLon / lengLng
                        areaLng = 0
                    End If
                    If ls_nature = "L" Then areaLng = 0
                Else
                    ' A single-vertex part adds no length or area, and its centroid is its offset
                    ' from the origin, which is 0 for the first part.
                    lengLng = 0
                    areaLng = 0
                    If j = 1 Then savEstimX = x(0) : savEstimY = y(0)
                    savEstimX0 = x(0) - savEstimX
                    savEstimY0 = y(0) - savEstimY
                End If
                ' Area signs carry through this sum, so holes reduce the total.
                totArea += areaLng
                totLen += lengLng
                vtXNetAccu += lengLat
                vtYNetAccu += lengLon
            Next j
            ' With several parts, the centroid is the length-weighted mean over every segment of
            ' every part, rings included; it is based on perimeter, not area.
            If nPly > 1 Then
                savEstimX0 = vtXNetAccu / totLen
                savEstimY0 = vtYNetAccu / totLen
            End If
            If geomtyp = "LATLON" Then
                ' This reverses the scaling and the origin shift. For "LATLON§L,2 45,2 45.01", the
                ' origin is (2,45) and the y offsets are 0 and 0.01·110.54 = 1.1054. The centroid
                ' y is then 0.5527, which maps back to 45.005, giving sLatField "XD45.0050000000"
                ' and sLonField "XD2.0000000000".
                savEstimX0 = savEstimX0 / (111.32 * System.Math.Cos(savEstimY * Math.PI / 180.0)) + savEstimX : savEstimY0 = savEstimY0 / 110.54 + savEstimY
                sLonField = "XD" & EnsureDot(Format(savEstimX0, "0.0000000000")) : sLatField = "XD" & EnsureDot(Format(savEstimY0, "0.0000000000"))
            End If
            ' Absolute values make the result independent of ring orientation. In the example
            ' above, 1.1054·1000 = 1105.4, which is formatted with "#" as "1105".
            borderLng = Math.Abs(totLen) * 1000
            areaHa = Math.Abs(totArea) * 100
            sLengField = Format(borderLng, "#") : sAreaField = Format(areaHa, "#.0000")
            CentroidLenAreaLLWire = ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib CentroidLenAreaLLWire", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            CentroidLenAreaLLWire = "Erreur dans CentroidLenAreaLLWire : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Builds GML 2 in EPSG:4326 from a chain. Runs of parts are grouped into MultiLineString and
    ''' MultiPolygon elements. Validation failures and exceptions both return text starting with
    ''' "!!! ".
    ''' </summary>
    Public Function PolyToGMLGeom(ByRef sPoly As String) As String
        'Accepte : 1 ou plusieurs polygones et leur trous ET/OU 1 ou plusieurs lignes
        'spoly : soit vide, soit commençant par "LATLON"
        '               chaque polygone se compose d’autant de séquences que de parties ; chaque séquence : (P,) pour point, (L,) pour ligne, (O,) pour outer, (H,) pour hole suivi des sommets séparés par des virgules
        '               chaque sommet : lon lat séparés par un espace
        'sPoly est un geom avec des header mais pas de headers de chaque polygone
        Dim geomood As Boolean = False
        PolyToGMLGeom = "" : Dim composMessage = ""
        Try
            Dim v = 0
            Dim parties() As String, sommets() As String, vertex() As String
            Dim nbtoken, nbvertex As Integer, x() As Double, y() As Double
            Dim astType As String, oneGeom As String, endst As String, chrono = 0

            ' parties(0) is the header. An empty sPoly yields header "", which is refused with the
            ' message below.
            parties = Split(sPoly, "§")
            astType = parties(0)
            If astType <> "LATLON" Then PolyToGMLGeom = "Seule option actuelle : ligne en LATLON" : Exit Function
            nbtoken = UBound(parties)
            Dim listType As New List(Of String)
            ' Fillers at both ends let lookups at v−1 and v+1 stay in range, so the first and last
            ' parts see "" as their neighbour.
            listType.Add("") 'is only filler
            For chrono = 1 To nbtoken
                vertex = Split(parties(chrono), ",") : listType.Add(vertex(0))
            Next
            listType.Add("") 'is only filler
            ' All problems are collected before returning, so a single message lists every one of
            ' them. An "H" directly after an "L" is refused.
            If listType(1) = "H" Then composMessage = composMessage & "La première ligne ne peut pas être un 'trou'" & vbCrLf
            For v = 2 To nbtoken
                If listType(v) = "H" And listType(v - 1) = "L" Then composMessage = composMessage & "Un trou doit être précédé d'une ligne ou d'un autre 'trou'" & vbCrLf
            Next
            If composMessage <> "" Then PolyToGMLGeom = "!!! " & composMessage : Exit Function

            oneGeom = ""
            For v = 1 To nbtoken
                vertex = Split(parties(v), ",")
                nbvertex = UBound(vertex)
                ReDim x(nbvertex), y(nbvertex)
                Dim sb As New StringBuilder
                ' Each "lon lat" vertex becomes "x,y " with ten decimals, including a trailing
                ' space after the last pair.
                For chrono = 0 To nbvertex - 1
                    endst = vertex(chrono + 1)
                    sommets = Split(endst, " ") : x(chrono) = Val(sommets(0)) : y(chrono) = Val(sommets(1))
                    sb.Append(EnsureDot(Format(x(chrono), "#.0000000000")))
                    sb.Append(",")
                    sb.Append(EnsureDot(Format(y(chrono), "#.0000000000")))
                    sb.Append(" ")
                Next chrono
                Dim listPoints As String = "<gml:coordinates>" & sb.ToString & "</gml:coordinates>"
                If listType(v) = "L" Then listPoints = "<gml:lineStringMember><gml:LineString>" & listPoints & "</gml:LineString></gml:lineStringMember>"
                If listType(v) = "O" Then listPoints = "<gml:outerBoundaryIs><gml:LinearRing>" & listPoints & "</gml:LinearRing></gml:outerBoundaryIs>"
                If listType(v) = "H" Then listPoints = "<gml:innerBoundaryIs><gml:LinearRing>" & listPoints & "</gml:LinearRing></gml:innerBoundaryIs>"
                ' A run of consecutive "L" parts shares one MultiLineString. Any run of non-"L"
                ' parts shares one MultiPolygon holding one Polygon per outer ring.
                If listType(v) = "L" And listType(v - 1) <> "L" Then listPoints = "<gml:MultiLineString srsName=""EPSG:4326"">" & listPoints
                If listType(v) = "L" And listType(v + 1) <> "L" Then listPoints = listPoints & "</gml:MultiLineString>"
                ' For the types O,H,O,L: part 1 opens the MultiPolygon and the first Polygon; part
                ' 2 adds only its innerBoundaryIs; part 3 closes that Polygon, opens a second,
                ' and, because an L follows, closes the MultiPolygon; part 4 opens the
                ' MultiLineString and, being last, closes it.
                If listType(v) <> "L" And (listType(v - 1) = "L" Or listType(v - 1) = "") Then listPoints = "<gml:MultiPolygon srsName=""EPSG:4326""><gml:polygonMember><gml:Polygon>" & listPoints
                ' Each outer ring after an O or H starts a new Polygon, so a hole belongs to the
                ' nearest outer ring before it.
                If listType(v) = "O" And (listType(v - 1) = "O" Or listType(v - 1) = "H") Then listPoints = "</gml:Polygon></gml:polygonMember><gml:polygonMember><gml:Polygon>" & listPoints
                If listType(v) <> "L" And (listType(v + 1) = "L" Or listType(v + 1) = "") Then listPoints = listPoints & "</gml:Polygon></gml:polygonMember></gml:MultiPolygon>"
                oneGeom = oneGeom & listPoints
            Next v
            PolyToGMLGeom = oneGeom
        Catch ex As Exception
            exMsg = ErrExplain("ModLib PolyToGMLGeom", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            PolyToGMLGeom = "!!! Erreur dans PolyToGMLGeom : " & exMsg
        End Try
    End Function

    ''' <summary>
    ''' Turns one GML coordinate text into "x y,x y" pairs. In V2 the input is space-separated "x,y"
    ''' pairs; in V3 it is a flat space-separated list with nDimension values per position.
    ''' </summary>
    Public Function GMLCoorToPoly(ByRef sCoor As String, ByRef sVersSIG As String, ByRef nDimension As Integer) As String
        'renvoie la chaîne des coordonnées conforme aux stockages Zentadex
        Dim coorList As String
        Select Case sVersSIG
            Case "V2"
                ' GML 2 "x,y x,y" becomes Zentadex "x y,x y". ";" is a temporary separator so that
                ' spaces and commas can be swapped, e.g. "5.1,45.2 5.3,45.4" gives "5.1 45.2,5.3
                ' 45.4".
                coorList = Replace(sCoor, " ", ";") : coorList = Replace(coorList, ",", " ") : coorList = Replace(coorList, ";", ",")
                Dim st() = Split(coorList, ",")
                Dim nbxy As Integer = st.Length
                coorList = ""
                Dim v As Integer, sX As String, sY As String
                Dim coupleXY() As String
                For v = 0 To nbxy - 1
                    coupleXY = Split(st(v), " ")
                    ' V2 values go through Val and are reformatted to ten decimals, so a token
                    ' that is not a number becomes 0.0000000000.
                    sX = EnsureDot(Format(Val(coupleXY(0)), "0.0000000000")) : sY = EnsureDot(Format(Val(coupleXY(1)), "0.0000000000"))
                    coorList = coorList & sX & " " & sY & ","
                Next v
                Dim lastD As String = Mid(coorList, Len(coorList), 1)
                If lastD = "," Then coorList = LastCharOff(coorList)
            Case "V3"
                Dim st() = Split(sCoor, " ")
                Dim nbxy As Integer = st.Length
                coorList = ""
                Dim v As Integer
                ' V3 steps nDimension tokens at a time and writes the second token before the
                ' first, swapping their order. Any third token is skipped. With nDimension 2,
                ' "45.2 5.1 45.4 5.3" gives "5.1 45.2,5.3 45.4". Tokens are copied as text,
                ' without reformatting.
                For v = 0 To nbxy - 2 Step nDimension
                    coorList = coorList & st(v + 1) & " " & st(v) & ","
                Next v
                Dim lastD As String = Mid(coorList, Len(coorList), 1)
                If lastD = "," Then coorList = LastCharOff(coorList)
        End Select
        Return coorList
    End Function

    ''' <summary>
    ''' Builds the same chain form that PolyToGMLGeom reads. Points come first, then every
    ''' LineString, then the rings of each polygon, so parts are ordered by type, not by their place
    ''' in the document. At most 100 LineStrings, 100 polygons and 100 rings per polygon are read.
    ''' </summary>
    Public Function GMLGeomToPoly(ByRef sGeom As String, ByRef sVersSIG As String) As String
        'à partir d’un geom GML 
        'qui sert à CreateAPartirDeSig, à partir du fichier généré par ogr2ogr.exe
        'renvoie une chaîne coordsList comme celle obtenue par la procédure PolyToJson, 
        'commençant par le type de geom (LATLON, X_WGS84_30, etc.) suivi de §
        ' P, pour un point simple; L, ... ligne; O, ...outer (extérieur d’un polygone), H, pour un trou
        'en entrée Geom et SVersSIG; STypOrig est toujours « LATLON »
        'NB : gml      : <gml:coordinates>183.5184013,-20.8742676 183.5183393,-20.8743517…</gml:coordinates>
        '              : ainsi que dans les LineString
        'NB : ogr/gml3 :<gml:posList srsDimension="2">165.4328187 1.3603126 165.4324744…</gml:posList>
        '              : ainsi que dans les LineString
        Dim pt As Integer, p2 As Integer, TVG As Integer, lastpos As Integer, tagpos As Integer
        GMLGeomToPoly = ""
        Try
            Dim iretu As Integer
            Dim enter5 As String, part As String
            Dim r As Integer
            Dim sourcepart As String, lingroup As String, outgroup As String, coordlist As String, ringpart As String, terminator As String
            Dim geom As String = "LATLON"
            Const pprefix As String = "§P,"
            Const lprefix As String = "§L,"
            Dim p As Integer, n As Integer, q As Integer, iPart As Integer
            ' Only the text between "<ogr:geom" and "</ogr:geom" is examined. If it is absent, the
            ' error text is returned.
            sourcepart = "" : sourcepart = TagParsing(sGeom, "<ogr:geom", "</ogr:geom", 1, pt, False, 0)
            If sourcepart = "" Then GMLGeomToPoly = "Erreur : geométrie non identifiable !" : Exit Function
            ' "Dimension=" is ten characters long, so r+11 skips the quote and reads one digit,
            ' e.g. srsDimension="3" gives 3. The value stays 2 when the attribute is absent.
            q = 2 : r = InStr(sourcepart, "Dimension=")
            If r > 0 Then q = CInt(Val(Mid$(sourcepart, r + 11, 1)))
            '-----------Est-ce un point ?
            If InStr(sourcepart, "</gml:Point") > 0 Then
                ' The point's coordinates are located with the version-specific tags and stored as
                ' a single "§P," part.
                coordlist = TagParsing(sourcepart, CoordPointTag("0", sVersSIG), CoordPointTag("1", sVersSIG), 1, pt, False, 0)
                part = GMLCoorToPoly(coordlist, sVersSIG, q)
                If part <> "" Then geom = geom & pprefix & part
            End If
            '-----------Est-ce une ligne simple ?
            p = 1 : iretu = 0
            Do
                ' p, set from pt, carries the search position forward, so each pass finds the next
                ' LineString. The coordinate search starts from the same position. The loop stops
                ' when no LineString is found.
                lingroup = TagParsing(sourcepart, "<gml:LineString", "</gml:LineString>", p, pt, False, 0)
                If lingroup <> "" Then
                    coordlist = TagParsing(sourcepart, CoordListTag("0", sVersSIG), CoordListTag("1", sVersSIG), p, pt, False, 0)
                    'supprimer tout ce qui est avant ">" si v3, comme pour les polygones
                    If sVersSIG = "V3" Then
                        ' In V3 the extracted text can still hold the rest of the opening tag, up
                        ' to its ">". That prefix is dropped when the ">" lies within the first 49
                        ' characters.
                        r = InStr(coordlist, ">")
                        If r > 0 And r < 50 Then coordlist = Mid(coordlist, r + 1, Len(coordlist) - r)
                    End If
                    part = GMLCoorToPoly(coordlist, sVersSIG, q)
                    If part <> "" Then geom = geom & lprefix & part
                Else
                    Exit Do
                End If
                p = pt
                iretu = iretu + 1
            Loop While iretu <= 99
            '-----------Est-ce un ou plusieurs polygones ?
            If InStr(sourcepart, "<gml:Polygon") > 0 Then
                p = 1 : iretu = 0
                Do
                    outgroup = TagParsing(sourcepart, "<gml:Polygon", "</gml:Polygon>", p, TVG, False, 0)
                    If outgroup <> "" Then
                        n = 1 : iPart = 1
                        Do
                            ' n, set from lastpos, advances through the rings of the current
                            ' polygon.
                            ringpart = TagParsing(outgroup, OutInTag("0", sVersSIG), OutInTag("1", sVersSIG), n, lastpos, False, tagpos)
                            If ringpart <> "" Then
                                terminator = ""
                                ' The 8 characters just before tagpos are checked for ":in", as in
                                ' an inner boundary tag. A match marks the ring as a hole ("§H,");
                                ' otherwise it is an outer ring ("§O,").
                                If tagpos > 8 Then terminator = Mid(outgroup, tagpos - 8, 8)
                                enter5 = "§O,"
                                If terminator Like "*:in*" Then enter5 = "§H,"
                                If enter5 <> "" Then
                                    coordlist = TagParsing(ringpart, CoordListTag("0", sVersSIG), CoordListTag("1", sVersSIG), 1, p2, False, 0)
                                    'supprimer tout ce qui est avant ">" si v3
                                    If sVersSIG = "V3" Then
                                        r = InStr(coordlist, ">")
                                        If r > 0 And r < 50 Then coordlist = Mid(coordlist, r + 1, Len(coordlist) - r)
                                    End If
                                    part = GMLCoorToPoly(coordlist, sVersSIG, q)
                                    ' A ring whose coordinates convert to "" ends the ring loop
                                    ' for this polygon.
                                    If part <> "" Then geom = geom & enter5 & part Else Exit Do
                                Else
                                    Exit Do
                                End If
                            Else
                                Exit Do
                            End If
                            n = lastpos : iPart = iPart + 1
                        Loop While iPart <= 99
                    Else
                        Exit Do
                    End If
                    ' TVG holds the position after the current polygon, so the next search moves
                    ' on to the following polygon.
                    p = TVG : iretu = iretu + 1
                Loop While iretu <= 99
            End If
            ' When the section holds no point, line or polygon, the result is just "LATLON".
            GMLGeomToPoly = geom
        Catch ex As Exception
            exMsg = ErrExplain("ModLib GMLGeomToPoly", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            GMLGeomToPoly = "Erreur dans GMLGeomToPoly :   " & exMsg
        End Try
    End Function

End Module
