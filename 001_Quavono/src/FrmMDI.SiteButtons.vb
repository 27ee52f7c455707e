Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    Private Sub TooSite_Click(sender As Object, e As EventArgs) Handles TooSite.Click
        TooSiteClick()
    End Sub

    ''' <summary>
    ''' Ouvre le module RELEVÉS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooRelv_Click(sender As Object, e As EventArgs) Handles TooRelv.Click
        If fRELV Is Nothing Then
            fRELV = New FrmRELV
            fRELV.MdiParent = Me
            fRELV.Show()
        End If
        fRELV.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre le module SOURCES (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooSrce_Click(sender As Object, e As EventArgs) Handles TooSrce.Click
        If fSRCE Is Nothing Then
            fSRCE = New FrmSRCE
            fSRCE.MdiParent = Me
            fSRCE.Show()
        End If
        fSRCE.BringToFront()
    End Sub

End Class
