Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once when the form loads. It places and sizes the controls, restores the last record
    ''' and settings saved by FrmCOBS_FormClosed, and builds the base SELECT and FROM clauses. It
    ''' then fills the combos and calls SetupClauses, which either loads the list or opens criteria
    ''' entry. blockedEvent stays True until the form is shown, so combo changes made here start no
    ''' extraction of their own.
    ''' </summary>
    Private Sub FrmCOBS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Dim nSPcol As String
        Dim sError As String = ""
        Try
            MouseWait()
            ' Les combos remplis ici ne doivent pas lancer d'extraction avant la fin du chargement
            blockedEvent = True

            gEventQuidTag = "COBS"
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
            ' Left is twice the tiled Top. For example, a Top of 30 places the window at Left 60.
            Left = Top * 2

            ' s'assurer que les touches de fonction vont réagir
            KeyPreview = True

            ' tabRad prefixes the saved parameter keys, the mark table name and column names such
            ' as tabRad & "_BASEID". Those columns must match it.
            tabRad = TableRadical(Me.Name)

            anyCategID = ChoiID("TAXO", allCategories)

            '--- les observations COBS récupérées en local, avec leur taxon
            allcolSeqCobs = ColSeqAll(tabRad)
            ' TAXO_TEMP2 is appended to the taxon columns because DatNameReposition reads it into
            ' currentTaxNorm.
            colSeqTaxo2 = ColSeqLists("MIN", "TAXO", "", "", "") & ",TAXO_TEMP2"
            selectClause = allcolSeqCobs & ACF(colSeqTaxo2)
            ' With the LEFT JOIN, observations that have no matching taxon row still appear, with
            ' empty taxon columns.
            fromClause = "OBVEVIO_COBS LEFT JOIN " & gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_COBS.COBS_TAXO_ID = OBVEVIO_TAXO.TAXO_ID"

            '--- Memoriser la derniere observation affichee et sa categorie
            currentBaseID = FetchParameter(myUserID, tabRad & "LatestBaseID", "")
            ' Val gives 0 when the stored text is not numeric, so a missing or damaged value falls
            ' back to ID 0.
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "0"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            ' With no saved category, the all-categories ID is used, so SetupClauses adds no
            ' category filter.
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", Format(anyCategID, "")))
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Toutes les observations COBS récupérées (TOUT)")
            nameField = FetchParameter(myUserID, tabRad & "NameField", "TAXO_LATIN_C")
            taxoField = "TAXO_LATIN_C"

            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()

            ' Keeps only the descriptions whose D_FORM is COBS, sorted by field name.
            dvDesc = New DataView(tAllDesc, "D_FORM IN ('COBS') ", "D_FIELD", DataViewRowState.CurrentRows)

            '--- Effacer les marques d'un ancien module s'il y a lieu
            MarqDelete(myUserID, tabRad)
            ' The marking counters start at zero because this user's tabRad marks were just
            ' deleted.
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            FillWithChoix(CboCateg, "TAXO", "")
            FillWithChoix(CboTaxo, "TAXO", "")
            TagSet(CboTaxo, 1, "TAXO")

            With CboSpatial
                .BackColor = niceOrange
                .Items.Add("(pas de critère spatial)")
                .Items.Add("observations intérieures à la (multi-)ligne en mémoire")
                .Items.Add("observations extérieures à la (multi-)ligne en mémoire")
                .SelectedIndex = 0
            End With

            With CboTList
                .Items.Clear()
                .Items.Add("Référentiel")
                .Items.Add("Taxons locaux")
                ' les listes des superprotocoles suivent les deux listes fixes
                If guTrigval IsNot Nothing Then
                    ' Only entries that begin with "ZZZ" are added, with the prefix removed. For
                    ' example, "ZZZFlore" adds "Flore".
                    For j = 0 To guTrigval.Length - 1
                        nSPcol = guTrigval(j)
                        If Mid(nSPcol, 1, 3) = "ZZZ" Then .Items.Add(Mid(nSPcol, 4, Len(nSPcol) - 3))
                    Next j
                End If
            End With

            '--- remplir la liste de sélection des types d'extraction (les codes de CmdNextClick)
            With CboExtract
                ' SetupClauses and CmdTtemp_Click read the code in each item's final parentheses,
                ' so those codes must stay unchanged.
                .Items.Add("Toutes les observations COBS récupérées (TOUT)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour (DERN)")
                .Items.Add("Saisir critères et extraire en cascade (détails dans l'aide) (CASC)")
                .Items.Add("Saisir critères puis récupérer les observations de la COBS (CRITREC)")
                .Items.Add("Récupérer de la COBS les observations des taxons extraits dans TAXONS (CASCREC)")
                .Items.Add("Récupérer de la COBS les observations des taxons listés dans le presse-papier (PRESSPREC)")
                .Items.Add("Récupérer de la COBS les derniers taxons observés (DTAXREC)")
                .Items.Add("Récupérer de la COBS les premiers taxons observés (PTAXREC)")
                .Text = extractSelected
            End With

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            ' Rescales the controls by scaleF from a design size of 741 by 539.
            AutoScaleForm(Me, scaleF, 741, 539)

            ' La clé COBS chargée dans la session fixe les observations accessibles
            If cobsKeyFile <> "" Then COBSKeyChecks(sError)

            ' This fires CboCateg_Changed, which stores selectedCategID and then exits because
            ' blockedEvent is True. The clauses are therefore built only once, on the next line.
            CboCateg.Text = ChoiName(selectedCategID)
            ' With the TOUT extract type this runs Initialize and fills the list before the form
            ' is shown.
            SetupClauses()

            Me.Show()
            CboCateg.Focus()
            MDIMsg("", "")
            SaveI("Cobs")
            gEventQuidTag = "COBS"
            ' Events are re-enabled only after the form is shown and focused, so later combo
            ' changes rebuild the clauses.
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS COBSLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans COBSLoad : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmCOBS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = False
        ' Closing is cancelled for as long as quitIsAllowed is False. The user gets a warning and
        ' the form stays open.
        If quitIsAllowed = False Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' Saves the current record, category and display field under tabRad-prefixed keys, which
    ''' FrmCOBS_Load reads back on the next opening.
    ''' </summary>
    Private Sub FrmCOBS_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MouseWait()

            '--- Memoriser la derniere observation affichee et sa categorie
            StoreParameter(myUserID, tabRad & "LatestBaseID", currentBaseID, "")
            StoreParameter(myUserID, tabRad & "LatestID", currentID.ToString, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            StoreParameter(myUserID, tabRad & "LatestCategID", selectedCategID.ToString, "")
            StoreParameter(myUserID, tabRad & "NameField", nameField, "")

            ' place libérée pour une autre fenêtre
            wPositionIsFree(iWPosition) = True

            ' Releases the list table that Initialize filled, if one was created.
            If tName IsNot Nothing Then
                tName.Clear()
                tName.Dispose()
                tName = Nothing
            End If

            ' Clears the global reference to this form once it is closed.
            fCOBS = Nothing

            MDIMsg("", "")
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCOBS FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmCOBS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' These keys reach the form because KeyPreview is set to True during load.
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        ' La catégorie est retenue même pendant le chargement ; les clauses y sont construites plus loin.
        TagSet(CboCateg, 0, "CATEG")
        ' ChoiID converts the shown name back to its ID, the reverse of ChoiName at load.
        selectedCategID = ChoiID("TAXO", CboCateg.Text)
        If blockedEvent Then Exit Sub

        MouseWait()
        ' Keeps the combo and list events raised inside SetupClauses and Initialize from
        ' re-entering this handler.
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged
        If blockedEvent Then Exit Sub

        MouseWait()
        blockedEvent = True
        SetupClauses()
        blockedEvent = False
        MouseBack()
    End Sub

    '=== Fixer les clauses en fonction de la catégorie et du type d'extraction
    Private Sub SetupClauses()
        Dim n As String

        ' flag stays "EXTRACT" until Initialize finishes successfully and sets it to "READY".
        flag = "EXTRACT"
        ' With all categories chosen the where clause is empty, and whereList keeps a readable
        ' label for the criteria display.
        If selectedCategID = anyCategID Then
            whereClause = ""
            whereList = "Catégorie == ¤Toutes catégories"
        Else
            whereClause = "TAXO_CATEG_CHOI_ID = " & selectedCategID.ToString
            whereList = "Catégorie == " & CboCateg.Text
        End If
        ' les dates se trient de la plus récente à la plus ancienne
        n = nameField
        ' Date fields sort newest first. For example, with tabRad "COBS", COBS_DATE gives
        ' "COBS_DATE DESC,COBS_BASEID,COBS_ID", and TAXO_LATIN_C gives
        ' "TAXO_LATIN_C,COBS_BASEID,COBS_ID".
        If n Like "*DAT*" Then n = n & " DESC"
        orderClause = n & "," & tabRad & "_BASEID," & tabRad & "_ID"

        ' The code in the chosen item's parentheses selects the branch. Only TOUT loads the list
        ' at once.
        Select Case LastBracketPair(CboExtract.Text)
            Case "TOUT"
                ' Clearing the criteria and extract clause leaves only the category filter for
                ' Initialize.
                criterlist = ""
                extractClause = ""
                Initialize()
            Case Else
                ' saisie des critères, l'extraction ou la récupération se fait par le bouton Suite
                PrepareForExtract(Me, Fra0, flag, scaleF)
                ControlsAddNewEditExtract()
        End Select
    End Sub

    Private Sub CmdClauseReceiv_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdClauseReceiv.Click
        ' la clause restrictive de la clé COBS, à coller ailleurs
        Clipboard_SetText(TxtCobsRestrictReceivClause.Text)
    End Sub

    Private Sub CmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNext.Click
        MouseWait()
        ' Les changements de combos faits par CmdNextClick ne relancent pas d'extraction
        blockedEvent = True
        ' CmdNextClick runs with events blocked. The flag is reset afterwards, and the cursor is
        ' restored on the next line.
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

End Class
