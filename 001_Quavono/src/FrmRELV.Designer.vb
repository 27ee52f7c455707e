Partial Class FrmRELV
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmRELV))
        Me.TxtNObse = New System.Windows.Forms.TextBox()
        Me.LblNObse = New System.Windows.Forms.Label()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.FraList = New System.Windows.Forms.Panel()
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.DblList = New C1.Win.C1List.C1List()
        Me.FraCmdList = New System.Windows.Forms.Panel()
        Me.CmdListMarq = New HoverButton()
        Me.CmdListBack = New HoverButton()
        Me.CmdFromProp = New HoverButton()
        Me.TxiNom = New System.Windows.Forms.TextBox()
        Me.TxtProp = New System.Windows.Forms.TextBox()
        Me.CbcDDivers = New System.Windows.Forms.TextBox()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.CbcDProjet = New System.Windows.Forms.TextBox()
        Me.Txt2Date = New System.Windows.Forms.TextBox()
        Me.LblDate2 = New System.Windows.Forms.Label()
        Me.Txt1Date = New System.Windows.Forms.TextBox()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.LblPropPers = New System.Windows.Forms.Label()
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
        Me.LblNom = New System.Windows.Forms.Label()
        Me.CbcCateg = New System.Windows.Forms.ComboBox()
        Me.LblCateg = New System.Windows.Forms.Label()
        Me.DbuProp = New C1.Win.C1List.C1Combo()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.CmdDeleteMarq = New HoverButton()
        Me.CmdList = New HoverButton()
        Me.CmdMarq = New HoverButton()
        Me.CmdTtemp = New HoverButton()
        Me.CmdBack = New HoverButton()
        Me.CmdEdit = New HoverButton()
        Me.CmdNext = New HoverButton()
        Me.CmdAddNew = New HoverButton()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.LblBaseId = New System.Windows.Forms.Label()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.BgwInit = New System.ComponentModel.BackgroundWorker()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.TimInfo = New System.Windows.Forms.Timer(Me.components)
        Me.Fra0.SuspendLayout()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        CType(Me.DbuProp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraView.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtNObse
        '
        Me.TxtNObse.AcceptsReturn = True
        Me.TxtNObse.BackColor = System.Drawing.Color.White
        Me.TxtNObse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNObse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNObse.ForeColor = System.Drawing.Color.Gray
        Me.TxtNObse.Location = New System.Drawing.Point(116, 104)
        Me.TxtNObse.MaxLength = 0
        Me.TxtNObse.Multiline = True
        Me.TxtNObse.Name = "TxtNObse"
        Me.TxtNObse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNObse.Size = New System.Drawing.Size(198, 20)
        Me.TxtNObse.TabIndex = 321
        Me.TxtNObse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblNObse
        '
        Me.LblNObse.BackColor = System.Drawing.Color.Transparent
        Me.LblNObse.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNObse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNObse.Location = New System.Drawing.Point(8, 106)
        Me.LblNObse.Name = "LblNObse"
        Me.LblNObse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNObse.Size = New System.Drawing.Size(102, 17)
        Me.LblNObse.TabIndex = 322
        Me.LblNObse.Text = "Nombre d'obs..."
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.CmdFromProp)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.TxtProp)
        Me.Fra0.Controls.Add(Me.CbcDDivers)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.CbcDProjet)
        Me.Fra0.Controls.Add(Me.Txt2Date)
        Me.Fra0.Controls.Add(Me.LblDate2)
        Me.Fra0.Controls.Add(Me.Txt1Date)
        Me.Fra0.Controls.Add(Me.LblDate)
        Me.Fra0.Controls.Add(Me.LblPropPers)
        Me.Fra0.Controls.Add(Me.TxtNObse)
        Me.Fra0.Controls.Add(Me.LblNObse)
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
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.CbcCateg)
        Me.Fra0.Controls.Add(Me.LblCateg)
        Me.Fra0.Controls.Add(Me.DbuProp)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 343
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(188, 112)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(168, 70)
        Me.FraList.TabIndex = 390
        Me.FraList.Visible = False
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 26)
        Me.TxtInput.TabIndex = 389
        Me.Stt.SetToolTip(Me.TxtInput, "Saisir les premiers caractères de l'élément recherché<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pour positionner la " &
        "liste. " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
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
        '
        '
        '
        Me.DblList.PreviewInfo.Location = New System.Drawing.Point(0, 0)
        Me.DblList.PreviewInfo.Size = New System.Drawing.Size(0, 0)
        Me.DblList.PreviewInfo.ZoomFactor = 75.0R
        Me.DblList.PrintInfo.PageSettings = CType(resources.GetObject("DblList.PrintInfo.PageSettings"), System.Drawing.Printing.PageSettings)
        Me.DblList.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DblList.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DblList.SelectionMode = CType(3, C1.Win.C1List.SelectionModeEnum)
        Me.DblList.ShowHeaderCheckBox = False
        Me.DblList.Size = New System.Drawing.Size(74, 38)
        Me.DblList.TabIndex = 388
        Me.DblList.Text = "C1List1"
        Me.DblList.PropBag = resources.GetString("DblList.PropBag")
        '
        'FraCmdList
        '
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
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
        'CmdFromProp
        '
        Me.CmdFromProp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdFromProp.GroupKey = Nothing
        Me.CmdFromProp.HoverColor = System.Drawing.Color.Empty
        Me.CmdFromProp.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdFromProp.HoverImage = CType(resources.GetObject("CmdFromProp.HoverImage"), System.Drawing.Image)
        Me.CmdFromProp.Image = CType(resources.GetObject("CmdFromProp.Image"), System.Drawing.Image)
        Me.CmdFromProp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdFromProp.Location = New System.Drawing.Point(92, 56)
        Me.CmdFromProp.Name = "CmdFromProp"
        Me.CmdFromProp.Selected = False
        Me.CmdFromProp.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdFromProp.Size = New System.Drawing.Size(22, 22)
        Me.CmdFromProp.TabIndex = 373
        Me.CmdFromProp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(116, 32)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(520, 20)
        Me.TxiNom.TabIndex = 345
        '
        'TxtProp
        '
        Me.TxtProp.AcceptsReturn = True
        Me.TxtProp.BackColor = System.Drawing.Color.White
        Me.TxtProp.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtProp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtProp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtProp.Location = New System.Drawing.Point(116, 56)
        Me.TxtProp.MaxLength = 0
        Me.TxtProp.Multiline = True
        Me.TxtProp.Name = "TxtProp"
        Me.TxtProp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtProp.Size = New System.Drawing.Size(520, 20)
        Me.TxtProp.TabIndex = 344
        '
        'CbcDDivers
        '
        Me.CbcDDivers.BackColor = System.Drawing.Color.Lime
        Me.CbcDDivers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDDivers.Location = New System.Drawing.Point(0, 202)
        Me.CbcDDivers.Name = "CbcDDivers"
        Me.CbcDDivers.Size = New System.Drawing.Size(5, 19)
        Me.CbcDDivers.TabIndex = 343
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.Color.White
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(116, 128)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(520, 68)
        Me.TxiComment.TabIndex = 340
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(8, 130)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(104, 17)
        Me.LblComment.TabIndex = 339
        Me.LblComment.Text = "Comment..."
        '
        'CbcDProjet
        '
        Me.CbcDProjet.AcceptsReturn = True
        Me.CbcDProjet.BackColor = System.Drawing.Color.Lime
        Me.CbcDProjet.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDProjet.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CbcDProjet.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcDProjet.Location = New System.Drawing.Point(0, 82)
        Me.CbcDProjet.MaxLength = 0
        Me.CbcDProjet.Name = "CbcDProjet"
        Me.CbcDProjet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcDProjet.Size = New System.Drawing.Size(5, 19)
        Me.CbcDProjet.TabIndex = 338
        '
        'Txt2Date
        '
        Me.Txt2Date.AcceptsReturn = True
        Me.Txt2Date.BackColor = System.Drawing.Color.White
        Me.Txt2Date.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt2Date.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt2Date.ForeColor = System.Drawing.Color.Gray
        Me.Txt2Date.Location = New System.Drawing.Point(438, 80)
        Me.Txt2Date.MaxLength = 0
        Me.Txt2Date.Multiline = True
        Me.Txt2Date.Name = "Txt2Date"
        Me.Txt2Date.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt2Date.Size = New System.Drawing.Size(198, 20)
        Me.Txt2Date.TabIndex = 336
        Me.Txt2Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDate2
        '
        Me.LblDate2.BackColor = System.Drawing.Color.Transparent
        Me.LblDate2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDate2.Location = New System.Drawing.Point(343, 82)
        Me.LblDate2.Name = "LblDate2"
        Me.LblDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDate2.Size = New System.Drawing.Size(90, 17)
        Me.LblDate2.TabIndex = 337
        Me.LblDate2.Text = "Date f..."
        '
        'Txt1Date
        '
        Me.Txt1Date.AcceptsReturn = True
        Me.Txt1Date.BackColor = System.Drawing.Color.White
        Me.Txt1Date.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt1Date.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.Txt1Date.ForeColor = System.Drawing.Color.Gray
        Me.Txt1Date.Location = New System.Drawing.Point(116, 80)
        Me.Txt1Date.MaxLength = 0
        Me.Txt1Date.Multiline = True
        Me.Txt1Date.Name = "Txt1Date"
        Me.Txt1Date.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Txt1Date.Size = New System.Drawing.Size(198, 20)
        Me.Txt1Date.TabIndex = 334
        Me.Txt1Date.Tag = "NOMBRE"
        Me.Txt1Date.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.Transparent
        Me.LblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDate.Location = New System.Drawing.Point(8, 82)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDate.Size = New System.Drawing.Size(106, 17)
        Me.LblDate.TabIndex = 335
        Me.LblDate.Text = "Date déb..."
        '
        'LblPropPers
        '
        Me.LblPropPers.BackColor = System.Drawing.Color.Transparent
        Me.LblPropPers.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPropPers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblPropPers.Location = New System.Drawing.Point(8, 58)
        Me.LblPropPers.Name = "LblPropPers"
        Me.LblPropPers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPropPers.Size = New System.Drawing.Size(106, 17)
        Me.LblPropPers.TabIndex = 327
        Me.LblPropPers.Text = "Propriétaire ..."
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(264, 224)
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
        Me.TxtLModDatH.Location = New System.Drawing.Point(386, 246)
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
        Me.TxtID.Location = New System.Drawing.Point(58, 224)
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
        Me.LblRepl.Location = New System.Drawing.Point(202, 226)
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
        Me.LblLMod.Location = New System.Drawing.Point(316, 246)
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
        Me.LblCrea.Location = New System.Drawing.Point(8, 246)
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
        Me.LblID.Location = New System.Drawing.Point(8, 224)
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
        Me.TxtReplOrig.Location = New System.Drawing.Point(386, 224)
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
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 246)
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
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 246)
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
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 246)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 244
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 34)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(104, 17)
        Me.LblNom.TabIndex = 167
        Me.LblNom.Text = "Nom du relevé..."
        '
        'CbcCateg
        '
        Me.CbcCateg.BackColor = System.Drawing.Color.White
        Me.CbcCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcCateg.Location = New System.Drawing.Point(116, 8)
        Me.CbcCateg.Name = "CbcCateg"
        Me.CbcCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcCateg.Size = New System.Drawing.Size(201, 28)
        Me.CbcCateg.TabIndex = 163
        '
        'LblCateg
        '
        Me.LblCateg.BackColor = System.Drawing.Color.Transparent
        Me.LblCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCateg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCateg.Location = New System.Drawing.Point(8, 10)
        Me.LblCateg.Name = "LblCateg"
        Me.LblCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCateg.Size = New System.Drawing.Size(104, 17)
        Me.LblCateg.TabIndex = 160
        Me.LblCateg.Text = "Catég..."
        '
        'DbuProp
        '
        Me.DbuProp.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuProp.AutoCompletion = True
        Me.DbuProp.Caption = ""
        Me.DbuProp.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuProp.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuProp.DropdownPosition = CType(3, C1.Win.C1List.DropdownPositionEnum)
        Me.DbuProp.DropDownWidth = 540
        Me.DbuProp.EditorBackColor = System.Drawing.Color.White
        Me.DbuProp.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuProp.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuProp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuProp.Images.Add(CType(resources.GetObject("DbuProp.Images"), System.Drawing.Image))
        Me.DbuProp.ItemHeight = 16
        Me.DbuProp.Location = New System.Drawing.Point(116, 56)
        Me.DbuProp.MatchEntryTimeout = CType(2000, Long)
        Me.DbuProp.MaxDropDownItems = CType(20, Short)
        Me.DbuProp.MaxLength = 32767
        Me.DbuProp.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuProp.Name = "DbuProp"
        Me.DbuProp.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DbuProp.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuProp.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DbuProp.Size = New System.Drawing.Size(520, 27)
        Me.DbuProp.TabIndex = 372
        Me.DbuProp.PropBag = resources.GetString("DbuProp.PropBag")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(142, 33)
        Me.Label1.TabIndex = 346
        Me.Label1.Text = "RELEVÉS"
        '
        'TimFra0
        '
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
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
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'PicDocu
        '
        Me.PicDocu.Image = CType(resources.GetObject("PicDocu.Image"), System.Drawing.Image)
        Me.PicDocu.Location = New System.Drawing.Point(412, 115)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.TabIndex = 395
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
        Me.TziCommand.Location = New System.Drawing.Point(500, 0)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 393
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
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
        'CmdList
        '
        Me.CmdList.Border = False
        Me.CmdList.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdList.DisabledImage = CType(resources.GetObject("CmdList.DisabledImage"), System.Drawing.Image)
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
        Me.CmdList.TabIndex = 11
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
        Me.CmdMarq.TabIndex = 10
        Me.CmdMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdMarq, resources.GetString("CmdMarq.ToolTip"))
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
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 342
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
        Me.DboName.AutoSize = False
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.ContentHeight = 15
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
        Me.TxtMsg.Location = New System.Drawing.Point(5, 74)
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
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraEdit.Location = New System.Drawing.Point(412, 74)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(248, 36)
        Me.FraEdit.TabIndex = 388
        Me.FraEdit.Visible = False
        '
        'LblBaseId
        '
        Me.LblBaseId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblBaseId.ForeColor = System.Drawing.Color.White
        Me.LblBaseId.Location = New System.Drawing.Point(500, 115)
        Me.LblBaseId.Name = "LblBaseId"
        Me.LblBaseId.Size = New System.Drawing.Size(161, 19)
        Me.LblBaseId.TabIndex = 389
        Me.LblBaseId.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdList)
        Me.FraView.Controls.Add(Me.CmdMarq)
        Me.FraView.Controls.Add(Me.CmdTtemp)
        Me.FraView.Location = New System.Drawing.Point(412, 75)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(248, 36)
        Me.FraView.TabIndex = 391
        '
        'BgwInit
        '
        '
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(132, 60)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(48, 31)
        Me.PicPrep.TabIndex = 392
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
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(486, 8)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
        Me.LziCommand.TabIndex = 394
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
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
        Me.PicCount.Location = New System.Drawing.Point(412, 51)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        Me.PicCount.TabIndex = 387
        Me.PicCount.TabStop = True
        '
        'TimInfo
        '
        Me.TimInfo.Interval = 2000
        '
        'FrmRELV
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(143, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicDocu)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.LblBaseId)
        Me.Controls.Add(Me.PicCount)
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
        Me.Controls.Add(Me.FraEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmRELV"
        Me.Text = "RELEVÉS"
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        CType(Me.DbuProp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraView.ResumeLayout(False)
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.PicCount.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
