' Declares fields for a command text box, a panel, four move buttons, labels and an organisation
' text box, plus public properties holding strings, data tables, a current row, an ID and a flag.
Imports C1.Win.C1List

Imports MySql.Data
Imports System.Data
Imports MySql.Data.MySqlClient

Imports EO.WebBrowser
Imports EO.WebEngine

Imports CnxNetApiVb

Partial Public Class FrmSRCE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Declaring these WithEvents lets Handles clauses in this class bind to the controls' events,
    ''' and assigning a new control to a field moves those handlers to it.
    ''' </summary>
    Public WithEvents TziCommand As System.Windows.Forms.TextBox
    Public WithEvents PicCount As System.Windows.Forms.Panel
    Public WithEvents CmdMovPrev As System.Windows.Forms.Button
    Public WithEvents CmdMovNext As System.Windows.Forms.Button
    Public WithEvents CmdMovLast As System.Windows.Forms.Button
    Public WithEvents CmdMovFirst As System.Windows.Forms.Button
    Public WithEvents LblNo As System.Windows.Forms.Label
    Public WithEvents LblCount As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents LblOrga As Label
    Public WithEvents TxtOrga As TextBox

    ''' <summary>
    ''' These auto-implemented properties do no checking, so any caller can replace them; currentID
    ''' starts at 0, optionPrefilter at False, and the rest at Nothing.
    ''' </summary>
    Public Property colSeq As String
    Public Property currentID As Integer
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
End Class
