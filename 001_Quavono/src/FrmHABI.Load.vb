#Region "Imports"
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Imports C1.C1Excel
Imports C1.Win.C1SuperTooltip
#End Region

Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form

    Public WithEvents TziCommand As System.Windows.Forms.TextBox
    Public WithEvents PicCount As System.Windows.Forms.Panel
    Public WithEvents CmdMovPrev As System.Windows.Forms.Button
    Public WithEvents CmdMovNext As System.Windows.Forms.Button
    Public WithEvents CmdMovLast As System.Windows.Forms.Button
    Public WithEvents CmdMovFirst As System.Windows.Forms.Button
    Public WithEvents LblNo As System.Windows.Forms.Label
    Public WithEvents LblCount As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents TxtCode As System.Windows.Forms.TextBox

    Private Sub FrmHABI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Call MouseWait()
            ' This stays True until near the end of load so that combo changes made here do not
            ' run extraction handlers too early.
            blockedEvent = True

            gEventQuidTag = "HABI"
            ' Afficher le NumeroID à une police facile à lire
            Stt.Font = gAppFont9

            ' Zone .....
            With Me.LziCommand
                .Visible = True
                .Text = "Commandes" & vbCrLf & "internes"
                .Top = 25
                .Left = 806
                .Width = 100
                .Height = 40
            End With

            ' TziCommand : 
            With Me.TziCommand
                .Visible = True
                .Top = 25
                .Left = 886 'entspricht label3 
                .Width = 430
                .Height = 100
            End With
            LblPrep.Parent = PicPrep

            '--- conserver l'ancien tabName au cours de ce chargement
            oldTrigger = "X"

            ' Placement de la fenêtre
            Me.Top = TileWPosition(iWPosition)
            ' Left is always twice Top, so tiled windows step diagonally. For example, Top 30
            ' gives Left 60.
            Me.Left = Me.Top * 2

            ' s'assurer que la touche Echap va réagir
            Me.KeyPreview = True

            '--- Nom du fichier XML des Datagrideviews s'il y a en 1 ou plus
            tabRad = ModLib.TableRadical(Me.Name)
            Me.colSeq = ModLib.ColSeqAll(tabRad)

            '--- Definir sur quels champs se base la creation du recordset principal ---
            selectClause = Me.colSeq
            fromClause = "OBVEVIO_HABI"

            '--- Memoriser le dernier ID affiche et son nom ----------------------------
            currentID = Val(FetchParameter(myUserID, tabRad & "LatestID", "1001"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            nameField = FetchParameter(myUserID, tabRad & "LatestNamefield", "HABI_CODE")

            '--- categorie active choisie dans les Justificatifs (lieu, végétation...)
            selectedCategID = Val(FetchParameter(myUserID, tabRad & "LatestCategID", "1000"))
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Tous les habitats / syntaxons (TOUT)")

            '--- mettre le panneau d'intro au premier plan (afin qu'il ne puisse pas être caché par les panneaux plus tard en bas)
            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()

            '--- Creer le dataview dvDesc
            dvDesc = New DataView(tAllDesc, "D_FORM IN ('HABI') ", "D_FIELD", DataViewRowState.CurrentRows)

            ' mettre le panneau de consultation au premier plan
            FraList.Parent = Me

            ' L'arbre des habitats se construit sur le référentiel des habitats chargé par le menu principal.
            dvIDHabi = dAllHabi

            '--- Effacer les marques d'un ancien module s'il y a lieu
            MarqDelete(myUserID, tabRad)

            ' Initialisation de variables pour marquage simultané
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            '=== Ramener les categories d'habitat
            FillWithChoix(CboCateg, tabRad, "")

            '--- remplir la liste de sélection des types d'extraction 
            With Me.CboExtract
                .Items.Add("Tous les habitats / syntaxons (TOUT)")
                .Items.Add("Extraire à l'aide de critères (CRIT)")
                .Items.Add("Extraire uniquement tous les habitats / syntaxons marqués (MARQ)")
                .Items.Add("Extraire par requête enregistrée (REQU)")
                .Items.Add("...ensuite extraire les habitats / syntaxons ayant des liens documentaires (DOCU)")
                .Text = extractSelected
            End With

            ' préparer la sélection de la prochaine requête au besoin
            Call ModLib.XLeftStrips(tabRad, Fra0)

            ' avant de quitter - remodeler le formulaire et préparer pour chargement
            Call ModLib.PrepareForLoad(Me, Fra0)
            Call ModLib.AutoScaleForm(Me, scaleF, 741, 539)

            ' Mettre à jour  pour la catégorie choisie (premier choix "HABI")
            CboCateg.Text = ChoiName(selectedCategID)
            Call SetupClauses()
            CmdEdit.Enabled = False
            CmdAddNew.Enabled = False

            Me.Show()
            CboCateg.Focus()
            ' Indiquer au MDI de ne plus montrer de message (None) et
            ' de griser le menu File (Save)
            Call MDIMsg("", "")
            '-- Sauvegarder le nom de l'utilisateur s'il a changé
            Call ModLib.SaveI("Habi")
            gEventQuidTag = "HABI"
            blockedEvent = False

            Call MouseBack()

        Catch exp As Exception
            exMsg = ErrExplain("FrmHABI HABILoad", exp.Message, exp.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & exp.StackTrace
            MsgBox("Erreur dans HABILoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmHABI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim exMsg As String

        ' A close that quitIsAllowed refuses ends here. In EDIT or ADDNEW mode, the user's answer
        ' below decides the outcome.
        e.Cancel = False

        If quitIsAllowed = False Then
            MessageBox.Show("Le module ne peut pas être fermé à ce stade!", "AVERTISSEMENT", MessageBoxButtons.OK)
            e.Cancel = True
            Exit Sub
        End If

        Select Case flag
            Case "EDIT", "ADDNEW"
                exMsg = "Attention: fermer ce module maintenant va vous faire perdre la saisie effectuée depuis que vous êtes passé en mode création/modification. " &
                    "Voulez-vous réellement renoncer à votre saisie?"
                ' No is the default button, so pressing Enter keeps the unsaved input.
                Select Case MessageBox.Show(exMsg, "AVERTISSEMENT", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
                    Case System.Windows.Forms.DialogResult.Yes
                        flag = "READY"
                        Call MouseBack()
                        e.Cancel = False
                        Exit Sub
                    Case Else
                        e.Cancel = True
                        Exit Sub
                End Select
        End Select
    End Sub

    Private Sub FrmHABI_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            '--- Indiquer que l'on quitte le module
            Call MouseWait()

            '--- Memoriser le dernier ID affiche et son nom ----------------------------
            Call StoreParameter(myUserID, tabRad & "LatestID", Me.currentID, "")
            Call StoreParameter(myUserID, tabRad & "LatestName", Me.currentName, "")
            Call StoreParameter(myUserID, tabRad & "LatestNamefield", nameField, "")
            Call StoreParameter(myUserID, tabRad & "LatestCategID", Me.currentCategID.ToString, "")

            ' The criteria control list is saved only when the clauses were built without error.
            If Not clauseInError Then
                ' accumuler tous les noms de controles relevants pour faire des clauses
                Dim dvDesc As DataView = New DataView(tAllDesc, "D_FORM = '" & tabRad & "' ", "D_CONTROL", DataViewRowState.CurrentRows)
                Dim ctrLeft As String = ""
                For i As Integer = 0 To dvDesc.Count - 1
                    ' Accumuler la liste des noms de controle relevants dans D_Form
                    ctrLeft = ctrLeft & TagGet(Fra0.Controls.Item(dvDesc(i).Item("D_CONTROL")), 7) & foi
                Next
                ' Only one character is removed, so this relies on foi being exactly one
                ' character. For example, "A,B," becomes "A,B".
                If Len(ctrLeft) > 0 Then ctrLeft = Mid(ctrLeft, 1, VB.Len(ctrLeft) - 1) ' enlever la dernière virgule au besoin
                Call StoreParameter(myUserID, tabRad & "CriterList", ctrLeft, "")
            End If

            ' Erlaubter Speicherplatz nun Frei
            wPositionIsFree(iWPosition) = True

            ' If this throws, the steps below are skipped and the error is shown instead.
            tName.Clear()
            tName.Dispose()
            tName = Nothing

            fHABI = Nothing

            ' Indiquer au MDI de ne plus montrer de message (None) et
            ' de griser le menu File (Save)
            Call MDIMsg("", "")
            Call MouseBack()
        Catch exp As Exception
            exMsg = ErrExplain("FrmHABI FormClosed", exp.Message, exp.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & exp.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    '=== rendre les touches de defilement fleche fonctionnelles
    Protected Overloads Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Arrow keys navigate records only in READY mode. In any other mode they reach the
        ' controls as usual.
        If flag = "READY" Then

            Select Case keyData
                ' Returning True consumes the key, so the focused control never receives it.
                Case Keys.Up
                    Call CmdMovPrevClick() : Return True
                Case Keys.Down
                    Call CmdMovNextClick() : Return True
                ' Left and Right jump to the first and last record, not one step.
                Case Keys.Left
                    Call CmdMovFirstClick() : Return True
                Case Keys.Right
                    Call CmdMovLastClick() : Return True
            End Select

        End If
        '--- exécuter l'opération par défaut
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    ''' <summary>
    ''' These keys reach the form even when a child control has focus, because KeyPreview is set to
    ''' True in load.
    ''' </summary>
    Private Sub FrmHABI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(sender As Object, e As EventArgs) Handles CboCateg.SelectedIndexChanged
        ' Pendant le chargement, fixer CboCateg.Text ne lance pas d'extraction (Load appelle SetupClauses)
        If blockedEvent Then Exit Sub
        ' A saved query supplies its own where clause, so changing the category must not rebuild
        ' the clauses while REQU is selected.
        If CboExtract.Text Like "*(REQU)*" Then
            Exit Sub
        End If
        TagSet(CboCateg, 0, "CATEG")
        selectedCategID = ChoiID(tabRad, CboCateg.Text)
        Call SetupClauses()

        blockedEvent = False
        Call MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CboExtract.SelectedIndexChanged
        ' During load blockedEvent is True, so setting CboExtract.Text there does not start an
        ' extraction before the form is ready.
        If blockedEvent Then Exit Sub

        Call MouseWait()
        blockedEvent = True

        flag = "EXTRACT"
        Call SetupClauses()

        blockedEvent = False
        Call MouseBack()
    End Sub

    '=== Fixer les clauses en fonction du choix de catégories
    Private Sub SetupClauses()
        Dim i, j As Integer
        Dim typExtract, myStatus As String
        Dim oneItem As String = ""
        '--- paramètres pour lancer la requête enregistrée
        Dim subX As String = ""
        Dim subNameIN As String = ""
        Dim joinClause As String = ""
        Dim joinList As String = ""
        Dim Y As String = ""
        Dim seqList As String = ""
        Dim sortList As String = ""
        Dim widthList As String = ""
        Dim wListClause As String = ""
        Dim markedList As String = ""

        '=== changer le statut "FLAG"
        flag = "EXTRACT"
        '.........................................................
        whereClause = Me.tabRad & "_CATEG_CHOI_ID <> " & recycleBinID & " AND " & Me.tabRad & "_CATEG_CHOI_ID = " & selectedCategID
        whereList = "Catégorie == " & CboCateg.Text
        ' Sorting by ID after the name field keeps the order fixed among records that share the
        ' same name.
        orderClause = nameField & "," & tabRad & "_ID"

        '--- Déterminer si on a extraction complète ou par critères
        typExtract = CboExtract.Text ' il faut attraper les items dans la dernière paire de crochets
        ' The codes handled below (TOUT, CRIT, MARQ, REQU, DOCU) are the bracketed tags at the end
        ' of the CboExtract item texts. For example, "...(TOUT)" gives "TOUT".
        myStatus = LastBracketPair(typExtract)

        ' By this point whereClause, whereList, orderClause and flag are already rebuilt, so
        ' leaving here still keeps those new values.
        If Mid(myStatus, 1, 1) = "[" Then ' Zone non encore traitée
            MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf &
                    "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO")
            Exit Sub
        End If

        '_______________ traiter les différentes extractions déclarées 
        Select Case myStatus
            Case "TOUT"
                '--- Extraction complete
                criterlist = ""
                extractClause = ""
                Call Initialize()

            Case "CRIT"
                '--- Extraction par criteres
                Call PrepareForExtract(Me, Fra0, flag, scaleF)

            Case "MARQ"
                '--- extraction des tabElem marques
                criterlist = ""
                ' This replaces the category and recycle-bin filter completely, so the category
                ' chosen in CboCateg no longer limits the result.
                whereClause = Me.tabRad & "_CATEG_CHOI_ID = -1 "
                extractClause = ""
                Call Initialize()

            Case "REQU"
                '--- Ouvrir un formulaire pour aller chercher une requete définie
                myStatus = OpenRecordedQuery(Me.tabRad, Y, wListClause, oneItem, subX, subNameIN, joinClause, joinList, seqList, sortList, widthList, markedList)
                If myStatus = "" Then
                    '--- Mettre a jour toutes les zones
                    criterlist = "Requête enregistrée '" & Y & "'" & vbCrLf & VB.Replace(oneItem, "<br>", vbCrLf)
                    whereClause = joinClause
                    extractClause = ""
                    '--- mettre a jour les clauses complexes (elments CSV) heritees de la requete enregistree

                    Call StoreParameter(myUserID, tabRad & "TTMPSeq", seqList, "")
                    Call StoreParameter(myUserID, tabRad & "TTMPSort", sortList, "")
                    Call StoreParameter(myUserID, tabRad & "TTMPWidths", widthList, "")
                    '--- avec les tabElem marqués depuis une requête enregistree
                    If markedList <> "" Then MarqAllFast(myUserID, "HABI", "", markedList)

                    '--- effacer la clause WHERE des anciennes valeurs de Criteres s'il y a lieu
                    For j = 1 To 99
                        yCriter(j) = ""
                    Next
                    '--- si tout est derriere nous, nous avons encore besoin de re-initialiser
                    Call Initialize()
                Else
                    MsgBox(myStatus, MsgBoxStyle.Exclamation, "ERREUR")
                    Exit Sub
                End If

            Case "DOCU"
                '--- Extraction par présence dans la documentation de l'habitat - DOCU par index DDAT_ID (N a N)
                '    (CATEG: Habi - CHOI: Liens de l'habitat avec d'autres taxons - TAB: Habi, TABREF: xxxx)

                If dvName.Count > 0 Then
                    ' Existing marks are cleared first so that afterwards only records with
                    ' document links are marked.
                    MarqDelete(myUserID, tabRad)
                    '--- faire la mise a jour du tabElem des objets marques avec la liste tabElems dans dvName
                    'via la table de liens OBVEVIO_DDAT
                    ' Créer la table filtrant le document via la table Habitats (La Fougère aigle par ex.)
                    Dim Rst1 As New DataTable
                    Dim temptable1 As String = "OBVEVIO_DDAT LEFT JOIN OBVEVIO_HABI ON OBVEVIO_DDAT.DDAT_TAB_ID = OBVEVIO_HABI.HABI_ID"
                    ' The link search is limited by the current where and extract clauses plus the
                    ' HABI link type, so it only covers records the current view would show.
                    Dim tempClause As String = PlusClause(whereClause, extractClause)
                    tempClause = PlusClause(tempClause, "DDAT_TABRAD = 'HABI'")
                    myStatus = ActionMakeDataTable(dbMain, Rst1, "DDAT_TAB_ID", temptable1, tempClause, "", 0, False, True)
                    Dim docID As Integer
                    Dim docList As New StringBuilder()
                    Dim k As Integer = 0
                    Dim comma As String = ""
                    ' The IDs are joined without a leading comma. For example, rows 12 and 15 give
                    ' "12,15", and an ID linked twice appears twice.
                    If Rst1.Rows.Count > 0 Then
                        For n As Integer = 0 To Rst1.Rows.Count - 1
                            docID = Rst1.Rows(n).Item(0)
                            docList.Append(comma & docID.ToString)
                            comma = ","
                            k = k + 1
                        Next
                        '--- marquer toutes les fiches citées
                        Call MarqAllFast(myUserID, "HABI", "", docList.ToString)
                        docList.Clear()
                    Else
                        MsgBox("Aucun lien documentaire n'a été trouvé !", MsgBoxStyle.Information, "PAS DE DOCUMENT")
                    End If

                    '--- remettre la clause where sur lL de la catégorie XXXX si nécessaire
                    criterlist = ""
                    ' Unlike the other branches, this one writes the HABI_ prefix directly instead
                    ' of using tabRad.
                    whereClause = "HABI_CATEG_CHOI_ID = -1 "
                    extractClause = ""
                    Call Initialize()
                End If
            ' Any other code leaves only the clauses set above, with no reload.
            Case Else
        End Select ' choix de type de travail

    End Sub


    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        CmdEditClick()
    End Sub

    Private Sub CmdDeleteHM_Click(sender As Object, e As EventArgs) Handles CmdDeleteHM.Click
        Dim myStatus As String = ""
        ' Only records whose ID is 3000000 or more count as mixed habitats here; any lower ID is
        ' refused before the database is touched.
        If Me.currentID < 3000000 Then
            MsgBox("Il ne s'agit pas d'un habitat mixte !", MsgBoxStyle.Information, "ERREUR")
            Exit Sub
        End If

        ' The delete targets one row by HABI_ID and runs without a confirmation prompt.
        myStatus = actionNonQuery(dbMain, "DELETE FROM OBVEVIO_HABI", "HABI_ID = " & Me.currentID.ToString, True)
        If myStatus = "" Then
            MsgBox("L' habitat mixte a été supprimé", MsgBoxStyle.Information, "INFO")
        Else
            MsgBox("La suppression de l' habitat mixte a échoué !", MsgBoxStyle.Exclamation, "ERREUR")
        End If
    End Sub

    Private Sub CmdNext_Click(sender As Object, e As EventArgs) Handles CmdNext.Click
        Call MouseWait()
        ' Holding blockedEvent makes the CboExtract handler exit early if CmdNextClick changes
        ' that combo.
        blockedEvent = True

        CmdNextClick()

        blockedEvent = False
        Call MouseBack()
    End Sub

End Class
