' Switches a data-entry form between browsing, record creation and record editing, and guards
' closing while an entry is in progress. Each Prepare routine takes the tAllDesc rows whose D_FORM
' equals the form's table radical. It finds each row's control in the panel by D_CONTROL, then
' sets its state and colour from D_UPDATE, D_PROCESS and fields stored in the control's tag.
' PrepareForInitialize also builds the FROM and WHERE text used to extract records, so that the
' user's rows marked in SYS_MARQ are included. PrepareForAddNew and PrepareForEdit set theFlag to
' ADDNEW or EDIT as their last step, and ModuleCloseCancelled reads that flag and puts it back to
' READY.
Imports System.Data
Imports System.Web
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports C1.Win.C1List


Partial Module ModLib

#Region "IHM"
    ''' <summary>
    ''' Puts the form in read-only view mode and sets its tooltips and message line. It returns
    ''' sfrom and swhere: the extract clause is combined with the base WHERE, and a SYS_MARQ join is
    ''' added when the current user has marks. theFlag is not read. An exception is caught and
    ''' shown, and the ByRef outputs keep whatever was assigned before it.
    ''' </summary>
    Public Sub PrepareForInitialize(ByRef theForm As Form, ByVal theFra0 As Panel, ByVal theStt As C1.Win.C1SuperTooltip.C1SuperTooltip,
                                ByVal theFlag As String, _
                                   ByRef thewhereList As String, ByRef theCriterList As String,
                                   ByRef sfromClause As String, ByRef swhereClause As String, ByRef sextractClause As String,
                                   ByRef sfrom As String, ByRef swhere As String)
        Dim nBoxes As Integer,
            strModelDefi As String, strObjectType As String, strObjectDef As String, strObjectDefPlu As String

        Try
            strObjectType = ""

            Dim tForm As String    'sert à identifier le formulaire donc sa table
            Dim aBox As Control
            Dim myField As String, myDefi As String
            Dim FraPad As Control, PicPrep As Control, boxCtrl As Control

            ' tForm is the key for the labels below, and it is also reused as the M_TAB value and
            ' alias suffix in the mark SQL.
            tForm = TableRadical(theForm.Name)

            '=========================== LIBELLES GENERIQUES ==========================
            FraPad = theForm.Controls("FraPad")
            ' Next stays disabled while browsing; PrepareForAddNew and PrepareForEdit enable it
            ' again.
            FraPad.Controls("CmdNext").Enabled = False
            theForm.Controls("FraView").Enabled = True

            PicPrep = theForm.Controls("PicPrep")
            ' In view mode LblPrep gets fixed unscaled coordinates, while the add and edit
            ' routines position it through RScaled.
            PicPrep.Controls("LblPrep").Left = 301
            PicPrep.Controls("LblPrep").Top = 10

            PicPrep.Visible = False
            theForm.Controls("FraView").Visible = True
            If theForm.Controls("FraEdit") IsNot Nothing Then theForm.Controls("FraEdit").Visible = False

            ' These are the defaults for a radical with no case below; strObjectType then stays
            ' empty, so the CboCateg tooltip reads just "Choisir ".
            strObjectDef = "un"
            strObjectDefPlu = "de"

            Select Case tForm

                Case "OBSE", "COBS"
                    strObjectType = "un groupe taxonomique"
                    strObjectDef = "d'une observation"
                    strObjectDefPlu = "d'observations"

                Case "RELV"
                    strObjectType = "une catégorie de relevé"
                    strObjectDef = "d'un relevé"
                    strObjectDefPlu = "de relevés"

                Case "SITE"
                    strObjectType = "une catégorie de site"
                    strObjectDef = "d'un site"
                    strObjectDefPlu = "de sites"

                Case "SRCE"
                    strObjectType = "une catégorie de source"
                    strObjectDef = "d'une source"
                    strObjectDefPlu = "de sources"

                Case "TAXO"
                    strObjectType = "un groupe taxonomique"
                    strObjectDef = "d'un taxon"
                    strObjectDefPlu = "de taxons"

                Case "HABI"
                    strObjectType = "une catégorie d'habitat/syntaxon"
                    strObjectDef = "d'un habitat/syntaxon"
                    strObjectDefPlu = "d'habitats/syntaxons"

                Case "CHOI"
                    strObjectType = "une liste de choix / pseudo-champs"
                    strObjectDef = "d'un choix"
                    strObjectDefPlu = "de choix / pseudo-champs"
            End Select

            ' Each tooltip is built from the wording chosen above. For SITE, the extract tooltip
            ' becomes "...extraire un ensemble de sites...".
            theStt.SetToolTip(theForm.Controls("CboCateg"), "Choisir " & strObjectType & " - constitue en fait un pré-extrait")
            theStt.SetToolTip(theForm.Controls("DboName"), "Sélection rapide " & strObjectDef & " dans la catégorie choisie,<br>avec autocomplétion")
            theStt.SetToolTip(theForm.Controls("CboExtract"), "Sélection d'options pour extraire un ensemble " & strObjectDefPlu & "<br>répondant à certains critères")

            theStt.SetToolTip(theForm.Controls("PicCount"), "Outil de navigation dans l'extrait")
            theStt.SetToolTip(theForm.Controls("TxtMsg"), "Messages et avertissements")

            ''=========================== NBR ENR MARQUES ========================

            Dim msgWhereList As String = thewhereList
            ' A criteria list that matches the saved-query pattern replaces the WHERE description,
            ' and any other criteria list is appended to it. In Like, "?" matches any single
            ' character in that position.
            If theCriterList <> "" Then
                If theCriterList Like "Requ?te enregistr*" Then
                    msgWhereList = theCriterList
                Else
                    msgWhereList = msgWhereList & theCriterList
                End If
            End If

            ' Single quotes are doubled so that the user id can be placed inside the quoted SQL
            ' literals below.
            Dim safeUserID As String = Replace(myUserID, "'", "''")

            ' TAXO marks are counted in dbMarq across three M_TAB kinds, while every other table
            ' counts only its own radical in dbMain. Val gives 0 for an empty or non-numeric
            ' result, which skips all mark handling.
            If tForm = "TAXO" Then
                Dim strModel As String = ActionScalar(dbMarq, "SELECT COUNT(*) FROM SYS_MARQ ",
                   "M_USR = '" & safeUserID & "'  AND M_TAB IN ('TAXO','TAXO_ID','CD_NOM')", True)
                nBoxes = Val(strModel)
            Else
                Dim strModel As String = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_MARQ ",
                    "M_USR = '" & safeUserID & "' AND M_TAB = '" & tForm & "' ", True)
                nBoxes = Val(strModel)
            End If

            ''================================ TABLE ALLDESC ===========================================

            Dim aTable As New DataTable

            If nBoxes > 0 Then

                If tForm = "TAXO" Then
                    ' For TAXO, the M_TAB of the first SYS_MARQ row for this user decides which
                    ' taxon column the mark join uses further down.
                    ActionMakeDataTable(dbMarq, aTable, "M_TAB", "SYS_MARQ ",
                                                       "M_USR = '" & safeUserID & "' ", "", 0, False, True)
                    strModelDefi = SnN(aTable.Rows(0)("M_TAB"))

                End If
                Dim IsAre As String
                ' The count chooses singular or plural wording; for example, nBoxes = 3 on TAXO
                ' gives "3 taxons marqués inclus".
                If nBoxes = 1 Then
                    If tForm = "TAXO" Then
                        IsAre = "taxon marqué"
                    Else
                        IsAre = "élément marqué"
                    End If

                Else
                    If tForm = "TAXO" Then
                        IsAre = "taxons marqués"
                    Else
                        IsAre = "éléments marqués"
                    End If
                End If

                msgWhereList = msgWhereList & "<br>" & nBoxes & " " & IsAre & " inclus - pour effacer les marques, fermer le module ou utiliser le bouton ... "
            End If

            ' The <br> separators used while building the message are turned into line breaks for
            ' the text box.
            ShowTxtMsg(theForm, Replace(msgWhereList, "<br>", vbCrLf), False, False)

            Dim allData As DataView
            ' Only this form's description rows are taken, sorted by control name.
            allData = New DataView(tAllDesc, "D_FORM = '" & TableRadical(theForm.Name) & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            For i As Integer = 0 To allData.Count - 1
                ' Looking up by name gives Nothing when the panel has no control with that
                ' D_CONTROL, so those rows are skipped.
                aBox = theFra0.Controls.Item(allData.Item(i)("D_CONTROL"))

                If aBox IsNot Nothing Then
                    ' Tag field 6 set to "X" keeps a feature hidden, and field 11 must be "YES" to
                    ' show it; controls named in listOfSpecialBoxes are left alone. Tag field 10
                    ' set to "X" keeps a control disabled.
                    If IsAmong(aBox.Name, listOfSpecialBoxes) = False Then
                        '-- rendre visible les "features" - sauf si traitées spécialement
                        If TagGet(aBox, 6) <> "X" And TagGet(aBox, 11) = "YES" Then aBox.Visible = True
                    End If
                    '-- rendre actifs les "données" - sauf si traitées spécialement
                    If TagGet(aBox, 10) <> "X" Then aBox.Enabled = True
                    aBox.BackColor = Color.White

                    ' Text boxes are enabled but made read-only, so values can be selected and
                    ' scrolled but not typed over while browsing.
                    If TypeOf (aBox) Is TextBox Then
                        Dim theTxtBox As New TextBox
                        theTxtBox = aBox
                        theTxtBox.ReadOnly = True
                    End If

                End If
                myField = Trim0000(SnN(allData.Item(i)("D_DEFI")))
            Next

            sfrom = sfromClause
            ' The caller's extract clause is merged into the base WHERE before any mark condition
            ' is ORed onto it.
            swhere = PlusClause(swhereClause, sextractClause)

            ' The join is added only when the alias is not already in sfrom. For SITE it looks for
            ' "MSITE.M", so calling this routine again on the same clauses does not stack a second
            ' join.
            If nBoxes > 0 And InStr(sfrom, "M" & tForm & ".M") = 0 Then
                Dim strFrom As String = sfrom
                ' A from clause with a space is already a join expression. It is grouped so the
                ' next LEFT JOIN chains onto it: "A LEFT JOIN B ON ..." becomes "(A LEFT JOIN B ON
                ' ...)". A single table name such as "OBVEVIO_SITE" is used as is.
                If InStr(sfrom, " ") > 0 Then
                    ' Wrapping the existing join in parentheses lets the new LEFT JOIN chain onto
                    ' it as a single left operand.
                    strFrom = "(" & sfrom & ")"
                End If
                If tForm = "COBS" Then 'le cas est moins simple car pas de "COBS_ID" dans OBVEVIO_COBS - pas le temps de plus d'élegance
                    ' COBS marks are matched on the pair of base id and id, since the row is
                    ' identified by both columns.
                    sfrom = strFrom & " LEFT JOIN SYS_MARQ AS MCOBS ON OBVEVIO_COBS.COBS_BASEID = MCOBS.M_BID AND OBVEVIO_COBS.COBS_ID = MCOBS.M_ID "
                    swhere = OrClause(swhere, "MCOBS.M_USR = '" & safeUserID & "' AND MCOBS.M_TAB = '" & tForm & "' ")
                ElseIf tForm = "TAXO" Then
                    ' TAXO and TAXO_ID marks join on TAXO_ID, and CD_NOM marks join on
                    ' TAXO_MNHN_ID. Any other mark kind leaves sfrom and swhere unchanged.
                    If strModelDefi = "TAXO" OrElse strModelDefi = "TAXO_ID" Then
                        sfrom = strFrom & " LEFT JOIN SYS_MARQ AS MTAXO ON OBVEVIO_TAXO.TAXO_ID = MTAXO.M_ID "
                        swhere = OrClause(swhere, "MTAXO.M_USR = '" & safeUserID & "' AND MTAXO.M_TAB = '" & strModelDefi & "'  ")
                    ElseIf strModelDefi = "CD_NOM" Then
                        sfrom = strFrom & " LEFT JOIN SYS_MARQ AS MTAXO ON OBVEVIO_TAXO.TAXO_MNHN_ID = MTAXO.M_ID "
                        swhere = OrClause(swhere, "MTAXO.M_USR = '" & safeUserID & "' AND MTAXO.M_TAB = '" & strModelDefi & "'  ")
                    End If
                Else
                    ' For SITE this adds "LEFT JOIN SYS_MARQ AS MSITE ON OBVEVIO_SITE.SITE_ID =
                    ' MSITE.M_ID" and ORs "MSITE.M_USR = '<user>' AND MSITE.M_TAB = 'SITE'". A row
                    ' then passes either by the criteria or by being marked, and the LEFT JOIN
                    ' keeps unmarked rows available to the criteria branch.
                    sfrom = strFrom & " LEFT JOIN SYS_MARQ AS M" & tForm & " ON OBVEVIO_" & tForm & "." & tForm & "_ID = M" & tForm & ".M_ID "
                    swhere = OrClause(swhere, "M" & tForm & ".M_USR = '" & safeUserID & "' AND M" & tForm & ".M_TAB = '" & tForm & "' ")
                End If
            End If


            '-- On rend blanc le fond des box de liste "user defined" et "THES"

            For Each boxCtrl In theFra0.Controls
                ' User-defined lists are whitened by name prefix, whether or not they have a
                ' tAllDesc row.
                If boxCtrl.Name Like "CboLD*" Then boxCtrl.BackColor = Color.White
                If boxCtrl.Name Like "TxiLD*" Then boxCtrl.BackColor = Color.White
            Next

        Catch e As Exception
            ' Errors are reported to the user rather than raised, so the caller continues with the
            ' outputs in whatever state they reached.
            exMsg = ErrExplain("ModLib PrepareForInitialize", e.Message, e.StackTrace, "")
            If gDebugmode = True Then exMsg = exMsg & ControlChars.NewLine & "DETAILS - " & e.StackTrace
            MsgBox("Erreur dans PrepareForInitialize : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Puts the form in creation mode by showing the scaled PicPrep overlay and FraEdit, then
    ''' loading each updatable control with its default value. OKRepeatAll keeps the values already
    ''' in the controls, and OKAllBlank empties editable fields unless OKRepeatAll is set. theFlag
    ''' becomes ADDNEW only when no exception occurred.
    ''' </summary>
    Public Sub PrepareForAddNew(ByRef theForm As Form, ByVal theFra0 As Panel, ByRef theFlag As String,
                                ByRef OKAllBlank As Boolean, ByRef OKRepeatAll As Boolean, Optional ByRef theScaleF As Single = 1)
        Dim i As Integer, ii As Integer, ij As Integer, strType As String = "", aFrame() As String, aBox() As Control
        Dim LeftO As Integer, TopO As Integer, LeftP As Integer, LiMin As Integer, LiMax As Integer, LigneM As Integer, Ecartementh As Integer,
            WidthO As Integer, HypeWidth As Integer

        'oBox est une sorte de variable intermédiaire - utile sans être indispensable car sert à clarifier la syntaxe de définition des variables

        Try
            '=========================== LIBELLES GENERIQUES ==========================
            Dim FraPad As Control, PicPrep As Control, PicSave As Control, boxCtrl As Control, checkedBox As Control, alsoCtrl As Control

            FraPad = theForm.Controls("FraPad")
            FraPad.Controls("CmdNext").Enabled = True
            FraPad.Controls("CmdAddNew").Enabled = False
            FraPad.Controls("CmdEdit").Enabled = False

            PicPrep = theForm.Controls("PicPrep")
            PicPrep.Visible = True
            PicPrep.BringToFront()
            With PicPrep
                .Controls("LblPrep").Visible = False
                ' Positions are given at scale 1 and passed through RScaled with theScaleF, which
                ' defaults to 1.
                .Left = RScaled(theScaleF, 6)
                .Top = RScaled(theScaleF, 25)
                .Width = RScaled(theScaleF, 656)
                If theForm.Name = "FrmDOCU" Then .Width = RScaled(theScaleF, 500)
                .Height = RScaled(theScaleF, 49)
                .Controls("LblPrep").Text = "Préparation d'une création ..."
                .Controls("LblPrep").Left = RScaled(theScaleF, 240)
            End With

            theForm.Controls("FraView").Visible = False
            ' FraEdit is required here; a form without it raises into the Catch, and theFlag is
            ' left unchanged.
            theForm.Controls("FraEdit").Visible = True

            theForm.Controls("TxtMsg").Text = "Création d'un enregistrement: saisir (champs jaunes) ou sélectionner (listes orange), puis cliquer sur Suite..."

            '=================================== APPEL TABLE ALLDESC ===========================================

            Dim allData As DataView
            allData = New DataView(tAllDesc, "D_FORM = '" & TableRadical(theForm.Name) & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            Dim nbStart As String, myDefi As String, myCtrl As Control, oBox As Control

            For i = 0 To allData.Count - 1
                oBox = theFra0.Controls.Item(allData.Item(i)("D_CONTROL"))
                If oBox IsNot Nothing Then
                    Select Case True

                        ' LD list boxes are skipped in this loop, because their defaults come from
                        ' ChoiParams in the loop after it.
                        Case oBox.Name Like "CboLD*" Or oBox.Name Like "TxiLD*"
                            ' Listes user et THES : traitées plus bas

                        Case Else

                            'Création ou modification 
                            '==================================
                            '-- Instruction conditionnelle pour différencier champs saisis & list

                            nbStart = UCase(SnN(allData.Item(i)("D_UPDATE")))
                            ' Tag field 3 holds the default value: "$REP" keeps the current value,
                            ' "$B" means blank, and any other text is copied into the control.
                            myDefi = TagGet(oBox, 3)
                            Dim myProc As String = SnN(allData.Item(i)("D_PROCESS"))

                            ' Pour un EditorCtrl, myCtrl n'est plus myCtrl mais le control correspondant dans theFra0
                            If TypeName(oBox) = "EditorCtrl" Then oBox = theFra0.Controls(oBox.Name)
                            ' Mise à jour 09/02/2016
                            ' Traitement à part pour les control TextBox ou les ComboBox
                            If TypeOf (oBox) Is TextBox Then
                                Dim theTxtBox As New TextBox
                                theTxtBox = oBox

                                ' A D_UPDATE of "X" marks a field that can be entered on creation.
                                ' For example, with OKRepeatAll False, a default of "$B" gives "",
                                ' "ABC" gives "ABC", and "$REP" keeps the displayed value.
                                If nbStart = "X" Then

                                    If myDefi = "$REP" Or OKRepeatAll = True Then
                                        ' On ne fait rien, l'information reste là où elle est
                                    Else
                                        If myDefi = "$B" Then myDefi = ""
                                        oBox.Text = myDefi
                                    End If
                                    ' This runs after the default is applied, so OKAllBlank also
                                    ' clears defaults unless values are being repeated.
                                    If OKAllBlank = True And OKRepeatAll = False Then theTxtBox.Text = ""    ' Champs incrémentés...

                                    theTxtBox.ReadOnly = False
                                    theTxtBox.BackColor = niceYellow
                                    If theTxtBox.Enabled = False Then theTxtBox.BackColor = disabledYellow
                                Else                                  'Données grisées
                                    ' Non-updatable text boxes only become read-only; their colour
                                    ' changes only when they are also disabled.
                                    theTxtBox.ReadOnly = True
                                    If theTxtBox.Enabled = False Then theTxtBox.BackColor = disabledColor
                                End If

                                ' The ID, replication fields and creation/modification date and
                                ' user fields are always emptied, even under OKRepeatAll, so a new
                                ' record never takes them from the record shown before.
                                If IsAmong(oBox.Name, "TxtID,TxtReplOrig,TxtReplDatH") Or IsAmong(myProc, "CDAT,DDAT,CUSR,DUSR") Then oBox.Text = ""
                            End If

                            If TypeOf (oBox) Is ComboBox Then
                                Dim theCboBox As New ComboBox
                                theCboBox = oBox
                                With theCboBox
                                    'On cas spécial pour ne pas garder le defaut pour les codes
                                    If Not (theForm.Name = "FrmOBSE" And IsAmong(theCboBox.Name, "CboTaxo§CboSite§CboHabi") _
                                            Or theForm.Name = "FrmSITE" And theCboBox.Name = "CboHabi") Then

                                        ' Mise à jour 09/02/2016
                                        ' Traitement des CboBox - Formateur de texte pour différence entre CboLoc0 et CboLocN
                                        If nbStart = "X" Then

                                            If myDefi = "$REP" Or OKRepeatAll = True Then
                                                ' On ne fait rien, l'information reste dans cell Link
                                            Else
                                                If myDefi = "$B" Then myDefi = ""
                                                oBox.Text = myDefi    ' BLANK pas de défaut
                                            End If

                                            .BackColor = niceOrange
                                            If .Enabled = False Then .BackColor = disabledOrange
                                            If OKAllBlank = True And OKRepeatAll = False Then .Text = ""
                                        Else
                                            ' Non-updatable combos are disabled, and they are
                                            ' emptied unless OKRepeatAll keeps the previous value.
                                            .Enabled = False
                                            If OKRepeatAll = False Then .Text = ""    ' on laisse la valeur précédente 
                                        End If
                                    End If
                                End With
                            End If

                    End Select
                End If

            Next
            ' Gestion des listes user ET THES
            For Each boxCtrl In theFra0.Controls
                ' Couleurs de saisie des box lists
                If boxCtrl.Name Like "CboLD*" Or boxCtrl.Name Like "TxiLD*" Then
                    ' The list index is the text after the five-character prefix; for example,
                    ' "CboLD3" gives "3", so iList is 3 and ChoiParams(3) is read. A non-numeric
                    ' suffix gives 0.
                    Dim iList As Integer = Val(Mid(boxCtrl.Name, 6, Len(boxCtrl.Name) - 5))
                    ' The list parameters are '#'-separated. An exact "REPET" token keeps the
                    ' current value; otherwise the "#DEFAUT=" value is used, or blank when there
                    ' is none.
                    Dim bList() As String = Split(ChoiParams(iList), "#")
                    If Array.IndexOf(bList, "REPET") > -1 Or OKRepeatAll = True Then
                        ' Do Nothing
                    Else
                        Dim indicList As String = LDParameter("#DEFAUT=", ChoiParams(iList))
                        If indicList <> "" Then
                            boxCtrl.Text = indicList
                        Else
                            boxCtrl.Text = ""
                        End If
                    End If

                    ' This also clears list values after their defaults, as for the other fields.
                    If OKAllBlank = True And OKRepeatAll = False Then boxCtrl.Text = ""

                    If boxCtrl.Name Like "CboLD*" Then boxCtrl.BackColor = niceOrange
                    If boxCtrl.Name Like "TxiLD*" Then
                        Dim theTxtBox As New TextBox
                        theTxtBox = boxCtrl
                        theTxtBox.ReadOnly = False
                        boxCtrl.BackColor = niceYellow
                    End If
                End If
            Next

            '-- La préparation est réalisée, affichage négatoscope
            PicPrep.Controls("LblPrep").Visible = True

            ' The flag is set only after the whole preparation, so ModuleCloseCancelled prompts
            ' only for a form that has been fully switched into creation.
            theFlag = "ADDNEW"

        Catch e As Exception
            exMsg = ErrExplain("ModLib PrepareForAddNew", e.Message, e.StackTrace, "")
            If gDebugmode = True Then exMsg = exMsg & ControlChars.NewLine & "DETAILS - " & e.StackTrace
            MsgBox("Erreur dans PrepareForAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Fermeture d'un module (FormClosing) : refusée tant que quitIsAllowed est faux ; en création ou
    ''' modification (theFlag EDIT ou ADDNEW), l'utilisateur doit confirmer l'abandon de sa saisie, et
    ''' theFlag repasse alors à READY. Rend True quand la fermeture est annulée.
    ''' </summary>
    Public Function ModuleCloseCancelled(ByRef theFlag As String) As Boolean
        ' quitIsAllowed is checked before the flag, so a refused close never asks about unsaved
        ' input. Any flag other than EDIT or ADDNEW lets the close go ahead without asking.
        ModuleCloseCancelled = False
        If Not quitIsAllowed Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            ModuleCloseCancelled = True
            Exit Function
        End If
        If theFlag = "EDIT" Or theFlag = "ADDNEW" Then
            ' Non est le bouton par défaut : Entrée garde la saisie
            If MessageBox.Show("Attention: fermer ce module maintenant va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. Voulez-vous réellement renoncer à votre saisie?",
                               "AVERTISSEMENT", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                ' On confirmation the flag is reset and MouseBack is called before the close is
                ' allowed to go on.
                theFlag = "READY"
                MouseBack()
                ModuleCloseCancelled = False
            Else
                ModuleCloseCancelled = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Puts the form in modification mode. The same overlay is used as for creation, but no
    ''' defaults are loaded, so the displayed record's values stay. It only switches which controls
    ''' can be entered and colours them, then sets theFlag to EDIT when no exception occurred.
    ''' </summary>
    Public Sub PrepareForEdit(ByRef theForm As Form, ByVal theFra0 As Panel, ByRef theFlag As String, Optional ByRef theScaleF As Single = 1)

        Dim i As Integer, tForm As String, sbCtrl As String, sbText As String
        Dim FraPad As Control, PicPrep As Control, boxCtrl As Control
        Dim LeftP As Integer, WidthO As Integer, HypeWidth As Integer
        Dim nbStart As String
        Dim allData As DataView
        Dim myField As String, myDefi As String, thisControl As Control, oBox As Control


        Try

            FraPad = theForm.Controls("FraPad")
            FraPad.Controls("CmdNext").Enabled = True
            FraPad.Controls("CmdAddNew").Enabled = False
            FraPad.Controls("CmdEdit").Enabled = False

            PicPrep = theForm.Controls("PicPrep")
            PicPrep.Visible = True
            PicPrep.BringToFront()
            With PicPrep
                .Controls("LblPrep").Visible = False
                .Left = RScaled(theScaleF, 6)
                .Top = RScaled(theScaleF, 25)
                .Width = RScaled(theScaleF, 656)
                If theForm.Name = "FrmDOCU" Then .Width = RScaled(theScaleF, 500)
                .Height = RScaled(theScaleF, 49)
                .Controls("LblPrep").Text = "Préparation d'une modification..."
                .Controls("LblPrep").Left = RScaled(theScaleF, 240)
            End With

            theForm.Controls("FraView").Visible = False
            theForm.Controls("FraEdit").Visible = True

            theForm.Controls("TxtMsg").Text = "Modification d'un enregistrement: saisir (champs jaunes) ou sélectionner (listes orange), puis cliquer sur Suite..."

            allData = New DataView(tAllDesc, "D_FORM = '" & TableRadical(theForm.Name) & "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            For i = 0 To allData.Count - 1
                thisControl = theFra0.Controls.Item(allData.Item(i)("D_CONTROL"))
                If thisControl IsNot Nothing Then
                    nbStart = UCase(SnN(allData.Item(i)("D_UPDATE")))
                    myField = SnN(allData.Item(i)("D_PROCESS"))

                    oBox = thisControl

                    If TypeOf (oBox) Is TextBox Then
                        Dim theTxtBox As New TextBox
                        theTxtBox = oBox
                        ' In edit mode, text boxes that are not "X" are disabled rather than only
                        ' made read-only.
                        If nbStart = "X" Then
                            theTxtBox.ReadOnly = False
                            theTxtBox.Enabled = True
                            theTxtBox.BackColor = niceYellow
                        Else
                            theTxtBox.Enabled = False        '-- si c'est grisé alors c'est inactif
                        End If
                        ' Only the modification date and user are emptied; the creation date and
                        ' user keep the record's values.
                        If IsAmong(myField, "DDAT,DUSR") Then thisControl.Text = ""
                    End If

                    If TypeOf (oBox) Is ComboBox Then
                        Dim theCboBox As New ComboBox
                        theCboBox = oBox
                        With theCboBox
                            ' Any non-empty D_UPDATE enables a combo here, while creation mode
                            ' requires exactly "X".
                            If nbStart <> "" Then
                                .Enabled = True
                                .BackColor = niceOrange
                            Else
                                .Enabled = False
                            End If
                        End With
                    End If

                End If
            Next

            '-- Couleurs de saisie des box de liste "user defined"
            For Each boxCtrl In theFra0.Controls
                ' LD lists are only recoloured, so their values and read-only state stay as they
                ' were.
                If boxCtrl.Name Like "TxiLD*" Then boxCtrl.BackColor = niceYellow
                If boxCtrl.Name Like "CboLD*" Then boxCtrl.BackColor = niceOrange
            Next

            '-- La préparation est réalisée, affichage négatoscope
            PicPrep.Controls("LblPrep").Visible = True

            ' The EDIT flag makes ModuleCloseCancelled ask before any close from this point.
            theFlag = "EDIT"

        Catch e As Exception
            exMsg = ErrExplain("ModLib PrepareForEdit", e.Message, e.StackTrace, "")
            If gDebugmode = True Then exMsg = exMsg & ControlChars.NewLine & "DETAILS - " & e.StackTrace
            MsgBox("Erreur dans PrepareForEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

#End Region


End Module
