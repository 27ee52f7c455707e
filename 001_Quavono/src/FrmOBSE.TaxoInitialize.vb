Imports ConversApi3.ConversApi
Imports ConversApi3.MimeDecodeEncode

Imports System.Text.UnicodeEncoding
Imports System.IO
Imports System.Math

Imports MySql.Data.MySqlClient
Imports C1.Win.C1List
Imports Ionic.Zip
Imports System.Drawing.Imaging
Imports System.Security.Cryptography

Imports EO.WebBrowser
Imports EO.WebBrowser.DOM
Imports EO.WebEngine


Imports Renci.SshNet
Imports Renci.SshNet.Sftp


Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form


#Region "Declaraions"

    ' ***************************************************************
    '     Module de gestion des observations / stations
    ' ***************************************************************

#Region "Code de compatibilité"

#End Region

#Region "Variables relevés"


    '   Concernant le combo de saisie du nom des taxons - nom du champ de DbuTaxo par lequel on fait l'autocomplétion ou le filtrage

    '   Nom du superprotocole courant

    '   Rang de position du taxon sélectionné dans dvTaxo

#End Region

#End Region


    Public Sub TaxoInitialize()
        '   renvoie la valeur écran en fonction de la résolution de saisie et de la valeur de l'échelle
        Dim ReScale = Function(isc As Integer) CInt(isc * scaleF)

        ' Names containing "(douteu" or "(doublon" and rows with TAXO_VALI_CHOI_ID = 105 are
        ' kept out of every list unless a branch clears this clause.
        Dim delTaxoClause = "NOT (TAXO_LATIN_C LIKE '%(douteu%' OR TAXO_LATIN_C LIKE '%(doublon%' OR TAXO_VALI_CHOI_ID = 105)"

        ' blockedEvent stays True while the data source and columns change, and is cleared
        ' only after HoldFields; an exception before that leaves it True.
        blockedEvent = True

        ModLib.TestRecord("TaxoInitialize")

        Dim fwhere As String
        Dim wselSQLTList0 As String
        Dim fetch As String
        Dim makeResult As String

        Dim ltaxoid As String

        Dim i, sntaxoi, j, k, l As Integer
        Dim ntaxo, formul As String
        Dim nnTaxoMode As Boolean
        Dim alrobs As Boolean
        Dim selqrtaxo As String

        '   Parce que ça se perd quand il y a un ChangeTaxoCateg et que sPcole n'est pas reglé avant dans la séquence d'initialisation

        fetch = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_CATEG_CHOI_ID,TAXO_RAN_CHOI_ID,TAXO_VALI_CHOI_ID,TAXO_SYNONYM_ID,TAXO_MNHN_ID,TAXO_TEMP1,TAXO_TEMP2"

        ' The survey name is stored with a three-character "ZZZ" prefix, so Mid from position
        ' 4 recovers the list entry, e.g. "ZZZForest" gives "Forest"; it is restored before
        ' SelectedIndex is read so the list points at the current survey.
        sPcole = currentSPcole
        If sPcole <> "" Then CboTList.Text = Mid(sPcole, 4, Len(sPcole) - 3)

        ' The list index picks the source: -1 or 0 is the full reference list, 1 the local
        ' taxa, 2 and above a survey protocol entry.
        sntaxoi = CboTList.SelectedIndex
        wselSQLTList0 = sntaxoi.ToString()
        '   La nomenclature des taxons est-elle réduite (à l'abbreviation naticale/du monde + 3 ou 2 characters de I'epithete de genre + 3 chiffres)
        k = Val(gNNTaxo)
        ' The short-code mode only applies to the Latin field; a vernacular search always uses
        ' plain autocompletion.
        nnTaxoMode = ChkNetN.Checked And taxoField = "TAXO_LATIN_C"

        '   Le réferentiel doit etre filtré sur les taxons déjà observés
        alrobs = ChkAlreadyObs.Checked And sntaxoi >= 2
        ' The already-observed checkbox only matters for survey protocol lists, and alrobs is
        ' already False below index 2.
        ChkAlreadyObs.Visible = False
        If sntaxoi >= 2 Then ChkAlreadyObs.Visible = True

        ntaxo = DbuTaxo.Text

        DbuTaxo.EditorBackColor = niceOrange

        ' A text starting with a space and holding "*" switches to a wildcard search on the
        ' search field, whatever list is chosen, except in extraction mode.
        If Trim(ntaxo) <> "" And Mid(ntaxo, 1, 1) = " " And InStr(ntaxo, "*") > 0 And flag <> "EXTRACT" Then
            sntaxoi = -999
            wselSQLTList0 = "-999"
            ' "$$$" can never equal a built key, since built keys begin with the list index
            ' digits, so the next normal call always reloads.
            vselSQLTList0 = "$$$"

            DbuTaxo.EditorBackColor = Color.Aqua
        End If

        Select Case sntaxoi

            '   remis a cause de la perte de la syntaxe précédente !!! En relisant ca me semble débile "Select case ..." plutot que juste "If ..."

            Case -999

                selqrtaxo = delTaxoClause
                ' In extraction mode a wildcard search without a category keeps every row;
                ' choosing a category puts the exclusion clause back with the category filter.
                If flag = "EXTRACT" Then selqrtaxo = ""

                fwhere = ModLib.FullLikeClause(DbuTaxo.Text, taxoField)

                If CboTaxo.Text <> allCategories And Not CboTaxo.Text = "" Then selqrtaxo = delTaxoClause & " AND TAXO_CATEG_CHOI_ID = " & ChoiID("TAXO", CboTaxo.Text)
                selqrtaxo = ModLib.PlusClause(selqrtaxo, fwhere)

                ntaxo = "TAXO_LATIN_C,TAXO_ID"
                ' For vernacular names, rows sharing a name are ordered by validity, then by
                ' rank descending.
                If taxoField = "TAXO_VERNACUL" Then ntaxo = "TAXO_VERNACUL,TAXO_VALI_CHOI_ID,TAXO_RAN_CHOI_ID DESC"

                If CboTList.Text = "Taxons locaux" Then
                    ' Local taxa are filtered in memory, while the reference table is queried
                    ' with the clause and then shown unfiltered, since the query already
                    ' applied it.
                    dvTaxo = New DataView(tTaxoLoc, selqrtaxo, ntaxo, DataViewRowState.CurrentRows)     '  Vue tTaxolLoc
                Else
                    makeResult = ModLib.ActionMakeDataTable("JETMDBTAXO", tTaxo, fetch, "RNF_TAXO", selqrtaxo, "TAXO_ID", 0, False, True)
                    dvTaxo = New DataView(tTaxo, "", ntaxo, DataViewRowState.CurrentRows)
                End If

            Case -1, 0

                Dim sfilter As String
                Dim categ As String
                Dim valiname As String
                Dim categid As Integer

                ' sfilter starts at "0", so when no category line matches, the query below
                ' asks for TAXO_ID = 0.
                sfilter = 0
                selqrtaxo = delTaxoClause

                categ = CStr(CboTaxo.Text)

                ModLib.MDIMsg(ntaxo, "")

                If categ <> allCategories And categ <> "" Then selqrtaxo = delTaxoClause & " AND TAXO_CATEG_CHOI_ID = " & ChoiID("TAXO", categ)

                '           Si le mode d'extraction et que la catégorie est "tout" ou Plantae
                '           et que c'est la première requete (c'est plus sur laisser tomber...)
                If flag = "EXTRACT" And (categ = allCategories Or categ = "Plantes (Plantae)") And vselSQLTList0 = "$$$" Then
                    '               Recherche de la valeur système du champ de saisie "catégorie de taxons"
                    categid = ChoiID("TAXO", categ)
                    valiname = categid.ToString()
                    '               Plantae==251
                    If valiname = "251" Then
                        sfilter = "100000"
                    Else
                        ' gNTaxoCateg holds one line per category, lines separated by "<br>"
                        ' and words by spaces: first word the category id, third word the
                        ' TAXO_ID to use; a third word of "0" keeps the default.
                        ntaxo = Replace(gNTaxoCateg, "<br>", vbCrLf)

                        Using reader As New StringReader(ntaxo)

                            '       Sinon on boucle dans la chaine pour trouver le blind de la valeur :
                            '       boucle sur le nombre de choix
                            Do While reader.Peek > -1
                                formul = reader.ReadLine
                                Dim Words() As String
                                Words = Split(formul, " ")

                                ' A line whose first word matches must have at least three
                                ' words, or Words(2) fails.
                                If Words(0) = valiname Then
                                    If Words(2) <> "0" Then sfilter = Words(2)
                                    Exit Do
                                End If
                            Loop

                        End Using

                    End If

                    ' The first extraction load is limited to the single TAXO_ID found above.
                    selqrtaxo = delTaxoClause & " AND TAXO_ID = " & sfilter
                End If

                '   Comme il s'agit d'un lookUp, le select peut être réduit à fetch/tTaxo

                If wselSQLTList0 & selqrtaxo & taxoField <> vselSQLTList0 Then
                    ModLib.MDIMsg("... attendre ... Chargement de la sélection référentiel pour '" & categ & "'", "")
                    ' The reference table is queried again only when the cached key differs.
                    makeResult = ModLib.ActionMakeDataTable("JETMDBTAXO", tTaxo, fetch, "RNF_TAXO", selqrtaxo, "TAXO_ID", 0, False, True)

                    If Not nnTaxoMode Then
                        ntaxo = "TAXO_LATIN_C,TAXO_ID"
                        If taxoField = "TAXO_VERNACUL" Then ntaxo = "TAXO_VERNACUL,TAXO_VALI_CHOI_ID,TAXO_RAN_CHOI_ID DESC"
                        dvTaxo = New DataView(tTaxo, "", ntaxo, DataViewRowState.CurrentRows)
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion à partir du référentiel limité éventuellement à la catégorie (liste à gauche)")

                    Else
                        ' tTaxo must not already hold an NN column here, or Columns.Add fails.
                        tTaxo.Columns.Add("NN")

                        k = Val(gNNTaxo)

                        ' The padding width matches k so single-word names give codes of the
                        ' same length as two-word names.
                        If k = 2 Then
                            ltaxoid = "  "
                        Else
                            ltaxoid = "   "
                        End If

                        For i = 0 To tTaxo.Rows.Count - 1
                            ntaxo = ModLib.SnN(tTaxo.Rows((i))("TAXO_LATIN_C"))

                            formul = ltaxoid
                            l = InStr(ntaxo, " ")

                            If l > 0 Then formul = Mid(ntaxo, l + 1, k)

                            ' With k = 2, "Quercus robur" and TAXO_VALI_CHOI_ID 1 give "Qu" &
                            ' "ro" & "001" = "Quro001"; "Quercus" alone gives "Qu" & "  " &
                            ' "001". Values above 999 give more than three digits.
                            tTaxo.Rows((i))("NN") = Mid(ntaxo, 1, k) & formul & Format(ModLib.LnN(tTaxo.Rows((i))("TAXO_VALI_CHOI_ID")), "000")
                        Next

                        ' Sorting on NN lets typed codes autocomplete; TAXO_ID orders rows
                        ' sharing a code.
                        dvTaxo = New DataView(tTaxo, "", "NN,TAXO_ID", DataViewRowState.CurrentRows)
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir du référentiel en tapant les " & gNNTaxo & " premières lettres du premier terme (genre etc.)<br>suivies des " & gNNTaxo & " premières lettres du terme suivant (choix entre 2 et 3 - voir Outils / Préférences)")

                    End If

                End If
                ' vselSQLTList0 is the key of the last load, made of list index, filter clause
                ' and search field, e.g. "0" & clause & "TAXO_LATIN_C"; the next call reloads
                ' only when this key changes.
                vselSQLTList0 = wselSQLTList0 & selqrtaxo & taxoField
                ModLib.MDIMsg("", "")

            Case 1

                selqrtaxo = delTaxoClause

                If CboTaxo.Text <> allCategories And Not CboTaxo.Text = "" Then selqrtaxo = delTaxoClause & " AND TAXO_CATEG_CHOI_ID = " & ChoiID("TAXO", CboTaxo.Text)

                If wselSQLTList0 & selqrtaxo & taxoField <> vselSQLTList0 Then
                    If Not nnTaxoMode Then
                        ntaxo = "TAXO_LATIN_C,TAXO_ID"
                        If taxoField = "TAXO_VERNACUL" Then ntaxo = "TAXO_VERNACUL,TAXO_VALI_CHOI_ID,TAXO_RAN_CHOI_ID DESC"
                        ' Local taxa are filtered in memory from tTaxoLoc; the code mode below
                        ' needs tTaxoLoc to already hold an NN column, as none is added here.
                        dvTaxo = New DataView(tTaxoLoc, selqrtaxo, ntaxo, DataViewRowState.CurrentRows)     '  Vue tTaxolLoc
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion à partir des taxons locaux, c'est à dire ceux déjà observés plus ceux listés<br>dans un fichier à part (voir Outils / Préférences)<br>limités éventuellement à la catégorie")

                    Else
                        dvTaxo = New DataView(tTaxoLoc, selqrtaxo, "NN,TAXO_ID", DataViewRowState.CurrentRows)     '  Vue tTaxolLoc
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir des taxons locaux en tapant les " & gNNTaxo & " premières lettres du premier terme (genre etc.)<br>suivies des " & gNNTaxo & " premières lettres du terme suivant (choix entre 2 et 3 - voir Outils / Préférences)")

                    End If
                End If
                vselSQLTList0 = wselSQLTList0 & selqrtaxo & taxoField
            Case Else

                '   sauvegarde du nom de piece de collection

                '   nom de la pcole

#Region "Variables relevés"

                Dim filterc, filterp, tableselcmd, prozero, proliste As String

                Dim taxoidcsv As String
                Dim listaxopcole As New DataTable

#End Region

                ' sPcole keeps the chosen protocol name with the "ZZZ" prefix that
                ' TaxoInitialize strips at its start.
                sPcole = "ZZZ" & CboTList.Items(CboTList.SelectedIndex)

                ' Quotes in the protocol name are doubled to stay inside the SQL string
                ' literal.
                filterc = "PCOL_FORMUL ='" & Replace(CStr(CboTList.Items(CboTList.SelectedIndex)), "'", "''") & "' AND PCOL_TAXO_LATIN_C = 'TAXO'"

                ' With no protocol row flagged 'TAXO', taxa are joined straight to the
                ' protocol rows by taxon id.
                ntaxo = ModLib.ActionScalar(dbMain, "SELECT COUNT(*) FROM RNF_PCOL", filterc, True)

                If ntaxo = "0" Then

                    '   Si jamais il y avait un pb de "sPcole" vide avec juste le forme dans la pcole, ça passe quand meme

                    tableselcmd = gTaxoe & "RNF_TAXO LEFT JOIN RNF_PCOL ON RNF_TAXO.TAXO_ID = RNF_PCOL.PCOL_TAXO_ID"
                    filterp = "PCOL_FORMUL ='" & Replace(CStr(CboTList.Items(CboTList.SelectedIndex)), "'", "''") & "'"

                    proliste = ""
                    prozero = ""

                Else

                    '   Si la piece de collection comporte un seul taxon par rapport au choix
                    '   renvoyer le taxon_id de ce taxon

                    '   sinon requeter la table rnf_taxo inner join la table pcole par taxon_id

                    taxoidcsv = ModLib.ActionMakeDataTable(dbMain, listaxopcole, "PCOL_TAXO_ID", "RNF_PCOL", filterc, "", 0, False, True)

                    ' The lists and the category filter are built only when the load returns
                    ' an empty string.
                    If taxoidcsv = "" Then
                        Dim idpcol As String
                        Dim nbsel As Integer
                        idpcol = ""
                        taxoidcsv = ""

                        nbsel = listaxopcole.Rows.Count

                        ' One protocol row gives an equality filter, several give an IN list;
                        ' these ids are compared with TAXO_CATEG_CHOI_ID.
                        If nbsel = 1 Then
                            idpcol = ModLib.SnN(listaxopcole.Rows((0))("PCOL_TAXO_ID"))
                        Else

                            For j = 0 To nbsel - 1
                                taxoidcsv += ModLib.SnN(listaxopcole.Rows((j))("PCOL_TAXO_ID")) & ","
                            Next

                            taxoidcsv = ModLib.LastCharOff(taxoidcsv)
                        End If

                        If alrobs Then
                            ' Joining on observations repeats a taxon once per observation,
                            ' hence DISTINCT.
                            tableselcmd = gTaxoe & "RNF_TAXO INNER JOIN RNF_OBSE ON RNF_TAXO.TAXO_ID = RNF_OBSE.OBSE_TAXO_ID"
                            prozero = ""
                            proliste = "DISTINCT "
                        Else

                            tableselcmd = gTaxoe & "RNF_TAXO "
                            prozero = ""
                            proliste = ""
                        End If

                        If idpcol <> "" Then
                            filterp = "TAXO_CATEG_CHOI_ID = " & idpcol
                        Else

                            filterp = "TAXO_CATEG_CHOI_ID IN (" & taxoidcsv & ")"
                            ' A list equal to "-1" drops the category filter and takes every
                            ' taxon.
                            If taxoidcsv = "-1" Then filterp = ""
                        End If

                    End If

                End If


                Dim kk As String
                ntaxo = ""
                kk = "MIN"

                ntaxo = ModLib.ColSeqLists(kk, "TAXO", "", "", "") & ",TAXO_TEMP2"

                ' The protocol table is sorted on the current search field.
                makeResult = ModLib.ActionMakeDataTable(dbMain, tTaxoPcole, proliste & ntaxo, tableselcmd, filterp, prozero & taxoField, 0, False, True)

                '   Une ligne vite fait pour provoquer le rappel des lignes sur ChangeTaxoCateg()
                CboTaxo.SelectedIndex = -1 : CboTaxo.SelectedIndex = 0

                selqrtaxo = delTaxoClause
                If flag = "EXTRACT" Then selqrtaxo = ""

                If CboTaxo.Text <> allCategories And Not CboTaxo.Text = "" Then selqrtaxo = delTaxoClause & " AND TAXO_CATEG_CHOI_ID = " & ChoiID("TAXO", CboTaxo.Text)

                If wselSQLTList0 & selqrtaxo & taxoField <> vselSQLTList0 Or sntaxoi = -1 Then

                    If Not nnTaxoMode Then
                        ' The protocol view is sorted on the search field, then on TAXO_ID.
                        dvTaxo = New DataView(tTaxoPcole, selqrtaxo, taxoField & ",TAXO_ID", DataViewRowState.CurrentRows)     '  Vue tTaxoPcole
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Autocomplétion à partir des taxons du superprotocole limités éventuellement à la catégorie (liste à gauche)")

                    Else
                        ' tTaxoPcole must not already hold an NN column here, or Columns.Add
                        ' fails.
                        tTaxoPcole.Columns.Add("NN")

                        k = Val(gNNTaxo)

                        If k = 2 Then
                            ltaxoid = "  "
                        Else
                            ltaxoid = "   "
                        End If

                        For i = 0 To tTaxoPcole.Rows.Count - 1
                            '   Récupération de la valeur du nom du taxon
                            ntaxo = ModLib.SnN(tTaxoPcole.Rows((i))("TAXO_LATIN_C"))
                            '   Récupération de l'abbrév du 2ème mot de la valeur du nomde taxon
                            formul = ltaxoid
                            l = InStr(ntaxo, " ")

                            '   wNNTaxo vaut 2 dans la majeure partie des cas mais il y a des 3-lettres ...
                            If l > 0 Then formul = Mid(ntaxo, l + 1, k)

                            '   Ajout du code complet dans la table temp
                            tTaxoPcole.Rows((i))("NN") = Mid(ntaxo, 1, k) & formul & Format(ModLib.LnN(tTaxoPcole.Rows((i))("TAXO_VALI_CHOI_ID")), "000")
                        Next

                        dvTaxo = New DataView(tTaxoPcole, selqrtaxo, "NN,TAXO_ID", DataViewRowState.CurrentRows)     '  Vue tTaxoPcole
                        Stt.SetToolTip(CboTList, "<b>MODE DE SELECTION</b> - Sélection à partir des taxons du superprotocole en tapant les " & gNNTaxo & " premières lettres du premier terme (genre etc.)<br>suivies des " & gNNTaxo & " premières lettres du terme suivant (choix entre 2 et 3 - voir Outils / Préférences)")

                    End If

                End If
                vselSQLTList0 = wselSQLTList0 & selqrtaxo & taxoField

        End Select

#Region "Loading des combos"

        DbuTaxo.RowDivider.Style = LineStyleEnum.Single
        ' The display columns below come from the bound view, so DataSource must be set first.
        DbuTaxo.DataSource = dvTaxo

        TestRecord("Source DbuTaxo - " & dvTaxo.Count)

        With Me.DbuTaxo
            .Visible = True
            .ValueMember = "TAXO_ID"

            '   pour initialiser le nom du support physique, il faut d'abord lire le nom du taxon renseigné sur l'obse
            ntaxo = "TAXO_LATIN_C"
            If taxoField = "TAXO_VERNACUL" Then ntaxo = "TAXO_VERNACUL"
            '   Initialiser l'étiquette de la zone de saisi du taxon
            If flag = "ADDNEW" Or flag = "EDIT" Then
                LblLatin.Text = "N.latin"
                If taxoField = "TAXO_VERNACUL" Then LblLatin.Text = "N.vernacul."
            End If

            .DisplayMember = ntaxo
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            ' A design width is scaled to the screen, e.g. 700 with scaleF 0.8 gives 560.
            .DropDownWidth = ReScale(700)

        End With

        Dim clg As C1.Win.C1List.C1DisplayColumnCollection = DbuTaxo.Splits(0).DisplayColumns

        For Each dc As C1.Win.C1List.C1DisplayColumn In clg

            ' Names in the list are separated by "§"; only the Latin and vernacular columns
            ' stay visible.
            If Not (IsAmong(dc.Name, "TAXO_LATIN_C§TAXO_VERNACUL")) Then
                dc.Visible = False
            Else
                dc.Visible = True
                dc.AllowSizing = False
                dc.Style.HorizontalAlignment = AlignHorzEnum.Near
                dc.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next


        ' Every source view must hold both TAXO_LATIN_C and TAXO_VERNACUL, or these lookups
        ' fail.
        clg("TAXO_LATIN_C").Width = ReScale(350)
        clg("TAXO_LATIN_C").DataColumn.FooterText = "NOM LATIN COMPLET"
        clg("TAXO_VERNACUL").Width = ReScale(350)
        clg("TAXO_VERNACUL").DataColumn.FooterText = "NOM VERNACULAIRE"

        ' The column used for searching gets the darker shade.
        clg(taxoField).Style.BackColor = Color.FromArgb(255, 205, 174)

        ' HoldFields keeps the column layout set above when the grid is rebound.
        DbuTaxo.HoldFields()
        blockedEvent = False

#End Region

        i = 0

#Region "Sélection par défaut dans la dropdown"

        ' The row of selectedTaxoID is selected, else the first row; an empty view leaves the
        ' selection as it was and still stores 0 as the position.
        If Not dvTaxo Is Nothing Then

            If dvTaxo.Count > 0 Then


                For ii As Integer = 0 To dvTaxo.Count - 1
                    If LnN(dvTaxo(ii)("TAXO_ID")) = selectedTaxoID Then
                        i = ii
                        Exit For
                    End If
                Next

                DbuTaxo.SelectedIndex = i
            End If
        Else
            ' With no view at all the combo is cleared.
            DbuTaxo.SelectedIndex = -1
            DbuTaxo.Text = ""
        End If

        '   Curseur sablier en cas d'ouverture sur saisie ou edition sinoncurseur reinitialisé normal

        '   gestion du rang de position du taxon en cours

        selectedTaxoRix = i

        ModLib.MouseBack()
        ModLib.TestRecord("TaxoInitEnd")

#End Region

    End Sub

    Public Sub RelvInitialize()
        '   renvoie la valeur écran en fonction de la résolution de saisie et de la valeur de l'échelle
        Dim ReScale = Function(isc As Integer) CInt(isc * scaleF)

        Dim fwhere As String

        '   Declaration
        Dim formul, filtre As String
        Dim i As Integer

        '   Initialisation
        DbuRelv.AutoCompletion = True

        '   Construction du select

        filtre = ""

        formul = DbuRelv.Text

        DbuRelv.EditorBackColor = niceOrange

        ' A name starting with a space switches to a LIKE search on RELV_NOM, shown by the
        ' aqua background.
        If Trim(formul) <> "" And Mid(formul, 1, 1) = " " Then
            fwhere = ModLib.FullLikeClause(formul, "RELV_NOM")

            filtre = fwhere

            DbuRelv.EditorBackColor = Color.Aqua
        End If


        ' tRelv must be loaded beforehand; an empty filter shows every survey, sorted by name
        ' then id.
        dvRelv = New DataView(tRelv, filtre, "RELV_NOM,RELV_ID", DataViewRowState.CurrentRows)

        '   Chargement



        DbuRelv.RowDivider.Style = LineStyleEnum.Single
        DbuRelv.DataSource = dvRelv

        With Me.DbuRelv
            .Visible = True
            .ValueMember = "RELV_ID"
            .DisplayMember = "RELV_NOM"
            .ColumnHeaders = False
            .ColumnFooters = True
            .FooterStyle.HorizontalAlignment = AlignHorzEnum.Center
            .FooterStyle.ForeColor = Color.White
            .FooterStyle.BackColor = Color.FromArgb(41, 190, 82)
            .FetchRowStyles = True
            .DropDownWidth = ReScale(350)
            If filtre = "" Then .EditorBackColor = niceOrange
        End With

        Dim clg As C1.Win.C1List.C1DisplayColumnCollection = DbuRelv.Splits(0).DisplayColumns

        For Each dc As C1.Win.C1List.C1DisplayColumn In clg

            ' The trailing "§" closes the list of visible names, which here holds only
            ' RELV_NOM.
            If Not (IsAmong(dc.Name, "RELV_NOM§")) Then
                dc.Visible = False
            Else
                dc.Visible = True
                dc.AllowSizing = False
                dc.Style.HorizontalAlignment = AlignHorzEnum.Near
                dc.Style.BackColor = Color.FromArgb(255, 239, 193)
            End If
        Next

        clg("RELV_NOM").Width = ReScale(350)
        clg("RELV_NOM").DataColumn.FooterText = "NOM DU RELEVE"

        clg("RELV_NOM").Style.BackColor = Color.FromArgb(255, 205, 174)

        DbuRelv.HoldFields()

        i = 0

        '   Sélection par défaut dans la dropdown

        If Not dvRelv Is Nothing Then

            If dvRelv.Count > 0 Then


                For ii As Integer = 0 To dvRelv.Count - 1
                    If LnN(dvRelv(ii)("RELV_ID")) = selectedRelvID Then
                        i = ii
                        Exit For
                    End If
                Next

                ' The row of selectedRelvID is selected, else the first row.
                DbuRelv.SelectedIndex = i
            Else
                ' An empty view clears the selection and the text.
                DbuRelv.SelectedIndex = -1
                DbuRelv.Text = ""
            End If
        End If

        ' The stored position is 0 when the survey is not found or the view is empty.
        selectedRelvRix = i

        '   Curseur sablier en cas d'ouverture sur saisie ou edition sinoncurseur reinitialisé normal
        ModLib.MouseBack()
    End Sub


End Class
