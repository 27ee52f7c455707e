Imports System.Data.SqlClient
Imports System.Threading
Imports MySql.Data.MySqlClient
Imports System.Web


Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Because the field is WithEvents, any Handles clause naming it follows whatever Label is
    ''' assigned here, so replacing the instance moves those handlers to the new one.
    ''' </summary>
    Public WithEvents LblSGroup2 As System.Windows.Forms.Label


    ''' <summary>
    ''' Until assigned, the integer IDs are 0 and the DataRow, DataTable and String properties are
    ''' Nothing.
    ''' </summary>
    Property currentID As Integer

    Property currentTaxoID As Integer

    ''' <summary>
    ''' Holds a reference, so edits made through it change the row inside its owning table.
    ''' </summary>
    Property currentRec As DataRow

    Property currentRix As Integer

    Property sGroup As String

    Property sPcole As String

    ''' <summary>
    ''' Assigning a DataTable stores a reference to it, so the caller and this form share the same
    ''' table.
    ''' </summary>
    Property tTrigger As DataTable

    Property tSrce As DataTable

    Property tName As DataTable

    Property selectSQL As String

    Property fromSQL As String

    Property whereSQL As String

    Property orderSQL As String

    Property wCriteria As String

    Property selectedTaxoID As Integer

    Property selectedSiteID As Integer

    Property flag As String

    ''' <summary>
    ''' Defaults to False until set.
    ''' </summary>
    Property optionPrefilter As Boolean
    Property currentSiteID As Integer
End Class
