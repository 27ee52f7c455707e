' Declares a Windows Forms window's controls (labels, text boxes, check boxes, buttons and a
' file-open dialog) and four private fields: an integer, two strings and a single-precision scale
' value; nothing shown assigns them, so they hold their default values.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmPARA
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' WithEvents lets methods attach to these controls' events through Handles clauses, and
    ''' assigning a new object to a field moves those handlers to it.
    ''' </summary>
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TxiAtlasSquareSensi As System.Windows.Forms.TextBox
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents ChkAtlasOKPoints As System.Windows.Forms.CheckBox
    Friend WithEvents TxiAtlasConstraints As System.Windows.Forms.TextBox
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents CmdOKAtlas As System.Windows.Forms.Button
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents CmdOKParams As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ChkAtlasActiv As System.Windows.Forms.CheckBox
    Friend WithEvents DiaOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents CmdAtlasSIG As System.Windows.Forms.Button
    Friend WithEvents CmdAtlasImage As System.Windows.Forms.Button
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ChkExtWKT As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Until assigned, the numeric fields hold 0 and the string fields hold Nothing.
    ''' </summary>
    Private iWPosition As Integer
    Private CobsRestrictSendClause0 As String
    Private gNNTaxo0 As String
    Private scaleF As Single

End Class
