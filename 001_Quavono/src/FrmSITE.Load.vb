Partial Public Class FrmSITE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load runs with blockedEvent True throughout: state is reset, layout and combos are filled,
    ''' saved parameters are read, and only the assignment to CboCateg.Text near the end starts the
    ''' site load before events are released.
    ''' </summary>
    Private Sub FrmSITE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i, j As Integer

        Try
            MouseWait()

            ' Les combos remplis pendant le chargement ne doivent pas lancer l'extraction ; c'est le
            ' choix de la catégorie, en fin de chargement, qui la lance (CboCateg_Changed).
            blockedEvent = True
            ' Initialize reads justLoaded to decide whether to warn about a slow load of the
            ' "TOUT" extract.
            justLoaded = True
            ' Initialize passes optionPrefilter to the main query and copies the clipboard into
            ' gClipboard only when it is True; only its SDAT pre-selection block sets it True.
            optionPrefilter = False
            ' iLimit is passed to ActionMakeDataTable by Initialize, which also puts it back to 0
            ' after each load.
            iLimit = 0

            gEventQuidTag = "SITE"
            Stt.Font = gAppFont9

            With LziCommand
                .Visible = True
                .Text = "Commandes" & vbCrLf & "internes"
                .Top = 25
                .Left = 806
                .Width = 100
                .Height = 40
            End With

            With TziCommand
                .Visible = True
                .Top = 25
                .Left = 886
                .Width = 430
                .Height = 100
            End With

            LblPrep.Parent = PicPrep
            ' DatNameReposition runs TriggerChanges only when sGroup & sPcole differs from
            ' oldTrigger; "X" is the same value CmdBack uses to force that rerun.
            oldTrigger = "X"

            ' The slot iWPosition is marked free again in FormClosed through wPositionIsFree.
            Top = TileWPosition(iWPosition)
            ' Left is twice Top, so a Top of 30 gives a Left of 60.
            Left = Top * 2
            ' KeyPreview lets FrmSITE_KeyDown see F1, F10 and F12 before the focused control does.
            KeyPreview = True
            ' The scale factor is copied once here and reused by AutoScaleForm below and by
            ' TriggerChanges in DatNameReposition.
            scaleF = gscaleFactor

            FraConvert.Parent = Me
            ' Les boutons de saisie (FraEdit) prennent la place des boutons de consultation.
            FraEdit.Parent = Me
            FraEdit.Location = FraView.Location

            ' radical de la table en cours, corbeille et "toutes catégories"
            tabRad = TableRadical(Me.Name)
            recycleBinID = ChoiID(tabRad, recycleBin)
            anyCategID = ChoiID(tabRad, allCategories)

            ReDim yCriter(99)

            ' La fiche affichée vient de la table des sites jointe à son habitat.
            colSeqHabi2 = ColSeqLists("MIN", "HABI", "", "", "")
            ' DatNameReposition reads one full site row with colSeqRepo over fromClause, so the
            ' habitat columns, including habiField, come with the site.
            colSeqRepo = ColSeqAll(tabRad) & ACF(colSeqHabi2)
            ' Initialize prefixes this list with DISTINCT when the SDAT pre-selection join is
            ' applied.
            selectClause = "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_LMOD_DATH"
            fromClause = "OBVEVIO_SITE LEFT JOIN OBVEVIO_HABI ON OBVEVIO_SITE.SITE_HABI_ID = OBVEVIO_HABI.HABI_ID"
            ' nameField is the DisplayMember of DboName and the column read into currentName.
            nameField = "SITE_NOM"
            ' Habitats listés par code ; un clic sur un pied de colonne de DbuHabi en change.
            habiField = "HABI_CODE"

            ' Val turns the stored text into a number; with nothing stored, "1000" is used.
            ' Initialize selects the row whose SITE_ID equals currentID, or row 0 if it is absent.
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "1000"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", anyCategID.ToString))
            ' A stored value that Val reads as 0 falls back to the "all categories" choice.
            If selectedCategID = 0 Then selectedCategID = anyCategID
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Tous les sites (TOUT)")

            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()
            FraList.Parent = Me
            FraTree.Parent = Me

            ' dAllSite is also the view DatNameReposition searches with Find for the parent site's
            ' name and category.
            dvIDSite = dAllSite
            ' L'arbre des sites se construit sur le référentiel des sites chargé par le menu principal.
            CmdTree.Enabled = tAllSite IsNot Nothing

            MarqDelete(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            FillWithChoix(CboCateg, tabRad, "")
            FillWithChoix(CboCategParent, tabRad, "")
            FillWithChoix(CboHabi, "HABI", "")

            ' grilles du convertisseur de coordonnées
            With CboCar
                .Items.Clear()
                ' The loop starts at 1, so item k of CboCar is grid k+1, matching the +1 offset in
                ' CboCar_SelectedIndexChanged.
                For j = 1 To gGridCount - 1
                    .Items.Add(gGridLibel(j))
                Next j
            End With
            ' Array.IndexOf returns -1 when gCurGrid is absent; the test i > 0 also rejects index
            ' 0, which the list never shows, and both cases use the fixed default.
            i = Array.IndexOf(gGrid, gCurGrid)
            If i > 0 Then
                CboCar.Text = gGridLibel(i)
            Else
                CboCar.Text = gGridLibel(6)
            End If

            With CboExtract
                .Items.Add("Tous les sites (TOUT)")
                .Items.Add("Mes sites du jour (MJOUR)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Saisir critères et extraire en cascade selon la liste affichée dans CHOIX (CHOI)")
                .Items.Add("Extraire directement tous les sites marqués (MARQ)")
                .Items.Add("Extraire directement par requête enregistrée (REQU)")
                .Items.Add("...ensuite extraire les sites ayant des liens documentaires (DOCU)")
                .Items.Add("...ensuite extraire les sites et tous leurs descendants (DESC)")
                .Items.Add("Extraire directement les sites dont les ID sont dans le presse-papier (PRESSP)")
                ' Initialize reads the last bracketed code of this text through LastBracketPair,
                ' for example "TOUT" for the slow-load warning or "DERN" to select the first row.
                .Text = extractSelected
            End With

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 741, 539)

            ' Le choix de la catégorie construit les clauses et charge les sites.
            CboCateg.Text = ChoiName(selectedCategID)

            ' Focus only takes effect on a visible control, so the form is shown first.
            Me.Show()
            CboCateg.Focus()
            MDIMsg("", "")

            SaveI("Site")

            ' The tag is set again after the load started by CboCateg, so it reads "SITE" when
            ' Load finishes.
            gEventQuidTag = "SITE"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE SITELoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SITELoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmSITE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' flag holds the form mode ("READY" after a load, "EDIT" or "ADDNEW" during entry), and
        ' ModuleCloseCancelled decides from it whether the close is stopped.
        e.Cancel = ModuleCloseCancelled(flag)
    End Sub

    Private Sub FrmSITE_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MouseWait()

            StoreParameter(myUserID, tabRad & "LatestID", currentID, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            ' The category of the last site shown is saved, and the next Load reads it back as
            ' selectedCategID.
            StoreParameter(myUserID, tabRad & "LatestCategID", FormatID(currentCategID), "")

            wPositionIsFree(iWPosition) = True

            ' tName is the site list that Initialize fills and binds to DboName through dvName.
            tName.Clear()
            tName.Dispose()
            tName = Nothing

            fSITE = Nothing
            MDIMsg("", "")
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmSITE_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F10 and F12 call the same routines as the add and next buttons.
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddNewClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

#Region "Convertisseur de coordonnées"

    Private Sub CmdConvert_Click(sender As Object, e As EventArgs) Handles CmdConvert.Click
        FraConvert.Visible = True
        ' FraConvert was reparented to the form in Load, so it must be brought in front of the
        ' other frames.
        FraConvert.BringToFront()
    End Sub

    Private Sub CmdCancelConvert_Click(sender As Object, e As EventArgs) Handles CmdCancelConvert.Click
        FraConvert.Visible = False
    End Sub

    Private Sub CboCar_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboCar.SelectedIndexChanged
        ' gGrid commence à 1 pour la liste : l'élément 0 de CboCar est gGrid(1).
        carGrid = gGrid(CboCar.SelectedIndex + 1)
    End Sub

    ''' <summary>
    ''' Convertit les coordonnées de la source cochée (champs ou presse-papier, lat/lon ou
    ''' carroyage) vers chaque destination cochée ; le carroyage produit est celui de CboCar.
    ''' </summary>
    Private Sub CmdOKConvert_Click(sender As Object, e As EventArgs) Handles CmdOKConvert.Click
        Dim sCar, sErr, sLat, sLon, sClip As String
        Dim A1 As Integer

        Try
            sCar = ""
            sErr = ""
            sLat = ""
            sLon = ""

            ' Lecture de la source : lat/lon (préfixe XD comme StoredCoor) ou code carroyé.
            If RadFromLLFld.Checked Then
                sLat = StoredCoor(TxiLat.Text)
                sLon = StoredCoor(TxiLon.Text)
            ElseIf RadFromLLClip.Checked Then
                ' The clipboard must hold the latitude, a tab, then the longitude; each part gets
                ' the "XD" prefix, and at most 255 characters after the tab are taken.
                sClip = Clipboard_GetText()
                A1 = InStr(sClip, vbTab)
                sLat = "XD" & EnsureDot(Mid(sClip, 1, A1 - 1))
                sLon = "XD" & EnsureDot(Mid(sClip, A1 + 1, 255))
            ElseIf RadFromCarFld.Checked Then
                sCar = TxiCar.Text
            ElseIf RadFromCarClip.Checked Then
                sCar = Clipboard_GetText()
            End If

            ' Une source carroyée est d'abord ramenée en lat/lon, une source lat/lon est carroyée
            ' dans la grille choisie.
            If sCar <> "" Then
                ' A grid code is converted only when a lat/lon destination is checked; the result
                ' is then read from sLat and sLon.
                If RadToLLFld.Checked Or RadToLLClip.Checked Then sErr = MapDirectConvert(sCar, "TO", sLat, sLon)
            ElseIf sLat <> "" And (RadToCarFld.Checked Or RadToCarClip.Checked) Then
                ' The grid chosen in CboCar goes in through sCar, and the grid code written to the
                ' destinations is read back from sCar.
                sCar = carGrid
                sErr = MapDirectConvert(sCar, "FROM", sLat, sLon)
            End If
            ' Any conversion error text ends the method before any field or the clipboard is
            ' written.
            If sErr <> "" Then Exit Sub

            If RadToLLFld.Checked And sLat <> "" Then
                TxiLat.Text = DisplayedCoor(sLat, "T", gLatLonFormat)
                TxiLon.Text = DisplayedCoor(sLon, "G", gLatLonFormat)
            End If
            ' Mid from position 3 drops the two-character "XD" prefix, so "XD45.5" becomes "45.5"
            ' before EnsureComma.
            If RadToLLClip.Checked And sLat <> "" Then Clipboard_SetText(EnsureComma(Mid(sLat, 3, 255)) & vbTab & EnsureComma(Mid(sLon, 3, 255)))
            If RadToCarFld.Checked And sCar <> "" Then TxiCar.Text = sCar
            If RadToCarClip.Checked And sCar <> "" Then Clipboard_SetText(sCar)

        Catch ex As Exception
            exMsg = ErrExplain("FrmSITE CmdOKConvert", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdOKConvert : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Associe au site en création ou modification la (multi-)ligne en mémoire : elle sera
    ''' enregistrée avec le site par CmdNextClick (VertexToSITE).
    ''' </summary>
    Private Sub CmdImportPoly_Click(sender As Object, e As EventArgs) Handles CmdImportPoly.Click
        Dim rep1, rep2 As String

        rep1 = ""
        rep2 = ""
        ' The flag is cleared first, so returning early leaves no line pending for the site.
        gOKStoreVertex = False

        If gVertexChain = "" Then
            MsgBox("Aucune (multi-)ligne n'est disponible pour être associée à ce site...", MsgBoxStyle.Information, "INFORMATION")
            Exit Sub
        End If

        ' Any other gVertexTyp leaves rep1 empty in the message.
        Select Case gVertexTyp
            Case "O"
                rep1 = "(multi-)ligne fermée (contour)"
            Case "L"
                rep1 = "(multi-)ligne ouverte (parcours)"
        End Select

        Select Case gVertexOrigin
            Case "MAP"
                rep2 = "à partir d'une carte (" & gVertexSource & ")"
            Case "GOOM"
                rep2 = "à partir du module GOOGLE MAPS / IGN"
            Case Else
                ' Every origin other than MAP and GOOM is reported as an imported file.
                rep2 = "à partir d'un fichier importé (" & gVertexSource & ")"
        End Select

        MsgBox("Le site en cours de création ou de modification va être doté de la " & rep1 & " obtenue " & rep2 &
               " : elle sera enregistrée avec le site.", MsgBoxStyle.Information, "POLYGONE / POLYLIGNE")

        ' The flag is set only after the user has seen which line will be stored with the site.
        gOKStoreVertex = True
        SaveI("gokstorevertex")
    End Sub

End Class
