Partial Public Class FrmCHOI
    Inherits System.Windows.Forms.Form

    Private Sub FrmCHOI_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim tList As DataTable
        Try
            MouseWait()
            ' Les combos remplis ici ne doivent pas lancer d'extraction avant la fin du chargement :
            ' les clauses sont construites une fois, explicitement, plus bas.
            blockedEvent = True

            gEventQuidTag = "CHOI"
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

            ' Placement de la fenêtre
            Top = TileWPosition(iWPosition)
            Left = Top * 2

            ' s'assurer que les touches de fonction vont réagir
            KeyPreview = True

            tabRad = TableRadical(Me.Name)
            colSeq = ColSeqAll(tabRad)
            selectClause = colSeq
            fromClause = "OBVEVIO_CHOI"
            nameField = "CHOI_NOM"

            '--- Memoriser le dernier ID affiche, son nom et la liste choisie
            currentid = Val(FetchParameter(myUserID, tabRad & "LatestID", "0"))
            currentName = FetchParameter(myUserID, tabRad & "LatestName", "")
            selectedCateg = FetchParameter(myUserID, tabRad & "LatestCateg", "¤ Toutes les listes")
            extractSelected = FetchParameter(myUserID, tabRad & "ExtractSelected", "Tous les choix de la liste (TOUT)")

            TagSet(Fra0, 9, Fra0.Height)
            FraHide2.BringToFront()

            dvDesc = New DataView(tAllDesc, "D_FORM IN ('CHOI') ", "D_FIELD", DataViewRowState.CurrentRows)

            ' mettre le panneau de consultation au premier plan
            FraList.Parent = Me

            '--- Effacer les marques d'un ancien module s'il y a lieu
            MarqDelete(myUserID, tabRad)
            iMarking = 0
            iUnMarking = 0
            iMarked = 0

            '=== Les listes : toutes, puis chacune des listes présentes dans les choix
            CboCateg.Items.Clear()
            CboCateg.Items.Add("¤ Toutes les listes")
            tList = New DataView(tAllChoi, "", "CHOI_LIST_ID", DataViewRowState.CurrentRows).ToTable(True, "CHOI_LIST_ID")
            For Each dr As DataRow In tList.Rows
                If SnN(dr("CHOI_LIST_ID")) <> "" Then CboCateg.Items.Add(SnN(dr("CHOI_LIST_ID")))
            Next

            '--- remplir la liste de sélection des types d'extraction
            With CboExtract
                .Items.Add("Tous les choix de la liste (TOUT)")
                .Items.Add("Saisir critères puis extraire (CRIT)")
                .Items.Add("Saisir critères puis dernières mises à jour / créations (DERN)")
                .Items.Add("Extraire directement tous les choix marqués (MARQ)")
                .Text = extractSelected
            End With

            XLeftStrips(tabRad, Fra0)
            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 741, 539)

            CboCateg.Text = selectedCateg
            SetupClauses()

            Me.Show()
            CboCateg.Focus()
            MDIMsg("", "")
            SaveI("Choi")
            gEventQuidTag = "CHOI"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI CHOILoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CHOILoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmCHOI_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        e.Cancel = ModuleCloseCancelled(flag)
    End Sub

    Private Sub FrmCHOI_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MouseWait()

            '--- Memoriser le dernier ID affiche, son nom et la liste choisie
            StoreParameter(myUserID, tabRad & "LatestID", currentid.ToString, "")
            StoreParameter(myUserID, tabRad & "LatestName", currentName, "")
            StoreParameter(myUserID, tabRad & "LatestCateg", selectedCateg, "")

            If Not clauseInError Then
                ' accumuler tous les noms de controles relevants pour faire des clauses
                Dim dvCrit As New DataView(tAllDesc, "D_FORM = '" & tabRad & "' ", "D_CONTROL", DataViewRowState.CurrentRows)
                Dim ctrLeft As String = ""
                For i As Integer = 0 To dvCrit.Count - 1
                    ctrLeft = ctrLeft & TagGet(Fra0.Controls.Item(dvCrit(i).Item("D_CONTROL")), 7) & foi
                Next
                If Len(ctrLeft) > 0 Then ctrLeft = Mid(ctrLeft, 1, Len(ctrLeft) - 1)
                StoreParameter(myUserID, tabRad & "CriterList", ctrLeft, "")
            End If

            ' place libérée pour une autre fenêtre
            wPositionIsFree(iWPosition) = True

            If tName IsNot Nothing Then
                tName.Clear()
                tName.Dispose()
                tName = Nothing
            End If

            fCHOI = Nothing

            MDIMsg("", "")
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmCHOI_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddNewClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        ' La liste est retenue même pendant le chargement ; les clauses y sont construites plus loin.
        TagSet(CboCateg, 0, "CATEG")
        selectedCateg = CboCateg.Text
        If blockedEvent Then Exit Sub

        MouseWait()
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

    '=== Fixer les clauses en fonction de la liste choisie et du type d'extraction
    Private Sub SetupClauses()
        Dim myStatus As String

        flag = "EXTRACT"
        If selectedCateg Like "¤*" Then
            whereClause = ""
            whereList = "Liste == ¤ Toutes les listes"
        Else
            whereClause = "CHOI_LIST_ID = " & SON(selectedCateg, False)
            whereList = "Liste == " & selectedCateg
        End If
        orderClause = nameField & "," & tabRad & "_ID"

        ' Les codes traités (TOUT, CRIT, DERN, MARQ) sont entre les dernières parenthèses du texte
        myStatus = LastBracketPair(CboExtract.Text)
        Select Case myStatus
            Case "TOUT"
                criterlist = ""
                extractClause = ""
                Initialize()
            Case "CRIT", "DERN"
                ' saisie des critères, l'extraction se fait par le bouton Suite (CmdNextClick)
                PrepareForExtract(Me, Fra0, flag, scaleF)
            Case "MARQ"
                criterlist = ""
                whereClause = "CHOI_ID = -1 "
                extractClause = ""
                Initialize()
        End Select
    End Sub

    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub
    Private Sub CmdAddNewClick()
        Try
            MouseWait()
            blockedEvent = True
            ' Le nouveau choix prend la liste de la fiche affichée (CmdNextClick ADDNEW)
            PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        Try
            MouseWait()
            blockedEvent = True
            PrepareForEdit(Me, Fra0, flag, scaleF)
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmCHOI CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNext.Click
        MouseWait()
        ' Les changements de combos faits par CmdNextClick ne relancent pas d'extraction
        blockedEvent = True
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

End Class
