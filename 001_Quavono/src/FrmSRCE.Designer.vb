Partial Class FrmSRCE
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSRCE))
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.TxtOrga = New System.Windows.Forms.TextBox()
        Me.DbuOrga = New C1.Win.C1List.C1Combo()
        Me.LblOrga = New System.Windows.Forms.Label()
        Me.FraList = New System.Windows.Forms.Panel()
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.DblList = New C1.Win.C1List.C1List()
        Me.FraCmdList = New System.Windows.Forms.Panel()
        Me.CmdListMarq = New Quavono.HoverButton()
        Me.CmdListBack = New Quavono.HoverButton()
        Me.TxiFax = New System.Windows.Forms.TextBox()
        Me.TxiGSM = New System.Windows.Forms.TextBox()
        Me.TxiEmail = New System.Windows.Forms.TextBox()
        Me.LblEmail = New System.Windows.Forms.Label()
        Me.TxiTel = New System.Windows.Forms.TextBox()
        Me.LblTelGSM = New System.Windows.Forms.Label()
        Me.TxiAdresse = New System.Windows.Forms.TextBox()
        Me.LblAdresse = New System.Windows.Forms.Label()
        Me.TxiReference = New System.Windows.Forms.TextBox()
        Me.LblReference = New System.Windows.Forms.Label()
        Me.TxiNom = New System.Windows.Forms.TextBox()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.TxtLibel = New System.Windows.Forms.TextBox()
        Me.LblEquipe = New System.Windows.Forms.Label()
        Me.TxiInit = New System.Windows.Forms.TextBox()
        Me.LblInit = New System.Windows.Forms.Label()
        Me.TxiPrenom = New System.Windows.Forms.TextBox()
        Me.LblPrenom = New System.Windows.Forms.Label()
        Me.CboType = New System.Windows.Forms.ComboBox()
        Me.CbcCateg = New System.Windows.Forms.ComboBox()
        Me.LblType = New System.Windows.Forms.Label()
        Me.LblCateg = New System.Windows.Forms.Label()
        Me.TxiCompID = New System.Windows.Forms.TextBox()
        Me.LblCompID = New System.Windows.Forms.Label()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.CbcDDivers = New System.Windows.Forms.TextBox()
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
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.CmdSearch = New System.Windows.Forms.Button()
        Me.TxtSearch = New System.Windows.Forms.TextBox()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.CmdMarq = New Quavono.HoverButton()
        Me.CmdList = New Quavono.HoverButton()
        Me.CmdTtemp = New Quavono.HoverButton()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.CmdTeam = New System.Windows.Forms.Button()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.FraLoad = New System.Windows.Forms.Panel()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblBaseId = New System.Windows.Forms.Label()
        Me.FraTeam = New System.Windows.Forms.Panel()
        Me.TxtMyF = New System.Windows.Forms.TextBox()
        Me.LstTeam = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TxtAllF = New System.Windows.Forms.TextBox()
        Me.LblMyF = New System.Windows.Forms.Label()
        Me.LblInsertF = New System.Windows.Forms.Label()
        Me.CmdCancelT = New System.Windows.Forms.Button()
        Me.CmdOKT = New System.Windows.Forms.Button()
        Me.CmdDeleteMyT = New System.Windows.Forms.Button()
        Me.FraSeqMy = New System.Windows.Forms.Panel()
        Me.LblSeqMy = New System.Windows.Forms.Label()
        Me.LblF = New System.Windows.Forms.Label()
        Me.CmdDeleteT = New System.Windows.Forms.Button()
        Me.FraSeqAll = New System.Windows.Forms.Panel()
        Me.LblSeqAll = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LstSrces = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Fra0.SuspendLayout()
        CType(Me.DbuOrga, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraView.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicCount.SuspendLayout()
        Me.FraTeam.SuspendLayout()
        CType(Me.LstTeam, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraSeqMy.SuspendLayout()
        Me.FraSeqAll.SuspendLayout()
        CType(Me.LstSrces, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.Fra0.Controls.Add(Me.TxtOrga)
        Me.Fra0.Controls.Add(Me.DbuOrga)
        Me.Fra0.Controls.Add(Me.LblOrga)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.TxiFax)
        Me.Fra0.Controls.Add(Me.TxiGSM)
        Me.Fra0.Controls.Add(Me.TxiEmail)
        Me.Fra0.Controls.Add(Me.LblEmail)
        Me.Fra0.Controls.Add(Me.TxiTel)
        Me.Fra0.Controls.Add(Me.LblTelGSM)
        Me.Fra0.Controls.Add(Me.TxiAdresse)
        Me.Fra0.Controls.Add(Me.LblAdresse)
        Me.Fra0.Controls.Add(Me.TxiReference)
        Me.Fra0.Controls.Add(Me.LblReference)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.TxtLibel)
        Me.Fra0.Controls.Add(Me.LblEquipe)
        Me.Fra0.Controls.Add(Me.TxiInit)
        Me.Fra0.Controls.Add(Me.LblInit)
        Me.Fra0.Controls.Add(Me.TxiPrenom)
        Me.Fra0.Controls.Add(Me.LblPrenom)
        Me.Fra0.Controls.Add(Me.CboType)
        Me.Fra0.Controls.Add(Me.CbcCateg)
        Me.Fra0.Controls.Add(Me.LblType)
        Me.Fra0.Controls.Add(Me.LblCateg)
        Me.Fra0.Controls.Add(Me.TxiCompID)
        Me.Fra0.Controls.Add(Me.LblCompID)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.CbcDDivers)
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
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 343
        '
        'TxtOrga
        '
        Me.TxtOrga.AcceptsReturn = True
        Me.TxtOrga.BackColor = System.Drawing.Color.White
        Me.TxtOrga.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtOrga.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOrga.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOrga.Location = New System.Drawing.Point(116, 358)
        Me.TxtOrga.MaxLength = 0
        Me.TxtOrga.Multiline = True
        Me.TxtOrga.Name = "TxtOrga"
        Me.TxtOrga.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOrga.Size = New System.Drawing.Size(520, 20)
        Me.TxtOrga.TabIndex = 404
        Me.TxtOrga.Tag = "NOMBRE"
        '
        'DbuOrga
        '
        Me.DbuOrga.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuOrga.AutoCompletion = True
        Me.DbuOrga.Caption = ""
        Me.DbuOrga.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuOrga.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuOrga.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenLeftScreenBottom
        Me.DbuOrga.DropDownWidth = 540
        Me.DbuOrga.EditorBackColor = System.Drawing.Color.White
        Me.DbuOrga.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuOrga.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuOrga.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuOrga.Images.Add(CType(resources.GetObject("DbuOrga.Images"), System.Drawing.Image))
        Me.DbuOrga.ItemHeight = 16
        Me.DbuOrga.Location = New System.Drawing.Point(116, 358)
        Me.DbuOrga.MatchEntryTimeout = CType(2000, Long)
        Me.DbuOrga.MaxDropDownItems = CType(20, Short)
        Me.DbuOrga.MaxLength = 32767
        Me.DbuOrga.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuOrga.Name = "DbuOrga"
        Me.DbuOrga.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DbuOrga.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuOrga.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DbuOrga.Size = New System.Drawing.Size(520, 27)
        Me.DbuOrga.TabIndex = 403
        Me.DbuOrga.PropBag = resources.GetString("DbuOrga.PropBag")
        '
        'LblOrga
        '
        Me.LblOrga.BackColor = System.Drawing.Color.Transparent
        Me.LblOrga.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOrga.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOrga.Location = New System.Drawing.Point(9, 360)
        Me.LblOrga.Name = "LblOrga"
        Me.LblOrga.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOrga.Size = New System.Drawing.Size(106, 17)
        Me.LblOrga.TabIndex = 402
        Me.LblOrga.Text = "Adresse..."
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(243, 162)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(168, 70)
        Me.FraList.TabIndex = 401
        Me.FraList.Visible = False
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 26)
        Me.TxtInput.TabIndex = 389
        Me.Stt.SetToolTip(Me.TxtInput, "Saisir les premiers caractères de l'élément recherché<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pour position" &
        "ner la liste.")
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
        Me.DblList.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DblList.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DblList.PreviewInfo.ZoomFactor = 75.0R
        Me.DblList.PrintInfo.PageSettings = CType(resources.GetObject("DblList.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DblList.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DblList.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DblList.SelectionMode = C1.Win.C1List.SelectionModeEnum.Extended
        Me.DblList.ShowHeaderCheckBox = False
        Me.DblList.Size = New System.Drawing.Size(74, 38)
        Me.DblList.TabIndex = 388
        Me.DblList.Text = "C1List1"
        Me.DblList.PropBag = resources.GetString("DblList.PropBag")
        '
        'FraCmdList
        '
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(247, Byte), Integer), CType(CType(235, Byte), Integer))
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
        'TxiFax
        '
        Me.TxiFax.AcceptsReturn = True
        Me.TxiFax.BackColor = System.Drawing.Color.White
        Me.TxiFax.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiFax.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiFax.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiFax.Location = New System.Drawing.Point(554, 334)
        Me.TxiFax.MaxLength = 0
        Me.TxiFax.Multiline = True
        Me.TxiFax.Name = "TxiFax"
        Me.TxiFax.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiFax.Size = New System.Drawing.Size(82, 20)
        Me.TxiFax.TabIndex = 400
        Me.TxiFax.Tag = "NOMBRE"
        Me.TxiFax.Text = "0123456789"
        '
        'TxiGSM
        '
        Me.TxiGSM.AcceptsReturn = True
        Me.TxiGSM.BackColor = System.Drawing.Color.White
        Me.TxiGSM.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiGSM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiGSM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiGSM.Location = New System.Drawing.Point(460, 334)
        Me.TxiGSM.MaxLength = 0
        Me.TxiGSM.Multiline = True
        Me.TxiGSM.Name = "TxiGSM"
        Me.TxiGSM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiGSM.Size = New System.Drawing.Size(92, 20)
        Me.TxiGSM.TabIndex = 399
        Me.TxiGSM.Tag = "NOMBRE"
        Me.TxiGSM.Text = "0123456789"
        '
        'TxiEmail
        '
        Me.TxiEmail.AcceptsReturn = True
        Me.TxiEmail.BackColor = System.Drawing.Color.White
        Me.TxiEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiEmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiEmail.Location = New System.Drawing.Point(117, 310)
        Me.TxiEmail.MaxLength = 0
        Me.TxiEmail.Multiline = True
        Me.TxiEmail.Name = "TxiEmail"
        Me.TxiEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiEmail.Size = New System.Drawing.Size(519, 20)
        Me.TxiEmail.TabIndex = 397
        Me.TxiEmail.Tag = "NOMBRE"
        '
        'LblEmail
        '
        Me.LblEmail.BackColor = System.Drawing.Color.Transparent
        Me.LblEmail.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEmail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEmail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEmail.Location = New System.Drawing.Point(9, 312)
        Me.LblEmail.Name = "LblEmail"
        Me.LblEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEmail.Size = New System.Drawing.Size(105, 17)
        Me.LblEmail.TabIndex = 398
        Me.LblEmail.Text = "Adresse Email..."
        '
        'TxiTel
        '
        Me.TxiTel.AcceptsReturn = True
        Me.TxiTel.BackColor = System.Drawing.Color.White
        Me.TxiTel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiTel.Location = New System.Drawing.Point(366, 334)
        Me.TxiTel.MaxLength = 0
        Me.TxiTel.Multiline = True
        Me.TxiTel.Name = "TxiTel"
        Me.TxiTel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTel.Size = New System.Drawing.Size(92, 20)
        Me.TxiTel.TabIndex = 395
        Me.TxiTel.Tag = "NOMBRE"
        Me.TxiTel.Text = "0123456789"
        '
        'LblTelGSM
        '
        Me.LblTelGSM.BackColor = System.Drawing.Color.Transparent
        Me.LblTelGSM.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTelGSM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTelGSM.Location = New System.Drawing.Point(331, 335)
        Me.LblTelGSM.Name = "LblTelGSM"
        Me.LblTelGSM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTelGSM.Size = New System.Drawing.Size(31, 17)
        Me.LblTelGSM.TabIndex = 396
        Me.LblTelGSM.Text = "Tél..."
        '
        'TxiAdresse
        '
        Me.TxiAdresse.AcceptsReturn = True
        Me.TxiAdresse.BackColor = System.Drawing.Color.White
        Me.TxiAdresse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAdresse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiAdresse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiAdresse.Location = New System.Drawing.Point(117, 334)
        Me.TxiAdresse.MaxLength = 0
        Me.TxiAdresse.Multiline = True
        Me.TxiAdresse.Name = "TxiAdresse"
        Me.TxiAdresse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiAdresse.Size = New System.Drawing.Size(198, 20)
        Me.TxiAdresse.TabIndex = 393
        Me.TxiAdresse.Tag = "NOMBRE"
        '
        'LblAdresse
        '
        Me.LblAdresse.BackColor = System.Drawing.Color.Transparent
        Me.LblAdresse.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAdresse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAdresse.Location = New System.Drawing.Point(9, 336)
        Me.LblAdresse.Name = "LblAdresse"
        Me.LblAdresse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAdresse.Size = New System.Drawing.Size(106, 17)
        Me.LblAdresse.TabIndex = 394
        Me.LblAdresse.Text = "Adresse..."
        '
        'TxiReference
        '
        Me.TxiReference.AcceptsReturn = True
        Me.TxiReference.BackColor = System.Drawing.SystemColors.Window
        Me.TxiReference.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiReference.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiReference.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiReference.Location = New System.Drawing.Point(116, 152)
        Me.TxiReference.MaxLength = 0
        Me.TxiReference.Multiline = True
        Me.TxiReference.Name = "TxiReference"
        Me.TxiReference.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiReference.Size = New System.Drawing.Size(520, 44)
        Me.TxiReference.TabIndex = 392
        Me.TxiReference.Tag = "SRCE"
        '
        'LblReference
        '
        Me.LblReference.BackColor = System.Drawing.Color.Transparent
        Me.LblReference.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblReference.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblReference.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblReference.Location = New System.Drawing.Point(8, 154)
        Me.LblReference.Name = "LblReference"
        Me.LblReference.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblReference.Size = New System.Drawing.Size(106, 17)
        Me.LblReference.TabIndex = 391
        Me.LblReference.Text = "Référence"
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(116, 104)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(519, 20)
        Me.TxiNom.TabIndex = 388
        Me.TxiNom.Tag = "NOMBRE"
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 106)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(105, 17)
        Me.LblNom.TabIndex = 389
        Me.LblNom.Text = "Nom"
        '
        'TxtLibel
        '
        Me.TxtLibel.AcceptsReturn = True
        Me.TxtLibel.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLibel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLibel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLibel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLibel.Location = New System.Drawing.Point(116, 32)
        Me.TxtLibel.MaxLength = 0
        Me.TxtLibel.Multiline = True
        Me.TxtLibel.Name = "TxtLibel"
        Me.TxtLibel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLibel.Size = New System.Drawing.Size(520, 44)
        Me.TxtLibel.TabIndex = 386
        Me.TxtLibel.Tag = "SRCE"
        '
        'LblEquipe
        '
        Me.LblEquipe.BackColor = System.Drawing.Color.Transparent
        Me.LblEquipe.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblEquipe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEquipe.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblEquipe.Location = New System.Drawing.Point(8, 34)
        Me.LblEquipe.Name = "LblEquipe"
        Me.LblEquipe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblEquipe.Size = New System.Drawing.Size(106, 38)
        Me.LblEquipe.TabIndex = 387
        Me.LblEquipe.Text = "Libellé complet"
        '
        'TxiInit
        '
        Me.TxiInit.AcceptsReturn = True
        Me.TxiInit.BackColor = System.Drawing.Color.White
        Me.TxiInit.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiInit.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiInit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiInit.Location = New System.Drawing.Point(438, 128)
        Me.TxiInit.MaxLength = 0
        Me.TxiInit.Multiline = True
        Me.TxiInit.Name = "TxiInit"
        Me.TxiInit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiInit.Size = New System.Drawing.Size(198, 20)
        Me.TxiInit.TabIndex = 384
        Me.TxiInit.Tag = "NOMBRE"
        '
        'LblInit
        '
        Me.LblInit.BackColor = System.Drawing.Color.Transparent
        Me.LblInit.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblInit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblInit.Location = New System.Drawing.Point(330, 129)
        Me.LblInit.Name = "LblInit"
        Me.LblInit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblInit.Size = New System.Drawing.Size(106, 17)
        Me.LblInit.TabIndex = 385
        Me.LblInit.Text = "Initiales"
        '
        'TxiPrenom
        '
        Me.TxiPrenom.AcceptsReturn = True
        Me.TxiPrenom.BackColor = System.Drawing.Color.White
        Me.TxiPrenom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiPrenom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiPrenom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiPrenom.Location = New System.Drawing.Point(116, 128)
        Me.TxiPrenom.MaxLength = 0
        Me.TxiPrenom.Multiline = True
        Me.TxiPrenom.Name = "TxiPrenom"
        Me.TxiPrenom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiPrenom.Size = New System.Drawing.Size(198, 20)
        Me.TxiPrenom.TabIndex = 382
        Me.TxiPrenom.Tag = "NOMBRE"
        '
        'LblPrenom
        '
        Me.LblPrenom.BackColor = System.Drawing.Color.Transparent
        Me.LblPrenom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPrenom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblPrenom.Location = New System.Drawing.Point(8, 130)
        Me.LblPrenom.Name = "LblPrenom"
        Me.LblPrenom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPrenom.Size = New System.Drawing.Size(106, 17)
        Me.LblPrenom.TabIndex = 383
        Me.LblPrenom.Text = "Prénom"
        '
        'CboType
        '
        Me.CboType.BackColor = System.Drawing.Color.White
        Me.CboType.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboType.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboType.Location = New System.Drawing.Point(438, 8)
        Me.CboType.Name = "CboType"
        Me.CboType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboType.Size = New System.Drawing.Size(198, 28)
        Me.CboType.TabIndex = 378
        '
        'CbcCateg
        '
        Me.CbcCateg.BackColor = System.Drawing.Color.White
        Me.CbcCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcCateg.Location = New System.Drawing.Point(116, 8)
        Me.CbcCateg.Name = "CbcCateg"
        Me.CbcCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcCateg.Size = New System.Drawing.Size(198, 28)
        Me.CbcCateg.TabIndex = 376
        '
        'LblType
        '
        Me.LblType.BackColor = System.Drawing.Color.Transparent
        Me.LblType.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblType.Location = New System.Drawing.Point(330, 8)
        Me.LblType.Name = "LblType"
        Me.LblType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblType.Size = New System.Drawing.Size(104, 17)
        Me.LblType.TabIndex = 379
        Me.LblType.Text = "Type de source"
        '
        'LblCateg
        '
        Me.LblCateg.BackColor = System.Drawing.Color.Transparent
        Me.LblCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCateg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCateg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCateg.Location = New System.Drawing.Point(8, 10)
        Me.LblCateg.Name = "LblCateg"
        Me.LblCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCateg.Size = New System.Drawing.Size(108, 17)
        Me.LblCateg.TabIndex = 377
        Me.LblCateg.Text = "Catégorie"
        '
        'TxiCompID
        '
        Me.TxiCompID.AcceptsReturn = True
        Me.TxiCompID.BackColor = System.Drawing.Color.White
        Me.TxiCompID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCompID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCompID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCompID.Location = New System.Drawing.Point(116, 80)
        Me.TxiCompID.MaxLength = 0
        Me.TxiCompID.Multiline = True
        Me.TxiCompID.Name = "TxiCompID"
        Me.TxiCompID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCompID.Size = New System.Drawing.Size(520, 20)
        Me.TxiCompID.TabIndex = 374
        Me.TxiCompID.Tag = "NOMBRE"
        '
        'LblCompID
        '
        Me.LblCompID.BackColor = System.Drawing.Color.Transparent
        Me.LblCompID.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCompID.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCompID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCompID.Location = New System.Drawing.Point(8, 82)
        Me.LblCompID.Name = "LblCompID"
        Me.LblCompID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCompID.Size = New System.Drawing.Size(106, 17)
        Me.LblCompID.TabIndex = 375
        Me.LblCompID.Text = "Identifiant(s)"
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.SystemColors.Window
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(116, 200)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(520, 44)
        Me.TxiComment.TabIndex = 372
        Me.TxiComment.Tag = "SRCE"
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(8, 202)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(89, 17)
        Me.LblComment.TabIndex = 373
        Me.LblComment.Text = "Commentaire"
        '
        'CbcDDivers
        '
        Me.CbcDDivers.AcceptsReturn = True
        Me.CbcDDivers.BackColor = System.Drawing.Color.Lime
        Me.CbcDDivers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDDivers.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CbcDDivers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcDDivers.Location = New System.Drawing.Point(0, 250)
        Me.CbcDDivers.MaxLength = 0
        Me.CbcDDivers.Name = "CbcDDivers"
        Me.CbcDDivers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcDDivers.Size = New System.Drawing.Size(5, 19)
        Me.CbcDDivers.TabIndex = 371
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(264, 266)
        Me.TxtReplDatH.MaxLength = 0
        Me.TxtReplDatH.Multiline = True
        Me.TxtReplDatH.Name = "TxtReplDatH"
        Me.TxtReplDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtReplDatH.TabIndex = 364
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(387, 288)
        Me.TxtLModDatH.MaxLength = 0
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtLModDatH.TabIndex = 360
        '
        'TxtID
        '
        Me.TxtID.AcceptsReturn = True
        Me.TxtID.BackColor = System.Drawing.Color.White
        Me.TxtID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtID.Location = New System.Drawing.Point(58, 266)
        Me.TxtID.MaxLength = 0
        Me.TxtID.Multiline = True
        Me.TxtID.Name = "TxtID"
        Me.TxtID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtID.Size = New System.Drawing.Size(116, 18)
        Me.TxtID.TabIndex = 366
        '
        'LblRepl
        '
        Me.LblRepl.BackColor = System.Drawing.Color.Transparent
        Me.LblRepl.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRepl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRepl.Location = New System.Drawing.Point(202, 268)
        Me.LblRepl.Name = "LblRepl"
        Me.LblRepl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRepl.Size = New System.Drawing.Size(55, 17)
        Me.LblRepl.TabIndex = 370
        Me.LblRepl.Text = "Répliqué"
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLMod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLMod.Location = New System.Drawing.Point(328, 289)
        Me.LblLMod.Name = "LblLMod"
        Me.LblLMod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLMod.Size = New System.Drawing.Size(50, 17)
        Me.LblLMod.TabIndex = 369
        Me.LblLMod.Text = "Modifié"
        '
        'LblCrea
        '
        Me.LblCrea.BackColor = System.Drawing.Color.Transparent
        Me.LblCrea.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCrea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCrea.Location = New System.Drawing.Point(8, 288)
        Me.LblCrea.Name = "LblCrea"
        Me.LblCrea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCrea.Size = New System.Drawing.Size(40, 17)
        Me.LblCrea.TabIndex = 368
        Me.LblCrea.Text = "Créé"
        '
        'LblID
        '
        Me.LblID.BackColor = System.Drawing.Color.Transparent
        Me.LblID.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblID.Location = New System.Drawing.Point(8, 266)
        Me.LblID.Name = "LblID"
        Me.LblID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblID.Size = New System.Drawing.Size(43, 17)
        Me.LblID.TabIndex = 367
        Me.LblID.Text = "ID"
        '
        'TxtReplOrig
        '
        Me.TxtReplOrig.AcceptsReturn = True
        Me.TxtReplOrig.BackColor = System.Drawing.Color.White
        Me.TxtReplOrig.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplOrig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplOrig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplOrig.Location = New System.Drawing.Point(386, 266)
        Me.TxtReplOrig.MaxLength = 0
        Me.TxtReplOrig.Multiline = True
        Me.TxtReplOrig.Name = "TxtReplOrig"
        Me.TxtReplOrig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplOrig.Size = New System.Drawing.Size(250, 18)
        Me.TxtReplOrig.TabIndex = 365
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 288)
        Me.TxtLModUser.MaxLength = 0
        Me.TxtLModUser.Multiline = True
        Me.TxtLModUser.Name = "TxtLModUser"
        Me.TxtLModUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtLModUser.TabIndex = 363
        '
        'TxtCreaUser
        '
        Me.TxtCreaUser.AcceptsReturn = True
        Me.TxtCreaUser.BackColor = System.Drawing.Color.White
        Me.TxtCreaUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 288)
        Me.TxtCreaUser.MaxLength = 0
        Me.TxtCreaUser.Multiline = True
        Me.TxtCreaUser.Name = "TxtCreaUser"
        Me.TxtCreaUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtCreaUser.TabIndex = 362
        '
        'TxtCreaDatH
        '
        Me.TxtCreaDatH.AcceptsReturn = True
        Me.TxtCreaDatH.BackColor = System.Drawing.Color.White
        Me.TxtCreaDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 288)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 361
        '
        'TimFocus
        '
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 33)
        Me.Label1.TabIndex = 346
        Me.Label1.Text = "SOURCES"
        '
        'TimFra0
        '
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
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
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.ForeColor = System.Drawing.Color.Black
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("search.bmp", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSSearch20.png", CType(resources.GetObject("Stt.Images1"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'PicDocu
        '
        Me.PicDocu.Image = CType(resources.GetObject("PicDocu.Image"), System.Drawing.Image)
        Me.PicDocu.Location = New System.Drawing.Point(412, 115)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.TabIndex = 401
        Me.PicDocu.TabStop = False
        Me.Stt.SetToolTip(Me.PicDocu, resources.GetString("PicDocu.ToolTip"))
        Me.PicDocu.Visible = False
        '
        'TziCommand
        '
        Me.TziCommand.AcceptsReturn = True
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TziCommand.ForeColor = System.Drawing.Color.Black
        Me.TziCommand.Location = New System.Drawing.Point(498, -1)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 395
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
        '
        'CmdSearch
        '
        Me.CmdSearch.BackColor = System.Drawing.Color.White
        Me.CmdSearch.Image = CType(resources.GetObject("CmdSearch.Image"), System.Drawing.Image)
        Me.CmdSearch.Location = New System.Drawing.Point(569, 3)
        Me.CmdSearch.Name = "CmdSearch"
        Me.CmdSearch.Size = New System.Drawing.Size(28, 25)
        Me.CmdSearch.TabIndex = 7
        Me.Stt.SetToolTip(Me.CmdSearch, resources.GetString("CmdSearch.ToolTip"))
        Me.CmdSearch.UseVisualStyleBackColor = False
        '
        'TxtSearch
        '
        Me.TxtSearch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtSearch.Location = New System.Drawing.Point(365, 6)
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(194, 26)
        Me.TxtSearch.TabIndex = 6
        Me.Stt.SetToolTip(Me.TxtSearch, resources.GetString("TxtSearch.ToolTip"))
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
        Me.CmdDeleteMarq.TabIndex = 17
        Me.CmdDeleteMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDeleteMarq, resources.GetString("CmdDeleteMarq.ToolTip"))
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
        Me.CmdMarq.Location = New System.Drawing.Point(38, 2)
        Me.CmdMarq.Name = "CmdMarq"
        Me.CmdMarq.Selected = False
        Me.CmdMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdMarq.TabIndex = 13
        Me.CmdMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdMarq, resources.GetString("CmdMarq.ToolTip"))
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
        Me.CmdList.Location = New System.Drawing.Point(2, 2)
        Me.CmdList.Name = "CmdList"
        Me.CmdList.Selected = False
        Me.CmdList.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdList.Size = New System.Drawing.Size(32, 32)
        Me.CmdList.TabIndex = 12
        Me.CmdList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdList, resources.GetString("CmdList.ToolTip"))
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
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.FraHide.Controls.Add(Me.CmdTeam)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 342
        '
        'CmdTeam
        '
        Me.CmdTeam.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.CmdTeam.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdTeam.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdTeam.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTeam.Location = New System.Drawing.Point(2, 8)
        Me.CmdTeam.Name = "CmdTeam"
        Me.CmdTeam.Size = New System.Drawing.Size(70, 138)
        Me.CmdTeam.TabIndex = 131
        Me.CmdTeam.Text = "Créer ou modifier l'équipe ou la liste des auteurs"
        Me.CmdTeam.UseVisualStyleBackColor = False
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 341
        Me.PicClose.TabStop = False
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(214, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdMarq)
        Me.FraView.Controls.Add(Me.CmdList)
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
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(162, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(38, 30)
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
        Me.LblPrep.Size = New System.Drawing.Size(77, 25)
        Me.LblPrep.TabIndex = 385
        Me.LblPrep.Text = "Label1"
        Me.LblPrep.Visible = False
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
        Me.CboExtract.Size = New System.Drawing.Size(402, 28)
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
        Me.CboCateg.Size = New System.Drawing.Size(201, 28)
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
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenLeftScreenBottom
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
        Me.DboName.Size = New System.Drawing.Size(449, 27)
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
        'FraEdit
        '
        Me.FraEdit.Location = New System.Drawing.Point(420, 120)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(28, 10)
        Me.FraEdit.TabIndex = 387
        Me.FraEdit.Visible = False
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(484, 7)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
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
        'LblBaseId
        '
        Me.LblBaseId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblBaseId.ForeColor = System.Drawing.Color.White
        Me.LblBaseId.Location = New System.Drawing.Point(500, 115)
        Me.LblBaseId.Name = "LblBaseId"
        Me.LblBaseId.Size = New System.Drawing.Size(161, 19)
        Me.LblBaseId.TabIndex = 398
        Me.LblBaseId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FraTeam
        '
        Me.FraTeam.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraTeam.Controls.Add(Me.TxtMyF)
        Me.FraTeam.Controls.Add(Me.LstTeam)
        Me.FraTeam.Controls.Add(Me.TxtAllF)
        Me.FraTeam.Controls.Add(Me.LblMyF)
        Me.FraTeam.Controls.Add(Me.LblInsertF)
        Me.FraTeam.Controls.Add(Me.CmdCancelT)
        Me.FraTeam.Controls.Add(Me.CmdOKT)
        Me.FraTeam.Controls.Add(Me.CmdDeleteMyT)
        Me.FraTeam.Controls.Add(Me.FraSeqMy)
        Me.FraTeam.Controls.Add(Me.LblF)
        Me.FraTeam.Controls.Add(Me.CmdDeleteT)
        Me.FraTeam.Controls.Add(Me.CmdSearch)
        Me.FraTeam.Controls.Add(Me.TxtSearch)
        Me.FraTeam.Controls.Add(Me.FraSeqAll)
        Me.FraTeam.Controls.Add(Me.Label2)
        Me.FraTeam.Controls.Add(Me.LstSrces)
        Me.FraTeam.Location = New System.Drawing.Point(6, 6)
        Me.FraTeam.Name = "FraTeam"
        Me.FraTeam.Size = New System.Drawing.Size(729, 52)
        Me.FraTeam.TabIndex = 400
        Me.FraTeam.Visible = False
        '
        'TxtMyF
        '
        Me.TxtMyF.Location = New System.Drawing.Point(30, 404)
        Me.TxtMyF.Name = "TxtMyF"
        Me.TxtMyF.Size = New System.Drawing.Size(678, 26)
        Me.TxtMyF.TabIndex = 17
        Me.TxtMyF.Visible = False
        '
        'LstTeam
        '
        Me.LstTeam.AllowDrop = True
        Me.LstTeam.AllowUserToAddRows = False
        Me.LstTeam.AllowUserToDeleteRows = False
        Me.LstTeam.AllowUserToResizeColumns = False
        Me.LstTeam.AllowUserToResizeRows = False
        Me.LstTeam.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LstTeam.ColumnHeadersVisible = False
        Me.LstTeam.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn3, Me.Column1})
        Me.LstTeam.Location = New System.Drawing.Point(8, 267)
        Me.LstTeam.Name = "LstTeam"
        Me.LstTeam.ReadOnly = True
        Me.LstTeam.RowHeadersWidth = 21
        Me.LstTeam.RowTemplate.Height = 16
        Me.LstTeam.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LstTeam.Size = New System.Drawing.Size(714, 184)
        Me.LstTeam.TabIndex = 18
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "NOM COMPLET DE LA SOURCE"
        Me.DataGridViewTextBoxColumn3.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 650
        '
        'Column1
        '
        Me.Column1.HeaderText = "ID"
        Me.Column1.MinimumWidth = 8
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 50
        '
        'TxtAllF
        '
        Me.TxtAllF.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtAllF.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtAllF.ForeColor = System.Drawing.Color.White
        Me.TxtAllF.Location = New System.Drawing.Point(16, 114)
        Me.TxtAllF.Name = "TxtAllF"
        Me.TxtAllF.Size = New System.Drawing.Size(694, 19)
        Me.TxtAllF.TabIndex = 16
        Me.TxtAllF.Visible = False
        '
        'LblMyF
        '
        Me.LblMyF.AutoSize = True
        Me.LblMyF.Location = New System.Drawing.Point(240, 465)
        Me.LblMyF.Name = "LblMyF"
        Me.LblMyF.Size = New System.Drawing.Size(30, 20)
        Me.LblMyF.TabIndex = 15
        Me.LblMyF.Text = "xxx"
        Me.LblMyF.Visible = False
        '
        'LblInsertF
        '
        Me.LblInsertF.AutoSize = True
        Me.LblInsertF.Location = New System.Drawing.Point(666, 243)
        Me.LblInsertF.Name = "LblInsertF"
        Me.LblInsertF.Size = New System.Drawing.Size(37, 20)
        Me.LblInsertF.TabIndex = 14
        Me.LblInsertF.Text = "xxxx"
        Me.LblInsertF.Visible = False
        '
        'CmdCancelT
        '
        Me.CmdCancelT.BackColor = System.Drawing.Color.Silver
        Me.CmdCancelT.Location = New System.Drawing.Point(488, 459)
        Me.CmdCancelT.Name = "CmdCancelT"
        Me.CmdCancelT.Size = New System.Drawing.Size(212, 22)
        Me.CmdCancelT.TabIndex = 13
        Me.CmdCancelT.Text = "Annuler"
        Me.CmdCancelT.UseVisualStyleBackColor = False
        '
        'CmdOKT
        '
        Me.CmdOKT.BackColor = System.Drawing.Color.Silver
        Me.CmdOKT.Location = New System.Drawing.Point(8, 459)
        Me.CmdOKT.Name = "CmdOKT"
        Me.CmdOKT.Size = New System.Drawing.Size(212, 22)
        Me.CmdOKT.TabIndex = 12
        Me.CmdOKT.Text = "OK"
        Me.CmdOKT.UseVisualStyleBackColor = False
        '
        'CmdDeleteMyT
        '
        Me.CmdDeleteMyT.BackColor = System.Drawing.Color.Silver
        Me.CmdDeleteMyT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDeleteMyT.Location = New System.Drawing.Point(562, 239)
        Me.CmdDeleteMyT.Name = "CmdDeleteMyT"
        Me.CmdDeleteMyT.Size = New System.Drawing.Size(92, 22)
        Me.CmdDeleteMyT.TabIndex = 11
        Me.CmdDeleteMyT.Text = "Suppr. tout"
        Me.CmdDeleteMyT.UseVisualStyleBackColor = False
        '
        'FraSeqMy
        '
        Me.FraSeqMy.BackColor = System.Drawing.Color.Silver
        Me.FraSeqMy.Controls.Add(Me.LblSeqMy)
        Me.FraSeqMy.Location = New System.Drawing.Point(196, 239)
        Me.FraSeqMy.Name = "FraSeqMy"
        Me.FraSeqMy.Size = New System.Drawing.Size(132, 20)
        Me.FraSeqMy.TabIndex = 10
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
        Me.LblF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblF.ForeColor = System.Drawing.Color.DarkRed
        Me.LblF.Location = New System.Drawing.Point(10, 241)
        Me.LblF.Name = "LblF"
        Me.LblF.Size = New System.Drawing.Size(158, 25)
        Me.LblF.TabIndex = 9
        Me.LblF.Text = "Equipe retenue"
        '
        'CmdDeleteT
        '
        Me.CmdDeleteT.BackColor = System.Drawing.Color.Silver
        Me.CmdDeleteT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDeleteT.Location = New System.Drawing.Point(342, 239)
        Me.CmdDeleteT.Name = "CmdDeleteT"
        Me.CmdDeleteT.Size = New System.Drawing.Size(212, 22)
        Me.CmdDeleteT.TabIndex = 8
        Me.CmdDeleteT.Text = "Suppr. membres sélectionnés"
        Me.CmdDeleteT.UseVisualStyleBackColor = False
        '
        'FraSeqAll
        '
        Me.FraSeqAll.BackColor = System.Drawing.Color.Silver
        Me.FraSeqAll.Controls.Add(Me.LblSeqAll)
        Me.FraSeqAll.Location = New System.Drawing.Point(194, 6)
        Me.FraSeqAll.Name = "FraSeqAll"
        Me.FraSeqAll.Size = New System.Drawing.Size(132, 20)
        Me.FraSeqAll.TabIndex = 5
        '
        'LblSeqAll
        '
        Me.LblSeqAll.AutoSize = True
        Me.LblSeqAll.Location = New System.Drawing.Point(3, 3)
        Me.LblSeqAll.Name = "LblSeqAll"
        Me.LblSeqAll.Size = New System.Drawing.Size(0, 20)
        Me.LblSeqAll.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.DarkRed
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(230, 25)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Personnes disponibles"
        '
        'LstSrces
        '
        Me.LstSrces.AllowDrop = True
        Me.LstSrces.AllowUserToAddRows = False
        Me.LstSrces.AllowUserToDeleteRows = False
        Me.LstSrces.AllowUserToResizeColumns = False
        Me.LstSrces.AllowUserToResizeRows = False
        Me.LstSrces.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.LstSrces.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.ID})
        Me.LstSrces.Location = New System.Drawing.Point(6, 34)
        Me.LstSrces.Name = "LstSrces"
        Me.LstSrces.ReadOnly = True
        Me.LstSrces.RowHeadersWidth = 21
        Me.LstSrces.RowTemplate.Height = 16
        Me.LstSrces.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.LstSrces.Size = New System.Drawing.Size(714, 194)
        Me.LstSrces.TabIndex = 3
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.HeaderText = "NOM COMPLET DE LA SOURCE"
        Me.DataGridViewTextBoxColumn1.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 600
        '
        'ID
        '
        Me.ID.HeaderText = "ID"
        Me.ID.MinimumWidth = 8
        Me.ID.Name = "ID"
        Me.ID.ReadOnly = True
        Me.ID.Width = 150
        '
        'FrmSRCE
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraTeam)
        Me.Controls.Add(Me.LblBaseId)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.FraEdit)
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
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.PicDocu)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmSRCE"
        Me.Text = "SOURCES"
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        CType(Me.DbuOrga, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraView.ResumeLayout(False)
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCount.ResumeLayout(False)
        Me.FraTeam.ResumeLayout(False)
        Me.FraTeam.PerformLayout()
        CType(Me.LstTeam, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraSeqMy.ResumeLayout(False)
        Me.FraSeqMy.PerformLayout()
        Me.FraSeqAll.ResumeLayout(False)
        Me.FraSeqAll.PerformLayout()
        CType(Me.LstSrces, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
