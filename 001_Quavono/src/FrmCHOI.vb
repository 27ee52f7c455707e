' Declares the state of a Windows form, with its controls, working fields and two public
' properties, and releases its components when it is disposed. Option Strict Off allows implicit
' narrowing and late-bound calls in this class, such as converting gscaleFactor into a Single. The
' constructor builds the controls first. Dispose then releases the component container before
' handing off to the base form. Other code can read or replace the current row and the column
' sequence through the properties.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Vts = PluginData.VariaGlob
Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCHOI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' InitializeComponent runs before anything else, so the form's controls exist when later code
    ''' touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form remplace la méthode Dispose afin de nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if releasing the components throws.
        Try
            ' Components are released only on explicit disposal, and only when a container was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdMovLast As System.Windows.Forms.Button
    Friend WithEvents PicCount As System.Windows.Forms.Panel
    Friend WithEvents CmdMovNext As System.Windows.Forms.Button
    Friend WithEvents CmdMovFirst As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LblLDmnemo As System.Windows.Forms.Label
    Friend WithEvents LblLDlibel As System.Windows.Forms.Label
    Friend WithEvents CmdDeleteMarq As Quavono.HoverButton

#Region "Variable(s) Form"
    Dim iWPosition As Integer
    Dim iFra0Height As Integer
    Dim nStrips As Integer
    Dim tabRad As String
    Dim blockedEvent As Boolean
    Dim recycleBinID As Integer
    Dim anyCategID As Integer
    Dim currentRix As Integer
    Dim addedID As Integer
    Dim maxRix As Integer
    ''' <summary>
    ''' In VB.NET the single As clause applies to all three names, so iMarking, iUnMarking and
    ''' iMarked are all Integer.
    ''' </summary>
    Dim iMarking, iUnMarking, iMarked As Integer
    Dim iLimit As Integer
    Dim sGroup As String
    Dim sPcole As String
    Dim sSQL As String
    Dim flag As String
    Dim nameField As String

    Dim selectClause As String
    Dim fromClause As String
    Dim whereClause As String
    Dim extractClause As String
    Dim orderClause As String
    Dim currentName As String
    Dim extractSelected As String
    Dim currentCateg As String
    Dim currentChoi As String
    Dim currentLmodDath As String
    ''' <summary>
    ''' The bound 99 gives 100 slots, indexed 0 through 99.
    ''' </summary>
    Dim yCriter(99) As String
    Dim criterlist As String
    Dim whereList As String
    Dim clauseInError As Boolean
    Dim ncolseq As Integer
    Dim selectColSeq As String
    Dim orderColSeq As String
    Dim recordedSelectColSeq As String
    Dim recordedOrderColSeq As String
    Dim recordedQueryFile As String
    ' ==== repositionnement de la froms =========================
    Dim prevTop As Integer
    Dim prevLeft As Integer
    Dim prevHeight As Integer
    Dim X As Integer
    Dim Y As Integer
    Dim newpoint As New Point
    Dim colSeqSrce2 As String
    Dim vSGroup As String
    Dim vSPcole As String
    Dim vTabRad As String
    Dim vBoxName As String
    Dim selectedCategID As Integer
    Dim selectedCateg As String

    Private dvName As DataView
    Private dvDesc As DataView

    Private fromwhereSQL0 As String = ""
    ''' <summary>
    ''' The initializer reads gscaleFactor once, when the instance is created, so later changes to
    ''' it do not reach scaleF.
    ''' </summary>
    Private scaleF As Single = gscaleFactor
#End Region
#Region "Propriete(s) Form"
    Private _colSeq As String
    Private _currentRec As DataRow
    ''' <summary>
    ''' Passes the value straight through with no checks, so any string, including Nothing, is
    ''' stored as given.
    ''' </summary>
    Public Property colSeq() As String
        Get
            Return _colSeq
        End Get
        Set(ByVal value As String)
            _colSeq = value
        End Set
    End Property
    ''' <summary>
    ''' Stores the row reference as given, and it may be Nothing.
    ''' </summary>
    Public Property currentRec() As DataRow
        Get
            Return _currentRec
        End Get
        Set(ByVal value As DataRow)
            _currentRec = value
        End Set
    End Property
#End Region

End Class
