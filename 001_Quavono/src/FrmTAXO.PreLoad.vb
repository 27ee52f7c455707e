Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Appelée avant Show quand un autre module ouvre TAXONS sur un taxon précis (TAXOLatestID) :
    ''' autorise le chargement direct d'une seule fiche pour une catégorie volumineuse.
    ''' </summary>
    Public Sub PreLoad()
        directLoad = True
    End Sub

End Class
