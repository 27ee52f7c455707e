Partial Class FrmTTMP
    Inherits System.Windows.Forms.Form

    Friend WithEvents CmuDgvTtmp As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents Tmu1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tmu2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Stt As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents FraF As System.Windows.Forms.Panel
    Friend WithEvents LstAllF As System.Windows.Forms.DataGridView
    Friend WithEvents FraSeqMy As System.Windows.Forms.Panel
    Friend WithEvents LblF As System.Windows.Forms.Label
    Friend WithEvents CmdDeleteF As System.Windows.Forms.Button
    Friend WithEvents TxtSearch As System.Windows.Forms.TextBox
    Friend WithEvents FraSeqAll As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CmdCancelF As System.Windows.Forms.Button
    Friend WithEvents CmdOKF As System.Windows.Forms.Button
    Friend WithEvents CmdDeleteMyF As System.Windows.Forms.Button
    Friend WithEvents LblSeqMy As System.Windows.Forms.Label
    Friend WithEvents LblSeqAll As System.Windows.Forms.Label
    Friend WithEvents TxtMyF As System.Windows.Forms.TextBox
    Friend WithEvents TxtAllF As System.Windows.Forms.TextBox
    Friend WithEvents LstMyF As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdSearch As HoverButton
    Friend WithEvents LblDisp As System.Windows.Forms.Label
    Friend WithEvents LblMyFCount As System.Windows.Forms.Label
    Friend WithEvents LblAllFCount As System.Windows.Forms.Label
    Friend WithEvents LblLinCol As System.Windows.Forms.Label
    Friend WithEvents TooOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooSelect As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooDefault As System.Windows.Forms.ToolStripButton
    Private WithEvents TooImpatt As System.Windows.Forms.ToolStripButton
    Friend WithEvents TooTtemp As System.Windows.Forms.ToolStrip
    Friend WithEvents TooDefSort As System.Windows.Forms.ToolStripButton
    Friend WithEvents CboPages As System.Windows.Forms.ComboBox
    Friend WithEvents LblHelp2 As System.Windows.Forms.Label
    Friend WithEvents LblHelp1 As System.Windows.Forms.Label
    Friend WithEvents CmdAddF As System.Windows.Forms.Button
    Friend WithEvents CmdDispExp As System.Windows.Forms.Button
    Property dgvDefi() As String()
    Property nPages() As Integer
End Class
