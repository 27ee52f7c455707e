' Declares the controls and private state of a designer-generated partial form class. The
' WithEvents controls let handlers bind to them with Handles clauses, and the private fields hold
' query clauses, row indexes, drag-and-drop state and organisation data for the form.
Imports C1.Win.C1List
Imports C1.C1Excel
Imports C1.Win.C1List.DropDownControlBase
Imports System.Web

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form


    Friend WithEvents LziCommand As System.Windows.Forms.Label
    ''' <summary>
    ''' WithEvents lets any method of this class subscribe to these controls through a Handles
    ''' clause, and Friend makes them reachable from the whole assembly, not only from this form.
    ''' </summary>
    Friend WithEvents LblBaseId As System.Windows.Forms.Label
    Friend WithEvents FraTeam As Panel
    Friend WithEvents LstTeam As DataGridView
    Friend WithEvents TxtMyF As TextBox
    Friend WithEvents TxtAllF As TextBox
    Friend WithEvents LblMyF As Label
    Friend WithEvents CmdCancelT As Button
    Friend WithEvents CmdOKT As Button
    Friend WithEvents CmdDeleteMyT As Button
    Friend WithEvents FraSeqMy As Panel
    Friend WithEvents LblSeqMy As Label
    Friend WithEvents LblF As Label
    Friend WithEvents CmdDeleteT As Button
    Friend WithEvents CmdSearch As Button
    Friend WithEvents TxtSearch As TextBox
    Friend WithEvents FraSeqAll As Panel
    Friend WithEvents LblSeqAll As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LstSrces As DataGridView
    Friend WithEvents CmdTeam As Button
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents ID As DataGridViewTextBoxColumn
    Friend WithEvents LblInsertF As Label
    Friend WithEvents PicDocu As PictureBox
    Friend WithEvents CmdDeleteMarq As HoverButton
    ''' <summary>
    ''' This combo comes from the ComponentOne list library imported above, unlike the standard
    ''' WinForms controls around it.
    ''' </summary>
    Friend WithEvents DbuOrga As C1.Win.C1List.C1Combo

#Region "Declarations"
    ''' <summary>
    ''' These fields start at their type defaults: zero for Integer, False for Boolean and Nothing
    ''' for String, so code that reads them before assigning them must allow for those values.
    ''' </summary>
    Private textBefore As String
    Private iWPosition As Integer
    Private iFra0Height As Integer
    Private nStrips As Integer
    Private kontTrigger As Integer
    Private tabRad As String
    Private oldTrigger As String
    Private blockedEvent As Boolean
    Private tooMany As Boolean
    Private nrecords As Integer
    Private recycleBinID As Integer
    Private anyCategID As Integer
    Private currentCategID As Integer
    Private currentRix As Integer
    Private addedID As Integer
    Private maxRix As Integer
    Private iMarking As Integer
    Private iUnMarking As Integer
    Private iMarked As Integer
    ''' <summary>
    ''' In Visual Basic one As clause types every name in the list, so all three fields are String.
    ''' </summary>
    Private sGroup, sPcole, sSQL As String
    Private flag As String
    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private lines around it.
    ''' </summary>
    Dim nameField As String
    Private selectClause As String
    Private fromClause As String
    Private whereClause As String
    Private extractClause As String
    Private orderClause As String
    Private currentLmodDath As String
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

    Private prevTop As Integer
    Private prevLeft As Integer
    Private prevHeight As Integer
    Private X As Integer
    Private Y As Integer

    '-----------Spécifiques Organisations
    Private tNdat As DataTable
    Private tOrga As DataTable
    ''' <summary>
    ''' Dim at class level means Private, and the one As clause covers the whole list, so all three
    ''' are private DataView fields.
    ''' </summary>
    Dim dvName, dvDesc, dvOrga As DataView
    Private selectedCategID As Integer
    Private currentOrgaID As Integer
    Private currentOrgaName As String
    Private selectedOrgaID As Integer
    Private selectedOrgaRix As Integer
    Private selectedOrgaName As String
    'Variables de DragandDrop
    Private fromIndex As Integer
    Private dragIndex As Integer
    Private vdrag As String
    ''' <summary>
    ''' Rectangle is a structure, so this field is never Nothing and starts as an empty rectangle at
    ''' the origin.
    ''' </summary>
    Private dragRect As Rectangle
    Private dragRow As DataGridViewRow
    Private ico As Icon
    Private bitmapCursor As Cursor
    '---------------------------

    Private vcolkey As String
    Private vertclause As String
    ''' <summary>
    ''' The array has no size here and stays Nothing until it is assigned, so indexing it before
    ''' then would throw.
    ''' </summary>
    Private ycol As String()
    Private teamIDList As String

#End Region

End Class
