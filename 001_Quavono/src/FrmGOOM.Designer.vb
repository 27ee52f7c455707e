Partial Class FrmGOOM
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGOOM))
        Me.TxtAddress = New System.Windows.Forms.TextBox()
        Me.TimClick = New System.Windows.Forms.Timer(Me.components)
        Me.TimMap = New System.Windows.Forms.Timer(Me.components)
        Me.FraCoor = New System.Windows.Forms.Panel()
        Me.CboAddress = New System.Windows.Forms.ComboBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.LblGoom = New System.Windows.Forms.Label()
        Me.ChkHole = New System.Windows.Forms.CheckBox()
        Me.LblZoomf = New System.Windows.Forms.Label()
        Me.ChkSiteNearest = New System.Windows.Forms.CheckBox()
        Me.CmdRestart = New System.Windows.Forms.Button()
        Me.TxtCoor = New System.Windows.Forms.TextBox()
        Me.CboGrid = New System.Windows.Forms.ComboBox()
        Me.FraCommand = New System.Windows.Forms.Panel()
        Me.PicCommandD = New System.Windows.Forms.PictureBox()
        Me.PanelPlus2 = New Quavono.PanelPlus()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TxtLibel = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.CmdSIG = New Quavono.HoverButton()
        Me.ChkClipLatlon = New System.Windows.Forms.CheckBox()
        Me.FraObse = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.HoverButton1 = New Quavono.HoverButton()
        Me.CmdObse2 = New Quavono.HoverButton()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.LblNObseSets = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CboMarker = New System.Windows.Forms.ComboBox()
        Me.CmdDelAll = New Quavono.HoverButton()
        Me.CmdDelLast = New Quavono.HoverButton()
        Me.CmdObse = New Quavono.HoverButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxtLegend = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtMaxiSize = New System.Windows.Forms.TextBox()
        Me.TxtNbrLim = New System.Windows.Forms.TextBox()
        Me.TxtMiniSize = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.CmdSquare = New Quavono.HoverButton()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CboSquare = New System.Windows.Forms.ComboBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.PanelPlus1 = New Quavono.PanelPlus()
        Me.TxtImage = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CmdSaveImage = New Quavono.HoverButton()
        Me.TxtH = New System.Windows.Forms.TextBox()
        Me.TxtW = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CboFormat = New System.Windows.Forms.ComboBox()
        Me.HoverButton2 = New Quavono.HoverButton()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.FraPublish = New Quavono.PanelPlus()
        Me.CmdOpenPage = New Quavono.HoverButton()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtNom = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtTitle = New System.Windows.Forms.TextBox()
        Me.CmdDeletePage = New Quavono.HoverButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CboWebPublished = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CmdPublish = New Quavono.HoverButton()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtPoly = New System.Windows.Forms.TextBox()
        Me.FraLine = New Quavono.PanelPlus()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.CmdVertexToMap = New Quavono.HoverButton()
        Me.TxtColor = New System.Windows.Forms.PictureBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxtThickness = New System.Windows.Forms.TextBox()
        Me.PicCommand = New System.Windows.Forms.PictureBox()
        Me.DiaColor = New System.Windows.Forms.ColorDialog()
        Me.TimMultikml = New System.Windows.Forms.Timer(Me.components)
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.FraWelcome = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.CmdWelcome = New System.Windows.Forms.Button()
        Me.LblWelcome = New System.Windows.Forms.Label()
        Me.ImaMarker = New System.Windows.Forms.ImageList(Me.components)
        Me.WebSave = New System.Windows.Forms.WebBrowser()
        Me.WebViewMap = New EO.WebBrowser.WebView()
        Me.CmdGoomOK = New System.Windows.Forms.PictureBox()
        Me.CmdGoomStop = New System.Windows.Forms.PictureBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.PicCorner = New System.Windows.Forms.PictureBox()
        Me.WebMap = New EO.WinForm.WebControl()
        Me.WebView1 = New EO.WebBrowser.WebView()
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.FraCoor.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCommand.SuspendLayout()
        CType(Me.PicCommandD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelPlus2.SuspendLayout()
        Me.FraObse.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.PanelPlus1.SuspendLayout()
        Me.FraPublish.SuspendLayout()
        Me.FraLine.SuspendLayout()
        CType(Me.TxtColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCommand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraWelcome.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdGoomOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdGoomStop, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxtAddress
        '
        Me.TxtAddress.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.TxtAddress.Location = New System.Drawing.Point(121, 0)
        Me.TxtAddress.Name = "TxtAddress"
        Me.TxtAddress.Size = New System.Drawing.Size(200, 26)
        Me.TxtAddress.TabIndex = 21
        Me.Stt.SetToolTip(Me.TxtAddress, resources.GetString("TxtAddress.ToolTip"))
        '
        'TimClick
        '
        Me.TimClick.Interval = 500
        '
        'TimMap
        '
        Me.TimMap.Interval = 2000
        '
        'FraCoor
        '
        Me.FraCoor.Controls.Add(Me.CboAddress)
        Me.FraCoor.Controls.Add(Me.PicClose)
        Me.FraCoor.Controls.Add(Me.LblGoom)
        Me.FraCoor.Controls.Add(Me.ChkHole)
        Me.FraCoor.Controls.Add(Me.LblZoomf)
        Me.FraCoor.Controls.Add(Me.ChkSiteNearest)
        Me.FraCoor.Controls.Add(Me.CmdRestart)
        Me.FraCoor.Controls.Add(Me.TxtCoor)
        Me.FraCoor.Controls.Add(Me.CboGrid)
        Me.FraCoor.Controls.Add(Me.TxtAddress)
        Me.FraCoor.Location = New System.Drawing.Point(0, 0)
        Me.FraCoor.Name = "FraCoor"
        Me.FraCoor.Size = New System.Drawing.Size(922, 24)
        Me.FraCoor.TabIndex = 5
        Me.Stt.SetToolTip(Me.FraCoor, resources.GetString("FraCoor.ToolTip"))
        '
        'CboAddress
        '
        Me.CboAddress.DropDownWidth = 140
        Me.CboAddress.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboAddress.FormattingEnabled = True
        Me.CboAddress.Location = New System.Drawing.Point(36, 0)
        Me.CboAddress.Name = "CboAddress"
        Me.CboAddress.Size = New System.Drawing.Size(85, 25)
        Me.CboAddress.TabIndex = 343
        Me.Stt.SetToolTip(Me.CboAddress, resources.GetString("CboAddress.ToolTip"))
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(428, 1)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 342
        Me.PicClose.TabStop = False
        '
        'LblGoom
        '
        Me.LblGoom.AutoSize = True
        Me.LblGoom.BackColor = System.Drawing.Color.Transparent
        Me.LblGoom.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGoom.ForeColor = System.Drawing.Color.Maroon
        Me.LblGoom.Location = New System.Drawing.Point(815, 0)
        Me.LblGoom.Name = "LblGoom"
        Me.LblGoom.Size = New System.Drawing.Size(83, 32)
        Me.LblGoom.TabIndex = 32
        Me.LblGoom.Text = "Label1"
        Me.Stt.SetToolTip(Me.LblGoom, resources.GetString("LblGoom.ToolTip"))
        '
        'ChkHole
        '
        Me.ChkHole.AutoSize = True
        Me.ChkHole.Location = New System.Drawing.Point(730, 4)
        Me.ChkHole.Name = "ChkHole"
        Me.ChkHole.Size = New System.Drawing.Size(86, 24)
        Me.ChkHole.TabIndex = 31
        Me.ChkHole.Text = "Pol. int."
        Me.Stt.SetToolTip(Me.ChkHole, resources.GetString("ChkHole.ToolTip"))
        Me.ChkHole.UseVisualStyleBackColor = True
        '
        'LblZoomf
        '
        Me.LblZoomf.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LblZoomf.Location = New System.Drawing.Point(630, 4)
        Me.LblZoomf.Name = "LblZoomf"
        Me.LblZoomf.Size = New System.Drawing.Size(26, 16)
        Me.LblZoomf.TabIndex = 30
        Me.Stt.SetToolTip(Me.LblZoomf, resources.GetString("LblZoomf.ToolTip"))
        '
        'ChkSiteNearest
        '
        Me.ChkSiteNearest.AutoSize = True
        Me.ChkSiteNearest.Location = New System.Drawing.Point(670, 4)
        Me.ChkSiteNearest.Name = "ChkSiteNearest"
        Me.ChkSiteNearest.Size = New System.Drawing.Size(71, 24)
        Me.ChkSiteNearest.TabIndex = 29
        Me.ChkSiteNearest.Text = "Sites"
        Me.Stt.SetToolTip(Me.ChkSiteNearest, resources.GetString("ChkSiteNearest.ToolTip"))
        Me.ChkSiteNearest.UseVisualStyleBackColor = True
        '
        'CmdRestart
        '
        Me.CmdRestart.FlatAppearance.BorderSize = 2
        Me.CmdRestart.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Aqua
        Me.CmdRestart.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Aqua
        Me.CmdRestart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdRestart.Image = CType(resources.GetObject("CmdRestart.Image"), System.Drawing.Image)
        Me.CmdRestart.Location = New System.Drawing.Point(322, 0)
        Me.CmdRestart.Name = "CmdRestart"
        Me.CmdRestart.Size = New System.Drawing.Size(24, 24)
        Me.CmdRestart.TabIndex = 27
        Me.Stt.SetToolTip(Me.CmdRestart, resources.GetString("CmdRestart.ToolTip"))
        Me.CmdRestart.UseVisualStyleBackColor = True
        '
        'TxtCoor
        '
        Me.TxtCoor.Location = New System.Drawing.Point(121, 0)
        Me.TxtCoor.Name = "TxtCoor"
        Me.TxtCoor.Size = New System.Drawing.Size(200, 26)
        Me.TxtCoor.TabIndex = 20
        Me.Stt.SetToolTip(Me.TxtCoor, resources.GetString("TxtCoor.ToolTip"))
        Me.TxtCoor.WordWrap = False
        '
        'CboGrid
        '
        Me.CboGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboGrid.FormattingEnabled = True
        Me.CboGrid.Location = New System.Drawing.Point(348, 0)
        Me.CboGrid.Name = "CboGrid"
        Me.CboGrid.Size = New System.Drawing.Size(284, 28)
        Me.CboGrid.TabIndex = 26
        Me.Stt.SetToolTip(Me.CboGrid, resources.GetString("CboGrid.ToolTip"))
        '
        'FraCommand
        '
        Me.FraCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraCommand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraCommand.Controls.Add(Me.PicCommandD)
        Me.FraCommand.Controls.Add(Me.PanelPlus2)
        Me.FraCommand.Controls.Add(Me.ChkClipLatlon)
        Me.FraCommand.Controls.Add(Me.FraObse)
        Me.FraCommand.Controls.Add(Me.Panel1)
        Me.FraCommand.Controls.Add(Me.PanelPlus1)
        Me.FraCommand.Controls.Add(Me.FraPublish)
        Me.FraCommand.Controls.Add(Me.TxtPoly)
        Me.FraCommand.Controls.Add(Me.FraLine)
        Me.FraCommand.Controls.Add(Me.PicCommand)
        Me.FraCommand.Location = New System.Drawing.Point(12, 42)
        Me.FraCommand.Name = "FraCommand"
        Me.FraCommand.Size = New System.Drawing.Size(556, 569)
        Me.FraCommand.TabIndex = 44
        '
        'PicCommandD
        '
        Me.PicCommandD.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCommandD.Image = CType(resources.GetObject("PicCommandD.Image"), System.Drawing.Image)
        Me.PicCommandD.Location = New System.Drawing.Point(84, 0)
        Me.PicCommandD.Name = "PicCommandD"
        Me.PicCommandD.Size = New System.Drawing.Size(50, 50)
        Me.PicCommandD.TabIndex = 74
        Me.PicCommandD.TabStop = False
        Me.Stt.SetToolTip(Me.PicCommandD, resources.GetString("PicCommandD.ToolTip"))
        Me.PicCommandD.Visible = False
        '
        'PanelPlus2
        '
        Me.PanelPlus2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelPlus2.BorderColor = System.Drawing.Color.White
        Me.PanelPlus2.BorderWidth = 1
        Me.PanelPlus2.Controls.Add(Me.Label27)
        Me.PanelPlus2.Controls.Add(Me.TxtLibel)
        Me.PanelPlus2.Controls.Add(Me.Label26)
        Me.PanelPlus2.Controls.Add(Me.CmdSIG)
        Me.PanelPlus2.Location = New System.Drawing.Point(380, 8)
        Me.PanelPlus2.Name = "PanelPlus2"
        Me.PanelPlus2.Size = New System.Drawing.Size(167, 120)
        Me.PanelPlus2.TabIndex = 73
        Me.Stt.SetToolTip(Me.PanelPlus2, resources.GetString("PanelPlus2.ToolTip"))
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.Color.DarkRed
        Me.Label27.Location = New System.Drawing.Point(3, 4)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(223, 25)
        Me.Label27.TabIndex = 75
        Me.Label27.Text = "Afficher un fichier SIG"
        '
        'TxtLibel
        '
        Me.TxtLibel.Location = New System.Drawing.Point(8, 53)
        Me.TxtLibel.Name = "TxtLibel"
        Me.TxtLibel.Size = New System.Drawing.Size(151, 26)
        Me.TxtLibel.TabIndex = 74
        Me.Stt.SetToolTip(Me.TxtLibel, resources.GetString("TxtLibel.ToolTip"))
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(4, 34)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(217, 20)
        Me.Label26.TabIndex = 73
        Me.Label26.Text = "critère de sélection des lignes"
        '
        'CmdSIG
        '
        Me.CmdSIG.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdSIG.BorderColor = System.Drawing.Color.Black
        Me.CmdSIG.GroupKey = Nothing
        Me.CmdSIG.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdSIG.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdSIG.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSIG.Location = New System.Drawing.Point(8, 89)
        Me.CmdSIG.Name = "CmdSIG"
        Me.CmdSIG.Selected = False
        Me.CmdSIG.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdSIG.Size = New System.Drawing.Size(151, 21)
        Me.CmdSIG.TabIndex = 72
        Me.CmdSIG.Text = "Sélectionner / afficher"
        Me.CmdSIG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdSIG, resources.GetString("CmdSIG.ToolTip"))
        '
        'ChkClipLatlon
        '
        Me.ChkClipLatlon.AutoSize = True
        Me.ChkClipLatlon.Location = New System.Drawing.Point(7, 533)
        Me.ChkClipLatlon.Name = "ChkClipLatlon"
        Me.ChkClipLatlon.Size = New System.Drawing.Size(441, 24)
        Me.ChkClipLatlon.TabIndex = 72
        Me.ChkClipLatlon.Text = "Copier latitude et longitude WGS84 dans le presse-papier"
        Me.ChkClipLatlon.UseVisualStyleBackColor = True
        '
        'FraObse
        '
        Me.FraObse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FraObse.Controls.Add(Me.PictureBox2)
        Me.FraObse.Controls.Add(Me.PictureBox3)
        Me.FraObse.Controls.Add(Me.Label21)
        Me.FraObse.Controls.Add(Me.Label22)
        Me.FraObse.Controls.Add(Me.HoverButton1)
        Me.FraObse.Controls.Add(Me.CmdObse2)
        Me.FraObse.Controls.Add(Me.Label24)
        Me.FraObse.Controls.Add(Me.Label20)
        Me.FraObse.Controls.Add(Me.LblNObseSets)
        Me.FraObse.Controls.Add(Me.Label3)
        Me.FraObse.Controls.Add(Me.Label4)
        Me.FraObse.Controls.Add(Me.CboMarker)
        Me.FraObse.Controls.Add(Me.CmdDelAll)
        Me.FraObse.Controls.Add(Me.CmdDelLast)
        Me.FraObse.Controls.Add(Me.CmdObse)
        Me.FraObse.Controls.Add(Me.Label5)
        Me.FraObse.Controls.Add(Me.TxtLegend)
        Me.FraObse.Location = New System.Drawing.Point(7, 57)
        Me.FraObse.Name = "FraObse"
        Me.FraObse.Size = New System.Drawing.Size(367, 225)
        Me.FraObse.TabIndex = 71
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(306, 149)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(50, 29)
        Me.PictureBox2.TabIndex = 88
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(306, 17)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(50, 29)
        Me.PictureBox3.TabIndex = 87
        Me.PictureBox3.TabStop = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label21.Location = New System.Drawing.Point(5, 149)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(433, 20)
        Me.Label21.TabIndex = 86
        Me.Label21.Text = "Option 2 Marqueurs dates/effectifs, un seul extrait"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(303, 247)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(51, 15)
        Me.Label22.TabIndex = 85
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HoverButton1
        '
        Me.HoverButton1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.HoverButton1.BorderColor = System.Drawing.Color.Black
        Me.HoverButton1.GroupKey = Nothing
        Me.HoverButton1.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.HoverButton1.HoverForeColor = System.Drawing.Color.Empty
        Me.HoverButton1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HoverButton1.Location = New System.Drawing.Point(276, 193)
        Me.HoverButton1.Name = "HoverButton1"
        Me.HoverButton1.Selected = False
        Me.HoverButton1.SelectedColor = System.Drawing.Color.LightGray
        Me.HoverButton1.Size = New System.Drawing.Size(80, 21)
        Me.HoverButton1.TabIndex = 82
        Me.HoverButton1.Text = "Effacer tout"
        Me.HoverButton1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdObse2
        '
        Me.CmdObse2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdObse2.BorderColor = System.Drawing.Color.Black
        Me.CmdObse2.GroupKey = Nothing
        Me.CmdObse2.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdObse2.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdObse2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdObse2.Location = New System.Drawing.Point(9, 193)
        Me.CmdObse2.Name = "CmdObse2"
        Me.CmdObse2.Selected = False
        Me.CmdObse2.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdObse2.Size = New System.Drawing.Size(198, 21)
        Me.CmdObse2.TabIndex = 80
        Me.CmdObse2.Text = "Ajouter les points de l'extrait"
        Me.CmdObse2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(23, 169)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(288, 20)
        Me.Label24.TabIndex = 79
        Me.Label24.Text = "(marqueurs et légende automatiques)"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(133, Byte), Integer), CType(CType(244, Byte), Integer))
        Me.Label20.Location = New System.Drawing.Point(5, 33)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(430, 20)
        Me.Label20.TabIndex = 77
        Me.Label20.Text = "Option 1 Marqueurs fixes, un ou plusieurs extraits"
        '
        'LblNObseSets
        '
        Me.LblNObseSets.BackColor = System.Drawing.Color.White
        Me.LblNObseSets.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNObseSets.Location = New System.Drawing.Point(303, 117)
        Me.LblNObseSets.Name = "LblNObseSets"
        Me.LblNObseSets.Size = New System.Drawing.Size(51, 15)
        Me.LblNObseSets.TabIndex = 76
        Me.LblNObseSets.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkRed
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(421, 25)
        Me.Label3.TabIndex = 75
        Me.Label3.Text = "Ajouter des observations (extrait en cours)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(244, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(178, 40)
        Me.Label4.TabIndex = 74
        Me.Label4.Text = "nombre d'extraits déjà" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "                     ajoutés :"
        '
        'CboMarker
        '
        Me.CboMarker.FormattingEnabled = True
        Me.CboMarker.Location = New System.Drawing.Point(12, 57)
        Me.CboMarker.Name = "CboMarker"
        Me.CboMarker.Size = New System.Drawing.Size(52, 28)
        Me.CboMarker.TabIndex = 73
        '
        'CmdDelAll
        '
        Me.CmdDelAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdDelAll.BorderColor = System.Drawing.Color.Black
        Me.CmdDelAll.GroupKey = Nothing
        Me.CmdDelAll.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdDelAll.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDelAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdDelAll.Location = New System.Drawing.Point(181, 113)
        Me.CmdDelAll.Name = "CmdDelAll"
        Me.CmdDelAll.Selected = False
        Me.CmdDelAll.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDelAll.Size = New System.Drawing.Size(80, 21)
        Me.CmdDelAll.TabIndex = 72
        Me.CmdDelAll.Text = "Effacer tout"
        Me.CmdDelAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdDelLast
        '
        Me.CmdDelLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdDelLast.BorderColor = System.Drawing.Color.Black
        Me.CmdDelLast.GroupKey = Nothing
        Me.CmdDelLast.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdDelLast.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDelLast.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdDelLast.Location = New System.Drawing.Point(9, 113)
        Me.CmdDelLast.Name = "CmdDelLast"
        Me.CmdDelLast.Selected = False
        Me.CmdDelLast.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDelLast.Size = New System.Drawing.Size(162, 21)
        Me.CmdDelLast.TabIndex = 71
        Me.CmdDelLast.Text = "Effacer le dernier ajout"
        Me.CmdDelLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdObse
        '
        Me.CmdObse.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdObse.BorderColor = System.Drawing.Color.Black
        Me.CmdObse.GroupKey = Nothing
        Me.CmdObse.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdObse.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdObse.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdObse.Location = New System.Drawing.Point(9, 85)
        Me.CmdObse.Name = "CmdObse"
        Me.CmdObse.Selected = False
        Me.CmdObse.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdObse.Size = New System.Drawing.Size(198, 21)
        Me.CmdObse.TabIndex = 70
        Me.CmdObse.Text = "Ajouter les points de l'extrait"
        Me.CmdObse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(90, 61)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(83, 20)
        Me.Label5.TabIndex = 69
        Me.Label5.Text = "Légende :"
        '
        'TxtLegend
        '
        Me.TxtLegend.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtLegend.Location = New System.Drawing.Point(148, 57)
        Me.TxtLegend.Name = "TxtLegend"
        Me.TxtLegend.Size = New System.Drawing.Size(210, 26)
        Me.TxtLegend.TabIndex = 68
        Me.TxtLegend.Text = "(saisir un libellé)"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.Controls.Add(Me.TxtMaxiSize)
        Me.Panel1.Controls.Add(Me.TxtNbrLim)
        Me.Panel1.Controls.Add(Me.TxtMiniSize)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.CmdSquare)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.CboSquare)
        Me.Panel1.Controls.Add(Me.Label13)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(380, 250)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(167, 202)
        Me.Panel1.TabIndex = 70
        '
        'TxtMaxiSize
        '
        Me.TxtMaxiSize.Location = New System.Drawing.Point(114, 112)
        Me.TxtMaxiSize.Name = "TxtMaxiSize"
        Me.TxtMaxiSize.Size = New System.Drawing.Size(35, 26)
        Me.TxtMaxiSize.TabIndex = 92
        Me.TxtMaxiSize.Text = "90"
        Me.TxtMaxiSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtMaxiSize, resources.GetString("TxtMaxiSize.ToolTip"))
        '
        'TxtNbrLim
        '
        Me.TxtNbrLim.Location = New System.Drawing.Point(128, 142)
        Me.TxtNbrLim.Name = "TxtNbrLim"
        Me.TxtNbrLim.Size = New System.Drawing.Size(33, 26)
        Me.TxtNbrLim.TabIndex = 91
        Me.TxtNbrLim.Text = "10"
        Me.TxtNbrLim.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtNbrLim, resources.GetString("TxtNbrLim.ToolTip"))
        '
        'TxtMiniSize
        '
        Me.TxtMiniSize.Location = New System.Drawing.Point(38, 112)
        Me.TxtMiniSize.Name = "TxtMiniSize"
        Me.TxtMiniSize.Size = New System.Drawing.Size(35, 26)
        Me.TxtMiniSize.TabIndex = 90
        Me.TxtMiniSize.Text = "20"
        Me.TxtMiniSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtMiniSize, resources.GetString("TxtMiniSize.ToolTip"))
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(83, 115)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 20)
        Me.Label19.TabIndex = 89
        Me.Label19.Text = "Maxi"
        Me.Stt.SetToolTip(Me.Label19, "Diamètre mini du marqueur<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "en pixels.<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Correspond à une seule observation. ")
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(208, 40)
        Me.Label15.TabIndex = 88
        Me.Label15.Text = "Taille cercle regroupement" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "en % de la maille"
        Me.Stt.SetToolTip(Me.Label15, "Diamètre mini du marqueur<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "en pixels.<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Correspond à une seule observation. ")
        '
        'CmdSquare
        '
        Me.CmdSquare.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdSquare.BorderColor = System.Drawing.Color.Black
        Me.CmdSquare.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSquare.GroupKey = Nothing
        Me.CmdSquare.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdSquare.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdSquare.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSquare.Location = New System.Drawing.Point(11, 169)
        Me.CmdSquare.Name = "CmdSquare"
        Me.CmdSquare.Selected = False
        Me.CmdSquare.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdSquare.Size = New System.Drawing.Size(146, 24)
        Me.CmdSquare.TabIndex = 87
        Me.CmdSquare.Text = "Afficher"
        Me.CmdSquare.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdSquare, resources.GetString("CmdSquare.ToolTip"))
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(0, 146)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(172, 20)
        Me.Label23.TabIndex = 85
        Me.Label23.Text = "Nbr max observations"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(9, 115)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(45, 20)
        Me.Label17.TabIndex = 80
        Me.Label17.Text = "Mini "
        Me.Stt.SetToolTip(Me.Label17, "Diamètre mini du marqueur<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "en pixels.<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Correspond à une seule observation. ")
        '
        'CboSquare
        '
        Me.CboSquare.FormattingEnabled = True
        Me.CboSquare.Location = New System.Drawing.Point(43, 45)
        Me.CboSquare.Name = "CboSquare"
        Me.CboSquare.Size = New System.Drawing.Size(116, 28)
        Me.CboSquare.TabIndex = 77
        Me.Stt.SetToolTip(Me.CboSquare, resources.GetString("CboSquare.ToolTip"))
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(3, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(45, 20)
        Me.Label13.TabIndex = 76
        Me.Label13.Text = "Type"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.DarkRed
        Me.Label14.Location = New System.Drawing.Point(3, 5)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(219, 50)
        Me.Label14.TabIndex = 75
        Me.Label14.Text = "Grouper observations" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "         par maille"
        '
        'PanelPlus1
        '
        Me.PanelPlus1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.PanelPlus1.BorderColor = System.Drawing.Color.White
        Me.PanelPlus1.BorderWidth = 1
        Me.PanelPlus1.Controls.Add(Me.TxtImage)
        Me.PanelPlus1.Controls.Add(Me.Label12)
        Me.PanelPlus1.Controls.Add(Me.CmdSaveImage)
        Me.PanelPlus1.Controls.Add(Me.TxtH)
        Me.PanelPlus1.Controls.Add(Me.TxtW)
        Me.PanelPlus1.Controls.Add(Me.Label11)
        Me.PanelPlus1.Controls.Add(Me.CboFormat)
        Me.PanelPlus1.Controls.Add(Me.HoverButton2)
        Me.PanelPlus1.Controls.Add(Me.Label16)
        Me.PanelPlus1.Location = New System.Drawing.Point(7, 460)
        Me.PanelPlus1.Name = "PanelPlus1"
        Me.PanelPlus1.Size = New System.Drawing.Size(540, 60)
        Me.PanelPlus1.TabIndex = 69
        Me.Stt.SetToolTip(Me.PanelPlus1, resources.GetString("PanelPlus1.ToolTip"))
        '
        'TxtImage
        '
        Me.TxtImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtImage.Location = New System.Drawing.Point(56, 32)
        Me.TxtImage.Name = "TxtImage"
        Me.TxtImage.Size = New System.Drawing.Size(205, 26)
        Me.TxtImage.TabIndex = 80
        Me.Stt.SetToolTip(Me.TxtImage, resources.GetString("TxtImage.ToolTip"))
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 36)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(57, 22)
        Me.Label12.TabIndex = 79
        Me.Label12.Text = "Nom :"
        '
        'CmdSaveImage
        '
        Me.CmdSaveImage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdSaveImage.BorderColor = System.Drawing.Color.Black
        Me.CmdSaveImage.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSaveImage.GroupKey = Nothing
        Me.CmdSaveImage.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdSaveImage.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdSaveImage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdSaveImage.Location = New System.Drawing.Point(411, 27)
        Me.CmdSaveImage.Name = "CmdSaveImage"
        Me.CmdSaveImage.Selected = False
        Me.CmdSaveImage.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdSaveImage.Size = New System.Drawing.Size(119, 24)
        Me.CmdSaveImage.TabIndex = 78
        Me.CmdSaveImage.Text = "Enregistrer"
        Me.CmdSaveImage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtH
        '
        Me.TxtH.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtH.Location = New System.Drawing.Point(352, 6)
        Me.TxtH.Name = "TxtH"
        Me.TxtH.Size = New System.Drawing.Size(45, 26)
        Me.TxtH.TabIndex = 77
        Me.Stt.SetToolTip(Me.TxtH, "Hauteur réelle de la carte si laissé vide")
        '
        'TxtW
        '
        Me.TxtW.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtW.Location = New System.Drawing.Point(299, 6)
        Me.TxtW.Name = "TxtW"
        Me.TxtW.Size = New System.Drawing.Size(47, 26)
        Me.TxtW.TabIndex = 76
        Me.Stt.SetToolTip(Me.TxtW, "Largeur réelle de la carte si laissé vide")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(231, 8)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(84, 22)
        Me.Label11.TabIndex = 75
        Me.Label11.Text = "LH pixels"
        '
        'CboFormat
        '
        Me.CboFormat.FormattingEnabled = True
        Me.CboFormat.Location = New System.Drawing.Point(270, 31)
        Me.CboFormat.Name = "CboFormat"
        Me.CboFormat.Size = New System.Drawing.Size(76, 28)
        Me.CboFormat.TabIndex = 74
        '
        'HoverButton2
        '
        Me.HoverButton2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.HoverButton2.BorderColor = System.Drawing.Color.Black
        Me.HoverButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HoverButton2.GroupKey = Nothing
        Me.HoverButton2.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.HoverButton2.HoverForeColor = System.Drawing.Color.Empty
        Me.HoverButton2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.HoverButton2.Location = New System.Drawing.Point(8, 121)
        Me.HoverButton2.Name = "HoverButton2"
        Me.HoverButton2.Selected = False
        Me.HoverButton2.SelectedColor = System.Drawing.Color.LightGray
        Me.HoverButton2.Size = New System.Drawing.Size(144, 24)
        Me.HoverButton2.TabIndex = 49
        Me.HoverButton2.Text = "Publier"
        Me.HoverButton2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.HoverButton2, resources.GetString("HoverButton2.ToolTip"))
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.DarkRed
        Me.Label16.Location = New System.Drawing.Point(4, 5)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(298, 25)
        Me.Label16.TabIndex = 45
        Me.Label16.Text = "Enregistrer l'image de la carte"
        '
        'FraPublish
        '
        Me.FraPublish.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FraPublish.BorderColor = System.Drawing.Color.White
        Me.FraPublish.BorderWidth = 1
        Me.FraPublish.Controls.Add(Me.CmdOpenPage)
        Me.FraPublish.Controls.Add(Me.LblNom)
        Me.FraPublish.Controls.Add(Me.Label7)
        Me.FraPublish.Controls.Add(Me.TxtNom)
        Me.FraPublish.Controls.Add(Me.Label6)
        Me.FraPublish.Controls.Add(Me.TxtTitle)
        Me.FraPublish.Controls.Add(Me.CmdDeletePage)
        Me.FraPublish.Controls.Add(Me.Label2)
        Me.FraPublish.Controls.Add(Me.CboWebPublished)
        Me.FraPublish.Controls.Add(Me.Label1)
        Me.FraPublish.Controls.Add(Me.CmdPublish)
        Me.FraPublish.Controls.Add(Me.Label18)
        Me.FraPublish.Location = New System.Drawing.Point(7, 289)
        Me.FraPublish.Name = "FraPublish"
        Me.FraPublish.Size = New System.Drawing.Size(367, 163)
        Me.FraPublish.TabIndex = 67
        Me.Stt.SetToolTip(Me.FraPublish, resources.GetString("FraPublish.ToolTip"))
        '
        'CmdOpenPage
        '
        Me.CmdOpenPage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdOpenPage.BorderColor = System.Drawing.Color.Black
        Me.CmdOpenPage.GroupKey = Nothing
        Me.CmdOpenPage.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdOpenPage.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdOpenPage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdOpenPage.Location = New System.Drawing.Point(189, 130)
        Me.CmdOpenPage.Name = "CmdOpenPage"
        Me.CmdOpenPage.Selected = False
        Me.CmdOpenPage.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdOpenPage.Size = New System.Drawing.Size(171, 24)
        Me.CmdOpenPage.TabIndex = 75
        Me.CmdOpenPage.Text = "Ouvrir la page sélectionnée"
        Me.CmdOpenPage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdOpenPage, resources.GetString("CmdOpenPage.ToolTip"))
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.White
        Me.LblNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.Color.Green
        Me.LblNom.Location = New System.Drawing.Point(53, 28)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.Size = New System.Drawing.Size(139, 15)
        Me.LblNom.TabIndex = 74
        Me.LblNom.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.White
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Green
        Me.Label7.Location = New System.Drawing.Point(332, 27)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(44, 22)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = ".htm"
        '
        'TxtNom
        '
        Me.TxtNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNom.ForeColor = System.Drawing.Color.Green
        Me.TxtNom.Location = New System.Drawing.Point(194, 25)
        Me.TxtNom.Name = "TxtNom"
        Me.TxtNom.Size = New System.Drawing.Size(134, 26)
        Me.TxtNom.TabIndex = 70
        Me.Stt.SetToolTip(Me.TxtNom, resources.GetString("TxtNom.ToolTip"))
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 22)
        Me.Label6.TabIndex = 69
        Me.Label6.Text = "Nom :"
        '
        'TxtTitle
        '
        Me.TxtTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtTitle.Location = New System.Drawing.Point(9, 62)
        Me.TxtTitle.Multiline = True
        Me.TxtTitle.Name = "TxtTitle"
        Me.TxtTitle.Size = New System.Drawing.Size(283, 33)
        Me.TxtTitle.TabIndex = 57
        Me.Stt.SetToolTip(Me.TxtTitle, resources.GetString("TxtTitle.ToolTip"))
        '
        'CmdDeletePage
        '
        Me.CmdDeletePage.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdDeletePage.BorderColor = System.Drawing.Color.Black
        Me.CmdDeletePage.GroupKey = Nothing
        Me.CmdDeletePage.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdDeletePage.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDeletePage.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdDeletePage.Location = New System.Drawing.Point(9, 130)
        Me.CmdDeletePage.Name = "CmdDeletePage"
        Me.CmdDeletePage.Selected = False
        Me.CmdDeletePage.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDeletePage.Size = New System.Drawing.Size(174, 24)
        Me.CmdDeletePage.TabIndex = 56
        Me.CmdDeletePage.Text = "Supprimer la page sélectionnée"
        Me.CmdDeletePage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDeletePage, resources.GetString("CmdDeletePage.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(123, 20)
        Me.Label2.TabIndex = 54
        Me.Label2.Text = "Pages publiées"
        '
        'CboWebPublished
        '
        Me.CboWebPublished.DropDownWidth = 260
        Me.CboWebPublished.FormattingEnabled = True
        Me.CboWebPublished.Location = New System.Drawing.Point(110, 102)
        Me.CboWebPublished.Name = "CboWebPublished"
        Me.CboWebPublished.Size = New System.Drawing.Size(250, 28)
        Me.CboWebPublished.Sorted = True
        Me.CboWebPublished.TabIndex = 52
        Me.Stt.SetToolTip(Me.CboWebPublished, resources.GetString("CboWebPublished.ToolTip"))
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 41)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 22)
        Me.Label1.TabIndex = 51
        Me.Label1.Text = "Titre de la page :"
        '
        'CmdPublish
        '
        Me.CmdPublish.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdPublish.BorderColor = System.Drawing.Color.Black
        Me.CmdPublish.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPublish.GroupKey = Nothing
        Me.CmdPublish.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdPublish.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdPublish.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdPublish.Location = New System.Drawing.Point(298, 63)
        Me.CmdPublish.Name = "CmdPublish"
        Me.CmdPublish.Selected = False
        Me.CmdPublish.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdPublish.Size = New System.Drawing.Size(62, 32)
        Me.CmdPublish.TabIndex = 49
        Me.CmdPublish.Text = "Publier"
        Me.CmdPublish.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.DarkRed
        Me.Label18.Location = New System.Drawing.Point(4, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(266, 25)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "Publier la page sur le Web"
        '
        'TxtPoly
        '
        Me.TxtPoly.Location = New System.Drawing.Point(56, 13)
        Me.TxtPoly.Name = "TxtPoly"
        Me.TxtPoly.Size = New System.Drawing.Size(305, 26)
        Me.TxtPoly.TabIndex = 66
        Me.Stt.SetToolTip(Me.TxtPoly, resources.GetString("TxtPoly.ToolTip"))
        '
        'FraLine
        '
        Me.FraLine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FraLine.BorderColor = System.Drawing.Color.White
        Me.FraLine.BorderWidth = 1
        Me.FraLine.Controls.Add(Me.Label25)
        Me.FraLine.Controls.Add(Me.CmdVertexToMap)
        Me.FraLine.Controls.Add(Me.TxtColor)
        Me.FraLine.Controls.Add(Me.Label8)
        Me.FraLine.Controls.Add(Me.Label9)
        Me.FraLine.Controls.Add(Me.Label10)
        Me.FraLine.Controls.Add(Me.TxtThickness)
        Me.FraLine.Location = New System.Drawing.Point(380, 135)
        Me.FraLine.Name = "FraLine"
        Me.FraLine.Size = New System.Drawing.Size(167, 108)
        Me.FraLine.TabIndex = 65
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(115, 39)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(60, 40)
        Me.Label25.TabIndex = 73
        Me.Label25.Text = "(par" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "défaut)"
        '
        'CmdVertexToMap
        '
        Me.CmdVertexToMap.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdVertexToMap.BorderColor = System.Drawing.Color.Black
        Me.CmdVertexToMap.GroupKey = Nothing
        Me.CmdVertexToMap.HoverColor = System.Drawing.Color.FromArgb(CType(CType(174, Byte), Integer), CType(CType(203, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdVertexToMap.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdVertexToMap.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdVertexToMap.Location = New System.Drawing.Point(8, 78)
        Me.CmdVertexToMap.Name = "CmdVertexToMap"
        Me.CmdVertexToMap.Selected = False
        Me.CmdVertexToMap.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdVertexToMap.Size = New System.Drawing.Size(151, 21)
        Me.CmdVertexToMap.TabIndex = 72
        Me.CmdVertexToMap.Text = "Afficher la ligne"
        Me.CmdVertexToMap.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdVertexToMap, resources.GetString("CmdVertexToMap.ToolTip"))
        '
        'TxtColor
        '
        Me.TxtColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtColor.Location = New System.Drawing.Point(18, 39)
        Me.TxtColor.Name = "TxtColor"
        Me.TxtColor.Size = New System.Drawing.Size(20, 20)
        Me.TxtColor.TabIndex = 49
        Me.TxtColor.TabStop = False
        Me.Stt.SetToolTip(Me.TxtColor, resources.GetString("TxtColor.ToolTip"))
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(58, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 20)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "épaisseur"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 23)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 20)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "couleur"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.DarkRed
        Me.Label10.Location = New System.Drawing.Point(5, 5)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(183, 25)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "Ligne en mémoire"
        '
        'TxtThickness
        '
        Me.TxtThickness.Location = New System.Drawing.Point(74, 39)
        Me.TxtThickness.Name = "TxtThickness"
        Me.TxtThickness.Size = New System.Drawing.Size(20, 26)
        Me.TxtThickness.TabIndex = 44
        Me.Stt.SetToolTip(Me.TxtThickness, resources.GetString("TxtThickness.ToolTip"))
        '
        'PicCommand
        '
        Me.PicCommand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCommand.Image = CType(resources.GetObject("PicCommand.Image"), System.Drawing.Image)
        Me.PicCommand.Location = New System.Drawing.Point(0, 0)
        Me.PicCommand.Name = "PicCommand"
        Me.PicCommand.Size = New System.Drawing.Size(50, 50)
        Me.PicCommand.TabIndex = 6
        Me.PicCommand.TabStop = False
        Me.Stt.SetToolTip(Me.PicCommand, resources.GetString("PicCommand.ToolTip"))
        '
        'TimMultikml
        '
        Me.TimMultikml.Interval = 500
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSRestart18.png", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'FraWelcome
        '
        Me.FraWelcome.BackColor = System.Drawing.Color.White
        Me.FraWelcome.Controls.Add(Me.PictureBox1)
        Me.FraWelcome.Controls.Add(Me.CmdWelcome)
        Me.FraWelcome.Controls.Add(Me.LblWelcome)
        Me.FraWelcome.Location = New System.Drawing.Point(630, 183)
        Me.FraWelcome.Name = "FraWelcome"
        Me.FraWelcome.Size = New System.Drawing.Size(412, 246)
        Me.FraWelcome.TabIndex = 45
        Me.FraWelcome.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(100, 160)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(50, 44)
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'CmdWelcome
        '
        Me.CmdWelcome.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.CmdWelcome.Location = New System.Drawing.Point(310, 210)
        Me.CmdWelcome.Name = "CmdWelcome"
        Me.CmdWelcome.Size = New System.Drawing.Size(94, 28)
        Me.CmdWelcome.TabIndex = 1
        Me.CmdWelcome.Text = "Fermer"
        Me.CmdWelcome.UseVisualStyleBackColor = False
        '
        'LblWelcome
        '
        Me.LblWelcome.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblWelcome.Location = New System.Drawing.Point(22, 20)
        Me.LblWelcome.Name = "LblWelcome"
        Me.LblWelcome.Size = New System.Drawing.Size(372, 184)
        Me.LblWelcome.TabIndex = 0
        Me.LblWelcome.Text = resources.GetString("LblWelcome.Text")
        '
        'ImaMarker
        '
        Me.ImaMarker.ImageStream = CType(resources.GetObject("ImaMarker.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImaMarker.TransparentColor = System.Drawing.Color.Transparent
        Me.ImaMarker.Images.SetKeyName(0, "c140707nr")
        Me.ImaMarker.Images.SetKeyName(1, "c140707ro")
        Me.ImaMarker.Images.SetKeyName(2, "c140707ho")
        Me.ImaMarker.Images.SetKeyName(3, "c140707no")
        Me.ImaMarker.Images.SetKeyName(4, "c140707lo")
        Me.ImaMarker.Images.SetKeyName(5, "c140707hy")
        Me.ImaMarker.Images.SetKeyName(6, "c140707ny")
        Me.ImaMarker.Images.SetKeyName(7, "s140707nr")
        Me.ImaMarker.Images.SetKeyName(8, "s140707ny")
        Me.ImaMarker.Images.SetKeyName(9, "s140707lb")
        Me.ImaMarker.Images.SetKeyName(10, "s140707nb")
        Me.ImaMarker.Images.SetKeyName(11, "s140707lg")
        Me.ImaMarker.Images.SetKeyName(12, "s140707ng")
        Me.ImaMarker.Images.SetKeyName(13, "t140710nr")
        Me.ImaMarker.Images.SetKeyName(14, "t140710ny")
        Me.ImaMarker.Images.SetKeyName(15, "t140710lb")
        Me.ImaMarker.Images.SetKeyName(16, "t140710nb")
        Me.ImaMarker.Images.SetKeyName(17, "t140710lg")
        Me.ImaMarker.Images.SetKeyName(18, "t140710ng")
        Me.ImaMarker.Images.SetKeyName(19, "m140714nr")
        Me.ImaMarker.Images.SetKeyName(20, "m140714ny")
        Me.ImaMarker.Images.SetKeyName(21, "m140714lb")
        Me.ImaMarker.Images.SetKeyName(22, "m140714nb")
        Me.ImaMarker.Images.SetKeyName(23, "m140714lg")
        Me.ImaMarker.Images.SetKeyName(24, "m140714ng")
        '
        'WebSave
        '
        Me.WebSave.Location = New System.Drawing.Point(677, 42)
        Me.WebSave.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebSave.Name = "WebSave"
        Me.WebSave.Size = New System.Drawing.Size(133, 106)
        Me.WebSave.TabIndex = 46
        Me.WebSave.Visible = False
        '
        'CmdGoomOK
        '
        Me.CmdGoomOK.BackColor = System.Drawing.Color.Transparent
        Me.CmdGoomOK.Location = New System.Drawing.Point(606, 210)
        Me.CmdGoomOK.Name = "CmdGoomOK"
        Me.CmdGoomOK.Size = New System.Drawing.Size(100, 100)
        Me.CmdGoomOK.TabIndex = 510
        Me.CmdGoomOK.TabStop = False
        Me.CmdGoomOK.Visible = False
        '
        'CmdGoomStop
        '
        Me.CmdGoomStop.BackColor = System.Drawing.Color.Transparent
        Me.CmdGoomStop.Location = New System.Drawing.Point(605, 87)
        Me.CmdGoomStop.Name = "CmdGoomStop"
        Me.CmdGoomStop.Size = New System.Drawing.Size(100, 100)
        Me.CmdGoomStop.TabIndex = 511
        Me.CmdGoomStop.TabStop = False
        Me.CmdGoomStop.Visible = False
        '
        'PicCorner
        '
        Me.PicCorner.Image = CType(resources.GetObject("PicCorner.Image"), System.Drawing.Image)
        Me.PicCorner.Location = New System.Drawing.Point(0, 0)
        Me.PicCorner.Name = "PicCorner"
        Me.PicCorner.Size = New System.Drawing.Size(32, 32)
        Me.PicCorner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicCorner.TabIndex = 513
        Me.PicCorner.TabStop = False
        '
        'WebMap
        '
        Me.WebMap.BackColor = System.Drawing.Color.White
        Me.WebMap.Location = New System.Drawing.Point(628, 465)
        Me.WebMap.Name = "WebMap"
        Me.WebMap.Size = New System.Drawing.Size(269, 121)
        Me.WebMap.TabIndex = 514
        Me.WebMap.Text = "WebControl1"
        Me.WebMap.WebView = Me.WebViewMap
        '
        'FrmGOOM
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(954, 623)
        Me.ControlBox = False
        Me.Controls.Add(Me.WebMap)
        Me.Controls.Add(Me.PicCorner)
        Me.Controls.Add(Me.CmdGoomOK)
        Me.Controls.Add(Me.CmdGoomStop)
        Me.Controls.Add(Me.WebSave)
        Me.Controls.Add(Me.FraWelcome)
        Me.Controls.Add(Me.FraCommand)
        Me.Controls.Add(Me.FraCoor)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmGOOM"
        Me.FraCoor.ResumeLayout(False)
        Me.FraCoor.PerformLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCommand.ResumeLayout(False)
        Me.FraCommand.PerformLayout()
        CType(Me.PicCommandD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelPlus2.ResumeLayout(False)
        Me.PanelPlus2.PerformLayout()
        Me.FraObse.ResumeLayout(False)
        Me.FraObse.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.PanelPlus1.ResumeLayout(False)
        Me.PanelPlus1.PerformLayout()
        Me.FraPublish.ResumeLayout(False)
        Me.FraPublish.PerformLayout()
        Me.FraLine.ResumeLayout(False)
        Me.FraLine.PerformLayout()
        CType(Me.TxtColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCommand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraWelcome.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdGoomOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdGoomStop, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicCorner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
