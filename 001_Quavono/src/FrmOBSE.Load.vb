' Prepares the observation form when it opens and decides whether it may close. The load handler
' blocks event handlers and shows a wait cursor. It then resets the module-level search and
' marking state, builds the SQL column, select and from clauses used to query observations, and
' fills the combo boxes. Next it restores the user's last choices through FetchParameter, with
' keys prefixed by tabRad, and shows the form. The closing handler uses quitIsAllowed, flag and
' OKDrag to decide whether closing must be refused or confirmed first, because edits in progress
' would be lost.
Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    Private Sub FrmOBSE_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim colSeq2, colSeq1 As String
        Dim i, j As Integer
        Dim ctlX As Control
        Dim qObseInstit, sSQL, okSiteTree, nSPcol, explain As String
        Dim vegetInstallatMSC As Boolean

        ' A non-empty baseMasterID hides the drag button here, but the With CmdDrag block further
        ' down makes it visible again when OK_Conf contains "E", so that later test takes
        ' precedence.
        If baseMasterID <> "" Then
            CmdDrag.Visible = False
        End If

        ' The wait cursor set here is restored by MouseBack at the end of the Try block or in the
        ' Catch block, so both exits put the cursor back.
        MouseWait()

        ' Handlers check blockedEvent, so they stay quiet while the lists below are filled and
        ' restored; it is cleared at the end of the Try block, or in the Catch block on error.
        blockedEvent = True  'protection

        ChkDirectLoc.Checked = False
        TxtZP.Text = currentZPID.ToString

        ' These fields are reset on every load so that no selection, limit or list state is left
        ' over from an earlier opening of the form.
        gOKOneTaxon = ""
        justOneRecord = False
        justLoaded = True


        iLimit = 0

        vsel0 = ""
        vselSQLTList0 = "$$$"
        SQLSList0 = "$$$"

        currentSPcole = ""

        optionPrefilter = False
        OKDrag = 0

        LoadAllTaxoLists2()
        ' Comparing after UCase accepts the preference in any letter case, such as "true" or
        ' "TRUE"; any other value turns the status tooltip off.
        If UCase(gOKSttObsMenu) = "TRUE" Then
            Stt.Active = True
        Else
            Stt.Active = False
        End If

        ' Only one of the two import buttons is shown, and the alternate one is moved to the same
        ' Left, so the user sees a single button in a fixed place.
        If UCase(gOKGoomDirect) = "TRUE" Then
            CmdImportCoor.Visible = False
            CmdImportCoor2.Visible = True
            CmdImportCoor2.Left = CmdImportCoor.Left
        Else
            CmdImportCoor2.Visible = False
            CmdImportCoor.Visible = True
        End If

        gEmergency = ""

        FraConvert.Parent = Me
        FraSpatial.Parent = Me

        Top = TileWPosition(iWPosition)
        ' Left is derived from Top, so the window is offset diagonally: if TileWPosition returns
        ' 30, the form is placed at Top 30, Left 60.
        Left = Top * 2
        Me.KeyPreview = True
        obsvHeight = TxtObsv.Height

        Try  'OBSELoad

            gEventQuidTag = "OBSE"

            Fra0.AutoScroll = True

            ' Fra0.Controls holds only the direct children of the frame, so combos nested inside
            ' child containers keep their original style.
            For Each ctlX In Fra0.Controls

                If TypeOf ctlX Is ComboBox Then
                    With CType(ctlX, ComboBox)
                        .FlatStyle = FlatStyle.Flat
                    End With
                End If

            Next ctlX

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

            ' The size, position and caption are always applied, while visibility is only switched
            ' on, never off, by the OK_Conf test.
            With CmdDrag
                If InStr(OK_Conf, "E") > 0 Then
                    .Visible = True
                End If
                .Top = 96
                .Left = 756
                .Width = 114
                .Height = 28
                .Text = "Modif. formulaire"
            End With

            colSeq1 = ""

            gSiteTreeInAction = False

            PicRepeat.Parent = FraRepeat
            kontTrigger = 0
            LblPrep.Parent = PicPrep
            oldTrigger = "X"

            tabRad = TableRadical(Me.Name)

            FraView.Parent = Me
            FraEdit.Parent = Me
            ' FraEdit takes the same location as FraView, so the two frames overlay each other.
            FraEdit.Location = FraView.Location

            With FraCalendar
                .Visible = False
                .Parent = Fra0
                .Left = 116
                .Top = 148
            End With

            FraDragBoard.Parent = Me

            anyCategID = ChoiID("TAXO", allCategories) 'trouve l'ID de la valeur par défaut '(toutes catégories)' pour l'origine du bac

            ' gestion du combo CboCAr
            With CboCar
                ' Items start from index 1 of gGridLibel, so entry 0 never appears in the list.
                .Items.Clear()
                For j = 1 To gGridCount - 1
                    .Items.Add(gGridLibel(j))
                Next j
            End With

            ' Array.IndexOf returns -1 when gCurGrid is absent. Both that case and index 0, which
            ' has no combo entry, fall back to label 6.
            i = Array.IndexOf(gGrid, gCurGrid)
            If i > 0 Then
                CboCar.Text = gGridLibel(i)
            Else
                CboCar.Text = gGridLibel(6)
            End If

            'le vconc concatène le nom du collecteur au farfelu numéro livresque qui veut dire que l'on a pas trouvé mieux pour
            ' le nom unique.
            vconc1 = "trim(" & FnSQLConcat(dbMain, "OBSV.SRCE_COMPNOM_C,' ',OBSV.SRCE_REFERENCE") & ")"
            vconc2 = "trim(" & FnSQLConcat(dbMain, "DETM.SRCE_COMPNOM_C,' ',DETM.SRCE_REFERENCE") & ")"

            ' colSeq1 is still empty at this point. It is reused further down as the recycle-bin
            ' filter, so these calls must stay before that assignment.
            colSeqObsv2 = ColSeqLists("MIN", "OBSV", colSeq1, "", "")
            colSeqDetm2 = ColSeqLists("MIN", "DETM", colSeq1, "", "")
            colSeqSrce2 = ColSeqLists("MIN", "SRCE", colSeq1, "", "")

            colSeqRelv2 = ColSeqLists("MIN", "RELV", colSeq1, "", "")
            colSeqSite2 = ColSeqLists("MIN", "SITE", colSeq1, "", "")

            ' TAXO_TEMP2 is appended by hand after the generated taxon columns.
            colSeqTaxo2 = ColSeqLists("MIN", "TAXO", colSeq1, "", "") & "," & "TAXO_TEMP2"
            colSeqHabi2 = ColSeqLists("MIN", "HABI", colSeq1, "", "")

            Init_tRelv()
            Init_tSrce()

            ' The report column list starts with the two observer/determiner labels, then appends
            ' the column sequences of OBSE, RELV, SITE, HABI, OBSV, DETM and TAXO in that order.
            colSeqRepo = vconc1 + " AS OBSV_LIBEL," + vconc2 + " AS DETM_LIBEL" +
                ACF(ColSeqAll("OBSE")) + ACF(colSeqRelv2) + ACF(colSeqSite2) + ACF(colSeqHabi2) + ACF(colSeqObsv2) + ACF(colSeqDetm2) + ACF(colSeqTaxo2)

            selectClause = "OBSE_ID,OBSE_TAXO_ID,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_DATE,TAXO_LATIN_C,TAXO_VERNACUL,OBSE_NOMBRE,OBSE_LMOD_DATH,TAXO_VALI_CHOI_ID"

            ' With this option the select clause carries only the ID, and nameField is forced to
            ' OBSE_ID just below, so both stay consistent.
            If gOBSEOKUnidp = "True" Then
                selectClause = "OBSE_ID"
            End If

            ' Every join is a LEFT JOIN, so observations with no taxon, site, relevé, observer,
            ' determiner or habitat are still returned. SRCE is joined twice, under the aliases
            ' OBSV and DETM used by vconc1 and vconc2.
            fromClause = "((((((OBVEVIO_OBSE LEFT JOIN " & gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TAXO.TAXO_ID) LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID) LEFT JOIN OBVEVIO_RELV ON OBVEVIO_OBSE.OBSE_RELV_ID = OBVEVIO_RELV.RELV_ID) LEFT JOIN OBVEVIO_SRCE AS OBSV ON OBVEVIO_OBSE.OBSE_OBSV_ID = OBSV.SRCE_ID) LEFT JOIN OBVEVIO_SRCE AS DETM ON OBVEVIO_OBSE.OBSE_DETM_ID = DETM.SRCE_ID) LEFT JOIN OBVEVIO_HABI ON OBVEVIO_OBSE.OBSE_HABI_ID = OBVEVIO_HABI.HABI_ID)"

            ' Rows whose validation ID is NULL are kept explicitly, because a plain <> comparison
            ' with NULL would exclude them.
            colSeq1 = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL)"

            ' The default for the last-viewed ID is the smallest ID among observations not in the
            ' recycle bin. Val turns a missing or non-numeric stored value into 0.
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID",
                                           ActionScalar(dbMain, "SELECT MIN(OBSE_ID) FROM OBVEVIO_OBSE", colSeq1, True)))

            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")

            ' When no category was stored, the default is the ID found for the all-categories
            ' choice.
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", Format(anyCategID, "") & ""))
            If selectedCategID = 0 Then
                selectedCategID = 251 'toutes catégories
            End If

            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Toutes les observations (TOUT)")
            nameField = FetchParameter(myUserID, tabRad & "NameField", "TAXO_LATIN_C")

            If gOBSEOKUnidp = "True" Then
                nameField = "OBSE_ID"
            End If

            taxoField = FetchParameter(myUserID, tabRad & "TaxoField", "TAXO_LATIN_C")
            ' Any stored value other than TAXO_LATIN_C is normalised to TAXO_VERNACUL, so
            ' taxoField only ever holds one of these two names.
            If taxoField <> "TAXO_LATIN_C" Then
                taxoField = "TAXO_VERNACUL"
            End If

            habiField = FetchParameter(myUserID, tabRad & "HabiField", "HABI_CODE")

            selectedSiteCategRix = Val(FetchParameter(myUserID, "OBSESCategRix", "0"))

            gLastDateAdded = FetchParameter(myUserID, tabRad & "LastDateAdded", "")

            TagSet(Fra0, 9, Fra0.Height)

            FraHide2.BringToFront()

            ' The view keeps only the current description rows of the RELV and SRCE forms, sorted
            ' by D_FIELD.
            dvDesc = New DataView(tAllDesc, "D_FORM IN ('RELV','SRCE') ", "D_FIELD", DataViewRowState.CurrentRows)

            ' Marks left by this user on this form are deleted, so the three marking counters can
            ' start again at zero.
            MarqDelete(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            TagSet(CboCateg, 0, tabRad)
            TagSet(TxtMsg, 0, "SUMMARY")
            TagSet(CboTList, 0, "OBSE")
            TagSet(CboSList, 0, "OBSE")
            TagSet(CbcDIndiv, 0, "LISTDATA")
            TagSet(CbcDDivbiot, 0, "LISTDATA")
            TagSet(CbcDBiometr, 0, "LISTDATA")
            TagSet(CbcDDivers, 0, "LISTDATA")

            FillWithChoix(CboCateg, "TAXO", "")
            ' The recycle bin is added after FillWithChoix, so it is always the last category
            ' item.
            CboCateg.Items.Add(recycleBin)  'position de la corbeille
            FillWithChoix(CboTaxo, "TAXO", "")
            FillWithChoix(CboSite, "SITE", "")
            FillWithChoix(CboHabi, "HABI", "")

            TagSet(CboSite, 1, "SITE")
            TagSet(CboTaxo, 1, "TAXO")
            TagSet(CboHabi, 1, "HABI")

            vegetInstallatMSC = False

            CboSPcole.Items.Clear()
            ' Only guTrigval entries starting with "ZZZ" count as superprotocols, and the prefix
            ' is stripped for display. For example, "ZZZFlore" gives Mid("ZZZFlore", 4, 5) =
            ' "Flore", listed as "Superprotocole Flore".
            For j = 0 To guTrigval.Length - 1
                nSPcol = guTrigval(j)
                If Mid(nSPcol, 1, 3) = "ZZZ" Then
                    vegetInstallatMSC = True
                    CboSPcole.Items.Add("Superprotocole " & Mid(nSPcol, 4, Len(nSPcol) - 3))
                End If
            Next j
            ' A placeholder item is added when no entry matched, and "Tous protocoles" always ends
            ' the list.
            If vegetInstallatMSC = False Then
                CboSPcole.Items.Add("(Aucun superprotocole installé)")
            End If
            CboSPcole.Items.Add("Tous protocoles")

            With CboSpatial
                .BackColor = niceOrange
                .Items.Add("(pas de critère spatial)")
                .Items.Add("observations intérieures à la (multi-)ligne en mémoire")
                .SelectedIndex = 0
            End With

            With CboExtract

                .Items.Add("Toutes les observations (TOUT)")
                .Items.Add("Mes observations du jour (MJOUR)")

                .Items.Add("Saisir critères puis extraire (CRIT)")

                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Extraire directement toutes les observations marquées (MARQ)")

                .Items.Add("Extraire directement par requête enregistrée (REQU)")

                .Items.Add("...ensuite extraire les observations ayant des liens documentaires (DOCU)")

                .Items.Add("Saisir critères et extraire les observations en cascade (détails dans l'aide) (CASC)")
                .Items.Add("...ensuite extraire les obs. pour des données listées dans le presse-papier (PRESSP)")

                .Items.Add("...ensuite extraire les derniers taxons observés (DTAX)")
                .Items.Add("...ensuite extraire les premiers taxons observés (PTAX)")
                .Items.Add("...ensuite extraire et recenser les taxons valides observés (CTAXOREF)")
                .Items.Add("...ensuite extraire les derniers taxons valides observés par site (DTAXSIT)")
                .Items.Add("...ensuite extraire les premiers taxons valides observés par site (PTAXSIT)")

                .Items.Add("...ensuite valider les observations extraites (VALIDX)")
                .Items.Add("...ensuite renseigner le champ 'altitude' d'après les coordonnées géogr. (ALTITUDES)")
                .Items.Add("Saisir crit. et extraire les obs. pour les ID listées dans le presse-papier (CRITPRESSP)")

                .Items.Add("Extraire direct. les obs. pour la zone de présence de l'obs. affichée (EXZP)")
                .Items.Add("Extraire direct. les obs. pour la zone de présence affichée dans SITES (SITZP)")

                .Items.Add("...ensuite extraire les observations suspectées d'être des doublons (DOUBL)")
                .Items.Add("...ensuite extraire les obs. 'vrais' doublons - tous champs et ps.-ch. inclus (VDOUBL)")

                .Items.Add("Extraire direct. les obs. où les taxons sont absents du référentiel (TAXABS)")
                .Items.Add("Extraire direct. les obs. non localisées ni directement ni via le site (LOCABS)")
                .Items.Add("Extraire direct. les obs. où l'on soupçonne une inversion de coordonnées (INVCOOR)")
                ' The saved extraction choice is restored by its text, so it must match one of the
                ' item captions above to select that mode.
                .Text = extractSelected
            End With

            XLeftStrips(tabRad, Fra0)

            ' Each observation with a taxon ID of zero or less is collected, at most once a week.
            ' The IDs are joined as "12, 15, ", Trim gives "12, 15," and LastCharOff removes the
            ' trailing comma, leaving "12, 15" for the message.
            If firstTimeThisWeek = True Then
                MDIMsg("Vérification taxons manquants ... attendre ...", "")
                Dim myTable As DataTable = Nothing

                sSQL = ActionMakeDataTable(dbMain, myTable, "OBSE_ID", "OBVEVIO_OBSE", "OBSE_TAXO_ID <= 0", "OBSE_ID", 0, False, True)
                j = myTable.Rows.Count
                If j > 0 Then
                    colSeq2 = ""
                    For i = 0 To j - 1
                        colSeq2 = colSeq2 & myTable.Rows(i).Item("OBSE_ID") & ", "
                    Next i
                    colSeq2 = LastCharOff(Trim(colSeq2))
                    MsgBox("Il existe " & j & " observation(s) où le taxon est manquant, d'identifiant(s) " & colSeq2 & ". On peut les extraire avec le critère suivant pour le nom latin :   .non. * (noter l'espace) en vous positionnant sur 'Toutes catégories'." & vbCrLf & "Il est conseillé de les corriger au plus tôt (risque de dysfonctionnements graves), et de prévenir le support si cela se reproduisait par la suite.", MsgBoxStyle.Information, "ERREUR")
                End If
                MDIMsg("", "")
            End If

            ChkNetN.Checked = ConvertStringToBoolean(gOKObseNN)
            ChkAlreadyObs.Checked = ConvertStringToBoolean(gOKAlreadyObs)

            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 741, 539)

            With CboTList

                .Items.Clear()
                .Items.Add("Référentiel")
                .Items.Add("Taxons locaux")

                ' Items 0 and 1 are fixed, and the superprotocol names follow without their "ZZZ"
                ' prefix, in guTrigval order.
                If guTrigval.Length > 0 Then
                    For j = 0 To guTrigval.Length - 1
                        nSPcol = guTrigval(j)
                        If Mid(nSPcol, 1, 3) = "ZZZ" Then
                            CboTList.Items.Add(Mid(nSPcol, 4, Len(nSPcol) - 3))
                        End If
                    Next j
                End If

            End With
            ChkNetN.Visible = False
            LblNetN.Visible = False
            ChkRefTax.Visible = False
            LblRefTax.Visible = False
            ChkDirectLoc.Visible = False
            LblDirectLoc.Visible = False

            iObseTList = Val(FetchParameter(myUserID, tabRad & "TList", "0"))
            ' A stored index of -1, or one past the last item, for example a superprotocol that is
            ' no longer installed, is reset to 0.
            If iObseTList = -1 Or iObseTList > CboTList.Items.Count - 1 Then
                iObseTList = 0
            End If

            ' The global copy is updated only for the two fixed lists, 0 or 1, never for a
            ' superprotocol index.
            If iObseTList > -1 And iObseTList < 2 Then
                giObseTList0 = iObseTList  '0 ou 1
            End If

            iOBSESList = Val(FetchParameter(myUserID, tabRad & "SList", "0"))

            CboSList.Items.Clear()

            CboSList.Items.Add("Tous les sites")
            CboSList.Items.Add("Sites déjà utilisés")
            CboSList.Items.Add("Sélection dans l'arbre")
            CboSList.Items.Add("Liste par pertinence")

            DboWaypoint.EditorBackColor = niceOrange

            CboCateg.Text = ChoiName(selectedCategID)

            ' The form is shown before CboCateg.Focus, because a control can only take focus once
            ' it is visible.
            Me.Show()

            CboCateg.Focus()

            gEventQuidTag = "OBSE"

            ' A stored "Cancel" marks the staffing notice as already shown, so it appears at most
            ' once per user.
            okSiteTree = FetchParameter(myUserID, "CANCELOKEffc", "")

            ' Before "Cancel" is stored, the notice is written to a file on the Windows desktop,
            ' which the second message points to. gEventQuidTag then changes from "OBSE" to
            ' "NOMBRE".
            If UCase(gOKEffc) = "TRUE" And okSiteTree <> "Cancel" Then
                qObseInstit = Now.ToString("dd/MM/yyyy HH:mm")
                qObseInstit = qObseInstit & vbCrLf & "Il faut savoir que l'automatisme de cohérence des effectifs, qui renseigne automatiquement les pseudo-champs 'Effectifs', est activé par défaut. Vous trouverez la description de son fonctionnement dans la rubrique 'SAISIR DES EFFECTIFS', que vous pourrez ouvrir dès fermeture de ce dialogue." & vbCrLf & "Si vous ne désirez pas cette fonction, il est préférable de dé-cocher l'option dans 'Outils' / 'Préférences'."
                MsgBox(qObseInstit, MsgBoxStyle.Information, "INFO : AUTOMATISME DE COHERENCE")
                LogToFileReverse(qObseInstit, BackSlashed(gGetDesktop) & "Zentadex_Conseils.txt")
                StoreParameter(myUserID, "CANCELOKEffc", "Cancel", "")
                qObseInstit = "L'avertissement précédent n'apparaîtra plus." & vbCrLf &
            "Il sera consultable sur le bureau de Windows dans 'Zentadex_Conseils.txt'."
                MsgBox(qObseInstit, MsgBoxStyle.Information, "ET AUSSI")

                gEventQuidTag = "NOMBRE"

            End If

            LblEffc.Visible = False
            ' The label is hidden first and only shown again when the staffing option is on.
            If UCase(gOKEffc) = "TRUE" Then
                LblEffc.Visible = True
            End If

            blockedEvent = False

            MouseBack()

        Catch exp2 As Exception
            blockedEvent = False
            MouseBack()
            exMsg = ErrExplain("FrmOBSE OBSELoad", exp2.Message, exp2.StackTrace, "")
            If gDebugmode = True Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & exp2.StackTrace
            End If

            MsgBox("Erreur dans OBSELoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try   ' OBSELoad

        ' ajouter la tooltip pour la sélection d'une obs. avec dboName :
        ' Sélection rapide d'une observation avec autocomplétion, 
        ' à l'aide de 4 données principales, que l'on peut changer 
        ' en cliquant sur le pied de colonne correspondant
        ' (remarquer le tri descendant des dernières dates 
        ' de création/modification)
        explain = "Sélection rapide d'une observation avec autocomplétion," _
                  & "<br>à l'aide de 4 données principales, que l'on peut changer" _
                  & "<br>en cliquant sur le pied de colonne correspondant" _
                  & "<br> (remarquer le tri descendant des dernières dates" _
                  & "<br>de création/modification)"
        ' The tooltip is set after the Try block, so it is attached even when loading failed.
        Stt.SetToolTip(DboName, explain)

    End Sub

    Private Sub FrmOBSE_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim messageForm As String
        Dim retour As DialogResult
        Dim button As MessageBoxButtons = MessageBoxButtons.YesNo
        Dim icone As MessageBoxIcon = MessageBoxIcon.Warning

        ' e.Cancel starts as False, and each check below can set it to True, so closing is allowed
        ' by default.
        e.Cancel = False

        ' While quitIsAllowed is False, closing is always refused, and no other check runs.
        If quitIsAllowed = False Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            e.Cancel = True
            Exit Sub
        End If

        ' In creation or edit mode, the user must confirm the loss of unsaved input, with No as
        ' the default button. Yes sets flag back to READY and leaves at once, skipping the drag
        ' check. No keeps the close cancelled, but the drag check below still runs.
        If flag = "EDIT" Or flag = "ADDNEW" Then

            messageForm = "Attention: fermer ce module maintenant va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification." _
                        & " Voulez-vous réellement renoncer à votre saisie ?"
            retour = MessageBox.Show(messageForm, "AVERTISSEMENT", button, icone, MessageBoxDefaultButton.Button2)
            If retour = DialogResult.Yes Then
                flag = "READY"
                MouseBack()
                e.Cancel = False
                Exit Sub
            Else
                e.Cancel = True
            End If
        End If

        ' OKDrag is reset to 0 on load, and a value of -1 is treated as pending form changes.
        ' Confirming resets flag and allows the close, and declining cancels it.
        If OKDrag = -1 Then

            messageForm = "Attention: fermer ce module maintenant va vous faire perdre les modifications effectuées." _
                        & " Voulez-vous réellement abandonner ?"
            retour = MessageBox.Show(messageForm, "AVERTISSEMENT", button, icone, MessageBoxDefaultButton.Button2)
            If retour = DialogResult.Yes Then
                flag = "READY"
                MouseBack()
                e.Cancel = False
                Exit Sub
            Else
                e.Cancel = True
            End If
        End If

    End Sub


End Class
