' Remplaçant local de l'API d'altitudes de Google (maps.googleapis.com/maps/api/elevation/json,
' appelée par Altitudes pour le mode d'extraction ALTITUDES des observations, sur le serveur local) :
' pour chaque point "lat,lon" du paramètre locations (points séparés par "|"), l'altitude est
' interpolée (bilinéaire) dans la grille maps/elevation-grid.txt du site, lignes "latitude
' longitude altitude" à pas régulier sur la zone de la base d'exemple ; null hors de la grille.
' La réponse JSON (results[].elevation, status) a la mise en forme de l'API ("elevation" : valeur,)
' que le programme lit comme du texte. Module HTTP (web.config) qui répond à l'adresse
' /maps/api/elevation/json du site.
Imports System.Globalization
Imports System.Web

Public Class Elevation
    Implements IHttpModule

    Public Sub Init(ByVal app As HttpApplication) Implements IHttpModule.Init
        AddHandler app.BeginRequest, Sub(sender As Object, e As EventArgs)
                                         Dim context As HttpContext = CType(sender, HttpApplication).Context
                                         If context.Request.Path = "/maps/api/elevation/json" Then
                                             ProcessRequest(context)
                                             CType(sender, HttpApplication).CompleteRequest()
                                         End If
                                     End Sub
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

    Private Sub ProcessRequest(ByVal context As HttpContext)
        Dim inv As CultureInfo = CultureInfo.InvariantCulture
        ' La grille : latitudes et longitudes des nœuds (triées), altitude de chaque nœud.
        Dim rows As New List(Of Double())
        For Each line As String In File.ReadAllLines(context.Server.MapPath("~/maps/elevation-grid.txt"))
            Dim v() As String = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If v.Length = 3 Then rows.Add(New Double() {Double.Parse(v(0), inv), Double.Parse(v(1), inv), Double.Parse(v(2), inv)})
        Next
        Dim lats() As Double = rows.Select(Function(r) r(0)).Distinct().OrderBy(Function(d) d).ToArray()
        Dim lons() As Double = rows.Select(Function(r) r(1)).Distinct().OrderBy(Function(d) d).ToArray()
        Dim z(lats.Length - 1, lons.Length - 1) As Double
        For Each r As Double() In rows
            z(Array.IndexOf(lats, r(0)), Array.IndexOf(lons, r(1))) = r(2)
        Next

        Dim json As New StringBuilder("{" & vbLf & "   ""results"" : [")
        Dim points() As String = If(context.Request.Unvalidated.QueryString("locations"), "").Split("|"c)
        For k As Integer = 0 To points.Length - 1
            Dim p() As String = points(k).Split(","c)
            Dim lat As Double = Double.Parse(p(0), inv)
            Dim lon As Double = Double.Parse(p(1), inv)
            Dim elevation As String = "null"
            If lat >= lats(0) AndAlso lat <= lats(lats.Length - 1) AndAlso lon >= lons(0) AndAlso lon <= lons(lons.Length - 1) Then
                ' Maille qui contient le point, et sa position dans la maille (0 à 1).
                Dim i As Integer = Math.Min(Cell(lats, lat), lats.Length - 2)
                Dim j As Integer = Math.Min(Cell(lons, lon), lons.Length - 2)
                Dim t As Double = (lat - lats(i)) / (lats(i + 1) - lats(i))
                Dim u As Double = (lon - lons(j)) / (lons(j + 1) - lons(j))
                Dim a As Double = z(i, j) * (1 - t) * (1 - u) + z(i + 1, j) * t * (1 - u) + z(i, j + 1) * (1 - t) * u + z(i + 1, j + 1) * t * u
                elevation = a.ToString("0.###", inv)
            End If
            json.Append(If(k > 0, ",", "") & vbLf & "      {" & vbLf &
                        "         ""elevation"" : " & elevation & "," & vbLf &
                        "         ""location"" : { ""lat"" : " & lat.ToString(inv) & ", ""lng"" : " & lon.ToString(inv) & " }" & vbLf &
                        "      }")
        Next
        json.Append(vbLf & "   ]," & vbLf & "   ""status"" : ""OK""" & vbLf & "}" & vbLf)
        context.Response.ContentType = "application/json"
        context.Response.Write(json.ToString())
    End Sub

    ' Index du dernier nœud de values (trié) qui ne dépasse pas x.
    Private Shared Function Cell(ByVal values() As Double, ByVal x As Double) As Integer
        Dim i As Integer = Array.BinarySearch(values, x)
        If i < 0 Then i = (Not i) - 1
        Return i
    End Function

End Class
