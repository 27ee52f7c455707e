' Declares part of a designer-marked Windows Forms form: the controls it holds as WithEvents
' fields, and private fields for query-clause text, record positions, counters, data views, tables
' and an ID list. Six public string and table properties are the form's outward-facing values.
Imports System.Data
Imports System.Data.SqlTypes
Imports Npgsql
Imports System.Math
Imports System.Runtime.InteropServices
Imports Ionic
Imports System.Threading
Imports EO
Imports System.Data.OleDb
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Lists

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCOBS
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method of this class handle these controls' events through a Handles
    ''' clause; assigning a different control to one of these fields moves those handlers to the new
    ''' control.
    ''' </summary>
    Friend WithEvents CmdOneTaxon As HoverButton
    Friend WithEvents CmdAllTaxa As HoverButton
    Friend WithEvents FraKey As Panel
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents CmdClauseReceiv As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents TxtLModDatH As TextBox
    Friend WithEvents LblLMod As Label
    Friend WithEvents DiaKey As OpenFileDialog
    Friend WithEvents PicCount As Panel
    Friend WithEvents CmdMovPrev As Button
    Friend WithEvents CmdMovNext As Button
    Friend WithEvents CmdMovLast As Button
    Friend WithEvents CmdMovFirst As Button
    Friend WithEvents Label3 As Label
    Friend WithEvents LziCommand As Label
    Friend WithEvents LblNetN As Label
    Friend WithEvents ChkNetN As CheckBox
    Friend WithEvents CmdDeleteMarq As HoverButton
    Friend WithEvents CmdGoom As HoverButton
    Friend WithEvents FraEdit As Panel
    Friend WithEvents FraSpatial As Panel
    Friend WithEvents CboSpatial As ComboBox
    Friend WithEvents LblSpatial As Label
    Friend WithEvents CmdBioSearch As HoverButton

#Region "Declarations"

    Private iWPosition As Int32
    Private iFra0Height As Int32
    Private nStrips As Int32
    Private tabRad As String
    Private oldTrigger As String

    Private blockedEvent As Boolean
    Private anyCategID As Int32
    Private currentID As Int32
    Private currentCategID As Int32
    Private currentRix As Int32
    Private addedID As Int32
    Private maxRix As Int32
    Private iMarking As Int32
    Private iUnMarking As Int32
    Private iMarked As Int32
    Private iCobsTList As Int32
    Private sGroup As String
    Private sPcole As String
    ''' <summary>
    ''' Like every String field here, this starts as Nothing until assigned; VB's &amp; operator
    ''' treats Nothing as empty text, but calling a method on it throws NullReferenceException.
    ''' </summary>
    Private sSQL As String
    Private flag As String
    Private nameField As String
    Private selectClause As String
    Private fromClause As String
    Private extractClause As String
    Private orderClause As String
    Private colSeqTaxo2 As String
    Private taxoField As String
    Private SQLTList0 As String
    Private currentBaseID As String
    Private currentName As String
    Private extractSelected As String
    Private criterlist As String
    Private whereList As String
    Private clauseInError As Boolean
    Private ncolseq As Integer
    Private selectColSeq As String
    Private orderColSeq As String
    Private recordedSelectColSeq As String
    Private recordedOrderColSeq As String
    Private recordedQueryFile As String
    Private selectedCategID As Int32
    Private prevTop As Int32
    Private prevLeft As Int32
    Private prevHeight As Int32
    Private X As Int32
    Private Y As Int32
    ' Storage for searching cobs data data
    Private allcolSeqCobs As String
    ''' <summary>
    ''' The nine DataView fields start as Nothing and must each be assigned a view before any
    ''' filter, sort or row access, or that access throws NullReferenceException.
    ''' </summary>
    Private dvName As DataView
    Private dvDesc As DataView
    Private dvTaxo As DataView
    Private dvRelv As DataView
    Private dvSite As DataView
    Private dvHabi As DataView
    Private dvObsv As DataView
    Private dvDetm As DataView
    Private dvWaypoint As DataView
#Disable Warning IDE0044 ' Ajouter un modificateur readonly
    Private ncoordecimals As String
#Enable Warning IDE0044 ' Ajouter un modificateur readonly

    ''' <summary>
    ''' Integer and Int32 fields in this class start at 0 and Boolean fields at False, so a count,
    ''' position or flag that is never assigned reads as zero or False, not as missing.
    ''' </summary>
    Private ExtraFldCount As Integer

    Private ReceivClause As String
    Private CobsObsCount As Integer

    Private CodeA As String
    Private CodeB As String
    Private selectedTaxoRix As Integer
    Private selectedTaxoID As Integer
    Private selectedTaxoName As String
    Private justOneTotal As String
    Private justOneRecord As Boolean
    Private currentTaxoID As Integer
    Private currentTaxoCatID As Integer
    Private currentTaxoName As String
    Private currentTaxNorm As String
    Private currentMNHN As String
    ''' <summary>
    ''' The DataTable fields also start as Nothing; a table must be created or filled before its
    ''' Rows or Columns are used.
    ''' </summary>
    Private tIDs As DataTable

    Private tNdat As DataTable
    Private tRelv As DataTable
    Private tDetm As DataTable
    Private tTaxo As DataTable
    Private tTaxoPcole As DataTable
    Private tTaxoLoc As DataTable

    ''' <summary>
    ''' The list must be created with New before Add or Count is used, since the declaration
    ''' allocates nothing.
    ''' </summary>
    Private lIDs As List(Of Int32)

    '******************** PROPERTIES ***********************************************
    Public Property tName As DataTable
    ''' <summary>
    ''' These auto-implemented properties, like tName above, just store and return a value with no
    ''' extra logic. Being Public, they can be read or set from any code, while the Friend controls
    ''' are reachable only inside the same assembly.
    ''' </summary>
    Public Property selectSQL As String
    Public Property fromSQL As String
    Public Property whereSQL As String
    Public Property orderSQL As String
    Public Property wCriteria As String



#End Region
End Class
