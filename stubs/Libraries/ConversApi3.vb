' Stand-in for ConversApi3 (coordinate conversion between the map grids the program uses), which
' no package registry serves. The computation is done by ProjNET (NuGet package), from the built-in
' definitions below or from those of the Convers.xml file given to ReadXml.
Imports System.Globalization
Imports System.Xml.Linq
Imports ProjNet.CoordinateSystems
Imports ProjNet.CoordinateSystems.Transformations

Namespace Global.ConversApi3.ConversApi

    Public Enum Units
        Grad
        Second
        Deg
        M
    End Enum

    Public Enum Meridians
        Greenwich
        Paris
    End Enum

    ' Values as the callers hold them: "WGS84" is latitude/longitude in decimal degrees from
    ' Greenwich, whatever the meridian given (LatlonToL93F passes Paris with Greenwich longitudes;
    ' the Paris meridian of the NTF grids is part of their definition). A grid is in metres with
    ' Units.M, otherwise in kilometres (the "(km)" grids of FrmPass).
    Public Class Location
        Public Property XLon As Double
        Public Property YLat As Double
        Public Property Zone As Integer
        Public Property Designator As Char
        Friend Code As String
        Friend Unit As Units

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal system As String, ByVal units As Units)
            Me.New(x, y, 0, " "c, system, units)
        End Sub

        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal system As String, ByVal units As Units, ByVal meridian As Meridians)
            Me.New(x, y, 0, " "c, system, units)
        End Sub

        ' UTM: zone 0 in a target means the zone (and latitude band letter) of the point. A band
        ' letter C to M means the southern hemisphere; any other designator the northern.
        Public Sub New(ByVal x As Double, ByVal y As Double, ByVal zone As Integer, ByVal designator As Char, ByVal system As String, ByVal units As Units)
            XLon = x
            YLat = y
            Me.Zone = zone
            Me.Designator = designator
            Code = system
            Unit = units
        End Sub
    End Class

    Public Class Conversion

        Private Const GcsWGS84 As String = "GEOGCS[""WGS 84"",DATUM[""WGS_1984"",SPHEROID[""WGS 84"",6378137,298.257223563],TOWGS84[0,0,0,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsNTF As String = "GEOGCS[""NTF"",DATUM[""Nouvelle_Triangulation_Francaise"",SPHEROID[""Clarke 1880 (IGN)"",6378249.2,293.4660212936269],TOWGS84[-168,-60,320,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsRGF93 As String = "GEOGCS[""RGF93"",DATUM[""Reseau_Geodesique_Francais_1993"",SPHEROID[""GRS 1980"",6378137,298.257222101],TOWGS84[0,0,0,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsED50 As String = "GEOGCS[""ED50"",DATUM[""European_Datum_1950"",SPHEROID[""International 1924"",6378388,297],TOWGS84[-87,-98,-121,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsRGFG95 As String = "GEOGCS[""RGFG95"",DATUM[""Reseau_Geodesique_Francais_Guyane_1995"",SPHEROID[""GRS 1980"",6378137,298.257222101],TOWGS84[2,2,-2,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsRRAF91 As String = "GEOGCS[""RRAF 1991"",DATUM[""Reseau_de_Reference_des_Antilles_Francaises_1991"",SPHEROID[""WGS 84"",6378137,298.257223563],TOWGS84[0,0,0,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"
        Private Const GcsRGR92 As String = "GEOGCS[""RGR92"",DATUM[""Reseau_Geodesique_de_la_Reunion_1992"",SPHEROID[""GRS 1980"",6378137,298.257222101],TOWGS84[0,0,0,0,0,0,0]],PRIMEM[""Greenwich"",0],UNIT[""degree"",0.0174532925199433]]"

        ' Code -> WKT definition (for the UTM.* codes, the geographic system the zones are taken on).
        ' The NTF Lambert zones (Paris meridian, 2.33722917 degrees east of Greenwich) are given by
        ' their two secant parallels, the form ProjNET computes; on them the scale is 1, which is
        ' the same projection as the zone's origin parallel with its scale factor (LT2: 46.8
        ' degrees = 52 grads, 0.99987742).
        Private ReadOnly systems As New Dictionary(Of String, String) From {
            {"WGS84", GcsWGS84},
            {"LT1", Lambert(GcsNTF, "48.5985265333", "50.3959079909", "49.5", "2.33722917", "600000", "200000")},
            {"LT2", Lambert(GcsNTF, "45.8989189643", "47.6960145021", "46.8", "2.33722917", "600000", "200000")},
            {"LT2E", Lambert(GcsNTF, "45.8989189643", "47.6960145021", "46.8", "2.33722917", "600000", "2200000")},
            {"LT3", Lambert(GcsNTF, "43.1992875900", "44.9960974624", "44.1", "2.33722917", "600000", "200000")},
            {"LT4", Lambert(GcsNTF, "41.5603878412", "42.7676634694", "42.165", "2.33722917", "234.358", "185861.369")},
            {"LT93", Lambert(GcsRGF93, "49", "44", "46.5", "3", "700000", "6600000")},
            {"UTM.WGS84", GcsWGS84},
            {"UTM.ED50", GcsED50},
            {"EPSG2972", Mercator(GcsRGFG95, "-51", "0")},
            {"EPSG4559", Mercator(GcsRRAF91, "-63", "0")},
            {"EPSG2975", Mercator(GcsRGR92, "57", "10000000")}
        }

        Private Shared Function Lambert(ByVal gcs As String, ByVal lat1 As String, ByVal lat2 As String, ByVal lat0 As String, ByVal lon0 As String, ByVal x0 As String, ByVal y0 As String) As String
            Return "PROJCS[""Lambert""," & gcs & ",PROJECTION[""Lambert_Conformal_Conic_2SP""]" &
                   ",PARAMETER[""standard_parallel_1""," & lat1 & "],PARAMETER[""standard_parallel_2""," & lat2 & "]" &
                   ",PARAMETER[""latitude_of_origin""," & lat0 & "],PARAMETER[""central_meridian""," & lon0 & "]" &
                   ",PARAMETER[""false_easting""," & x0 & "],PARAMETER[""false_northing""," & y0 & "],UNIT[""metre"",1]]"
        End Function

        ' UTM (transverse Mercator, scale 0.9996, false easting 500 km).
        Private Shared Function Mercator(ByVal gcs As String, ByVal lon0 As String, ByVal y0 As String) As String
            Return "PROJCS[""UTM""," & gcs & ",PROJECTION[""Transverse_Mercator""]" &
                   ",PARAMETER[""latitude_of_origin"",0],PARAMETER[""central_meridian""," & lon0 & "]" &
                   ",PARAMETER[""scale_factor"",0.9996],PARAMETER[""false_easting"",500000]" &
                   ",PARAMETER[""false_northing""," & y0 & "],UNIT[""metre"",1]]"
        End Function

        ' Convers.xml holds <System Code="...">WKT</System> elements, which replace or add to the
        ' built-in definitions. Without the file the built-in definitions are used. (The callers
        ' always pass flag False; it changes nothing here.)
        Public Sub ReadXml(ByVal path As String, ByVal flag As Boolean)
            If Not IO.File.Exists(path) Then Exit Sub
            For Each el As XElement In XDocument.Load(path).Descendants("System")
                systems(CStr(el.Attribute("Code"))) = el.Value.Trim()
            Next
        End Sub

        ' Fills target's XLon/YLat (and Zone/Designator for UTM) with source's position, through
        ' WGS84 latitude/longitude.
        Public Sub Convert(ByVal source As Location, ByVal target As Location, ByVal options As String)
            Dim lonLat() As Double = {source.XLon, source.YLat}
            If source.Code <> "WGS84" Then
                Dim scale As Double = If(source.Unit = Units.M, 1, 1000)
                lonLat = Transform(SystemWkt(source), GcsWGS84, New Double() {source.XLon * scale, source.YLat * scale})
            End If
            If target.Code = "WGS84" Then
                target.XLon = lonLat(0)
                target.YLat = lonLat(1)
                Exit Sub
            End If
            If target.Code.StartsWith("UTM") And target.Zone = 0 Then
                target.Zone = CInt(Math.Floor((lonLat(0) + 180) / 6)) Mod 60 + 1
                target.Designator = "CDEFGHJKLMNPQRSTUVWXX".Chars(CInt(Math.Floor((Math.Min(Math.Max(lonLat(1), -80), 84) + 80) / 8)))
            End If
            Dim xy() As Double = Transform(GcsWGS84, SystemWkt(target), lonLat)
            Dim unscale As Double = If(target.Unit = Units.M, 1, 1000)
            target.XLon = xy(0) / unscale
            target.YLat = xy(1) / unscale
        End Sub

        Private Function SystemWkt(ByVal loc As Location) As String
            Dim wkt As String = systems(loc.Code)
            If Not loc.Code.StartsWith("UTM") Then Return wkt
            Dim south As Boolean = loc.Designator >= "C"c And loc.Designator <= "M"c
            Return Mercator(wkt, (loc.Zone * 6 - 183).ToString(CultureInfo.InvariantCulture), If(south, "10000000", "0"))
        End Function

        Private Shared Function Transform(ByVal fromWkt As String, ByVal toWkt As String, ByVal point() As Double) As Double()
            Dim csf As New CoordinateSystemFactory()
            Dim ct As ICoordinateTransformation = New CoordinateTransformationFactory().CreateFromCoordinateSystems(csf.CreateFromWkt(fromWkt), csf.CreateFromWkt(toWkt))
            Return ct.MathTransform.Transform(point)
        End Function

    End Class

End Namespace
