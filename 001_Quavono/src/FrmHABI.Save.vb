Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Nouvel habitat / syntaxon : fiche vierge, enregistrée par la flèche verte (CmdNext).
    ''' </summary>
    Private Sub CmdAddNewClick()
        MouseWait()
        PicDocu.Visible = False
        If fDOCU IsNot Nothing Then fDOCU.Close()
        PrepareForAddNew(Me, Fra0, flag, False, False, scaleF)
        flag = "ADDNEW"
        MouseBack()
    End Sub

    ''' <summary>
    ''' Modification de l'habitat / syntaxon affiché, enregistrée par la flèche verte (CmdNext).
    ''' </summary>
    Private Sub CmdEditClick()
        MouseWait()
        PrepareForEdit(Me, Fra0, flag, scaleF)
        flag = "EDIT"
        MouseBack()
    End Sub

    ''' <summary>
    ''' Enregistre la fiche créée ou modifiée (flag ADDNEW ou EDIT), recharge le référentiel des
    ''' habitats en mémoire puis le module sur la fiche enregistrée.
    ''' </summary>
    Private Sub CmdNextSave()
        Dim sKey, sSQL, sRet, sCateg As String
        MDIMsg("", "")
        If CheckForMandatory(Me, Fra0) = False Then Exit Sub
        sSQL = ""
        ' Classification : celle choisie dans CboCateg pour une création, inchangée en modification
        sCateg = currentCategID.ToString
        If flag = "ADDNEW" Then
            sCateg = selectedCategID.ToString
            ' Les habitats créés dans la base prennent leurs identifiants au-delà de 3000000
            ' (habitats mixtes, que CmdDeleteHM peut supprimer)
            sKey = ActionScalar(dbMain, "SELECT MAX(HABI_ID) FROM OBVEVIO_HABI", "HABI_ID > 3000000", True)
            sKey = Format(Math.Max(Val(sKey) + 1, 3000001), "")
        Else
            sKey = currentID.ToString
        End If
        sRet = ExecuteUpdates(Me, Fra0, flag, "HABI_ID", sKey, "HABI_CATEG_CHOI_ID", sCateg, sSQL)
        If sRet <> "" Then
            MsgBox("Erreur enregistrement : " & sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        currentID = CInt(Val(sKey))
        currentName = ActionScalarP(dbMain, "SELECT " & nameField & " FROM OBVEVIO_HABI WHERE HABI_ID = ?", currentID)
        sRet = ActionRestoreDataTable("HABI", "HABI_ID,HABI_CODE,HABI_NOM,HABI_CATEG_CHOI_ID,HABI_PARENT_ID,HABI_SYNONYM_ID,HABI_RAN_CHOI_ID,HABI_VALI_CHOI_ID,HABI_LMOD_DATH")
        dvIDHabi = dAllHabi
        If flag = "ADDNEW" Then
            sRet = "Nouvel habitat créé avec l'identifiant " & currentID.ToString & "..."
        Else
            sRet = "Habitat modifié..."
        End If
        Initialize()
        ShowTxtMsg(Me, sRet, False, False)
    End Sub

End Class
