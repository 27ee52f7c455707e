' Holds the form's state as fields. Apart from scaleF and the two fixed-size string arrays, every
' field declared here starts at its type's default (zero, False or Nothing) when the form is
' created.
Imports System.IO
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports C1.Win.C1List
Imports C1.C1Excel
Imports System.Net.WebClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Dim nRecObse As Integer
    Dim nports As Integer
    Dim nDownload As Integer
    Dim rootID As Integer
    Dim kmax As Integer
    Dim iAction As Integer
    Dim nattempts As Integer
    Dim thisWeekOfYear As String
    ''' <summary>
    ''' Names and dates of the files listed by the server's filedatetimes.txt (QuavonoMàJ1), at
    ''' most 1000 like the lists of SilentRecup.
    ''' </summary>
    Dim filenam(999) As String
    ''' <summary>
    ''' An upper bound of 999 gives 1000 slots, indices 0 to 999, the same size as filenam.
    ''' </summary>
    Dim fdatetim(999) As String
    Dim vTab0 As String
    Dim ImportText As String
    Dim importFilePath As String
    Dim importTitle As String
    Dim logFileReplicPath As String
    Dim logFileImportPath As String
    Dim logtowritepath As String
    Dim serfolderid As String
    Dim cccFrame As String
    Dim inError As Boolean
    Dim StopHTU As Boolean
    Dim OKBackup As Boolean
    Dim bMàJReady As Boolean
    Dim OKChoix As Boolean
    Dim OKImportDone As Boolean
    ''' <summary>
    ''' Both arrays are declared without bounds, so they stay Nothing until they are given a size,
    ''' and reading an element before that throws.
    ''' </summary>
    Dim xGPSLat() As Double
    Dim xGPSLon() As Double
    Dim start As Double
    Dim elapsed As Double
    Dim loc As Point
    Dim locdown As Point
    Dim locup As Point
    Dim tTaxo As DataTable
    Dim tRelv As DataTable
    Dim tSite As DataTable
    Dim tSrce As DataTable
    Dim tObse As DataTable
    Dim tIDs As DataTable
    Dim dvRelv As DataView
    Dim dvSite As DataView
    Dim dvSrce As DataView
    Dim dvObse As DataView
    Dim dvParentName As DataView
    Dim dvIDTaxo As DataView
    Dim dvSynTaxo As DataView
    Dim sw60 As StreamWriter
    Dim sw61 As StreamWriter
    Dim swmaj As StreamWriter
    Dim sr60 As StreamReader
    Dim sr61 As StreamReader
    Dim sbLog As Text.StringBuilder
    ''' <summary>
    ''' The initializer copies gscaleFactor once, when the form instance is constructed, so a later
    ''' change to gscaleFactor does not reach scaleF.
    ''' </summary>
    Dim scaleF As Single = gscaleFactor
    Dim cnnRef As OleDbConnection
    Dim OKRecupChoi As Boolean
    Dim OKRecupHabi As Boolean
    Dim OKRecupSite As Boolean
    Dim OKLoadCompleted As Boolean
    Dim OKSteady As Boolean
    ''' <summary>
    ''' Both lists are Nothing until a New List is assigned, so calling Add or Count on them before
    ''' that fails.
    ''' </summary>
    Dim myObseLst As List(Of Integer)
    Dim mySiteLst As List(Of Integer)
    Dim downloading As Boolean
    Dim OKsinp As Boolean
    Dim OKSilentTest As Boolean
    Dim wcDownload As Net.WebClient
    ''' <summary>
    ''' Private gives the same access as the Dim fields above, which are also private to the class.
    ''' </summary>
    Private iLeft As Integer
    Private iTop As Integer
    Private iWidth As Integer
    Private iHeight As Integer
End Class
