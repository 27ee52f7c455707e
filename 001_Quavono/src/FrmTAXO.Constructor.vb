' Holds the per-form state of a Windows Forms window, and the code that builds it and disposes of
' it, releasing the designer component container before the base form.
Imports C1.Win.C1SuperTooltip
Imports System.Data.Common
Imports System.Drawing

Partial Public Class FrmTAXO
    Inherits System.Windows.Forms.Form

    'Richiesto da Progettazione Windows Form

#Region "Variables and constants declaration"


    ''' <summary>
    ''' VB sizes arrays by upper bound, so yCriter holds 100 strings, indexed 0 to 99.
    ''' </summary>
    Dim yCriter(99) As String
    Dim directLoad As Boolean = True
    Dim newpoint As New Point

    Private tReplica As New DataTable
    Private fromwhereSQL0 As String = ""

    ''' <summary>
    ''' Set once when each form instance is created, so later changes to gscaleFactor don't reach
    ''' scaleF.
    ''' </summary>
    Private scaleF As Single = gscaleFactor

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The Finally block makes the base form dispose even if releasing components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
