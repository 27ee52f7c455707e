Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    Private Sub FrmTAXO_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MouseWait()
            ' Les combos remplies ici ne doivent pas lancer d'extraction avant la fin du chargement
            blockedEvent = True
            justLoaded = True

            gEventQuidTag = "TAXO"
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

            oldTrigger = "X"

            ' Placement de la fenêtre
            Top = TileWPosition(iWPosition)
            Left = Top * 2

            ' s'assurer que la touche Echap va réagir
            KeyPreview = True

            tabRad = TableRadical(Me.Name)
            recycleBinID = ChoiID(tabRad, recycleBin)
            anyCategID = ChoiID(tabRad, allCategories)

            '--- champs de la liste des taxons et de la fiche complète
            selectClause = ColSeqAll(tabRad)
            colSeqRepo = selectClause
            fromClause = "OBVEVIO_TAXO"

            '--- dernier taxon affiché (ou demandé par un autre module) et son nom
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "0"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            nameField = FetchParameter(myUserID, tabRad & "LatestNamefield", "TAXO_LATIN_C")
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", "0"))
            currentCategID = selectedCategID
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Tous les taxons (TOUT)")

            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()

            dvDesc = New DataView(tAllDesc, "D_FORM IN ('TAXO') ", "D_FIELD", DataViewRowState.CurrentRows)

            FraList.Parent = Me
            FraTree.Parent = Me

            '--- Effacer les marques d'un ancien module s'il y a lieu
            MarqDeleteT(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            '--- synonymes (référentiel tampon VertAllTaxo2) et statuts de protection, dans l'ordre
            '--- du référentiel tampon (12e ligne de chaque taxon)
            LoadAllTaxoLists2()
            lAllTaxoProt = New List(Of String)
            Using sr As New IO.StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
                Dim sLine As String = ""
                Do While sr.Peek() > -1
                    For i As Integer = 1 To 12
                        sLine = sr.ReadLine()
                    Next
                    lAllTaxoProt.Add(SnN(sLine))
                Loop
            End Using
            ' Listes chargées : l'arbre et la liste des taxons sont disponibles
            CmdTree.Enabled = True
            CmdList.Enabled = True

            FillWithChoix(CboCateg, tabRad, "")

            With CboExtract
                .Items.Add("Tous les taxons (TOUT)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Saisir critères puis extraire selon la sélection de LISTES DE CHOIX (CHOI)")
                .Items.Add("Saisir critères puis extraire selon le pseudo-champ de LISTES DE CHOIX (PSCH)")
                .Items.Add("Extraire directement tous les taxons marqués (MARQ)")
                .Items.Add("Extraire directement par requête enregistrée (REQU)")
                .Items.Add("...ensuite extraire les taxons ayant des liens documentaires (DOCU)")
                .Items.Add("...ensuite extraire les taxons listés dans le presse-papier (PRESSP)")
                .Items.Add("...ensuite extraire les taxons avec leurs valides et synonymes (SYN)")
                .Items.Add("...ensuite extraire les taxons avec valides, synonymes et descendants (SYNDESC)")
                .Items.Add("Copier les pseudo-champs du taxon affiché (COPIEPSCH)")
                .Items.Add("Coller sur le taxon affiché les pseudo-champs copiés (COLLEPSCH)")
                .Items.Add("Créer un taxon absent du référentiel, via le GBIF (CREA)")
                .Text = extractSelected
            End With

            ChkNetN.Checked = ConvertStringToBoolean(gOKTaxoNN)

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 741, 539)

            ' Catégorie choisie : chargement de tous les taxons ou d'une seule fiche
            CboCateg.Text = ChoiName(selectedCategID)
            CategChanged()

            Show()
            CboCateg.Focus()
            MDIMsg("", "")
            SaveI("Taxo")
            gEventQuidTag = "TAXO"
            blockedEvent = False
            justLoaded = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO TAXOLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TAXOLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmTAXO_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = ModuleCloseCancelled(flag)
    End Sub

    Private Sub FrmTAXO_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MouseWait()
            StoreParameter(myUserID, tabRad & "LatestID", currentID, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            StoreParameter(myUserID, tabRad & "LatestNamefield", nameField, "")
            StoreParameter(myUserID, tabRad & "LatestCategID", currentCategID.ToString, "")

            wPositionIsFree(iWPosition) = True
            fTAXO = Nothing

            MDIMsg("", "")
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' F1 : aide du contexte ; F12 : comme la flèche verte (CmdNext).
    ''' </summary>
    Private Sub FrmTAXO_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(sender As Object, e As EventArgs) Handles CboCateg.SelectedIndexChanged
        If blockedEvent Then Exit Sub
        CategChanged()
    End Sub

    ''' <summary>
    ''' Nouvelle catégorie : au-delà de gTaxoLimit taxons (comptes par catégorie gNTaxoCateg :
    ''' "catégorie nombre ID" par ligne), l'option TOUT ne charge qu'une fiche (chargement rapide).
    ''' </summary>
    Private Sub CategChanged()
        Dim sLine As String
        Dim sWords() As String
        ' Une requête enregistrée fournit sa propre clause : la catégorie ne change rien
        If CboExtract.Text Like "*(REQU)*" Then Exit Sub

        TagSet(CboCateg, 0, "CATEG")
        If CboCateg.Text <> "" Then selectedCategID = ChoiID(tabRad, CboCateg.Text)

        justOneRecord = False
        justOneTotalN = "0"
        justOneID = currentID.ToString
        Using sr As New IO.StringReader(Replace(gNTaxoCateg, "<br>", vbCrLf))
            Do While sr.Peek() > -1
                sLine = sr.ReadLine
                sWords = Split(sLine, " ")
                If sWords(0) = selectedCategID.ToString Or (selectedCategID = anyCategID And sWords(0) = "TOTAL2") Then
                    justOneTotalN = sWords(1)
                    ' Sans fiche en mémoire pour cette catégorie, la dernière de la catégorie
                    If currentCategID <> selectedCategID And Val(sWords(2)) <> 0 Then justOneID = sWords(2)
                    Exit Do
                End If
            Loop
        End Using
        If gTaxoLimit > 0 And Val(justOneTotalN) > gTaxoLimit And LastBracketPair(CboExtract.Text) = "TOUT" And directLoad Then
            justOneRecord = True
        End If

        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboExtract.SelectedIndexChanged
        ' Pendant le chargement, fixer CboExtract.Text ne lance pas d'extraction
        If blockedEvent Then Exit Sub

        ' Une nouvelle option quitte le chargement rapide
        justOneRecord = False
        justLoaded = False

        MouseWait()
        blockedEvent = True
        flag = "EXTRACT"
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' [?] : extrait le taxon affiché avec son valide et tous ses synonymes (option SYN, sans
    ''' question).
    ''' </summary>
    Private Sub CmdSyn_Click(sender As Object, e As EventArgs) Handles CmdSyn.Click
        MouseWait()
        blockedEvent = True
        CboExtract.Text = "...ensuite extraire les taxons avec leurs valides et synonymes (SYN)"
        synMode = True
        SetupClauses()
        synMode = False
        blockedEvent = False
        MouseBack()
    End Sub

End Class
