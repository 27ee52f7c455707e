Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports C1.C1Excel
Imports System.Math
Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' An upper bound of 99 gives 100 entries, indexes 0 to 99.
    ''' </summary>
    Dim yCriter(99) As String

    Dim newpoint As New Point()
    Dim obitmap As Bitmap = New Bitmap(500, 20)

    'pour les options de graphique
    Dim ydefi(499) As String

    Dim fromwhereSQL0 As String = ""

    'variable de recherche pour la liste des contrats
    Dim rowIndex0 As Integer = 0
    Dim colIndex0 As Integer = 0
    ''' <summary>
    ''' Copied once when the form is created, so a later change to gscaleFactor does not reach a
    ''' window already open.
    ''' </summary>
    Dim scaleF As Single = gscaleFactor

    Dim lstNom As New List(Of String)

#Region "Evenements caracteristiques des forms"
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub
#End Region

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Kept in Finally so the base form is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
