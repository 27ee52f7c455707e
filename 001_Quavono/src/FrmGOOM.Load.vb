Imports System.IO

Partial Public Class FrmGOOM
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ouverture du module : barre des coordonnées en haut, carte sur le reste, panneau de commande
    ''' mobile replié sur son icône ; listes du panneau, couleur et épaisseur des lignes, pages
    ''' publiées, puis la carte centrée sur le point en cours.
    ''' </summary>
    Private Sub FrmGOOM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i As Integer

        blockedEvent = True
        gWebGoomIgnHtm = "/v2/zentadex_goom_ign.htm"

        FraCoor.Dock = DockStyle.Top
        WebMap.Dock = DockStyle.Fill
        FraCommand.BringToFront()
        iFraWidth = FraCommand.Width
        iFraHeight = FraCommand.Height
        FraCommand.Size = PicCommand.Size

        With CboAddress
            .Items.Clear()
            .Items.Add("Coordonn.")
            .Items.Add("Aller vers     >>adresse")
            .Items.Add("Centrer sur le site")
            .Items.Add("Centrer sur l'observation")
            .Text = "Coordonn."
        End With
        With CboGrid
            .Items.Clear()
            For i = 0 To gGridCount - 1
                .Items.Add(gGridLibel(i))
            Next i
        End With
        With CboSquare
            .Items.Clear()
            .Items.Add("01km")
            .Items.Add("05km")
            .Items.Add("10km")
            .Text = gSquare
        End With
        With CboFormat
            .Items.Clear()
            .Items.Add("bmp")
            .Items.Add("jpg")
            .Items.Add("png")
            .Items.Add("tif")
            .Text = "jpg"
        End With
        ' Les marqueurs dans l'ordre des images (CboMarker_DrawItem), le dernier choisi repris du
        ' fichier que CboMarker_SelectedIndexChanged écrit.
        With CboMarker
            .Items.Clear()
            For Each sKey As String In ImaMarker.Images.Keys
                .Items.Add(sKey)
            Next
            markerKey = ""
            If File.Exists(appUserFolder & "CoreZentadexObseMarkerKey.txt") Then markerKey = File.ReadAllText(appUserFolder & "CoreZentadexObseMarkerKey.txt", System.Text.Encoding.UTF8)
            If .Items.Contains(markerKey) Then .Text = markerKey
        End With

        TxtColor.BackColor = Color.FromArgb(gLineColor)
        TxtThickness.Text = gLineThickness.ToString
        LblZoomf.Text = gCurZoomf
        nobseSets = 0
        LblNObseSets.Text = "0"
        If baseID <> "" Then
            LblNom.Text = PINCode(baseID) & "-" & baseID & "-"
            CartoInfo()
        End If

        blockedEvent = False
        i = Array.IndexOf(gGrid, gCurGrid)
        CboGrid.SelectedIndex = Math.Max(i, 0)

        chainToWeb = ChainToWebCur0("")
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
    End Sub

    Private Sub FrmGOOM_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        fGOOM = Nothing
    End Sub

    ''' <summary>
    ''' Affiche le point en cours dans la grille choisie.
    ''' </summary>
    Private Sub CboGrid_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboGrid.SelectedIndexChanged
        Dim aCoor As Double
        Dim bCoor As Double
        Dim sCoor As String = ""
        If blockedEvent Or CboGrid.SelectedIndex < 0 Then Exit Sub
        mapGrid = gGrid(CboGrid.SelectedIndex)
        mapdatum = gGridDatum(CboGrid.SelectedIndex)
        ConvertLatLonCar(mapGrid, gCurLat, gCurLon, gCurCar, aCoor, bCoor, sCoor)
        TxtCoor.Text = sCoor
    End Sub

    ''' <summary>
    ''' Type de maille des regroupements (CmdSquare), gardé pour la base.
    ''' </summary>
    Private Sub CboSquare_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboSquare.SelectedIndexChanged
        If blockedEvent Then Exit Sub
        gSquare = CboSquare.Text
        StoreParameter("system", "SQUAREType", gSquare, "")
    End Sub

    ''' <summary>
    ''' "Sites" : le fichier SIG affiché (CmdSIG) est réduit aux géométries proches du point en
    ''' cours, selon le critère de son fichier .txt associé (SIGToText, recherche NEAREST).
    ''' </summary>
    Private Sub ChkSiteNearest_CheckedChanged(sender As Object, e As EventArgs) Handles ChkSiteNearest.CheckedChanged
        siteMode = ""
        If ChkSiteNearest.Checked Then siteMode = "NEAREST"
    End Sub

    ''' <summary>
    ''' Ouvre dans le navigateur la page publiée choisie (voir CmdPublish).
    ''' </summary>
    Private Sub CmdOpenPage_Click(sender As Object, e As EventArgs) Handles CmdOpenPage.Click
        Try
            Process.Start(serverHttp & "/carto/" & CboWebPublished.Text)
        Catch ex As Exception
            MsgBox("Erreur dans CmdOpenPage : " & ErrExplain("FrmGOOM CmdOpenPage", ex.Message, ex.StackTrace, serverHttp & "/carto/" & CboWebPublished.Text), vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdRestart_Click(sender As Object, e As EventArgs) Handles CmdRestart.Click
        CmdGeomeClick()
    End Sub

    Private Sub CmdVertexToMap_Click(sender As Object, e As EventArgs) Handles CmdVertexToMap.Click
        CmdVertexToMapClick()
    End Sub

    ''' <summary>
    ''' Affiche les lignes, polygones et points d'un fichier SIG (critère de sélection TxtLibel).
    ''' </summary>
    Private Sub CmdSIG_Click(sender As Object, e As EventArgs) Handles CmdSIG.Click
        Dim nRows As Integer
        Dim sSearch As String
        Dim errmsg As String
        Dim towebChain As String = ""
        Dim vertexChain As String = ""

        FraCommand.Size = PicCommand.Size
        With DiaOpen
            .InitialDirectory = gSigFolder
            .FileName = ""
            .Title = "Afficher un fichier SIG"
            .Filter = "Fichiers SIG (*.shp, *.geojson, *.gpkg, *.gml)|*.shp;*.geojson;*.gpkg;*.gml"
            .FilterIndex = 1
            If .ShowDialog <> DialogResult.OK Then Exit Sub
            sSearch = TxtLibel.Text
            If siteMode = "NEAREST" Then sSearch = "NEAREST"
            errmsg = SIGToText(.FileName, False, nRows, sSearch, towebChain, vertexChain)
            If errmsg <> "" Then
                MsgBox(errmsg, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            gMapsFolder = Path.GetDirectoryName(.FileName)
        End With
        chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") & obseToWeb & lastobseToWeb & towebChain
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
        SaveI("GoomSIG")
    End Sub

    ''' <summary>
    ''' Regroupe les observations de l'extrait en cours par maille Lambert 93 (type CboSquare) :
    ''' une maille (enregistrement #SQ) par maille occupée, avec le nombre d'observations et la
    ''' taille du cercle de regroupement, de Mini (une observation) à Maxi (Nbr max ou plus) en %
    ''' de la maille. Le jeu s'ajoute aux extraits déjà affichés, comme CmdObse.
    ''' </summary>
    Private Sub CmdSquare_Click(sender As Object, e As EventArgs) Handles CmdSquare.Click
        Dim dt As New DataTable
        Dim x As String
        Dim y As String
        Dim w As String
        Dim t As String
        Dim r As Integer
        Dim n As Integer
        Dim iMini As Integer
        Dim iMaxi As Integer
        Dim iLim As Integer
        Dim iSize As Integer
        Dim sArea As String = ""
        Dim sPoly As String = ""
        Dim lAreas As New List(Of String)
        Dim lCounts As New List(Of Integer)
        Dim sb As New System.Text.StringBuilder

        If fOBSE Is Nothing Then
            MsgBox("Il faut ouvrir OBSERVATIONS et effectuer l'extrait voulu !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        If CboSquare.Text = "" Then
            MsgBox("Sélectionner un type de maille", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        FraCommand.Size = PicCommand.Size
        obseToWeb += lastobseToWeb
        obseLegend += lastobseLegend

        dt = fOBSE.tName.Copy
        x = fOBSE.selectSQL
        y = fOBSE.fromSQL
        w = fOBSE.whereSQL
        If InStr(x, "OGLL_LAT") = 0 Or InStr(y, "JOIN TMP_OGLL") = 0 Then
            x = DeduplicatedCsChain(x & ACF("OGLL_LAT,OGLL_LON"))
            y = PlusJoinClause(y, " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID")
            t = ActionMakeDataTable(dbMain, dt, x, y, w, "OBSE_ID", 0, False, True)
        End If

        ' Observations comptées par maille, dans l'ordre où les mailles apparaissent ('999' : sans
        ' coordonnées, voir TMP_OGLL).
        For r = 0 To dt.Rows.Count - 1
            If SnN(dt.Rows(r).Item("OGLL_LAT")) <> "" And SnN(dt.Rows(r).Item("OGLL_LAT")) <> "999" Then
                LatlonToAreaname(Val(SnN(dt.Rows(r).Item("OGLL_LON"))), Val(SnN(dt.Rows(r).Item("OGLL_LAT"))), sArea, Val(CboSquare.Text))
                n = lAreas.IndexOf(sArea)
                If n = -1 Then
                    lAreas.Add(sArea)
                    lCounts.Add(1)
                Else
                    lCounts(n) += 1
                End If
            End If
        Next r

        iMini = Val(TxtMiniSize.Text)
        iMaxi = Val(TxtMaxiSize.Text)
        iLim = Math.Max(Val(TxtNbrLim.Text), 2)
        For n = 0 To lAreas.Count - 1
            AreanameToPolygon(lAreas(n), sPoly)
            iSize = iMini + (iMaxi - iMini) * (Math.Min(lCounts(n), iLim) - 1) / (iLim - 1)
            sb.Append("#SQ§" & lAreas(n) & " : " & lCounts(n).ToString & " obs.§" & markerKey & "§" & iSize.ToString & "§§" & sPoly)
        Next n

        MDIMsg(lAreas.Count.ToString & " mailles pour " & dt.Rows.Count.ToString & " observations", "")
        lastobseLegend = "<tr><td>" & CboSquare.Text & "</td><td>" & TxtLegend.Text & "</td></tr>"
        lastobseToWeb = sb.ToString
        chainToWeb = ChainToWebCur0("<table>" & obseLegend & lastobseLegend & "</table>") + obseToWeb + lastobseToWeb
        WebMap.WebView.Url = serverHttp & gWebGoomIgnHtm
        nobseSets += 1
        LblNObseSets.Text = nobseSets.ToString
        MouseBack()
        SaveI("GoomSquareSet")
    End Sub

    ''' <summary>
    ''' Panneau de commande mobile : déplacé en tirant son icône, ouvert ou refermé par un simple
    ''' clic sur l'icône (ncount compte les déplacements du tirage).
    ''' </summary>
    Private Sub PicCommand_MouseDown(sender As Object, e As MouseEventArgs) Handles PicCommand.MouseDown
        drag = True
        ncount = 0
        mousex = Windows.Forms.Cursor.Position.X - FraCommand.Left
        mousey = Windows.Forms.Cursor.Position.Y - FraCommand.Top
    End Sub
    Private Sub PicCommand_MouseMove(sender As Object, e As MouseEventArgs) Handles PicCommand.MouseMove, FraCommand.MouseMove
        If drag Then
            ncount += 1
            FraCommand.Left = Windows.Forms.Cursor.Position.X - mousex
            FraCommand.Top = Windows.Forms.Cursor.Position.Y - mousey
        End If
    End Sub
    Private Sub PicCommand_MouseUp(sender As Object, e As MouseEventArgs) Handles PicCommand.MouseUp
        drag = False
        If ncount < 3 Then
            If FraCommand.Width = PicCommand.Width Then
                FraCommand.Size = New Size(iFraWidth, iFraHeight)
            Else
                FraCommand.Size = PicCommand.Size
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clic sur la carte : le point cliqué est pris au bout de TimClick, que le double-clic (zoom
    ''' de la carte) arrête.
    ''' </summary>
    Private Sub WebMap_MouseClick(sender As Object, e As MouseEventArgs) Handles WebMap.MouseClick
        loc = e.Location
        TimClick.Start()
    End Sub
    Private Sub WebMap_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles WebMap.MouseDoubleClick
        TimClick.Stop()
    End Sub

    ''' <summary>
    ''' Point cliqué (loc) : la carte est centrée sur le point en cours au zoom gCurZoomf (pixels
    ''' Web Mercator, 256 × 2^zoom pour le monde). Il devient le point en cours, affiché dans la
    ''' grille choisie et, si demandé, copié en latitude et longitude WGS84 dans le presse-papier.
    ''' </summary>
    Private Sub TimClick_Tick(sender As Object, e As EventArgs) Handles TimClick.Tick
        Dim iZoom As Integer
        Dim dLat As Double
        Dim dLon As Double
        Dim xCenter As Double
        Dim yCenter As Double
        Dim sCoor As String = ""

        TimClick.Stop()
        iZoom = Val(gCurZoomf)
        ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, dLat, dLon, sCoor)
        xCenter = (dLon + 180.0) / 360.0 * 256 * 2 ^ iZoom
        yCenter = (1 - Math.Log(Math.Tan(dLat * Math.PI / 180) + 1 / Math.Cos(dLat * Math.PI / 180)) / Math.PI) / 2 * 256 * 2 ^ iZoom
        ' Au niveau iZoom + 8, une tuile est un pixel du niveau iZoom.
        ConvertTileLLXY(iZoom + 8, pointlat, pointlon, "FROM", CInt(xCenter + loc.X - WebMap.Width / 2), CInt(yCenter + loc.Y - WebMap.Height / 2))

        gCurLat = "XD" & EnsureDot(Format(pointlat, "0.0000000000"))
        gCurLon = "XD" & EnsureDot(Format(pointlon, "0.0000000000"))
        gCurCar = ""
        gCurAddress = ""
        gCurOrigin = "ClickGoom"
        gGoomClickWatch = Stopwatch.StartNew()
        CboGrid_SelectedIndexChanged(CboGrid, EventArgs.Empty)
        If ChkClipLatlon.Checked Then Clipboard_SetText(EnsureDot(Format(pointlat, "0.0000000")) & " " & EnsureDot(Format(pointlon, "0.0000000")))
        MDIMsg("Le point cliqué devient le point en cours ...", "")
    End Sub

    ''' <summary>
    ''' Couleur des lignes affichées, gardée pour l'utilisateur.
    ''' </summary>
    Private Sub TxtColor_Click(sender As Object, e As EventArgs) Handles TxtColor.Click
        DiaColor.Color = TxtColor.BackColor
        If DiaColor.ShowDialog = DialogResult.OK Then
            TxtColor.BackColor = DiaColor.Color
            gLineColor = DiaColor.Color.ToArgb
            StoreParameter(myUserID, "CARTLineColor", gLineColor.ToString, "")
        End If
    End Sub

    ''' <summary>
    ''' Epaisseur des lignes affichées (2 par défaut), gardée pour l'utilisateur.
    ''' </summary>
    Private Sub TxtThickness_TextChanged(sender As Object, e As EventArgs) Handles TxtThickness.TextChanged
        If blockedEvent Then Exit Sub
        gLineThickness = Val(TxtThickness.Text)
        If gLineThickness = 0 Then gLineThickness = 2
        StoreParameter(myUserID, "CARTLineThickness", gLineThickness.ToString, "")
    End Sub

End Class
