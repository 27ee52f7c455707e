Imports System.ComponentModel
Imports System.IO.File
Imports Excel = C1.C1Excel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are disposed only on an explicit Dispose; when disposing is False
            ' (finalizer path) other managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form still releases its handle and controls even if
            ' disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Dim at class level declares a Private field.
    ''' </summary>
    Dim iWPosition As Integer

    Private vLayout As String
    Private blockedEvent As Boolean
    ''' <summary>
    ''' Non-generic, so values come back as Object and need casting when read.
    ''' </summary>
    Private htColInfo As New Hashtable
    Private OKTTMP As Boolean
    Private tabRad As String
    Private extractSel As String
    Private wTTMPSeq As String
    Private wTTMPWidths As String
    Private wTTMPSort As String
    Private wLDTSeq As String
    Private wLDTSeq2 As String
    Private wDerivTSeq As String
    Private wJoinTSeq As String
    Private wDEESeq As String

    '           SQL string (from) query - Non-pivot
    Private vFromSQL As String '              sql string (from phrase)
    Private vWhereSQL As String '             sql string (where phrase)
    Private vOrderSQL As String '             sql string (order phrase)
    Private vproc As String '                 procedure name (if any) for generating Table
    Private vcolkey As String '                colkey used for link between field table and itself tail
    Private vert As String
    Private ycol() As String
    ''' <summary>
    ''' Same 0 to 999 bound, so at most 1000 entries can be held.
    ''' </summary>
    Private ydefi(999) As String
    Private fromIndex As Int32
    Private dragIndex As Int32
    Private vdrag As String
    Private vblurbCol As String
    Private vmarqs As String ' contains number of characters for last if contains -1
    Private dragRect As Rectangle
    Private dragRow As DataGridViewRow

    Private ico As Icon
    Private bitmapCursor As Cursor
    ''' <summary>
    ''' A 500 by 20 pixel bitmap is allocated with every form instance.
    ''' </summary>
    Private obitmap As New Bitmap(500, 20)

    Private tLD As DataTable 'main table
    Private tLD2 As DataTable
    Private rowIndex0 As Integer = 0 ' used to before moving
    Private colIndex0 As Integer = 0

    Private dvTTMP As DataView
    ''' <summary>
    ''' Copied once when the form is created, so later changes to gscaleFactor do not reach an open
    ''' instance.
    ''' </summary>
    Private scaleF As Single = gscaleFactor

    Private nperpage As Integer
    Private nrec As Integer
    Private nrecOBSE As Integer
    ''' <summary>
    ''' Bounds 0 to 999 give 1000 slots, so any page index above 999 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private vIDEndPage(999) As String 'table with ID of First record of each page
    Private optPrefilter As Boolean = False
    Private OKExport As Boolean

    Private atlasmaxdate As String
    Private atlasconstraint As String
    Private yconstraint() As String

    ''' <summary>
    ''' InitializeComponent must run first: until it returns, the WithEvents controls are Nothing,
    ''' so any setup added here has to follow it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
