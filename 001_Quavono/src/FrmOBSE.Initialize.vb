Imports C1.Win.C1List

Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Recharge l'extrait : requête des clauses en cours (marques, préfiltre des pseudo-champs,
    ''' liste SYNDESC des taxons), liaison de DboName puis retour sur l'observation currentID.
    ''' flag passe à "READY" seulement à la fin.
    ''' </summary>
    Public Sub Initialize()
        Dim tempDat As New DataTable
        Dim dvDat As DataView
        Dim dispCols As C1DisplayColumnCollection
        Dim sMsg, sIN, sExtract As String
        Dim k, kount, kont, lastObseID, curObseID As Integer

        Try
            tooMany = False
            ' Sans catégorie choisie, la catégorie vient de selectedCategID et seule l'observation
            ' en cours est chargée.
            If CboCateg.Text = "" Then
                CboCateg.Text = ChoiName(selectedCategID)
                whereClause = "OBSE_ID = " & currentID.ToString
            End If

            PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterlist, fromClause, whereClause, extractClause, fromSQL, whereSQL)
            sExtract = LastBracketPair(CboExtract.Text)

            ' Taxons (valides, synonymes, descendants) marqués SYNDESC par l'extrait CRIT.
            If gObseSynDesc = "SYNDESC" Then
                fromSQL = PlusJoinClause(fromSQL, "INNER JOIN SYS_MARQ AS MSYNDESC ON OBVEVIO_OBSE.OBSE_TAXO_ID = MSYNDESC.M_ID")
                whereSQL = PlusClause(whereSQL, "MSYNDESC.M_USR = " & SON(myUserID, False) & " AND MSYNDESC.M_TAB = 'SYNDESC'")
            End If

            ' Un critère sur pseudo-champs (ODAT_) demande la jointure OBVEVIO_ODAT ; seules les
            ' observations qui remplissent tous les critères (gPscaCritCount) sont gardées.
            If InStr(gPscaClause, "ODAT_") > 0 Then
                fromSQL = PlusJoinClause(fromSQL, "INNER JOIN OBVEVIO_ODAT ON OBVEVIO_OBSE.OBSE_ID = OBVEVIO_ODAT.ODAT_OBSE_ID")
                whereSQL = PlusClause(whereSQL, gPscaClause)
                sMsg = ActionMakeDataTable(dbMain, tempDat, "OBSE_ID", fromSQL, whereSQL, "", 0, False, True)
                dvDat = New DataView(tempDat, "", "OBSE_ID", DataViewRowState.CurrentRows)
                lastObseID = 0
                kount = 1
                sIN = "OBSE_ID"
                For k = 0 To dvDat.Count - 1
                    curObseID = CInt(dvDat(k)("OBSE_ID"))
                    If curObseID = lastObseID Then
                        kount += 1
                    Else
                        kount = 1
                    End If
                    lastObseID = curObseID
                    If kount = Val(gPscaCritCount) Then sIN += vbCrLf + curObseID.ToString
                Next k
                Clipboard_SetText(sIN)
                optionPrefilter = True
                gPscaClause = ""
                selectClause = "DISTINCT " & selectClause
            End If
            If optionPrefilter Then gClipboard = Clipboard_GetText()

            whereSQLBefore = whereSQL
            sMsg = ActionMakeDataTable(dbMain, tName, selectClause, fromSQL, whereSQL, orderClause, iLimit, optionPrefilter, True)

            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)
                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False
                Exit Sub
            End If

            fromwhereSQL0 = fromSQL + whereSQL
            selectSQL = selectClause
            orderSQL = orderClause
            nrecords = tName.Rows.Count
            dvName = tName.DefaultView
            maxRix = dvName.Count - 1
            dvName.Sort = orderClause

            With DboName
                .ValueMember = "OBSE_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = CInt(880 * gscaleFactor)
                .RowDivider.Style = LineStyleEnum.Single
            End With
            DboName.DataSource = dvName

            ' Les 4 données principales (tri par clic sur le pied de colonne) et le champ de tri.
            dispCols = DboName.Splits(0).DisplayColumns
            For Each col As C1DisplayColumn In dispCols
                If Not (IsAmong(col.Name, "TAXO_LATIN_C§TAXO_VERNACUL§OBSE_DATE§OBSE_LMOD_DATH") Or col.Name = nameField) Then
                    col.Visible = False
                Else
                    col.Visible = True
                    col.Style.BackColor = Color.FromArgb(206, 253, 214)
                    If col.Name = nameField Then col.Style.BackColor = Color.FromArgb(240, 230, 204)
                    col.AllowSizing = False
                    col.Style.HorizontalAlignment = AlignHorzEnum.Center
                    Select Case col.Name
                        Case "TAXO_LATIN_C"
                            col.Width = CInt(260 * gscaleFactor) : col.DataColumn.FooterText = "NOM LATIN COMPLET"
                        Case "TAXO_VERNACUL"
                            col.Width = CInt(260 * gscaleFactor) : col.DataColumn.FooterText = "NOM VERNACULAIRE"
                        Case "OBSE_DATE"
                            col.Width = CInt(120 * gscaleFactor) : col.DataColumn.FooterText = "DATE OBSERV."
                        Case "OBSE_LMOD_DATH"
                            col.Width = CInt(240 * gscaleFactor) : col.DataColumn.FooterText = "DERNIÈRE MODIF."
                        Case Else
                            col.Width = CInt(120 * gscaleFactor) : col.DataColumn.FooterText = "ID. OBSE."
                    End Select
                End If
            Next

            DboName.HoldFields()

            If demoMode Then
                kont = CInt(Val(ActionScalar(dbMain, "SELECT COUNT(*) AS KONT FROM OBVEVIO_OBSE", "", True)))
                If kont >= demoLimit Then tooMany = True
            End If

            LblCount.Text = nrecords.ToString
            If dvName.Count > 0 Then
                ' "DERN" prend la première ligne (dernière modifiée), sinon la ligne de currentID.
                k = 0
                If sExtract <> "DERN" Then
                    For kount = 0 To dvName.Count - 1
                        If LnN(dvName(kount)("OBSE_ID")) = currentID Then
                            k = kount
                            Exit For
                        End If
                    Next kount
                End If
                DboName.SelectedIndex = k
                DatNameReposition(k)
            Else
                LblNo.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)
            End If

            iLimit = 0
            flag = "READY"
            gMemUsage = MemUsage()
            CheckSizeExceeded()
            blockedEvent = False

        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans Initialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Passe en création : prépare Fra0 (répétition / mise à blanc selon les cases), montre les
    ''' listes de saisie et présélectionne les données de l'observation affichée.
    ''' </summary>
    Private Sub CmdAddNewClick()
        Try
            MouseWait()
            blockedEvent = True
            TxtMsg.Text = ""
            LblBaseId.Visible = False
            PicDocu.Visible = False
            If fDOCU IsNot Nothing Then fDOCU.Close()

            selectedTaxoID = currentTaxoID : selectedTaxoName = currentTaxoName
            selectedRelvID = currentRelvID : selectedRelvName = currentRelvName
            selectedSiteID = currentSiteID : selectedSiteName = currentSiteName
            selectedHabiID = currentHabiID : selectedHabiName = currentHabiName
            selectedObsvID = currentObsvID : selectedObsvName = currentObsvName
            selectedDetmID = currentDetmID : selectedDetmName = currentDetmName

            ' PrepareForAddNew reçoit l'ancien flag ; "ADDNEW" est posé avant les listes, car
            ' ObsvInitialize en tient compte (source par défaut).
            PrepareForAddNew(Me, Fra0, flag, ChkAllBlank.Checked, ChkRepeatAll.Checked, scaleF)
            flag = "ADDNEW"
            ControlsAddNewEdit()

            ' TaxoInitialize en dernier : il rend les événements des listes, qui sinon prendraient la
            ' première ligne de chaque liste rechargée au lieu de la donnée présélectionnée.
            RelvInitialize()
            SiteInitialize()
            HabiInitialize()
            ObsvInitialize()
            DetmInitialize()
            TaxoInitialize()

            DbuTaxo.Focus()
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Renvoie "" quand chaque texte saisi est vide ou égal au nom choisi dans sa liste, sinon le
    ''' message à afficher.
    ''' </summary>
    Private Function CheckNames() As String
        CheckNames = ""
        If Trim(DbuTaxo.Text) <> "" And selectedTaxoName <> DbuTaxo.Text Then Return DbuTaxo.Text & " n'appartient pas à la liste des taxons !"
        If Trim(DbuRelv.Text) <> "" And selectedRelvName <> DbuRelv.Text Then Return DbuRelv.Text & " n'appartient pas à la liste des relevés !"
        If Trim(DbuSite.Text) <> "" And selectedSiteName <> DbuSite.Text Then Return DbuSite.Text & " n'appartient pas à la liste des sites !"
        If Trim(DbuHabi.Text) <> "" And selectedHabiName <> DbuHabi.Text Then Return DbuHabi.Text & " n'appartient pas à la liste des habitats !"
        If Trim(DbuObsv.Text) <> "" And selectedObsvName <> DbuObsv.Text Then Return DbuObsv.Text & " n'appartient pas à la liste des sources (observateur) !"
        If Trim(DbuDetm.Text) <> "" And selectedDetmName <> DbuDetm.Text Then Return DbuDetm.Text & " n'appartient pas à la liste des sources (déterminateur) !"
    End Function

    ''' <summary>
    ''' Ajoute à fromClause et extractClause la jointure et le filtre de la liste choisie dans fCHOI
    ''' (protection, commune, espace protégé) et ceux de l'extrait de fTAXO, quand ces modules sont
    ''' ouverts.
    ''' </summary>
    Public Sub CascadingExtract()
        Dim sql_F, sql_W, isOK As String
        Dim I As Integer

        If fCHOI IsNot Nothing Then
            If fCHOI.CboCateg.Text Like "¤*" Then
                MsgBox("'¤ Toutes les listes' n'est pas valable en cascade, il faut sélectionner une liste (protection, commune ou espace protégé) !", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If

            Dim choiReceiv As String = CStr(fCHOI.currentRec("CHOI_LIST_ID"))
            sql_W = fCHOI.whereSQL

            Select Case choiReceiv
                Case "T¤PROT"
                    fromClause = Bracketed(fromClause) & " INNER JOIN " & gTaxoe & "OBVEVIO_TDAT ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TDAT.TDAT_TAXO_ID "
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_TDAT.TDAT_CHOI_ID "
                Case "COMMUNE"
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_SITE.SITE_COMMUNE_CHOI_ID "
                Case "RNFCODE"
                    fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_CHOI.CHOI_ID = OBVEVIO_SITE.SITE_RNFCODE_CHOI_ID "
                Case Else
                    MsgBox("Cas non prévu ...", MsgBoxStyle.Information, "IMPOSSIBLE")
                    Exit Sub
            End Select

            If InStr(sql_W, "M_TAB = 'CHOI") > 0 Then
                fromClause = Bracketed(fromClause) & " LEFT JOIN SYS_MARQ AS MCHOI ON OBVEVIO_CHOI.CHOI_ID = MCHOI.M_ID "
            End If
            extractClause = PlusClause(extractClause, sql_W)
        End If

        If fTAXO IsNot Nothing Then
            sql_F = fTAXO.fromSQL
            sql_W = fTAXO.whereSQL
            If InStr(sql_F & sql_W, "OBVEVIO_UDAT") > 0 Then
                fromClause = Bracketed(fromClause) & " LEFT JOIN OBVEVIO_UDAT ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_UDAT.UDAT_TAXO_ID "
            End If
            extractClause = PlusClause(extractClause, sql_W)
            ' Les marques de taxons sont dans la base des marques (dbMarq) : elles sont recopiées
            ' dans la base principale pour la jointure.
            If InStr(sql_W, "M_TAB = 'TAXO") > 0 Then
                Dim fTABLE As New DataTable
                MarqDelete(myUserID, "TAXO")
                isOK = ActionMakeDataTable("JETMDBTAXO", fTABLE, "M_USR,M_TAB,M_BID,M_ID,M_SEQ,M_NOM", "SYS_MARQ", "M_USR = " & SON(myUserID, False) & " AND M_TAB = 'TAXO'", "", 0, False, True)
                For I = 0 To fTABLE.Rows.Count - 1
                    isOK = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & SON(SnN(fTABLE.Rows(I)("M_USR")), False) & "," & SON(SnN(fTABLE.Rows(I)("M_TAB")), False) & "," & SON(SnN(fTABLE.Rows(I)("M_BID")), False) & "," _
                                  & LnN(fTABLE.Rows(I)("M_ID")).ToString & "," & LnN(fTABLE.Rows(I)("M_SEQ")).ToString & "," & SON(SnN(fTABLE.Rows(I)("M_NOM")), False) & ")", "", True)
                Next
                fromClause = Bracketed(fromClause) & " LEFT JOIN SYS_MARQ AS MTAXO ON OBVEVIO_TAXO.TAXO_ID = MTAXO.M_ID "
            End If
        End If
    End Sub

    ''' <summary>
    ''' Montre les listes de saisie (taxon, relevé, site, habitat, observateur, déterminateur) à la
    ''' place des textes d'affichage, pour la création, la modification ou les critères d'extrait.
    ''' </summary>
    Private Sub ControlsAddNewEdit()
        Try
            DbuTaxo.Visible = True
            DbuRelv.Visible = True
            DbuSite.Visible = True
            DbuHabi.Visible = True
            DbuObsv.Visible = True
            DbuDetm.Visible = True
            TxtTaxo.Visible = False
            TxtRelv.Visible = False
            TxtSite.Visible = False
            TxtCodHabi.Visible = False
            TxtNomHabi.Visible = False
            TxtObsv.Visible = False
            TxtDetm.Visible = False
            ChkNetN.Visible = True
            LblNetN.Visible = True
            ' Le filtre "observations localisées" ne sert qu'aux extraits.
            ChkDirectLoc.Visible = (flag = "EXTRACT")
            LblDirectLoc.Visible = (flag = "EXTRACT")
        Catch ex As Exception
            exMsg = ErrExplain("FrmOBSE ControlsAddNewEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ControlsAddNewEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Reprend dans l'observation les coordonnées (et l'altitude) du site siteID, méthode de
    ''' localisation "d'après le site". Sans overwrite, des coordonnées déjà saisies sont gardées.
    ''' </summary>
    Public Sub TakeSiteCoor(ByVal siteID As Integer, ByVal overwrite As Boolean)
        Dim tLis As New DataTable
        Dim sMsg As String

        If Not overwrite And Trim(TxiLat.Text & TxiLon.Text & TxiCar.Text) <> "" Then Exit Sub
        sMsg = ActionMakeDataTable(dbMain, tLis, "SITE_ID,SITE_LAT,SITE_LON,SITE_CAR,SITE_ALT", "OBVEVIO_SITE", "SITE_ID = " & siteID.ToString, "", 0, False, True)
        If tLis.Rows.Count > 0 Then
            CbcMethloc.Text = gCurChoiImps
            TxiLat.Text = DisplayedCoor(SnN(tLis.Rows(0)("SITE_LAT")), "T", gLatLonFormat)
            TxiLon.Text = DisplayedCoor(SnN(tLis.Rows(0)("SITE_LON")), "G", gLatLonFormat)
            TxiCar.Text = SnN(tLis.Rows(0)("SITE_CAR"))
            TxiAlt.Text = SnN(tLis.Rows(0)("SITE_ALT"))
        End If
    End Sub

    ''' <summary>
    ''' Défait la bande en cours de déplacement : ses contrôles reviennent dans Fra0 à leur place
    ''' et le panneau FraDrag est supprimé.
    ''' </summary>
    Private Sub FraDragDestroy()
        If FraDrag Is Nothing Then Exit Sub
        Do While FraDrag.Controls.Count > 0
            With FraDrag.Controls(0)
                .Left += FraDrag.Left : .Top += FraDrag.Top
                .Parent = Fra0
            End With
        Loop
        Fra0.Controls.Remove(FraDrag)
        FraDrag.Dispose()
        FraDrag = Nothing
    End Sub

End Class
