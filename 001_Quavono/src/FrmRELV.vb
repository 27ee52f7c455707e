' Holds the designer-side part of a Windows Forms form: its disposal logic, the buttons, panel,
' picture box, hover button and timer it declares with WithEvents, and its per-instance state.
' Many string fields are named for SQL clauses and column sequences, and they sit beside a
' DataTable and DataViews. Public auto-properties let callers read or set query pieces, a current
' row and a prefilter flag on the form instance.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports C1.C1Excel
Imports Microsoft.Win32
Imports C1.Win.C1List
Imports ConversApi3
Imports System.Management
Imports Ionic.Zip
Imports C1.Win.C1SuperTooltip
Imports System.ComponentModel
Imports EO.WebBrowser.WinForm
Imports EO.WebBrowser
Imports System.Net.Mail
Imports Renci.SshNet
Imports C1.C1Excel.XLSheet
Imports EO.Base


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmRELV
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed even if disposing the component
        ' container throws.
        Try
            ' When disposing is False the call comes from finalization, so the managed container
            ' is left alone and only the base class runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in other parts of this partial class attach to these controls'
    ''' events with Handles clauses.
    ''' </summary>
    Friend WithEvents CmdMovFirst As System.Windows.Forms.Button
    Friend WithEvents CmdMovLast As System.Windows.Forms.Button
    Friend WithEvents CmdMovNext As System.Windows.Forms.Button
    Friend WithEvents CmdMovPrev As System.Windows.Forms.Button
    Friend WithEvents PicCount As System.Windows.Forms.Panel
    Friend WithEvents PicDocu As System.Windows.Forms.PictureBox
    Friend WithEvents CmdDeleteMarq As Quavono.HoverButton
    Friend WithEvents TimInfo As Timer

    Private iWPosition As Int32
    Private iFra0Height As Int32
    Private nStrips As Int32
    Private kontTrigger As Int32
    Private tabRad As String
    Private oldTrigger As String
    Private blockedEvent As Boolean
    Private tooMany As Boolean
    Dim nrecords As Int32
    Dim recycleBinID As Int32
    Dim anyCategID As Int32
    Dim currentCategID As Int32
    Dim currentRix As Int32
    Dim addedID As Int32
    Dim maxRix As Int32
    Dim iMarking As Int32
    Dim iUnMarking As Int32
    Dim iMarked As Int32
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
    Dim currentLmodDath As String
    ''' <summary>
    ''' The VB bound is inclusive, so this array has 100 slots, indexed 0 through 99.
    ''' </summary>
    Dim yCriter(99) As String
    Dim criterlist As String
    Dim whereList As String
    Dim clauseInError As Boolean
    Dim ncolseq As Int32
    Dim selectColSeq As String
    Dim orderColSeq As String
    Dim recordedSelectColSeq As String
    Dim recordedOrderColSeq As String
    Dim recordedQueryFile As String
    Dim prevTop As Int32
    Dim prevLeft As Int32
    Dim prevHeight As Int32
    Dim X As Int32
    Dim Y As Int32
    ''' <summary>
    ''' A new Point starts at (0, 0).
    ''' </summary>
    Dim newpoint As Point = New Point
    Dim allcolSeqRelv As String

    ''' <summary>
    ''' Created with the instance, so tProp is never Nothing when the form's own code first uses it.
    ''' </summary>
    Private tProp As New DataTable

    Dim dvProp As DataView
    Dim currentPropID As Int32
    Dim currentPropName As String
    Dim selectedPropID As Int32
    Dim selectedPropRix As Int32
    Dim selectedPropName As String
    Dim colSeqSrce2 As String

    Dim selectedCategID As Integer
    Dim extractSelected As String

    '------data
    Dim tNdat As DataTable
    Dim dvName As DataView
    Dim dvDesc As DataView

    Dim fromwhereSQL0 As String = ""
    '******************** MAIN BEFOR INIT ***********************************************
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    '******************** PROPERTIES ***********************************************
    Public Property colSeq As String
    ''' <summary>
    ''' Auto-implemented properties start at their type defaults: 0 for Int32, Nothing for String,
    ''' DataTable and DataRow, and False for the Boolean.
    ''' </summary>
    Public Property currentID As Int32
    Public Property currentName As String

    Public Property tName As DataTable
    Public Property selectSQL As String
    Public Property fromSQL As String
    Public Property whereSQL As String
    Public Property orderSQL As String
    Public Property wCriteria As String
    Public Property tTrigger As DataTable

    Public Property currentRec As DataRow

    Public Property optionPrefilter As Boolean

    ''' <summary>
    ''' Field initializers run during construction before the body of New, so scaleF is read from
    ''' gscaleFactor once per instance and is already set when InitializeComponent runs; later
    ''' changes to gscaleFactor do not reach it.
    ''' </summary>
    Dim scaleF As Single = gscaleFactor

End Class
