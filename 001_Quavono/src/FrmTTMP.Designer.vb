Partial Class FrmTTMP
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTTMP))
        Me.CmuDgvTtmp = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Tmu1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tmu2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.DgvTTMP = New System.Windows.Forms.DataGridView()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.LblHelp2 = New System.Windows.Forms.Label()
        Me.LblHelp1 = New System.Windows.Forms.Label()
        Me.CmdAddF = New System.Windows.Forms.Button()
        Me.CmdDeleteF = New System.Windows.Forms.Button()
        Me.CmdSearch = New Quavono.HoverButton()
        Me.CmdDispExp = New System.Windows.Forms.Button()
        Me.FraF = New System.Windows.Forms.Panel()
        Me.LblMyFCount = New System.Windows.Forms.Label()
        Me.LblAllFCount = New System.Windows.Forms.Label()
        Me.LblDisp = New System.Windows.Forms.Label()
        Me.LstMyF = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtMyF = New System.Windows.Forms.TextBox()
        Me.TxtAllF = New System.Windows.Forms.TextBox()
        Me.CmdCancelF = New System.Windows.Forms.Button()
        Me.CmdOKF = New System.Windows.Forms.Button()
        Me.CmdDeleteMyF = New System.Windows.Forms.Button()
        Me.FraSeqMy = New System.Windows.Forms.Panel()
        Me.LblSeqMy = New System.Windows.Forms.Label()
        Me.LblF = New System.Windows.Forms.Label()
        Me.FraSeqAll = New System.Windows.Forms.Panel()
        Me.LblSeqAll = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LstAllF = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LblLinCol = New System.Windows.Forms.Label()
        Me.TooOpen = New System.Windows.Forms.ToolStripButton()
        Me.TooSave = New System.Windows.Forms.ToolStripButton()
        Me.TooExport = New System.Windows.Forms.ToolStripButton()
        Me.TooSelect = New System.Windows.Forms.ToolStripButton()
        Me.TooDefault = New System.Windows.Forms.ToolStripButton()
        Me.TooImpatt = New System.Windows.Forms.ToolStripButton()
        Me.TooTtemp = New System.Windows.Forms.ToolStrip()
        Me.TooDefSort = New System.Windows.Forms.ToolStripButton()
        Me.CboPages = New System.Windows.Forms.ComboBox()
        Me.CmuDgvTtmp.SuspendLayout()
        CType(Me.DgvTTMP, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraF.SuspendLayout()
        CType(Me.LstMyF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraSeqMy.SuspendLayout()
        Me.FraSeqAll.SuspendLayout()
        CType(Me.LstAllF, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TooTtemp.SuspendLayout()
        Me.SuspendLayout()
        '
        'CmuDgvTtmp
        '
        Me.CmuDgvTtmp.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.CmuDgvTtmp.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.CmuDgvTtmp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Tmu1, Me.Tmu2})
        Me.CmuDgvTtmp.Name = "CtmDgvTtmp"
        Me.CmuDgvTtmp.Size = New System.Drawing.Size(334, 68)
        '
        'Tmu1
        '
        Me.Tmu1.Name = "Tmu1"
        Me.Tmu1.Size = New System.Drawing.Size(333, 32)
        Me.Tmu1.Text = "Copier le tableau entier"
        '
        'Tmu2
        '
        Me.Tmu2.Name = "Tmu2"
        Me.Tmu2.Size = New System.Drawing.Size(333, 32)
        Me.Tmu2.Text = "Copier les cellules sélectionnées"
        '
        'DgvTTMP
        '
        Me.DgvTTMP.AllowUserToAddRows = False
        Me.DgvTTMP.AllowUserToDeleteRows = False
        Me.DgvTTMP.AllowUserToOrderColumns = True
        Me.DgvTTMP.AllowUserToResizeRows = False
        Me.DgvTTMP.CausesValidation = False
        Me.DgvTTMP.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DgvTTMP.ContextMenuStrip = Me.CmuDgvTtmp
        Me.DgvTTMP.GridColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DgvTTMP.Location = New System.Drawing.Point(4, 40)
        Me.DgvTTMP.Name = "DgvTTMP"
        Me.DgvTTMP.ReadOnly = True
        Me.DgvTTMP.RowHeadersWidth = 62
        Me.DgvTTMP.RowTemplate.Height = 19
        Me.DgvTTMP.Size = New System.Drawing.Size(914, 384)
        Me.DgvTTMP.TabIndex = 55
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.ForeColor = System.Drawing.Color.Black
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("search.bmp", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSSearch20.png", CType(resources.GetObject("Stt.Images1"), System.Drawing.Image)))
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSChoi232.png", CType(resources.GetObject("Stt.Images2"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'TxtSearch
        '
        Me.TxtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtSearch.Location = New System.Drawing.Point(662, 6)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(194, 26)
        Me.TxtSearch.TabIndex = 6
        Me.Stt.SetToolTip(Me.TxtSearch, resources.GetString("TxtSearch.ToolTip"))
        '
        'LblHelp2
        '
        Me.LblHelp2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblHelp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHelp2.ForeColor = System.Drawing.Color.Black
        Me.LblHelp2.Location = New System.Drawing.Point(736, 2)
        Me.LblHelp2.Name = "LblHelp2"
        Me.LblHelp2.Size = New System.Drawing.Size(180, 30)
        Me.LblHelp2.TabIndex = 61
        Me.LblHelp2.Text = "Trier, déplacer des colonnes ?"
        Me.LblHelp2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.LblHelp2, resources.GetString("LblHelp2.ToolTip"))
        '
        'LblHelp1
        '
        Me.LblHelp1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblHelp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblHelp1.ForeColor = System.Drawing.Color.Black
        Me.LblHelp1.Location = New System.Drawing.Point(609, 2)
        Me.LblHelp1.Name = "LblHelp1"
        Me.LblHelp1.Size = New System.Drawing.Size(121, 30)
        Me.LblHelp1.TabIndex = 62
        Me.LblHelp1.Text = "Nom de colonne d'une boîte ?"
        Me.LblHelp1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.LblHelp1, resources.GetString("LblHelp1.ToolTip"))
        '
        'CmdAddF
        '
        Me.CmdAddF.BackColor = System.Drawing.Color.Silver
        Me.CmdAddF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAddF.Location = New System.Drawing.Point(238, 132)
        Me.CmdAddF.Name = "CmdAddF"
        Me.CmdAddF.Size = New System.Drawing.Size(197, 22)
        Me.CmdAddF.TabIndex = 24
        Me.CmdAddF.Text = "Ajouter dispon. sélectionnés"
        Me.Stt.SetToolTip(Me.CmdAddF, resources.GetString("CmdAddF.ToolTip"))
        Me.CmdAddF.UseVisualStyleBackColor = False
        '
        'CmdDeleteF
        '
        Me.CmdDeleteF.BackColor = System.Drawing.Color.Silver
        Me.CmdDeleteF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDeleteF.Location = New System.Drawing.Point(453, 132)
        Me.CmdDeleteF.Name = "CmdDeleteF"
        Me.CmdDeleteF.Size = New System.Drawing.Size(192, 22)
        Me.CmdDeleteF.TabIndex = 8
        Me.CmdDeleteF.Text = "Suppr. retenus sélectionnés"
        Me.Stt.SetToolTip(Me.CmdDeleteF, resources.GetString("CmdDeleteF.ToolTip"))
        Me.CmdDeleteF.UseVisualStyleBackColor = False
        '
        'CmdSearch
        '
        Me.CmdSearch.BackColor = System.Drawing.Color.White
        Me.CmdSearch.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdSearch.GroupKey = Nothing
        Me.CmdSearch.HoverColor = System.Drawing.Color.Empty
        Me.CmdSearch.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdSearch.Image = CType(resources.GetObject("CmdSearch.Image"), System.Drawing.Image)
        Me.CmdSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdSearch.Location = New System.Drawing.Point(868, 6)
        Me.CmdSearch.Name = "CmdSearch"
        Me.CmdSearch.Selected = False
        Me.CmdSearch.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdSearch.Size = New System.Drawing.Size(24, 21)
        Me.CmdSearch.TabIndex = 19
        Me.CmdSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdSearch, resources.GetString("CmdSearch.ToolTip"))
        '
        'CmdDispExp
        '
        Me.CmdDispExp.BackColor = System.Drawing.Color.Silver
        Me.CmdDispExp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDispExp.Location = New System.Drawing.Point(330, 6)
        Me.CmdDispExp.Name = "CmdDispExp"
        Me.CmdDispExp.Size = New System.Drawing.Size(73, 22)
        Me.CmdDispExp.TabIndex = 25
        Me.CmdDispExp.Text = "Export"
        Me.Stt.SetToolTip(Me.CmdDispExp, resources.GetString("CmdDispExp.ToolTip"))
        Me.CmdDispExp.UseVisualStyleBackColor = False
        '
        'FraF
        '
        Me.FraF.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraF.Controls.Add(Me.CmdDispExp)
        Me.FraF.Controls.Add(Me.CmdAddF)
        Me.FraF.Controls.Add(Me.LblMyFCount)
        Me.FraF.Controls.Add(Me.LblAllFCount)
        Me.FraF.Controls.Add(Me.LblDisp)
        Me.FraF.Controls.Add(Me.CmdSearch)
        Me.FraF.Controls.Add(Me.LstMyF)
        Me.FraF.Controls.Add(Me.TxtMyF)
        Me.FraF.Controls.Add(Me.TxtAllF)
        Me.FraF.Controls.Add(Me.CmdCancelF)
        Me.FraF.Controls.Add(Me.CmdOKF)
        Me.FraF.Controls.Add(Me.CmdDeleteMyF)
        Me.FraF.Controls.Add(Me.FraSeqMy)
        Me.FraF.Controls.Add(Me.LblF)
        Me.FraF.Controls.Add(Me.CmdDeleteF)
        Me.FraF.Controls.Add(Me.TxtSearch)
        Me.FraF.Controls.Add(Me.FraSeqAll)
        Me.FraF.Controls.Add(Me.Label1)
        Me.FraF.Controls.Add(Me.LstAllF)
        Me.FraF.Location = New System.Drawing.Point(4, 40)
        Me.FraF.Name = "FraF"
        Me.FraF.Size = New System.Drawing.Size(914, 386)
        Me.FraF.TabIndex = 56
        Me.FraF.Visible = False
        '
        'LblMyFCount
        '
        Me.LblMyFCount.AutoSize = True
        Me.LblMyFCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMyFCount.ForeColor = System.Drawing.Color.DarkRed
        Me.LblMyFCount.Location = New System.Drawing.Point(7, 134)
        Me.LblMyFCount.Name = "LblMyFCount"
        Me.LblMyFCount.Size = New System.Drawing.Size(19, 20)
        Me.LblMyFCount.TabIndex = 22
        Me.LblMyFCount.Text = "0"
        '
        'LblAllFCount
        '
        Me.LblAllFCount.AutoSize = True
        Me.LblAllFCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAllFCount.ForeColor = System.Drawing.Color.DarkRed
        Me.LblAllFCount.Location = New System.Drawing.Point(7, 8)
        Me.LblAllFCount.Name = "LblAllFCount"
        Me.LblAllFCount.Size = New System.Drawing.Size(19, 20)
        Me.LblAllFCount.TabIndex = 21
        Me.LblAllFCount.Text = "0"
        '
        'LblDisp
        '
        Me.LblDisp.AutoSize = True
        Me.LblDisp.Location = New System.Drawing.Point(410, 8)
        Me.LblDisp.Name = "LblDisp"
        Me.LblDisp.Size = New System.Drawing.Size(243, 20)
        Me.LblDisp.TabIndex = 20
        Me.LblDisp.Text = "Pour trier, clic sur tête de colonne"
        '
        'LstMyF
        '
        Me.LstMyF.AllowDrop = True
        Me.LstMyF.AllowUserToAddRows = False
        Me.LstMyF.AllowUserToDeleteRows = False
        Me.LstMyF.AllowUserToResizeColumns = False
        Me.LstMyF.AllowUserToResizeRows = False
        Me.LstMyF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LstMyF.ColumnHeadersVisible = False
        Me.LstMyF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.DataGridViewTextBoxColumn4})
        Me.LstMyF.Location = New System.Drawing.Point(8, 160)
        Me.LstMyF.Name = "LstMyF"
        Me.LstMyF.ReadOnly = True
        Me.LstMyF.RowHeadersWidth = 21
        Me.LstMyF.RowTemplate.Height = 19
        Me.LstMyF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LstMyF.Size = New System.Drawing.Size(898, 184)
        Me.LstMyF.TabIndex = 18
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "NOM DU CHAMP"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 240
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.HeaderText = "DESCRIPTION"
        Me.DataGridViewTextBoxColumn4.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 520
        '
        'TxtMyF
        '
        Me.TxtMyF.Location = New System.Drawing.Point(4, 326)
        Me.TxtMyF.Name = "TxtMyF"
        Me.TxtMyF.Size = New System.Drawing.Size(38, 26)
        Me.TxtMyF.TabIndex = 17
        Me.TxtMyF.Visible = False
        '
        'TxtAllF
        '
        Me.TxtAllF.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtAllF.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtAllF.ForeColor = System.Drawing.Color.White
        Me.TxtAllF.Location = New System.Drawing.Point(4, 108)
        Me.TxtAllF.Name = "TxtAllF"
        Me.TxtAllF.Size = New System.Drawing.Size(46, 19)
        Me.TxtAllF.TabIndex = 16
        Me.TxtAllF.Visible = False
        '
        'CmdCancelF
        '
        Me.CmdCancelF.BackColor = System.Drawing.Color.Silver
        Me.CmdCancelF.Location = New System.Drawing.Point(694, 352)
        Me.CmdCancelF.Name = "CmdCancelF"
        Me.CmdCancelF.Size = New System.Drawing.Size(212, 22)
        Me.CmdCancelF.TabIndex = 13
        Me.CmdCancelF.Text = "Annuler"
        Me.CmdCancelF.UseVisualStyleBackColor = False
        '
        'CmdOKF
        '
        Me.CmdOKF.BackColor = System.Drawing.Color.Silver
        Me.CmdOKF.Location = New System.Drawing.Point(8, 352)
        Me.CmdOKF.Name = "CmdOKF"
        Me.CmdOKF.Size = New System.Drawing.Size(212, 22)
        Me.CmdOKF.TabIndex = 12
        Me.CmdOKF.Text = "OK"
        Me.CmdOKF.UseVisualStyleBackColor = False
        '
        'CmdDeleteMyF
        '
        Me.CmdDeleteMyF.BackColor = System.Drawing.Color.Silver
        Me.CmdDeleteMyF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDeleteMyF.Location = New System.Drawing.Point(651, 130)
        Me.CmdDeleteMyF.Name = "CmdDeleteMyF"
        Me.CmdDeleteMyF.Size = New System.Drawing.Size(53, 22)
        Me.CmdDeleteMyF.TabIndex = 11
        Me.CmdDeleteMyF.Text = "Suppr. tout"
        Me.CmdDeleteMyF.UseVisualStyleBackColor = False
        Me.CmdDeleteMyF.Visible = False
        '
        'FraSeqMy
        '
        Me.FraSeqMy.BackColor = System.Drawing.Color.Silver
        Me.FraSeqMy.Controls.Add(Me.LblSeqMy)
        Me.FraSeqMy.Location = New System.Drawing.Point(393, 134)
        Me.FraSeqMy.Name = "FraSeqMy"
        Me.FraSeqMy.Size = New System.Drawing.Size(10, 20)
        Me.FraSeqMy.TabIndex = 10
        Me.FraSeqMy.Visible = False
        '
        'LblSeqMy
        '
        Me.LblSeqMy.AutoSize = True
        Me.LblSeqMy.Location = New System.Drawing.Point(3, 3)
        Me.LblSeqMy.Name = "LblSeqMy"
        Me.LblSeqMy.Size = New System.Drawing.Size(0, 20)
        Me.LblSeqMy.TabIndex = 0
        '
        'LblF
        '
        Me.LblF.AutoSize = True
        Me.LblF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblF.ForeColor = System.Drawing.Color.DarkRed
        Me.LblF.Location = New System.Drawing.Point(40, 134)
        Me.LblF.Name = "LblF"
        Me.LblF.Size = New System.Drawing.Size(255, 20)
        Me.LblF.TabIndex = 9
        Me.LblF.Text = "champs retenus (destination)"
        '
        'FraSeqAll
        '
        Me.FraSeqAll.BackColor = System.Drawing.Color.Silver
        Me.FraSeqAll.Controls.Add(Me.LblSeqAll)
        Me.FraSeqAll.Location = New System.Drawing.Point(360, 6)
        Me.FraSeqAll.Name = "FraSeqAll"
        Me.FraSeqAll.Size = New System.Drawing.Size(10, 20)
        Me.FraSeqAll.TabIndex = 5
        Me.FraSeqAll.Visible = False
        '
        'LblSeqAll
        '
        Me.LblSeqAll.AutoSize = True
        Me.LblSeqAll.Location = New System.Drawing.Point(3, 3)
        Me.LblSeqAll.Name = "LblSeqAll"
        Me.LblSeqAll.Size = New System.Drawing.Size(0, 20)
        Me.LblSeqAll.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(40, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(471, 20)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "champs disponibles (origine) - ΔEE : chps DEE (SINP)"
        '
        'LstAllF
        '
        Me.LstAllF.AllowDrop = True
        Me.LstAllF.AllowUserToAddRows = False
        Me.LstAllF.AllowUserToDeleteRows = False
        Me.LstAllF.AllowUserToResizeColumns = False
        Me.LstAllF.AllowUserToResizeRows = False
        Me.LstAllF.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LstAllF.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.LstAllF.Location = New System.Drawing.Point(8, 32)
        Me.LstAllF.Name = "LstAllF"
        Me.LstAllF.ReadOnly = True
        Me.LstAllF.RowHeadersWidth = 21
        Me.LstAllF.RowTemplate.Height = 19
        Me.LstAllF.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LstAllF.Size = New System.Drawing.Size(898, 92)
        Me.LstAllF.TabIndex = 3
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "NOM DU CHAMP"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 240
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "DESCRIPTION"
        Me.DataGridViewTextBoxColumn2.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 520
        '
        'LblLinCol
        '
        Me.LblLinCol.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.LblLinCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLinCol.ForeColor = System.Drawing.Color.Maroon
        Me.LblLinCol.Location = New System.Drawing.Point(370, 4)
        Me.LblLinCol.Name = "LblLinCol"
        Me.LblLinCol.Size = New System.Drawing.Size(125, 30)
        Me.LblLinCol.TabIndex = 59
        Me.LblLinCol.Text = "M lignes" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "N colonnes"
        Me.LblLinCol.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TooOpen
        '
        Me.TooOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooOpen.Image = CType(resources.GetObject("TooOpen.Image"), System.Drawing.Image)
        Me.TooOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooOpen.Name = "TooOpen"
        Me.TooOpen.Size = New System.Drawing.Size(36, 36)
        '
        'TooSave
        '
        Me.TooSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooSave.Image = CType(resources.GetObject("TooSave.Image"), System.Drawing.Image)
        Me.TooSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooSave.Name = "TooSave"
        Me.TooSave.Size = New System.Drawing.Size(36, 36)
        '
        'TooExport
        '
        Me.TooExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooExport.Image = CType(resources.GetObject("TooExport.Image"), System.Drawing.Image)
        Me.TooExport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooExport.Name = "TooExport"
        Me.TooExport.Size = New System.Drawing.Size(36, 36)
        '
        'TooSelect
        '
        Me.TooSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooSelect.Image = CType(resources.GetObject("TooSelect.Image"), System.Drawing.Image)
        Me.TooSelect.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooSelect.Name = "TooSelect"
        Me.TooSelect.Size = New System.Drawing.Size(36, 36)
        '
        'TooDefault
        '
        Me.TooDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooDefault.Image = CType(resources.GetObject("TooDefault.Image"), System.Drawing.Image)
        Me.TooDefault.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooDefault.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooDefault.Name = "TooDefault"
        Me.TooDefault.Size = New System.Drawing.Size(36, 36)
        '
        'TooImpatt
        '
        Me.TooImpatt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooImpatt.Image = CType(resources.GetObject("TooImpatt.Image"), System.Drawing.Image)
        Me.TooImpatt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooImpatt.Name = "TooImpatt"
        Me.TooImpatt.Size = New System.Drawing.Size(36, 36)
        '
        'TooTtemp
        '
        Me.TooTtemp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TooTtemp.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.TooTtemp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TooOpen, Me.TooSave, Me.TooExport, Me.TooSelect, Me.TooDefault, Me.TooDefSort, Me.TooImpatt})
        Me.TooTtemp.Location = New System.Drawing.Point(0, 0)
        Me.TooTtemp.Name = "TooTtemp"
        Me.TooTtemp.Padding = New System.Windows.Forms.Padding(0)
        Me.TooTtemp.Size = New System.Drawing.Size(922, 41)
        Me.TooTtemp.TabIndex = 46
        '
        'TooDefSort
        '
        Me.TooDefSort.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooDefSort.Image = CType(resources.GetObject("TooDefSort.Image"), System.Drawing.Image)
        Me.TooDefSort.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooDefSort.Name = "TooDefSort"
        Me.TooDefSort.Size = New System.Drawing.Size(36, 36)
        '
        'CboPages
        '
        Me.CboPages.FormattingEnabled = True
        Me.CboPages.Location = New System.Drawing.Point(275, 7)
        Me.CboPages.Name = "CboPages"
        Me.CboPages.Size = New System.Drawing.Size(99, 28)
        Me.CboPages.TabIndex = 60
        '
        'FrmTTMP
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(922, 430)
        Me.Controls.Add(Me.LblHelp1)
        Me.Controls.Add(Me.LblHelp2)
        Me.Controls.Add(Me.CboPages)
        Me.Controls.Add(Me.LblLinCol)
        Me.Controls.Add(Me.FraF)
        Me.Controls.Add(Me.DgvTTMP)
        Me.Controls.Add(Me.TooTtemp)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTTMP"
        Me.Text = "VUE EN TABLEAU"
        Me.CmuDgvTtmp.ResumeLayout(False)
        CType(Me.DgvTTMP, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraF.ResumeLayout(False)
        Me.FraF.PerformLayout()
        CType(Me.LstMyF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraSeqMy.ResumeLayout(False)
        Me.FraSeqMy.PerformLayout()
        Me.FraSeqAll.ResumeLayout(False)
        Me.FraSeqAll.PerformLayout()
        CType(Me.LstAllF, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TooTtemp.ResumeLayout(False)
        Me.TooTtemp.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DgvTTMP As System.Windows.Forms.DataGridView
End Class
