Imports C1.Win.C1List

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    Private Sub CmdCancelR_Click(sender As Object, e As EventArgs) Handles CmdCancelR.Click
        ' Les données par défaut sont restaurées de l'initialisation
        Dim drv As DataRowView
        Dim dataFilter, Casus, tagVal As String
        Dim ctl As Control
        Dim i, j, kro As Integer

        Dim reason As String = ""

        FraRepeat.Visible = True
        DbuSite.Visible = True
        DbuRelv.Visible = True
        DbuObsv.Visible = True
        DbuDetm.Visible = True
        DbuHabi.Visible = True
        DbuTaxo.Visible = True
        TxtSite.Visible = False
        TxtRelv.Visible = False
        TxtObsv.Visible = False
        TxtDetm.Visible = False
        TxtCodHabi.Visible = False
        TxtNomHabi.Visible = False
        TxtTaxo.Visible = False
        DboWaypoint.Visible = False
        TxiWaypoint.Visible = False

        ' Suppression des paramètres ayant reçu la mention $REP (répétition) :
        reason = ModLib.ActionRestoreDataTable("CHOI", ModLib.ColSeqAll("CHOI"))

        ' Restauration des controles ayant reçu la mention $REP :
        dataFilter = "D_FORM = 'OBSE' "
        Dim dvDesc As New DataView(ModStart.tAllDesc, dataFilter, "D_CONTROL", DataViewRowState.CurrentRows)
        For i = 0 To dvDesc.Count - 1
            drv = dvDesc(i)
            ' Controls.Item returns Nothing for a name not found on Fra0, so descriptor rows for
            ' controls outside Fra0 are skipped.
            ctl = Fra0.Controls.Item(drv("D_CONTROL"))
            If ctl IsNot Nothing Then
                With ctl
                    ' Only rows whose D_UPDATE is "X" (any case) and whose control is tagged $REP
                    ' get their trigger default cleared and turn green.
                    Casus = UCase(ModLib.SnN(dvDesc(i).Item("D_UPDATE")))
                    tagVal = ModLib.TagGet(ctl, 3)
                    Select Case Casus
                        Case "X"
                            Select Case tagVal
                                Case "$REP"
                                    ' Reset triggers default values :
                                    reason = ModLib.ActionNonQuery(ModStart.dbMain, _
                                        "UPDATE SYS_TRIG SET T_DEFAULT = NULL", _
                                        "T_FORM = 'OBSE' AND T_CONTROL = '" & ctl.Name & "' ", True)
                                    .BackColor = Color.FromArgb(0, 224, 26) ' Green (cannot be modified)
                                    ModLib.TagSet(ctl, 3, "") ' Delete the tag set by PostMask()
                            End Select
                        Case Else
                    End Select
                End With
            End If
        Next

        ' Restauration des donnees de descriptif conformément à SYS_TRIG
        For Each ctl In Fra0.Controls
            ' Les combos non initialisés :
            If ctl.Name Like "Cbo*" And Not ctl.Name Like "CboLD*" Then ctl.BackColor = Color.DarkRed
            ' Les combos initialisés :
            If ctl.Name Like "Dbu*" Then
                Dim cc As New C1.Win.C1List.C1Combo
                ' cc refers to the form's own combo, so the EditorBackColor set below changes the
                ' control on screen.
                cc = ctl
                tagVal = ModLib.TagGet(ctl, 3)
                ' Only DbuHabi and DbuDetm can turn green, and only with the $REP tag. Every other
                ' Dbu combo is always set to dark red.
                If ctl.Name = "DbuHabi" Or ctl.Name = "DbuDetm" Then
                    Select Case tagVal
                        Case "$REP" ' La couleur est gérée par le tag :
                            ' Reset triggers default values :
                            reason = ModLib.ActionNonQuery(ModStart.dbMain, _
                                "UPDATE SYS_TRIG SET T_DEFAULT = NULL", _
                                "T_FORM = 'OBSE' AND T_CONTROL = '" & ctl.Name & "' ", True)
                            cc.EditorBackColor = Color.FromArgb(0, 224, 26) ' Green (cannot be modified)
                    End Select
                Else
                    cc.EditorBackColor = Color.DarkRed
                End If
            End If

            ' Descripteurs CboLD et TxiLD : correction du contenu des choix de la liste
            If ctl.Name Like "CboLD*" Or ctl.Name Like "TxiLD*" Then
                ' The digits after the five-character prefix "CboLD" or "TxiLD" give the CHOI_ID.
                ' For example, "CboLD12" gives 12.
                j = Val(Mid(ctl.Name, 6, Len(ctl.Name) - 5))

                Dim choiItems As String = ModLib.ChoiParams(j)
                Dim a4 As String() = Split(choiItems, "#")
                kro = Array.IndexOf(a4, "REPET")
                If kro > -1 Then ' La valeur "REPET" a ete trouvee dans le tableau de elements
                    ' Drops the REPET item and joins the remaining items: "A#REPET#B" becomes
                    ' "A#B".
                    choiItems = String.Join("#", a4.Where(Function(s) s <> "REPET"))
                End If
                ' Mise à jour dans CHOI :
                reason = ModLib.ActionNonQuery(ModStart.dbMain, _
                                    "UPDATE OBVEVIO_CHOI SET CHOI_COMMENT = " & VON(choiItems, "M", False, False), _
                                    "CHOI_ID = " & j.ToString, True)

                ctl.BackColor = Color.FromArgb(0, 224, 26) ' Green (cannot be modified)
            End If
        Next

        ' Traitement spécifiques : c'est la table des triggers qui fait foi :
        reason = ActionMakeDataTable(dbMain, tAllTrig, _
                ColSeqAll("TRIG"), "SYS_TRIG", _
                "T_LIST <> '$ANNUL' OR T_LIST IS NULL", _
                "T_CONTROL, T_TRIGVAL DESC", 0, False, True)

    End Sub

    Private Sub CmdCalendar_Click(sender As Object, e As EventArgs) Handles CmdCalendar.Click
        CmdCalendarClick()
    End Sub

    Private Sub CmdCalendarClick()

        Dim reason, gEnteredDate As String
        Dim i As Integer
        Dim ddAdded As DateTime

        '======================================================================================
        With FraCalendar
            If .Visible Then
                .Visible = False
            Else
                .Visible = True
                .BringToFront()
                ' The frame is 12 px larger than the calendar, a 6 px margin on each side that
                ' matches CalDate.Top = 6.
                .Width = CalDate.Width + 12
                .Height = CalDate.Height + 12
                CalDate.Left = 6
                CalDate.Top = 6
                gEnteredDate = gLastDateAdded
                ' Today is the default selection; it is replaced by the last added date only when
                ' that date converts.
                CalDate.SelectionRange = New SelectionRange(Now, Now)
                If gEnteredDate <> "" Then
                    i = InStr(gEnteredDate, " ")
                    ' Keeps only the date part, dropping any time after the first space.
                    If i > 0 Then gEnteredDate = Mid(gEnteredDate, 1, i - 1)
                    ' Conversion explicite avec le controle des exceptions :
                    reason = ConvertToDate(gEnteredDate, ddAdded)
                    If reason = "" Then ' Pas de message : la conversion a réussi
                        CalDate.SelectionRange = New SelectionRange(ddAdded, ddAdded)
                    End If
                End If
            End If
        End With
        '======================================================================================

    End Sub

    Private Sub CmdImportCoor_Click(sender As Object, e As EventArgs) Handles CmdImportCoor.Click
        CmdImportCoorClick()
    End Sub

    Private Sub CmdImportCoor2_Click(sender As Object, e As EventArgs) Handles CmdImportCoor2.Click
        ' The second import button works only when direct access to the map module is enabled.
        If gOKGoomDirect Then CmdImportCoorClick()
    End Sub

    Public Sub CmdImportCoorClick()
        Dim i, n As Integer
        Dim curLat, curLon, curCar, beginning, Code, T1, T2, lat, lon As String
        Dim X(), Y() As String
        Dim d, x1, y1, dmin, dmax As Double
        Dim Dx(), Dy() As Double

        GoomWasClicked = True

        beginning = ""
        lat = ""
        curLat = gCurLat
        curLon = gCurLon
        curCar = gCurCar
        lon = ""
        TxiLat.Text = DisplayedCoor(curLat, "T", gLatLonFormat)
        TxiLon.Text = DisplayedCoor(curLon, "G", gLatLonFormat)
        TxiDatum.Text = ""
        TxiCar.Text = curCar
        gGoomClickWatch.Stop()
        ' The elapsed milliseconds since the click are appended to gGoomClick, separated by a
        ' dash.
        n = gGoomClickWatch.Elapsed.TotalMilliseconds
        gGoomClick = gGoomClick & "-" & n.ToString
        ShowTxtMsg(Me, "Origine coordonnées : " & gCurOrigin & "...", False, False)
        ' On veut le code de la méthode (OBVEVIO_CHOI) selon le type de processus qui a conduit au pointage :
        Select Case gCurOrigin
            Case "ClickCart"
                beginning = gCurChoiRaster
            Case "ClickGoom"
                beginning = gCurChoiGoom
            Case "ClickPerti"
                beginning = gCurChoiPerti
            Case "ExSiteCoord"
                beginning = gCurChoiImps
        End Select
        ' A selected list whose text contains "pertin" overrides the method derived from the
        ' origin.
        If CboSList.Text Like "*pertin*" Then beginning = gCurChoiPerti ' (méthode choisie par l'utilisateur)
        CbcMethloc.Text = beginning

        ' Récupération et affichage de la commune et du lieu-dit (if any) :
        If gCurOrigin = "ClickGoom" And gCurAddress <> "" And UCase(gOKGoomAddress) = "TRUE" Then TxiPlace.Text = gCurAddress

        ' Récupération de l'altitude et affichage
        dmin = Val(Mid(gCurLat, 3, 255))
        dmax = Val(Mid(gCurLon, 3, 255))
        T1 = EnsureDot(Format(dmin, "#.0000000"))
        T2 = EnsureDot(Format(dmax, "#.0000000"))
        ' The altitude lookup takes "lat lon" with seven decimals each.
        TxiAlt.Text = Altitudes(T1 & " " & T2)
        ' ----------------------------------------------------------------------------------------

        ' Si des coordonnées cartographiques sont fournies, elles sont converties en latitude / longitude
        If Trim(curCar) <> "" And gOKLatLonCar Then
            Code = MapDirectConvert(TxiCar.Text, "TO", curLat, curLon)
            ' An empty return code means the conversion succeeded; any other text is shown as the
            ' error message.
            Select Case Code
                Case ""
                    ' Affichage fourni par le module GOOGLE MAPS / IGN
                    TxiLat.Text = DisplayedCoor(curLat, "T", gLatLonFormat)
                    TxiLon.Text = DisplayedCoor(curLon, "G", gLatLonFormat)
                Case Else
                    MsgBox(Code, vbExclamation, "ERREUR")
            End Select
        End If

        ' Notification si le point se trouve à vol d'oiseau à l'extérieur de la commune
        ' La fonction ne fait que notifier la position par rapport à la commune, sans chercher à la corriger.
        If CboSList.SelectedIndex = 3 Then
            ' L'onglet ouvert est celui des traces GPS (pas de position à contrôler) :
            SiteInitialize()
            Exit Sub
        End If
        ' Val returns 0 when the site has no commune, which skips the check below.
        n = Val(ActionScalar(dbMain, "SELECT SITE_COMMUNE_CHOI_ID FROM OBVEVIO_SITE", "SITE_ID = " & selectedSiteID, True))
        If gLimitCommune <> "" And n > 0 Then ' OK pour la référence à la commune de rattachement du site
            beginning = ActionScalar(dbMain, "SELECT CHOI_ABBR FROM OBVEVIO_CHOI", "CHOI_ID = " & n.ToString, True) ' Code de la commune de rattachement
            If beginning = "" Then Exit Sub ' Cas où le site n'est pas rattaché à une commune
            ' The contour check runs only when the point's commune code is known and differs from
            ' the site's commune code.
            If gCurINSEE <> "" And beginning <> gCurINSEE Then
                Code = ConvertLatLonCar("LATLON", gCurLat, gCurLon, gCurCar, dmin, dmax, lat)
                ' Le point pointé ne semble pas se trouver dans la commune : vérification par le contour de la commune :
                beginning = ActionScalar("JETMDBTAXO", "SELECT POLY_CHAIN FROM OBVEVIO_POLY", "POLY_CODE = '" & Replace(beginning, "'", "''") & "'", True)
                If beginning = "" Then Exit Sub ' Pas de contour disponible pour cette commune
                ' The contour is stored as "x,y;x,y;…"; the last character is dropped before
                ' splitting, so a trailing separator does not yield an empty vertex.
                beginning = LastCharOff(beginning)
                X = Split(beginning, ";")
                n = X.Length
                ReDim Dx(n), Dy(n)
                For i = 1 To n
                    Y = Split(X(i - 1), ",")
                    x1 = Val(Y(0))
                    y1 = Val(Y(1))
                    ' Conversion simplifiée (assimilation à une sphère parfaite) :
                    Dx(i) = x1 * 110.54
                    ' Latitude is in x (the cosine uses x1): about 110.54 km per degree of
                    ' latitude, and 111.32 × cos(latitude) km per degree of longitude. At latitude
                    ' 45, cos ≈ 0.7071, so one degree of longitude is about 78.7 km.
                    Dy(i) = y1 * 111.32 * Math.Cos((x1 * 3.14159265358979) / 180)
                Next
                ' The clicked point is projected with the same factors as the contour so both are
                ' in km. The arrays are 1-based: slot 0 from ReDim is left unused, and n vertices
                ' sit in slots 1 to n.
                d = ShortestDistToPolygon(dmin * 110.54, dmax * 111.32 * Math.Cos((dmin * 3.14159265358979) / 180), n, Dx, Dy)
                ' Rounds d to one decimal; it is formatted as text and converted back to a Double.
                d = Format(d, "#.0")
                ' This notice appears whenever the codes differ; the message box below also
                ' requires the distance limit to be exceeded.
                MDIMsg("Attention : point à " & d & " km à l'extérieur de la commune (approximatif)", "")
                Code = ""
                ' d is in km and the limit is compared in metres. With d = 0.4 and a limit of
                ' "250", 400 > 250 gives a warning. A limit that is empty or zero skips the whole
                ' check.
                If d * 1000 > Val(gLimitCommune) Then
                    ' The caution note is added only below 1 km, where the error of the
                    ' approximate contour matters most.
                    If d < 1 Then _
                        Code = vbNewLine & "(vérification effectuée à partir de contours polygonaux approximatifs, sujette à caution)"
                    MsgBox("Attention : le point importé semble être à l'extérieur de la commune du site et à une distance d'environ " & d & " km de la limite de cette dernière." & Code, _
                             vbInformation, "POINT A L'EXTERIEUR DE LA COMMUNE ?")
                End If
            End If
        End If
    End Sub

    Private Sub CmdImportPoly_Click(sender As Object, e As EventArgs) Handles CmdImportPoly.Click
        Dim rep1, rep2 As String

        rep1 = ""
        rep2 = ""

        ' An existing presence-zone polygon blocks a new one only in EDIT mode; in other modes the
        ' import goes ahead.
        If LnN(currentRec("OBSE_ZP_ID")) <> 0 Then
            If flag = "EDIT" Then
                MsgBox("L'observation en cours de modification est déjà dotée d'un polygone " & _
                       "correspondant à la zone de présence : ce polygone doit être modifié " & _
                       "(ou supprimé) dans son site ...", vbInformation, "EXISTE DEJA")
                Exit Sub
            End If
        End If

        ' The flag is cleared first, so it is true only after the user has been told about a
        ' non-empty vertex chain.
        gOKStoreVertex = False

        ' Ajout d'un polygone ou d'un tracé (à partir d'une carte, du module GOOGLE MAPS / IGN, ou d'un import de fichier)
        ' associés à un site créé en arrière-plan
        If gVertexChain = "" Then
            ' Pas de chaîne lat-lon disponible : on affiche un message
            MsgBox("Aucune (multi-)ligne n'est disponible pour être associée à cette observation...", _
            vbInformation, "INFORMATION")
        Else

            ' Typage 
            Select Case gVertexTyp
                Case "O"
                    rep1 = "(multi-)ligne fermée (contour)" ' polygone
                Case "L"
                    rep1 = "(multi-)ligne ouverte (parcours)" ' polyligne
            End Select

            ' Origine
            Select Case gVertexOrigin
                Case "MAP"
                    rep2 = "à partir d'une carte (" & gVertexSource & ")"
                Case "GOOM"
                    rep2 = "à partir du module GOOGLE MAPS / IGN"
                Case Else
                    rep2 = "à partir d'un fichier importé (" & gVertexSource & ")"
            End Select

            MsgBox("L'observation en cours de création ou de modification va être dotée de la " & rep1 & " " & _
                   "obtenue " & rep2 & ", " & _
                   "et qui correspond à la zone de présence observée :" & _
                   " cette ligne va être ajoutée à un nouveau site automatiquement créé en arrière-plan." & _
                   " Voir l'aide à ce sujet (ZONE DE PRESENCE).", _
                   vbInformation, "ZONE DE PRESENCE")

            gOKStoreVertex = True
            SaveI("gokstorevertex")

        End If
    End Sub

    ' Traitement de la sélection d'une date dans le calendrier ------------------------------------------
    Private Sub CalDate_DateSelected(sender As Object, e As DateRangeEventArgs) Handles CalDate.DateSelected
        ' The date is written as dd/MM/yyyy, whatever the system culture.
        TxiDate.Text = CalDate.SelectionRange.Start.ToString("dd/MM/yyyy")
        TxiDate.Focus()
        FraCalendar.Visible = False
    End Sub

    ' Traitement de la fermeture du calendrier ----------------------------------------------------------
    Private Sub Fra0_Click(sender As Object, e As EventArgs) Handles Fra0.Click
        FraCalendar.Visible = False
    End Sub

    ' MOVE DE SOURIS POUR DEPLACER LA FENETRE (EN DESSOUS)
    Private Sub FrmMe_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        ' Stores the cursor offset from the form origin in screen coordinates, so while dragging
        ' the form keeps the same grip point.
        X = MousePosition.X - Me.Location.X
        Y = MousePosition.Y - Me.Location.Y

    End Sub

    Private Sub FrmMe_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        If e.Button = Windows.Forms.MouseButtons.Left Then
            newpoint = MousePosition
            newpoint.X -= X
            newpoint.Y -= Y
            Location = newpoint
        End If

    End Sub

    ' CLOSE AVEC PicClose_Click
    Private Sub PicClose_Click(sender As Object, e As EventArgs) Handles PicClose.Click
        Me.Close()
    End Sub

    Public Sub Init_tRelv()
        Dim reason, ColSeq, whereClause As String

        tRelv = New DataTable

        ColSeq = "RELV_ID,RELV_CATEG_CHOI_ID,RELV_NOM,RELV_REPL_ORIG"
        ' Archived surveys and surveys in the recycle bin are excluded from the combo.
        whereClause = "RELV_CATEG_CHOI_ID <> " & _
            ChoiID("RELV", "Relevés archivés") & _
            " AND RELV_CATEG_CHOI_ID <> " & ChoiID("RELV", recycleBin)
        reason = ActionMakeDataTable(dbMain, tRelv, ColSeq, "OBVEVIO_RELV", whereClause, "", 0, False, True)
        dvRelv = tRelv.DefaultView
        ' Sorting by ID after the name keeps the order stable when survey names repeat.
        dvRelv.Sort = "RELV_NOM,RELV_ID"

    End Sub

    Public Sub Init_tSrce()
        Dim reason, Colseq, whereClause, colSeqSrce, libelExpr As String
        Dim rr As DataRow

        ' Définition de la table principale des observateurs (combos de saisie et de recherche)
        tSrce = New DataTable

        ' Trim removes the joining space when the reference is empty.
        libelExpr = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ")"
        Colseq = libelExpr & " AS SRCE_LIBEL" & ACF(colSeqSrce2)
        colSeqSrce = "SRCE_LIBEL" & ACF(colSeqSrce2)

        whereClause = "SRCE_CATEG_CHOI_ID <> " & _
            ChoiID("SRCE", recycleBin) & " AND SRCE_ID > 990"

        reason = ActionMakeDataTable(dbMain, tSrce, Colseq, "OBVEVIO_SRCE", whereClause, "", 0, False, True)
        dvObsv = New DataView(tSrce, "", "SRCE_LIBEL,SRCE_ID", DataViewRowState.CurrentRows)

        ' Etendre aux Detm ici la ligne vierge à afficher -------------------------------------
        tDetm = tSrce.Copy
        rr = tDetm.NewRow
        rr("SRCE_LIBEL") = ""
        tDetm.Rows.Add(rr)
        dvDetm = New DataView(tDetm, "", "SRCE_LIBEL,SRCE_ID", DataViewRowState.CurrentRows)

    End Sub

    Private Sub FrmOBSE_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub

    Private Sub CmdAllTaxa_Click(sender As Object, e As EventArgs) Handles CmdAllTaxa.Click
        Dim reason As String
        Dim tObse As New DataTable
        Dim G As Integer
        reason = ActionMakeDataTable(dbMain, tObse, _
                                   "OBSE_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_NOMBRE", _
                                   fromSQL, _
                                   "OBSE_NOMBRE <> '0' ", _
                                   "", 0, False, True)

        CTaxoRef(tObse, False, G)
        MsgBox("Vous pouvez maintenant coller le contenu du presse-papier dans un tableau (Excel, LibreOffice etc.) pour obtenir la liste des " & G.ToString & _
               " taxons de référence (valides) présents dans la base de données, ainsi que les dates de première et dernière observation et le nombre d'observations total pour chaque taxon.", _
               MsgBoxStyle.Information, "TABLEAU DE COMPTAGE DES ESPECES")
    End Sub

    Private Sub CmdOneTaxon_Click(sender As Object, e As EventArgs) Handles CmdOneTaxon.Click

        ' Sélection de toutes les observations attachées au taxon sélectionné et à ses dérivées directes ou indirectes

        Dim i, IDx, indText As Integer
        Dim asct, valex, TableKey, tableTest, JoinOn As String
        Dim tObsv As New DataTable

        Try

            MouseWait()

            ' Formation de la liste de toutes les dérivations du taxon de départ
            blockedEvent = True

            lIDs = New List(Of Integer)

            ' Cas d'un morphotaxon (forme spéciale terminée par S) : on remonte au taxon de rattachement
            IDx = currentTaxoID
            ' BinarySearch needs lAllTaxoId sorted in ascending order. lAllTaxoAsc and
            ' lAllTaxoLatin are read at the same index, so the three lists must stay aligned.
            indText = lAllTaxoId.BinarySearch(IDx)
            asct = lAllTaxoAsc(indText)
            valex = lAllTaxoLatin(indText)
            ' For a morphotaxon, the first eight characters of its ascendant code are taken as the
            ' parent taxon ID, and the search starts from that parent.
            If asct Like "*S" Then IDx = Val(Mid(asct, 1, 8))

            ' Lancement de la récursivité ----------------------------------------------------------------------------
            ' Inclusion de l'id courant :
            lIDs.Add(IDx)

            ' Déclenche la récursivité ------------------------------------------------
            Childrenwalk(IDx)

            ' Enlever les taxons présents plusieurs fois -------------------------------
            lIDs = lIDs.Distinct().ToList

            ' Table des observations (ID, TAXO_ID) marquées par la jointure sur la liste lIDs
            tObsv.Columns.Add("ID", GetType(Integer))
            tObsv.Columns.Add("TAXO_ID", GetType(Integer))
            ' TEST stays empty on insert; the join fills it for rows whose TAXO_ID is in lIDs.
            tObsv.Columns.Add("TEST", GetType(Integer))
            ' Only the observation ID and taxon ID of each tName row are copied; the join needs
            ' nothing else.
            For i = 0 To tName.Rows.Count - 1
                tObsv.Rows.Add(tName.Rows(i).Item("OBSE_ID"), tName.Rows(i).Item("OBSE_TAXO_ID"))
            Next
            Dim dvObsv0 As DataView
            dvObsv0 = tObsv.DefaultView
            TableKey = "TAXO_ID"
            tableTest = "TEST"

            JoinOn = JoinViewListLeftIntInt(dvObsv0, TableKey, lIDs, tableTest, lIDs)

            ' Marquage des observations retenues (TEST > 0)
            For i = 0 To dvObsv0.Count - 1
                If LnN(dvObsv0(i).Item("TEST")) > 0 Then _
                    Marq(dvObsv0(i).Item("ID"), True, False)
            Next

            ' Affichage de la liste des fiches marquées ---
            whereClause = "OBSE_VALIDAT_CHOI_ID = -1 "
            ' With extractClause cleared, Initialize uses only the whereClause above to list the
            ' marked records.
            extractClause = ""
            Initialize()

            ' Nettoyage
            lIDs.Clear()
            lIDs = Nothing

            ' Faire pointer le module GOOM vers l'espèce sélectionnée --------------------------------
            gOKOneTaxon = valex

            ' The GOOM form is closed and reopened after gOKOneTaxon is set, so the new instance
            ' points to the selected taxon.
            If fGOOM IsNot Nothing Then fGOOM.Close()
            fMDI.OpenGoom()

            ' Mémorisation du masque de recherche
            SaveI("CmdOneTaxon")

            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdOneTaxon", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdOneTaxon : " & exMsg, vbExclamation, "ERREUR")
            blockedEvent = False
            MouseBack()
        End Try

    End Sub

End Class
