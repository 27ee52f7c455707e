Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Ouvre le module TAXONS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooTaxo_Click(sender As Object, e As EventArgs) Handles TooTaxo.Click
        If fTAXO Is Nothing Then
            fTAXO = New FrmTAXO
            fTAXO.MdiParent = Me
            fTAXO.Show()
        End If
        fTAXO.BringToFront()
    End Sub

    ''' <summary>
    ''' Ouvre le module HABITATS / SYNTAXONS (ou le ramène au premier plan).
    ''' </summary>
    Private Sub TooHabi_Click(sender As Object, e As EventArgs) Handles TooHabi.Click
        If fHABI Is Nothing Then
            fHABI = New FrmHABI
            fHABI.MdiParent = Me
            fHABI.Show()
        End If
        fHABI.BringToFront()
    End Sub

    ''' <summary>
    ''' Trouve-taxon classique (noms de qualité moyenne) : la liste de noms du presse-papier,
    ''' 2 caractères tenus pour exacts, similarité 70 %, examen exhaustif proposé ensuite.
    ''' </summary>
    Private Sub MnuSearchTaxAvg_Click(sender As Object, e As EventArgs) Handles MnuSearchTaxAvg.Click
        Dim sOut As String = ""
        TaxaFinder(Clipboard_GetText(), sOut, 2, 70, False)
    End Sub

    ''' <summary>
    ''' Trouve-taxon rapide (orthographe plus sûre) : 3 caractères tenus pour exacts, similarité
    ''' 90 %, un seul passage.
    ''' </summary>
    Private Sub MnuSearchTaxFast_Click(sender As Object, e As EventArgs) Handles MnuSearchTaxFast.Click
        Dim sOut As String = ""
        TaxaFinder(Clipboard_GetText(), sOut, 3, 90, True)
    End Sub

    ''' <summary>
    ''' Trouve-taxon paramétrable : la fenêtre FrmTAX2 règle la recherche et la lance.
    ''' </summary>
    Private Sub MnuCCCTaxaFinder_Click(sender As Object, e As EventArgs) Handles MnuCCCTaxaFinder.Click
        If fTAX2 Is Nothing Then
            fTAX2 = New FrmTAX2
            fTAX2.Show()
        End If
        fTAX2.BringToFront()
    End Sub

End Class
