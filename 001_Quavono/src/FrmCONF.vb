' Declares the designer-managed half of the configuration form: its component container, its
' WithEvents controls (buttons, combo boxes, panels, a tab page, a timer and open/save file
' dialogs) and the form-level fields that hold its working state. These fields are instance
' members, so their values persist between event handlers for the lifetime of one form instance,
' and each new form starts again from default values.
Imports System.Data.OleDb
Imports System.Resources
Imports System.Threading
Imports System.ComponentModel


Imports Renci.SshNet
Imports Ionic.Zip
Imports System.Data.SQLite

Imports System.Security.Permissions
Imports ConversApi3
Imports Renci
Imports System.DirectoryServices.AccountManagement
Imports System.Web
Imports System.Web.Services

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmCONF
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Holds the form's non-visual components in the standard designer pattern, so they can be
    ''' disposed together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class handle the control's events through Handles clauses,
    ''' and assigning a new instance to the field moves those handlers to the new control.
    ''' </summary>
    Friend WithEvents CmdSPcoleUpdate As System.Windows.Forms.Button
    Friend WithEvents CmdSPcoleKill As System.Windows.Forms.Button
    Friend WithEvents CboSPcole As System.Windows.Forms.ComboBox
    Friend WithEvents FraCrea As System.Windows.Forms.Panel
    Friend WithEvents CboSGroup As System.Windows.Forms.ComboBox
    Friend WithEvents CmdSPColeCrea As System.Windows.Forms.Button
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents CboSPcoleAction As System.Windows.Forms.ComboBox
    Friend WithEvents FraUpdate As System.Windows.Forms.Panel
    Friend WithEvents CmdDescUpdate As System.Windows.Forms.Button
    Friend WithEvents CmdListUpdate As System.Windows.Forms.Button
    Friend WithEvents CboListsNew As System.Windows.Forms.ComboBox
    Friend WithEvents CmdTaxoFileOpen As System.Windows.Forms.Button
    Friend WithEvents CmdCanvasOpen As System.Windows.Forms.Button
    Friend WithEvents CmdListCreate As System.Windows.Forms.Button
    Friend WithEvents CboLDs As System.Windows.Forms.ComboBox
    Friend WithEvents CmdLDUpdate As System.Windows.Forms.Button
    Friend WithEvents CmdLDCreate As System.Windows.Forms.Button
    Friend WithEvents CboLDsNew As System.Windows.Forms.ComboBox
    Friend WithEvents CboLists As System.Windows.Forms.ComboBox
    Friend WithEvents TimScrollit As System.Windows.Forms.Timer
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents CmdImport As System.Windows.Forms.Button
    Friend WithEvents CmdExport As System.Windows.Forms.Button
    Friend WithEvents CboTrigVal As System.Windows.Forms.ComboBox
    Friend WithEvents CboForm As System.Windows.Forms.ComboBox
    Friend WithEvents DiaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DiaSave As System.Windows.Forms.SaveFileDialog


    ''' <summary>
    ''' A class-level Dim declares a Private field; these Integers start at zero and blockedEvent
    ''' starts as False until code assigns them.
    ''' </summary>
    Dim iWPosition As Integer
    Dim recycleBinID As Integer
    Dim anyCategID As Integer
    Dim currentCategID As Integer
    Dim currentRix As Integer
    Dim maxRix As Integer
    Dim latestID As Integer
    Dim iMarking As Integer
    Dim iCurrent As Integer
    Dim iMaxcurcorner As Integer
    Dim nStrips As Integer
    Dim blockedEvent As Boolean
    Dim X As Integer
    Dim Y As Integer
    ''' <summary>
    ''' Point is a value type, so this field starts at (0,0) rather than Nothing.
    ''' </summary>
    Private newpoint As Point

    ''' <summary>
    ''' These String fields start as Nothing until assigned, so calling a member on one before that
    ''' throws a NullReferenceException.
    ''' </summary>
    Private vprevious As String
    Private reservedWords As String
    Private existingSPcoles As String
    Private customizable As String
    Private nocustom As String
    Private flag As String
    Private vSGroup As String
    Private vSPcole As String
    Private vTabRad As String  'nom du radio bouton sélectionné
    Private vBoxName As String ' nom de la texbox dont (il faut) afficher le tooltip
    Private currentTrigval As String
    Private confImportFile As String
    Private confExportFile As String
    ''' <summary>
    ''' These DataTable and DataView fields are reference types that stay Nothing until a table or
    ''' view is created and assigned to them.
    ''' </summary>
    Private dtseed As DataTable
    Dim dvname As DataView
    Dim tConfTrig As DataTable
    ''' <summary>
    ''' Copied from gscaleFactor when the form is created.
    ''' </summary>
    Private scaleF As Single = gscaleFactor

End Class
