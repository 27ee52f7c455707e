Partial Class FrmCONF
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCONF))
        Me.TabForm = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.TxiTrigobj = New System.Windows.Forms.TextBox()
        Me.TxiEvent = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CmdCanvas = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.CmdDelete = New System.Windows.Forms.Button()
        Me.TxiList = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxiLayout = New System.Windows.Forms.TextBox()
        Me.LblLayout = New System.Windows.Forms.Label()
        Me.TxiDisabl = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxiInvis = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxiDefault = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxiMandat = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxiTooltip = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxiCaption = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxiCase = New System.Windows.Forms.TextBox()
        Me.LblCase = New System.Windows.Forms.Label()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.TxtRecord = New System.Windows.Forms.TextBox()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Fra1 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxiExtract = New System.Windows.Forms.TextBox()
        Me.TxiDefi = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxiUpdate = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxiTab = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxiProcess = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxiField = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Fra3 = New System.Windows.Forms.Panel()
        Me.FraUpdate = New System.Windows.Forms.Panel()
        Me.CboLDs = New System.Windows.Forms.ComboBox()
        Me.CmdLDUpdate = New System.Windows.Forms.Button()
        Me.CmdLDCreate = New System.Windows.Forms.Button()
        Me.CboLDsNew = New System.Windows.Forms.ComboBox()
        Me.CboLists = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.CmdListUpdate = New System.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.CmdListCreate = New System.Windows.Forms.Button()
        Me.CboListsNew = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CmdTaxoFileOpen = New System.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.CmdCanvasOpen = New System.Windows.Forms.Button()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.CmdDescUpdate = New System.Windows.Forms.Button()
        Me.TxtDesc = New System.Windows.Forms.TextBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CboSPcoleAction = New System.Windows.Forms.ComboBox()
        Me.FraModi = New System.Windows.Forms.Panel()
        Me.CmdSPcoleUpdate = New System.Windows.Forms.Button()
        Me.CmdSPcoleKill = New System.Windows.Forms.Button()
        Me.CboSPcole = New System.Windows.Forms.ComboBox()
        Me.LblSPcole = New System.Windows.Forms.Label()
        Me.FraCrea = New System.Windows.Forms.Panel()
        Me.TxtSPcoleDesc = New System.Windows.Forms.TextBox()
        Me.CboSGroup = New System.Windows.Forms.ComboBox()
        Me.CmdSPColeCrea = New System.Windows.Forms.Button()
        Me.TxtSPcole = New System.Windows.Forms.TextBox()
        Me.LblSPcoleCreate = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.CmdImport = New System.Windows.Forms.Button()
        Me.CmdExport = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.CboTrigVal = New System.Windows.Forms.ComboBox()
        Me.CboForm = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.CbcControl = New System.Windows.Forms.ComboBox()
        Me.CbcForm = New System.Windows.Forms.ComboBox()
        Me.FraPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.TimScrollit = New System.Windows.Forms.Timer(Me.components)
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.DiaSave = New System.Windows.Forms.SaveFileDialog()
        Me.TabForm.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Fra0.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.Fra1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Fra3.SuspendLayout()
        Me.FraUpdate.SuspendLayout()
        Me.FraModi.SuspendLayout()
        Me.FraCrea.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FraPrep.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabForm
        '
        Me.TabForm.Controls.Add(Me.TabPage1)
        Me.TabForm.Controls.Add(Me.TabPage2)
        Me.TabForm.Controls.Add(Me.TabPage3)
        Me.TabForm.Controls.Add(Me.TabPage4)
        Me.TabForm.Location = New System.Drawing.Point(6, 116)
        Me.TabForm.Name = "TabForm"
        Me.TabForm.SelectedIndex = 0
        Me.TabForm.Size = New System.Drawing.Size(728, 416)
        Me.TabForm.TabIndex = 122
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabPage1.Controls.Add(Me.Fra0)
        Me.TabPage1.Controls.Add(Me.FraHide2)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(720, 390)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Param. dynamiques - déclenchements"
        '
        'Fra0
        '
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Fra0.Controls.Add(Me.TxiTrigobj)
        Me.Fra0.Controls.Add(Me.TxiEvent)
        Me.Fra0.Controls.Add(Me.Label25)
        Me.Fra0.Controls.Add(Me.CmdCanvas)
        Me.Fra0.Controls.Add(Me.Label24)
        Me.Fra0.Controls.Add(Me.Label23)
        Me.Fra0.Controls.Add(Me.CmdDelete)
        Me.Fra0.Controls.Add(Me.TxiList)
        Me.Fra0.Controls.Add(Me.Label13)
        Me.Fra0.Controls.Add(Me.TxiLayout)
        Me.Fra0.Controls.Add(Me.LblLayout)
        Me.Fra0.Controls.Add(Me.TxiDisabl)
        Me.Fra0.Controls.Add(Me.Label11)
        Me.Fra0.Controls.Add(Me.TxiInvis)
        Me.Fra0.Controls.Add(Me.Label12)
        Me.Fra0.Controls.Add(Me.Label8)
        Me.Fra0.Controls.Add(Me.TxiDefault)
        Me.Fra0.Controls.Add(Me.Label6)
        Me.Fra0.Controls.Add(Me.TxiMandat)
        Me.Fra0.Controls.Add(Me.Label4)
        Me.Fra0.Controls.Add(Me.TxiTooltip)
        Me.Fra0.Controls.Add(Me.Label5)
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.TxiCaption)
        Me.Fra0.Controls.Add(Me.Label1)
        Me.Fra0.Controls.Add(Me.TxiCase)
        Me.Fra0.Controls.Add(Me.LblCase)
        Me.Fra0.Controls.Add(Me.CmdMovPrev)
        Me.Fra0.Controls.Add(Me.CmdMovNext)
        Me.Fra0.Controls.Add(Me.CmdMovLast)
        Me.Fra0.Controls.Add(Me.CmdMovFirst)
        Me.Fra0.Controls.Add(Me.PicCount)
        Me.Fra0.Location = New System.Drawing.Point(0, 0)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.Size = New System.Drawing.Size(724, 394)
        Me.Fra0.TabIndex = 90
        '
        'TxiTrigobj
        '
        Me.TxiTrigobj.AcceptsReturn = True
        Me.TxiTrigobj.BackColor = System.Drawing.Color.White
        Me.TxiTrigobj.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTrigobj.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTrigobj.ForeColor = System.Drawing.Color.Green
        Me.TxiTrigobj.Location = New System.Drawing.Point(630, 326)
        Me.TxiTrigobj.MaxLength = 0
        Me.TxiTrigobj.Multiline = True
        Me.TxiTrigobj.Name = "TxiTrigobj"
        Me.TxiTrigobj.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTrigobj.Size = New System.Drawing.Size(36, 18)
        Me.TxiTrigobj.TabIndex = 202
        Me.TxiTrigobj.Tag = "FULL"
        Me.TxiTrigobj.Visible = False
        '
        'TxiEvent
        '
        Me.TxiEvent.AcceptsReturn = True
        Me.TxiEvent.BackColor = System.Drawing.Color.White
        Me.TxiEvent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiEvent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiEvent.ForeColor = System.Drawing.Color.Green
        Me.TxiEvent.Location = New System.Drawing.Point(570, 326)
        Me.TxiEvent.MaxLength = 0
        Me.TxiEvent.Multiline = True
        Me.TxiEvent.Name = "TxiEvent"
        Me.TxiEvent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiEvent.Size = New System.Drawing.Size(36, 18)
        Me.TxiEvent.TabIndex = 201
        Me.TxiEvent.Tag = "FULL"
        Me.TxiEvent.Visible = False
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(519, 6)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(185, 61)
        Me.Label25.TabIndex = 200
        Me.Label25.Text = "Un cas peut être ""tout supergroupe ou superprotocole"", ou bien un supergroupe ou " & _
    "un superprotocole particulier"
        '
        'CmdCanvas
        '
        Me.CmdCanvas.BackColor = System.Drawing.Color.White
        Me.CmdCanvas.Enabled = False
        Me.CmdCanvas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdCanvas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CmdCanvas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCanvas.ForeColor = System.Drawing.Color.Silver
        Me.CmdCanvas.Location = New System.Drawing.Point(554, 246)
        Me.CmdCanvas.Name = "CmdCanvas"
        Me.CmdCanvas.Size = New System.Drawing.Size(152, 46)
        Me.CmdCanvas.TabIndex = 199
        Me.CmdCanvas.Text = "Assistant modification" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "  du canevas"
        Me.Stt.SetToolTip(Me.CmdCanvas, resources.GetString("CmdCanvas.ToolTip"))
        Me.CmdCanvas.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(542, 152)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(162, 17)
        Me.Label24.TabIndex = 198
        Me.Label24.Text = "(boîte étiquette seulement)"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(544, 104)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(162, 17)
        Me.Label23.TabIndex = 197
        Me.Label23.Text = "(boîte étiquette seulement)"
        '
        'CmdDelete
        '
        Me.CmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.CmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdDelete.Image = CType(resources.GetObject("CmdDelete.Image"), System.Drawing.Image)
        Me.CmdDelete.Location = New System.Drawing.Point(600, 70)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdDelete.Size = New System.Drawing.Size(30, 27)
        Me.CmdDelete.TabIndex = 195
        Me.CmdDelete.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdDelete.UseVisualStyleBackColor = False
        '
        'TxiList
        '
        Me.TxiList.AcceptsReturn = True
        Me.TxiList.BackColor = System.Drawing.Color.White
        Me.TxiList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiList.ForeColor = System.Drawing.Color.Green
        Me.TxiList.Location = New System.Drawing.Point(193, 80)
        Me.TxiList.MaxLength = 0
        Me.TxiList.Multiline = True
        Me.TxiList.Name = "TxiList"
        Me.TxiList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiList.Size = New System.Drawing.Size(345, 18)
        Me.TxiList.TabIndex = 192
        Me.TxiList.Tag = "FULL"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(13, 82)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(179, 17)
        Me.Label13.TabIndex = 191
        Me.Label13.Text = "Liste de choix associée"
        '
        'TxiLayout
        '
        Me.TxiLayout.AcceptsReturn = True
        Me.TxiLayout.BackColor = System.Drawing.Color.White
        Me.TxiLayout.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLayout.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLayout.Enabled = False
        Me.TxiLayout.ForeColor = System.Drawing.Color.Green
        Me.TxiLayout.Location = New System.Drawing.Point(192, 245)
        Me.TxiLayout.MaxLength = 0
        Me.TxiLayout.Multiline = True
        Me.TxiLayout.Name = "TxiLayout"
        Me.TxiLayout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLayout.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiLayout.Size = New System.Drawing.Size(345, 95)
        Me.TxiLayout.TabIndex = 188
        Me.TxiLayout.Tag = "FULL"
        '
        'LblLayout
        '
        Me.LblLayout.BackColor = System.Drawing.Color.Transparent
        Me.LblLayout.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLayout.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLayout.Location = New System.Drawing.Point(12, 247)
        Me.LblLayout.Name = "LblLayout"
        Me.LblLayout.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLayout.Size = New System.Drawing.Size(172, 113)
        Me.LblLayout.TabIndex = 187
        Me.LblLayout.Text = "zut"
        '
        'TxiDisabl
        '
        Me.TxiDisabl.AcceptsReturn = True
        Me.TxiDisabl.BackColor = System.Drawing.Color.White
        Me.TxiDisabl.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDisabl.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDisabl.ForeColor = System.Drawing.Color.Green
        Me.TxiDisabl.Location = New System.Drawing.Point(192, 221)
        Me.TxiDisabl.MaxLength = 0
        Me.TxiDisabl.Multiline = True
        Me.TxiDisabl.Name = "TxiDisabl"
        Me.TxiDisabl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDisabl.Size = New System.Drawing.Size(345, 18)
        Me.TxiDisabl.TabIndex = 186
        Me.TxiDisabl.Tag = "FULL"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(12, 223)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(179, 17)
        Me.Label11.TabIndex = 185
        Me.Label11.Text = "Saisir 'x' pour boîte désactivée"
        '
        'TxiInvis
        '
        Me.TxiInvis.AcceptsReturn = True
        Me.TxiInvis.BackColor = System.Drawing.Color.White
        Me.TxiInvis.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiInvis.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiInvis.ForeColor = System.Drawing.Color.Green
        Me.TxiInvis.Location = New System.Drawing.Point(192, 197)
        Me.TxiInvis.MaxLength = 0
        Me.TxiInvis.Multiline = True
        Me.TxiInvis.Name = "TxiInvis"
        Me.TxiInvis.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiInvis.Size = New System.Drawing.Size(345, 18)
        Me.TxiInvis.TabIndex = 184
        Me.TxiInvis.Tag = "FULL"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(12, 199)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(179, 17)
        Me.Label12.TabIndex = 183
        Me.Label12.Text = "Saisir 'x' pour boîte invisible"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(440, 176)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(278, 17)
        Me.Label8.TabIndex = 182
        Me.Label8.Text = "... ou $REP pour répéter dans une nouvelle création"
        '
        'TxiDefault
        '
        Me.TxiDefault.AcceptsReturn = True
        Me.TxiDefault.BackColor = System.Drawing.Color.White
        Me.TxiDefault.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDefault.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDefault.ForeColor = System.Drawing.Color.Green
        Me.TxiDefault.Location = New System.Drawing.Point(193, 174)
        Me.TxiDefault.MaxLength = 0
        Me.TxiDefault.Multiline = True
        Me.TxiDefault.Name = "TxiDefault"
        Me.TxiDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDefault.Size = New System.Drawing.Size(241, 18)
        Me.TxiDefault.TabIndex = 181
        Me.TxiDefault.Tag = "FULL"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(13, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(179, 17)
        Me.Label6.TabIndex = 180
        Me.Label6.Text = "Valeur par défaut"
        '
        'TxiMandat
        '
        Me.TxiMandat.AcceptsReturn = True
        Me.TxiMandat.BackColor = System.Drawing.Color.White
        Me.TxiMandat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiMandat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiMandat.ForeColor = System.Drawing.Color.Green
        Me.TxiMandat.Location = New System.Drawing.Point(193, 151)
        Me.TxiMandat.MaxLength = 0
        Me.TxiMandat.Multiline = True
        Me.TxiMandat.Name = "TxiMandat"
        Me.TxiMandat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiMandat.Size = New System.Drawing.Size(345, 18)
        Me.TxiMandat.TabIndex = 177
        Me.TxiMandat.Tag = "FULL"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(13, 153)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(191, 17)
        Me.Label4.TabIndex = 176
        Me.Label4.Text = "Libellé donnée si obligatoire"
        '
        'TxiTooltip
        '
        Me.TxiTooltip.AcceptsReturn = True
        Me.TxiTooltip.BackColor = System.Drawing.Color.White
        Me.TxiTooltip.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTooltip.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTooltip.ForeColor = System.Drawing.Color.Green
        Me.TxiTooltip.Location = New System.Drawing.Point(193, 127)
        Me.TxiTooltip.MaxLength = 0
        Me.TxiTooltip.Multiline = True
        Me.TxiTooltip.Name = "TxiTooltip"
        Me.TxiTooltip.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTooltip.Size = New System.Drawing.Size(511, 18)
        Me.TxiTooltip.TabIndex = 175
        Me.TxiTooltip.Tag = "FULL"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(13, 129)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(179, 17)
        Me.Label5.TabIndex = 174
        Me.Label5.Text = "Infobulle"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(13, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(179, 17)
        Me.Label2.TabIndex = 173
        Me.Label2.Text = "Cas de déclenchement"
        '
        'TxiCaption
        '
        Me.TxiCaption.AcceptsReturn = True
        Me.TxiCaption.BackColor = System.Drawing.Color.White
        Me.TxiCaption.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCaption.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCaption.ForeColor = System.Drawing.Color.Green
        Me.TxiCaption.Location = New System.Drawing.Point(193, 103)
        Me.TxiCaption.MaxLength = 0
        Me.TxiCaption.Multiline = True
        Me.TxiCaption.Name = "TxiCaption"
        Me.TxiCaption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCaption.Size = New System.Drawing.Size(345, 18)
        Me.TxiCaption.TabIndex = 172
        Me.TxiCaption.Tag = "FULL"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(13, 105)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(179, 17)
        Me.Label1.TabIndex = 171
        Me.Label1.Text = "Libellé de la donnée"
        '
        'TxiCase
        '
        Me.TxiCase.AcceptsReturn = True
        Me.TxiCase.BackColor = System.Drawing.Color.White
        Me.TxiCase.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCase.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCase.ForeColor = System.Drawing.Color.Green
        Me.TxiCase.Location = New System.Drawing.Point(193, 57)
        Me.TxiCase.MaxLength = 0
        Me.TxiCase.Multiline = True
        Me.TxiCase.Name = "TxiCase"
        Me.TxiCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCase.Size = New System.Drawing.Size(320, 18)
        Me.TxiCase.TabIndex = 170
        Me.TxiCase.Tag = "FULL"
        '
        'LblCase
        '
        Me.LblCase.BackColor = System.Drawing.Color.Transparent
        Me.LblCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCase.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCase.Location = New System.Drawing.Point(14, 60)
        Me.LblCase.Name = "LblCase"
        Me.LblCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCase.Size = New System.Drawing.Size(124, 20)
        Me.LblCase.TabIndex = 169
        Me.LblCase.Text = "Libellé du cas"
        '
        'CmdMovPrev
        '
        Me.CmdMovPrev.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovPrev.Image = CType(resources.GetObject("CmdMovPrev.Image"), System.Drawing.Image)
        Me.CmdMovPrev.Location = New System.Drawing.Point(266, 13)
        Me.CmdMovPrev.Name = "CmdMovPrev"
        Me.CmdMovPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovPrev.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovPrev.TabIndex = 129
        Me.CmdMovPrev.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovPrev.UseVisualStyleBackColor = False
        '
        'CmdMovNext
        '
        Me.CmdMovNext.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovNext.Image = CType(resources.GetObject("CmdMovNext.Image"), System.Drawing.Image)
        Me.CmdMovNext.Location = New System.Drawing.Point(335, 13)
        Me.CmdMovNext.Name = "CmdMovNext"
        Me.CmdMovNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovNext.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovNext.TabIndex = 132
        Me.CmdMovNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovNext.UseVisualStyleBackColor = False
        '
        'CmdMovLast
        '
        Me.CmdMovLast.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovLast.Image = CType(resources.GetObject("CmdMovLast.Image"), System.Drawing.Image)
        Me.CmdMovLast.Location = New System.Drawing.Point(355, 13)
        Me.CmdMovLast.Name = "CmdMovLast"
        Me.CmdMovLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovLast.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovLast.TabIndex = 131
        Me.CmdMovLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovLast.UseVisualStyleBackColor = False
        '
        'CmdMovFirst
        '
        Me.CmdMovFirst.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovFirst.Image = CType(resources.GetObject("CmdMovFirst.Image"), System.Drawing.Image)
        Me.CmdMovFirst.Location = New System.Drawing.Point(246, 13)
        Me.CmdMovFirst.Name = "CmdMovFirst"
        Me.CmdMovFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovFirst.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovFirst.TabIndex = 130
        Me.CmdMovFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovFirst.UseVisualStyleBackColor = False
        '
        'PicCount
        '
        Me.PicCount.BackColor = System.Drawing.SystemColors.Control
        Me.PicCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.PicCount.Controls.Add(Me.LblNo)
        Me.PicCount.Controls.Add(Me.TxtRecord)
        Me.PicCount.Controls.Add(Me.LblCount)
        Me.PicCount.Controls.Add(Me.Label3)
        Me.PicCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicCount.Location = New System.Drawing.Point(194, 11)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(268, 21)
        Me.PicCount.TabIndex = 128
        Me.PicCount.TabStop = True
        '
        'LblNo
        '
        Me.LblNo.BackColor = System.Drawing.Color.Transparent
        Me.LblNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNo.Location = New System.Drawing.Point(91, 1)
        Me.LblNo.Name = "LblNo"
        Me.LblNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNo.Size = New System.Drawing.Size(44, 17)
        Me.LblNo.TabIndex = 163
        Me.LblNo.Text = "Taxon..."
        '
        'TxtRecord
        '
        Me.TxtRecord.AcceptsReturn = True
        Me.TxtRecord.BackColor = System.Drawing.SystemColors.Menu
        Me.TxtRecord.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtRecord.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TxtRecord.ForeColor = System.Drawing.Color.Cyan
        Me.TxtRecord.Location = New System.Drawing.Point(16, 0)
        Me.TxtRecord.MaxLength = 0
        Me.TxtRecord.Name = "TxtRecord"
        Me.TxtRecord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtRecord.Size = New System.Drawing.Size(33, 13)
        Me.TxtRecord.TabIndex = 35
        Me.TxtRecord.Text = "Enr."
        '
        'LblCount
        '
        Me.LblCount.BackColor = System.Drawing.SystemColors.Control
        Me.LblCount.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.LblCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCount.Location = New System.Drawing.Point(212, 2)
        Me.LblCount.Name = "LblCount"
        Me.LblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCount.Size = New System.Drawing.Size(41, 17)
        Me.LblCount.TabIndex = 31
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(184, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(20, 17)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "de"
        '
        'FraHide2
        '
        Me.FraHide2.Location = New System.Drawing.Point(0, 378)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(728, 16)
        Me.FraHide2.TabIndex = 89
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Fra1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(720, 390)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Param. statiques - définitions des champs"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Fra1
        '
        Me.Fra1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Fra1.Controls.Add(Me.Label19)
        Me.Fra1.Controls.Add(Me.Label16)
        Me.Fra1.Controls.Add(Me.Label17)
        Me.Fra1.Controls.Add(Me.Label14)
        Me.Fra1.Controls.Add(Me.TxiExtract)
        Me.Fra1.Controls.Add(Me.TxiDefi)
        Me.Fra1.Controls.Add(Me.Label7)
        Me.Fra1.Controls.Add(Me.TxiUpdate)
        Me.Fra1.Controls.Add(Me.Label9)
        Me.Fra1.Controls.Add(Me.TxiTab)
        Me.Fra1.Controls.Add(Me.Label15)
        Me.Fra1.Controls.Add(Me.TxiProcess)
        Me.Fra1.Controls.Add(Me.Label18)
        Me.Fra1.Controls.Add(Me.TxiField)
        Me.Fra1.Controls.Add(Me.Label21)
        Me.Fra1.Location = New System.Drawing.Point(0, 0)
        Me.Fra1.Name = "Fra1"
        Me.Fra1.Size = New System.Drawing.Size(724, 394)
        Me.Fra1.TabIndex = 91
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(280, 118)
        Me.Label19.Name = "Label19"
        Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label19.Size = New System.Drawing.Size(340, 58)
        Me.Label19.TabIndex = 219
        Me.Label19.Text = "(AN : alphanumérique, VAL : numérique, CHOI : choix, DATE : date, COOR: latitude/l" & _
    "ongitude, CUSR/DUSR : utilisateur création/dernière modif., CDAT/DDAT : date créa" & _
    "tion/dernière modif.)"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(274, 237)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(290, 17)
        Me.Label16.TabIndex = 218
        Me.Label16.Text = "(vide : pas de critères, x : critère possible)"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(275, 214)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(179, 17)
        Me.Label17.TabIndex = 217
        Me.Label17.Text = "(vide : non modifiable, x : modifiable)"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(11, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(176, 17)
        Me.Label14.TabIndex = 216
        Me.Label14.Text = "Indicateur d'extraction"
        '
        'TxiExtract
        '
        Me.TxiExtract.AcceptsReturn = True
        Me.TxiExtract.BackColor = System.Drawing.Color.White
        Me.TxiExtract.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiExtract.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiExtract.ForeColor = System.Drawing.Color.Green
        Me.TxiExtract.Location = New System.Drawing.Point(192, 235)
        Me.TxiExtract.MaxLength = 0
        Me.TxiExtract.Multiline = True
        Me.TxiExtract.Name = "TxiExtract"
        Me.TxiExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiExtract.Size = New System.Drawing.Size(62, 18)
        Me.TxiExtract.TabIndex = 214
        Me.TxiExtract.Tag = "FULL"
        '
        'TxiDefi
        '
        Me.TxiDefi.AcceptsReturn = True
        Me.TxiDefi.BackColor = System.Drawing.Color.White
        Me.TxiDefi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDefi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDefi.ForeColor = System.Drawing.Color.Green
        Me.TxiDefi.Location = New System.Drawing.Point(193, 46)
        Me.TxiDefi.MaxLength = 0
        Me.TxiDefi.Multiline = True
        Me.TxiDefi.Name = "TxiDefi"
        Me.TxiDefi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDefi.Size = New System.Drawing.Size(345, 42)
        Me.TxiDefi.TabIndex = 213
        Me.TxiDefi.Tag = "FULL"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(13, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(179, 17)
        Me.Label7.TabIndex = 212
        Me.Label7.Text = "Définition du champ"
        '
        'TxiUpdate
        '
        Me.TxiUpdate.AcceptsReturn = True
        Me.TxiUpdate.BackColor = System.Drawing.Color.White
        Me.TxiUpdate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiUpdate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiUpdate.ForeColor = System.Drawing.Color.Green
        Me.TxiUpdate.Location = New System.Drawing.Point(192, 211)
        Me.TxiUpdate.MaxLength = 0
        Me.TxiUpdate.Multiline = True
        Me.TxiUpdate.Name = "TxiUpdate"
        Me.TxiUpdate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiUpdate.Size = New System.Drawing.Size(62, 18)
        Me.TxiUpdate.TabIndex = 211
        Me.TxiUpdate.Tag = "FULL"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 213)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(179, 17)
        Me.Label9.TabIndex = 210
        Me.Label9.Text = "Indicateur de modif./création"
        '
        'TxiTab
        '
        Me.TxiTab.AcceptsReturn = True
        Me.TxiTab.BackColor = System.Drawing.Color.White
        Me.TxiTab.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTab.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTab.ForeColor = System.Drawing.Color.Green
        Me.TxiTab.Location = New System.Drawing.Point(192, 163)
        Me.TxiTab.MaxLength = 0
        Me.TxiTab.Multiline = True
        Me.TxiTab.Name = "TxiTab"
        Me.TxiTab.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTab.Size = New System.Drawing.Size(62, 18)
        Me.TxiTab.TabIndex = 207
        Me.TxiTab.Tag = "FULL"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(12, 165)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(179, 17)
        Me.Label15.TabIndex = 206
        Me.Label15.Text = "N° ordre de tabulation"
        '
        'TxiProcess
        '
        Me.TxiProcess.AcceptsReturn = True
        Me.TxiProcess.BackColor = System.Drawing.Color.White
        Me.TxiProcess.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiProcess.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiProcess.ForeColor = System.Drawing.Color.Green
        Me.TxiProcess.Location = New System.Drawing.Point(193, 117)
        Me.TxiProcess.MaxLength = 0
        Me.TxiProcess.Multiline = True
        Me.TxiProcess.Name = "TxiProcess"
        Me.TxiProcess.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiProcess.Size = New System.Drawing.Size(61, 18)
        Me.TxiProcess.TabIndex = 202
        Me.TxiProcess.Tag = "FULL"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(13, 119)
        Me.Label18.Name = "Label18"
        Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label18.Size = New System.Drawing.Size(179, 17)
        Me.Label18.TabIndex = 201
        Me.Label18.Text = "Procédé"
        '
        'TxiField
        '
        Me.TxiField.AcceptsReturn = True
        Me.TxiField.BackColor = System.Drawing.Color.White
        Me.TxiField.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiField.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiField.ForeColor = System.Drawing.Color.Green
        Me.TxiField.Location = New System.Drawing.Point(193, 22)
        Me.TxiField.MaxLength = 0
        Me.TxiField.Multiline = True
        Me.TxiField.Name = "TxiField"
        Me.TxiField.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiField.Size = New System.Drawing.Size(345, 18)
        Me.TxiField.TabIndex = 196
        Me.TxiField.Tag = "FULL"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(13, 24)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(179, 17)
        Me.Label21.TabIndex = 195
        Me.Label21.Text = "Nom du champ"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Fra3)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(720, 390)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Assistant superprotocole"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Fra3
        '
        Me.Fra3.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Fra3.Controls.Add(Me.FraUpdate)
        Me.Fra3.Controls.Add(Me.Label26)
        Me.Fra3.Controls.Add(Me.CboSPcoleAction)
        Me.Fra3.Controls.Add(Me.FraModi)
        Me.Fra3.Controls.Add(Me.FraCrea)
        Me.Fra3.Location = New System.Drawing.Point(-3, 0)
        Me.Fra3.Name = "Fra3"
        Me.Fra3.Size = New System.Drawing.Size(724, 394)
        Me.Fra3.TabIndex = 92
        '
        'FraUpdate
        '
        Me.FraUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.FraUpdate.Controls.Add(Me.CboLDs)
        Me.FraUpdate.Controls.Add(Me.CmdLDUpdate)
        Me.FraUpdate.Controls.Add(Me.CmdLDCreate)
        Me.FraUpdate.Controls.Add(Me.CboLDsNew)
        Me.FraUpdate.Controls.Add(Me.CboLists)
        Me.FraUpdate.Controls.Add(Me.Label31)
        Me.FraUpdate.Controls.Add(Me.Label33)
        Me.FraUpdate.Controls.Add(Me.CmdListUpdate)
        Me.FraUpdate.Controls.Add(Me.Label28)
        Me.FraUpdate.Controls.Add(Me.CmdListCreate)
        Me.FraUpdate.Controls.Add(Me.CboListsNew)
        Me.FraUpdate.Controls.Add(Me.Label27)
        Me.FraUpdate.Controls.Add(Me.CmdTaxoFileOpen)
        Me.FraUpdate.Controls.Add(Me.Label30)
        Me.FraUpdate.Controls.Add(Me.CmdCanvasOpen)
        Me.FraUpdate.Controls.Add(Me.Label32)
        Me.FraUpdate.Controls.Add(Me.CmdDescUpdate)
        Me.FraUpdate.Controls.Add(Me.TxtDesc)
        Me.FraUpdate.Controls.Add(Me.Label29)
        Me.FraUpdate.Location = New System.Drawing.Point(8, 125)
        Me.FraUpdate.Name = "FraUpdate"
        Me.FraUpdate.Size = New System.Drawing.Size(710, 205)
        Me.FraUpdate.TabIndex = 237
        Me.FraUpdate.Visible = False
        '
        'CboLDs
        '
        Me.CboLDs.FormattingEnabled = True
        Me.CboLDs.Location = New System.Drawing.Point(268, 175)
        Me.CboLDs.Name = "CboLDs"
        Me.CboLDs.Size = New System.Drawing.Size(340, 21)
        Me.CboLDs.TabIndex = 256
        '
        'CmdLDUpdate
        '
        Me.CmdLDUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdLDUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLDUpdate.ForeColor = System.Drawing.Color.White
        Me.CmdLDUpdate.Location = New System.Drawing.Point(618, 173)
        Me.CmdLDUpdate.Name = "CmdLDUpdate"
        Me.CmdLDUpdate.Size = New System.Drawing.Size(84, 23)
        Me.CmdLDUpdate.TabIndex = 255
        Me.CmdLDUpdate.Text = "Modifier"
        Me.CmdLDUpdate.UseVisualStyleBackColor = False
        '
        'CmdLDCreate
        '
        Me.CmdLDCreate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdLDCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdLDCreate.ForeColor = System.Drawing.Color.White
        Me.CmdLDCreate.Location = New System.Drawing.Point(618, 147)
        Me.CmdLDCreate.Name = "CmdLDCreate"
        Me.CmdLDCreate.Size = New System.Drawing.Size(84, 23)
        Me.CmdLDCreate.TabIndex = 254
        Me.CmdLDCreate.Text = "Créer"
        Me.CmdLDCreate.UseVisualStyleBackColor = False
        '
        'CboLDsNew
        '
        Me.CboLDsNew.FormattingEnabled = True
        Me.CboLDsNew.Location = New System.Drawing.Point(268, 149)
        Me.CboLDsNew.Name = "CboLDsNew"
        Me.CboLDsNew.Size = New System.Drawing.Size(340, 21)
        Me.CboLDsNew.TabIndex = 253
        '
        'CboLists
        '
        Me.CboLists.FormattingEnabled = True
        Me.CboLists.Location = New System.Drawing.Point(268, 121)
        Me.CboLists.Name = "CboLists"
        Me.CboLists.Size = New System.Drawing.Size(340, 21)
        Me.CboLists.TabIndex = 252
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(6, 176)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(256, 18)
        Me.Label31.TabIndex = 251
        Me.Label31.Text = "... ou déjà créés, à modifier"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(0, 122)
        Me.Label33.Name = "Label33"
        Me.Label33.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label33.Size = New System.Drawing.Size(231, 18)
        Me.Label33.TabIndex = 250
        Me.Label33.Text = " ... ou déjà créées, à modifier"
        '
        'CmdListUpdate
        '
        Me.CmdListUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdListUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdListUpdate.ForeColor = System.Drawing.Color.White
        Me.CmdListUpdate.Location = New System.Drawing.Point(618, 119)
        Me.CmdListUpdate.Name = "CmdListUpdate"
        Me.CmdListUpdate.Size = New System.Drawing.Size(84, 23)
        Me.CmdListUpdate.TabIndex = 249
        Me.CmdListUpdate.Text = "Modifier"
        Me.CmdListUpdate.UseVisualStyleBackColor = False
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(6, 150)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(246, 18)
        Me.Label28.TabIndex = 245
        Me.Label28.Text = "Bloc pseudo-champs spécifiques : à créer"
        '
        'CmdListCreate
        '
        Me.CmdListCreate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdListCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdListCreate.ForeColor = System.Drawing.Color.White
        Me.CmdListCreate.Location = New System.Drawing.Point(618, 93)
        Me.CmdListCreate.Name = "CmdListCreate"
        Me.CmdListCreate.Size = New System.Drawing.Size(84, 23)
        Me.CmdListCreate.TabIndex = 244
        Me.CmdListCreate.Text = "Créer"
        Me.CmdListCreate.UseVisualStyleBackColor = False
        '
        'CboListsNew
        '
        Me.CboListsNew.FormattingEnabled = True
        Me.CboListsNew.Location = New System.Drawing.Point(268, 95)
        Me.CboListsNew.Name = "CboListsNew"
        Me.CboListsNew.Size = New System.Drawing.Size(340, 21)
        Me.CboListsNew.TabIndex = 241
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(1, 97)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(231, 18)
        Me.Label27.TabIndex = 240
        Me.Label27.Text = " Listes de choix spécifiques : à créer"
        '
        'CmdTaxoFileOpen
        '
        Me.CmdTaxoFileOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdTaxoFileOpen.ForeColor = System.Drawing.Color.White
        Me.CmdTaxoFileOpen.Location = New System.Drawing.Point(268, 63)
        Me.CmdTaxoFileOpen.Name = "CmdTaxoFileOpen"
        Me.CmdTaxoFileOpen.Size = New System.Drawing.Size(338, 23)
        Me.CmdTaxoFileOpen.TabIndex = 239
        Me.CmdTaxoFileOpen.Text = "Ouvrir et vérifier le fonctionnement du fichier "
        Me.CmdTaxoFileOpen.UseVisualStyleBackColor = False
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(4, 68)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(188, 18)
        Me.Label30.TabIndex = 238
        Me.Label30.Text = "Taxons spécifiques"
        '
        'CmdCanvasOpen
        '
        Me.CmdCanvasOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdCanvasOpen.ForeColor = System.Drawing.Color.White
        Me.CmdCanvasOpen.Location = New System.Drawing.Point(268, 33)
        Me.CmdCanvasOpen.Name = "CmdCanvasOpen"
        Me.CmdCanvasOpen.Size = New System.Drawing.Size(338, 23)
        Me.CmdCanvasOpen.TabIndex = 236
        Me.CmdCanvasOpen.Text = "Accès à l'assistant de modification de canevas "
        Me.CmdCanvasOpen.UseVisualStyleBackColor = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(4, 38)
        Me.Label32.Name = "Label32"
        Me.Label32.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label32.Size = New System.Drawing.Size(188, 18)
        Me.Label32.TabIndex = 235
        Me.Label32.Text = "Canevas spécifique"
        '
        'CmdDescUpdate
        '
        Me.CmdDescUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdDescUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDescUpdate.ForeColor = System.Drawing.Color.White
        Me.CmdDescUpdate.Location = New System.Drawing.Point(619, 6)
        Me.CmdDescUpdate.Name = "CmdDescUpdate"
        Me.CmdDescUpdate.Size = New System.Drawing.Size(84, 23)
        Me.CmdDescUpdate.TabIndex = 233
        Me.CmdDescUpdate.Text = "Modifier"
        Me.CmdDescUpdate.UseVisualStyleBackColor = False
        '
        'TxtDesc
        '
        Me.TxtDesc.AcceptsReturn = True
        Me.TxtDesc.BackColor = System.Drawing.Color.White
        Me.TxtDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDesc.ForeColor = System.Drawing.Color.Green
        Me.TxtDesc.Location = New System.Drawing.Point(269, 8)
        Me.TxtDesc.MaxLength = 0
        Me.TxtDesc.Multiline = True
        Me.TxtDesc.Name = "TxtDesc"
        Me.TxtDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDesc.Size = New System.Drawing.Size(333, 18)
        Me.TxtDesc.TabIndex = 232
        Me.TxtDesc.Tag = "FULL"
        Me.Stt.SetToolTip(Me.TxtDesc, resources.GetString("TxtDesc.ToolTip"))
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(5, 10)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(188, 18)
        Me.Label29.TabIndex = 222
        Me.Label29.Text = "Description courte "
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(72, 22)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(130, 13)
        Me.Label26.TabIndex = 236
        Me.Label26.Text = "Action à entreprendre"
        '
        'CboSPcoleAction
        '
        Me.CboSPcoleAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CboSPcoleAction.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboSPcoleAction.ForeColor = System.Drawing.Color.White
        Me.CboSPcoleAction.FormattingEnabled = True
        Me.CboSPcoleAction.Location = New System.Drawing.Point(220, 18)
        Me.CboSPcoleAction.Name = "CboSPcoleAction"
        Me.CboSPcoleAction.Size = New System.Drawing.Size(436, 21)
        Me.CboSPcoleAction.TabIndex = 235
        '
        'FraModi
        '
        Me.FraModi.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.FraModi.Controls.Add(Me.CmdSPcoleUpdate)
        Me.FraModi.Controls.Add(Me.CmdSPcoleKill)
        Me.FraModi.Controls.Add(Me.CboSPcole)
        Me.FraModi.Controls.Add(Me.LblSPcole)
        Me.FraModi.Location = New System.Drawing.Point(8, 91)
        Me.FraModi.Name = "FraModi"
        Me.FraModi.Size = New System.Drawing.Size(710, 26)
        Me.FraModi.TabIndex = 228
        Me.FraModi.Visible = False
        '
        'CmdSPcoleUpdate
        '
        Me.CmdSPcoleUpdate.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdSPcoleUpdate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSPcoleUpdate.ForeColor = System.Drawing.Color.White
        Me.CmdSPcoleUpdate.Location = New System.Drawing.Point(619, 2)
        Me.CmdSPcoleUpdate.Name = "CmdSPcoleUpdate"
        Me.CmdSPcoleUpdate.Size = New System.Drawing.Size(84, 23)
        Me.CmdSPcoleUpdate.TabIndex = 231
        Me.CmdSPcoleUpdate.Text = "Modifier"
        Me.CmdSPcoleUpdate.UseVisualStyleBackColor = False
        '
        'CmdSPcoleKill
        '
        Me.CmdSPcoleKill.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdSPcoleKill.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSPcoleKill.ForeColor = System.Drawing.Color.White
        Me.CmdSPcoleKill.Location = New System.Drawing.Point(619, 2)
        Me.CmdSPcoleKill.Name = "CmdSPcoleKill"
        Me.CmdSPcoleKill.Size = New System.Drawing.Size(84, 23)
        Me.CmdSPcoleKill.TabIndex = 230
        Me.CmdSPcoleKill.Text = "Supprimer"
        Me.CmdSPcoleKill.UseVisualStyleBackColor = False
        '
        'CboSPcole
        '
        Me.CboSPcole.FormattingEnabled = True
        Me.CboSPcole.Location = New System.Drawing.Point(194, 2)
        Me.CboSPcole.Name = "CboSPcole"
        Me.CboSPcole.Size = New System.Drawing.Size(156, 21)
        Me.CboSPcole.TabIndex = 226
        '
        'LblSPcole
        '
        Me.LblSPcole.BackColor = System.Drawing.Color.Transparent
        Me.LblSPcole.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSPcole.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSPcole.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSPcole.Location = New System.Drawing.Point(2, 6)
        Me.LblSPcole.Name = "LblSPcole"
        Me.LblSPcole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSPcole.Size = New System.Drawing.Size(188, 18)
        Me.LblSPcole.TabIndex = 222
        Me.LblSPcole.Text = "Sélection superprotocole"
        '
        'FraCrea
        '
        Me.FraCrea.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.FraCrea.Controls.Add(Me.TxtSPcoleDesc)
        Me.FraCrea.Controls.Add(Me.CboSGroup)
        Me.FraCrea.Controls.Add(Me.CmdSPColeCrea)
        Me.FraCrea.Controls.Add(Me.TxtSPcole)
        Me.FraCrea.Controls.Add(Me.LblSPcoleCreate)
        Me.FraCrea.Location = New System.Drawing.Point(8, 56)
        Me.FraCrea.Name = "FraCrea"
        Me.FraCrea.Size = New System.Drawing.Size(710, 26)
        Me.FraCrea.TabIndex = 227
        Me.FraCrea.Visible = False
        '
        'TxtSPcoleDesc
        '
        Me.TxtSPcoleDesc.AcceptsReturn = True
        Me.TxtSPcoleDesc.BackColor = System.Drawing.Color.White
        Me.TxtSPcoleDesc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSPcoleDesc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSPcoleDesc.ForeColor = System.Drawing.Color.Green
        Me.TxtSPcoleDesc.Location = New System.Drawing.Point(268, 4)
        Me.TxtSPcoleDesc.MaxLength = 0
        Me.TxtSPcoleDesc.Multiline = True
        Me.TxtSPcoleDesc.Name = "TxtSPcoleDesc"
        Me.TxtSPcoleDesc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSPcoleDesc.Size = New System.Drawing.Size(266, 18)
        Me.TxtSPcoleDesc.TabIndex = 228
        Me.TxtSPcoleDesc.Tag = "FULL"
        Me.Stt.SetToolTip(Me.TxtSPcoleDesc, resources.GetString("TxtSPcoleDesc.ToolTip"))
        '
        'CboSGroup
        '
        Me.CboSGroup.FormattingEnabled = True
        Me.CboSGroup.Location = New System.Drawing.Point(542, 3)
        Me.CboSGroup.Name = "CboSGroup"
        Me.CboSGroup.Size = New System.Drawing.Size(64, 21)
        Me.CboSGroup.TabIndex = 227
        Me.Stt.SetToolTip(Me.CboSGroup, resources.GetString("CboSGroup.ToolTip"))
        '
        'CmdSPColeCrea
        '
        Me.CmdSPColeCrea.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(190, Byte), Integer))
        Me.CmdSPColeCrea.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSPColeCrea.ForeColor = System.Drawing.Color.White
        Me.CmdSPColeCrea.Location = New System.Drawing.Point(619, 1)
        Me.CmdSPColeCrea.Name = "CmdSPColeCrea"
        Me.CmdSPColeCrea.Size = New System.Drawing.Size(84, 23)
        Me.CmdSPColeCrea.TabIndex = 225
        Me.CmdSPColeCrea.Text = "Créer !"
        Me.CmdSPColeCrea.UseVisualStyleBackColor = False
        '
        'TxtSPcole
        '
        Me.TxtSPcole.AcceptsReturn = True
        Me.TxtSPcole.BackColor = System.Drawing.Color.White
        Me.TxtSPcole.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSPcole.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSPcole.ForeColor = System.Drawing.Color.Green
        Me.TxtSPcole.Location = New System.Drawing.Point(159, 4)
        Me.TxtSPcole.MaxLength = 0
        Me.TxtSPcole.Multiline = True
        Me.TxtSPcole.Name = "TxtSPcole"
        Me.TxtSPcole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSPcole.Size = New System.Drawing.Size(100, 18)
        Me.TxtSPcole.TabIndex = 223
        Me.TxtSPcole.Tag = "FULL"
        Me.Stt.SetToolTip(Me.TxtSPcole, resources.GetString("TxtSPcole.ToolTip"))
        '
        'LblSPcoleCreate
        '
        Me.LblSPcoleCreate.BackColor = System.Drawing.Color.Transparent
        Me.LblSPcoleCreate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSPcoleCreate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSPcoleCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSPcoleCreate.Location = New System.Drawing.Point(2, 6)
        Me.LblSPcoleCreate.Name = "LblSPcoleCreate"
        Me.LblSPcoleCreate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSPcoleCreate.Size = New System.Drawing.Size(190, 18)
        Me.LblSPcoleCreate.TabIndex = 222
        Me.LblSPcoleCreate.Text = "Nouveau superprotocole"
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(720, 390)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Importer / exporter"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label36)
        Me.Panel1.Controls.Add(Me.CmdImport)
        Me.Panel1.Controls.Add(Me.CmdExport)
        Me.Panel1.Controls.Add(Me.Label35)
        Me.Panel1.Controls.Add(Me.CboTrigVal)
        Me.Panel1.Controls.Add(Me.CboForm)
        Me.Panel1.Controls.Add(Me.Label34)
        Me.Panel1.Controls.Add(Me.Label39)
        Me.Panel1.Controls.Add(Me.Label42)
        Me.Panel1.Controls.Add(Me.Label43)
        Me.Panel1.Controls.Add(Me.Label46)
        Me.Panel1.Controls.Add(Me.Label47)
        Me.Panel1.Location = New System.Drawing.Point(-2, -2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(724, 394)
        Me.Panel1.TabIndex = 91
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label36.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label36.Location = New System.Drawing.Point(26, 304)
        Me.Label36.Name = "Label36"
        Me.Label36.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label36.Size = New System.Drawing.Size(652, 74)
        Me.Label36.TabIndex = 208
        Me.Label36.Text = resources.GetString("Label36.Text")
        '
        'CmdImport
        '
        Me.CmdImport.Location = New System.Drawing.Point(224, 148)
        Me.CmdImport.Name = "CmdImport"
        Me.CmdImport.Size = New System.Drawing.Size(252, 22)
        Me.CmdImport.TabIndex = 207
        Me.CmdImport.Text = "Sélectionner le fichier"
        Me.CmdImport.UseVisualStyleBackColor = True
        '
        'CmdExport
        '
        Me.CmdExport.Location = New System.Drawing.Point(224, 247)
        Me.CmdExport.Name = "CmdExport"
        Me.CmdExport.Size = New System.Drawing.Size(254, 22)
        Me.CmdExport.TabIndex = 206
        Me.CmdExport.Text = "Enregistrer dans un fichier"
        Me.CmdExport.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label35.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label35.Location = New System.Drawing.Point(38, 148)
        Me.Label35.Name = "Label35"
        Me.Label35.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label35.Size = New System.Drawing.Size(134, 17)
        Me.Label35.TabIndex = 205
        Me.Label35.Text = "Sélection du fichier"
        '
        'CboTrigVal
        '
        Me.CboTrigVal.FormattingEnabled = True
        Me.CboTrigVal.Items.AddRange(New Object() {"Amphibiens"})
        Me.CboTrigVal.Location = New System.Drawing.Point(226, 222)
        Me.CboTrigVal.Name = "CboTrigVal"
        Me.CboTrigVal.Size = New System.Drawing.Size(252, 21)
        Me.CboTrigVal.TabIndex = 204
        Me.CboTrigVal.Text = "Amphibiens"
        '
        'CboForm
        '
        Me.CboForm.FormattingEnabled = True
        Me.CboForm.Location = New System.Drawing.Point(225, 74)
        Me.CboForm.Name = "CboForm"
        Me.CboForm.Size = New System.Drawing.Size(247, 21)
        Me.CboForm.TabIndex = 203
        Me.CboForm.Text = "OBSERVATIONS"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label34.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label34.Location = New System.Drawing.Point(172, 18)
        Me.Label34.Name = "Label34"
        Me.Label34.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label34.Size = New System.Drawing.Size(354, 26)
        Me.Label34.TabIndex = 200
        Me.Label34.Text = "Importation ou exportation de configurations"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label39.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label39.Location = New System.Drawing.Point(40, 247)
        Me.Label39.Name = "Label39"
        Me.Label39.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label39.Size = New System.Drawing.Size(108, 17)
        Me.Label39.TabIndex = 185
        Me.Label39.Text = "Enregistrement"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.Transparent
        Me.Label42.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label42.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label42.Location = New System.Drawing.Point(38, 222)
        Me.Label42.Name = "Label42"
        Me.Label42.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label42.Size = New System.Drawing.Size(179, 17)
        Me.Label42.TabIndex = 180
        Me.Label42.Text = "Supergroupe / superprotocole"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label43.Location = New System.Drawing.Point(13, 197)
        Me.Label43.Name = "Label43"
        Me.Label43.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label43.Size = New System.Drawing.Size(299, 17)
        Me.Label43.TabIndex = 176
        Me.Label43.Text = "Exportation d'une configuration existante"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label46.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label46.Location = New System.Drawing.Point(12, 123)
        Me.Label46.Name = "Label46"
        Me.Label46.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label46.Size = New System.Drawing.Size(344, 17)
        Me.Label46.TabIndex = 171
        Me.Label46.Text = "Importation d'une configuration stockée en externe"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label47.Location = New System.Drawing.Point(14, 78)
        Me.Label47.Name = "Label47"
        Me.Label47.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label47.Size = New System.Drawing.Size(124, 20)
        Me.Label47.TabIndex = 169
        Me.Label47.Text = "Module"
        '
        'TxtMsg
        '
        Me.TxtMsg.AcceptsReturn = True
        Me.TxtMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TxtMsg.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TxtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMsg.ForeColor = System.Drawing.Color.Yellow
        Me.TxtMsg.Location = New System.Drawing.Point(6, 51)
        Me.TxtMsg.MaxLength = 0
        Me.TxtMsg.Multiline = True
        Me.TxtMsg.Name = "TxtMsg"
        Me.TxtMsg.ReadOnly = True
        Me.TxtMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtMsg.Size = New System.Drawing.Size(654, 62)
        Me.TxtMsg.TabIndex = 112
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'CmdBack
        '
        Me.CmdBack.Border = False
        Me.CmdBack.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdBack.DisabledImage = CType(resources.GetObject("CmdBack.DisabledImage"), System.Drawing.Image)
        Me.CmdBack.GroupKey = Nothing
        Me.CmdBack.HoverColor = System.Drawing.Color.Empty
        Me.CmdBack.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdBack.HoverImage = CType(resources.GetObject("CmdBack.HoverImage"), System.Drawing.Image)
        Me.CmdBack.Image = CType(resources.GetObject("CmdBack.Image"), System.Drawing.Image)
        Me.CmdBack.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdBack.Location = New System.Drawing.Point(0, 0)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.Selected = False
        Me.CmdBack.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdBack.Size = New System.Drawing.Size(32, 22)
        Me.CmdBack.TabIndex = 315
        Me.CmdBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdBack, resources.GetString("CmdBack.ToolTip"))
        '
        'CmdEdit
        '
        Me.CmdEdit.Border = False
        Me.CmdEdit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdEdit.DisabledImage = CType(resources.GetObject("CmdEdit.DisabledImage"), System.Drawing.Image)
        Me.CmdEdit.GroupKey = Nothing
        Me.CmdEdit.HoverColor = System.Drawing.Color.Empty
        Me.CmdEdit.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdEdit.HoverImage = CType(resources.GetObject("CmdEdit.HoverImage"), System.Drawing.Image)
        Me.CmdEdit.Image = CType(resources.GetObject("CmdEdit.Image"), System.Drawing.Image)
        Me.CmdEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdEdit.Location = New System.Drawing.Point(35, 63)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Selected = False
        Me.CmdEdit.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdEdit.Size = New System.Drawing.Size(32, 22)
        Me.CmdEdit.TabIndex = 312
        Me.CmdEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdEdit, resources.GetString("CmdEdit.ToolTip"))
        '
        'CmdNext
        '
        Me.CmdNext.Border = False
        Me.CmdNext.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdNext.DisabledImage = CType(resources.GetObject("CmdNext.DisabledImage"), System.Drawing.Image)
        Me.CmdNext.GroupKey = Nothing
        Me.CmdNext.HoverColor = System.Drawing.Color.Empty
        Me.CmdNext.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdNext.HoverImage = CType(resources.GetObject("CmdNext.HoverImage"), System.Drawing.Image)
        Me.CmdNext.Image = CType(resources.GetObject("CmdNext.Image"), System.Drawing.Image)
        Me.CmdNext.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdNext.Location = New System.Drawing.Point(35, 0)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Selected = False
        Me.CmdNext.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdNext.Size = New System.Drawing.Size(32, 22)
        Me.CmdNext.TabIndex = 313
        Me.CmdNext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdNext, resources.GetString("CmdNext.ToolTip"))
        '
        'CmdAddNew
        '
        Me.CmdAddNew.Border = False
        Me.CmdAddNew.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdAddNew.DisabledImage = CType(resources.GetObject("CmdAddNew.DisabledImage"), System.Drawing.Image)
        Me.CmdAddNew.GroupKey = Nothing
        Me.CmdAddNew.HoverColor = System.Drawing.Color.Empty
        Me.CmdAddNew.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdAddNew.HoverImage = CType(resources.GetObject("CmdAddNew.HoverImage"), System.Drawing.Image)
        Me.CmdAddNew.Image = CType(resources.GetObject("CmdAddNew.Image"), System.Drawing.Image)
        Me.CmdAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdAddNew.Location = New System.Drawing.Point(0, 63)
        Me.CmdAddNew.Name = "CmdAddNew"
        Me.CmdAddNew.Selected = False
        Me.CmdAddNew.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdAddNew.Size = New System.Drawing.Size(32, 22)
        Me.CmdAddNew.TabIndex = 314
        Me.CmdAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdAddNew, resources.GetString("CmdAddNew.ToolTip"))
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(312, 28)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(142, 13)
        Me.Label20.TabIndex = 124
        Me.Label20.Text = "Nom de la boîte à configurer"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(12, 28)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(101, 13)
        Me.Label22.TabIndex = 125
        Me.Label22.Text = "Module à configurer"
        '
        'CbcControl
        '
        Me.CbcControl.FormattingEnabled = True
        Me.CbcControl.Location = New System.Drawing.Point(477, 25)
        Me.CbcControl.Name = "CbcControl"
        Me.CbcControl.Size = New System.Drawing.Size(180, 21)
        Me.CbcControl.TabIndex = 126
        '
        'CbcForm
        '
        Me.CbcForm.FormattingEnabled = True
        Me.CbcForm.Location = New System.Drawing.Point(136, 26)
        Me.CbcForm.Name = "CbcForm"
        Me.CbcForm.Size = New System.Drawing.Size(149, 21)
        Me.CbcForm.TabIndex = 127
        '
        'FraPrep
        '
        Me.FraPrep.Controls.Add(Me.LblPrep)
        Me.FraPrep.Location = New System.Drawing.Point(206, 60)
        Me.FraPrep.Name = "FraPrep"
        Me.FraPrep.Size = New System.Drawing.Size(98, 34)
        Me.FraPrep.TabIndex = 128
        Me.FraPrep.Visible = False
        '
        'LblPrep
        '
        Me.LblPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPrep.Location = New System.Drawing.Point(4, 16)
        Me.LblPrep.Name = "LblPrep"
        Me.LblPrep.Size = New System.Drawing.Size(400, 14)
        Me.LblPrep.TabIndex = 0
        Me.LblPrep.Text = "Label10"
        Me.LblPrep.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FraPad
        '
        Me.FraPad.BackColor = System.Drawing.Color.White
        Me.FraPad.Controls.Add(Me.CmdBack)
        Me.FraPad.Controls.Add(Me.CmdEdit)
        Me.FraPad.Controls.Add(Me.CmdNext)
        Me.FraPad.Controls.Add(Me.CmdAddNew)
        Me.FraPad.Controls.Add(Me.PictureBox2)
        Me.FraPad.Location = New System.Drawing.Point(668, 25)
        Me.FraPad.Name = "FraPad"
        Me.FraPad.Size = New System.Drawing.Size(67, 85)
        Me.FraPad.TabIndex = 346
        '
        'PictureBox2
        '
        Me.PictureBox2.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(17, 27)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PictureBox2.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox2.TabIndex = 310
        Me.PictureBox2.TabStop = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Maroon
        Me.Label10.Location = New System.Drawing.Point(10, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(180, 22)
        Me.Label10.TabIndex = 347
        Me.Label10.Text = "CONFIGURATION"
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 348
        Me.PicClose.TabStop = False
        '
        'TimScrollit
        '
        Me.TimScrollit.Interval = 500
        '
        'DiaOpen
        '
        Me.DiaOpen.FileName = "OpenFileDialog1"
        '
        'FrmCONF
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(223, Byte), Integer), CType(CType(212, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.FraPrep)
        Me.Controls.Add(Me.CbcForm)
        Me.Controls.Add(Me.CbcControl)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.TabForm)
        Me.Controls.Add(Me.TxtMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCONF"
        Me.Text = "CONFIGURATION"
        Me.TabForm.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.PicCount.ResumeLayout(False)
        Me.PicCount.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.Fra1.ResumeLayout(False)
        Me.Fra1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Fra3.ResumeLayout(False)
        Me.Fra3.PerformLayout()
        Me.FraUpdate.ResumeLayout(False)
        Me.FraUpdate.PerformLayout()
        Me.FraModi.ResumeLayout(False)
        Me.FraCrea.ResumeLayout(False)
        Me.FraCrea.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.FraPrep.ResumeLayout(False)
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
