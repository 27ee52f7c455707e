' Converts a GIS file in GML, SHP, GEOJSON or GPKG into a tab-separated attribute table and a
' chain of line, centroid and point records in latitude/longitude. The source is first copied or
' converted to GML. Its GML coding and projection are then detected, taken from a cached .PRJ2
' file or asked of the user, and the data is reprojected to EPSG 4326 when needed. Later passes
' over the resulting GML count the features, collect the field names, and fill one DataTable row
' per feature with attributes, reduced geometry and centroid. That table is saved for the user and
' searched with a field=value criterion to fill towebChain and sVertexChain.
Imports System.IO
Imports System.Threading

Partial Module ModLib

    ''' <summary>
    ''' Returns an empty string on success and a French message on any failure, so callers must test
    ''' for "". nRows, towebChain and sVertexChain are filled through ByRef. When OKInputBox is
    ''' True, sSearch is replaced by what the user types. Otherwise sSearch is the criterion itself,
    ''' or NEAREST to use the criterion stored in the companion .txt file.
    ''' </summary>
    Public Function SIGToText(ByRef sigPath As String, ByRef OKInputBox As Boolean, ByRef nRows As Integer, ByRef sSearch As String, ByRef towebChain As String, ByRef sVertexChain As String) As String

        Dim i As Integer, j As Integer, k As Integer, m As Integer, iCar As Integer, pPos As Integer, pEnd As Integer
        Dim iRow As Integer, iCol As Integer, iLine As Integer, nStep As Integer, nLines As Integer, iColor As Integer, col2 As Integer
        Dim SearchVal As String, Searchfld1 As String = "", Searchfld2 As String, SearchFld As String, SearchVar As String
        Dim Directory As String, NomFich As String, sFormat As String, sExclude As String
        Dim SearchItem() As String, cols() As String, alist() As String, zz() As String, zw() As String, w() As String, sGrids() As String
        Dim PolyVertex As String = ""
        Dim searchtable As New DataTable, Row As DataRow
        Dim reponse As DialogResult, sGrid As String, sCurlat0 As String, sCurlon0 As String
        Dim longT As Double, latT As Double, IsInPxyRect As Boolean = False
        Dim tR As String, af As Double, bf As Double, xTol As Double, yTol As Double, langE As Double, lanE As Double
        Dim sb As New System.Text.StringBuilder, swriter As StreamWriter
        Dim CentroideLat As String, CentroideLon As String, sGeom As String
        Dim sColorChain As String, sColorList() As String, Lcolor As String, LineThickness As String
        Dim sigReader As StreamReader, sLine As String, sText As String, iSplit As String, sPrj As String
        Dim z As String, v As String, aw As String, pInter As String, text As String
        Dim AttributeName As String

        SIGToText = ""

        '<GESTION DES SIG EN MODE TEXTE>
        '*******************************************************************************
        '* Cette fonction a pour objet de transformer un fichier SIG en un fichier
        '* tabulaire (attributs, centroïdes et géométrie de chaque élément) et de
        '* renvoyer les géométries retenues sous forme de chaînes de lignes et de points.
        '*
        '* Le fichier SIG source peut être exprimé en GML, SHP, GEOJSON ou GPKG ;
        '* il est converti en GML 4326 avant lecture.
        '*******************************************************************************

        'Possibilité d'avoir 2 types de critères de recherche : Ligne_x = ZZ000 ou NOM_SITE = À la Montagne Ronde, Les Houlles
        'En cas particulier, si la valeur vaut NEAREST, on retient le critère enregistré dans le fichier texte associé au fichier SIG

        If sSearch = "NEAREST" Then
            ' Only the NEAREST search needs a reference point. af is used as a latitude in degrees
            ' in the cosine below, and af and bf are the centre of the rectangle tested near the
            ' end.
            z = ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, af, bf, v)
            'demi-tolérance pour faire un buffer autour du point central
            xTol = (gdNearest / 2) / 110.54        'en degrés de latitude
            yTol = (gdNearest / 2) / (111.32 * Math.Cos(af * Math.PI / 180))     'en degrés de longitude
        End If

        ' The companion file has the same path as the GIS file with .txt in place of its
        ' extension. iSplit first holds that path, then the first line read from it.
        iSplit = PathRadical(sigPath) & ".txt"
        Searchfld1 = ""
        Searchfld2 = ""
        If File.Exists(iSplit) Then
            Using txtReader As New StreamReader(iSplit, System.Text.Encoding.GetEncoding("iso-8859-1"))
                iSplit = txtReader.ReadLine
                ' The first line is split on § into criterion, colour name and thickness. The
                ' colour is looked up in htCartoColor and stored as an ARGB integer in gLineColor.
                alist = Split(iSplit, "§")
                sPrj = alist(0)
                sPrj = TrimAllSpaces(sPrj)
                sPrj = Replace(sPrj, " =", "=")
                sPrj = Replace(sPrj, "= ", "=")
                ' For "Ligne_x=ZZ000" the = is at position 8, so Searchfld1 becomes "Ligne_x" and
                ' Searchfld2 becomes "ZZ000". Without an =, both stay empty.
                iCar = InStr(sPrj, "=")
                If iCar > 0 Then
                    Searchfld1 = Mid(sPrj, 1, iCar - 1)
                    Searchfld2 = Mid(sPrj, iCar + 1, Len(sPrj) - iCar)
                End If
                'color
                If alist.Length > 1 Then gLineColor = CType(htCartoColor(alist(1)), Color).ToArgb
                'thickness
                If alist.Length > 2 Then gLineThickness = CInt(alist(2))
            End Using
        End If

        ' This thickness goes into every #ML record built below; the gLineThickness read from the
        ' companion file is not used for it.
        LineThickness = "2"

        '<Dictionnaire des couleurs>
        sColorChain = "-65536,-256,-16711936,-32768,-16711681,-1,-32513,-6946923,-12800769,-4898561,-6946817,-65281"
        ' Twelve ARGB values; each selected line gets entry col2 Mod 12, so the colours repeat
        ' from the thirteenth line on.
        sColorList = Split(sColorChain, ",")
        '</Dictionnaire des couleurs>

        'Valeurs par défaut.
        aw = "GML"
        NomFich = System.IO.Path.GetFileNameWithoutExtension(sigPath)
        ' The extension loses its dot and is upper-cased, so "zone.shp" gives "SHP".
        sFormat = UCase(FirstCharOff(System.IO.Path.GetExtension(sigPath)))
        SIGToText = ""
        'contrôle du format du fichier SIG à transformer en texte exploitable.
        If Not IsAmong(sFormat, "GML§SHP§GEOJSON§GPKG") Then
            ' Unsupported formats stop here, before any file is created.
            SIGToText = "Format de fichier SIG non supporté !"
            Exit Function
        End If

        'Pour mémo, exemple de chaîne renvoyée pour une ligne :
        '#ML§nom§rvbcolor§epaisseur§§LATLONgeometrie
        v = ""
        ' Outputs are emptied first so that an early exit never hands back chains from a previous
        ' call.
        sVertexChain = ""
        towebChain = ""
        sGrids = Nothing
        sPrj = ""

        Try

            '<Conversion en SIG, lecture dans le dossier d'images>
            '*******************************************************************
            MouseWait()
            ' Every later pass reads GML. A non-GML source is converted to a .GML beside it, which
            ' is then renamed, while a GML source is copied. Either way the detection passes read
            ' the _detect.GML file.
            If sFormat <> "GML" Then
                'Conversion du fichier to GML
                z = GDALConvertSIGToSIG(sigPath, sFormat, "GML", "", "")
                If z <> "" Then
                    'Erreur lors de la lecture / la transformation du fichier SIG
                    SIGToText = "Le fichier SIG n'a pas pu être lu"
                    MouseBack()
                    Exit Function
                Else
                    'On a créé un fichier GML à partir de la source, on le renomme pour détecter son format
                    TryToKill(PathRadical(sigPath) & "_detect.GML")
                    ' File.Move throws if the target exists, which is why any old _detect.GML is
                    ' removed first.
                    File.Move(PathRadical(sigPath) & ".GML", PathRadical(sigPath) & "_detect.GML")
                End If
            Else
                'Copie du fichier SIG
                FileCopy(sigPath, PathRadical(sigPath) & "_detect.GML")
            End If

            'Détection de la version du GML actif
            '*****************************
            sigReader = New StreamReader(PathRadical(sigPath) & "_detect.GML", System.Text.Encoding.UTF8)
            ' The first geometry line decides the GML coding: coordinates tags give V2, pos or
            ' posList give V3. If neither is found, aw keeps "GML", and that value reaches
            ' GMLGeomToPoly.
            While sigReader.Peek() > -1
                sText = sigReader.ReadLine
                If InStr(sText, "<ogr:geom") > 0 Then
                    If InStr(sText, "<gml:coordinates") > 0 Then
                        aw = "V2"
                        Exit While
                    ElseIf InStr(sText, "<gml:posList") > 0 Or InStr(sText, "<gml:pos") > 0 Then
                        aw = "V3"
                        Exit While
                    End If
                End If
            End While
            sigReader.Close()

            'détection du système de projection
            sCurlat0 = gCurLat
            ' gCurLat and gCurLon are saved so that the projection failure exits can put them back
            ' as they were.
            sCurlon0 = gCurLon
            sGrid = ""
            sPrj = ""
            ' A .PRJ2 file next to the source caches the projection chosen on an earlier run; when
            ' it exists, no detection or question is needed.
            Directory = PathRadical(sigPath) & ".PRJ2"
            If File.Exists(Directory) Then sPrj = My.Computer.FileSystem.ReadAllText(Directory, System.Text.Encoding.UTF8)

            'Sans fichier PRJ2, détection à partir du fichier GML
            If sPrj = "" Then
                sigReader = New StreamReader(PathRadical(sigPath) & "_detect.GML", System.Text.Encoding.UTF8)
                text = ""
                While sigReader.Peek() > -1
                    sText = sigReader.ReadLine
                    If InStr(sText, "<ogr:geom") > 0 Then
                        ' The EPSG code on the first geometry line is tried first. Only when it
                        ' yields nothing is the projection guessed from the size of the first
                        ' coordinate pair.
                        z = GetGridFromEPSG(sText, sGrid, sPrj)
                        If sPrj <> "" Then
                            Exit While
                        End If
                        ' V2 coordinates come as "x,y x,y ...", so the text is split on spaces and
                        ' the first pair on the comma. Absolute values are kept because only the
                        ' magnitudes are used.
                        If aw = "V2" Then
                            text = TagParsing(sText, "<gml:coordinates>", "</gml:coordinates>", 1, pEnd, False, 0)
                            zz = Split(text, " ")
                            zw = Split(zz(0), ",")
                            langE = Math.Abs(Val(Trim(zw(0))))
                            lanE = Math.Abs(Val(Trim(zw(1))))
                        Else
                            text = ""
                            If InStr(sText, "<gml:posList") > 0 Then
                                text = TagParsing(sText, "<gml:posList", "</gml:posList", 1, pEnd, False, 0)
                            Else
                                If InStr(sText, "<gml:pos") > 0 Then
                                    text = TagParsing(sText, "<gml:pos", "</gml:pos", 1, pEnd, False, 0)
                                End If
                            End If
                            If text <> "" Then
                                'Suppression de la fin de balise
                                iCar = InStr(text, ">")
                                ' The text returned for the opening tag still carries its
                                ' attributes. For '<gml:posList srsDimension="2">652000 6862000
                                ' ...' everything up to the first > is dropped, giving langE
                                ' 652000 and lanE 6862000.
                                If iCar > 0 Then text = Mid(text, iCar + 1, Len(text) - iCar)
                                zw = Split(text, " ")
                                langE = Math.Abs(Val(Trim(zw(0))))
                                lanE = Math.Abs(Val(Trim(zw(1))))
                            Else
                                langE = 0
                                lanE = 0
                            End If
                        End If
                        ' With no readable coordinates both values are 0 before this guess is
                        ' made. The loop always stops after the first geometry line.
                        z = GetGridFromXY(langE, lanE, sGrid, sPrj)
                        Exit While
                    End If
                End While
                sigReader.Close()

                ' Detection failed: the globals are restored, the cursor is reset and the message
                ' is returned.
                If sPrj = "" Then
                    SIGToText = "Projection non supportée"
                    MsgBox("Projection non supportée", MsgBoxStyle.Information, "ERREUR")
                    'remettre à la position centrale actuelle de l'image l'ancienne valeur
                    gCurLat = sCurlat0
                    gCurLon = sCurlon0
                    MouseBack()
                    Exit Function
                End If

                'Accepter la valeur de prj détectée ou afficher une boîte de saisie
                reponse = MsgBox("Le système de projection semble être " & sPrj & ". Acceptez-vous cette valeur (Oui) ou voulez-vous en saisir une autre (Non) ? ", _
                                 MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "SYSTEME DE PROJECTION")

                ' The default button is No, so pressing Enter leads to manual entry. Up to 99
                ' tries are allowed. A blank entry leaves sPrj empty, which the lookup below
                ' rejects as unknown.
                If reponse = DialogResult.No Then
                    For i = 1 To 99
                        sPrj = InputBox("Saisissez ici votre valeur du système de projection" & vbCrLf & _
                                        "Possibilités : LATLON, LIIEF, LIF, LIIF, LIIIF, LIVF, L93F, G2972", "Système de projection du Shapefile", "")
                        If Trim(sPrj) = "" Then
                            Exit For
                        Else
                            If Not IsAmong(sPrj, "LATLON§LIIEF§LIF§LIIF§LIIIF§LIVF§L93F§G2972") Then
                                MsgBox("Réponse incorrecte", MsgBoxStyle.Information, "ERREUR")
                            Else
                                Exit For
                            End If
                        End If
                    Next i
                End If
            End If

            ' gGrid and gGridEPSG are used as parallel arrays, so the same index gives the EPSG
            ' code. Writing .PRJ2 here means the next call on this file skips detection.
            i = Array.IndexOf(gGrid, sPrj)
            If i > -1 Then
                sGrid = gGridEPSG(i)
                My.Computer.FileSystem.WriteAllText(PathRadical(sigPath) & ".PRJ2", sPrj, False, System.Text.Encoding.UTF8)
            Else
                SIGToText = "Projection inconnue ou non supportée"
                MsgBox("Projection inconnue ou non supportée", MsgBoxStyle.Information, "ERREUR")
                'remettre à la position centrale actuelle de l'image l'ancienne valeur
                gCurLat = sCurlat0
                gCurLon = sCurlon0
                MouseBack()
                Exit Function
            End If

            ' The intermediate .GML from the first conversion has already been renamed;
            ' File.Delete does not throw if the file is missing.
            If sFormat <> "GML" Then
                File.Delete(PathRadical(sigPath) & ".GML")
            End If

            'Transformation du fichier en GML 4326
            If sPrj <> "LATLON" Then
                ' Projected data is converted again to EPSG 4326 so that every geometry and
                ' centroid below is in latitude/longitude.
                z = GDALConvertSIGToSIG(sigPath, sFormat, "GML", sGrid, "4326")
                If z <> "" Then
                    'Erreur lors de la lecture / la transformation du fichier SIG
                    SIGToText = "Le fichier SIG n'a pas pu être converti en format lisible !"
                    MouseBack()
                    Exit Function
                End If

                ' For a GML source the reprojected output comes back as _1.GML and replaces the
                ' source file. .PRJ2 is then set to LATLON, because the file on disk is now in
                ' degrees and must not be reprojected on the next run.
                If sFormat = "GML" Then
                    File.Delete(PathRadical(sigPath) & ".GML")
                    File.Move(PathRadical(sigPath) & "_1.GML", PathRadical(sigPath) & ".GML")
                    My.Computer.FileSystem.WriteAllText(PathRadical(sigPath) & ".PRJ2", "LATLON", False, System.Text.Encoding.UTF8)
                End If
            Else
                ' Data already in LATLON only needs the detection copy put in place as the .GML
                ' read below.
                FileCopy(PathRadical(sigPath) & "_detect.GML", PathRadical(sigPath) & ".GML")
            End If

            'Comptage des géométries et des lignes du fichier
            sigReader = New StreamReader(PathRadical(sigPath) & ".GML", System.Text.Encoding.UTF8)
            ' Each line containing "<ogr:geom" counts as one feature. The reading pass later uses
            ' the same test, so nRows matches the number of table rows used. nLines drives the
            ' progress bar.
            nRows = 0
            nLines = 0
            While sigReader.Peek() > -1
                sText = sigReader.ReadLine
                nLines = nLines + 1
                If InStr(sText, "<ogr:geom") > 0 Then nRows = nRows + 1
            End While
            sigReader.Close()

            'Dictionnaire des champs
            '*****************************
            sigReader = New StreamReader(PathRadical(sigPath) & ".GML", System.Text.Encoding.UTF8)
            pInter = ""
            ' Field names are taken from the lines that follow the first geometry, up to the
            ' closing tag that ends the feature. The code relies on the geometry being on a single
            ' line with one attribute per line after it.
            While sigReader.Peek() > -1
                sText = sigReader.ReadLine
                If InStr(sText, "<ogr:geom") > 0 Then
                    For i = 0 To 99
                        sText = Trim(sigReader.ReadLine)
                        sText = Replace(sText, "ogr:", "")
                        'Gestion d'un champ null
                        sText = Replace(sText, " xsi:nil=""true""", "><")
                        If sText Like "</*" Then Exit For
                        pPos = InStr(sText, "<")
                        pEnd = InStr(sText, ">")
                        ' After "ogr:" is removed, "<NOM_SITE>X</NOM_SITE>" gives pPos 1 and pEnd
                        ' 10, so Mid takes 8 characters, "NOM_SITE". A null field "<F
                        ' xsi:nil="true"/>" becomes "<F></>" and still yields "F".
                        pInter = pInter & Mid(sText, pPos + 1, pEnd - 2) & ","
                    Next i
                    If sText Like "</*" Then Exit While
                End If

            End While
            sigReader.Close()

            ' Drops the trailing comma added after the last name.
            If pInter <> "" Then pInter = LastCharOff(pInter)

            '<Détection des champs à extraire - hors geometrie>
            If pInter <> "" Then
                ' SearchItem keeps the field names in file order. It is reused to read the values
                ' of each feature and to check that a search field exists.
                SearchItem = Split(pInter, ",")
                For i = 0 To SearchItem.Length - 1
                    If Not IsAmong(SearchItem(i), sExclude) Then
                        searchtable.Columns.Add(SearchItem(i), GetType(String))
                    End If
                Next i
            End If
            'Centroïdes
            searchtable.Columns.Add("CENTROIDELAT", GetType(String))
            searchtable.Columns.Add("CENTROIDELON", GetType(String))
            'geometrie
            searchtable.Columns.Add("GEOMETRIE", GetType(String))

            ' Columns are built before this test, but with no feature the function stops before
            ' adding rows.
            If nRows = 0 Then
                SIGToText = "Erreur !!! Le fichier ne contient pas d'éléments géographiques, ou n'a pas pu être correctement lu !"
                MouseBack()
                Exit Function
            End If

            'Pour éviter les plantages, il faut créer au préalable toutes les lignes avant d'y ranger des données
            For iRow = 0 To nRows - 1
                ' All rows are created up front and filled with "", so that later writes by index
                ' j succeed and unread cells are empty strings rather than DBNull.
                Row = searchtable.NewRow()
                For iCol = 0 To searchtable.Columns.Count - 1
                    Row(iCol) = ""
                Next iCol
                searchtable.Rows.Add(Row)
            Next iRow

            MouseWait()
            'lecture des données à partir de la première géométrie
            '******************************************************
            sigReader = New StreamReader(PathRadical(sigPath) & ".GML", System.Text.Encoding.UTF8)
            sb = New System.Text.StringBuilder

            iLine = 0
            j = -1
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            fMDI.Refresh()
            ' The bar is refreshed about 500 times at most. With 12000 lines nStep is 24, and the
            ' percentage is capped at 100.
            nStep = CInt(Math.Max(1, nLines / 500))
            While sigReader.Peek() > -1
                iLine = iLine + 1
                sText = sigReader.ReadLine
                If InStr(sText, "<ogr:geom") > 0 Then
                    ' j starts at -1, so the first geometry fills row 0. Features and rows stay
                    ' aligned because both use the same "<ogr:geom" test.
                    j = j + 1
                    'Récupération de la géométrie, réduite par Douglas-Peucker
                    sGeom = GMLGeomToPoly(sText, aw)
                    text = sGeom
                    ' text keeps the unreduced geometry passed in. sGeom, which is then stored, is
                    ' passed in to receive the result of the reduction.
                    DouglasPeuckerReduction(text, 900, sGeom)

                    If pInter <> "" Then
                        'Il faut lire tous les items détectés
                        sText = ""
                        ' Attribute lines are concatenated with "ogr:" removed until the closing
                        ' tag of the feature, up to 100 lines. Null fields become empty elements,
                        ' so they read as "".
                        For i = 0 To 99
                            sLine = Trim(sigReader.ReadLine)
                            v = Replace(sLine, "<ogr:", "<")
                            v = Replace(v, "</ogr:", "</")
                            'Gestion d'un champ null
                            v = Replace(v, " xsi:nil=""true""", "><")
                            sText = sText & v
                            If sLine Like "</*" Then Exit For
                        Next i
                        'Lecture des items
                        For i = 0 To SearchItem.Length - 1
                            ' Each value is the text between "<FIELD>" and the next "</", so a
                            ' field missing from this feature stays "".
                            text = TagParsing(sText, "<" & SearchItem(i) & ">", "</", 1, pEnd, False, 0)
                            searchtable.Rows(j).Item(SearchItem(i)) = text
                        Next i
                    End If
                    'Lecture des coordonnées du centroïde
                    '************************************
                    CentroideLat = ""
                    CentroideLon = ""
                    ' Geometries beginning "LATLON§P" are points. They get no GEOMETRIE and take
                    ' their coordinates straight from the text. Other geometries get a computed
                    ' centroid.
                    If Not Trim(sGeom) Like "LATLON§P*" Then
                        searchtable.Rows(j).Item("GEOMETRIE") = sGeom
                        z = CentroidLenAreaLLWire(sGeom, CentroideLat, CentroideLon, text, text, text)
                        ' The first two characters of each centroid value returned are skipped
                        ' before storing.
                        searchtable.Rows(j).Item("CENTROIDELAT") = EnsureComma(Mid(CentroideLat, 3, 255))
                        searchtable.Rows(j).Item("CENTROIDELON") = EnsureComma(Mid(CentroideLon, 3, 255))
                    Else
                        'Cas d'un point : pas de géométrie, seulement les coordonnées
                        searchtable.Rows(j).Item("GEOMETRIE") = ""
                        If Len(sGeom) > 6 Then
                            ' The point text from the tenth character is split on spaces. The
                            ' first value is stored as longitude and the second as latitude.
                            text = Mid(sGeom, 10, Len(sGeom) - 9)
                            w = Split(text, " ")
                            searchtable.Rows(j).Item("CENTROIDELAT") = EnsureComma(w(1))
                            searchtable.Rows(j).Item("CENTROIDELON") = EnsureComma(w(0))
                        Else
                            searchtable.Rows(j).Item("GEOMETRIE") = ""
                            searchtable.Rows(j).Item("CENTROIDELAT") = ""
                            searchtable.Rows(j).Item("CENTROIDELON") = ""
                        End If
                    End If
                End If
                'Animation de la progress bar
                If iLine Mod nStep = 0 Then
                    ' The percentage is computed in Double to avoid integer overflow of iLine*100
                    ' on large files.
                    fMDI.ProPCent.Value = CInt(Math.Min(CDbl(iLine * 100) / nLines, 100))
                    fMDI.ProPCent.Refresh()
                End If
            End While
            sigReader.Close()

            fMDI.ProPCent.Visible = False
            fMDI.Refresh()

            'Remplissage du fichier temporaire servant à construire le fichier retour utilisateur et à rechercher les champs
            '************************************************************
            z = ExportDataTabletoFile(searchtable, vbTab, True, appUserFolder & "_tempSIGToText.txt", True, False, "")

            'Génération du tableau brut SIG pour l'utilisateur
            '*************************************************************************
            tR = "-TableauBrutSIG"
            gEventQuidTag = "TEXTSIG"

            ' The temporary table written just above is copied to "<name>-TableauBrutSIG.txt" in
            ' the source folder for the user. It is also read again later for the plain-value
            ' search.
            sigReader = New StreamReader(appUserFolder & "_tempSIGToText.txt", System.Text.Encoding.UTF8)
            swriter = New StreamWriter(BackSlashed(PathFolder(sigPath)) & NomFich & tR & ".txt", False, System.Text.Encoding.UTF8)

            While sigReader.Peek() > -1
                tR = sigReader.ReadLine
                swriter.WriteLine(tR)
            End While
            sigReader.Close()
            swriter.Close()

            MouseBack()
            towebChain = ""

            ' With exactly one feature it is taken without asking. With several, a criterion from
            ' the dialog, the caller or the companion file selects them.
            Select Case nRows
                Case 0

                Case 1
                    'Une seule géométrie dans le fichier SIG
                    longT = Val(EnsureDot(SnN(searchtable.Rows(0).Item("CENTROIDELAT"))))
                    latT = Val(EnsureDot(SnN(searchtable.Rows(0).Item("CENTROIDELON"))))
                    ' An empty GEOMETRIE means the feature was a point. AttributeName becomes the
                    ' value of the companion-file field when that field exists.
                    sVertexChain = SnN(searchtable.Rows(0).Item("GEOMETRIE"))
                    AttributeName = "geometrie"
                    If Searchfld1 <> "" Then
                        For i = 0 To SearchItem.Length - 1
                            If SearchItem(i) = Searchfld1 Then
                                AttributeName = SnN(searchtable.Rows(0).Item(Searchfld1))
                                Exit For
                            End If
                        Next i
                    End If
                    Lcolor = sColorList(0)
                    If sVertexChain = "" Then
                        'cas d'un point seul
                        sb.Append("#PT§" & AttributeName & "§" & "§" & "§§LATLON§" & EnsureDot(Format(latT, "0.0000000000")) & " " & EnsureDot(Format(longT, "0.0000000000")))
                    Else
                        ' sGeom still holds the last geometry read, which is the only one here.
                        ' For longitude 2.35, Format gives "2.3500000000", and EnsureDot is
                        ' applied so the decimal mark is a dot.
                        sb.Append("#ML§" & AttributeName & "§" & Lcolor & "§" & LineThickness & "§§" & sGeom)
                        sb.Append("#CE§" & AttributeName & " (centroïde)§" & "§" & "§§LATLON§" & EnsureDot(Format(latT, "0.0000000000")) & " " & EnsureDot(Format(longT, "0.0000000000")))
                    End If
                    towebChain = sb.ToString()
                    sb.Clear()
                    If sSearch = "NEAREST" Then
                        MDIMsg("Une seule (multi-)ligne a été trouvée dans le fichier SIG, et vient d'être mise en mémoire !", "")
                    Else
                        MsgBox("Une seule (multi-)ligne a été trouvée dans le fichier SIG, et vient d'être mise en mémoire !", MsgBoxStyle.Information, "(MULTI -)LIGNE DU FICHIER SIG")
                    End If

                Case Else
                    ' Dialog loop of up to 99 tries. The previous entry is offered again, a blank
                    ' entry cancels, and a successful selection ends the loop.
                    If OKInputBox Then      'appel à partir de la boîte de dialogue
                        SearchVal = ""
                        For m = 1 To 99
                            tR = "Mise en mémoire d'une seule (multi-)ligne, composée d'une ou plusieurs géométries extraite(s) du fichier SIG." & _
                            "Pour sélectionner la ou les géométrie(s), indiquer un critère de sélection, au minimum le nom du champ suivi du signe = et du libellé du champ voulu ou d'une liste de libellés avec ou sans joker (casse et espaces hors libellés indifférents)." & _
                            " Ex. : NOM_SITE = La Plaine; LOCAL = La P*, Forêt*. Si vous ignorez le nom du champ, collez le presse-papier dans Excel pour identifier champs et valeurs disponibles." & _
                            " Nom du champ suivi de = * pour tout sélectionner en une seule multi-ligne. (ouvrir l'aide POLYGONES ET LIGNES pour plus d'information)."
                            sSearch = InputBox(tR, "(MULTI-)LIGNE EN MEMOIRE A PARTIR DU FICHIER SIG", SearchVal)
                            If Trim(sSearch) = "" Then
                                Exit For
                            Else
                                SearchVal = sSearch
                                sSearch = TrimAllSpaces(sSearch)
                                sSearch = Replace(sSearch, " =", "=")
                                sSearch = Replace(sSearch, "= ", "=")
                                iCar = InStr(sSearch, "=")
                                ' "FIELD=values" selects by pattern. Text without = is looked up
                                ' as a whole cell value in the temporary table.
                                If iCar > 0 Then
                                    SearchFld = Mid(sSearch, 1, iCar - 1)
                                    SearchVar = Trim(Mid(sSearch, iCar + 1, Len(sSearch) - iCar))
                                    AttributeName = SearchVar
                                    'Gestion des jokers * et virgules s'il y a lieu...
                                    cols = Split(SearchVar, ",")
                                    sb = New System.Text.StringBuilder()
                                    For k = 0 To cols.Length - 1
                                        For i = 0 To searchtable.Rows.Count - 1
                                            pInter = SnN(searchtable.Rows(i).Item(SearchFld))
                                            ' VB Like with both sides upper-cased gives
                                            ' case-insensitive wildcards. "LOCAL=La P*,Forêt*"
                                            ' tests each row's LOCAL against "LA P*" and then
                                            ' "FORÊT*", and "*" selects every row.
                                            If UCase(pInter) Like UCase(Trim(cols(k))) Then
                                                pInter = SnN(searchtable.Rows(i).Item("GEOMETRIE"))
                                                ' The leading LATLON is stripped from each matched
                                                ' geometry, and one LATLON is put back in front of
                                                ' the joined text, so all matches become a single
                                                ' multi-line.
                                                pInter = System.Text.RegularExpressions.Regex.Replace(pInter, "^LATLON", String.Empty)
                                                sb.Append(pInter)
                                            End If
                                        Next i
                                    Next k
                                    If sb.Length > 0 Then sVertexChain = "LATLON" & sb.ToString() Else sVertexChain = ""
                                Else
                                    'recherche de la valeur dans le fichier temporaire
                                    AttributeName = Trim(sSearch)
                                    ' pPos starts at -1 so that the header line is skipped and the
                                    ' first data line matches row 0.
                                    pPos = -1
                                    sigReader = New StreamReader(appUserFolder & "_tempSIGToText.txt", System.Text.Encoding.UTF8)
                                    While sigReader.Peek() > -1
                                        pInter = UCase(sigReader.ReadLine)
                                        ' Tabs are added around the search text, so it must equal
                                        ' a whole tab-delimited cell, ignoring case. "LIGNE_3"
                                        ' does not match a cell containing "LIGNE_30".
                                        If pPos > -1 And InStr(vbTab & pInter, vbTab & UCase(sSearch) & vbTab) > 0 Then
                                            'Dans ce cas, on vient de trouver la ligne pour notre recherche
                                            sVertexChain = SnN(searchtable.Rows(pPos).Item("GEOMETRIE"))
                                            Exit While
                                        End If
                                        pPos = pPos + 1
                                    End While
                                    sigReader.Close()
                                End If

                                ' An empty result keeps the loop going, so the user can correct
                                ' the criterion or cancel with a blank entry.
                                If sVertexChain = "" Then
                                    MsgBox("Géométrie(s) non trouvée(s) ! Corriger et réessayer, ou bien annuler - ce qui vous permettra d'obtenir le tableau brut SIG qui vous fournira le détail des attributs et des géométries du fichier SIG.", MsgBoxStyle.Information, "ERREUR")
                                Else
                                    ' Only a successful dialog search stores the selection in the
                                    ' global gVertexChain.
                                    gVertexChain = sVertexChain
                                    If sSearch = "TOUT" Then
                                        MsgBox("L'ensemble des géométries a été mis en mémoire comme une seule multi-ligne !", MsgBoxStyle.Information, "UNE SEULE (MULTI -)LIGNE POUR TOUT LE FICHIER SIG MISE EN MEMOIRE")
                                    Else
                                        MsgBox("Une (multi-)ligne a été extraite et mise en mémoire !", MsgBoxStyle.Information, "(MULTI-)LIGNE EXTRAITE DU FICHIER SIG MISE EN MEMOIRE")
                                    End If
                                    Exit For
                                End If
                            End If
                        Next m
                    Else
                        'Ligne_1,Ligne_2,Ligne_3 etc
                        'NOM_SITE = valeur1, valeur2
                        If sSearch = "NEAREST" Then
                            'critère lu dans le fichier texte associé
                            SearchFld = Searchfld1
                            ' NEAREST uses the criterion read from the companion .txt. Both parts
                            ' are empty when that file was missing or had no =.
                            SearchVar = Searchfld2
                        Else
                            SearchVar = ""
                            sSearch = TrimAllSpaces(sSearch)
                            sSearch = Replace(sSearch, " =", "=")
                            sSearch = Replace(sSearch, "= ", "=")
                            iCar = InStr(sSearch, "=")
                            If iCar > 0 Then
                                SearchFld = Mid(sSearch, 1, iCar - 1)
                                SearchVar = Mid(sSearch, iCar + 1, Len(sSearch) - iCar)
                            Else
                                ' A criterion with no = is taken as a field name alone, and
                                ' "EMPTY" then selects every row.
                                SearchFld = sSearch
                                SearchVar = "EMPTY"
                            End If
                        End If

                        AttributeName = SearchVar
                        ' The "EMPTY" marker makes every row match in the loop below.
                        If SearchVar = "" Then SearchVar = "EMPTY"
                        cols = Split(SearchVar, ",")
                        If sSearch = "NEAREST" Then
                            ' Uses the half-tolerances computed at the start around af and bf.
                            If longT > af - xTol And longT < af + xTol Then
                                If latT > bf - yTol And latT < bf + yTol Then
                                    IsInPxyRect = True
                                End If
                            End If
                        End If
                        sb = New System.Text.StringBuilder()
                        ' col2 counts the selected features. It numbers unnamed geometries from 1
                        ' and picks the colour.
                        col2 = -1
                        For k = 0 To cols.Length - 1
                            For i = 0 To searchtable.Rows.Count - 1
                                If SearchFld = "" Then
                                    pInter = ""
                                Else
                                    pInter = SnN(searchtable.Rows(i).Item(SearchFld))
                                End If
                                If UCase(pInter) Like UCase(Trim(cols(k))) Or SearchVar = "EMPTY" Then
                                    longT = Val(EnsureDot(SnN(searchtable.Rows(i).Item("CENTROIDELAT"))))
                                    latT = Val(EnsureDot(SnN(searchtable.Rows(i).Item("CENTROIDELON"))))
                                    PolyVertex = SnN(searchtable.Rows(i).Item("GEOMETRIE"))
                                    col2 = col2 + 1
                                    ' Without a search field each record is named "geometrie 1",
                                    ' "geometrie 2" and so on. Otherwise it takes the row's value
                                    ' in that field, provided the field is one of those read.
                                    If SearchFld = "" Then
                                        AttributeName = "geometrie " & Format(col2 + 1, "")
                                    Else
                                        For lg As Integer = 0 To SearchItem.Length - 1
                                            If SearchItem(lg) = SearchFld Then
                                                AttributeName = SnN(searchtable.Rows(i).Item(SearchFld))
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' The seventh selected feature gets col2 6 and entry 6 of the
                                    ' colour list. The thirteenth wraps back to entry 0.
                                    iColor = (col2 Mod 12)
                                    Lcolor = sColorList(iColor)
                                    If PolyVertex = "" Then
                                        'cas d'un point seul (sans vertexchain)
                                        sb.Append("#PT§" & AttributeName & "§" & "§" & "§§LATLON§" & EnsureDot(Format(latT, "0.0000000000")) & " " & EnsureDot(Format(longT, "0.0000000000")))
                                    Else
                                        'cas d'une ligne, suivie de son centroïde
                                        sb.Append("#ML§" & AttributeName & "§" & Lcolor & "§" & LineThickness & "§§" & PolyVertex)
                                        sb.Append("#CE§" & AttributeName & " (centroïde)§" & "§" & "§§LATLON§" & EnsureDot(Format(latT, "0.0000000000")) & " " & EnsureDot(Format(longT, "0.0000000000")))
                                    End If
                                End If
                            Next i
                        Next k
                        ' Unlike the dialog path, this one leaves gVertexChain unchanged and
                        ' returns the records only through towebChain.
                        towebChain = sb.ToString()
                        sb.Clear()
                        sb.Clear()
                        ' The NEAREST call shows its message in the main window and pauses two
                        ' seconds instead of opening a modal box.
                        If sSearch = "NEAREST" Then
                            MDIMsg("Plusieurs (multi-)lignes ont été sélectionnées sans être mises en mémoire !", "")
                            Thread.Sleep(2000)
                        Else
                            MsgBox("Plusieurs (multi-)lignes ont été sélectionnées sans être mises en mémoire !", MsgBoxStyle.Information, "(MULTI -)LIGNES SÉLECTIONNÉES DANS LE FICHIER SIG")
                        End If

                    End If
            End Select

            'Effacement des fichiers GML temporaires
            TryToKill(PathRadical(sigPath) & "_detect.xsd")
            ' Side files left by the GDAL conversions are removed; TryToKill is used so a missing
            ' file is not an error.
            TryToKill(PathRadical(sigPath) & "_detect.gfs")
            TryToKill(PathRadical(sigPath) & "_1.GML")
            TryToKill(PathRadical(sigPath) & "_1.xsd")
            TryToKill(PathRadical(sigPath) & "_1.gfs")

            ' The table is cleared and released only on the success path.
            searchtable.Clear()
            searchtable.Dispose()
            searchtable = Nothing

        Catch ex As Exception
            ' The reader may still be open if a pass failed partway. The message returned starts
            ' with "Erreur dans SIGToText", and the stack trace is added in debug mode.
            If sigReader IsNot Nothing Then sigReader.Close()
            exMsg = ModLib.ErrExplain("ModLib SIGToText", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            SIGToText = "Erreur dans SIGToText : " & exMsg
            MouseBack()
            Exit Function
        End Try

    End Function
    '</GESTION DES SIG EN MODE TEXTE>

End Module
