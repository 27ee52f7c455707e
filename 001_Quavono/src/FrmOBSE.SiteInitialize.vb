' Fills the form's lookup combos for sites, habitats, observer sources and determiner sources, and
' reacts to footer clicks on the taxon and habitat combos. Each Initialize method follows the same
' path: it builds a DataView with a filter and a sort, binds it to its C1 combo, hides every
' column except the display ones, and sizes them through scaleF. It then searches the view for the
' remembered ID and stores the found row index in the matching selected…Rix field. The site list
' has several modes picked from CboSList, and SQLSList0 keeps the last site filter between calls.
' Footer clicks change the display field, capture the current selection and rebuild the list, with
' blockedEvent raised during the rebuild.
Imports System.Math
Imports C1.C1Excel
Imports C1.Win.C1List

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Receives the text of the current habitat's display field, captured just before a footer
    ''' click rebuilds the habitat list.
    ''' </summary>
    Private selectedHabiName As Object

    ''' <summary>
    ''' Picks a mode chx from CboSList.SelectedIndex: 0 or -1 for all sites, 1 for sites having
    ''' observations, 2 for the tree, 3 for relevance, and -999 for a search text. It builds dvSite
    ''' for that mode, binds it to DbuSite, then restores the selection.
    ''' </summary>
    Public Sub SiteInitialize()
        Dim SQLsite As String
        Dim txt As String

        Dim PROC As String = "SiteInitialize"

        ' Scales a design size in pixels by scaleF; CInt rounds half to even, so with scaleF 1.25,
        ' fS(350) = 437.5 becomes 438.
        Dim fS = Function(isc As Integer) As Integer
                     Return CInt(isc * scaleF)
                 End Function

        DbuSite.AutoCompletion = True
        Dim chx As Integer, c As String
        chx = CboSList.SelectedIndex
        ' c is placed in front of both sides of the rebuild test in the all-sites branch, so that
        ' test comes down to comparing the new filter with SQLSList0.
        c = chx.ToString
        txt = DbuSite.Text
        DbuSite.EditorBackColor = niceOrange
        ' A non-blank text that begins with a space switches to search mode, whatever list is
        ' chosen; for example " chene" sets chx to -999.
        If Trim(txt) <> "" And Mid(txt, 1, 1) = " " Then chx = -999
        If chx = 3 Then 'liste des sites par pertinence
            ' Relevance needs a fresh map click, so the code falls back to the all-sites list when
            ' fGOOM is Nothing, when no click has happened since the last build, or in EXTRACT
            ' mode.
            If fGOOM Is Nothing Or Not GoomWasClicked Or flag = "EXTRACT" Then         'cf. FrmMDI Sub ActivatedGoom
                chx = 0 'Liste sliste
                MDIMsg("Liste des sites par pertinence désactivée, cliquer sur la carte pour l'activer", "")
            Else
                MDIMsg("Liste des sites par pertinence activée", "")
            End If
        End If

        ' In search mode the name filter comes from FullLikeClause. A result starting with
        ' "!!!ERREUR" stops the method before rebinding, so the previous list stays in DbuSite and
        ' MouseBack is not reached.
        If chx = -999 Then 'saisie incrémentale
            SQLsite = ""
            Dim SQLIsoleClause = FullLikeClause(DbuSite.Text, "SITE_NOM")
            If SQLIsoleClause Like "!!!ERREUR*" Then
                MsgBox(SQLIsoleClause, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            DbuSite.EditorBackColor = Color.Aqua
            ' The category condition is added only when a real category is chosen, meaning neither
            ' allCategories nor blank.
            If CboSite.Text <> allCategories And CboSite.Text <> "" Then
                SQLsite = "SITE_CATEG_CHOI_ID = " & ChoiID("SITE", CboSite.Text)
            End If
            SQLsite = PlusClause(SQLsite, SQLIsoleClause)

            txt = "SITE_NOM,SITE_ID"

            ' Filters the in-memory tAllSite table. Sorting by name and then ID gives sites with
            ' the same name a fixed order.
            dvSite = New System.Data.DataView(tAllSite, SQLsite, txt, System.Data.DataViewRowState.CurrentRows)

            ' Clearing SQLSList0 makes the next all-sites call see a different filter and rebuild
            ' its view.
            SQLSList0 = "" 'hormis FETE et pour permettre dans un prochain appel avec CboSlist (comparaison ligne 300)
        ElseIf chx = 0 Or chx = -1 Then 'list déroulante "toutes sites"
            gSiteTreeInAction = False
            SQLsite = ""
            If CboSite.Text <> allCategories And CboSite.Text <> "" Then
                ' Categories 263 and 1508 are left out in every mode except search mode.
                SQLsite = "SITE_CATEG_CHOI_ID = " & ChoiID("SITE", CboSite.Text) & " AND NOT SITE_CATEG_CHOI_ID IN (263,1508)"
            Else
                SQLsite = "NOT SITE_CATEG_CHOI_ID IN (263,1508)"
            End If
            ' The view is rebuilt only when the filter differs from the one used last time, or
            ' when CboSList has no selection (-1). Otherwise the current dvSite is reused as it
            ' is.
            If c & SQLsite <> c & SQLSList0 Or chx = -1 Then dvSite = New System.Data.DataView(tAllSite, SQLsite, "SITE_NOM,SITE_ID", System.Data.DataViewRowState.CurrentRows)
            SQLSList0 = SQLsite
        ElseIf chx = 1 Then 'list déroulante "sites en ZDM"
            gSiteTreeInAction = False
            ' The subquery is sent to the database through ActionMakeDataTable, because a DataView
            ' filter expression cannot hold a subquery.
            SQLsite = "NOT SITE_CATEG_CHOI_ID IN (263,1508)"
            SQLsite &= " AND SITE_ID IN (SELECT DISTINCT OBSE_SITE_ID FROM OBVEVIO_OBSE)"
            Dim tSite As DataTable = Nothing
            ' Unlike the other lists, this one queries the database and keeps only sites that have
            ' at least one row in OBVEVIO_OBSE.
            PROC = ActionMakeDataTable(dbMain, tSite, "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_TYPE_CHOI_ID,SITE_PARENT_ID", "OBVEVIO_SITE", SQLsite, "SITE_PARENT_ID,SITE_NOM", 0, False, True)
            ' The view comes from the freshly loaded table. Its Sort replaces the order requested
            ' in the query (parent, then name).
            dvSite = tSite.DefaultView
            dvSite.Sort = "SITE_NOM,SITE_ID"
            SQLSList0 = SQLsite
        ElseIf chx = 2 Then 'Arbre (s'agit-il d'une fenêtre du mode REF ?)
            ' Outside EXTRACT mode, the tree mode lists all sites, opens the site tree through
            ' fMDI and, if fSITE exists, moves that tree to selectedSiteID. In EXTRACT mode it
            ' acts like the all-sites list but always rebuilds.
            If flag <> "EXTRACT" Then
                gSiteTreeInAction = True
                SQLsite = "NOT SITE_CATEG_CHOI_ID IN (263,1508)"
                dvSite = New System.Data.DataView(tAllSite, SQLsite, "SITE_NOM,SITE_ID", System.Data.DataViewRowState.CurrentRows)
                fMDI.TooSiteClick()

                If fSITE IsNot Nothing Then
                    fSITE.CmdTreeClick()
                    fSITE.CmdTreeUpClick(selectedSiteID)
                End If
            Else 'extract
                gSiteTreeInAction = False
                SQLsite = ""
                If CboSite.Text <> allCategories And CboSite.Text <> "" Then
                    SQLsite = "SITE_CATEG_CHOI_ID = " & ChoiID("SITE", CboSite.Text) & " AND NOT SITE_CATEG_CHOI_ID IN (263,1508)" 'NE PAS PRENDRE EN COMPTE LES STATIONS FETE
                Else
                    SQLsite = "NOT SITE_CATEG_CHOI_ID IN (263,1508)"
                End If
                dvSite = New System.Data.DataView(tAllSite, SQLsite, "SITE_NOM,SITE_ID", System.Data.DataViewRowState.CurrentRows)
            End If
            ' Stores the filter so that a later all-sites call with the same filter can reuse
            ' dvSite.
            SQLSList0 = SQLsite
        ElseIf chx = 3 Then 'Liste des sites par pertinence 
            '*********************** liste des sites par pertinence

            Dim gCurLat0 As Double
            Dim gCurLon0 As Double
            Dim milieu, bufferName As String
            Dim dist As Double
            Dim Tlat(999) As Double, Tlon(999) As Double
            Dim tnLat(999) As Integer, tnINOUT(999) As String
            Dim LG, nLat, i1, nCross, iVxCount, iVx, lastINT As Integer
            Dim xLat, xLon, xP1LAT, xP1LON, xLat00 As Double
            Dim MinLat, MaxLat, MinLon, MaxLon As Double
            Dim planarName As String
            Dim i As Integer

            Dim tSite As Data.DataTable = Nothing
            bufferName = ""
            ' The converted position is returned in gCurLat0 and gCurLon0. That point is the
            ' reference for every distance computed below.
            PROC = ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, gCurLat0, gCurLon0, bufferName)
            gSiteTreeInAction = False

            'liste des sites par pertinence%
            'met le paquet sur les sites les plus proches (pour l'instant les sites SIG)
            '%AVERTIR QUE CE TRAITEMENT PRENDRA UN TEMPS CONSIDERABLE
            SQLsite = "NOT SITE_CATEG_CHOI_ID IN (263,1508)"
            ' The LEFT JOIN keeps sites that have no row in TMP_SGLL.
            txt = "OBVEVIO_SITE LEFT JOIN TMP_SGLL ON OBVEVIO_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID "
            PROC = ActionMakeDataTable(dbMain, tSite, "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_POLY,SGLL_LAT,SGLL_LON", txt, SQLsite, "", 0, False, True)
            ' DIST is an extra column added only to this in-memory table. It holds the computed
            ' distance used for sorting.
            tSite.Columns.Add("DIST", GetType(Integer))
            dvSite = tSite.DefaultView
            ' Sorting by SITE_ID keeps row positions fixed while the loop writes DIST and
            ' SITE_NOM. A sort on DIST would move rows around during the loop.
            dvSite.Sort = "SITE_ID"

            Try
                Dim n As Integer = dvSite.Count - 1
                For i = 0 To n
                    ' A site without usable coordinates keeps 1,000,000 m, which places it after
                    ' the real distances.
                    dist = 1000000
                    xP1LAT = Val(SnN(dvSite.Item(i)("SGLL_LAT")))
                    xP1LON = Val(SnN(dvSite.Item(i)("SGLL_LON")))
                    ' Coordinates whose magnitude is 990 or more are skipped and keep the default
                    ' distance.
                    If Math.Abs(xP1LAT) < 990 And Math.Abs(xP1LON) < 990 Then
                        ' Flat-earth approximation: 110.54 km per degree of latitude, and 111.32
                        ' km times cos(latitude) per degree of longitude. At 45° a 0.01° shift on
                        ' both axes gives 1105.4 m and 787.2 m, so sqrt(1105.4² + 787.2²) ≈ 1357
                        ' m.
                        xLat = (xP1LAT - gCurLat0) * 110.54
                        xLon = (xP1LON - gCurLon0) * 111.32 * Cos(gCurLat0 * pi / 180.0#)
                        dist = Sqrt(xLon * xLon + xLat * xLat) * 1000 'distance en mètres
                        milieu = SnN(dvSite.Item(i)("SITE_POLY"))
                        ' Only non-empty polygons without the "§L," marker go through the
                        ' containment test.
                        If milieu <> "" And InStr(milieu, "§L,") = 0 Then '§L les polygones linéaires ne sont pas considérés
                            ' Sizes the coordinate arrays from the number of comma-separated items
                            ' plus 99. ReDim without Preserve discards the previous polygon's
                            ' values.
                            LG = milieu.Split(CChar(",")).Length + 99
                            ReDim Tlat(LG), Tlon(LG)
                            gVertexChain = milieu
                            ' gVertexChain must be set first, because this call reads the chain
                            ' from it. The loop below reads the ring count, each ring's point
                            ' count and kind, the points, and the bounding box from the values it
                            ' fills.
                            PROC = VertexLatlonMinMax(iVxCount, tnLat, tnINOUT, Tlat, Tlon, MinLat, MaxLat, MinLon, MaxLon, 0)
                            ' Once a polygon exists, the point distance is dropped. The site ends
                            ' up with 0 if the point lies inside, and 1,000,000 otherwise.
                            dist = 1000000
                            'on contrôle si on est dans le polygone
                            If gCurLat0 > MinLat And gCurLat0 < MaxLat And gCurLon0 > MinLon And gCurLon0 < MaxLon Then 'dans le rectangle maxi
                                'boucle sur la totalité des polys composants :
                                Dim reperlineI As Integer = 0
                                Dim reperLinesCountO As Integer = 0
                                ' Point-in-polygon by ray casting, one ring at a time. Ring number
                                ' iVx covers nLat points starting at reperlineI, and each edge
                                ' joins point i1 to point i1+1.
                                For iVx = 1 To iVxCount
                                    nLat = tnLat(iVx - 1)
                                    planarName = tnINOUT(iVx - 1)
                                    lastINT = 0
                                    Dim oneOutTest As Boolean = False
                                    nCross = 0
                                    For i1 = reperlineI To reperlineI + nLat - 2
                                        ' An edge counts only when its two Tlat values lie
                                        ' strictly on either side of gCurLon0 (positive product).
                                        ' It is skipped when the difference is 0.000001 or less,
                                        ' which also keeps the division on the next line away from
                                        ' zero.
                                        If (Tlat(i1 + 1) - gCurLon0) * (gCurLon0 - Tlat(i1)) > 0 And Math.Abs(Tlat(i1 + 1) - Tlat(i1)) > 0.000001 Then  'un X forcément à droite
                                            ' Interpolates the Tlon value at gCurLon0 along the
                                            ' edge. For example, an edge from Tlat 0, Tlon 0 to
                                            ' Tlat 2, Tlon 4 with gCurLon0 = 1 gives 2, which is
                                            ' counted if gCurLat0 is 3.
                                            xLat00 = (Tlon(i1 + 1) - Tlon(i1)) / (Tlat(i1 + 1) - Tlat(i1)) * (gCurLon0 - Tlat(i1)) + Tlon(i1)
                                            If xLat00 < gCurLat0 Then nCross += 1 'plus petit donc à droite
                                        End If
                                    Next
                                    ' Moves the start index to the first point of the next ring.
                                    reperlineI += nLat
                                    ' An odd number of crossings means the point is inside this
                                    ' ring; the nCross = 1 case is already covered by Mod 2.
                                    If nCross = 1 Or nCross Mod 2 = 1 Then oneOutTest = True 'ATTENTION AU TEST AVEC pointduTrait puisque la liste des Lat est unique.
                                    'il s'agit donc "d'un autre polyhedrique" oneOutTest = FALSE si polygonique.
                                    If oneOutTest Then
                                        ' Rings of kind "O" add one and rings of kind "H" take one
                                        ' away. A point inside an "O" ring and also inside an "H"
                                        ' ring nets 0, so it is not counted as inside.
                                        If planarName = "O" Then reperLinesCountO += 1
                                        If planarName = "H" Then reperLinesCountO -= 1
                                    End If

                                Next
                                ' A net count of at least one ring of kind "O" means the point is
                                ' inside, so the distance is 0 and the site sorts first.
                                If reperLinesCountO >= 1 Then dist = 0 'pour la sélection des sites proches la station est sur le polygone  


                            End If
                        End If

                    End If
                    'dist est la distance entre le pointage initial et
                    ' soit le centre du linéaire (zone point ou tampon)
                    'soit la limite du linéaire (zone linéaire avec tampon)
                    'soit la limite du polygone (Lisière de polygone)
                    ' les colonnes disponibles 'SITE_DEFI_CHOI_ID","SITE_LINE_CHOI_CLKIDS","SITE_LINE_BUFF","SITE_POLY_CHOI_ID","SITE_POLY",""
                    dvSite.Item(i)("DIST") = CInt(dist)
                    ' Adds the rounded distance to the displayed name, for example "Site (1357)".
                    ' The table is reloaded on every relevance call, so these suffixes do not pile
                    ' up.
                    dvSite.Item(i)("SITE_NOM") = SnN(dvSite.Item(i)("SITE_NOM")) & " (" & CInt(dist).ToString() & ")"

                Next
            Catch exception As Exception
                ' Any error ends the loop. i still points at the failing row, and the rows after
                ' it keep no DIST value.
                MsgBox("Site erronné : " & dvSite.Item(i)("SITE_NOM") & " - " & exception.Message, MsgBoxStyle.Exclamation, "ERREUR")
            End Try

            ' Nearest first: sites that contain the point (DIST 0) come first, and equal distances
            ' are ordered by name.
            dvSite.Sort = "DIST,SITE_NOM" 'tri sur la colonne SannoM
            ' Forces the next all-sites call to rebuild its view, since this dvSite holds the
            ' relevance rows.
            SQLSList0 = ""
            '******** fin liste des sites par pertinence
        End If 'chx
        ' Uses up the map click, so the next relevance list needs a new one.
        GoomWasClicked = False 'Pour mise à jour liste par pertinence
        DbuSite.RowDivider.Style = LineStyleEnum.Single

        DbuSite.DataSource = dvSite

        With DbuSite

            .Visible = True '######### bricolage
            .ValueMember = "SITE_ID"
            .DisplayMember = "SITE_NOM"
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = fS(350)

        End With


        ' Only SITE_NOM stays visible; IsAmong checks the column name against a list separated by
        ' "§".
        Dim cCol As C1.Win.C1List.C1DisplayColumnCollection = DbuSite.Splits(0).DisplayColumns
        For Each dispCol As C1.Win.C1List.C1DisplayColumn In cCol
            If IsAmong(dispCol.Name, "SITE_NOM§") = False Then 'Mettre  "DEFI_NOM" dans la chaine  quoi unephase coordinatrice apparaisse 
                dispCol.Visible = False
            Else
                dispCol.Visible = True
                dispCol.AllowSizing = False
                dispCol.Style.HorizontalAlignment = AlignHorzEnum.Near
                dispCol.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next dispCol

        ' Runs after the visibility loop so that the name column gets its own width, footer text
        ' and darker colour.
        cCol("SITE_NOM").Width = fS(350) : cCol("SITE_NOM").DataColumn.FooterText = "NOM DU SITE" : cCol("SITE_NOM").Style.BackColor = Color.FromArgb(255, 205, 174)

        ' Keeps the column layout set above when the data source is changed later.
        DbuSite.HoldFields()

        Dim i2 As Integer = 0
        If Not dvSite Is Nothing Then
            If dvSite.Count > 0 Then
                ' In modes below 3, including search mode, the remembered site is selected again,
                ' or the first row if it is missing. Relevance mode always selects row 0, the
                ' nearest site.
                If chx < 3 Then
                    For i = 0 To dvSite.Count - 1
                        If LnN(dvSite.Item(i)("SITE_ID")) = selectedSiteID Then
                            i2 = i
                            Exit For
                        End If
                    Next i
                    DbuSite.SelectedIndex = i2 'l'indexselected IN permet de ne pas sortir la liste des combos
                Else
                    DbuSite.SelectedIndex = 0
                End If
            Else
                ' An empty view clears both the selection and the editor text.
                DbuSite.SelectedIndex = -1
                DbuSite.Text = ""
            End If
        End If
        ' i2 is still 0 in relevance mode and when the view is empty.
        selectedSiteRix = i2
        MouseBack()
    End Sub 'SiteInitialize

    ''' <summary>
    ''' Builds the habitat list, always filtered on the category in CboHabi. Searching and sorting
    ''' use habiField, the display column chosen by a footer click, followed by HABI_ID.
    ''' </summary>
    Sub HabiInitialize()

        Dim PROC As String = "HabiInitialize", c As String
        Dim txt As String

        Dim fS = Function(isc As Integer) As Integer
                     Return CInt(isc * scaleF)
                 End Function


        txt = DbuHabi.Text
        DbuHabi.EditorBackColor = niceOrange

        ' Unlike the site list, the category condition is always present, even when CboHabi is
        ' blank.
        c = "HABI_CATEG_CHOI_ID = " & ChoiID("HABI", CboHabi.Text)
        If Trim(txt) <> "" And Mid(txt, 1, 1) = " " Then
            ' A search text starting with a space is matched against the current display field, so
            ' the search follows whichever of code or name was chosen.
            Dim habiClause As String = FullLikeClause(txt, habiField)
            c = PlusClause(c, habiClause)
            DbuHabi.EditorBackColor = Color.Aqua
        End If
        dvHabi = New System.Data.DataView(tAllHabi, c, habiField & ",HABI_ID", System.Data.DataViewRowState.CurrentRows)

        DbuHabi.RowDivider.Style = LineStyleEnum.Single
        DbuHabi.DataSource = dvHabi

        With DbuHabi
            .Visible = True '######### bricolage
            .ValueMember = "HABI_ID"
            .DisplayMember = habiField
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = fS(500)
        End With

        Dim cCol As C1.Win.C1List.C1DisplayColumnCollection = DbuHabi.Splits(0).DisplayColumns
        For Each dispCol As C1.Win.C1List.C1DisplayColumn In cCol
            ' Shows both the code and the name. Whichever one is in habiField gets the darker
            ' colour a few lines below.
            If IsAmong(dispCol.Name, "HABI_CODE§HABI_NOM") = False Then 'Mettre  "DEFI_NOM" dans la chaine  quoi unephase coordinatrice apparaisse 
                dispCol.Visible = False
            Else
                dispCol.Visible = True
                dispCol.AllowSizing = False
                dispCol.Style.HorizontalAlignment = AlignHorzEnum.Near
                dispCol.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next dispCol

        cCol("HABI_CODE").Width = fS(150) : cCol("HABI_CODE").DataColumn.FooterText = "CODE"
        cCol("HABI_NOM").Width = fS(350) : cCol("HABI_NOM").DataColumn.FooterText = "LIBELLE"

        cCol(habiField).Style.BackColor = Color.FromArgb(255, 205, 174)

        DbuHabi.HoldFields()


        ' Selects HABI_ID selectedHabiID again, or row 0 if it is not in the filtered view.
        Dim i2 As Integer = 0
        If Not dvHabi Is Nothing Then
            If dvHabi.Count > 0 Then
                For i = 0 To dvHabi.Count - 1
                    If LnN(dvHabi.Item(i)("HABI_ID")) = selectedHabiID Then
                        i2 = i
                        Exit For
                    End If
                Next i
                DbuHabi.SelectedIndex = i2 'l'indexselected IN permet de ne pas sortir la liste des combos
            Else
                DbuHabi.SelectedIndex = -1
                DbuHabi.Text = ""
            End If
        End If
        selectedHabiRix = i2
        MouseBack()
    End Sub 'HabiInitialize
    ''' <summary>
    ''' Builds the source list from tSrce, with a space-prefixed search on SRCE_LIBEL, and selects
    ''' the source again afterwards.
    ''' </summary>
    Sub ObsvInitialize()

        Dim PROC As String = "ObsvInitialize"
        Dim iObsv As Integer
        Dim SQLobsv As String
        Dim txt As String


        Dim fS = Function(isc As Integer) As Integer
                     Return CInt(isc * scaleF)
                 End Function
        SQLobsv = ""
        txt = DbuObsv.Text
        DbuObsv.EditorBackColor = niceOrange
        If Trim(txt) <> "" And Mid(txt, 1, 1) = " " Then
            Dim obsvClause As String = FullLikeClause(txt, "SRCE_LIBEL")
            SQLobsv = obsvClause
            DbuObsv.EditorBackColor = Color.Aqua
        End If

        dvObsv = New System.Data.DataView(tSrce, SQLobsv, "SRCE_LIBEL,SRCE_ID", System.Data.DataViewRowState.CurrentRows)

        DbuObsv.RowDivider.Style = LineStyleEnum.Single
        DbuObsv.DataSource = dvObsv


        With DbuObsv
            .Visible = True '######### bricolage
            .ValueMember = "SRCE_ID"
            .DisplayMember = "SRCE_LIBEL"
            .ColumnHeaders = False
            .ColumnFooters = True

            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = fS(350)

        End With

        Dim cCol As C1.Win.C1List.C1DisplayColumnCollection = DbuObsv.Splits(0).DisplayColumns
        For Each dispCol As C1.Win.C1List.C1DisplayColumn In cCol
            If IsAmong(dispCol.Name, "SRCE_LIBEL§") = False Then 'Mettre  "DEFI_NOM" dans la chaine  quoi unephase coordinatrice apparaisse 
                dispCol.Visible = False
            Else
                dispCol.Visible = True
                dispCol.AllowSizing = False
                dispCol.Style.HorizontalAlignment = AlignHorzEnum.Near
                dispCol.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next dispCol

        cCol("SRCE_LIBEL").Width = fS(350) : cCol("SRCE_LIBEL").DataColumn.FooterText = "LIBELLE DE LA SOURCE" : cCol("SRCE_LIBEL").Style.BackColor = Color.FromArgb(255, 205, 174)

        DbuObsv.HoldFields()

        'next bouscule tout!!!!!!!!!!
        Dim i2 As Integer = 0
        ' When adding a record with gDefaultSrce set to the text "True", the user's default source
        ' from OBVEVIO_USER is preselected. A result of 0, for example from empty or non-numeric
        ' text through Val, falls back to selectedObsvID.
        If flag = "ADDNEW" And gDefaultSrce = "True" Then
            iObsv = CInt(Val(ActionScalar(dbMain, "SELECT USER_SRCE_ID FROM OBVEVIO_USER", "USER_ID = " & SON(myUserID, False), True)))
            If iObsv = 0 Then iObsv = selectedObsvID
        Else
            iObsv = selectedObsvID
        End If
        If Not dvObsv Is Nothing Then
            If dvObsv.Count > 0 Then
                For i = 0 To dvObsv.Count - 1
                    If LnN(dvObsv.Item(i)("SRCE_ID")) = iObsv Then
                        i2 = i
                        Exit For
                    End If
                Next i
                DbuObsv.SelectedIndex = i2 'l'indexselected IN permet de ne pas sortir la liste des combos
            Else
                DbuObsv.SelectedIndex = -1
                DbuObsv.Text = ""
            End If
        End If
        selectedObsvRix = i2
        MouseBack()
    End Sub 'ObsvInitialize    
    ''' <summary>
    ''' Same steps as ObsvInitialize, but over tDetm and selectedDetmID. In add mode it preselects
    ''' the same USER_SRCE_ID default.
    ''' </summary>
    Public Sub DetmInitialize()

        Dim PROC As String = "DetmInitialize"
        Dim iDetm As Integer
        Dim SQLdetm As String
        Dim txt As String


        Dim fS = Function(isc As Integer) As Integer
                     Return CInt(isc * scaleF)
                 End Function
        SQLdetm = ""
        txt = DbuDetm.Text
        DbuDetm.EditorBackColor = niceOrange
        If Trim(txt) <> "" And Mid(txt, 1, 1) = " " Then
            Dim obsvClause As String = FullLikeClause(txt, "SRCE_LIBEL")
            SQLdetm = obsvClause
            DbuDetm.EditorBackColor = Color.Aqua
        End If

        dvDetm = New System.Data.DataView(tDetm, SQLdetm, "SRCE_LIBEL,SRCE_ID", System.Data.DataViewRowState.CurrentRows)

        DbuDetm.RowDivider.Style = LineStyleEnum.Single
        DbuDetm.DataSource = dvDetm


        With DbuDetm
            .Visible = True '######### bricolage
            .ValueMember = "SRCE_ID"
            .DisplayMember = "SRCE_LIBEL"
            .ColumnHeaders = False
            .ColumnFooters = True

            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = fS(350)

        End With

        Dim cCol As C1.Win.C1List.C1DisplayColumnCollection = DbuDetm.Splits(0).DisplayColumns
        For Each dispCol As C1.Win.C1List.C1DisplayColumn In cCol
            If IsAmong(dispCol.Name, "SRCE_LIBEL§") = False Then 'Mettre  "DEFI_NOM" dans la chaine  quoi unephase coordinatrice apparaisse 
                dispCol.Visible = False
            Else
                dispCol.Visible = True
                dispCol.AllowSizing = False
                dispCol.Style.HorizontalAlignment = AlignHorzEnum.Near
                dispCol.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next dispCol

        cCol("SRCE_LIBEL").Width = fS(350) : cCol("SRCE_LIBEL").DataColumn.FooterText = "LIBELLE DE LA SOURCE" : cCol("SRCE_LIBEL").Style.BackColor = Color.FromArgb(255, 205, 174)

        DbuDetm.HoldFields()

        'next bouscule tout!!!!!!!!!!
        Dim i2 As Integer = 0
        If flag = "ADDNEW" And gDefaultSrce = "True" Then
            iDetm = CInt(Val(ActionScalar(dbMain, "SELECT USER_SRCE_ID FROM OBVEVIO_USER", "USER_ID = " & SON(myUserID, False), True)))
            If iDetm = 0 Then iDetm = selectedDetmID
        Else
            iDetm = selectedDetmID
        End If
        If Not dvDetm Is Nothing Then
            If dvDetm.Count > 0 Then
                For i = 0 To dvDetm.Count - 1
                    If LnN(dvDetm.Item(i)("SRCE_ID")) = iDetm Then
                        i2 = i
                        Exit For
                    End If
                Next i
                DbuDetm.SelectedIndex = i2 'l'indexselected IN permet de ne pas sortir la liste des combos
            Else
                DbuDetm.SelectedIndex = -1
                DbuDetm.Text = ""
            End If
        End If
        selectedDetmRix = i2
        MouseBack()
    End Sub 'DetmInitialize    

    ''' <summary>
    ''' Makes the clicked column's DataField the display field taxoField. It captures the selected
    ''' taxon's ID and its text in that field, then calls TaxoInitialize, with blockedEvent raised
    ''' in between.
    ''' </summary>
    Private Sub DbuTaxoColFootClick(icol As Integer)
        Dim PROC As String = "DbuTaxoColFootClick()"
        MouseWait()
        blockedEvent = True
        Select Case icol
            Case -1
                Exit Sub
            Case Else
                taxoField = DbuTaxo.Columns(icol).DataField
        End Select
        'Si on a cliqué sur le footer et si un élément est sélectionné

        If selectedTaxoRix = -1 Then blockedEvent = False : MouseBack() : Exit Sub 'cas où on click sur un pied sans avoir sélectionné un taxo -> bug

        ' Reads the row only if the stored index still falls inside the current view.
        If dvTaxo.Count > selectedTaxoRix Then
            selectedTaxoID = dvTaxo.Item(selectedTaxoRix)("TAXO_ID")
            selectedTaxoName = SnN(dvTaxo.Item(selectedTaxoRix)(taxoField))
        End If
        TaxoInitialize()

        ' In EXTRACT mode, a click on column 2 triggers the warning about searching.
        If flag = "EXTRACT" And icol = 2 Then MsgBox("Vous venez de sélectionner le nom vernaculaire (clic sur pied de colonne) - dans ce cas l'autocomplétion de la liste ne fonctionnera pas et un espace avant le critère 'nom latin' est nécessaire.", MsgBoxStyle.Information, "AVERTISSEMENT")

        blockedEvent = False
        MouseBack()
    End Sub 'DbuTaxoColFootClick


    ''' <summary>
    ''' Passes the clicked column index to DbuTaxoColFootClick.
    ''' </summary>
    Private Sub DbuTaxo_ColFootClick(sender As Object, e As ColEventArgs) Handles DbuTaxo.ColFootClick
        DbuTaxoColFootClick(e.ColIndex)
    End Sub
    ''' <summary>
    ''' Habitat version of the footer click: it switches habiField, captures the selected habitat's
    ''' ID and text, then rebuilds through HabiInitialize.
    ''' </summary>
    Private Sub DbuHabi_ColFootClick(sender As Object, e As ColEventArgs) Handles DbuHabi.ColFootClick
        Dim PROC As String = "DbuHabi_ColFootClick()"
        MouseWait()
        blockedEvent = True

        Dim icol As Integer = e.ColIndex
        Select Case icol
            Case -1
                Exit Sub
            Case Else
                habiField = DbuHabi.Columns(icol).DataField
        End Select
        ' Captures the selection only when the row index is set and still falls inside dvHabi.
        If selectedHabiRix > -1 And dvHabi.Count > selectedHabiRix Then
            selectedHabiID = dvHabi.Item(selectedHabiRix)("HABI_ID")
            selectedHabiName = SnN(dvHabi.Item(selectedHabiRix)(habiField))
        End If
        HabiInitialize()
        blockedEvent = False
        MouseBack()
    End Sub 'DbuHabi_ColFootClick

    ''' <summary>
    ''' Runs for each row when FetchRowStyles is on. Rows with value 81 in TAXO_VALI_CHOI_ID are
    ''' shown in bold. Rows with neither 81 nor 82 are shown in green text.
    ''' </summary>
    Private Sub DbuTaxo_FetchRowStyle(ByVal sender As Object, ByVal e As C1.Win.C1List.FetchRowStyleEventArgs) Handles DbuTaxo.FetchRowStyle
        If DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Then 'synonyme
            e.CellStyle.Font = New Font(e.CellStyle.Font.Name, e.CellStyle.Font.Size, FontStyle.Bold)
        End If

        If Not (DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 81 Or DbuTaxo.Columns("TAXO_VALI_CHOI_ID").CellValue(e.Row) = 82) Then 'pas synonyme ni invalide
            e.CellStyle.ForeColor = Color.FromArgb(CType(89, Byte), CType(155, Byte), CType(95, Byte))
        End If
    End Sub

End Class 'FrmOBSE
