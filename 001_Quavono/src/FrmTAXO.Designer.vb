Partial Class FrmTAXO
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modfiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTAXO))
        Dim ListItemColorStyle5 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Dim ListItemColorStyle6 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Dim ListItemColorStyle7 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle()
        Me.TxiVernacul = New System.Windows.Forms.TextBox()
        Me.TxtSynonym = New System.Windows.Forms.TextBox()
        Me.CbcRan = New System.Windows.Forms.ComboBox()
        Me.CbcDTax1 = New System.Windows.Forms.TextBox()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.CmdSyn = New System.Windows.Forms.Button()
        Me.ChkNetN = New System.Windows.Forms.CheckBox()
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.TxtAncest = New System.Windows.Forms.TextBox()
        Me.TxtCodeInSource = New System.Windows.Forms.TextBox()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.TxtProtect = New System.Windows.Forms.TextBox()
        Me.LblSGroup = New System.Windows.Forms.Label()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.PicTaxo = New System.Windows.Forms.PictureBox()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.CmdList = New Quavono.HoverButton()
        Me.CmdMarq = New Quavono.HoverButton()
        Me.CmdTree = New Quavono.HoverButton()
        Me.CmdTtemp = New Quavono.HoverButton()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.CmdBioSearch = New Quavono.HoverButton()
        Me.CmdListMarq = New Quavono.HoverButton()
        Me.CmdListBack = New Quavono.HoverButton()
        Me.CmdTreeDown = New Quavono.HoverButton()
        Me.CmdTreeMarq = New Quavono.HoverButton()
        Me.CmdTreeDownExp = New Quavono.HoverButton()
        Me.CmdTreeUp = New Quavono.HoverButton()
        Me.CmdTreeBack = New Quavono.HoverButton()
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.TxtLModDatH = New System.Windows.Forms.TextBox()
        Me.TxtID = New System.Windows.Forms.TextBox()
        Me.LblLMod = New System.Windows.Forms.Label()
        Me.LblCrea = New System.Windows.Forms.Label()
        Me.LblID = New System.Windows.Forms.Label()
        Me.TxtLModUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox()
        Me.DboProtect = New System.Windows.Forms.ComboBox()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.LblTaxoExtend = New System.Windows.Forms.Label()
        Me.LblNetN = New System.Windows.Forms.Label()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.FraList = New System.Windows.Forms.Panel()
        Me.DblList = New C1.Win.C1List.C1List()
        Me.FraCmdList = New System.Windows.Forms.Panel()
        Me.FraTree = New System.Windows.Forms.Panel()
        Me.Treev = New LidorSystems.IntegralUI.Lists.TreeView()
        Me.FraCmdTree = New System.Windows.Forms.Panel()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.TxtParent = New System.Windows.Forms.TextBox()
        Me.CbcProtect = New System.Windows.Forms.ComboBox()
        Me.CbcDTax2 = New System.Windows.Forms.TextBox()
        Me.LblProtec = New System.Windows.Forms.Label()
        Me.TxtSource = New System.Windows.Forms.TextBox()
        Me.LblSrce = New System.Windows.Forms.Label()
        Me.TxtLatin = New System.Windows.Forms.TextBox()
        Me.LblAncest = New System.Windows.Forms.Label()
        Me.TxtFamil = New System.Windows.Forms.TextBox()
        Me.LblFamil = New System.Windows.Forms.Label()
        Me.TxtOrdr = New System.Windows.Forms.TextBox()
        Me.LblOrdr = New System.Windows.Forms.Label()
        Me.DbuParent = New C1.Win.C1List.C1Combo()
        Me.LblNbrSyn2 = New System.Windows.Forms.Label()
        Me.LblNbrSyn = New System.Windows.Forms.Label()
        Me.TxtNbrSyn = New System.Windows.Forms.TextBox()
        Me.LblAltNom = New System.Windows.Forms.Label()
        Me.LblProtList = New System.Windows.Forms.Label()
        Me.TxiAltNom = New System.Windows.Forms.TextBox()
        Me.LblParent = New System.Windows.Forms.Label()
        Me.LblSynonym = New System.Windows.Forms.Label()
        Me.LblVernacul = New System.Windows.Forms.Label()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.LblMNHN = New System.Windows.Forms.Label()
        Me.LblLatin = New System.Windows.Forms.Label()
        Me.CbcCateg = New System.Windows.Forms.ComboBox()
        Me.CbcVali = New System.Windows.Forms.ComboBox()
        Me.TxtMNHN = New System.Windows.Forms.TextBox()
        Me.LblRan = New System.Windows.Forms.Label()
        Me.DbuSynonym = New C1.Win.C1List.C1Combo()
        Me.FraGni = New System.Windows.Forms.Panel()
        Me.TxtGBIF = New System.Windows.Forms.TextBox()
        Me.TxtRan = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtKingdom = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TxtIsSynonym = New System.Windows.Forms.TextBox()
        Me.TxtIsAccepted = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TxtClass = New System.Windows.Forms.TextBox()
        Me.TxtPhylum = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CmdExit = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtFamily = New System.Windows.Forms.TextBox()
        Me.TxtOrder = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.LblGni = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.CboCategGni = New System.Windows.Forms.ComboBox()
        Me.CmdCreaGni = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FraLoad = New System.Windows.Forms.Panel()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.ImlAll = New System.Windows.Forms.ImageList(Me.components)
        Me.BgwInit = New System.ComponentModel.BackgroundWorker()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.TimReposition = New System.Windows.Forms.Timer(Me.components)
        Me.TimWebDocs = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTaxo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fra0.SuspendLayout()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        Me.FraTree.SuspendLayout()
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdTree.SuspendLayout()
        CType(Me.DbuParent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuSynonym, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraGni.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraView.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxiVernacul
        '
        Me.TxiVernacul.AcceptsReturn = True
        Me.TxiVernacul.BackColor = System.Drawing.SystemColors.Window
        Me.TxiVernacul.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiVernacul.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiVernacul.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiVernacul.Location = New System.Drawing.Point(116, 104)
        Me.TxiVernacul.MaxLength = 0
        Me.TxiVernacul.Multiline = True
        Me.TxiVernacul.Name = "TxiVernacul"
        Me.TxiVernacul.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiVernacul.Size = New System.Drawing.Size(520, 20)
        Me.TxiVernacul.TabIndex = 175
        Me.TxiVernacul.Tag = "RELV"
        '
        'TxtSynonym
        '
        Me.TxtSynonym.AcceptsReturn = True
        Me.TxtSynonym.BackColor = System.Drawing.SystemColors.Window
        Me.TxtSynonym.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSynonym.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSynonym.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtSynonym.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtSynonym.Location = New System.Drawing.Point(116, 152)
        Me.TxtSynonym.MaxLength = 0
        Me.TxtSynonym.Multiline = True
        Me.TxtSynonym.Name = "TxtSynonym"
        Me.TxtSynonym.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSynonym.Size = New System.Drawing.Size(520, 20)
        Me.TxtSynonym.TabIndex = 176
        Me.TxtSynonym.Tag = "SRCE"
        Me.Stt.SetToolTip(Me.TxtSynonym, "Double-cliquer pour afficher le taxon de référence (valide)")
        '
        'CbcRan
        '
        Me.CbcRan.BackColor = System.Drawing.Color.White
        Me.CbcRan.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcRan.ForeColor = System.Drawing.Color.Black
        Me.CbcRan.Location = New System.Drawing.Point(355, 8)
        Me.CbcRan.Name = "CbcRan"
        Me.CbcRan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcRan.Size = New System.Drawing.Size(141, 28)
        Me.CbcRan.TabIndex = 162
        '
        'CbcDTax1
        '
        Me.CbcDTax1.AcceptsReturn = True
        Me.CbcDTax1.BackColor = System.Drawing.Color.Lime
        Me.CbcDTax1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDTax1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CbcDTax1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcDTax1.Location = New System.Drawing.Point(0, 346)
        Me.CbcDTax1.MaxLength = 0
        Me.CbcDTax1.Name = "CbcDTax1"
        Me.CbcDTax1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcDTax1.Size = New System.Drawing.Size(5, 19)
        Me.CbcDTax1.TabIndex = 295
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
        'CmdMinus
        '
        Me.CmdMinus.Image = CType(resources.GetObject("CmdMinus.Image"), System.Drawing.Image)
        Me.CmdMinus.Location = New System.Drawing.Point(20, 132)
        Me.CmdMinus.Name = "CmdMinus"
        Me.CmdMinus.Size = New System.Drawing.Size(34, 34)
        Me.CmdMinus.TabIndex = 130
        Me.Stt.SetToolTip(Me.CmdMinus, resources.GetString("CmdMinus.ToolTip"))
        Me.CmdMinus.UseVisualStyleBackColor = True
        Me.CmdMinus.Visible = False
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 26)
        Me.TxtInput.TabIndex = 389
        Me.Stt.SetToolTip(Me.TxtInput, "Saisir les premiers caractères de l'élément recherché<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pour positionner la liste. ")
        '
        'CmdSyn
        '
        Me.CmdSyn.Location = New System.Drawing.Point(620, 31)
        Me.CmdSyn.Name = "CmdSyn"
        Me.CmdSyn.Size = New System.Drawing.Size(16, 21)
        Me.CmdSyn.TabIndex = 392
        Me.CmdSyn.Text = "?"
        Me.Stt.SetToolTip(Me.CmdSyn, "Cliquer ici pour extraire tous les<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "synonymes et le taxon valide pour<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "le taxon affiché.")
        Me.CmdSyn.UseVisualStyleBackColor = True
        '
        'ChkNetN
        '
        Me.ChkNetN.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNetN.Location = New System.Drawing.Point(10, 96)
        Me.ChkNetN.Name = "ChkNetN"
        Me.ChkNetN.Size = New System.Drawing.Size(16, 17)
        Me.ChkNetN.TabIndex = 391
        Me.Stt.SetToolTip(Me.ChkNetN, resources.GetString("ChkNetN.ToolTip"))
        Me.ChkNetN.UseVisualStyleBackColor = True
        '
        'PicDocu
        '
        Me.PicDocu.Image = CType(resources.GetObject("PicDocu.Image"), System.Drawing.Image)
        Me.PicDocu.Location = New System.Drawing.Point(412, 116)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.TabIndex = 399
        Me.PicDocu.TabStop = False
        Me.Stt.SetToolTip(Me.PicDocu, resources.GetString("PicDocu.ToolTip"))
        Me.PicDocu.Visible = False
        '
        'TxtAncest
        '
        Me.TxtAncest.AcceptsReturn = True
        Me.TxtAncest.BackColor = System.Drawing.SystemColors.Window
        Me.TxtAncest.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtAncest.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAncest.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAncest.Location = New System.Drawing.Point(116, 224)
        Me.TxtAncest.MaxLength = 0
        Me.TxtAncest.Multiline = True
        Me.TxtAncest.Name = "TxtAncest"
        Me.TxtAncest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAncest.Size = New System.Drawing.Size(520, 20)
        Me.TxtAncest.TabIndex = 316
        Me.TxtAncest.Tag = "SRCE"
        Me.Stt.SetToolTip(Me.TxtAncest, resources.GetString("TxtAncest.ToolTip"))
        '
        'TxtCodeInSource
        '
        Me.TxtCodeInSource.AcceptsReturn = True
        Me.TxtCodeInSource.BackColor = System.Drawing.Color.White
        Me.TxtCodeInSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCodeInSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCodeInSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCodeInSource.Location = New System.Drawing.Point(421, 56)
        Me.TxtCodeInSource.MaxLength = 0
        Me.TxtCodeInSource.Multiline = True
        Me.TxtCodeInSource.Name = "TxtCodeInSource"
        Me.TxtCodeInSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCodeInSource.Size = New System.Drawing.Size(214, 20)
        Me.TxtCodeInSource.TabIndex = 321
        Me.Stt.SetToolTip(Me.TxtCodeInSource, resources.GetString("TxtCodeInSource.ToolTip"))
        '
        'TziCommand
        '
        Me.TziCommand.AcceptsReturn = True
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TziCommand.ForeColor = System.Drawing.Color.Black
        Me.TziCommand.Location = New System.Drawing.Point(290, 0)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 395
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
        '
        'TxtProtect
        '
        Me.TxtProtect.AcceptsReturn = True
        Me.TxtProtect.BackColor = System.Drawing.Color.White
        Me.TxtProtect.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtProtect.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtProtect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtProtect.Location = New System.Drawing.Point(336, 248)
        Me.TxtProtect.MaxLength = 0
        Me.TxtProtect.Multiline = True
        Me.TxtProtect.Name = "TxtProtect"
        Me.TxtProtect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtProtect.Size = New System.Drawing.Size(300, 20)
        Me.TxtProtect.TabIndex = 401
        Me.TxtProtect.Tag = ""
        Me.Stt.SetToolTip(Me.TxtProtect, resources.GetString("TxtProtect.ToolTip"))
        '
        'LblSGroup
        '
        Me.LblSGroup.BackColor = System.Drawing.Color.Transparent
        Me.LblSGroup.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSGroup.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSGroup.ForeColor = System.Drawing.Color.Green
        Me.LblSGroup.Location = New System.Drawing.Point(319, 9)
        Me.LblSGroup.Name = "LblSGroup"
        Me.LblSGroup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSGroup.Size = New System.Drawing.Size(36, 17)
        Me.LblSGroup.TabIndex = 402
        Me.LblSGroup.Text = "SG"
        Me.Stt.SetToolTip(Me.LblSGroup, "Supergroupe")
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = CType(3, C1.Win.C1List.DropdownPositionEnum)
        Me.DboName.DropDownWidth = 700
        Me.DboName.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DboName.EditorFont = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DboName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.DboName.Size = New System.Drawing.Size(449, 29)
        Me.DboName.TabIndex = 371
        Me.Stt.SetToolTip(Me.DboName, resources.GetString("DboName.ToolTip"))
        Me.DboName.PropBag = resources.GetString("DboName.PropBag")
        '
        'PicTaxo
        '
        Me.PicTaxo.Image = CType(resources.GetObject("PicTaxo.Image"), System.Drawing.Image)
        Me.PicTaxo.Location = New System.Drawing.Point(4, 5)
        Me.PicTaxo.Margin = New System.Windows.Forms.Padding(0)
        Me.PicTaxo.Name = "PicTaxo"
        Me.PicTaxo.Size = New System.Drawing.Size(66, 66)
        Me.PicTaxo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicTaxo.TabIndex = 407
        Me.PicTaxo.TabStop = False
        Me.Stt.SetToolTip(Me.PicTaxo, resources.GetString("PicTaxo.ToolTip"))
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
        Me.CmdList.TabIndex = 12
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
        Me.CmdMarq.TabIndex = 9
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
        Me.CmdTree.TabIndex = 8
        Me.CmdTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTree, resources.GetString("CmdTree.ToolTip"))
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
        Me.CmdEdit.Enabled = False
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
        Me.CmdAddNew.Enabled = False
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
        'CmdBioSearch
        '
        Me.CmdBioSearch.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdBioSearch.GroupKey = Nothing
        Me.CmdBioSearch.HoverColor = System.Drawing.Color.Empty
        Me.CmdBioSearch.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdBioSearch.Image = CType(resources.GetObject("CmdBioSearch.Image"), System.Drawing.Image)
        Me.CmdBioSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdBioSearch.Location = New System.Drawing.Point(92, 79)
        Me.CmdBioSearch.Name = "CmdBioSearch"
        Me.CmdBioSearch.Selected = False
        Me.CmdBioSearch.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdBioSearch.Size = New System.Drawing.Size(22, 22)
        Me.CmdBioSearch.TabIndex = 400
        Me.CmdBioSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdBioSearch, resources.GetString("CmdBioSearch.ToolTip"))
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
        Me.CmdTreeDown.Location = New System.Drawing.Point(74, 2)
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
        Me.CmdTreeDownExp.GroupKey = Nothing
        Me.CmdTreeDownExp.HoverColor = System.Drawing.Color.Empty
        Me.CmdTreeDownExp.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdTreeDownExp.HoverImage = CType(resources.GetObject("CmdTreeDownExp.HoverImage"), System.Drawing.Image)
        Me.CmdTreeDownExp.Image = CType(resources.GetObject("CmdTreeDownExp.Image"), System.Drawing.Image)
        Me.CmdTreeDownExp.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdTreeDownExp.Location = New System.Drawing.Point(38, 2)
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
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.FraHide2.Location = New System.Drawing.Point(6, 515)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(729, 18)
        Me.FraHide2.TabIndex = 323
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(386, 414)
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
        Me.TxtID.Location = New System.Drawing.Point(58, 392)
        Me.TxtID.MaxLength = 0
        Me.TxtID.Multiline = True
        Me.TxtID.Name = "TxtID"
        Me.TxtID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtID.Size = New System.Drawing.Size(116, 18)
        Me.TxtID.TabIndex = 249
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLMod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLMod.Location = New System.Drawing.Point(323, 561)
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
        Me.LblCrea.Location = New System.Drawing.Point(8, 414)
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
        Me.LblID.Location = New System.Drawing.Point(8, 392)
        Me.LblID.Name = "LblID"
        Me.LblID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblID.Size = New System.Drawing.Size(43, 17)
        Me.LblID.TabIndex = 250
        Me.LblID.Text = "ID"
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 414)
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
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 414)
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
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 414)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 244
        '
        'DboProtect
        '
        Me.DboProtect.BackColor = System.Drawing.Color.White
        Me.DboProtect.Cursor = System.Windows.Forms.Cursors.Default
        Me.DboProtect.DropDownWidth = 850
        Me.DboProtect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DboProtect.Location = New System.Drawing.Point(116, 272)
        Me.DboProtect.MaxDropDownItems = 10
        Me.DboProtect.Name = "DboProtect"
        Me.DboProtect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DboProtect.Size = New System.Drawing.Size(520, 28)
        Me.DboProtect.TabIndex = 211
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.FraHide.Controls.Add(Me.PicTaxo)
        Me.FraHide.Controls.Add(Me.LblTaxoExtend)
        Me.FraHide.Controls.Add(Me.LblNetN)
        Me.FraHide.Controls.Add(Me.ChkNetN)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 321
        '
        'LblTaxoExtend
        '
        Me.LblTaxoExtend.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblTaxoExtend.Location = New System.Drawing.Point(3, 234)
        Me.LblTaxoExtend.Name = "LblTaxoExtend"
        Me.LblTaxoExtend.Size = New System.Drawing.Size(68, 53)
        Me.LblTaxoExtend.TabIndex = 400
        Me.LblTaxoExtend.Text = "Extension" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "aux" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "synonymes"
        Me.LblTaxoExtend.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblNetN
        '
        Me.LblNetN.Location = New System.Drawing.Point(28, 94)
        Me.LblNetN.Name = "LblNetN"
        Me.LblNetN.Size = New System.Drawing.Size(48, 28)
        Me.LblNetN.TabIndex = 398
        Me.LblNetN.Text = "Mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "N et N"
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 320
        Me.PicClose.TabStop = False
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.Fra0.Controls.Add(Me.LblSGroup)
        Me.Fra0.Controls.Add(Me.TxtProtect)
        Me.Fra0.Controls.Add(Me.CmdBioSearch)
        Me.Fra0.Controls.Add(Me.CmdSyn)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.FraTree)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.TxtParent)
        Me.Fra0.Controls.Add(Me.CbcProtect)
        Me.Fra0.Controls.Add(Me.CbcDTax2)
        Me.Fra0.Controls.Add(Me.LblProtec)
        Me.Fra0.Controls.Add(Me.TxtCodeInSource)
        Me.Fra0.Controls.Add(Me.TxtSource)
        Me.Fra0.Controls.Add(Me.LblSrce)
        Me.Fra0.Controls.Add(Me.TxtLatin)
        Me.Fra0.Controls.Add(Me.TxtAncest)
        Me.Fra0.Controls.Add(Me.LblAncest)
        Me.Fra0.Controls.Add(Me.TxtFamil)
        Me.Fra0.Controls.Add(Me.LblFamil)
        Me.Fra0.Controls.Add(Me.TxtOrdr)
        Me.Fra0.Controls.Add(Me.LblOrdr)
        Me.Fra0.Controls.Add(Me.DbuParent)
        Me.Fra0.Controls.Add(Me.LblNbrSyn2)
        Me.Fra0.Controls.Add(Me.LblNbrSyn)
        Me.Fra0.Controls.Add(Me.TxtNbrSyn)
        Me.Fra0.Controls.Add(Me.TxiVernacul)
        Me.Fra0.Controls.Add(Me.TxtSynonym)
        Me.Fra0.Controls.Add(Me.CbcRan)
        Me.Fra0.Controls.Add(Me.LblAltNom)
        Me.Fra0.Controls.Add(Me.CbcDTax1)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Controls.Add(Me.TxtID)
        Me.Fra0.Controls.Add(Me.LblLMod)
        Me.Fra0.Controls.Add(Me.LblCrea)
        Me.Fra0.Controls.Add(Me.LblID)
        Me.Fra0.Controls.Add(Me.TxtLModUser)
        Me.Fra0.Controls.Add(Me.TxtCreaUser)
        Me.Fra0.Controls.Add(Me.TxtCreaDatH)
        Me.Fra0.Controls.Add(Me.DboProtect)
        Me.Fra0.Controls.Add(Me.LblProtList)
        Me.Fra0.Controls.Add(Me.TxiAltNom)
        Me.Fra0.Controls.Add(Me.LblParent)
        Me.Fra0.Controls.Add(Me.LblSynonym)
        Me.Fra0.Controls.Add(Me.LblVernacul)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.LblMNHN)
        Me.Fra0.Controls.Add(Me.LblLatin)
        Me.Fra0.Controls.Add(Me.CbcCateg)
        Me.Fra0.Controls.Add(Me.CbcVali)
        Me.Fra0.Controls.Add(Me.TxtMNHN)
        Me.Fra0.Controls.Add(Me.LblRan)
        Me.Fra0.Controls.Add(Me.DbuSynonym)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 322
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(158, 300)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(170, 70)
        Me.FraList.TabIndex = 391
        Me.FraList.Visible = False
        '
        'DblList
        '
        Me.DblList.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DblList.AllowColMove = False
        Me.DblList.AllowColSelect = False
        Me.DblList.CausesValidation = False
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
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.FraCmdList.Controls.Add(Me.CmdListMarq)
        Me.FraCmdList.Controls.Add(Me.CmdListBack)
        Me.FraCmdList.Location = New System.Drawing.Point(86, 8)
        Me.FraCmdList.Name = "FraCmdList"
        Me.FraCmdList.Size = New System.Drawing.Size(72, 36)
        Me.FraCmdList.TabIndex = 387
        '
        'FraTree
        '
        Me.FraTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.FraTree.Controls.Add(Me.Treev)
        Me.FraTree.Controls.Add(Me.FraCmdTree)
        Me.FraTree.Location = New System.Drawing.Point(145, 118)
        Me.FraTree.Name = "FraTree"
        Me.FraTree.Size = New System.Drawing.Size(316, 66)
        Me.FraTree.TabIndex = 384
        Me.FraTree.Visible = False
        '
        'Treev
        '
        '
        'Treev.ContentPanel
        '
        Me.Treev.ContentPanel.BackColor = System.Drawing.Color.Transparent
        Me.Treev.ContentPanel.Location = New System.Drawing.Point(3, 3)
        Me.Treev.ContentPanel.Name = ""
        Me.Treev.ContentPanel.Size = New System.Drawing.Size(96, 42)
        Me.Treev.ContentPanel.TabIndex = 3
        Me.Treev.ContentPanel.TabStop = False
        Me.Treev.Cursor = System.Windows.Forms.Cursors.Default
        ListItemColorStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        ListItemColorStyle5.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Treev.FocusedNodeStyle = ListItemColorStyle5
        ListItemColorStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        ListItemColorStyle6.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        ListItemColorStyle6.FillStyle = CType(0, LidorSystems.IntegralUI.Style.FillStyle)
        Me.Treev.HoverNodeStyle = ListItemColorStyle6
        Me.Treev.Indent = 19
        Me.Treev.Location = New System.Drawing.Point(8, 10)
        Me.Treev.Name = "Treev"
        Me.Treev.NodeSpacing = 0
        ListItemColorStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        ListItemColorStyle7.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        ListItemColorStyle7.FillStyle = CType(0, LidorSystems.IntegralUI.Style.FillStyle)
        Me.Treev.SelectedNodeStyle = ListItemColorStyle7
        Me.Treev.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Treev.ShowRootLines = True
        Me.Treev.Size = New System.Drawing.Size(102, 48)
        Me.Treev.TabIndex = 0
        Me.Treev.VisualStyle = CType(0, LidorSystems.IntegralUI.Style.VisualStyle)
        '
        'FraCmdTree
        '
        Me.FraCmdTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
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
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.SystemColors.Window
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(117, 296)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(520, 44)
        Me.TxiComment.TabIndex = 329
        Me.TxiComment.Tag = "RELV"
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(9, 296)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(101, 21)
        Me.LblComment.TabIndex = 330
        Me.LblComment.Text = "Commentaire..."
        '
        'TxtParent
        '
        Me.TxtParent.AcceptsReturn = True
        Me.TxtParent.BackColor = System.Drawing.SystemColors.Window
        Me.TxtParent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtParent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtParent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtParent.Location = New System.Drawing.Point(116, 176)
        Me.TxtParent.MaxLength = 0
        Me.TxtParent.Multiline = True
        Me.TxtParent.Name = "TxtParent"
        Me.TxtParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtParent.Size = New System.Drawing.Size(520, 20)
        Me.TxtParent.TabIndex = 328
        Me.TxtParent.Tag = "SRCE"
        '
        'CbcProtect
        '
        Me.CbcProtect.BackColor = System.Drawing.Color.White
        Me.CbcProtect.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcProtect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcProtect.Location = New System.Drawing.Point(116, 248)
        Me.CbcProtect.Name = "CbcProtect"
        Me.CbcProtect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcProtect.Size = New System.Drawing.Size(198, 28)
        Me.CbcProtect.Sorted = True
        Me.CbcProtect.TabIndex = 326
        '
        'CbcDTax2
        '
        Me.CbcDTax2.AcceptsReturn = True
        Me.CbcDTax2.BackColor = System.Drawing.Color.Lime
        Me.CbcDTax2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDTax2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CbcDTax2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcDTax2.Location = New System.Drawing.Point(0, 370)
        Me.CbcDTax2.MaxLength = 0
        Me.CbcDTax2.Name = "CbcDTax2"
        Me.CbcDTax2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcDTax2.Size = New System.Drawing.Size(5, 19)
        Me.CbcDTax2.TabIndex = 325
        '
        'LblProtec
        '
        Me.LblProtec.BackColor = System.Drawing.Color.Transparent
        Me.LblProtec.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblProtec.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblProtec.Location = New System.Drawing.Point(8, 251)
        Me.LblProtec.Name = "LblProtec"
        Me.LblProtec.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblProtec.Size = New System.Drawing.Size(106, 17)
        Me.LblProtec.TabIndex = 324
        Me.LblProtec.Text = "Protection glob..."
        '
        'TxtSource
        '
        Me.TxtSource.AcceptsReturn = True
        Me.TxtSource.BackColor = System.Drawing.Color.White
        Me.TxtSource.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSource.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtSource.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtSource.Location = New System.Drawing.Point(116, 56)
        Me.TxtSource.MaxLength = 0
        Me.TxtSource.Multiline = True
        Me.TxtSource.Name = "TxtSource"
        Me.TxtSource.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtSource.Size = New System.Drawing.Size(300, 20)
        Me.TxtSource.TabIndex = 319
        Me.TxtSource.Tag = "NOMBRE"
        '
        'LblSrce
        '
        Me.LblSrce.BackColor = System.Drawing.Color.Transparent
        Me.LblSrce.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSrce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSrce.Location = New System.Drawing.Point(7, 57)
        Me.LblSrce.Name = "LblSrce"
        Me.LblSrce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSrce.Size = New System.Drawing.Size(106, 17)
        Me.LblSrce.TabIndex = 320
        Me.LblSrce.Text = "Source..."
        '
        'TxtLatin
        '
        Me.TxtLatin.AcceptsReturn = True
        Me.TxtLatin.BackColor = System.Drawing.SystemColors.Window
        Me.TxtLatin.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLatin.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLatin.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLatin.Location = New System.Drawing.Point(116, 80)
        Me.TxtLatin.MaxLength = 0
        Me.TxtLatin.Multiline = True
        Me.TxtLatin.Name = "TxtLatin"
        Me.TxtLatin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLatin.Size = New System.Drawing.Size(520, 20)
        Me.TxtLatin.TabIndex = 318
        Me.TxtLatin.Tag = "RELV"
        '
        'LblAncest
        '
        Me.LblAncest.BackColor = System.Drawing.Color.Transparent
        Me.LblAncest.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAncest.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAncest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAncest.Location = New System.Drawing.Point(8, 228)
        Me.LblAncest.Name = "LblAncest"
        Me.LblAncest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAncest.Size = New System.Drawing.Size(108, 17)
        Me.LblAncest.TabIndex = 317
        Me.LblAncest.Text = "Nom antérieur..."
        '
        'TxtFamil
        '
        Me.TxtFamil.AcceptsReturn = True
        Me.TxtFamil.BackColor = System.Drawing.Color.White
        Me.TxtFamil.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtFamil.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtFamil.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtFamil.Location = New System.Drawing.Point(438, 200)
        Me.TxtFamil.MaxLength = 0
        Me.TxtFamil.Multiline = True
        Me.TxtFamil.Name = "TxtFamil"
        Me.TxtFamil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtFamil.Size = New System.Drawing.Size(198, 20)
        Me.TxtFamil.TabIndex = 314
        '
        'LblFamil
        '
        Me.LblFamil.BackColor = System.Drawing.Color.Transparent
        Me.LblFamil.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFamil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFamil.Location = New System.Drawing.Point(330, 202)
        Me.LblFamil.Name = "LblFamil"
        Me.LblFamil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFamil.Size = New System.Drawing.Size(102, 17)
        Me.LblFamil.TabIndex = 315
        Me.LblFamil.Text = "Famille..."
        '
        'TxtOrdr
        '
        Me.TxtOrdr.AcceptsReturn = True
        Me.TxtOrdr.BackColor = System.Drawing.Color.White
        Me.TxtOrdr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtOrdr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOrdr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOrdr.Location = New System.Drawing.Point(116, 200)
        Me.TxtOrdr.MaxLength = 0
        Me.TxtOrdr.Multiline = True
        Me.TxtOrdr.Name = "TxtOrdr"
        Me.TxtOrdr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOrdr.Size = New System.Drawing.Size(198, 20)
        Me.TxtOrdr.TabIndex = 312
        Me.TxtOrdr.Tag = "NOMBRE"
        '
        'LblOrdr
        '
        Me.LblOrdr.BackColor = System.Drawing.Color.Transparent
        Me.LblOrdr.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOrdr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOrdr.Location = New System.Drawing.Point(8, 202)
        Me.LblOrdr.Name = "LblOrdr"
        Me.LblOrdr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOrdr.Size = New System.Drawing.Size(106, 17)
        Me.LblOrdr.TabIndex = 313
        Me.LblOrdr.Text = "Ordre..."
        '
        'DbuParent
        '
        Me.DbuParent.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuParent.Caption = ""
        Me.DbuParent.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuParent.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuParent.DropdownPosition = CType(3, C1.Win.C1List.DropdownPositionEnum)
        Me.DbuParent.DropDownWidth = 540
        Me.DbuParent.EditorBackColor = System.Drawing.Color.White
        Me.DbuParent.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuParent.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuParent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuParent.Images.Add(CType(resources.GetObject("DbuParent.Images"), System.Drawing.Image))
        Me.DbuParent.ItemHeight = 16
        Me.DbuParent.Location = New System.Drawing.Point(116, 176)
        Me.DbuParent.MatchEntryTimeout = CType(2000, Long)
        Me.DbuParent.MaxDropDownItems = CType(30, Short)
        Me.DbuParent.MaxLength = 32767
        Me.DbuParent.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuParent.Name = "DbuParent"
        Me.DbuParent.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuParent.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DbuParent.Size = New System.Drawing.Size(520, 27)
        Me.DbuParent.TabIndex = 311
        Me.DbuParent.Visible = False
        Me.DbuParent.PropBag = resources.GetString("DbuParent.PropBag")
        '
        'LblNbrSyn2
        '
        Me.LblNbrSyn2.AutoSize = True
        Me.LblNbrSyn2.Location = New System.Drawing.Point(547, 34)
        Me.LblNbrSyn2.Name = "LblNbrSyn2"
        Me.LblNbrSyn2.Size = New System.Drawing.Size(83, 20)
        Me.LblNbrSyn2.TabIndex = 303
        Me.LblNbrSyn2.Text = "synonym..."
        '
        'LblNbrSyn
        '
        Me.LblNbrSyn.AutoSize = True
        Me.LblNbrSyn.Location = New System.Drawing.Point(458, 34)
        Me.LblNbrSyn.Name = "LblNbrSyn"
        Me.LblNbrSyn.Size = New System.Drawing.Size(74, 20)
        Me.LblNbrSyn.TabIndex = 302
        Me.LblNbrSyn.Text = "Possèd..."
        '
        'TxtNbrSyn
        '
        Me.TxtNbrSyn.AcceptsReturn = True
        Me.TxtNbrSyn.BackColor = System.Drawing.Color.White
        Me.TxtNbrSyn.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNbrSyn.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNbrSyn.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNbrSyn.Location = New System.Drawing.Point(513, 32)
        Me.TxtNbrSyn.MaxLength = 0
        Me.TxtNbrSyn.Multiline = True
        Me.TxtNbrSyn.Name = "TxtNbrSyn"
        Me.TxtNbrSyn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNbrSyn.Size = New System.Drawing.Size(30, 20)
        Me.TxtNbrSyn.TabIndex = 301
        '
        'LblAltNom
        '
        Me.LblAltNom.BackColor = System.Drawing.Color.Transparent
        Me.LblAltNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAltNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAltNom.Location = New System.Drawing.Point(9, 128)
        Me.LblAltNom.Name = "LblAltNom"
        Me.LblAltNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAltNom.Size = New System.Drawing.Size(105, 17)
        Me.LblAltNom.TabIndex = 184
        Me.LblAltNom.Text = "Autres noms..."
        '
        'LblProtList
        '
        Me.LblProtList.BackColor = System.Drawing.Color.Transparent
        Me.LblProtList.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblProtList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblProtList.Location = New System.Drawing.Point(8, 274)
        Me.LblProtList.Name = "LblProtList"
        Me.LblProtList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblProtList.Size = New System.Drawing.Size(114, 13)
        Me.LblProtList.TabIndex = 216
        Me.LblProtList.Text = "Liste tous statuts"
        '
        'TxiAltNom
        '
        Me.TxiAltNom.AcceptsReturn = True
        Me.TxiAltNom.BackColor = System.Drawing.Color.White
        Me.TxiAltNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAltNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiAltNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiAltNom.Location = New System.Drawing.Point(116, 128)
        Me.TxiAltNom.MaxLength = 0
        Me.TxiAltNom.Multiline = True
        Me.TxiAltNom.Name = "TxiAltNom"
        Me.TxiAltNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiAltNom.Size = New System.Drawing.Size(520, 20)
        Me.TxiAltNom.TabIndex = 190
        Me.TxiAltNom.Tag = "DATE"
        '
        'LblParent
        '
        Me.LblParent.BackColor = System.Drawing.Color.Transparent
        Me.LblParent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblParent.Location = New System.Drawing.Point(8, 176)
        Me.LblParent.Name = "LblParent"
        Me.LblParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblParent.Size = New System.Drawing.Size(104, 17)
        Me.LblParent.TabIndex = 187
        Me.LblParent.Text = "Ascendant..."
        '
        'LblSynonym
        '
        Me.LblSynonym.BackColor = System.Drawing.Color.Transparent
        Me.LblSynonym.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSynonym.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSynonym.Location = New System.Drawing.Point(8, 152)
        Me.LblSynonym.Name = "LblSynonym"
        Me.LblSynonym.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSynonym.Size = New System.Drawing.Size(106, 17)
        Me.LblSynonym.TabIndex = 180
        Me.LblSynonym.Text = "Synonyme de ..."
        '
        'LblVernacul
        '
        Me.LblVernacul.BackColor = System.Drawing.Color.Transparent
        Me.LblVernacul.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVernacul.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblVernacul.Location = New System.Drawing.Point(8, 104)
        Me.LblVernacul.Name = "LblVernacul"
        Me.LblVernacul.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVernacul.Size = New System.Drawing.Size(106, 21)
        Me.LblVernacul.TabIndex = 179
        Me.LblVernacul.Text = "Nom commun..."
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 32)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(104, 17)
        Me.LblNom.TabIndex = 167
        Me.LblNom.Text = "Validité..."
        '
        'LblMNHN
        '
        Me.LblMNHN.BackColor = System.Drawing.Color.Transparent
        Me.LblMNHN.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMNHN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMNHN.Location = New System.Drawing.Point(512, 7)
        Me.LblMNHN.Name = "LblMNHN"
        Me.LblMNHN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMNHN.Size = New System.Drawing.Size(52, 17)
        Me.LblMNHN.TabIndex = 166
        Me.LblMNHN.Text = "TAXREF..."
        '
        'LblLatin
        '
        Me.LblLatin.BackColor = System.Drawing.Color.Transparent
        Me.LblLatin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLatin.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLatin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLatin.Location = New System.Drawing.Point(8, 80)
        Me.LblLatin.Name = "LblLatin"
        Me.LblLatin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLatin.Size = New System.Drawing.Size(106, 17)
        Me.LblLatin.TabIndex = 165
        Me.LblLatin.Text = "Nom latin..."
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
        'CbcVali
        '
        Me.CbcVali.BackColor = System.Drawing.SystemColors.Window
        Me.CbcVali.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcVali.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcVali.Location = New System.Drawing.Point(116, 32)
        Me.CbcVali.Name = "CbcVali"
        Me.CbcVali.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcVali.Size = New System.Drawing.Size(300, 28)
        Me.CbcVali.TabIndex = 158
        Me.CbcVali.Tag = "TAXO"
        '
        'TxtMNHN
        '
        Me.TxtMNHN.AcceptsReturn = True
        Me.TxtMNHN.BackColor = System.Drawing.Color.White
        Me.TxtMNHN.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMNHN.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMNHN.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMNHN.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtMNHN.Location = New System.Drawing.Point(567, 8)
        Me.TxtMNHN.MaxLength = 0
        Me.TxtMNHN.Multiline = True
        Me.TxtMNHN.Name = "TxtMNHN"
        Me.TxtMNHN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMNHN.Size = New System.Drawing.Size(69, 20)
        Me.TxtMNHN.TabIndex = 159
        '
        'LblRan
        '
        Me.LblRan.BackColor = System.Drawing.Color.Transparent
        Me.LblRan.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRan.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRan.Location = New System.Drawing.Point(8, 8)
        Me.LblRan.Name = "LblRan"
        Me.LblRan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRan.Size = New System.Drawing.Size(106, 17)
        Me.LblRan.TabIndex = 160
        Me.LblRan.Text = "Catégorie..."
        '
        'DbuSynonym
        '
        Me.DbuSynonym.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuSynonym.Caption = ""
        Me.DbuSynonym.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuSynonym.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuSynonym.DropdownPosition = CType(3, C1.Win.C1List.DropdownPositionEnum)
        Me.DbuSynonym.DropDownWidth = 540
        Me.DbuSynonym.EditorBackColor = System.Drawing.Color.White
        Me.DbuSynonym.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuSynonym.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuSynonym.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuSynonym.Images.Add(CType(resources.GetObject("DbuSynonym.Images"), System.Drawing.Image))
        Me.DbuSynonym.ItemHeight = 16
        Me.DbuSynonym.Location = New System.Drawing.Point(116, 152)
        Me.DbuSynonym.MatchEntryTimeout = CType(2000, Long)
        Me.DbuSynonym.MaxDropDownItems = CType(30, Short)
        Me.DbuSynonym.MaxLength = 32767
        Me.DbuSynonym.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuSynonym.Name = "DbuSynonym"
        Me.DbuSynonym.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuSynonym.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DbuSynonym.Size = New System.Drawing.Size(520, 27)
        Me.DbuSynonym.TabIndex = 327
        Me.DbuSynonym.PropBag = resources.GetString("DbuSynonym.PropBag")
        '
        'FraGni
        '
        Me.FraGni.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraGni.Controls.Add(Me.TxtGBIF)
        Me.FraGni.Controls.Add(Me.TxtRan)
        Me.FraGni.Controls.Add(Me.Label15)
        Me.FraGni.Controls.Add(Me.TxtKingdom)
        Me.FraGni.Controls.Add(Me.Label14)
        Me.FraGni.Controls.Add(Me.TxtIsSynonym)
        Me.FraGni.Controls.Add(Me.TxtIsAccepted)
        Me.FraGni.Controls.Add(Me.Label12)
        Me.FraGni.Controls.Add(Me.Label13)
        Me.FraGni.Controls.Add(Me.TxtClass)
        Me.FraGni.Controls.Add(Me.TxtPhylum)
        Me.FraGni.Controls.Add(Me.Label10)
        Me.FraGni.Controls.Add(Me.Label11)
        Me.FraGni.Controls.Add(Me.Label9)
        Me.FraGni.Controls.Add(Me.CmdExit)
        Me.FraGni.Controls.Add(Me.Label8)
        Me.FraGni.Controls.Add(Me.TxtFamily)
        Me.FraGni.Controls.Add(Me.TxtOrder)
        Me.FraGni.Controls.Add(Me.Label7)
        Me.FraGni.Controls.Add(Me.Label6)
        Me.FraGni.Controls.Add(Me.LblGni)
        Me.FraGni.Controls.Add(Me.Label5)
        Me.FraGni.Controls.Add(Me.CboCategGni)
        Me.FraGni.Controls.Add(Me.CmdCreaGni)
        Me.FraGni.Controls.Add(Me.Label4)
        Me.FraGni.Controls.Add(Me.Label2)
        Me.FraGni.Location = New System.Drawing.Point(5, 205)
        Me.FraGni.Name = "FraGni"
        Me.FraGni.Size = New System.Drawing.Size(77, 320)
        Me.FraGni.TabIndex = 398
        Me.FraGni.Visible = False
        '
        'TxtGBIF
        '
        Me.TxtGBIF.Location = New System.Drawing.Point(173, 129)
        Me.TxtGBIF.Name = "TxtGBIF"
        Me.TxtGBIF.Size = New System.Drawing.Size(260, 26)
        Me.TxtGBIF.TabIndex = 193
        '
        'TxtRan
        '
        Me.TxtRan.Location = New System.Drawing.Point(565, 110)
        Me.TxtRan.Name = "TxtRan"
        Me.TxtRan.Size = New System.Drawing.Size(159, 26)
        Me.TxtRan.TabIndex = 192
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(455, 113)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(107, 19)
        Me.Label15.TabIndex = 191
        Me.Label15.Text = "Rang"
        '
        'TxtKingdom
        '
        Me.TxtKingdom.Location = New System.Drawing.Point(565, 133)
        Me.TxtKingdom.Name = "TxtKingdom"
        Me.TxtKingdom.Size = New System.Drawing.Size(159, 26)
        Me.TxtKingdom.TabIndex = 190
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(455, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(107, 19)
        Me.Label14.TabIndex = 189
        Me.Label14.Text = "Royaume"
        '
        'TxtIsSynonym
        '
        Me.TxtIsSynonym.Location = New System.Drawing.Point(565, 229)
        Me.TxtIsSynonym.Name = "TxtIsSynonym"
        Me.TxtIsSynonym.Size = New System.Drawing.Size(159, 26)
        Me.TxtIsSynonym.TabIndex = 188
        '
        'TxtIsAccepted
        '
        Me.TxtIsAccepted.Location = New System.Drawing.Point(565, 205)
        Me.TxtIsAccepted.Name = "TxtIsAccepted"
        Me.TxtIsAccepted.Size = New System.Drawing.Size(159, 26)
        Me.TxtIsAccepted.TabIndex = 187
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(455, 232)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(104, 19)
        Me.Label12.TabIndex = 186
        Me.Label12.Text = "Synonyme de"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(455, 208)
        Me.Label13.Name = "Label13"
        Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label13.Size = New System.Drawing.Size(107, 19)
        Me.Label13.TabIndex = 185
        Me.Label13.Text = "Nom accepté ?"
        '
        'TxtClass
        '
        Me.TxtClass.Location = New System.Drawing.Point(565, 181)
        Me.TxtClass.Name = "TxtClass"
        Me.TxtClass.Size = New System.Drawing.Size(159, 26)
        Me.TxtClass.TabIndex = 184
        '
        'TxtPhylum
        '
        Me.TxtPhylum.Location = New System.Drawing.Point(565, 157)
        Me.TxtPhylum.Name = "TxtPhylum"
        Me.TxtPhylum.Size = New System.Drawing.Size(159, 26)
        Me.TxtPhylum.TabIndex = 183
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(455, 184)
        Me.Label10.Name = "Label10"
        Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label10.Size = New System.Drawing.Size(104, 19)
        Me.Label10.TabIndex = 182
        Me.Label10.Text = "Classe"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(455, 160)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(107, 19)
        Me.Label11.TabIndex = 181
        Me.Label11.Text = "Embranchement"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(532, 67)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(108, 17)
        Me.Label9.TabIndex = 180
        Me.Label9.Text = "Données GBIF"
        '
        'CmdExit
        '
        Me.CmdExit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdExit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdExit.Location = New System.Drawing.Point(581, 272)
        Me.CmdExit.Name = "CmdExit"
        Me.CmdExit.Size = New System.Drawing.Size(133, 26)
        Me.CmdExit.TabIndex = 179
        Me.CmdExit.Text = "Fermer sans créer"
        Me.CmdExit.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(18, 254)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(238, 48)
        Me.Label8.TabIndex = 178
        Me.Label8.Text = "(1) Données fournies par le GBIF, " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "modifiables pour une mise en" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "cohérence avec TAXREF"
        '
        'TxtFamily
        '
        Me.TxtFamily.Location = New System.Drawing.Point(172, 223)
        Me.TxtFamily.Name = "TxtFamily"
        Me.TxtFamily.Size = New System.Drawing.Size(215, 26)
        Me.TxtFamily.TabIndex = 177
        '
        'TxtOrder
        '
        Me.TxtOrder.Location = New System.Drawing.Point(172, 199)
        Me.TxtOrder.Name = "TxtOrder"
        Me.TxtOrder.Size = New System.Drawing.Size(215, 26)
        Me.TxtOrder.TabIndex = 176
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(18, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(157, 19)
        Me.Label7.TabIndex = 175
        Me.Label7.Text = "Facultatif : famille (1)"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(18, 202)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(163, 19)
        Me.Label6.TabIndex = 174
        Me.Label6.Text = "Facultatif : ordre (1)"
        '
        'LblGni
        '
        Me.LblGni.BackColor = System.Drawing.Color.Transparent
        Me.LblGni.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblGni.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGni.ForeColor = System.Drawing.Color.DarkRed
        Me.LblGni.Location = New System.Drawing.Point(94, 46)
        Me.LblGni.Name = "LblGni"
        Me.LblGni.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblGni.Size = New System.Drawing.Size(320, 62)
        Me.LblGni.TabIndex = 173
        Me.LblGni.Text = "Zentadex a identifié ..."
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(10, 163)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(157, 35)
        Me.Label5.TabIndex = 172
        Me.Label5.Text = "Sélectionner le groupe taxonomique Zentadex"
        '
        'CboCategGni
        '
        Me.CboCategGni.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboCategGni.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboCategGni.BackColor = System.Drawing.SystemColors.Window
        Me.CboCategGni.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCategGni.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCategGni.Location = New System.Drawing.Point(173, 163)
        Me.CboCategGni.Name = "CboCategGni"
        Me.CboCategGni.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCategGni.Size = New System.Drawing.Size(260, 28)
        Me.CboCategGni.TabIndex = 171
        Me.CboCategGni.Tag = "TAXO"
        '
        'CmdCreaGni
        '
        Me.CmdCreaGni.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCreaGni.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCreaGni.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCreaGni.Location = New System.Drawing.Point(284, 272)
        Me.CmdCreaGni.Name = "CmdCreaGni"
        Me.CmdCreaGni.Size = New System.Drawing.Size(290, 26)
        Me.CmdCreaGni.TabIndex = 170
        Me.CmdCreaGni.Text = "Ajouter le taxon sélectionné au référentiel"
        Me.CmdCreaGni.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Lucida Sans Unicode", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(10, 133)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(146, 17)
        Me.Label4.TabIndex = 169
        Me.Label4.Text = "Taxon identifié"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(232, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(342, 18)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Création d'un taxon à l'aide des données GBIF"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 33)
        Me.Label1.TabIndex = 326
        Me.Label1.Text = "TAXONS"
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
        Me.PicPrep.Location = New System.Drawing.Point(110, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(90, 30)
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
        Me.LblPrep.TabIndex = 387
        Me.LblPrep.Text = "Label1"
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
        Me.TxtMsg.Size = New System.Drawing.Size(401, 59)
        Me.TxtMsg.TabIndex = 369
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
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
        Me.PicCount.Location = New System.Drawing.Point(411, 51)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        Me.PicCount.TabIndex = 388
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
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(222, Byte), Integer), CType(CType(171, Byte), Integer))
        Me.FraEdit.Location = New System.Drawing.Point(412, 74)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(248, 36)
        Me.FraEdit.TabIndex = 389
        Me.FraEdit.Visible = False
        '
        'ImlAll
        '
        Me.ImlAll.ImageStream = CType(resources.GetObject("ImlAll.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImlAll.TransparentColor = System.Drawing.Color.Transparent
        Me.ImlAll.Images.SetKeyName(0, "VSTreeRef16.png")
        Me.ImlAll.Images.SetKeyName(1, "VSTreeSyn16.png")
        Me.ImlAll.Images.SetKeyName(2, "VSTreeNval16.png")
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(276, 8)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
        Me.LziCommand.TabIndex = 396
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
        '
        'TimWebDocs
        '
        Me.TimWebDocs.Interval = 1000
        '
        'FrmTAXO
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(191, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraGni)
        Me.Controls.Add(Me.PicDocu)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.FraLoad)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.Fra0)
        Me.Controls.Add(Me.FraEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmTAXO"
        Me.Text = "TAXONS"
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTaxo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        Me.FraTree.ResumeLayout(False)
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdTree.ResumeLayout(False)
        CType(Me.DbuParent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuSynonym, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraGni.ResumeLayout(False)
        Me.FraGni.PerformLayout()
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraView.ResumeLayout(False)
        Me.PicCount.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
