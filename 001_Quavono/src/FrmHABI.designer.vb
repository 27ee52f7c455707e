Partial Class FrmHABI
    Inherits System.Windows.Forms.Form

    'NOTE: Le code suivant est requis par le Concepteur Windows Form
    'Il peut être modifié àl'aide du Concepteur Windows Form.  
    'Ne le modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListItemColorStyle1 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Dim ListItemColorStyle2 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Dim ListItemColorStyle3 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmHABI))
        Me.TxiDescript = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxiNom = New System.Windows.Forms.TextBox()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.TxiSourceCode = New System.Windows.Forms.TextBox()
        Me.LblSource = New System.Windows.Forms.Label()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtCode = New System.Windows.Forms.TextBox()
        Me.FraTree = New System.Windows.Forms.Panel()
        Me.Treev = New LidorSystems.IntegralUI.Lists.TreeView()
        Me.FraCmdTree = New System.Windows.Forms.Panel()
        Me.CmdTreeDown = New Quavono.HoverButton()
        Me.CmdTreeMarq = New Quavono.HoverButton()
        Me.CmdTreeDownExp = New Quavono.HoverButton()
        Me.CmdTreeUp = New Quavono.HoverButton()
        Me.CmdTreeBack = New Quavono.HoverButton()
        Me.FraList = New System.Windows.Forms.Panel()
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.DblList = New C1.Win.C1List.C1List()
        Me.FraCmdList = New System.Windows.Forms.Panel()
        Me.CmdListMarq = New Quavono.HoverButton()
        Me.CmdListBack = New Quavono.HoverButton()
        Me.TxtSource = New System.Windows.Forms.TextBox()
        Me.TxtRan = New System.Windows.Forms.TextBox()
        Me.TxiVali = New System.Windows.Forms.TextBox()
        Me.TxtReplDatH = New System.Windows.Forms.TextBox()
        Me.TxtLModDatH = New System.Windows.Forms.TextBox()
        Me.TxtID = New System.Windows.Forms.TextBox()
        Me.LblRepl = New System.Windows.Forms.Label()
        Me.LblLMod = New System.Windows.Forms.Label()
        Me.LblCrea = New System.Windows.Forms.Label()
        Me.LblID = New System.Windows.Forms.Label()
        Me.TxtReplOrig = New System.Windows.Forms.TextBox()
        Me.TxtLModUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.LblVali = New System.Windows.Forms.Label()
        Me.LblCodeRang = New System.Windows.Forms.Label()
        Me.CbcCateg = New System.Windows.Forms.ComboBox()
        Me.TxiCode = New System.Windows.Forms.TextBox()
        Me.LblRan = New System.Windows.Forms.Label()
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.CmdTtemp = New Quavono.HoverButton()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.CmdList = New Quavono.HoverButton()
        Me.CmdMarq = New Quavono.HoverButton()
        Me.CmdTree = New Quavono.HoverButton()
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.CmdDeleteHM = New Quavono.HoverButton()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.FraLoad = New System.Windows.Forms.Panel()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.ImlAll = New System.Windows.Forms.ImageList(Me.components)
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Fra0.SuspendLayout()
        Me.FraTree.SuspendLayout()
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdTree.SuspendLayout()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        Me.FraView.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicPrep.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxiDescript
        '
        Me.TxiDescript.AcceptsReturn = True
        Me.TxiDescript.BackColor = System.Drawing.Color.White
        Me.TxiDescript.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDescript.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDescript.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiDescript.Location = New System.Drawing.Point(116, 104)
        Me.TxiDescript.MaxLength = 0
        Me.TxiDescript.Multiline = True
        Me.TxiDescript.Name = "TxiDescript"
        Me.TxiDescript.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDescript.Size = New System.Drawing.Size(520, 68)
        Me.TxiDescript.TabIndex = 321
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(102, 17)
        Me.Label8.TabIndex = 322
        Me.Label8.Text = "Description"
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(116, 80)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(520, 20)
        Me.TxiNom.TabIndex = 319
        Me.TxiNom.Tag = "NOMBRE"
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(7, 81)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(106, 17)
        Me.LblNom.TabIndex = 320
        Me.LblNom.Text = "Libellé"
        '
        'TxiSourceCode
        '
        Me.TxiSourceCode.AcceptsReturn = True
        Me.TxiSourceCode.BackColor = System.Drawing.Color.White
        Me.TxiSourceCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiSourceCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiSourceCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiSourceCode.Location = New System.Drawing.Point(466, 254)
        Me.TxiSourceCode.MaxLength = 0
        Me.TxiSourceCode.Multiline = True
        Me.TxiSourceCode.Name = "TxiSourceCode"
        Me.TxiSourceCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiSourceCode.Size = New System.Drawing.Size(172, 20)
        Me.TxiSourceCode.TabIndex = 314
        '
        'LblSource
        '
        Me.LblSource.BackColor = System.Drawing.Color.Transparent
        Me.LblSource.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSource.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSource.Location = New System.Drawing.Point(10, 254)
        Me.LblSource.Name = "LblSource"
        Me.LblSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSource.Size = New System.Drawing.Size(102, 17)
        Me.LblSource.TabIndex = 315
        Me.LblSource.Text = "Source"
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.TxtCode)
        Me.Fra0.Controls.Add(Me.FraTree)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.TxtSource)
        Me.Fra0.Controls.Add(Me.TxtRan)
        Me.Fra0.Controls.Add(Me.TxiVali)
        Me.Fra0.Controls.Add(Me.TxiDescript)
        Me.Fra0.Controls.Add(Me.Label8)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.TxiSourceCode)
        Me.Fra0.Controls.Add(Me.LblSource)
        Me.Fra0.Controls.Add(Me.TxtReplDatH)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Controls.Add(Me.TxtID)
        Me.Fra0.Controls.Add(Me.LblRepl)
        Me.Fra0.Controls.Add(Me.LblLMod)
        Me.Fra0.Controls.Add(Me.LblCrea)
        Me.Fra0.Controls.Add(Me.LblID)
        Me.Fra0.Controls.Add(Me.TxtReplOrig)
        Me.Fra0.Controls.Add(Me.TxtLModUser)
        Me.Fra0.Controls.Add(Me.TxtCreaUser)
        Me.Fra0.Controls.Add(Me.TxtCreaDatH)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.LblVali)
        Me.Fra0.Controls.Add(Me.LblCodeRang)
        Me.Fra0.Controls.Add(Me.CbcCateg)
        Me.Fra0.Controls.Add(Me.TxiCode)
        Me.Fra0.Controls.Add(Me.LblRan)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 343
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(482, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(115, 17)
        Me.Label2.TabIndex = 394
        Me.Label2.Text = "Code importation"
        '
        'TxtCode
        '
        Me.TxtCode.AcceptsReturn = True
        Me.TxtCode.BackColor = System.Drawing.Color.White
        Me.TxtCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCode.Location = New System.Drawing.Point(595, 8)
        Me.TxtCode.MaxLength = 0
        Me.TxtCode.Multiline = True
        Me.TxtCode.Name = "TxtCode"
        Me.TxtCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCode.Size = New System.Drawing.Size(43, 20)
        Me.TxtCode.TabIndex = 393
        '
        'FraTree
        '
        Me.FraTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.FraTree.Controls.Add(Me.Treev)
        Me.FraTree.Controls.Add(Me.FraCmdTree)
        Me.FraTree.Location = New System.Drawing.Point(176, 88)
        Me.FraTree.Name = "FraTree"
        Me.FraTree.Size = New System.Drawing.Size(318, 66)
        Me.FraTree.TabIndex = 388
        Me.FraTree.Visible = False
        '
        'Treev
        '
        Me.Treev.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.Treev.ContentPanel.Location = New System.Drawing.Point(3, 3)
        Me.Treev.ContentPanel.Name = ""
        Me.Treev.ContentPanel.Size = New System.Drawing.Size(96, 42)
        Me.Treev.ContentPanel.TabIndex = 3
        Me.Treev.ContentPanel.TabStop = False
        Me.Treev.Cursor = System.Windows.Forms.Cursors.Default
        ListItemColorStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ListItemColorStyle1.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Treev.FocusedNodeStyle = ListItemColorStyle1
        ListItemColorStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        ListItemColorStyle2.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        ListItemColorStyle2.FillStyle = CType(0, LidorSystems.IntegralUI.Style.FillStyle)
        Me.Treev.HoverNodeStyle = ListItemColorStyle2
        Me.Treev.Indent = 19
        Me.Treev.Location = New System.Drawing.Point(8, 10)
        Me.Treev.Name = "Treev"
        Me.Treev.NodeSpacing = 0
        ListItemColorStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        ListItemColorStyle3.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        ListItemColorStyle3.FillStyle = CType(0, LidorSystems.IntegralUI.Style.FillStyle)
        Me.Treev.SelectedNodeStyle = ListItemColorStyle3
        Me.Treev.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Treev.ShowRootLines = True
        Me.Treev.Size = New System.Drawing.Size(102, 48)
        Me.Treev.TabIndex = 0
        Me.Treev.VisualStyle = CType(0, LidorSystems.IntegralUI.Style.VisualStyle)
        '
        'FraCmdTree
        '
        Me.FraCmdTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FraCmdTree.Controls.Add(Me.CmdTreeDown)
        Me.FraCmdTree.Controls.Add(Me.CmdTreeMarq)
        Me.FraCmdTree.Controls.Add(Me.CmdTreeDownExp)
        Me.FraCmdTree.Controls.Add(Me.CmdTreeUp)
        Me.FraCmdTree.Controls.Add(Me.CmdTreeBack)
        Me.FraCmdTree.Location = New System.Drawing.Point(124, 12)
        Me.FraCmdTree.Name = "FraCmdTree"
        Me.FraCmdTree.Size = New System.Drawing.Size(180, 36)
        Me.FraCmdTree.TabIndex = 387
        '
        'CmdTreeDown
        '
        Me.CmdTreeDown.Border = False
        Me.CmdTreeDown.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTreeDown.GroupKey = Nothing
        Me.CmdTreeDown.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeDown.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeDown.HoverImage = CType(resources.GetObject("CmdTreeDown.HoverImage"), System.Drawing.Image)
        Me.CmdTreeDown.Image = CType(resources.GetObject("CmdTreeDown.Image"), System.Drawing.Image)
        Me.CmdTreeDown.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeDown.Location = New System.Drawing.Point(38, 2)
        Me.CmdTreeDown.Name = "CmdTreeDown"
        Me.CmdTreeDown.Selected = False
        Me.CmdTreeDown.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTreeDown.Size = New System.Drawing.Size(32, 32)
        Me.CmdTreeDown.TabIndex = 11
        Me.CmdTreeDown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTreeDown, resources.GetString("CmdTreeDown.ToolTip"))
        '
        'CmdTreeMarq
        '
        Me.CmdTreeMarq.Border = False
        Me.CmdTreeMarq.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTreeMarq.GroupKey = Nothing
        Me.CmdTreeMarq.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeMarq.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeMarq.HoverImage = CType(resources.GetObject("CmdTreeMarq.HoverImage"), System.Drawing.Image)
        Me.CmdTreeMarq.Image = CType(resources.GetObject("CmdTreeMarq.Image"), System.Drawing.Image)
        Me.CmdTreeMarq.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeMarq.Location = New System.Drawing.Point(110, 2)
        Me.CmdTreeMarq.Name = "CmdTreeMarq"
        Me.CmdTreeMarq.Selected = False
        Me.CmdTreeMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTreeMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdTreeMarq.TabIndex = 10
        Me.CmdTreeMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTreeMarq, resources.GetString("CmdTreeMarq.ToolTip"))
        '
        'CmdTreeDownExp
        '
        Me.CmdTreeDownExp.Border = False
        Me.CmdTreeDownExp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTreeDownExp.DisabledImage = CType(resources.GetObject("CmdTreeDownExp.DisabledImage"), System.Drawing.Image)
        Me.CmdTreeDownExp.Enabled = False
        Me.CmdTreeDownExp.GroupKey = Nothing
        Me.CmdTreeDownExp.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeDownExp.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeDownExp.HoverImage = CType(resources.GetObject("CmdTreeDownExp.HoverImage"), System.Drawing.Image)
        Me.CmdTreeDownExp.Image = CType(resources.GetObject("CmdTreeDownExp.Image"), System.Drawing.Image)
        Me.CmdTreeDownExp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeDownExp.Location = New System.Drawing.Point(74, 2)
        Me.CmdTreeDownExp.Name = "CmdTreeDownExp"
        Me.CmdTreeDownExp.Selected = False
        Me.CmdTreeDownExp.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTreeDownExp.Size = New System.Drawing.Size(32, 32)
        Me.CmdTreeDownExp.TabIndex = 9
        Me.CmdTreeDownExp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTreeDownExp, resources.GetString("CmdTreeDownExp.ToolTip"))
        '
        'CmdTreeUp
        '
        Me.CmdTreeUp.Border = False
        Me.CmdTreeUp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTreeUp.GroupKey = Nothing
        Me.CmdTreeUp.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeUp.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeUp.HoverImage = CType(resources.GetObject("CmdTreeUp.HoverImage"), System.Drawing.Image)
        Me.CmdTreeUp.Image = CType(resources.GetObject("CmdTreeUp.Image"), System.Drawing.Image)
        Me.CmdTreeUp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeUp.Location = New System.Drawing.Point(2, 2)
        Me.CmdTreeUp.Name = "CmdTreeUp"
        Me.CmdTreeUp.Selected = False
        Me.CmdTreeUp.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTreeUp.Size = New System.Drawing.Size(32, 32)
        Me.CmdTreeUp.TabIndex = 8
        Me.CmdTreeUp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTreeUp, resources.GetString("CmdTreeUp.ToolTip"))
        '
        'CmdTreeBack
        '
        Me.CmdTreeBack.Border = False
        Me.CmdTreeBack.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTreeBack.GroupKey = Nothing
        Me.CmdTreeBack.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeBack.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeBack.HoverImage = CType(resources.GetObject("CmdTreeBack.HoverImage"), System.Drawing.Image)
        Me.CmdTreeBack.Image = CType(resources.GetObject("CmdTreeBack.Image"), System.Drawing.Image)
        Me.CmdTreeBack.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeBack.Location = New System.Drawing.Point(146, 2)
        Me.CmdTreeBack.Name = "CmdTreeBack"
        Me.CmdTreeBack.Selected = False
        Me.CmdTreeBack.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTreeBack.Size = New System.Drawing.Size(32, 32)
        Me.CmdTreeBack.TabIndex = 6
        Me.CmdTreeBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTreeBack, "Retour à la vue en fiche")
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(290, 196)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(168, 70)
        Me.FraList.TabIndex = 392
        Me.FraList.Visible = False
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 20)
        Me.TxtInput.TabIndex = 389
        Me.Stt.SetToolTip(Me.TxtInput, "Saisir les premiers caractères de l'élément recherché<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pour positionner la liste.")
        '
        'DblList
        '
        Me.DblList.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DblList.DeadAreaBackColor = System.Drawing.SystemColors.ControlDark
        Me.DblList.Images.Add(CType(resources.GetObject("DblList.Images"), System.Drawing.Image))
        Me.DblList.ItemHeight = 16
        Me.DblList.Location = New System.Drawing.Point(8, 28)
        Me.DblList.MatchEntryTimeout = CType(2000, Long)
        Me.DblList.Name = "DblList"
        Me.DblList.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DblList.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DblList.SelectionMode = CType(3, C1.Win.C1List.SelectionModeEnum)
        Me.DblList.Size = New System.Drawing.Size(74, 38)
        Me.DblList.TabIndex = 388
        Me.DblList.Text = "C1List1"
        Me.DblList.PropBag = resources.GetString("DblList.PropBag")
        '
        'FraCmdList
        '
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.FraCmdList.Controls.Add(Me.CmdListMarq)
        Me.FraCmdList.Controls.Add(Me.CmdListBack)
        Me.FraCmdList.Location = New System.Drawing.Point(86, 8)
        Me.FraCmdList.Name = "FraCmdList"
        Me.FraCmdList.Size = New System.Drawing.Size(72, 36)
        Me.FraCmdList.TabIndex = 387
        '
        'CmdListMarq
        '
        Me.CmdListMarq.Border = False
        Me.CmdListMarq.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdListMarq.GroupKey = Nothing
        Me.CmdListMarq.HoverColor = System.Drawing.Color.Empty
        Me.CmdListMarq.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdListMarq.HoverImage = CType(resources.GetObject("CmdListMarq.HoverImage"), System.Drawing.Image)
        Me.CmdListMarq.Image = CType(resources.GetObject("CmdListMarq.Image"), System.Drawing.Image)
        Me.CmdListMarq.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdListMarq.Location = New System.Drawing.Point(2, 2)
        Me.CmdListMarq.Name = "CmdListMarq"
        Me.CmdListMarq.Selected = False
        Me.CmdListMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdListMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdListMarq.TabIndex = 10
        Me.CmdListMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdListMarq, resources.GetString("CmdListMarq.ToolTip"))
        '
        'CmdListBack
        '
        Me.CmdListBack.Border = False
        Me.CmdListBack.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdListBack.GroupKey = Nothing
        Me.CmdListBack.HoverColor = System.Drawing.Color.Empty
        Me.CmdListBack.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdListBack.HoverImage = CType(resources.GetObject("CmdListBack.HoverImage"), System.Drawing.Image)
        Me.CmdListBack.Image = CType(resources.GetObject("CmdListBack.Image"), System.Drawing.Image)
        Me.CmdListBack.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdListBack.Location = New System.Drawing.Point(38, 2)
        Me.CmdListBack.Name = "CmdListBack"
        Me.CmdListBack.Selected = False
        Me.CmdListBack.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdListBack.Size = New System.Drawing.Size(32, 32)
        Me.CmdListBack.TabIndex = 6
        Me.CmdListBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdListBack, "Retour à la vue en fiche")
        '
        'TxtSource
        '
        Me.TxtSource.AcceptsReturn = True
        Me.TxtSource.BackColor = System.Drawing.Color.White
        Me.TxtSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSource.Location = New System.Drawing.Point(116, 254)
        Me.TxtSource.MaxLength = 0
        Me.TxtSource.Multiline = True
        Me.TxtSource.Name = "TxtSource"
        Me.TxtSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSource.Size = New System.Drawing.Size(346, 20)
        Me.TxtSource.TabIndex = 329
        '
        'TxtRan
        '
        Me.TxtRan.AcceptsReturn = True
        Me.TxtRan.BackColor = System.Drawing.Color.White
        Me.TxtRan.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtRan.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtRan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtRan.Location = New System.Drawing.Point(466, 56)
        Me.TxtRan.MaxLength = 0
        Me.TxtRan.Multiline = True
        Me.TxtRan.Name = "TxtRan"
        Me.TxtRan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtRan.Size = New System.Drawing.Size(170, 20)
        Me.TxtRan.TabIndex = 328
        '
        'TxiVali
        '
        Me.TxiVali.AcceptsReturn = True
        Me.TxiVali.BackColor = System.Drawing.Color.White
        Me.TxiVali.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiVali.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiVali.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiVali.Location = New System.Drawing.Point(116, 32)
        Me.TxiVali.MaxLength = 0
        Me.TxiVali.Multiline = True
        Me.TxiVali.Name = "TxiVali"
        Me.TxiVali.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiVali.Size = New System.Drawing.Size(344, 20)
        Me.TxiVali.TabIndex = 326
        Me.TxiVali.Tag = "NOMBRE"
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(264, 295)
        Me.TxtReplDatH.MaxLength = 0
        Me.TxtReplDatH.Multiline = True
        Me.TxtReplDatH.Name = "TxtReplDatH"
        Me.TxtReplDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtReplDatH.TabIndex = 247
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(386, 317)
        Me.TxtLModDatH.MaxLength = 0
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtLModDatH.TabIndex = 243
        '
        'TxtID
        '
        Me.TxtID.AcceptsReturn = True
        Me.TxtID.BackColor = System.Drawing.Color.White
        Me.TxtID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtID.Location = New System.Drawing.Point(58, 295)
        Me.TxtID.MaxLength = 0
        Me.TxtID.Multiline = True
        Me.TxtID.Name = "TxtID"
        Me.TxtID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtID.Size = New System.Drawing.Size(116, 18)
        Me.TxtID.TabIndex = 249
        '
        'LblRepl
        '
        Me.LblRepl.BackColor = System.Drawing.Color.Transparent
        Me.LblRepl.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRepl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRepl.Location = New System.Drawing.Point(202, 297)
        Me.LblRepl.Name = "LblRepl"
        Me.LblRepl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRepl.Size = New System.Drawing.Size(55, 17)
        Me.LblRepl.TabIndex = 253
        Me.LblRepl.Text = "Répliqué"
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLMod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLMod.Location = New System.Drawing.Point(316, 317)
        Me.LblLMod.Name = "LblLMod"
        Me.LblLMod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLMod.Size = New System.Drawing.Size(72, 17)
        Me.LblLMod.TabIndex = 252
        Me.LblLMod.Text = "Modifié"
        '
        'LblCrea
        '
        Me.LblCrea.BackColor = System.Drawing.Color.Transparent
        Me.LblCrea.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCrea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCrea.Location = New System.Drawing.Point(8, 317)
        Me.LblCrea.Name = "LblCrea"
        Me.LblCrea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCrea.Size = New System.Drawing.Size(40, 17)
        Me.LblCrea.TabIndex = 251
        Me.LblCrea.Text = "Créé"
        '
        'LblID
        '
        Me.LblID.BackColor = System.Drawing.Color.Transparent
        Me.LblID.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblID.Location = New System.Drawing.Point(8, 295)
        Me.LblID.Name = "LblID"
        Me.LblID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblID.Size = New System.Drawing.Size(43, 17)
        Me.LblID.TabIndex = 250
        Me.LblID.Text = "ID"
        '
        'TxtReplOrig
        '
        Me.TxtReplOrig.AcceptsReturn = True
        Me.TxtReplOrig.BackColor = System.Drawing.Color.White
        Me.TxtReplOrig.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplOrig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplOrig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplOrig.Location = New System.Drawing.Point(386, 295)
        Me.TxtReplOrig.MaxLength = 0
        Me.TxtReplOrig.Multiline = True
        Me.TxtReplOrig.Name = "TxtReplOrig"
        Me.TxtReplOrig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplOrig.Size = New System.Drawing.Size(250, 18)
        Me.TxtReplOrig.TabIndex = 248
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 317)
        Me.TxtLModUser.MaxLength = 0
        Me.TxtLModUser.Multiline = True
        Me.TxtLModUser.Name = "TxtLModUser"
        Me.TxtLModUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtLModUser.TabIndex = 246
        '
        'TxtCreaUser
        '
        Me.TxtCreaUser.AcceptsReturn = True
        Me.TxtCreaUser.BackColor = System.Drawing.Color.White
        Me.TxtCreaUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 317)
        Me.TxtCreaUser.MaxLength = 0
        Me.TxtCreaUser.Multiline = True
        Me.TxtCreaUser.Name = "TxtCreaUser"
        Me.TxtCreaUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtCreaUser.TabIndex = 245
        '
        'TxtCreaDatH
        '
        Me.TxtCreaDatH.AcceptsReturn = True
        Me.TxtCreaDatH.BackColor = System.Drawing.Color.White
        Me.TxtCreaDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 317)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 244
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.Color.White
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(116, 176)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(520, 74)
        Me.TxiComment.TabIndex = 190
        Me.TxiComment.Tag = "DATE"
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(8, 174)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(89, 17)
        Me.LblComment.TabIndex = 180
        Me.LblComment.Text = "Commentaire"
        '
        'LblVali
        '
        Me.LblVali.BackColor = System.Drawing.Color.Transparent
        Me.LblVali.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVali.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblVali.Location = New System.Drawing.Point(8, 32)
        Me.LblVali.Name = "LblVali"
        Me.LblVali.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVali.Size = New System.Drawing.Size(104, 17)
        Me.LblVali.TabIndex = 167
        Me.LblVali.Text = "Validité"
        '
        'LblCodeRang
        '
        Me.LblCodeRang.BackColor = System.Drawing.Color.Transparent
        Me.LblCodeRang.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCodeRang.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCodeRang.Location = New System.Drawing.Point(8, 56)
        Me.LblCodeRang.Name = "LblCodeRang"
        Me.LblCodeRang.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCodeRang.Size = New System.Drawing.Size(106, 17)
        Me.LblCodeRang.TabIndex = 166
        Me.LblCodeRang.Text = "Code / Rang"
        '
        'CbcCateg
        '
        Me.CbcCateg.BackColor = System.Drawing.Color.White
        Me.CbcCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcCateg.Location = New System.Drawing.Point(116, 8)
        Me.CbcCateg.Name = "CbcCateg"
        Me.CbcCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcCateg.Size = New System.Drawing.Size(344, 21)
        Me.CbcCateg.TabIndex = 163
        '
        'TxiCode
        '
        Me.TxiCode.AcceptsReturn = True
        Me.TxiCode.BackColor = System.Drawing.Color.White
        Me.TxiCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCode.Location = New System.Drawing.Point(116, 56)
        Me.TxiCode.MaxLength = 0
        Me.TxiCode.Multiline = True
        Me.TxiCode.Name = "TxiCode"
        Me.TxiCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCode.Size = New System.Drawing.Size(344, 20)
        Me.TxiCode.TabIndex = 159
        '
        'LblRan
        '
        Me.LblRan.BackColor = System.Drawing.Color.Transparent
        Me.LblRan.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRan.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRan.Location = New System.Drawing.Point(8, 8)
        Me.LblRan.Name = "LblRan"
        Me.LblRan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRan.Size = New System.Drawing.Size(106, 17)
        Me.LblRan.TabIndex = 160
        Me.LblRan.Text = "Classification"
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.FraHide2.Location = New System.Drawing.Point(6, 515)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(729, 18)
        Me.FraHide2.TabIndex = 344
        '
        'CmdMinus
        '
        Me.CmdMinus.Image = CType(resources.GetObject("CmdMinus.Image"), System.Drawing.Image)
        Me.CmdMinus.Location = New System.Drawing.Point(20, 105)
        Me.CmdMinus.Name = "CmdMinus"
        Me.CmdMinus.Size = New System.Drawing.Size(34, 34)
        Me.CmdMinus.TabIndex = 130
        Me.Stt.SetToolTip(Me.CmdMinus, resources.GetString("CmdMinus.ToolTip"))
        Me.CmdMinus.UseVisualStyleBackColor = True
        Me.CmdMinus.Visible = False
        '
        'CmdPlus
        '
        Me.CmdPlus.Image = CType(resources.GetObject("CmdPlus.Image"), System.Drawing.Image)
        Me.CmdPlus.Location = New System.Drawing.Point(19, 179)
        Me.CmdPlus.Name = "CmdPlus"
        Me.CmdPlus.Size = New System.Drawing.Size(34, 34)
        Me.CmdPlus.TabIndex = 129
        Me.Stt.SetToolTip(Me.CmdPlus, resources.GetString("CmdPlus.ToolTip"))
        Me.CmdPlus.UseVisualStyleBackColor = True
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = CType(0, C1.Win.C1SuperTooltip.BackgroundGradient)
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.ForeColor = System.Drawing.Color.Black
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("search.bmp", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'CmdTtemp
        '
        Me.CmdTtemp.Border = False
        Me.CmdTtemp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTtemp.GroupKey = Nothing
        Me.CmdTtemp.HoverColor = System.Drawing.Color.Empty
        Me.CmdTtemp.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTtemp.HoverImage = CType(resources.GetObject("CmdTtemp.HoverImage"), System.Drawing.Image)
        Me.CmdTtemp.Image = CType(resources.GetObject("CmdTtemp.Image"), System.Drawing.Image)
        Me.CmdTtemp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTtemp.Location = New System.Drawing.Point(214, 2)
        Me.CmdTtemp.Name = "CmdTtemp"
        Me.CmdTtemp.Selected = False
        Me.CmdTtemp.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTtemp.Size = New System.Drawing.Size(32, 32)
        Me.CmdTtemp.TabIndex = 6
        Me.CmdTtemp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTtemp, resources.GetString("CmdTtemp.ToolTip"))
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
        'CmdList
        '
        Me.CmdList.Border = False
        Me.CmdList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdList.DisabledImage = CType(resources.GetObject("CmdList.DisabledImage"), System.Drawing.Image)
        Me.CmdList.Enabled = False
        Me.CmdList.GroupKey = Nothing
        Me.CmdList.HoverColor = System.Drawing.Color.Empty
        Me.CmdList.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdList.HoverImage = CType(resources.GetObject("CmdList.HoverImage"), System.Drawing.Image)
        Me.CmdList.Image = CType(resources.GetObject("CmdList.Image"), System.Drawing.Image)
        Me.CmdList.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdList.Location = New System.Drawing.Point(38, 2)
        Me.CmdList.Name = "CmdList"
        Me.CmdList.Selected = False
        Me.CmdList.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdList.Size = New System.Drawing.Size(32, 32)
        Me.CmdList.TabIndex = 15
        Me.CmdList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdList, resources.GetString("CmdList.ToolTip"))
        '
        'CmdMarq
        '
        Me.CmdMarq.Border = False
        Me.CmdMarq.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdMarq.DisabledImage = CType(resources.GetObject("CmdMarq.DisabledImage"), System.Drawing.Image)
        Me.CmdMarq.GroupKey = Nothing
        Me.CmdMarq.HoverColor = System.Drawing.Color.Empty
        Me.CmdMarq.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdMarq.HoverImage = CType(resources.GetObject("CmdMarq.HoverImage"), System.Drawing.Image)
        Me.CmdMarq.Image = CType(resources.GetObject("CmdMarq.Image"), System.Drawing.Image)
        Me.CmdMarq.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdMarq.Location = New System.Drawing.Point(2, 2)
        Me.CmdMarq.Name = "CmdMarq"
        Me.CmdMarq.Selected = False
        Me.CmdMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdMarq.TabIndex = 14
        Me.CmdMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdMarq, resources.GetString("CmdMarq.ToolTip"))
        '
        'CmdTree
        '
        Me.CmdTree.Border = False
        Me.CmdTree.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdTree.DisabledImage = CType(resources.GetObject("CmdTree.DisabledImage"), System.Drawing.Image)
        Me.CmdTree.Enabled = False
        Me.CmdTree.GroupKey = Nothing
        Me.CmdTree.HoverColor = System.Drawing.Color.Empty
        Me.CmdTree.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTree.HoverImage = CType(resources.GetObject("CmdTree.HoverImage"), System.Drawing.Image)
        Me.CmdTree.Image = CType(resources.GetObject("CmdTree.Image"), System.Drawing.Image)
        Me.CmdTree.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTree.Location = New System.Drawing.Point(110, 2)
        Me.CmdTree.Name = "CmdTree"
        Me.CmdTree.Selected = False
        Me.CmdTree.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdTree.Size = New System.Drawing.Size(32, 32)
        Me.CmdTree.TabIndex = 13
        Me.CmdTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTree, resources.GetString("CmdTree.ToolTip"))
        '
        'PicDocu
        '
        Me.PicDocu.Image = CType(resources.GetObject("PicDocu.Image"), System.Drawing.Image)
        Me.PicDocu.Location = New System.Drawing.Point(412, 115)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.TabIndex = 400
        Me.PicDocu.TabStop = False
        Me.Stt.SetToolTip(Me.PicDocu, resources.GetString("PicDocu.ToolTip"))
        Me.PicDocu.Visible = False
        '
        'CmdDeleteMarq
        '
        Me.CmdDeleteMarq.Border = False
        Me.CmdDeleteMarq.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdDeleteMarq.DisabledImage = CType(resources.GetObject("CmdDeleteMarq.DisabledImage"), System.Drawing.Image)
        Me.CmdDeleteMarq.GroupKey = Nothing
        Me.CmdDeleteMarq.HoverColor = System.Drawing.Color.Empty
        Me.CmdDeleteMarq.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDeleteMarq.HoverImage = CType(resources.GetObject("CmdDeleteMarq.HoverImage"), System.Drawing.Image)
        Me.CmdDeleteMarq.Image = CType(resources.GetObject("CmdDeleteMarq.Image"), System.Drawing.Image)
        Me.CmdDeleteMarq.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdDeleteMarq.Location = New System.Drawing.Point(74, 2)
        Me.CmdDeleteMarq.Name = "CmdDeleteMarq"
        Me.CmdDeleteMarq.Selected = False
        Me.CmdDeleteMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDeleteMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdDeleteMarq.TabIndex = 16
        Me.CmdDeleteMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDeleteMarq, resources.GetString("CmdDeleteMarq.ToolTip"))
        '
        'TziCommand
        '
        Me.TziCommand.AcceptsReturn = True
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TziCommand.ForeColor = System.Drawing.Color.Black
        Me.TziCommand.Location = New System.Drawing.Point(566, 1)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 395
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
        '
        'CmdDeleteHM
        '
        Me.CmdDeleteHM.Border = False
        Me.CmdDeleteHM.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdDeleteHM.DisabledImage = CType(resources.GetObject("CmdDeleteHM.DisabledImage"), System.Drawing.Image)
        Me.CmdDeleteHM.GroupKey = Nothing
        Me.CmdDeleteHM.HoverColor = System.Drawing.Color.Empty
        Me.CmdDeleteHM.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDeleteHM.Image = CType(resources.GetObject("CmdDeleteHM.Image"), System.Drawing.Image)
        Me.CmdDeleteHM.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdDeleteHM.Location = New System.Drawing.Point(22, 8)
        Me.CmdDeleteHM.Name = "CmdDeleteHM"
        Me.CmdDeleteHM.Selected = False
        Me.CmdDeleteHM.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDeleteHM.Size = New System.Drawing.Size(32, 22)
        Me.CmdDeleteHM.TabIndex = 315
        Me.CmdDeleteHM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDeleteHM, resources.GetString("CmdDeleteHM.ToolTip"))
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.FraHide.Controls.Add(Me.CmdDeleteHM)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 342
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(265, 22)
        Me.Label1.TabIndex = 346
        Me.Label1.Text = "HABITATS ET SYNTAXONS"
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(225, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdList)
        Me.FraView.Controls.Add(Me.CmdMarq)
        Me.FraView.Controls.Add(Me.CmdTree)
        Me.FraView.Controls.Add(Me.CmdTtemp)
        Me.FraView.Location = New System.Drawing.Point(412, 75)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(248, 36)
        Me.FraView.TabIndex = 386
        '
        'FraLoad
        '
        Me.FraLoad.Location = New System.Drawing.Point(214, 58)
        Me.FraLoad.Name = "FraLoad"
        Me.FraLoad.Size = New System.Drawing.Size(38, 30)
        Me.FraLoad.TabIndex = 383
        Me.FraLoad.Visible = False
        '
        'CboExtract
        '
        Me.CboExtract.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboExtract.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboExtract.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboExtract.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CboExtract.DropDownWidth = 500
        Me.CboExtract.ForeColor = System.Drawing.SystemColors.Window
        Me.CboExtract.Location = New System.Drawing.Point(6, 50)
        Me.CboExtract.Name = "CboExtract"
        Me.CboExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboExtract.Size = New System.Drawing.Size(402, 21)
        Me.CboExtract.TabIndex = 368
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
        Me.FraPad.TabIndex = 385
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
        'CboCateg
        '
        Me.CboCateg.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboCateg.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboCateg.BackColor = System.Drawing.SystemColors.Window
        Me.CboCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCateg.DropDownWidth = 320
        Me.CboCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCateg.Location = New System.Drawing.Point(6, 25)
        Me.CboCateg.Name = "CboCateg"
        Me.CboCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCateg.Size = New System.Drawing.Size(201, 21)
        Me.CboCateg.TabIndex = 370
        Me.CboCateg.Text = "Combo1"
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = CType(3, C1.Win.C1List.DropdownPositionEnum)
        Me.DboName.DropDownWidth = 540
        Me.DboName.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DboName.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DboName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.Images.Add(CType(resources.GetObject("DboName.Images"), System.Drawing.Image))
        Me.DboName.ItemHeight = 16
        Me.DboName.Location = New System.Drawing.Point(213, 25)
        Me.DboName.MatchEntryTimeout = CType(2000, Long)
        Me.DboName.MaxDropDownItems = CType(30, Short)
        Me.DboName.MaxLength = 32767
        Me.DboName.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DboName.Name = "DboName"
        Me.DboName.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DboName.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DboName.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DboName.Size = New System.Drawing.Size(449, 21)
        Me.DboName.TabIndex = 371
        Me.DboName.PropBag = resources.GetString("DboName.PropBag")
        '
        'TxtMsg
        '
        Me.TxtMsg.AcceptsReturn = True
        Me.TxtMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TxtMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtMsg.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.TxtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMsg.ForeColor = System.Drawing.Color.Yellow
        Me.TxtMsg.Location = New System.Drawing.Point(6, 74)
        Me.TxtMsg.MaxLength = 0
        Me.TxtMsg.Multiline = True
        Me.TxtMsg.Name = "TxtMsg"
        Me.TxtMsg.ReadOnly = True
        Me.TxtMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtMsg.Size = New System.Drawing.Size(402, 59)
        Me.TxtMsg.TabIndex = 369
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 387
        Me.PicClose.TabStop = False
        '
        'ImlAll
        '
        Me.ImlAll.ImageStream = CType(resources.GetObject("ImlAll.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImlAll.TransparentColor = System.Drawing.Color.Transparent
        Me.ImlAll.Images.SetKeyName(0, "VSTreeRef16.png")
        Me.ImlAll.Images.SetKeyName(1, "VSTreeSyn16.png")
        Me.ImlAll.Images.SetKeyName(2, "VSTreeNval16.png")
        '
        'FraEdit
        '
        Me.FraEdit.Location = New System.Drawing.Point(420, 114)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(142, 16)
        Me.FraEdit.TabIndex = 388
        '
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(162, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(44, 30)
        Me.PicPrep.TabIndex = 382
        Me.PicPrep.Visible = False
        '
        'LblPrep
        '
        Me.LblPrep.AutoSize = True
        Me.LblPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPrep.Location = New System.Drawing.Point(301, 10)
        Me.LblPrep.Name = "LblPrep"
        Me.LblPrep.Size = New System.Drawing.Size(55, 16)
        Me.LblPrep.TabIndex = 385
        Me.LblPrep.Text = "Label1"
        Me.LblPrep.Visible = False
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(558, 7)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(22, 13)
        Me.LziCommand.TabIndex = 396
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
        '
        'PicCount
        '
        Me.PicCount.BackColor = System.Drawing.SystemColors.Control
        Me.PicCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCount.Controls.Add(Me.CmdMovPrev)
        Me.PicCount.Controls.Add(Me.CmdMovNext)
        Me.PicCount.Controls.Add(Me.CmdMovLast)
        Me.PicCount.Controls.Add(Me.CmdMovFirst)
        Me.PicCount.Controls.Add(Me.LblNo)
        Me.PicCount.Controls.Add(Me.LblCount)
        Me.PicCount.Controls.Add(Me.Label3)
        Me.PicCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicCount.Location = New System.Drawing.Point(413, 51)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        Me.PicCount.TabIndex = 397
        Me.PicCount.TabStop = True
        '
        'CmdMovPrev
        '
        Me.CmdMovPrev.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovPrev.Image = CType(resources.GetObject("CmdMovPrev.Image"), System.Drawing.Image)
        Me.CmdMovPrev.Location = New System.Drawing.Point(21, 1)
        Me.CmdMovPrev.Name = "CmdMovPrev"
        Me.CmdMovPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovPrev.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovPrev.TabIndex = 163
        Me.CmdMovPrev.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovPrev.UseVisualStyleBackColor = False
        '
        'CmdMovNext
        '
        Me.CmdMovNext.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovNext.Image = CType(resources.GetObject("CmdMovNext.Image"), System.Drawing.Image)
        Me.CmdMovNext.Location = New System.Drawing.Point(104, 1)
        Me.CmdMovNext.Name = "CmdMovNext"
        Me.CmdMovNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovNext.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovNext.TabIndex = 166
        Me.CmdMovNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovNext.UseVisualStyleBackColor = False
        '
        'CmdMovLast
        '
        Me.CmdMovLast.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovLast.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovLast.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovLast.Image = CType(resources.GetObject("CmdMovLast.Image"), System.Drawing.Image)
        Me.CmdMovLast.Location = New System.Drawing.Point(124, 1)
        Me.CmdMovLast.Name = "CmdMovLast"
        Me.CmdMovLast.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovLast.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovLast.TabIndex = 165
        Me.CmdMovLast.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovLast.UseVisualStyleBackColor = False
        '
        'CmdMovFirst
        '
        Me.CmdMovFirst.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovFirst.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovFirst.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovFirst.Image = CType(resources.GetObject("CmdMovFirst.Image"), System.Drawing.Image)
        Me.CmdMovFirst.Location = New System.Drawing.Point(1, 1)
        Me.CmdMovFirst.Name = "CmdMovFirst"
        Me.CmdMovFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovFirst.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovFirst.TabIndex = 164
        Me.CmdMovFirst.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovFirst.UseVisualStyleBackColor = False
        '
        'LblNo
        '
        Me.LblNo.BackColor = System.Drawing.Color.Transparent
        Me.LblNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNo.Location = New System.Drawing.Point(40, 1)
        Me.LblNo.Name = "LblNo"
        Me.LblNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNo.Size = New System.Drawing.Size(60, 17)
        Me.LblNo.TabIndex = 162
        Me.LblNo.Text = "Taxon..."
        Me.LblNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblCount
        '
        Me.LblCount.BackColor = System.Drawing.SystemColors.Control
        Me.LblCount.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.LblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCount.Location = New System.Drawing.Point(172, 1)
        Me.LblCount.Name = "LblCount"
        Me.LblCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCount.Size = New System.Drawing.Size(70, 17)
        Me.LblCount.TabIndex = 31
        Me.LblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(148, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(20, 17)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "de"
        '
        'FrmHABI
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(100, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicDocu)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.FraLoad)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.Fra0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.FraHide)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmHABI"
        Me.Text = "HABITATS ET SYNTAXONS"
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraTree.ResumeLayout(False)
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdTree.ResumeLayout(False)
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        Me.FraView.ResumeLayout(False)
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.PicCount.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
