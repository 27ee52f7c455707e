Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ouvre le module LISTES DE CHOIX ET PSEUDO-CHAMPS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooChoi_Click(sender As Object, e As EventArgs) Handles TooChoi.Click
        If fCHOI Is Nothing Then
            fCHOI = New FrmCHOI
            fCHOI.MdiParent = Me
            fCHOI.Show()
        End If
        fCHOI.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre le module COBS, centrale d'observations (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooCobs_Click(sender As Object, e As EventArgs) Handles TooCobs.Click
        If fCOBS Is Nothing Then
            fCOBS = New FrmCOBS
            fCOBS.MdiParent = Me
            fCOBS.Show()
        End If
        fCOBS.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre la DOCUMENTATION sur les fiches en cours des modules, comme PicDocu dans les modules.
    ''' </summary>
    Private Sub TooDocu_Click(sender As Object, e As EventArgs) Handles TooDocu.Click
        If Trim(gDocuFolder) = "" Then
            MsgBox("Le dossier stockage documentation est vide ! A saisir dans le menu 'Préférences' ...", vbExclamation + vbOKOnly, "ERREUR")
            Exit Sub
        End If
        If fDOCU Is Nothing Then
            fDOCU = New FrmDOCU
            fDOCU.MdiParent = Me
            fDOCU.Show()
        End If
        fDOCU.BringToFront()
    End Sub

End Class
