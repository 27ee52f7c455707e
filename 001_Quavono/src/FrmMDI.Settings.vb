Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Module CONFIGURATION (déclenchements, définitions, assistant superprotocole).
    ''' </summary>
    Private Sub TooConf_Click(sender As Object, e As EventArgs) Handles TooConf.Click
        If fCONF Is Nothing Then
            fCONF = New FrmCONF
            fCONF.MdiParent = Me
            fCONF.Show()
        End If
        fCONF.BringToFront()
    End Sub

    ''' <summary>
    ''' Module UTILISATEURS (autorisations).
    ''' </summary>
    Private Sub MnuUser_Click(sender As Object, e As EventArgs) Handles MnuUser.Click
        If fUSER Is Nothing Then
            fUSER = New FrmUSER
            fUSER.MdiParent = Me
            fUSER.Show()
        End If
        fUSER.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre FrmPARA sur le cadre voulu : PREFER (préférences), ADMIN (paramètres de la base) ou
    ''' DASHBOARD (tableau de bord qualité).
    ''' </summary>
    Private Sub OpenPara(sSwitch As String)
        gParamSwitch = sSwitch
        If Not fPARA Is Nothing Then fPARA.Close()
        fPARA = New FrmPARA
        fPARA.MdiParent = Me
        fPARA.Show()
        fPARA.BringToFront()
    End Sub

    Private Sub MnuPrefer_Click(sender As Object, e As EventArgs) Handles MnuPrefer.Click
        OpenPara("PREFER")
    End Sub

    Private Sub MnuSysBase_Click(sender As Object, e As EventArgs) Handles MnuSysBase.Click
        OpenPara("ADMIN")
    End Sub

    Private Sub MnuDashboard_Click(sender As Object, e As EventArgs) Handles MnuDashboard.Click
        OpenPara("DASHBOARD")
    End Sub

    ''' <summary>
    ''' Efface tous les paramètres de l'utilisateur en cours (valeurs par défaut au redémarrage).
    ''' </summary>
    Private Sub MnuParam_Click(sender As Object, e As EventArgs) Handles MnuParam.Click
        If MsgBox("Tous vos paramètres (préférences, dernières fiches, colonnes ...) vont être remis à leur valeur par défaut. Continuer ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "PARAMETRES") <> MsgBoxResult.Yes Then Exit Sub
        ParaReset("P_USER_ID = ?", myUserID)
    End Sub

    ''' <summary>
    ''' Efface les paramètres de tous les utilisateurs (administrateur seulement).
    ''' </summary>
    Private Sub MnuParamAll_Click(sender As Object, e As EventArgs) Handles MnuParamAll.Click
        If myUserID <> "admin" Then
            MsgBox("Opération réservée à l'administrateur", MsgBoxStyle.Information, "NON AUTORISÉ")
            Exit Sub
        End If
        If MsgBox("Les paramètres de TOUS les utilisateurs vont être remis à leur valeur par défaut. Continuer ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "PARAMETRES") <> MsgBoxResult.Yes Then Exit Sub
        ParaReset("")
    End Sub

    ''' <summary>
    ''' Colonnes, largeurs, tri et disposition de la vue en tableau de l'utilisateur remis à défaut.
    ''' </summary>
    Private Sub MnuTtmpCols_Click(sender As Object, e As EventArgs) Handles MnuTtmpCols.Click
        ParaReset("P_USER_ID = ? AND (P_PARAM_ID LIKE '%TTMPSeq' OR P_PARAM_ID LIKE '%TTMPWidths' OR P_PARAM_ID LIKE '%TTMPSort' OR P_PARAM_ID = 'TTMPLayout')", myUserID)
    End Sub

    ''' <summary>
    ''' Ôte de la table des paramètres les lignes d'utilisateurs disparus et les valeurs vides.
    ''' </summary>
    Private Sub MnuRefreshPara_Click(sender As Object, e As EventArgs) Handles MnuRefreshPara.Click
        ParaReset("(P_USER_ID NOT IN (SELECT USER_ID FROM OBVEVIO_USER) AND P_USER_ID <> 'system') OR P_NOM IS NULL OR P_NOM = ''")
    End Sub

    Private Sub ParaReset(sWhere As String, ParamArray theValues() As Object)
        Dim sRes As String
        Dim tPara As New DataTable
        Try
            MouseWait()
            sRes = ActionNonQueryP(dbMain, "DELETE FROM SYS_PARA" & AddWhere(sWhere), theValues)
            ' Relecture du cache lu par FetchParameter2.
            If sRes = "" Then sRes = ActionMakeDataTable(dbMain, tPara, ColSeqAll("PARA"), "SYS_PARA", "", "", 0, False, True)
            If sRes = "" Then dAllPara = New DataView(tPara, "", "P_USER_ID,P_PARAM_ID", DataViewRowState.CurrentRows)
            MouseBack()
            If sRes <> "" Then
                MsgBox("L'opération a échoué : " & sRes, MsgBoxStyle.Exclamation, "ERREUR")
            Else
                MsgBox("Table des paramètres mise à jour. Les changements seront effectifs au prochain démarrage de Zentadex.", MsgBoxStyle.Information, "PARAMETRES")
            End If
        Catch ex As Exception
            MouseBack()
            exMsg = ErrExplain("FrmMDI ParaReset", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans ParaReset : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Modèle d'importation d'observations bâti à partir de la vue en tableau du module
    ''' OBSERVATIONS (même travail que son bouton).
    ''' </summary>
    Private Sub MnuCCCImportCreate_Click(sender As Object, e As EventArgs) Handles MnuCCCImportCreate.Click
        If fTTMP Is Nothing OrElse gTTMPRad <> "OBSE" Then
            MsgBox("Ouvrir d'abord la vue en tableau du module OBSERVATIONS (extrait servant de modèle).", MsgBoxStyle.Information, "MODELE D'IMPORTATION")
            Exit Sub
        End If
        fTTMP.ImportTemplate()
    End Sub

End Class
