' Handles the Next action of the taxon form and the creation of a missing taxon from GBIF data.
' CmdNextClick branches on the form-level flag. In EXTRACT mode it builds the extract, order and
' limit clauses for the chosen extraction. Its CREA choice instead queries the GBIF species match
' service, checks the canonical name against the local OBVEVIO_TAXO table and fills the FraGni
' panel. In EDIT mode it saves the current record. CmdCreaGni_Click then sends the taxon shown in
' that panel to the master repository, so it depends on CREA having filled the text boxes and
' CboCategGni first.
Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

#Region "Propriétés"

#End Region

#Region "Méthodes propres au formulaire"

#Region "Boutons et menu contextuel"

    ''' <summary>
    ''' Traitement du bouton Suivant selon le mode en cours (EXTRACT, ADDNEW, EDIT)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CmdNextClick()

        ' searchName is cleared at the start of every call, so the EDIT branch always passes an
        ' empty string to ExecuteUpdates.
        Dim xVal As String, searchName As String, curName As String, selquery As String = ""
        Dim curClass As String, iPosFirstSpace As Integer, iPosSecondSpace As Integer, I As Integer, CleC As Integer
        Dim l As Integer, NomSource As String, canonName As String, scientificName As String, GBIFCategoryOK As Boolean = False, CanonicalNameAlreadyExist As Boolean = False, bError As Integer, SaisieNombreMots As Integer
        Dim cand As String, candArray() As String, absoluteName As String, strip() As String = New String(49) {}, NombreMots As Integer, rowcount As Integer
        Dim gnRank As String, slib As String, taxonRank As String, myDt As New DataTable
        Dim Kingdom As String, Phylum As String, Class_ As String, Order As String, Family As String, IsSynonym As String, AcceptedUsage As String
        Try

            searchName = ""
            absoluteName = ""

            ' flag selects the branch. The ADDNEW branch does nothing, and any other value leaves
            ' the method without action.
            Select Case flag
                Case "EXTRACT"
                    '-------------------------------------------------------
                    '   traitement mode EXTRACT
                    '
                    '       - affecter un nouveau WHERE à la requête actuelle
                    '          * soit automatiquement pour obtenir tel ou tel record
                    '          * soit via le générateur de requête
                    '-------------------------------------------------------
                    gInternalCommand = TziCommand.Text
                    '-------------------------------------------------------
                    curClass = ""
                    ' The clauses come from the controls of Fra0 and are stored in extractClause
                    ' and criterList. wCriteria is then rebuilt as whereList followed by
                    ' criterList.
                    GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterList, curClass)
                    wCriteria = whereList & criterList
                    '-------------------------------------------------------
                    NomSource = CboExtract.Text

                    ' The code of the extraction is read from the last bracketed pair of the combo
                    ' text. A code that still starts with "[" marks a saved query, which stops
                    ' here before any clause or form reset is applied.
                    selquery = LastBracketPair(NomSource)
                    If Mid(selquery, 1, 1) = "[" Then
                        '***** les requêtes sauvegardées n'ont pas encore été mises en service
                        MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." _
                               & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", vbInformation, "INFO")
                        Exit Sub
                    End If
                    ' After this Select, every code except CREA calls Initialize to reload the
                    ' form. CREA skips it so the typed name and the GBIF panel stay on screen. The
                    ' CHOI and PSCH checks exit before Initialize when no choice list form is
                    ' open.
                    Select Case selquery
                        Case "TOUT"
                            '***** affichage de tous les enregistrements
                        Case "CRIT"
                            '***** affichage selon les critères actuels
                        Case "DERN"
                            '***** affichage des derniers enregistrements modifiés
                            orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                            ' Lists the most recently modified records first, with the ID as
                            ' tie-breaker, and caps the extraction at 500 rows.
                            iLimit = 500
                        Case "CREA"
                            '***** création de nouvelles données
                            GBIFCategoryOK = False

                            ' Every GBIF field is cleared first, so a failed lookup never leaves
                            ' values from an earlier taxon that CmdCreaGni_Click could send.
                            TxtRan.Text = ""
                            TxtKingdom.Text = ""
                            TxtPhylum.Text = ""
                            TxtClass.Text = ""
                            TxtOrder.Text = ""
                            TxtFamily.Text = ""
                            TxtGBIF.Text = ""
                            TxtIsAccepted.Text = ""
                            TxtIsSynonym.Text = ""
                            ' The raw typed text is kept globally, while cand is trimmed and has
                            ' its double spaces collapsed before the words are counted. For
                            ' example, "Quercus  robur " gives NombreMots = 2.
                            gGlobalNamesIndexCandidate = TxtLatin.Text
                            cand = Trim(TxtLatin.Text)
                            cand = TrimAllSpaces(cand)  ' suppression de tous les espaces doubles
                            candArray = Split(cand, " ")
                            NombreMots = candArray.Length

                            TxtMsg.Text = "Recherche du nom canonique du GBIF présentant la meilleure correspondance et ne correspondant à aucun taxon déjà présent dans le référentiel ..."
                            gnRank = "species"
                            ' Only spaces are encoded in the query string. The species match
                            ' answer is kept whole in curName, and every later field is read from
                            ' this same text.
                            curName = GetWebData(serverHttp & "/v1/" & gnRank & "/match?name=" & Replace(cand, " ", "%20"), "")

                            rowcount = 1
                            canonName = ""
                            scientificName = ""
                            ' Each read passes the JSON key with its colon and opening quote as
                            ' start marker and a closing quote as end marker. rowcount is reset to
                            ' 1 before every read so each key starts from the same value.
                            cand = TagParsing(curName, "canonicalName" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                            If Trim(cand) <> "" Then
                                ' on contrôle le nombre de mots pour traiter le cas où la forme saisie et la forme canonique présentent un nombre de mots différent
                                candArray = Split(cand, " ")
                                SaisieNombreMots = candArray.Length
                                ' The GBIF name is kept only when it has as many words as the
                                ' typed name. For example, "Quercus robur" matched to a three-word
                                ' canonical name leaves canonName empty and the taxon is reported
                                ' as not found.
                                If SaisieNombreMots = NombreMots Then
                                    canonName = cand
                                    ' scientificName is read only for these bError values.
                                    ' Otherwise it stays empty and falls back to canonName a few
                                    ' lines below.
                                    If Not (bError = 0 Or bError = -1) Then
                                        rowcount = 1
                                        scientificName = TagParsing(curName, "scientificName" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    End If
                                End If
                            End If
                            ' Names with " × ", " x " or " ? " between words are refused, so
                            ' hybrid or uncertain forms cannot reach creation.
                            If canonName <> "" And InStr(canonName, " × ") = 0 And InStr(canonName, " x ") = 0 And InStr(canonName, " ? ") = 0 Then
                                GBIFCategoryOK = True
                                If scientificName = "" Then scientificName = canonName
                                ' recherche sur la forme canonique
                                iPosFirstSpace = InStr(canonName, " ")
                                ' The search key joins genus and epithet with "º" and ends the
                                ' epithet with "¶". "Quercus robur" gives "Quercusºrobur¶". For
                                ' "Quercus robur pedunculata", the spaces at 8 and 14 give
                                ' Mid(1,7), Mid(9,5) and Mid(15,11), so the key is
                                ' "Quercusºrobur¶%pedunculata".
                                If iPosFirstSpace = 0 Then
                                    searchName = canonName & "º"
                                Else
                                    ' recherche de second espace
                                    iPosSecondSpace = InStr(iPosFirstSpace + 1, canonName, " ")
                                    If iPosSecondSpace = 0 Then
                                        ' cas d'un binôme
                                        searchName = Mid(canonName, 1, iPosFirstSpace - 1) & "º" & Mid(canonName, iPosFirstSpace + 1, Len(canonName) - iPosFirstSpace) & "¶"
                                    Else
                                        ' cas d'un trinôme
                                        searchName = Mid(canonName, 1, iPosFirstSpace - 1) & "º" & Mid(canonName, iPosFirstSpace + 1, iPosSecondSpace - iPosFirstSpace - 1) & "¶%" & Mid(canonName, iPosSecondSpace + 1, Len(canonName) - iPosSecondSpace)
                                    End If
                                End If

                                ' In the LIKE pattern, "º" becomes "_" and a "%" is appended.
                                ' Single quotes are doubled so the name cannot break the SQL
                                ' string.
                                cand = Replace(searchName, "º", "_")

                                xVal = ActionMakeDataTable("JETMDBTAXO", myDt, "TAXO_LATIN_C,TAXO_TEMP2", "OBVEVIO_TAXO", "TAXO_TEMP2 LIKE '" & Replace(cand, "'", "''") & "%' ", "", 0, False, True)

                                searchName = Replace(searchName, "%", "")
                                ' Rows returned by the LIKE filter alone do not block creation.
                                ' Only a stored TAXO_LATIN_C whose TaxNorm form equals canonName
                                ' exactly sets CanonicalNameAlreadyExist.
                                If myDt.Rows.Count = 0 Then
                                    CanonicalNameAlreadyExist = False
                                Else
                                    ' vérification supplémentaire afin de ne pas écarter abusivement une forme canonique disponible
                                    ' le nom avec espace aurait pu équivaloir à un nom déjà présent dans la base sous une autre forme, notamment un nom avec soulignés '_'
                                    CanonicalNameAlreadyExist = False
                                    For I = 0 To myDt.Rows.Count - 1
                                        cand = SnN(myDt.Rows(I)("TAXO_LATIN_C"))
                                        If TaxNorm(cand, True, True) = canonName Then
                                            CanonicalNameAlreadyExist = True
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If

                            ' The create button is enabled only when GBIF returned an acceptable
                            ' canonical name that is not yet in the repository. Only that case
                            ' fills the classification boxes and the category list.
                            If GBIFCategoryOK = False Then
                                LblGni.Text = "Le taxon saisi n'a pas été trouvé dans les données du GBIF"
                                CmdCreaGni.Enabled = False
                            Else
                                CmdCreaGni.Enabled = True
                                If CanonicalNameAlreadyExist Then
                                    LblGni.Text = "Zentadex a identifié un taxon dont la forme canonique '" & canonName & "' correspond au nom saisi. Cependant cette forme canonique existe déjà dans le référentiel, en conséquence aucune création n'est possible pour le taxon saisi."
                                    CmdCreaGni.Enabled = False
                                Else
                                    LblGni.Text = "Zentadex a identifié un taxon '" & scientificName & "' dont la forme canonique '" & canonName & "' correspond au nom saisi. Il est possible ici de créer ce taxon, après avoir vérifié la pertinence des données GBIF."
                                    TxtGBIF.Text = scientificName

                                    rowcount = 1
                                    ' Rank, kingdom, phylum, class, order and family are each read
                                    ' from the same response with rowcount reset, then shown for
                                    ' checking before creation.
                                    taxonRank = TagParsing(curName, "rank" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtRan.Text = taxonRank

                                    rowcount = 1
                                    Kingdom = TagParsing(curName, "kingdom" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtKingdom.Text = Kingdom

                                    rowcount = 1
                                    Phylum = TagParsing(curName, "phylum" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtPhylum.Text = Phylum

                                    rowcount = 1
                                    Class_ = TagParsing(curName, "class" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtClass.Text = Class_

                                    rowcount = 1
                                    Order = TagParsing(curName, "order" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtOrder.Text = Order

                                    rowcount = 1
                                    Family = TagParsing(curName, "family" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtFamily.Text = Family


                                    rowcount = 1
                                    cand = TagParsing(curName, "status" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                    TxtIsAccepted.Text = cand

                                    ' IsSynonym
                                    rowcount = 1
                                    ' The synonym flag is not quoted, so it is read up to the next
                                    ' comma. Any value other than "false", including an empty one,
                                    ' is treated as a synonym. In that case TxtIsSynonym shows the
                                    ' value of the species key instead of "FAUX".
                                    cand = TagParsing(curName, "synonym" & Chr(34) & Chr(58), ",", rowcount, bError, False, 0)
                                    IsSynonym = "FAUX"
                                    TxtIsSynonym.Text = IsSynonym
                                    If cand <> "false" Then
                                        IsSynonym = "VRAI"
                                        ' récupérer le nom de l'espèce acceptée
                                        rowcount = 1
                                        AcceptedUsage = TagParsing(curName, "species" & Chr(34) & Chr(58) & Chr(34), Chr(34), rowcount, bError, False, 0)
                                        TxtIsSynonym.Text = AcceptedUsage
                                    End If

                                    ' chargement des catégories de taxons
                                    slib = "CHOI_LIST_ID = 'TAXO' AND NOT (CHOI_ID = 251 OR CHOI_NOM LIKE 'Z%') AND (CHOI_CACH IS NULL OR CHOI_CACH NOT IN ('x' , 'i')) "
                                    ' The category list keeps TAXO choices except ID 251, names
                                    ' starting with "Z" and entries flagged 'x' or 'i'. It is
                                    ' ordered by CHOI_NOM and reloaded into CboCategGni on each
                                    ' successful lookup.
                                    xVal = ActionMakeDataTable(dbMain, myDt, "CHOI_NOM", "OBVEVIO_CHOI", slib, "CHOI_NOM", 0, False, True)
                                    CboCategGni.Items.Clear()
                                    For l = 0 To myDt.Rows.Count - 1
                                        CboCategGni.Items.Add(myDt.Rows(l)("CHOI_NOM"))
                                    Next
                                End If
                            End If

                            ' The panel is shown at a fixed position and width whatever the lookup
                            ' result, so the message in LblGni is always visible. Its height
                            ' follows the form height less 31.
                            With FraGni
                                .Left = 6
                                .Top = 25
                                .Visible = True
                                .Width = 729
                                .Height = Height - 31
                                .BringToFront()
                            End With
                        Case "CREX"
                            '***** création exceptionnelle pour procédure interne des index
                            extractClause = "TAXO_ID > 3000000 "
                        Case "CHOI"
                            '***** choix par action directe des boutons dans la LISTE DE CHOIX ppales
                            If fCHOI Is Nothing Then
                                MsgBox("Vous devez ouvrir LISTES DE CHOIX / PSEUDO-CHAMPS et effectuer votre sélection (protection etc.) !", vbExclamation, "ERREUR")
                                Exit Sub
                            End If
                            ' version utilisant fCHOI.whereSQL
                            selquery = "TAXO_ID IN (SELECT DISTINCT T.TAXO_ID " _
                                     & "FROM (" & gTaxoe & "OBVEVIO_TAXO AS T " _
                                         & "INNER JOIN " & gTaxoe & "OBVEVIO_TDAT ON T.TAXO_ID = OBVEVIO_TDAT.TDAT_TAXO_ID) " _
                                     & "WHERE TDAT_CHOI_ID IN " _
                                        & "(SELECT CHOI_ID FROM " & fCHOI.fromSQL & " WHERE " & fCHOI.whereSQL & "))"
                            extractClause = PlusClause(extractClause, selquery)
                        Case "PSCH"
                            '***** choix par les pseudo-champs
                            If fCHOI Is Nothing Then
                                MsgBox("Vous devez ouvrir LISTES DE CHOIX / PSEUDO-CHAMPS et effectuer une sélection (protection etc.) !", vbExclamation, "ERREUR")
                                Exit Sub
                            End If
                            ' Only the current record of the choice list form is used. Its CHOI_ID
                            ' replaces the from and where clauses with a join on UDAT rows
                            ' carrying that ID.
                            I = fCHOI.currentRec.Item("CHOI_ID")
                            fromClause = "FROM (" & gTaxoe & "OBVEVIO_TAXO INNER JOIN OBVEVIO_UDAT ON (OBVEVIO_TAXO.TAXO_ID = OBVEVIO_UDAT.UDAT_TAXO_ID)) "
                            whereClause = "OBVEVIO_UDAT.UDAT_CHOI_ID = " & I.ToString & " "
                    End Select

                    ' en mode CREA, le formulaire n'est pas réinitialisé
                    If selquery <> "CREA" Then Initialize()
                Case "ADDNEW"
                    '-------------------------------------------------------
                    '   traitement mode ADDNEW
                    '-------------------------------------------------------


                Case "EDIT"
                    '-------------------------------------------------------
                    '   traitement mode EDIT
                    '-------------------------------------------------------
                    ' exécution de la mise à jour afin de sauvegarder les données
                    CleC = dvName(currentRix).Item("TAXO_ID")

                    xVal = ExecuteUpdates(Me, Fra0, flag, "TAXO_ID", CleC.ToString, "", "", searchName)
                    ' ExecuteUpdates reports failure as non-empty text. In that case the method
                    ' stops before the name refresh and Initialize, so the edited values stay on
                    ' screen.
                    If xVal <> "" Then
                        MsgBox("Erreur modification : " & xVal, vbExclamation, "ERREUR")
                        Exit Sub
                    End If

                    ' currentName is re-read from the database after the save, so it reflects the
                    ' stored value rather than the text box.
                    currentName = ActionScalar(dbTaxo, "SELECT " & nameField & " FROM OBVEVIO_TAXO", "TAXO_ID = " & CleC.ToString, True)
                    Initialize()
                    ShowTxtMsg(Me, "Taxon modifié...", False, False)
            End Select

        Catch ex As Exception
            ' Any exception in either mode ends up here. The stack trace is added to the message
            ' only in debug mode.
            exMsg = ErrExplain("FrmTAXO CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, vbExclamation, "ERREUR")
        End Try
    End Sub


    ''' <summary>
    ''' Sends the taxon shown in TxtGBIF to the master repository. It depends on the CREA branch of
    ''' CmdNextClick having filled the GBIF text boxes and the category list.
    ''' </summary>
    Private Sub CmdCreaGni_Click(sender As Object, e As EventArgs) Handles CmdCreaGni.Click
        Dim rep As DialogResult, bret As Boolean, ManagerName As String = "", newRowID As String = "", Champs As String
        Dim canonname() As String, rankID As String, Order As String, Family As String, canonicalName As String, DistToRM As String
        ' "No" is the default button, so pressing Enter cancels the creation.
        rep = MsgBox("Attention: vous allez créer le taxon sélectionné (absent de votre référentiel) sur le référentiel maître, qui lui-même mettra à jour ensuite votre référentiel local à la fermeture de Zentadex. " _
                     & "Voulez-vous réellement créer ce taxon ?", vbYesNo + vbQuestion + vbDefaultButton2, "AVERTISSEMENT")
        If rep = vbNo Then Exit Sub

        ' A category is required because its choice ID goes into the values sent below.
        If CboCategGni.Text = "" Then
            MsgBox("Il faut attribuer une catégorie (groupe taxonomique) au taxon en la sélectionnant dans la liste !", vbExclamation, "ERREUR")
            Exit Sub
        End If

        ' l'utilisateur VALIDE LA CREATION DU TAXON sur le référentiel maître
        Dim rank_id As String = "0"
        Dim responseID As String = ""
        Dim exposantAndFullName As String
        exposantAndFullName = TxtGBIF.Text
        ' Both forms come from the GBIF name and differ only in the last TaxNorm argument.
        ' canonicalName sets the rank, and oldName goes into the values sent.
        Dim oldName As String = TaxNorm(exposantAndFullName, True, False)
        canonicalName = TaxNorm(exposantAndFullName, True, True)

        ' suppression des retours chariot et des espaces superflus
        Order = TxtOrder.Text
        Family = TxtFamily.Text
        ' Carriage returns and line feeds are removed and the result is trimmed, so multi-line
        ' text in the boxes cannot split the comma-separated values.
        Order = Replace(Order, vbCr, "")
        Order = Trim(Replace(Order, vbLf, ""))
        Family = Replace(Family, vbCr, "")
        Family = Trim(Replace(Family, vbLf, ""))
        canonicalName = Replace(canonicalName, "  ", " ")
        canonname = Split(canonicalName, " ")

        rankID = "3" ' BINOME

        ' The rank code follows the word count of the canonical name. One word gives "5", three
        ' words give "2", and two words or any other count keep "3".
        Select Case canonname.Length
            Case 1
                rankID = "5"
            Case 3
                rankID = "2"
        End Select

        ' Values are sent as one comma-separated list. It holds order, family, full name, six
        ' Nulls, the category's choice ID and the rank code, followed by the fixed Champs values,
        ' oldName and six more Nulls. Their order must match what the receiving service expects.
        DistToRM = VON(Order, "S", False, True) & "," _
                 & VON(Family, "S", False, True) & "," _
                 & SON(exposantAndFullName, False) & "," _
                 & "Null,Null,Null,Null,Null,Null," _
                 & ChoiID("TAXO", CboCategGni.Text) & "," _
                 & rankID & ","

        Champs = "103,5,'GBIF',91,Null,Null,"
        DistToRM &= Champs & SON(oldName, False) & ",Null,Null,Null,Null,Null,Null"
        ManagerName = winIdentity
        responseID = ""
        ' The current Windows identity is sent as manager name. newRowID and responseID are read
        ' back after the call.
        bret = WSvc.RegisterTaxonRequest(rank_id, exposantAndFullName, DistToRM, ManagerName, "", newRowID, responseID)
        If bret Then
            ' Only this exact reply sets needForLocalRefUpdate. Any other reply with a successful
            ' call is reported as a taxon that already exists, and a failed call only shows an
            ' error message.
            If newRowID = "YESCREATION:INSERTED" Then
                needForLocalRefUpdate = True
                MsgBox("Nouveau taxon créé sur le référentiel maître")
            Else
                MsgBox("Le taxon existe déjà sur le référentiel maître et n'a pas été modifié.")
            End If
        Else
            MsgBox("Une erreur s'est produite, et le taxon n'a pas pu être créé sur le référentiel maître.")
        End If
    End Sub

#End Region

#End Region

End Class
