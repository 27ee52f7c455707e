Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Valide l'action en cours selon flag : EXTRACT lance l'extrait, ADDNEW crée la source,
    ''' EDIT enregistre la source affichée. OBSERVATIONS, s'il est ouvert, recharge ses sources.
    ''' </summary>
    Private Sub CmdNextClick()
        Try
            Dim selID As Integer
            Dim localCriterlist As String
            Dim L2 As String
            Dim L3 As String
            Dim errstring As String
            Dim rc As Boolean
            Dim pid As String
            Dim msg As String = ""

            Select Case flag
                Case "EXTRACT"
                    gInternalCommand = TziCommand.Text
                    localCriterlist = ""
                    rc = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, localCriterlist)
                    wCriteria = whereList & criterlist

                    L2 = CboExtract.Text
                    L3 = LastBracketPair(L2)
                    If Mid(L3, 1, 1) = "[" Then MsgBox("OPTION NON ENCORE ACTIVÉE - mise en service prévue ultérieurement." & vbCrLf & "Pour accélérer cette mise en service, s'adresser au support ...", MsgBoxStyle.Information, "INFO") : Exit Sub
                    If L3 = "DERN" Then orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"

                    Initialize()

                Case "ADDNEW", "EDIT"
                    MDIMsg("", "")
                    If CheckForBadTeam() <> "" Then Exit Sub
                    If Not CheckForMandatory(Me, Fra0) Then Exit Sub

                    ' L'organisme ne vaut que pour une source individuelle choisie dans la liste.
                    If CboType.SelectedIndex <> 0 Or Trim(DbuOrga.Text) = "" Then selectedOrgaID = 0
                    L2 = "SRCE_ORGA_ID"
                    localCriterlist = selectedOrgaID.ToString

                    If flag = "ADDNEW" Then
                        ' pid part à "-1" et revient avec l'identifiant de la nouvelle source.
                        pid = "-1"
                        pubGuid = System.Guid.NewGuid.ToString
                        errstring = ExecuteUpdates(Me, Fra0, flag, "SRCE_ID", pid, L2, localCriterlist, msg)
                        If errstring <> "" Then MsgBox("Erreur création : " & errstring, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                        addedID = CInt(Val(pid))
                        errstring = StoreCompNom(addedID)
                        If errstring <> "" Then MsgBox("Erreur création : " & errstring, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                        ' currentID est posé avant Initialize pour que la nouvelle source soit resélectionnée.
                        currentID = addedID
                        DBHasChanged()
                        Initialize()
                        ShowTxtMsg(Me, "Nouvelle source créée avec l'identifiant " & addedID & "...", False, False)
                        TxtID.Text = addedID.ToString
                    Else
                        selID = CInt(dvName.Item(currentRix).Item("SRCE_ID"))
                        errstring = ExecuteUpdates(Me, Fra0, flag, "SRCE_ID", selID.ToString, L2, localCriterlist, msg)
                        If errstring = "" Then errstring = StoreCompNom(selID)
                        If errstring <> "" Then MsgBox("Erreur modification : " & errstring, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                        DBHasChanged()
                        Initialize()
                        ShowTxtMsg(Me, "Source modifiée...", False, False)
                    End If

                    'Signaler ce changement à FrmOBSE s'il existe...
                    If fOBSE IsNot Nothing Then
                        fOBSE.Init_tSrce()
                        fOBSE.ObsvInitialize()
                        fOBSE.DetmInitialize()
                    End If
            End Select

            If fTTMP IsNot Nothing And gTTMPRad = tabRad Then CmdTtempClick()

        Catch ex As Exception
            exMsg = ErrExplain("FrmSRCE CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Identifiant(s) et nom composés de la source enregistrée, sous la forme des sources 998/999 :
    ''' une source individuelle a son propre identifiant et son nom suivi du prénom ; une équipe ou
    ''' une référence a les identifiants de ses membres (TxiCompID, "1000 998") et leurs noms joints
    ''' par " & ".
    ''' </summary>
    Private Function StoreCompNom(sID As Integer) As String
        Dim sCompID As String = sID.ToString
        Dim sCompNom As String = Trim(Trim(TxiNom.Text) & " " & Trim(TxiPrenom.Text))
        If CboType.SelectedIndex <> 0 Then
            sCompID = Trim(TxiCompID.Text) : sCompNom = ""
            Dim dvSrce As New DataView(tAllSrce, "", "SRCE_ID", DataViewRowState.CurrentRows)
            For Each sTok As String In Split(sCompID, " ")
                Dim i As Integer = dvSrce.Find(Val(sTok))
                If i > -1 Then sCompNom = sCompNom & " & " & SnN(dvSrce(i)("SRCE_COMPNOM_C"))
            Next
            sCompNom = Mid(sCompNom, 4)
        End If
        Return ActionNonQueryP(dbMain, "UPDATE OBVEVIO_SRCE SET SRCE_COMPID = ?, SRCE_COMPNOM_C = ? WHERE SRCE_ID = ?", sCompID, Mid(sCompNom, 1, 255), sID)
    End Function

    ''' <summary>
    ''' Passe en modification de la source affichée, avec son organisme présélectionné.
    ''' </summary>
    Private Sub CmdEditClick()
        Dim iType As Integer

        Try
            MouseWait()
            blockedEvent = True
            LblBaseId.Visible = False

            selectedOrgaID = currentOrgaID
            selectedOrgaName = currentOrgaName
            DbuOrga.EditorBackColor = niceOrange
            DbuOrga.Visible = True
            TxtOrga.Visible = False

            PrepareForEdit(Me, Fra0, flag, scaleF)
            flag = "EDIT"

            OrgaInitialize()
            DbuOrga.Text = currentOrgaName

            ' Repasser par -1 relance CboType_Changed, qui active les champs du type affiché.
            iType = CboType.SelectedIndex
            blockedEvent = False
            CboType.SelectedIndex = -1
            CboType.SelectedIndex = iType

            MouseBack()
        Catch ex As System.Exception
            exMsg = ErrExplain("FrmSRCE CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
