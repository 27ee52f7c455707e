' Declares part of a Windows Forms form: its designer-managed controls, private fields holding
' working state, and public auto-implemented properties annotated for a designer property grid.
' The controls are WithEvents fields, so event handlers can bind to them with Handles clauses.
' None of these declarations carries logic, and the properties are plain storage with no
' validation.
Imports C1.Win.C1List
Imports LidorSystems.IntegralUI.Lists
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports ConvElect
Imports C1.Win.C1SuperTooltip
Imports EO.WebBrowser
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmHABI
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend WithEvents lets code in the same assembly reach each control and lets Handles clauses
    ''' attach to its events; assigning a new instance to one of these fields moves those handlers
    ''' to the new control.
    ''' </summary>
    Friend WithEvents CmdTreeBack As Quavono.HoverButton
    Friend WithEvents ImlAll As System.Windows.Forms.ImageList
    Friend WithEvents FraEdit As System.Windows.Forms.Panel
    Friend WithEvents PicPrep As System.Windows.Forms.Panel
    Friend WithEvents LblPrep As System.Windows.Forms.Label
    Friend WithEvents LziCommand As System.Windows.Forms.Label
    Friend WithEvents PicDocu As System.Windows.Forms.PictureBox
    Friend WithEvents CmdDeleteMarq As Quavono.HoverButton
    ''' <summary>
    ''' Inside namespace Quavono the unqualified HoverButton resolves to the same type as the other
    ''' Quavono.HoverButton buttons.
    ''' </summary>
    Friend WithEvents CmdDeleteHM As HoverButton

#Region "private variables"
    ''' <summary>
    ''' At class level Dim declares Private fields, and every name in a list sharing one As clause
    ''' takes that type, so both names here are Integer.
    ''' </summary>
    Dim iWPosition, iFra0Height As Integer
    Dim nStrips As Integer
    Dim tabRad As String
    Dim oldTrigger As String
    Dim blockedEvent As Boolean
    Dim recycleBinID As Integer
    Dim anyCategID As Integer
    ''' <summary>
    ''' Integer fields like these start at zero until assigned.
    ''' </summary>
    Dim currentRix, addedID, maxRix As Integer
    Dim iMarking, iUnMarking, iMarked As Integer
    ''' <summary>
    ''' All five names share the trailing As String, so each is a String that starts as Nothing.
    ''' </summary>
    Dim sGroup, sPcole, sSQL, flag, nameField As String
    Dim selectClause, fromClause, whereClause, extractClause, orderClause As String
    Dim extractSelected As String
    Dim criterlist, whereList As String
    Dim clauseInError As Boolean
    Dim ncolseq As Integer
    Dim selectColSeq, orderColSeq As String
    Dim recordedSelectColSeq, recordedOrderColSeq, recordedQueryFile As String
    Dim prevTop, prevLeft, prevHeight As Integer
    Dim X, Y As Integer
    Dim colSeqSrce2 As String
    Dim selectedCategID As Integer
    Dim tCategHabi As DataTable
    Dim dvName, dvDesc As DataView
    Dim dvCategHabi As DataView
    Dim dvParentName As DataView
    Dim dvIDHabi As DataView
    Dim dvSynHabi As DataView
    Dim ilast As Integer
    Dim currentTreeID As Integer
    Dim OKrecursive, autoExpand, downWards As Boolean
#End Region

    ''' <summary>
    ''' Category files the property under the group "Group Hierachy" in a property grid, and
    ''' Description gives its help text there; neither attribute changes runtime behavior.
    ''' </summary>
    <Category("Group Hierachy"), Description("Columns Sequence of display")> _
    Public Property colSeq() As String
    <Category("Group Hierachy"), Description("Current ID of Record")> _
    Public Property currentID() As Integer
    <Category("Group Hierachy"), Description("Selected ID of Category")> _
    Public Property currentCategID() As Integer
    <Category("Group Hierachy"), Description("This Property is for internal use")> _
    Public Property currentName() As String

    ''' <summary>
    ''' Assigning a DataTable to tName stores only a reference to it, so later changes to that table
    ''' are seen through the property.
    ''' </summary>
    <Category("Group Hierachy"), Description("This Property is for internal use")> _
    Public Property tName() As DataTable


    ''' <summary>
    ''' The four clause properties are independent strings; nothing here joins them or checks that
    ''' they form valid SQL.
    ''' </summary>
    <Category("Group Hierachy"), Description("Main SELECT clause of the SQL ")> _
    Public Property selectSQL() As String
    <Category("Group Hierachy"), Description("Main FROM clause of the SQL  ")> _
    Public Property fromSQL() As String
    <Category("Group Hierachy"), Description("Main WHERE clause of the SQL  ")> _
    Public Property whereSQL() As String
    <Category("Group Hierachy"), Description("Main ORDER BY clause of the SQL ")> _
    Public Property orderSQL() As String
    <Category("Group Hierachy"), Description("This Property is for internal use")> _
    Public Property wCriteria() As String
    <Category("Group Hierachy"), Description("This Property is for internal use")> _
    Public Property currentRec() As DataRow
End Class
