Imports System.Text
Imports C1.Win.C1List
Imports EO.WebEngine
Imports System.IO

Partial Public Class FrmTAXO

    Inherits System.Windows.Forms.Form

    'gestion des toolTips Stt
    'délenchements intempestifs

    'déclenchements intempestifs

    'pour prévenir devt DBU recursif
    'recherche
    'chargement du dataset et du dataview

    'conservation du currentID en vue de retour depuis un synonyme à la bonne fin du dbu

    'LES DONNEES CI-DESSOUS SONT CONSERVEES EN VUE DUN REAPPEL DE REUTILISATEUR DEPUIS METHOD_MDF

    Public Sub Initialize()

        ' Design sizes are scaled by scaleF. With scaleF 1.25, 700 becomes 875.
        Dim t0 As Func(Of Integer, Integer) = Function(isc) CInt(isc * scaleF)
        Dim dv As DataView                  'on crée virtuellement une dataview avec juste ce qu'il faut
        Dim tNyear As New DataTable

        'on place une prise pour connaître le temps de traitement de A à Z
        Dim watch As New Stopwatch

        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim t As Integer
        Dim s As String

        Dim db As String
        Dim nResult As String
        Dim sFirst As String
        Dim oSelect As String

        'initialisations


        fromSQL = ""
        whereSQL = ""
        Dim ncn As String = ""  'nom du champ de nom

        'False = chargement rapide de la requête
        'True = préfiltre sans lancer de requête
        'UNIQUEMENT UTILISE DANS LE BLOC DU PRE-FILTRAGE CI-DESSOUS :
        Dim longClause As String

        Try

            watch.Start()

            ' An empty category box means the form is reopened for one taxon. The category is
            ' restored and the filter is narrowed to currentID.
            If CboCateg.Text = "" Then
                CboCateg.Text = ChoiName(selectedCategID)
                whereClause = "TAXO_ID = " & currentID.ToString
            End If

            'le pré-filtrage si présent vient de passer en litigieux
            'on aura donc warning et testPrefiltre = "Copier dans le Clipboard ?"

            oSelect = selectClause

            PrepareForInitialize(Me, Fra0, Stt, flag, whereList, criterList, fromClause, whereClause, extractClause, fromSQL, whereSQL)

            'simplifie et prend seulement la clause de currentfiltre
            'c'est la mise en choipicker qui va dire si cette famille de critère est active ou pas
            sFirst = CboExtract.Text
            ' The last bracketed tag of the extract choice decides the initial row: "DERN" always
            ' selects the first row.
            longClause = LastBracketPair(sFirst)

            CmdAddNew.Enabled = False

            ' A prefilter on UDAT_ fields only collects matching taxon IDs into the clipboard and
            ' sets optionPrefilter for the load below.
            If InStr(gPscaClause, "UDAT_") > 0 Then

                db = dbMain
                Dim pFromSQL As String = PlusJoinClause(fromSQL, "INNER JOIN OBVEVIO_UDAT ON OBVEVIO_TAXO.TAXO_ID = OBVEVIO_UDAT.UDAT_TAXO_ID")
                pFromSQL = pFromSQL.Insert(pFromSQL.IndexOf("OBVEVIO_TAXO"), gTaxoe)
                If dbMain Like "PG*" Then pFromSQL = pFromSQL.Insert(pFromSQL.IndexOf("OBVEVIO_UDAT"), gPgSchema + ".")
                fromSQL = pFromSQL
                whereSQL = PlusClause(whereSQL, gPscaClause)

                nResult = ActionMakeDataTable(dbMain, tNyear, "TAXO_ID", fromSQL, whereSQL, "", 0, False, True)

                dv = New DataView(tNyear, "", "TAXO_ID", DataViewRowState.CurrentRows)

                ' The view is sorted by TAXO_ID, so equal IDs are consecutive. y counts the
                ' current run, and an ID is listed once, when its run reaches gPscaCritCount. With
                ' a count of 2 and IDs 5,5,5,7, only 5 is listed.
                x = 0
                y = 1
                z = 0
                s = "TAXO_ID"
                For x = 0 To dv.Count - 1
                    t = dv(x)("TAXO_ID")
                    If t = z Then y += 1 Else y = 1
                    z = t
                    If y = Val(gPscaCritCount) Then s += vbCrLf + t.ToString
                Next
                ' The list starts with a "TAXO_ID" header line. Clearing gPscaClause makes the
                ' next Initialize take the normal load branch.
                Clipboard_SetText(s)
                optionPrefilter = True
                gPscaClause = ""
                ' DISTINCT is needed because the UDAT join returns one row per matching UDAT row.
                oSelect = "DISTINCT " + selectClause
            Else
                'sinon oPrefilter reste False : chargement normal à vrai
                db = "JETMDBTAXO"

                ' Filters on OBVEVIO_CHOI go to dbMain, with the taxon table prefixed by gTaxoe
                ' unless fromSQL already names PPZentadex.
                If InStr(whereSQL, "OBVEVIO_CHOI ") > 0 Then
                    If InStr(fromSQL, "PPZentadex") = 0 Then fromSQL = Replace(fromSQL, "OBVEVIO_TAXO", gTaxoe + "OBVEVIO_TAXO")
                    db = dbMain
                End If
            End If

            If optionPrefilter Then gClipboard = Clipboard_GetText()
            s = orderClause
            ' NN exists only in the loaded table and is added after the query, so it cannot be
            ' sent as a database sort.
            If s = "NN,TAXO_ID" Then s = "TAXO_ID"
            'et construction de la dataview à trier ensuite
            'M.A.J. 31/08/2018 ajout de l'erreur en sortie sans planter
            'M.A.J. 16/05/2023 ACTION 2 => exceptionnel (corrige une anomalie, pas une évolution)*
            nResult = ActionMakeDataTable(db, tName, oSelect, fromSQL, whereSQL, s, iLimit, optionPrefilter, True)
            nrecords = tName.Rows.Count

            'solution A LANCER AVEC LE BOUTON CHARGEMENT RAPIDE
            If tName.Columns.Count = 0 And tName.Rows.Count = 0 Then
                DboName.DataSource = Nothing
                SetFormToBlank(Me)

                LblNo.Text = "0"
                LblCount.Text = "0"
                CmdAddNew.Enabled = False
                CmdEdit.Enabled = False
                FraView.Enabled = False

                'Tant que ça : WHAOUH ...
                Exit Sub
            End If


            ' These are kept only after a load that returned data.
            fromwhereSQL0 = fromSQL & whereSQL
            selectSQL = oSelect
            orderSQL = orderClause

            tName.Columns.Add("NN")

            'Normalement on ne donne une valeur à ncn que lorsque l'on a un nom latin à normaliser
            'on vise donc OBVEVIO_TAXO qui contient déjà au moins une donnée de type nom latin
            'tant que OBVEVIO_TAXO reste la SEULE table à présenter un nom latin ça fonctionnera
            'lorsque ASSOCIE dans OBVEVIO_TAXO sera un DelDC on pourra faire un truc double 
            'sans doute préférer un systeme (méga-)panel-passe partout comme pour le filtre

            'cette définition est à initiation commune à OBVEVIO_TAXO et OBVEVIO_ASSOCIE
            x = Val(gNNTaxo)
            ' NN is a local sort key built from the first x letters of the genus, the first x
            ' letters of the word after the first space, and the validity ID padded to 3 digits.
            ' With x = 3, "Bufo bufo" with validity 81 gives "Bufbuf081". Spaces pad the name when
            ' it has no space.
            If x = 2 Then
                sFirst = "  "
            Else
                sFirst = "   "
            End If

            For y = 0 To tName.Rows.Count - 1
                s = CStr(SnN(tName.Rows(y)("TAXO_LATIN_C")))
                t = InStr(s, " ")
                ncn = sFirst
                If t > 0 Then ncn = Mid(s, t + 1, x)
                tName.Rows(y)("NN") = Mid(s, 1, x) & ncn + (Format(LnN(tName.Rows(y)("TAXO_VALI_CHOI_ID")), "000"))

            Next y

            ' Unchecked, an NN sort is turned into a latin-name sort, or a vernacular one when
            ' that is the name field. Checked, the sort is always NN then ID.
            If Not ChkNetN.Checked Then

                If orderSQL Like "NN,*" Then
                    orderSQL = Replace(orderSQL, "NN,", "TAXO_LATIN_C,")
                    If nameField = "TAXO_VERNACUL" Then orderSQL = Replace(orderSQL, "TAXO_LATIN_C", "TAXO_VERNACUL")
                End If
            Else
                orderSQL = "NN,TAXO_ID"
            End If

            dvName = tName.DefaultView
            ' Sorting does not change the count, so maxRix is valid after the sort.
            maxRix = dvName.Count - 1
            dvName.Sort = orderSQL

            'mise en forme de l'entête du dynCombo du nom
            DboName.RowDivider.Style = LineStyleEnum.Single
            DboName.DataSource = dvName
            With DboName
                .ValueMember = "TAXO_ID"
                .DisplayMember = nameField
                .ColumnHeaders = False
                .ColumnFooters = True
                .FooterStyle.HorizontalAlignment = Global.C1.Win.C1List.AlignHorzEnum.Center
                .FooterStyle.ForeColor = Color.White
                .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
                .FetchRowStyles = True
                .DropDownWidth = t0(700)
            End With


            Dim c1 As C1DisplayColumnCollection = DboName.Splits(0).DisplayColumns
            Dim c2 As C1DisplayColumn

            For Each c2 In c1
                If Not IsAmong(c2.Name, "TAXO_LATIN_C§TAXO_VERNACUL") Then
                    c2.Visible = False
                Else
                    c2.Visible = True
                    c2.AllowSizing = False
                    c2.Style.HorizontalAlignment = Global.C1.Win.C1List.AlignHorzEnum.Near
                    c2.Style.BackColor = Color.FromArgb(233, 254, 237)
                End If
            Next

            c1("TAXO_LATIN_C").Width = t0(350)
            c1("TAXO_LATIN_C").DataColumn.FooterText = "NOM LATIN COMPLET"
            c1("TAXO_VERNACUL").Width = t0(350)
            c1("TAXO_VERNACUL").DataColumn.FooterText = "NOM VERNACULAIRE"

            ' nameField must be one of the two visible name columns.
            c1(nameField).Style.BackColor = Color.FromArgb(206, 253, 214)

            DboName.HoldFields()

            'si le bouton préfiltrage est enclenché, on sélectionne le nom de la première lig du dataview trié
            '(ce n'est pas forcément la première ligne de la table chargée origine)
            '(on cherche la première ligne du dataview via un 'autre' index autonome x et non via l'index courant)

            x = 0
            If Not dvName.Count = 0 Then
                'PREMIERE LIGNE LORS DU BTNCHARGEMENTRAPIDE
                'le choix du premier index est arbitraire. Mais il faut bien faire un choix...

                Select Case longClause
                    Case "DERN"

                        x = 0
                    Case Else

                        ' The sorted position differs from the table position, so currentID is
                        ' searched in the view. If it is not found, the first row is shown.
                        For y = 0 To dvName.Count - 1
                            If LnN(dvName(y)("TAXO_ID")) = currentID Then
                                x = y
                                Exit For
                            End If
                        Next

                End Select
                DboName.SelectedIndex = x

                'mise à jour de l'affichage du N°
                DatNameReposition(x)

            Else
                'si le datanameset est vide, ce sera le cas si le subset de remplacement est vide
                LblNo.Text = "0"
                LblCount.Text = "0"
                DboName.Text = ""
                DatNameReposition(0)

            End If

            LblCount.Text = CStr(tName.Rows.Count)

            ' The limit applies to this load only.
            iLimit = 0

            flag = "READY"
            gMemUsage = MemUsage()
            CheckSizeExceeded()

            watch.Stop()
            ' The elapsed time is taken before the form is shown, so display time is not counted.
            Dim tempsPasse As Double = watch.Elapsed.TotalMilliseconds

            Show()
            Refresh()
            Application.DoEvents()
            s = LastBracketPair(CboExtract.Text)

            'suivi du temps passé
            If justLoaded And s = "TOUT" And tempsPasse > 10000 Then
                MsgBox("Le temps de chargement de vos taxons a semblé excessif. Il semble que votre paramétrage 'chargement rapide' dans 'Outils / Préférences' soit en cause (valeur conseillée : 50000). N'oubliez pas en effet que charger tous les taxons dans le module est consommateur de temps et SURTOUT TOTALEMENT INUTILE avant d'effectuer un extrait par critères ou autre. Le chargement rapide (1 seul taxon) suffit tout à fait avant de poursuivre.", vbInformation, "ET LE CHARGEMENT RAPIDE ???")
            End If

        Catch ex As Exception
            'sans doute drop connexion en train de se faire à la ramasse...
            exMsg = ErrExplain("FrmTAXO Initialize", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans Initialize : " + exMsg, vbOKOnly + vbExclamation, "ERREUR")
        End Try

    End Sub
    Public Sub DatNameReposition(rowIndex As Integer)

        Dim x As Integer
        Dim synonymID As Integer
        Dim id As Integer
        Dim sqlQuickAccess As String
        Dim sResult As String
        Dim dtSpec As DataTable = Nothing
        Dim drSpec As DataRow = Nothing
        Dim dvUdat As DataView = Nothing

        currentRix = rowIndex
        Try

            If tName.Rows.Count > 0 Then

                ' An index past the end leaves the display unchanged, but currentRix already holds
                ' it.
                If rowIndex > tName.Rows.Count - 1 Then Exit Sub

                drSpec = dvName(rowIndex).Row
                x = LnN(dvName(rowIndex)(tabRad + "_ID"))
                sqlQuickAccess = tabRad + "_ID = " + (x.ToString)
                ' The full record is re-read by ID with the colSeqRepo columns. Rows(0) requires
                ' that the ID still exists in dbMarq.
                sResult = ActionMakeDataTable(dbMarq, dtSpec, colSeqRepo, fromClause, sqlQuickAccess, "", 0, False, True)

                drSpec = dtSpec.Rows(0)
                currentRec = drSpec
                id = LnN(drSpec("TAXO_ID"))
                synonymID = LnN(drSpec("TAXO_SYNONYM_ID"))

                'pour appel des infos sur l'id matriciel et faire apparaître gTaxoExtendID au lieu de gTaxoExtendID0
                'que si l'autre module fait son appel à cette fonction donc une fois sur deux
                x = id
                sqlQuickAccess = "0"
                ' With extended data on and a synonym present, the extra data is read for the
                ' synonym's reference ID, while the taxon's own ID is kept in gTaxoExtendID0.
                If UCase(gOKTaxoExtend) = "TRUE" And (Not synonymID = 0) Then
                    'on récupère x = référence attitrée via le synonyme 
                    x = synonymID
                    gTaxoExtendID0 = id
                    CmdEdit.Enabled = False
                End If

                sResult = ActionMakeDataTable(dbMain, tNdat, "UDAT_CHOI_ID,UDAT_NOM", "OBVEVIO_UDAT", "UDAT_TAXO_ID = " + x.ToString, "UDAT_CHOI_ID", 0, False, True)
                sResult = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_UDAT", "UDAT_TAXO_ID = " + x.ToString, True)

                dvUdat = New DataView()
                dvUdat = tNdat.DefaultView
                ' The sort is set only when extra data rows exist.
                If dvUdat.Count > 0 Then dvUdat.Sort = "UDAT_CHOI_ID"

                sGroup = ChoiAbbr(LnN(drSpec(tabRad + "_CATEG_CHOI_ID")))
                LblSGroup.Text = sGroup
                sPcole = ""

                ' TriggerChanges runs only when the group changes. sPcole is always empty here, so
                ' the group alone is the key.
                If oldTrigger <> sGroup + sPcole Then

                    kontTrigger += 1

                    TriggerChanges(Me, Fra0, Stt, sGroup, sPcole, tTrigger, kontTrigger, flag, scaleF)
                    oldTrigger = sGroup + sPcole

                End If

            End If

            ' The combos are hidden and the text boxes shown before GenerateReposition fills the
            ' fields.
            DbuParent.Visible = False
            DbuSynonym.Visible = False
            TxtParent.Visible = True
            TxtSynonym.Visible = True

            GenerateReposition(Me, Fra0, Stt, drSpec, dvUdat)

            'on garde les curseurs pour revenir "au même endroit" à chaque 'retours'
            If Not drSpec Is Nothing Then
                currentID = LnN(drSpec(tabRad + "_ID"))
                currentName = SnN(drSpec(nameField))

                currentVali = LnN(drSpec(tabRad + "_VALI_CHOI_ID")).ToString
                currentTaxNorm = SnN(drSpec(tabRad + "_TEMP2"))
                currentCategID = LnN(drSpec(tabRad + "_CATEG_CHOI_ID"))

                ' The font and colour are reset first so that bold or the lighter green never
                ' carries over from the previous taxon. Validity 81 is bold, and 81 and 82 keep
                ' the dark green.
                TxtLatin.Font = New Font(TxtLatin.Font, FontStyle.Regular)
                TxtLatin.ForeColor = Color.FromArgb(0, 130, 0)

                'gras pour nv 81
                If LnN(drSpec("TAXO_VALI_CHOI_ID")) = "81" Then TxtLatin.Font = New Font(TxtLatin.Font, FontStyle.Bold)

                'autre couleur pour non valides ou invalides
                If Not (LnN(drSpec("TAXO_VALI_CHOI_ID")) = 81 Or LnN(drSpec("TAXO_VALI_CHOI_ID")) = 82) Then TxtLatin.ForeColor = Color.FromArgb(89, 155, 95)

                currentSynonymID = LnN(drSpec("TAXO_SYNONYM_ID"))
                currentParentID = LnN(drSpec("TAXO_PARENT_ID"))
                currentVernacul = SnN(drSpec("TAXO_VERNACUL"))

            End If

            currentTreeID = currentID
            LblNo.Text = (rowIndex + 1).ToString

            ' An empty list shows 0 rather than 1.
            If LblCount.Text = "0" Then LblNo.Text = "0"
            iFra0Height = Fra0.Height
            TimFra0.Enabled = True

            ' The documentation context points to this taxon only; every other documentation ID is
            ' zeroed.
            gDocuTaxoID = currentID
            gDocuHabiID = 0
            gDocuSiteID = 0
            gDocuRelvID = 0
            gDocuSrceID = 0
            gDocuObseID = 0


            PicDocu.Visible = False
            If DocuRecordcount() > 0 Then PicDocu.Visible = True

            If PicDocu.Visible And Not fDOCU Is Nothing Then
                fDOCU.BringToFront()
                fDOCU.SetupClauses()
            End If

            If Not drSpec Is Nothing Then
                ' blockedEvent is raised just before the combo text is set from code.
                blockedEvent = True
                DboName.Text = SnN(dvName(rowIndex)(nameField))
            End If

            ' The picture and web documentation are fetched on the timer tick, after the fields
            ' are shown.
            TimReposition.Enabled = True

            'cas où sister=MNHN
            x = Val(TxtSource.Text)
            If x = 1 Then TxtSource.Text = "MNHN"
            If x = 5 Then TxtSource.Text = "OBVEVIO"

            If TxtCodeInSource.Text = "T10" Then TxtCodeInSource.Text = "T10 (TAXREF 10)"
            If Not TxtSynonym.Text = "" Then Stt.SetToolTip(TxtSynonym, "Double-cliquer pour afficher le taxon de référence (valide)")

            CmdEdit.Enabled = True
            CmdAddNew.Enabled = False
            ' Editing requires "E" in OK_Taxo and at least one loaded record. A base type of "D"
            ' turns both buttons off.
            If InStr(OK_Taxo, "E") = 0 Or nrecords = 0 Or (UCase(gOKTaxoExtend) = "TRUE" And Not synonymID = 0) Then CmdEdit.Enabled = False

            'apparait après décision refusée par TTMP next
            If baseType = "D" Then
                CmdEdit.Enabled = False
                CmdAddNew.Enabled = False
            End If

            'si TTMP est affichée, application du groupe sélectionné avec la position du curseur +Next
            If Not fTTMP Is Nothing And gTTMPRad = tabRad Then fTTMP.TTMPReposition()

            LblLatin.Text = "Nom latin"
            Stt.SetToolTip(TxtProtect, protectTT)

            'Enhancement EV-1019
            sqlQuickAccess = "UDAT_TAXO_ID = " + currentID.ToString + " AND UDAT_CHOI_ID IN (100887,100889,100890,1008981,137619,137632)"
            sResult = ActionScalar(dbMain, "SELECT UDAT_NOM FROM OBVEVIO_UDAT", sqlQuickAccess, True)

            If Not sResult = "" Then
                TxiVernacul.Text = sResult
            End If

        Catch ex As Exception

            exMsg = ErrExplain("FrmTAXO DatNameReposition", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans DatNameReposition : " + exMsg, vbOKOnly + vbExclamation, "ERREUR")

        End Try
    End Sub

    Private Sub TimReposition_Tick(sender As Object, e As EventArgs) Handles TimReposition.Tick

        Dim sc As Func(Of Integer, Integer) = Function(isc) CInt(isc * scaleF)
        Dim webStr As String, id As String, refespCDNOM As String, ref As String, cdnom As String, url As String, namnum As String
        Dim validCdnom As String
        Dim image As Bitmap
        Dim crayon As New Font("Arial", sc(9))

        FinalReposition()

        ' The timer is stopped on its first tick, so the documentation lookup runs once per
        ' reposition.
        TimReposition.Enabled = False


        'ça va peut-être marcher
        Dim bs As New StreamReader(appUserFolder & "VertAllTaxo.txt", Encoding.UTF8)
        ' The reads below consume one fixed block of 13 lines per taxon: id, two discarded lines,
        ' the reference species code, three web lines, the referential ID, two more discarded
        ' lines, the valid code and the page. Every block must be read in full, or the next id is
        ' taken from the wrong line.
        While bs.Peek > -1

            'Données VERTNAMN
            id = bs.ReadLine()
            namnum = bs.ReadLine()                            'namnum
            namnum = bs.ReadLine()                            'espèce_CDNOM
            refespCDNOM = bs.ReadLine()           'referesp_CDNOM

            For b = 1 To 3
                webStr = bs.ReadLine()
            Next b

            ref = bs.ReadLine()                             'nomReferentiel_ID      
            namnum = bs.ReadLine() 'nomDOCU
            namnum = bs.ReadLine() 'typeDOCU_ID
            cdnom = bs.ReadLine() 'dvpCDNOM / ValidCDNOM
            url = bs.ReadLine() 'primaryWEBPage

            If id = currentID.ToString Then
                validCdnom = cdnom
                currentRefespCdnom = ref
                Exit While
            End If
        End While
        bs.Close()

        ' When the taxon's valid code differs from its own id, the file is scanned a second time
        ' for the valid taxon's block, and that block's referential ID replaces the one found
        ' first.
        If Not validCdnom = id Then

            bs = New StreamReader(appUserFolder & "VertAllTaxo.txt", Encoding.UTF8)

            While bs.Peek > -1

                id = bs.ReadLine()

                namnum = bs.ReadLine()                            'namnum
                namnum = bs.ReadLine()                            'espèce_CDNOM
                refespCDNOM = bs.ReadLine()           'referesp_CDNOM

                For b = 1 To 3
                    webStr = bs.ReadLine()
                Next b

                ref = bs.ReadLine()                             'nomReferentiel_ID      
                namnum = bs.ReadLine() 'nomDOCU
                namnum = bs.ReadLine() 'typeDOCU_ID
                cdnom = bs.ReadLine() 'dvpCDNOM / ValidCDNOM
                url = bs.ReadLine() 'primaryWEBPage

                If id = validCdnom Then

                    currentRefespCdnom = ref

                    Exit While
                End If

            End While

            bs.Close()

        End If

        ' refespCDNOM comes from the last block read. That is the matching block when a match was
        ' found; otherwise it is the file's last block.
        GetWebDocs(currentRefespCdnom, validCdnom, refespCDNOM, image, dochtm)

        'C'est sale mais ça me fait rire et pour l'instant ça marche
        If image Is Nothing Then
            'Comme ça évite même de gérer une erreur
            PicTaxo.Image = ImageResource("AucuneImage")
        Else
            PicTaxo.Image = image
        End If

    End Sub

    Private Sub PicTaxo_MouseDown(sender As Object, e As MouseEventArgs)

        Dim sFilepath As String = appUserFolder + "tempWebDocspage.htm"
        TimWebDocs.Enabled = True
        ' This sleep blocks the UI thread, so the timer cannot tick during it.
        Threading.Thread.Sleep(500)
        ' The old page is always deleted. When dochtm is empty, no file is left, and the release
        ' does nothing.
        If File.Exists(sFilepath) Then File.Delete(sFilepath)

        'Recreating file with new HTML when clicked on pic
        If Not dochtm = "" Then
            Dim sw As New StreamWriter(sFilepath, False, Encoding.UTF8)

            sw.Write(dochtm)

            sw.Close()
        End If

    End Sub

    Private Sub TimWebDocs_Tick(sender As Object, e As EventArgs)
        'OK cette méthode ne déclenche rien, c'est juste un moyen d'attendre avant d'ouvrir le formulaire !
        PicTaxo.Visible = False
        Threading.Thread.Sleep(250)
        PicTaxo.Visible = True
        TimWebDocs.Enabled = False

    End Sub


    Private Sub PicTaxo_MouseUp(sender As Object, e As MouseEventArgs)
        Dim sFilePath As String = appUserFolder + "tempWebDocspage.htm"

        ' If the timer has not ticked by release, the page opens in the main window panel. A press
        ' held past the tick opens the file with its default program instead.
        If TimWebDocs.Enabled Then
            If File.Exists(sFilePath) Then

                fMDI.CboWebDocs.Width = 400
                fMDI.CboWebDocs.Text = "Autres sources de documentation"

                ' The panel sits right of the taxon form and fills the rest of the main window.
                ' With a main window height of 800, it is 800 - 86 - 42 + 36 = 708 high, and the
                ' browser below the 24-pixel strip is 684.
                fMDI.FraWebDocs.Left = fTAXO.Width + 4
                fMDI.FraWebDocs.Top = 42
                Dim wDif As Integer = 25
                Dim hDif As Integer = 86

                fMDI.FraWebDocs.Width = fMDI.Width - wDif - fMDI.FraWebDocs.Left
                fMDI.FraWebDocs.Height = fMDI.Height - hDif - fMDI.FraWebDocs.Top + 36

                fMDI.CmdWebDocs.Left = fMDI.FraWebDocs.Width - 40
                fMDI.CmdWebDocs.BringToFront()

                fMDI.WebDocs.Width = fMDI.FraWebDocs.Width
                fMDI.WebDocs.Height = fMDI.FraWebDocs.Height - 24
                fMDI.WebDocs.Left = 0
                fMDI.WebDocs.Top = 24
                Engine.Default.Options.AllowProprietaryMediaFormats()

                ' A dochtm starting with http is loaded directly; any other content is shown from
                ' the temporary file.
                If dochtm Like "http*" Then
                    fMDI.WebDocs.WebView.LoadUrl(dochtm)
                Else
                    fMDI.WebDocs.WebView.LoadUrl(appUserFolder + "tempWebDocspage.htm")
                End If

                fMDI.FraWebDocs.Visible = True
            End If

        Else
            If File.Exists(sFilePath) Then
                Diagnostics.Process.Start(appUserFolder + "tempWebDocspage.htm", "width=400")

            End If

        End If

        ' The timer is stopped on both paths, so the next press starts clean.
        TimWebDocs.Enabled = False

    End Sub


End Class
