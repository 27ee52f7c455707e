' The map window FrmGOOM, CARTES (FrmCART), the line in memory, the GPS, the SIG conversion; the map
' asked for with no coordinates. The map is drawn by the EO web view
' stand-in, which keeps the page address; the page's content is the chain the window builds
' (chainToWeb: "TOWEB#zoom#type#colour#thickness#legend#lon lat" then its records #OB, #SQ, #ML...).
Imports System.Reflection
Imports System.Windows.Forms
Imports Quavono

Module MapsGpsTests

    ' The map module opens only with a connection (FrmMDI_Load disables its menu offline); the tests
    ' run without the maker's servers, so they give the program the connected state. The map page is
    ' only named to the EO stand-in: nothing is fetched.
    Sub OpenMapAt(lat As String, lon As String)
        EnsureMain()
        ModStart.ConnectionIsActive = True
        ModStart.fMDI.MnuMapsGoom.Enabled = True
        ModStart.gCurLat = lat
        ModStart.gCurLon = lon
        ModStart.gCurCar = ""
        ModStart.gCurZoomf = "15"
        If ModStart.fGOOM IsNot Nothing Then ModStart.fGOOM.Close()
        UserClick(ModStart.fMDI.MnuMapsGoom)
        Check(PumpUntil(Function() ModStart.fGOOM IsNot Nothing AndAlso ModStart.fGOOM.Visible, 20), "map window open")
    End Sub

    Sub CloseMap()
        ModStart.fGOOM.Close()
        Application.DoEvents()
        ModStart.ConnectionIsActive = False
    End Sub

    ' Answers the next file dialog of the program (within a minute) with a path, as a user types it
    ' and presses the dialog's Open/Save button.
    Sub AnswerFileDialog(path As String)
        Dim t As New Timer With {.Interval = 300}
        Dim limit = Date.Now.AddMinutes(1)
        AddHandler t.Tick, Sub()
                               If Date.Now > limit Then t.Stop()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name <> "DialogForm" Then Continue For
                                   Dim dlg = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                   If Not TypeOf dlg Is FileDialog Then Continue For
                                   t.Stop()
                                   CType(GetType(FileDialog).GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg), ComboBox).Text = path
                                   GetType(FileDialog).GetMethod("OnClickOpenSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dlg, {Nothing, EventArgs.Empty})
                               Next
                           End Sub
        t.Start()
    End Sub

    ' A new folder for the GIS files of a test (the program leaves GDAL's side files beside them).
    ' The SIG folder of the preferences, where the program's file dialogs start, is there as on an
    ' installed program (Mono's dialog otherwise falls back on a desktop folder this machine lacks).
    Function MapFolder() As String
        Directory.CreateDirectory(ModStart.gSigFolder)
        Dim folder = Path.Combine(ModStart.dataUserFolder, "Test_Cartes")
        ' The program may have made this folder the current one: leave it before it is deleted.
        Environment.CurrentDirectory = ModStart.dataUserFolder
        If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ' The map opens from the menu on the current point.
    Public Sub TestMapOpensOnCurrentPoint()
        OpenMapAt("XD43.6301", "XD3.8912")
        Check(ModStart.fGOOM.WebMap.WebView.Url = ModStart.serverHttp & "/v2/zentadex_goom_ign.htm", "map page given to the web view")
        Check(ModStart.chainToWeb.StartsWith("TOWEB#15#"), "page chain starts with the zoom")
        Check(ModStart.chainToWeb.EndsWith("#3.8912000000 43.6301000000"), "map centred on the current point (lon lat)")
        Check(ModStart.fGOOM.TxtCoor.Text = "LATLON 43.6301 3.8912 WGS84", "current point shown in the coordinate bar")
        CloseMap()
        Check(ModStart.fGOOM Is Nothing, "closed map window forgotten")
    End Sub

    ' The harmless mistake: a map asked for with no coordinates keeps the map where it is.
    Public Sub TestMapWithoutCoordinatesIsRefused()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim chain = ModStart.chainToWeb
        ModStart.gCurLat = "" : ModStart.gCurLon = "" : ModStart.gCurCar = ""
        Messages.Clear()
        UserClick(ModStart.fGOOM.CmdRestart)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Pas de coordonnées")), 10), "the program says there are no coordinates")
        Check(ModStart.chainToWeb = chain, "map page unchanged")
        CloseMap()
    End Sub

    ' A click on the map (not followed by a second click) makes the clicked point current.
    Public Sub TestMapClickCapturesPoint()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim map = ModStart.fGOOM.WebMap
        ' 256 pixels east of the centre at zoom 15: 360 / 2^15 degrees of longitude.
        Dim args As New MouseEventArgs(MouseButtons.Left, 1, map.Width \ 2 + 256, map.Height \ 2, 0)
        map.GetType().GetMethod("OnMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(map, {args})
        Check(PumpUntil(Function() ModStart.gCurOrigin = "ClickGoom", 10), "clicked point taken")
        Dim lon = Val(Mid(ModStart.gCurLon, 3)), lat = Val(Mid(ModStart.gCurLat, 3))
        Check(Math.Abs(lon - (3.8912 + 360 / 2 ^ 15)) < 0.0001, "longitude of the clicked point: " & ModStart.gCurLon)
        Check(Math.Abs(lat - 43.6301) < 0.0001, "latitude of the clicked point: " & ModStart.gCurLat)
        Check(ModStart.fGOOM.TxtCoor.Text.StartsWith("LATLON 43.630"), "clicked point shown in the coordinate bar")
        CloseMap()
    End Sub

    ' The line in memory shown on the map with the line colour and thickness.
    Public Sub TestLineInMemoryOnMap()
        OpenMapAt("XD43.6301", "XD3.8912")
        ModStart.gVertexChain = "LATLON§L,3.8700 43.6100,3.8900 43.6300"
        ModStart.gVertexOrigin = "Test"
        UserClick(ModStart.fGOOM.CmdVertexToMap)
        Check(ModStart.chainToWeb.Contains("#ML§Test§" & ModStart.gLineColor & "§" & ModStart.gLineThickness & "§§LATLON§L,3.8700 43.6100,3.8900 43.6300"), "line record in the page")
        CloseMap()
    End Sub

    ' The map image saved in the data folder.
    Public Sub TestSaveMapImage()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim file = Path.Combine(ModStart.dataUserFolder, "Test_Carte.png")
        If IO.File.Exists(file) Then IO.File.Delete(file)
        ModStart.fGOOM.TxtImage.Text = "Test_Carte"
        ModStart.fGOOM.CboFormat.Text = "png"
        UserClick(ModStart.fGOOM.CmdSaveImage)
        Check(IO.File.Exists(file), "image file made")
        Using img = Drawing.Image.FromFile(file)
            Check(img.Width = ModStart.fGOOM.WebMap.Width, "image of the whole map")
        End Using
        CloseMap()
    End Sub

    ' Publishing needs the base's identifier.
    Public Sub TestPublishNeedsBaseID()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim id = ModStart.baseID
        ModStart.baseID = ""
        Messages.Clear()
        ModStart.fGOOM.TxtNom.Text = "essai"
        UserClick(ModStart.fGOOM.CmdPublish)
        ModStart.baseID = id
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("identifiant")), 10), "publishing refused without identifier")
        CloseMap()
    End Sub

    ' Publishing when the map page can't be fetched (no server answers) says the page was not posted.
    Public Sub TestPublishWithoutMapPage()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim id = ModStart.baseID, http = ModStart.serverHttp
        ModStart.baseID = "CARTEST" : ModStart.serverHttp = "http://127.0.0.1:9"
        Messages.Clear()
        ModStart.fGOOM.TxtNom.Text = "essai"
        Try
            UserClick(ModStart.fGOOM.CmdPublish)
        Finally
            ModStart.baseID = id : ModStart.serverHttp = http
        End Try
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("n'a pas pu être postée")), 10), "publishing refused without the map page")
        CloseMap()
    End Sub

    ' A page of the server stand-in's site (stubs/server) over HTTP, Nothing when it has none.
    Private Function SitePage(page As String) As String
        Try
            Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                Return client.DownloadString("http://127.0.0.1:8088" & page)
            End Using
        Catch ex As Net.WebException
            Return Nothing
        End Try
    End Function

    Private Sub ServerScript(arg As String)
        Dim repo = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", ".."))
        Process.Start(New ProcessStartInfo("bash", """" & Path.Combine(repo, "stubs", "server", "server-start.sh") & """ " & arg) With {.UseShellExecute = False}).WaitForExit(300000)
    End Sub

    ' Online, on a base with a registered identifier, the map is published ("Publier") as a
    ' page of the server's site (/carto/), listed and read over HTTP, then deleted. No browser opens
    ' the page on this machine: the program says so after the upload.
    Public Sub TestMapPublishedThenDeleted()
        Dim startedHere = SitePage("/v2/testconnect.htm") Is Nothing
        Try
            If startedHere Then ServerScript("")
            Check(PumpUntil(Function() SitePage("/v2/testconnect.htm") IsNot Nothing, 60), "the server stand-in answers")
            Dim base = CopyOfExampleBase("Test_Carto.mdb")
            Dim id = "CAR" & Date.Now.ToString("HHmmssfff"), confirm = "", err = ""
            StartToLogin(base)
            ModStart.WSvc.BaseIDRegister(id & "ªIª", "test", "K" & id, "", confirm, err)
            ModLib.ActionNonQueryP(ModStart.dbMain, "INSERT INTO SYS_BASE (B_ID) VALUES (?)", id)
            File.WriteAllText(Path.ChangeExtension(base, "cfg"), "<K" & id & ">")
            StartToMain(base)
            Check(ModStart.ConnectionIsActive AndAlso ModStart.baseID = id, "online on the base " & id)
            ModStart.gCurLat = "XD43.6301" : ModStart.gCurLon = "XD3.8912" : ModStart.gCurCar = ""
            UserClick(ModStart.fMDI.MnuMapsGoom)
            Check(PumpUntil(Function() ModStart.fGOOM IsNot Nothing AndAlso ModStart.fGOOM.Visible, 20), "map window open")
            Dim f = ModStart.fGOOM, page = ModLib.PINCode(id) & "-" & id & "-mares.htm"
            f.TxtNom.Text = "mares"
            f.TxtTitle.Text = "Mares du test"
            Messages.Clear()
            UserClick(f.HoverButton2)
            Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("publiée sur le serveur sous le nom '" & ModStart.serverHttp & "/carto/" & page)), 10), "published: " & String.Join(" | ", Messages))
            Check(f.CboWebPublished.Items.Contains(page), "page listed")
            Dim html = SitePage("/carto/" & page)
            Check(html IsNot Nothing AndAlso html.Contains("<b>Mares du test<br></b>") AndAlso html.Contains("#3.8912000000 43.6301000000""/></body></html>"), "the map page with its title and point, over HTTP")
            ' Published again with two sets of observations: the legend lists both.
            GetType(FrmMDI).GetMethod("OpenObse", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ModStart.fMDI, Nothing)
            Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.tName IsNot Nothing AndAlso ModStart.fOBSE.tName.Rows.Count > 0, 30), "extract of OBSERVATIONS")
            f.CboMarker.SelectedIndex = 0
            f.TxtLegend.Text = "Premier lot" : UserClick(f.CmdObse)
            f.TxtLegend.Text = "Second lot" : UserClick(f.CmdObse)
            Answering("EXISTE DEJA", "Oui", Sub() UserClick(f.HoverButton2))
            html = SitePage("/carto/" & page)
            Check(html.Contains("<td>Premier lot</td></tr>") AndAlso html.Contains("<td>Second lot</td></tr>"), "legend of both sets")
            f.CboWebPublished.Text = page
            Answering("SUPPRESSION PAGE", "Oui", Sub() UserClick(f.CmdDeletePage))
            Check(Not f.CboWebPublished.Items.Contains(page) AndAlso SitePage("/carto/" & page) Is Nothing, "page deleted from the site")
        Finally
            ' The silent update of an online start ends before the stand-in goes.
            If ModStart.fMDI IsNot Nothing Then PumpUntil(Function() ModStart.quitIsAllowed, 60)
            CloseProgram()
            If startedHere Then ServerScript("stop")
        End Try
    End Sub

    ' The CARTES module opens from the menu and is forgotten when closed.
    Public Sub TestMapsClassicOpens()
        EnsureMain()
        UserClick(ModStart.fMDI.MnuMapsClassic)
        Check(ModStart.fCART IsNot Nothing AndAlso ModStart.fCART.Visible, "CARTES window open")
        Check(ModStart.fCART.MdiParent Is ModStart.fMDI, "inside the main window (gOKCartSep False)")
        ModStart.fCART.Close()
        Application.DoEvents()
        Check(ModStart.fCART Is Nothing, "closed CARTES window forgotten")
    End Sub

    ' A GeoJSON file with one polygon, as a user gets it from another GIS program.
    Function GeoJsonFile() As String
        Dim file = Path.Combine(MapFolder(), "Mare.geojson")
        IO.File.WriteAllText(file, "{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""properties"":{""NOM"":""Mare""}," &
                             """geometry"":{""type"":""Polygon"",""coordinates"":[[[3.88,43.62],[3.9,43.62],[3.9,43.64],[3.88,43.62]]]}}]}")
        Return file
    End Function

    ' A GIS file's line put in memory (and shown on the open map).
    Public Sub TestSIGFileToLineInMemory()
        OpenMapAt("XD43.6301", "XD3.8912")
        ModStart.gVertexChain = ""
        AnswerFileDialog(GeoJsonFile())
        UserClick(ModStart.fMDI.MnuGjsonToVertex)
        Check(ModStart.gVertexChain.StartsWith("LATLON") AndAlso ModStart.gVertexChain.Contains("3.9"), "line in memory: " & ModStart.gVertexChain)
        Check(ModStart.chainToWeb.Contains("#ML§"), "line shown on the map")
        CloseMap()
    End Sub

    ' The line in memory saved as a Shapefile (through GDAL's ogr2ogr).
    Public Sub TestLineInMemorySavedAsShapefile()
        EnsureMain()
        Dim file = Path.Combine(MapFolder(), "Ligne.shp")
        ModStart.gVertexChain = "LATLON§O,3.88 43.62,3.9 43.62,3.9 43.64,3.88 43.62"
        AnswerFileDialog(file)
        UserClick(ModStart.fMDI.MnuVertexToShp)
        Check(IO.File.Exists(file) AndAlso IO.File.Exists(Path.ChangeExtension(file, ".dbf")), "Shapefile made")
    End Sub

    ' A Shapefile converted to a .poly file beside it.
    Public Sub TestConvertSIGShapefileToPoly()
        EnsureMain()
        Dim folder = MapFolder()
        Dim shp = Path.Combine(folder, "Conv.shp")
        ModStart.gVertexChain = "LATLON§O,3.88 43.62,3.9 43.62,3.9 43.64,3.88 43.62"
        Check(ModLib.MultiVertexToSIG(ModStart.gVertexChain, shp) = "" AndAlso IO.File.Exists(shp), "source Shapefile")
        ModStart.gVertexChain = ""
        Dim poly = Path.Combine(folder, "Conv.POLY")
        UserClick(ModStart.fMDI.MnuConvertSIG)
        Check(ModStart.fMDI.FraConvSIG.Visible, "conversion panel shown")
        AnswerFileDialog(shp)
        UserClick(ModStart.fMDI.CmdConvSIG)
        Check(IO.File.Exists(poly), ".poly made")
        Check(IO.File.ReadAllText(poly).StartsWith("LATLON") AndAlso IO.File.ReadAllText(poly).Contains("43.64"), ".poly holds the line: " & IO.File.ReadAllText(poly))
        UserClick(ModStart.fMDI.CmdCancelSIG)
    End Sub

    ' A GIS file shown on the map (lines and their centroids).
    Public Sub TestSIGFileOnMap()
        OpenMapAt("XD43.6301", "XD3.8912")
        AnswerFileDialog(GeoJsonFile())
        UserClick(ModStart.fGOOM.CmdSIG)
        Check(ModStart.chainToWeb.Contains("#ML§") AndAlso ModStart.chainToWeb.Contains("#CE§"), "file's line and centroid in the page: " & ModStart.chainToWeb)
        Check(ModStart.chainToWeb.Contains("3.9"), "coordinates of the file in the page")
        CloseMap()
    End Sub

    ' Two lines (one MultiLineString) in a GeoJSON file, or in the Shapefile ogr2ogr makes of it.
    Function TwoLinesFile(ext As String) As String
        Dim file = Path.Combine(MapFolder(), "Haies.geojson")
        IO.File.WriteAllText(file, "{""type"":""FeatureCollection"",""features"":[{""type"":""Feature"",""properties"":{""NOM"":""Haies""}," &
                             """geometry"":{""type"":""MultiLineString"",""coordinates"":[[[2.3,45.3],[2.32,45.31]],[[2.34,45.3],[2.36,45.32]]]}}]}")
        If ext = ".geojson" Then Return file
        Process.Start("ogr2ogr", "-f ""ESRI Shapefile"" """ & Path.ChangeExtension(file, ext) & """ """ & file & """").WaitForExit()
        Return Path.ChangeExtension(file, ext)
    End Function

    ' The two lines of a GeoJSON file and of a Shapefile put in memory as they are written.
    Public Sub TestSIGLinesToLineInMemory()
        EnsureMain()
        For Each item In {(".geojson", ModStart.fMDI.MnuGjsonToVertex), (".shp", ModStart.fMDI.MnuShpToVertex)}
            ModStart.gVertexChain = ""
            AnswerFileDialog(TwoLinesFile(item.Item1))
            UserClick(item.Item2)
            Check(ModStart.gVertexChain = "LATLON§L,2.3 45.3,2.32 45.31§L,2.34 45.3,2.36 45.32",
                  item.Item1 & " lines in memory: " & ModStart.gVertexChain)
        Next
    End Sub

    ' A GIS file's lines on the map, with their centroid among them.
    Public Sub TestSIGLinesCentroidOnMap()
        OpenMapAt("XD45.31", "XD2.33")
        AnswerFileDialog(TwoLinesFile(".geojson"))
        UserClick(ModStart.fGOOM.CmdSIG)
        Dim chain = ModStart.chainToWeb, at = InStr(chain, "#CE§")
        Check(at > 0, "centroid in the page: " & chain)
        Dim lonLat = Split(Split(Split(Mid(chain, at), "§LATLON§")(1), "#")(0), " ")
        Check(Val(lonLat(0)) > 2.3 And Val(lonLat(0)) < 2.36 And Val(lonLat(1)) > 45.3 And Val(lonLat(1)) < 45.32, "centroid among the lines: " & Join(lonLat))
        CloseMap()
    End Sub

    ' The line in memory saved as x.geojson is found under that name and read back by GDAL.
    Public Sub TestLineInMemorySavedAsGeoJson()
        EnsureMain()
        Dim folder = MapFolder()
        ModStart.gVertexChain = "LATLON§L,2.3 45.3,2.32 45.31"
        AnswerFileDialog(Path.Combine(folder, "x.geojson"))
        UserClick(ModStart.fMDI.MnuVertexToGjson)
        Check(Directory.GetFiles(folder, "x.*").Contains(Path.Combine(folder, "x.geojson")), "x.geojson made: " & Join(Directory.GetFiles(folder)))
        Dim psi As New ProcessStartInfo("ogrinfo", "-al """ & Path.Combine(folder, "x.geojson") & """") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p = Process.Start(psi)
            Dim info = p.StandardOutput.ReadToEnd()
            Check(info.Contains("(2.3 45.3,2.32 45.31)"), "line read back by ogrinfo: " & info)
        End Using
        ' Two outer rings in memory are saved as two polygons, both read back.
        ModStart.gVertexChain = "LATLON§O,2.3 45.3,2.32 45.3,2.32 45.32,2.3 45.3§O,2.4 45.3,2.42 45.3,2.42 45.32,2.4 45.3"
        AnswerFileDialog(Path.Combine(folder, "y.geojson"))
        UserClick(ModStart.fMDI.MnuVertexToGjson)
        psi.Arguments = "-al """ & Path.Combine(folder, "y.geojson") & """"
        Using p = Process.Start(psi)
            Dim info = p.StandardOutput.ReadToEnd()
            Check(info.Contains("((2.3 45.3,") AndAlso info.Contains("((2.4 45.3,"), "both polygons read back by ogrinfo: " & info)
        End Using
    End Sub

    ' The GPS (serial port stand-in fed with NMEA sentences) gives the current point.
    Public Sub TestGpsPositionBecomesCurrentPoint()
        EnsureMain()
        Dim script = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "stubs", "gps", "gps-start.sh"))
        Process.Start("bash", """" & script & """ /dev/ttyUSB9 43.6350 3.8689").WaitForExit()
        Try
            UserClick(ModStart.fMDI.MnuGPS)
            Check(ModStart.fMDI.FraGPS.Visible, "GPS panel shown")
            Check(ModStart.fMDI.CboCOM.Items.Contains("/dev/ttyUSB9"), "GPS port listed")
            ModStart.fMDI.CboCOM.SelectedItem = "/dev/ttyUSB9"
            Check(PumpUntil(Function() ModStart.fMDI.TxtGPS.Text <> "", 15), "position read: " & ModStart.fMDI.LblGPS.Text)
            Check(ModStart.fMDI.TxtGPS.Text.StartsWith("43.635000"), "latitude shown: " & ModStart.fMDI.TxtGPS.Text)
            UserClick(ModStart.fMDI.CmdCur)
            Check(ModStart.gCurLat = "XD43.6350000000" AndAlso ModStart.gCurOrigin = "GPS", "GPS position is the current point: " & ModStart.gCurLat)
            UserClick(ModStart.fMDI.CmdStopGPS)
            Check(Not ModStart.fMDI.FraGPS.Visible, "GPS panel closed")
        Finally
            Process.Start("bash", """" & script & """ stop /dev/ttyUSB9").WaitForExit()
        End Try
    End Sub

    ' The thickness of the lines shown is kept for the user; an empty or zero one is 2.
    Public Sub TestMapLineThicknessKeptForUser()
        OpenMapAt("XD43.6301", "XD3.8912")
        ModStart.fGOOM.TxtThickness.Text = "5"
        Check(ModStart.gLineThickness = 5 AndAlso ModLib.FetchParameter(ModStart.myUserID, "CARTLineThickness", "") = "5", "thickness 5 kept")
        ModStart.fGOOM.TxtThickness.Text = ""
        Check(ModStart.gLineThickness = 2 AndAlso ModLib.FetchParameter(ModStart.myUserID, "CARTLineThickness", "") = "2", "default thickness 2")
        CloseMap()
    End Sub

    ' The GPS gives no current point before its first position.
    Public Sub TestGpsWithoutPositionGivesNoPoint()
        EnsureMain()
        ModStart.gCurLat = "XD43.6301"
        UserClick(ModStart.fMDI.MnuGPS)
        Messages.Clear()
        UserClick(ModStart.fMDI.CmdCur)
        Check(PumpUntil(Function() Messages.Any(Function(m) m.Contains("Pas encore de position GPS")), 10), "no position yet")
        Check(ModStart.gCurLat = "XD43.6301", "current point unchanged")
        UserClick(ModStart.fMDI.CmdStopGPS)
    End Sub

    ' "Sites": the GIS file shown is cut down to the criterion kept in its companion .txt file.
    Public Sub TestSIGFileOnMapWithItsOwnCriterion()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim file = Path.Combine(MapFolder(), "Espaces.geojson")
        IO.File.WriteAllText(file, "{""type"":""FeatureCollection"",""features"":[" &
                             "{""type"":""Feature"",""properties"":{""NOM"":""Mare""},""geometry"":{""type"":""Polygon"",""coordinates"":[[[3.88,43.62],[3.9,43.62],[3.9,43.64],[3.88,43.62]]]}}," &
                             "{""type"":""Feature"",""properties"":{""NOM"":""Bois""},""geometry"":{""type"":""Polygon"",""coordinates"":[[[3.86,43.63],[3.87,43.63],[3.87,43.64],[3.86,43.63]]]}}]}")
        IO.File.WriteAllText(Path.ChangeExtension(file, ".txt"), "NOM = Bois", Text.Encoding.GetEncoding("iso-8859-1"))
        ModStart.fGOOM.ChkSiteNearest.Checked = True
        AnswerFileDialog(file)
        UserClick(ModStart.fGOOM.CmdSIG)
        ModStart.fGOOM.ChkSiteNearest.Checked = False
        Check(ModStart.chainToWeb.Contains("#ML§Bois§") AndAlso Not ModStart.chainToWeb.Contains("#ML§Mare§"), "only the file's own selection shown: " & ModStart.chainToWeb)
        CloseMap()
    End Sub

    ' The current extract of OBSERVATIONS on the map, as markers (superposed observations
    ' grouped), then grouped by 1 km grid square; "Effacer tout" clears them.
    Public Sub TestMapExtractWithGridSquares()
        OpenMapAt("XD43.6301", "XD3.8912")
        GetType(FrmMDI).GetMethod("OpenObse", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ModStart.fMDI, Nothing)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.tName IsNot Nothing AndAlso ModStart.fOBSE.tName.Rows.Count > 0, 30), "extract of OBSERVATIONS")
        ModStart.fGOOM.CboMarker.SelectedIndex = 0
        ModStart.fGOOM.TxtLegend.Text = "Extrait"
        UserClick(ModStart.fGOOM.CmdObse)
        Check(ModStart.chainToWeb.Contains("#OB§") AndAlso ModStart.chainToWeb.Contains("§c140707nr§§§LATLON§"), "markers of the extract: " & ModStart.chainToWeb)
        ModStart.fGOOM.CboSquare.SelectedIndex = 0
        UserClick(ModStart.fGOOM.CmdSquare)
        Check(ModStart.chainToWeb.Contains("#SQ§01km") AndAlso ModStart.chainToWeb.Contains(" obs.§c140707nr§"), "grid squares with their counts: " & ModStart.chainToWeb)
        Check(ModStart.fGOOM.LblNObseSets.Text = "2", "two sets shown")
        UserClick(ModStart.fGOOM.CmdDelAll)
        Check(Not ModStart.chainToWeb.Contains("#OB§") AndAlso Not ModStart.chainToWeb.Contains("#SQ§"), "sets erased")
        ModStart.fOBSE.Close()
        CloseMap()
    End Sub

    ' Option 2: "Ajouter les points de l'extrait" (markers and legend without choice) adds
    ' the current extract of OBSERVATIONS to the map.
    Public Sub TestMapExtractOption2()
        OpenMapAt("XD43.6301", "XD3.8912")
        GetType(FrmMDI).GetMethod("OpenObse", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ModStart.fMDI, Nothing)
        Check(PumpUntil(Function() ModStart.fOBSE IsNot Nothing AndAlso ModStart.fOBSE.tName IsNot Nothing AndAlso ModStart.fOBSE.tName.Rows.Count > 0, 30), "extract of OBSERVATIONS")
        UserClick(ModStart.fGOOM.CmdObse2)
        Check(Split(ModStart.chainToWeb, "#OB§").Length = 4, "the extract's three groups of points: " & ModStart.chainToWeb)
        Check(ModStart.fGOOM.LblNObseSets.Text = "1", "one set shown")
        ModStart.fOBSE.Close()
        CloseMap()
    End Sub

    ' The grid MGRS (converted by GeoConvert through the Windows command shell): the current point
    ' shown as its MGRS reference, and a current point given by that reference shown back in latitude
    ' and longitude.
    Public Sub TestMapCoordinatesInMGRS()
        OpenMapAt("XD43.6301", "XD3.8912")
        Dim grid = ModStart.fGOOM.CboGrid
        grid.SelectedIndex = Array.IndexOf(ModStart.gGrid, "MGRS")
        Check(ModStart.fGOOM.TxtCoor.Text = "MGRS 31TEJ 71893 31176 WGS84", "MGRS reference of the point: " & ModStart.fGOOM.TxtCoor.Text)
        ModStart.gCurLat = "" : ModStart.gCurLon = "" : ModStart.gCurCar = ModStart.fGOOM.TxtCoor.Text
        grid.SelectedIndex = Array.IndexOf(ModStart.gGrid, "LATLON")
        Check(ModStart.fGOOM.TxtCoor.Text Like "LATLON 43.6301* 3.8912* WGS84", "back in latitude and longitude: " & ModStart.fGOOM.TxtCoor.Text)
        CloseMap()
    End Sub

    ' The map from SITES: its map button opens the map to the right of the window, following its sites.
    Public Sub TestMapOpensFromSites()
        EnsureMain()
        ModStart.ConnectionIsActive = True
        If ModStart.fGOOM IsNot Nothing Then ModStart.fGOOM.Close()
        ModStart.fMDI.TooSiteClick()
        UserClick(ModStart.fSITE.CmdGoom)
        Check(PumpUntil(Function() ModStart.fGOOM IsNot Nothing AndAlso ModStart.fGOOM.Visible, 20), "map window open")
        Check(ModStart.gOKGoomSite = "True" AndAlso ModStart.fGOOM.Left = ModStart.fSITE.Width + 4, "map beside SITES, following its sites")
        Check(ModStart.chainToWeb.StartsWith("TOWEB#"), "map page built")
        ModStart.fSITE.Close()
        CloseMap()
    End Sub

    ' A point is looked up in the outlines of the protected areas' own file.
    Public Sub TestPointFoundInProtectedArea()
        EnsureMain()
        Dim enp = ModStart.dataUserFolder & "serdat_enp2017"
        File.WriteAllText(enp, "RNN1§1§1§34§Réserve§ENP§5§O§43§44§3§4§43,3;43,4;44,4;44,3;43,3;§" & vbLf)
        Dim found(0) As String
        Try
            ModLib.GetPolyFast("ENP", 1, {"43.5"}, {"3.5"}, found, "CODE")
            Check(found(0) = "RNN1", "the point is in the protected area")
        Finally
            File.Delete(enp)
        End Try
    End Sub

End Module
