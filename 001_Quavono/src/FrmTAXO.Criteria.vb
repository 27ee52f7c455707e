Imports System.Text
Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds whereClause, extractClause, orderClause and criterList from the option chosen in
    ''' CboExtract, then reloads through Initialize where the option needs it. Any exception ends up
    ''' in the Catch at the end and is shown to the user.
    ''' </summary>
    Private Sub SetupClauses()
        '=====================
        Try
            Dim j As Integer
            Dim k As Integer
            Dim n As Integer
            Dim d As Integer
            Dim m As Integer
            Dim i As Integer
            Dim U As String
            Dim txt As String
            Dim S As String
            Dim eW As String
            Dim eX As String
            Dim etape As String = ""
            Dim ans As DialogResult
            Dim cX As String
            Dim aX As String
            Dim clauses() As String
            Dim nX As String
            Dim dX As String
            Dim eY As String
            Dim zX As String
            Dim bX As String
            Dim gX As String
            Dim yX As String
            Dim I2 As String
            Dim etapeID As String
            i = 0
            tIDs = New DataTable
            flag = "EXTRACT" 'To make sure that the preceding extraction is not threatened.
            gX = ""
            aX = ""
            dX = ""
            zX = ""
            eY = ""
            I2 = ""
            yX = ""
            eX = ""
            U = ""
            bX = ""
            nX = ""
            ' "Any category" still leaves out the recycle bin category.
            If selectedCategID = anyCategID Then
                whereClause = "TAXO_CATEG_CHOI_ID <> " & recycleBinID
                whereList = "Catégorie == ¤Toutes catégories"
            Else
                whereClause = "TAXO_CATEG_CHOI_ID = " & selectedCategID
                whereList = "Catégorie == " + CboCateg.Text
            End If
            ' A single-record load replaces the category clause entirely, so the category is
            ' ignored.
            If justOneRecord Then
                whereClause = "TAXO_ID = " + justOneID
            Else
                ' The warning appears only when all of these hold: a limit is set, the count is
                ' over it, the option is TOUT, and the database marker ends in WEB. Answering No
                ' narrows the load to the single record.
                If gTaxoLimit > 0 And nrecords > gTaxoLimit And LastBracketPair(CboExtract.Text) = "TOUT" And dbMarq Like "*WEB" Then
                    ans = MsgBox("Vous allez extraire d'une base Web un nombre de taxons supérieur à la limite enregistrée dans 'Préférences', ce qui peut prendre beaucoup de temps, et n'est pas de toutes façons nécessaire pour enchaîner un extrait. Confirmez-vous cependant (Oui) ou voulez-vous renoncer (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.OkCancel, "CECI PEUT PRENDRE DU TEMPS")
                    If ans = DialogResult.No Then
                        whereClause = "TAXO_ID = " + justOneID
                    End If
                End If
            End If
            ' The ID breaks ties between equal names. For example, with tabRad = "TAXO" this gives
            ' "<nameField>,TAXO_ID".
            orderClause = nameField & "," & tabRad & "_ID"
            ' The NN order takes precedence over the name order.
            If ChkNetN.Checked Then orderClause = "NN,TAXO_ID"
            'ALL CASES
            '+-+-+-+-+-+-
            'Determine if an extraction or import/update criterium exists already, otherwise prepare.
            'Enchaînement dur dans Orderstep: Pour chaque valeur de 'ordre', enchaîner sélecteur etc.
            ' --- Ensuite l'ordre ci-dessous, fonctionnel (permet le tri par nom latin), implique ---
            ' --- que le déroulement de FrmTAXo sera orderstep avec ordre 0 en début de séquence.  ---
            'Match de orderStep avec ordre = 0 doit valider orderClause pour faire en proportion   ---
            '-------------------------------------------------------------------------------------------------------
            'ATTENTION : l'ordre des cas TRÈS IMPORTANT : voir commentaires dans OrderStep (cases 3 et suivantes)
            '-------------------------------------------------------------------------------------------------------
            S = CboExtract.Text
            ' Bracketed options are not handled. Exiting here happens before any control is
            ' changed.
            txt = LastBracketPair(S)
            If Mid(txt, 1, 1) = "[" Then
                MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." + vbCrLf + "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
                Exit Sub
            End If
            ' Default layout: combos shown and plain text boxes hidden. Case Else sets it again
            ' after PrepareForExtract.
            DbuSynonym.Visible = True
            DbuParent.Visible = True
            TxtSynonym.Visible = False
            TxtParent.Visible = False
            Select Case txt
                ' whereClause keeps the category or single-record clause set above. Only the
                ' criteria and extract clauses are emptied.
                Case "TOUT" 'Pas besoin de cases "YCriterA(" ou etc. ci-dessous)
                    'On arrive ICI via une case 0 de OrderStep: Extraction de la table entière: pas de clauses à définir = laisser vides, sauf ordre
                    criterList = ""
                    extractClause = ""
                    Initialize()
                ' These options hand over to PrepareForExtract and do not reload here.
                Case "CRIT", "DERN", "CHOI"
                    PrepareForExtract(Me, Fra0, flag, scaleF)
                Case "MARQ" 'Note : Choix = 1 toujours
                    criterList = ""
                    ' Marked taxa are selected through CATEG_CHOI_ID = -1. This replaces the
                    ' category clause.
                    whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                Case "REQU" 'Requête stockée: enchaîner sa composition
                    ' The stored query's parts come back through the argument variables. An empty
                    ' return means it opened without error.
                    eW = OpenRecordedQuery(tabRad, gX, yX, eX, etape, aX, dX, eY, I2, nX, zX, bX)
                    If eW = "" Then
                        criterList = "Requête enregistrée '" & gX & "'" & vbCrLf & Replace(eX, "<br>", vbCrLf)
                        whereClause = dX 'The other variables are global in this form.
                        extractClause = ""
                        StoreParameter(myUserID, tabRad + "TTMPSeq", I2, "")
                        StoreParameter(myUserID, tabRad + "TTMPSort", nX, "")
                        StoreParameter(myUserID, tabRad + "TTMPWidths", zX, "")
                        'RECUPERER LES CRITERES CHOI - ON LES AVAIT PERDUS (STOCKAGE PAR DtaParamStore) ET NE LES UTILISAIT PAS !
                        If bX <> "" Then
                            MarqAllFast(myUserID, "TAXO", "", bX)
                        End If
                        ' Criteria from an earlier extract must not mix with the stored query.
                        For n = 1 To 99
                            yCriter(n) = ""
                        Next n
                        Initialize()
                    Else
                        MsgBox(eW, MsgBoxStyle.Exclamation, "ERREUR")
                    End If
                Case "DOCU" 'CHOI=1
                    '+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+--+-+-+-
                    'Note: voir dans AssembleExtractSteps (cases 2,7 et 11) que le changement éventuel en cours de route de la ZZZZ_CHOI_ID = -1 vers ZZZZ_CATEG_CHOI_ID = -1
                    'n'a pas d'effet ici: si c'est le cas on ajoute l'absence ('= 0') systématiquement de toutes façons, donc ici: "WHERE ZZZZ_CATEG_CHOI_ID = -1"
                    '                      COUNT=ABSENT, SI EXISTE INITIALEMENT: "WHERE ZZZZ_CATEG_CHOI_ID = 0"
                    '                      COUNT= INDIFFÉRENT = ABSENT OU PRÉSENT SI EXISTE INITIALEMENT: PAS DE CLAUSE WHERE
                    '+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+--+-+-+-
                    If dvName.Count > 0 Then
                        ' Earlier marks are cleared first, so the result holds only documented
                        ' taxa.
                        MarqDeleteT(myUserID, tabRad)
                        Dim tx As New DataTable
                        Dim repository As String
                        Dim whe As String
                        repository = "RNF_DDAT LEFT JOIN " & gTaxoe & "RNF_TAXO ON RNF_DDAT.DDAT_TAB_ID = RNF_TAXO.TAXO_ID" 'Noter le lien avec la extension/exposition !
                        ' The current where and extract clauses are combined here, so only
                        ' documents of taxa in the present selection count.
                        whe = PlusClause(whereClause, extractClause)
                        whe = PlusClause(whe, "DDAT_TABRAD = 'TAXO'")
                        txt = ActionMakeDataTable(dbMain, tx, "DDAT_TAB_ID", repository, whe, "", 0, False, True)
                        If txt <> "" Then
                            MsgBox(txt, MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Select
                        End If
                        Dim txs As New System.Text.StringBuilder
                        j = 0
                        etapeID = ""
                        If tx.Rows.Count > 0 Then
                            For k = 0 To tx.Rows.Count - 1
                                d = tx.Rows(k)(0)
                                txs.Append(etapeID + d.ToString)
                                etapeID = ","
                                j = j + 1
                            Next
                            ' When no row is found, the marks are still cleared and none are
                            ' added.
                            MarqAllFast(myUserID, "TAXO", "", txs.ToString)
                            txs.Clear()
                        Else
                            MsgBox("Aucun lien documentaire n'a été trouvé !", MsgBoxStyle.Information, "PAS DE DOCUMENT")
                        End If
                        ' These resets happen only when the current view has rows. With an empty
                        ' view, the clauses are left unchanged.
                        criterList = ""
                        whereClause = "TAXO_CATEG_CHOI_ID = -1 "
                        extractClause = ""
                        Initialize()
                    End If
                Case "PRESSP"
                    ' The first clipboard line names the table to mark. Each later line gives one
                    ' ID through Val, so a blank or non-numeric line yields 0. For example, "TAXO
                    ' / 12 / 57" marks "12,57" in TAXO.
                    Dim mySR As New IO.StringReader(Clipboard_GetText)
                    Dim txs As StringBuilder
                    Dim z As String
                    Try
                        z = mySR.ReadLine
                        txs = New StringBuilder
                        j = 0
                        etapeID = ""
                        While mySR.Peek() > -1
                            U = mySR.ReadLine()
                            d = Val(U)
                            txs.Append(etapeID + d.ToString)
                            etapeID = ","
                            j = j + 1
                        End While
                        ' Unlike DOCU and SYNDESC, no marks are cleared before marking here.
                        MarqAllFast(myUserID, z, "", txs.ToString)
                        txs.Clear()
                    Finally
                        If Not mySR Is Nothing Then
                            mySR.Dispose()
                        End If
                    End Try
                    criterList = ""
                    ' The selection uses tabRad even when the clipboard named another table.
                    whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                Case "SYN"
                    If dvName.Count > 0 Then
                        lIDs = New List(Of Integer)
                        ' In synonym mode the question is skipped and only the displayed taxon is
                        ' used.
                        If Not synMode Then
                            ans = MsgBox("Taxons avec leurs valides et synonymes pour tous les taxons extraits (Oui) ou seulement pour le taxon affiché (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "TAXONS AVEC VALIDES ET SYNONYMES POUR ...")
                        Else
                            ans = DialogResult.No
                        End If
                        ' Only Yes covers the whole extract. Any other answer falls to the
                        ' displayed taxon.
                        If ans = Windows.Forms.DialogResult.Yes Then
                            '' --- 1. Ajouter les id des childrens à la liste lIDs
                            For k = 0 To tName.Rows.Count - 1
                                d = LnN(tName.Rows(k).Item("TAXO_ID"))
                                lIDs.Add(d)
                            Next
                            '' --- 2. Parcourir la liste en cherchant les synonymes ...
                            '' --- AVANT: lAllTaxoId
                            '' --- APRÈS:  lAllTaxoId2
                            '' --- Idem  le pointeur lAllTaxoIndexId2 remplace le présent lAllTaxoIndexId
                            '' --- ATTENTION: 'NOUVEAU lAllTaxoID n'est PLUS DANS L'ORDRE DES ID CROISSANTS.
                            For k = 0 To tName.Rows.Count - 1
                                d = LnN(tName.Rows(k).Item("TAXO_ID"))
                                m = LnN(tName.Rows(k).Item("TAXO_SYNONYM_ID"))
                                ' A synonym ID of 0 means the taxon is itself valid, so its own ID
                                ' is the key.
                                If m = 0 Then
                                    m = d
                                End If
                                lIDs.Add(m)
                                Dim ys As New List(Of Integer)
                                ' Key format: m = 42 gives "00000042S". The indexes found in
                                ' lAllTaxoAsc2 are read through lAllTaxoId2, so both lists must
                                ' share one order.
                                U = m.ToString("00000000") + "S" 'synonyms
                                FindIndexes(lAllTaxoAsc2, U, ys)
                                If ys.Count > 0 Then
                                    For j = 0 To ys.Count - 1
                                        d = lAllTaxoId2(ys(j))
                                        lIDs.Add(d) 'Add the synonyms ID
                                    Next
                                End If
                            Next
                        Else
                            '' --- 1. Ajouter l'id du taxon courant
                            d = currentID
                            '' --- 2. Si existent, ajouter son(ses) synonyme(s)
                            '' --- Avant: lAllTaxoId
                            '' --- Après:  lAllTaxoId2
                            '' --- 3. Idem  le pointeur lAllTaxoIndexId2 remplace le présent lAllTaxoIndexId
                            '' --- ATTENTION: 'NOUVEAU lAllTaxoID n'est PLUS DANS L'ORDRE DES ID CROISSANTS.
                            m = currentSynonymID
                            If m = 0 Then
                                m = d
                            End If
                            lIDs.Add(m) 'Add the valid ID
                            Dim ys As New List(Of Integer)
                            U = m.ToString("00000000") + "S" 'synonyms
                            FindIndexes(lAllTaxoAsc2, U, ys)
                            If ys.Count > 0 Then
                                For j = 0 To ys.Count - 1
                                    d = lAllTaxoId2(ys(j))
                                    lIDs.Add(d) 'Add the synonyms ID
                                Next
                            End If
                        End If
                        '' --- 4. Eliminate duplications (there are a few cases)
                        lIDs = lIDs.Distinct.ToList
                        '' --- 5. Mark all in TAXO the selected taxonomic units
                        Dim txs As New System.Text.StringBuilder
                        U = ""
                        For k = 0 To lIDs.Count - 1
                            d = lIDs(k)
                            txs.Append(U + d.ToString)
                            U = ","
                        Next
                        MarqAllFast(myUserID, "TAXO", "", txs.ToString)
                        txs.Clear()
                        MouseBack()
                    End If
                    criterList = ""
                    whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                Case "SYNDESC"
                    'IDs des children
                    'Changement d'ID: de alltaxo id vers alltaxoid2 et alltaxostade vers alltaxostade2
                    'Recherche récursive de l'index child des lignes de alltaxoid2
                    'Voir: GestionAllTaxo et l'ee ou le syndesc ou plus tard la richefiche.
                    If dvName.Count > 0 Then
                        lIDs = New List(Of Integer)
                        clauses = Split("TAXO_ID", ",")
                        ' Unlike SYN, this question is asked even in synonym mode.
                        ans = MsgBox("Taxons avec leurs valides, synonymes et descendants pour tous les taxons extraits (Oui) ou seulement pour le taxon affiché (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel, "TAXONS AVEC VALIDES ET SYNONYMES POUR ...")
                        If ans = Windows.Forms.DialogResult.Yes Then
                            For k = 0 To tName.Rows.Count - 1
                                ' All IDs of the extract are added first. The walks below then add
                                ' descendants.
                                lIDs.Add(LnN(tName.Rows(k).Item("TAXO_ID"))) 'Ajouter tous les ID valides de l'extrait
                            Next
                            For k = 0 To tName.Rows.Count - 1
                                d = LnN(tName.Rows(k).Item("TAXO_ID"))     '1. son ID valide
                                m = LnN(tName.Rows(k).Item("TAXO_SYNONYM_ID")) '2. Son ID synonyme (le chercher éventuellement)
                                ' Only a positive synonym ID replaces the taxon's own ID as the
                                ' root of the walk.
                                If m > 0 Then
                                    d = m
                                End If
                                Childrenwalk(d)
                            Next
                        Else
                            d = currentID
                            '' --- Avant: lAllTaxoId
                            '' --- Après:  lAllTaxoId2
                            '' --- Idem  le pointeur lAllTaxoIndexId2 remplace le présent lAllTaxoIndexId
                            '' --- ATTENTION: 'NOUVEAU lAllTaxoID n'est PLUS DANS L'ORDRE DES ID CROISSANTS.
                            m = currentSynonymID '2. Son ID synonyme (le chercher éventuellement)
                            If m = 0 Then
                                m = d
                            End If
                            lIDs.Add(m) 'Add the valid ID
                            Childrenwalk(m)
                        End If
                        '' --- 4. Eliminate duplications (there are a few cases)
                        lIDs = lIDs.Distinct.ToList
                        '' --- 5. Mark all in TAXO the selected taxonomic units
                        Dim txs As New System.Text.StringBuilder
                        U = ""
                        ' Marks are cleared only after all IDs are gathered, just before the new
                        ' marking.
                        MarqDeleteT(myUserID, tabRad)
                        For k = 0 To lIDs.Count - 1
                            d = lIDs(k)
                            txs.Append(U + d.ToString)
                            U = ","
                        Next
                        MarqAllFast(myUserID, "TAXO", "", txs.ToString)
                        txs.Clear()
                        MouseBack()
                    End If
                    criterList = ""
                    whereClause = tabRad & "_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Initialize()
                Case "EXTN" 'sous-extrait?
                Case "CREA" 'import en masse (toutes bases, une seule entité à la fois par importation tabulaire)
                    ' Checks run in this order: connection, administrator, then subordinate base.
                    ' The first failure exits without changing the form.
                    If Not ConnectionIsActive Then
                        MsgBox("Vous devez être connecté à Internet pour cette option !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    If myUserID <> "admin" Then
                        MsgBox("Option réservée aux administrateurs (sauf à ceux des bases subordonnées) !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    If baseMasterID <> "" Then
                        MsgBox("Option non autorisée à partir d'une base subordonnée !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    TxtMsg.Text = "Catégorie == ¤Toutes catégories - Inscrivez le nom latin (PAS de joker ! termes latins uniquement - forme dite canonique), puis flèche verte pour lancer la recherche dans le GBIF ..."
                    BackColor = lightGrey
                    CmdNext.Enabled = True
                    With PicPrep
                        LblPrep.Visible = False
                        .Left = 6
                        .Top = 25
                        .Width = 656
                        .Height = 49
                        LblPrep.Text = "Préparation d'un extrait (GBIF) ..."
                        LblPrep.Left = 240
                    End With
                    LblPrep.Visible = True
                    PicPrep.Visible = True
                    PicPrep.BringToFront()
                    CmdAddNew.Enabled = False
                    CmdEdit.Enabled = False
                    ' Only controls whose names start with Tx, Rt or Cb are emptied.
                    For Each c As Control In Fra0.Controls
                        txt = Mid(c.Name, 1, 2)
                        If IsAmong(txt, "Tx§Rt§Cb") Then
                            c.Text = ""
                            c.BackColor = Color.White
                            ' Any control whose name starts with "Tx" must be a TextBox, or the
                            ' cast throws into the Catch below.
                            If txt = "Tx" Then
                                With CType(c, TextBox)
                                    .ReadOnly = True
                                End With
                            End If
                        End If
                    Next
                    DboProtect.Text = ""
                    DboProtect.Enabled = False
                    DboProtect.BackColor = Color.White
                    TxtLatin.Text = gGlobalNamesIndexCandidate
                    TxtLatin.ReadOnly = False
                    If myUserID <> "admin" Then TxtLatin.ReadOnly = True
                    TxtLatin.BackColor = niceYellow
                    Stt.SetToolTip(TxtLatin, "Réservé à l'administrateur : nom scientifique à introduire - pour de l'aide cliquer ici puis sur [?] ...")
                    DbuParent.Text = ""
                    DbuSynonym.Text = ""
                Case "COPIEPSCH"
                    If myUserID <> "admin" Then
                        MsgBox("Option réservée aux administrateurs (sauf à ceux des bases subordonnées) !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    If baseMasterID <> "" Then
                        MsgBox("Option non autorisée à partir d'une base subordonnée !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    tPsch = New DataTable
                    ' The source name is kept only for the paste confirmation text.
                    taxoPsch = currentName
                    ' Only the rows of the displayed taxon are read. The table stays in memory
                    ' until COLLEPSCH.
                    txt = ActionMakeDataTable(dbMain, tPsch, "UDAT_TAXO_ID,UDAT_C_LIST_ID,UDAT_CHOI_ID,UDAT_NOM", "RNF_UDAT", "UDAT_TAXO_ID = " & currentID, "", 0, False, True)
                    MDIMsg("Copie effectuée", "")
                Case "COLLEPSCH"
                    If myUserID <> "admin" Then
                        MsgBox("Option réservée aux administrateurs (sauf à ceux des bases subordonnées) !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    If baseMasterID <> "" Then
                        MsgBox("Option non autorisée à partir d'une base subordonnée !", MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    ' Covers both cases: nothing copied yet, or a copied taxon with no
                    ' pseudo-fields.
                    If tPsch Is Nothing Then
                        MsgBox("Rien à coller !...", MsgBoxStyle.Information, "ACTION SANS OBJET")
                        Exit Sub
                    ElseIf tPsch.Rows.Count = 0 Then
                        MsgBox("Rien à coller !...", MsgBoxStyle.Information, "ACTION SANS OBJET")
                        Exit Sub
                    End If
                    ans = MsgBox("Attention: vous allez remplacer TOUS les pseudo-champs du taxon affiché par uniquement ceux du taxon sélectionné précédemment via COPIEPSCH (" + taxoPsch + "). Confirmez-vous l'opération ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "AVERTISSEMENT")
                    If ans = Windows.Forms.DialogResult.Yes Then
                        eW = ActionNonQuery(dbMain, "DELETE FROM RNF_UDAT", "UDAT_TAXO_ID = " & currentID, True)
                        For k = 0 To tPsch.Rows.Count - 1
                            ' Each copied row first deletes the row with the same choice ID on the
                            ' displayed taxon. Pseudo-fields whose choice ID is absent from the
                            ' copy were already removed before the loop.
                            cX = Format(LnN(tPsch.Rows(k).Item("UDAT_CHOI_ID")))
                            eW = ActionNonQuery(dbMain, "DELETE FROM RNF_UDAT", "UDAT_TAXO_ID = " & currentID & " AND UDAT_CHOI_ID = " & cX, True)
                            ' The INSERT has no column list, so the values must follow the
                            ' RNF_UDAT column order: TAXO_ID, C_LIST_ID, CHOI_ID, NOM.
                            eW = ActionNonQuery(dbMain, "INSERT INTO RNF_UDAT VALUES(" & currentID & "," & SON(SnN(tPsch.Rows(k).Item("UDAT_C_LIST_ID")), False) & "," & cX & "," & SON(SnN(tPsch.Rows(k).Item("UDAT_NOM")), False) & ")", "", True)
                        Next
                        ' The row with choice ID -1 gets the current timestamp in UDAT_NOM. If no
                        ' such row exists, no row changes.
                        eW = ActionNonQuery(dbMain, "UPDATE RNF_UDAT SET UDAT_NOM = " & SON(FullTimeStamp(Now), False), "UDAT_TAXO_ID = " & currentID & " AND UDAT_CHOI_ID = -1", True)
                        Initialize()
                        MDIMsg("Copier-coller effectué", "")
                    End If
                    ' Cleared whatever the answer was, so a new paste needs a new copy.
                    tPsch = Nothing
                    taxoPsch = ""
                Case Else
                    PrepareForExtract(Me, Fra0, flag, scaleF)
                    DbuParent.Visible = True
                    DbuSynonym.Visible = True
                    TxtParent.Visible = False
                    TxtSynonym.Visible = False
            End Select
            ' Shown after every option while single-record loading is on.
            If justOneRecord Then
                ShowTxtMsg(Me, "Chargement rapide : une fiche sur " & justOneTotalN & " ! Sélectionner ensuite une autre option (extrait par critères etc.) ou une autre catégorie, ou à nouveau 'TOUT' pour tout charger (lent - À ÉVITER)", False, False)
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmTAXO SetupClauses", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans SetupClauses : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    Private Sub CmdExtractListData()

    End Sub
    Private Sub CmdAddnew_Click(sender As Object, e As EventArgs) Handles CmdAddNew.Click
    End Sub
    Private Sub CmdEdit_Click(sender As Object, e As EventArgs) Handles CmdEdit.Click
        ' flag becomes "EDIT" only after PrepareForEdit returns, overriding whatever value it
        ' holds then.
        MouseWait()
        PrepareForEdit(Me, Fra0, flag, scaleF)
        ' Parent and synonym are neither shown as combos nor as text boxes while editing.
        DbuParent.Visible = False
        TxtParent.Visible = False
        DbuSynonym.Visible = False
        TxtSynonym.Visible = False
        DboProtect.Enabled = False
        flag = "EDIT"
        MouseBack()
    End Sub
    Private Sub CmdNext_Click(sender As Object, e As EventArgs) Handles CmdNext.Click
        'Aller en avant au taxon filtré suivant (le dernier de la liste = renvoi au premier)
        '----------------------------------------------------------------------
        MouseWait()
        ' blockedEvent is True only while CmdNextClick runs, for the event handlers that test it.
        blockedEvent = True
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub
End Class
