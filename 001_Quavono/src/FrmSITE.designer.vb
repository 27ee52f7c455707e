Partial Class FrmSITE
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSITE))
        Dim stl2 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle
        Dim stl1 As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle
        Dim stl As LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle = New LidorSystems.IntegralUI.Lists.Style.ListItemColorStyle
        Me.TxiZonage = New System.Windows.Forms.TextBox()
        Me.LblZonage = New System.Windows.Forms.Label()
        Me.TxiSuperficie = New System.Windows.Forms.TextBox()
        Me.LblCommune = New System.Windows.Forms.Label()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.DbuParent = New C1.Win.C1List.C1Combo()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.TxiWaypoint = New System.Windows.Forms.TextBox()
        Me.FraConvert = New System.Windows.Forms.Panel()
        Me.CboCar = New System.Windows.Forms.ComboBox()
        Me.CmdCancelConvert = New System.Windows.Forms.Button()
        Me.CmdOKConvert = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadToLLClip = New System.Windows.Forms.RadioButton()
        Me.RadToCarClip = New System.Windows.Forms.RadioButton()
        Me.RadToCarFld = New System.Windows.Forms.RadioButton()
        Me.RadToLLFld = New System.Windows.Forms.RadioButton()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadFromLLClip = New System.Windows.Forms.RadioButton()
        Me.RadFromCarClip = New System.Windows.Forms.RadioButton()
        Me.RadFromCarFld = New System.Windows.Forms.RadioButton()
        Me.RadFromLLFld = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DboWaypoint = New C1.Win.C1List.C1Combo()
        Me.CmdFromHabi = New Quavono.HoverButton()
        Me.TxtHabiCateg = New System.Windows.Forms.TextBox()
        Me.DbuHabi = New C1.Win.C1List.C1Combo()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.CmdSIG = New Quavono.HoverButton()
        Me.CmdImportCoor = New Quavono.HoverButton()
        Me.CmdImportCoor2 = New Quavono.HoverButton()
        Me.CmdConvert = New Quavono.HoverButton()
        Me.CmdImportPoly = New Quavono.HoverButton()
        Me.CmdWaypoint = New Quavono.HoverButton()
        Me.FraList = New System.Windows.Forms.Panel()
        Me.TxtInput = New System.Windows.Forms.TextBox()
        Me.DblList = New C1.Win.C1List.C1List()
        Me.FraCmdList = New System.Windows.Forms.Panel()
        Me.CmdListMarq = New Quavono.HoverButton()
        Me.CmdListBack = New Quavono.HoverButton()
        Me.TxiAlt = New System.Windows.Forms.TextBox()
        Me.FraTree = New System.Windows.Forms.Panel()
        Me.Treev = New LidorSystems.IntegralUI.Lists.TreeView()
        Me.FraCmdTree = New System.Windows.Forms.Panel()
        Me.CmdTreeDown = New Quavono.HoverButton()
        Me.CmdTreeMarq = New Quavono.HoverButton()
        Me.CmdTreeDownExp = New Quavono.HoverButton()
        Me.CmdTreeUp = New Quavono.HoverButton()
        Me.CmdTreeBack = New Quavono.HoverButton()
        Me.TxiSIGObjID = New System.Windows.Forms.TextBox()
        Me.LblSIGObjID = New System.Windows.Forms.Label()
        Me.TxiRefSIG = New System.Windows.Forms.TextBox()
        Me.LblRefSIG = New System.Windows.Forms.Label()
        Me.TxiRefExt = New System.Windows.Forms.TextBox()
        Me.LblRefExt = New System.Windows.Forms.Label()
        Me.CbcConserv = New System.Windows.Forms.ComboBox()
        Me.CbcMethloc = New System.Windows.Forms.ComboBox()
        Me.LblConserv = New System.Windows.Forms.Label()
        Me.LblMethloc = New System.Windows.Forms.Label()
        Me.TxiCar = New System.Windows.Forms.TextBox()
        Me.TxiLat = New System.Windows.Forms.TextBox()
        Me.TxiLon = New System.Windows.Forms.TextBox()
        Me.LblCoor = New System.Windows.Forms.Label()
        Me.TxtNomHabi = New System.Windows.Forms.TextBox()
        Me.TxtCodHabi = New System.Windows.Forms.TextBox()
        Me.LblHabi = New System.Windows.Forms.Label()
        Me.LblLong = New System.Windows.Forms.Label()
        Me.LblAire = New System.Windows.Forms.Label()
        Me.LblSuperficie = New System.Windows.Forms.Label()
        Me.TxtLong = New System.Windows.Forms.TextBox()
        Me.TxtAire = New System.Windows.Forms.TextBox()
        Me.TxtReg = New System.Windows.Forms.TextBox()
        Me.LblWaypoint = New System.Windows.Forms.Label()
        Me.TxtDep = New System.Windows.Forms.TextBox()
        Me.CbcCommune = New System.Windows.Forms.ComboBox()
        Me.CbcOBVEVIOCode = New System.Windows.Forms.ComboBox()
        Me.TxtParent = New System.Windows.Forms.TextBox()
        Me.TxiNom = New System.Windows.Forms.TextBox()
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
        Me.LblParent = New System.Windows.Forms.Label()
        Me.LblOBVEVIOCode = New System.Windows.Forms.Label()
        Me.CbcCateg = New System.Windows.Forms.ComboBox()
        Me.CboCategParent = New System.Windows.Forms.ComboBox()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.CboHabi = New System.Windows.Forms.ComboBox()
        Me.TxiDatum = New System.Windows.Forms.TextBox()
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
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
        Me.CmdTree = New Quavono.HoverButton()
        Me.CmdMarq = New Quavono.HoverButton()
        Me.CmdList = New Quavono.HoverButton()
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.CmdGoom = New Quavono.HoverButton()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.TxtColor = New System.Windows.Forms.PictureBox()
        Me.TxtThickness = New System.Windows.Forms.TextBox()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.FraLine = New Quavono.PanelPlus()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LblID2 = New System.Windows.Forms.Label()
        Me.PicParcours = New System.Windows.Forms.PictureBox()
        Me.PicContour = New System.Windows.Forms.PictureBox()
        Me.PicGeneral = New System.Windows.Forms.PictureBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.FraLoad = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.ImlAll = New System.Windows.Forms.ImageList(Me.components)
        Me.BgwInit = New System.ComponentModel.BackgroundWorker()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.PicTyp = New System.Windows.Forms.PictureBox()
        Me.LblBaseId = New System.Windows.Forms.Label()
        Me.DiaColor = New System.Windows.Forms.ColorDialog()
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        CType(Me.DbuParent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fra0.SuspendLayout()
        Me.FraConvert.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DboWaypoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuHabi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraEdit.SuspendLayout()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        Me.FraTree.SuspendLayout()
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdTree.SuspendLayout()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TxtColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        Me.FraLine.SuspendLayout()
        CType(Me.PicParcours, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicContour, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraView.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicCount.SuspendLayout()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTyp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TxiZonage
        '
        Me.TxiZonage.AcceptsReturn = True
        Me.TxiZonage.BackColor = System.Drawing.Color.White
        Me.TxiZonage.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiZonage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiZonage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiZonage.Location = New System.Drawing.Point(116, 200)
        Me.TxiZonage.MaxLength = 0
        Me.TxiZonage.Multiline = True
        Me.TxiZonage.Name = "TxiZonage"
        Me.TxiZonage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiZonage.Size = New System.Drawing.Size(198, 20)
        Me.TxiZonage.TabIndex = 323
        Me.TxiZonage.Tag = "NOMBRE"
        '
        'LblZonage
        '
        Me.LblZonage.BackColor = System.Drawing.Color.Transparent
        Me.LblZonage.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblZonage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblZonage.Location = New System.Drawing.Point(8, 202)
        Me.LblZonage.Name = "LblZonage"
        Me.LblZonage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblZonage.Size = New System.Drawing.Size(106, 17)
        Me.LblZonage.TabIndex = 324
        Me.LblZonage.Text = "Zonage..."
        '
        'TxiSuperficie
        '
        Me.TxiSuperficie.AcceptsReturn = True
        Me.TxiSuperficie.BackColor = System.Drawing.Color.White
        Me.TxiSuperficie.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiSuperficie.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiSuperficie.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiSuperficie.Location = New System.Drawing.Point(116, 104)
        Me.TxiSuperficie.MaxLength = 0
        Me.TxiSuperficie.Multiline = True
        Me.TxiSuperficie.Name = "TxiSuperficie"
        Me.TxiSuperficie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiSuperficie.Size = New System.Drawing.Size(111, 20)
        Me.TxiSuperficie.TabIndex = 321
        '
        'LblCommune
        '
        Me.LblCommune.BackColor = System.Drawing.Color.Transparent
        Me.LblCommune.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCommune.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCommune.Location = New System.Drawing.Point(8, 82)
        Me.LblCommune.Name = "LblCommune"
        Me.LblCommune.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCommune.Size = New System.Drawing.Size(102, 17)
        Me.LblCommune.TabIndex = 322
        Me.LblCommune.Text = "Commun..."
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.SystemColors.Window
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(116, 248)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(520, 44)
        Me.TxiComment.TabIndex = 316
        Me.TxiComment.Tag = "SRCE"
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(8, 250)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(89, 17)
        Me.LblComment.TabIndex = 317
        Me.LblComment.Text = "Commentaire..."
        '
        'DbuParent
        '
        Me.DbuParent.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuParent.AutoCompletion = True
        Me.DbuParent.Caption = ""
        Me.DbuParent.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuParent.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuParent.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenRight
        Me.DbuParent.DropDownWidth = 540
        Me.DbuParent.EditorBackColor = System.Drawing.Color.White
        Me.DbuParent.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuParent.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuParent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuParent.Images.Add(CType(resources.GetObject("DbuParent.Images"), System.Drawing.Image))
        Me.DbuParent.ItemHeight = 16
        Me.DbuParent.Location = New System.Drawing.Point(246, 32)
        Me.DbuParent.MatchEntryTimeout = CType(2000, Long)
        Me.DbuParent.MaxDropDownItems = CType(30, Short)
        Me.DbuParent.MaxLength = 32767
        Me.DbuParent.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuParent.Name = "DbuParent"
        Me.DbuParent.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DbuParent.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuParent.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DbuParent.Size = New System.Drawing.Size(390, 27)
        Me.DbuParent.TabIndex = 311
        Me.DbuParent.PropBag = resources.GetString("DbuParent.PropBag")
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.Fra0.Controls.Add(Me.TxiWaypoint)
        Me.Fra0.Controls.Add(Me.FraConvert)
        Me.Fra0.Controls.Add(Me.DboWaypoint)
        Me.Fra0.Controls.Add(Me.CmdFromHabi)
        Me.Fra0.Controls.Add(Me.TxtHabiCateg)
        Me.Fra0.Controls.Add(Me.DbuHabi)
        Me.Fra0.Controls.Add(Me.FraEdit)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.TxiAlt)
        Me.Fra0.Controls.Add(Me.FraTree)
        Me.Fra0.Controls.Add(Me.TxiSIGObjID)
        Me.Fra0.Controls.Add(Me.LblSIGObjID)
        Me.Fra0.Controls.Add(Me.TxiRefSIG)
        Me.Fra0.Controls.Add(Me.LblRefSIG)
        Me.Fra0.Controls.Add(Me.TxiRefExt)
        Me.Fra0.Controls.Add(Me.LblRefExt)
        Me.Fra0.Controls.Add(Me.CbcConserv)
        Me.Fra0.Controls.Add(Me.CbcMethloc)
        Me.Fra0.Controls.Add(Me.LblConserv)
        Me.Fra0.Controls.Add(Me.LblMethloc)
        Me.Fra0.Controls.Add(Me.TxiCar)
        Me.Fra0.Controls.Add(Me.TxiLat)
        Me.Fra0.Controls.Add(Me.TxiLon)
        Me.Fra0.Controls.Add(Me.LblCoor)
        Me.Fra0.Controls.Add(Me.TxtNomHabi)
        Me.Fra0.Controls.Add(Me.TxtCodHabi)
        Me.Fra0.Controls.Add(Me.LblHabi)
        Me.Fra0.Controls.Add(Me.LblLong)
        Me.Fra0.Controls.Add(Me.LblAire)
        Me.Fra0.Controls.Add(Me.LblSuperficie)
        Me.Fra0.Controls.Add(Me.TxtLong)
        Me.Fra0.Controls.Add(Me.TxtAire)
        Me.Fra0.Controls.Add(Me.TxtReg)
        Me.Fra0.Controls.Add(Me.LblWaypoint)
        Me.Fra0.Controls.Add(Me.TxtDep)
        Me.Fra0.Controls.Add(Me.CbcCommune)
        Me.Fra0.Controls.Add(Me.CbcOBVEVIOCode)
        Me.Fra0.Controls.Add(Me.TxtParent)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.TxiZonage)
        Me.Fra0.Controls.Add(Me.LblZonage)
        Me.Fra0.Controls.Add(Me.TxiSuperficie)
        Me.Fra0.Controls.Add(Me.LblCommune)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.DbuParent)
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
        Me.Fra0.Controls.Add(Me.LblParent)
        Me.Fra0.Controls.Add(Me.LblOBVEVIOCode)
        Me.Fra0.Controls.Add(Me.CbcCateg)
        Me.Fra0.Controls.Add(Me.CboCategParent)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.CboHabi)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 343
        '
        'TxiWaypoint
        '
        Me.TxiWaypoint.AcceptsReturn = True
        Me.TxiWaypoint.BackColor = System.Drawing.Color.White
        Me.TxiWaypoint.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiWaypoint.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiWaypoint.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiWaypoint.Location = New System.Drawing.Point(492, 56)
        Me.TxiWaypoint.MaxLength = 0
        Me.TxiWaypoint.Multiline = True
        Me.TxiWaypoint.Name = "TxiWaypoint"
        Me.TxiWaypoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiWaypoint.Size = New System.Drawing.Size(144, 20)
        Me.TxiWaypoint.TabIndex = 407
        Me.TxiWaypoint.Tag = "WAYPOINT"
        '
        'FraConvert
        '
        Me.FraConvert.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraConvert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraConvert.Controls.Add(Me.CboCar)
        Me.FraConvert.Controls.Add(Me.CmdCancelConvert)
        Me.FraConvert.Controls.Add(Me.CmdOKConvert)
        Me.FraConvert.Controls.Add(Me.Panel3)
        Me.FraConvert.Controls.Add(Me.Panel2)
        Me.FraConvert.Controls.Add(Me.Label11)
        Me.FraConvert.Controls.Add(Me.Label12)
        Me.FraConvert.Controls.Add(Me.Label13)
        Me.FraConvert.Location = New System.Drawing.Point(341, 32)
        Me.FraConvert.Name = "FraConvert"
        Me.FraConvert.Size = New System.Drawing.Size(376, 214)
        Me.FraConvert.TabIndex = 406
        Me.FraConvert.Visible = False
        '
        'CboCar
        '
        Me.CboCar.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboCar.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboCar.FormattingEnabled = True
        Me.CboCar.Location = New System.Drawing.Point(38, 150)
        Me.CboCar.Name = "CboCar"
        Me.CboCar.Size = New System.Drawing.Size(302, 28)
        Me.CboCar.TabIndex = 11
        '
        'CmdCancelConvert
        '
        Me.CmdCancelConvert.FlatAppearance.BorderSize = 2
        Me.CmdCancelConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelConvert.Location = New System.Drawing.Point(246, 177)
        Me.CmdCancelConvert.Name = "CmdCancelConvert"
        Me.CmdCancelConvert.Size = New System.Drawing.Size(116, 26)
        Me.CmdCancelConvert.TabIndex = 9
        Me.CmdCancelConvert.Text = "Annuler"
        Me.CmdCancelConvert.UseVisualStyleBackColor = True
        '
        'CmdOKConvert
        '
        Me.CmdOKConvert.FlatAppearance.BorderSize = 2
        Me.CmdOKConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOKConvert.Location = New System.Drawing.Point(13, 177)
        Me.CmdOKConvert.Name = "CmdOKConvert"
        Me.CmdOKConvert.Size = New System.Drawing.Size(127, 26)
        Me.CmdOKConvert.TabIndex = 8
        Me.CmdOKConvert.Text = "Convertir"
        Me.CmdOKConvert.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadToLLClip)
        Me.Panel3.Controls.Add(Me.RadToCarClip)
        Me.Panel3.Controls.Add(Me.RadToCarFld)
        Me.Panel3.Controls.Add(Me.RadToLLFld)
        Me.Panel3.Location = New System.Drawing.Point(192, 56)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(174, 88)
        Me.Panel3.TabIndex = 7
        '
        'RadToLLClip
        '
        Me.RadToLLClip.AutoSize = True
        Me.RadToLLClip.Location = New System.Drawing.Point(4, 43)
        Me.RadToLLClip.Name = "RadToLLClip"
        Me.RadToLLClip.Size = New System.Drawing.Size(241, 24)
        Me.RadToLLClip.TabIndex = 9
        Me.RadToLLClip.TabStop = True
        Me.RadToLLClip.Text = "Presse-papier Latlon WGS84"
        Me.RadToLLClip.UseVisualStyleBackColor = True
        '
        'RadToCarClip
        '
        Me.RadToCarClip.AutoSize = True
        Me.RadToCarClip.Location = New System.Drawing.Point(4, 63)
        Me.RadToCarClip.Name = "RadToCarClip"
        Me.RadToCarClip.Size = New System.Drawing.Size(206, 24)
        Me.RadToCarClip.TabIndex = 8
        Me.RadToCarClip.TabStop = True
        Me.RadToCarClip.Text = "Presse-papier carroyage"
        Me.RadToCarClip.UseVisualStyleBackColor = True
        '
        'RadToCarFld
        '
        Me.RadToCarFld.AutoSize = True
        Me.RadToCarFld.Location = New System.Drawing.Point(4, 23)
        Me.RadToCarFld.Name = "RadToCarFld"
        Me.RadToCarFld.Size = New System.Drawing.Size(163, 24)
        Me.RadToCarFld.TabIndex = 7
        Me.RadToCarFld.TabStop = True
        Me.RadToCarFld.Text = "Champ carroyage "
        Me.RadToCarFld.UseVisualStyleBackColor = True
        '
        'RadToLLFld
        '
        Me.RadToLLFld.AutoSize = True
        Me.RadToLLFld.Location = New System.Drawing.Point(4, 3)
        Me.RadToLLFld.Name = "RadToLLFld"
        Me.RadToLLFld.Size = New System.Drawing.Size(202, 24)
        Me.RadToLLFld.TabIndex = 6
        Me.RadToLLFld.TabStop = True
        Me.RadToLLFld.Text = "Champs Latlon WGS84"
        Me.RadToLLFld.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadFromLLClip)
        Me.Panel2.Controls.Add(Me.RadFromCarClip)
        Me.Panel2.Controls.Add(Me.RadFromCarFld)
        Me.Panel2.Controls.Add(Me.RadFromLLFld)
        Me.Panel2.Location = New System.Drawing.Point(7, 58)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(176, 86)
        Me.Panel2.TabIndex = 6
        '
        'RadFromLLClip
        '
        Me.RadFromLLClip.AutoSize = True
        Me.RadFromLLClip.Location = New System.Drawing.Point(4, 43)
        Me.RadFromLLClip.Name = "RadFromLLClip"
        Me.RadFromLLClip.Size = New System.Drawing.Size(241, 24)
        Me.RadFromLLClip.TabIndex = 9
        Me.RadFromLLClip.TabStop = True
        Me.RadFromLLClip.Text = "Presse-papier Latlon WGS84"
        Me.RadFromLLClip.UseVisualStyleBackColor = True
        '
        'RadFromCarClip
        '
        Me.RadFromCarClip.AutoSize = True
        Me.RadFromCarClip.Location = New System.Drawing.Point(4, 63)
        Me.RadFromCarClip.Name = "RadFromCarClip"
        Me.RadFromCarClip.Size = New System.Drawing.Size(206, 24)
        Me.RadFromCarClip.TabIndex = 8
        Me.RadFromCarClip.TabStop = True
        Me.RadFromCarClip.Text = "Presse-papier carroyage"
        Me.RadFromCarClip.UseVisualStyleBackColor = True
        '
        'RadFromCarFld
        '
        Me.RadFromCarFld.AutoSize = True
        Me.RadFromCarFld.Location = New System.Drawing.Point(4, 23)
        Me.RadFromCarFld.Name = "RadFromCarFld"
        Me.RadFromCarFld.Size = New System.Drawing.Size(159, 24)
        Me.RadFromCarFld.TabIndex = 7
        Me.RadFromCarFld.TabStop = True
        Me.RadFromCarFld.Text = "Champ carroyage"
        Me.RadFromCarFld.UseVisualStyleBackColor = True
        '
        'RadFromLLFld
        '
        Me.RadFromLLFld.AutoSize = True
        Me.RadFromLLFld.Location = New System.Drawing.Point(4, 3)
        Me.RadFromLLFld.Name = "RadFromLLFld"
        Me.RadFromLLFld.Size = New System.Drawing.Size(202, 24)
        Me.RadFromLLFld.TabIndex = 6
        Me.RadFromLLFld.TabStop = True
        Me.RadFromLLFld.Text = "Champs Latlon WGS84"
        Me.RadFromLLFld.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(193, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 20)
        Me.Label11.TabIndex = 4
        Me.Label11.Text = "Vers :"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(7, 39)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 20)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "De :"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(46, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(402, 25)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Conversion coordonnées géographiques"
        '
        'DboWaypoint
        '
        Me.DboWaypoint.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboWaypoint.AutoCompletion = True
        Me.DboWaypoint.Caption = ""
        Me.DboWaypoint.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboWaypoint.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboWaypoint.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenRight
        Me.DboWaypoint.DropDownWidth = 500
        Me.DboWaypoint.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DboWaypoint.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboWaypoint.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DboWaypoint.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboWaypoint.Images.Add(CType(resources.GetObject("DboWaypoint.Images"), System.Drawing.Image))
        Me.DboWaypoint.ItemHeight = 16
        Me.DboWaypoint.Location = New System.Drawing.Point(492, 56)
        Me.DboWaypoint.MatchEntryTimeout = CType(2000, Long)
        Me.DboWaypoint.MaxDropDownItems = CType(12, Short)
        Me.DboWaypoint.MaxLength = 32767
        Me.DboWaypoint.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DboWaypoint.Name = "DboWaypoint"
        Me.DboWaypoint.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DboWaypoint.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DboWaypoint.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DboWaypoint.Size = New System.Drawing.Size(144, 27)
        Me.DboWaypoint.TabIndex = 406
        Me.DboWaypoint.Visible = False
        Me.DboWaypoint.PropBag = resources.GetString("DboWaypoint.PropBag")
        '
        'CmdFromHabi
        '
        Me.CmdFromHabi.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdFromHabi.GroupKey = Nothing
        Me.CmdFromHabi.HoverColor = System.Drawing.Color.Empty
        Me.CmdFromHabi.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdFromHabi.HoverImage = CType(resources.GetObject("CmdFromHabi.HoverImage"), System.Drawing.Image)
        Me.CmdFromHabi.Image = CType(resources.GetObject("CmdFromHabi.Image"), System.Drawing.Image)
        Me.CmdFromHabi.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdFromHabi.Location = New System.Drawing.Point(372, 128)
        Me.CmdFromHabi.Name = "CmdFromHabi"
        Me.CmdFromHabi.Selected = False
        Me.CmdFromHabi.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdFromHabi.Size = New System.Drawing.Size(22, 22)
        Me.CmdFromHabi.TabIndex = 403
        Me.CmdFromHabi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdFromHabi, "Importer l'habitat ou le syntaxon affiché dans son module")
        '
        'TxtHabiCateg
        '
        Me.TxtHabiCateg.AcceptsReturn = True
        Me.TxtHabiCateg.BackColor = System.Drawing.Color.White
        Me.TxtHabiCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtHabiCateg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtHabiCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtHabiCateg.Location = New System.Drawing.Point(114, 128)
        Me.TxtHabiCateg.MaxLength = 0
        Me.TxtHabiCateg.Multiline = True
        Me.TxtHabiCateg.Name = "TxtHabiCateg"
        Me.TxtHabiCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtHabiCateg.Size = New System.Drawing.Size(154, 20)
        Me.TxtHabiCateg.TabIndex = 402
        '
        'DbuHabi
        '
        Me.DbuHabi.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuHabi.AutoCompletion = True
        Me.DbuHabi.Caption = ""
        Me.DbuHabi.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuHabi.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuHabi.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenRight
        Me.DbuHabi.DropDownWidth = 700
        Me.DbuHabi.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DbuHabi.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuHabi.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuHabi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuHabi.Images.Add(CType(resources.GetObject("DbuHabi.Images"), System.Drawing.Image))
        Me.DbuHabi.ItemHeight = 16
        Me.DbuHabi.Location = New System.Drawing.Point(396, 128)
        Me.DbuHabi.MatchEntryTimeout = CType(2000, Long)
        Me.DbuHabi.MaxDropDownItems = CType(16, Short)
        Me.DbuHabi.MaxLength = 32767
        Me.DbuHabi.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuHabi.Name = "DbuHabi"
        Me.DbuHabi.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DbuHabi.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuHabi.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DbuHabi.Size = New System.Drawing.Size(242, 27)
        Me.DbuHabi.TabIndex = 401
        Me.DbuHabi.Visible = False
        Me.DbuHabi.PropBag = resources.GetString("DbuHabi.PropBag")
        '
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraEdit.Controls.Add(Me.CmdSIG)
        Me.FraEdit.Controls.Add(Me.CmdImportCoor)
        Me.FraEdit.Controls.Add(Me.CmdImportCoor2)
        Me.FraEdit.Controls.Add(Me.CmdConvert)
        Me.FraEdit.Controls.Add(Me.CmdImportPoly)
        Me.FraEdit.Controls.Add(Me.CmdWaypoint)
        Me.FraEdit.Location = New System.Drawing.Point(138, 160)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(248, 36)
        Me.FraEdit.TabIndex = 398
        '
        'CmdSIG
        '
        Me.CmdSIG.Border = False
        Me.CmdSIG.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdSIG.DisabledImage = CType(resources.GetObject("CmdSIG.DisabledImage"), System.Drawing.Image)
        Me.CmdSIG.GroupKey = Nothing
        Me.CmdSIG.HoverColor = System.Drawing.Color.Empty
        Me.CmdSIG.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdSIG.HoverImage = CType(resources.GetObject("CmdSIG.HoverImage"), System.Drawing.Image)
        Me.CmdSIG.Image = CType(resources.GetObject("CmdSIG.Image"), System.Drawing.Image)
        Me.CmdSIG.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdSIG.Location = New System.Drawing.Point(74, 2)
        Me.CmdSIG.Name = "CmdSIG"
        Me.CmdSIG.Selected = False
        Me.CmdSIG.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdSIG.Size = New System.Drawing.Size(32, 32)
        Me.CmdSIG.TabIndex = 20
        Me.CmdSIG.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdSIG, resources.GetString("CmdSIG.ToolTip"))
        '
        'CmdImportCoor
        '
        Me.CmdImportCoor.Border = False
        Me.CmdImportCoor.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdImportCoor.DisabledImage = CType(resources.GetObject("CmdImportCoor.DisabledImage"), System.Drawing.Image)
        Me.CmdImportCoor.GroupKey = Nothing
        Me.CmdImportCoor.HoverColor = System.Drawing.Color.Empty
        Me.CmdImportCoor.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdImportCoor.HoverImage = CType(resources.GetObject("CmdImportCoor.HoverImage"), System.Drawing.Image)
        Me.CmdImportCoor.Image = CType(resources.GetObject("CmdImportCoor.Image"), System.Drawing.Image)
        Me.CmdImportCoor.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdImportCoor.Location = New System.Drawing.Point(2, 2)
        Me.CmdImportCoor.Name = "CmdImportCoor"
        Me.CmdImportCoor.Selected = False
        Me.CmdImportCoor.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdImportCoor.Size = New System.Drawing.Size(32, 32)
        Me.CmdImportCoor.TabIndex = 19
        Me.CmdImportCoor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdImportCoor, resources.GetString("CmdImportCoor.ToolTip"))
        '
        'CmdImportCoor2
        '
        Me.CmdImportCoor2.Border = False
        Me.CmdImportCoor2.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdImportCoor2.DisabledImage = CType(resources.GetObject("CmdImportCoor2.DisabledImage"), System.Drawing.Image)
        Me.CmdImportCoor2.GroupKey = Nothing
        Me.CmdImportCoor2.HoverColor = System.Drawing.Color.Empty
        Me.CmdImportCoor2.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdImportCoor2.HoverImage = CType(resources.GetObject("CmdImportCoor2.HoverImage"), System.Drawing.Image)
        Me.CmdImportCoor2.Image = CType(resources.GetObject("CmdImportCoor2.Image"), System.Drawing.Image)
        Me.CmdImportCoor2.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdImportCoor2.Location = New System.Drawing.Point(160, 2)
        Me.CmdImportCoor2.Name = "CmdImportCoor2"
        Me.CmdImportCoor2.Selected = False
        Me.CmdImportCoor2.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdImportCoor2.Size = New System.Drawing.Size(32, 32)
        Me.CmdImportCoor2.TabIndex = 18
        Me.CmdImportCoor2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdImportCoor2, resources.GetString("CmdImportCoor2.ToolTip"))
        '
        'CmdConvert
        '
        Me.CmdConvert.Border = False
        Me.CmdConvert.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdConvert.DisabledImage = CType(resources.GetObject("CmdConvert.DisabledImage"), System.Drawing.Image)
        Me.CmdConvert.GroupKey = Nothing
        Me.CmdConvert.HoverColor = System.Drawing.Color.Empty
        Me.CmdConvert.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdConvert.HoverImage = CType(resources.GetObject("CmdConvert.HoverImage"), System.Drawing.Image)
        Me.CmdConvert.Image = CType(resources.GetObject("CmdConvert.Image"), System.Drawing.Image)
        Me.CmdConvert.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdConvert.Location = New System.Drawing.Point(110, 2)
        Me.CmdConvert.Name = "CmdConvert"
        Me.CmdConvert.Selected = False
        Me.CmdConvert.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdConvert.Size = New System.Drawing.Size(32, 32)
        Me.CmdConvert.TabIndex = 15
        Me.CmdConvert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdConvert, resources.GetString("CmdConvert.ToolTip"))
        '
        'CmdImportPoly
        '
        Me.CmdImportPoly.Border = False
        Me.CmdImportPoly.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdImportPoly.DisabledImage = CType(resources.GetObject("CmdImportPoly.DisabledImage"), System.Drawing.Image)
        Me.CmdImportPoly.GroupKey = Nothing
        Me.CmdImportPoly.HoverColor = System.Drawing.Color.Empty
        Me.CmdImportPoly.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdImportPoly.HoverImage = CType(resources.GetObject("CmdImportPoly.HoverImage"), System.Drawing.Image)
        Me.CmdImportPoly.Image = CType(resources.GetObject("CmdImportPoly.Image"), System.Drawing.Image)
        Me.CmdImportPoly.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdImportPoly.Location = New System.Drawing.Point(38, 2)
        Me.CmdImportPoly.Name = "CmdImportPoly"
        Me.CmdImportPoly.Selected = False
        Me.CmdImportPoly.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdImportPoly.Size = New System.Drawing.Size(32, 32)
        Me.CmdImportPoly.TabIndex = 14
        Me.CmdImportPoly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdImportPoly, resources.GetString("CmdImportPoly.ToolTip"))
        '
        'CmdWaypoint
        '
        Me.CmdWaypoint.Border = False
        Me.CmdWaypoint.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdWaypoint.DisabledImage = CType(resources.GetObject("CmdWaypoint.DisabledImage"), System.Drawing.Image)
        Me.CmdWaypoint.GroupKey = Nothing
        Me.CmdWaypoint.HoverColor = System.Drawing.Color.Empty
        Me.CmdWaypoint.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdWaypoint.HoverImage = CType(resources.GetObject("CmdWaypoint.HoverImage"), System.Drawing.Image)
        Me.CmdWaypoint.Image = CType(resources.GetObject("CmdWaypoint.Image"), System.Drawing.Image)
        Me.CmdWaypoint.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdWaypoint.Location = New System.Drawing.Point(214, 2)
        Me.CmdWaypoint.Name = "CmdWaypoint"
        Me.CmdWaypoint.Selected = False
        Me.CmdWaypoint.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdWaypoint.Size = New System.Drawing.Size(32, 32)
        Me.CmdWaypoint.TabIndex = 6
        Me.CmdWaypoint.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdWaypoint, resources.GetString("CmdWaypoint.ToolTip"))
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(260, 254)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(168, 70)
        Me.FraList.TabIndex = 391
        Me.FraList.Visible = False
        '
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 26)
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
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(210, Byte), Integer))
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
        'TxiAlt
        '
        Me.TxiAlt.AcceptsReturn = True
        Me.TxiAlt.BackColor = System.Drawing.Color.White
        Me.TxiAlt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAlt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiAlt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiAlt.Location = New System.Drawing.Point(592, 152)
        Me.TxiAlt.MaxLength = 0
        Me.TxiAlt.Multiline = True
        Me.TxiAlt.Name = "TxiAlt"
        Me.TxiAlt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiAlt.Size = New System.Drawing.Size(44, 20)
        Me.TxiAlt.TabIndex = 362
        Me.TxiAlt.Tag = "COOR"
        Me.TxiAlt.Text = "6000"
        '
        'FraTree
        '
        Me.FraTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraTree.Controls.Add(Me.Treev)
        Me.FraTree.Controls.Add(Me.FraCmdTree)
        Me.FraTree.Location = New System.Drawing.Point(39, 67)
        Me.FraTree.Name = "FraTree"
        Me.FraTree.Size = New System.Drawing.Size(392, 66)
        Me.FraTree.TabIndex = 387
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
        stl2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        stl2.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Treev.FocusedNodeStyle = stl2
        stl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        stl1.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(229, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(242, Byte), Integer))
        stl1.FillStyle = LidorSystems.IntegralUI.Style.FillStyle.SolidColor
        Me.Treev.HoverNodeStyle = stl1
        Me.Treev.Indent = 19
        Me.Treev.Location = New System.Drawing.Point(8, 10)
        Me.Treev.Name = "Treev"
        Me.Treev.NodeSpacing = 0
        stl.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        stl.BackFadeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(223, Byte), Integer))
        stl.FillStyle = LidorSystems.IntegralUI.Style.FillStyle.SolidColor
        Me.Treev.SelectedNodeStyle = stl
        Me.Treev.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.Treev.ShowRootLines = True
        Me.Treev.Size = New System.Drawing.Size(102, 48)
        Me.Treev.TabIndex = 0
        Me.Treev.VisualStyle = LidorSystems.IntegralUI.Style.VisualStyle.System
        '
        'FraCmdTree
        '
        Me.FraCmdTree.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(210, Byte), Integer))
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
        'TxiSIGObjID
        '
        Me.TxiSIGObjID.AcceptsReturn = True
        Me.TxiSIGObjID.BackColor = System.Drawing.Color.White
        Me.TxiSIGObjID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiSIGObjID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiSIGObjID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiSIGObjID.Location = New System.Drawing.Point(438, 224)
        Me.TxiSIGObjID.MaxLength = 0
        Me.TxiSIGObjID.Multiline = True
        Me.TxiSIGObjID.Name = "TxiSIGObjID"
        Me.TxiSIGObjID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiSIGObjID.Size = New System.Drawing.Size(198, 20)
        Me.TxiSIGObjID.TabIndex = 358
        Me.TxiSIGObjID.Tag = "NOMBRE"
        '
        'LblSIGObjID
        '
        Me.LblSIGObjID.BackColor = System.Drawing.Color.Transparent
        Me.LblSIGObjID.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSIGObjID.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSIGObjID.Location = New System.Drawing.Point(330, 225)
        Me.LblSIGObjID.Name = "LblSIGObjID"
        Me.LblSIGObjID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSIGObjID.Size = New System.Drawing.Size(106, 17)
        Me.LblSIGObjID.TabIndex = 359
        Me.LblSIGObjID.Text = "ID Objet SIG..."
        '
        'TxiRefSIG
        '
        Me.TxiRefSIG.AcceptsReturn = True
        Me.TxiRefSIG.BackColor = System.Drawing.Color.White
        Me.TxiRefSIG.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiRefSIG.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiRefSIG.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiRefSIG.Location = New System.Drawing.Point(116, 224)
        Me.TxiRefSIG.MaxLength = 0
        Me.TxiRefSIG.Multiline = True
        Me.TxiRefSIG.Name = "TxiRefSIG"
        Me.TxiRefSIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiRefSIG.Size = New System.Drawing.Size(198, 20)
        Me.TxiRefSIG.TabIndex = 356
        Me.TxiRefSIG.Tag = "NOMBRE"
        '
        'LblRefSIG
        '
        Me.LblRefSIG.BackColor = System.Drawing.Color.Transparent
        Me.LblRefSIG.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRefSIG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRefSIG.Location = New System.Drawing.Point(8, 226)
        Me.LblRefSIG.Name = "LblRefSIG"
        Me.LblRefSIG.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRefSIG.Size = New System.Drawing.Size(106, 17)
        Me.LblRefSIG.TabIndex = 357
        Me.LblRefSIG.Text = "Référence SIG..."
        '
        'TxiRefExt
        '
        Me.TxiRefExt.AcceptsReturn = True
        Me.TxiRefExt.BackColor = System.Drawing.Color.White
        Me.TxiRefExt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiRefExt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiRefExt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiRefExt.Location = New System.Drawing.Point(438, 200)
        Me.TxiRefExt.MaxLength = 0
        Me.TxiRefExt.Multiline = True
        Me.TxiRefExt.Name = "TxiRefExt"
        Me.TxiRefExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiRefExt.Size = New System.Drawing.Size(198, 20)
        Me.TxiRefExt.TabIndex = 354
        Me.TxiRefExt.Tag = "NOMBRE"
        '
        'LblRefExt
        '
        Me.LblRefExt.BackColor = System.Drawing.Color.Transparent
        Me.LblRefExt.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblRefExt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblRefExt.Location = New System.Drawing.Point(330, 201)
        Me.LblRefExt.Name = "LblRefExt"
        Me.LblRefExt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblRefExt.Size = New System.Drawing.Size(106, 17)
        Me.LblRefExt.TabIndex = 355
        Me.LblRefExt.Text = "Référence ext..."
        '
        'CbcConserv
        '
        Me.CbcConserv.BackColor = System.Drawing.Color.White
        Me.CbcConserv.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcConserv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcConserv.Location = New System.Drawing.Point(438, 176)
        Me.CbcConserv.Name = "CbcConserv"
        Me.CbcConserv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcConserv.Size = New System.Drawing.Size(198, 28)
        Me.CbcConserv.TabIndex = 352
        '
        'CbcMethloc
        '
        Me.CbcMethloc.BackColor = System.Drawing.Color.White
        Me.CbcMethloc.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcMethloc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcMethloc.Location = New System.Drawing.Point(116, 176)
        Me.CbcMethloc.Name = "CbcMethloc"
        Me.CbcMethloc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcMethloc.Size = New System.Drawing.Size(198, 28)
        Me.CbcMethloc.TabIndex = 350
        '
        'LblConserv
        '
        Me.LblConserv.BackColor = System.Drawing.Color.Transparent
        Me.LblConserv.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblConserv.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblConserv.Location = New System.Drawing.Point(330, 176)
        Me.LblConserv.Name = "LblConserv"
        Me.LblConserv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblConserv.Size = New System.Drawing.Size(108, 17)
        Me.LblConserv.TabIndex = 353
        Me.LblConserv.Text = "Etat de conserv..."
        '
        'LblMethloc
        '
        Me.LblMethloc.BackColor = System.Drawing.Color.Transparent
        Me.LblMethloc.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblMethloc.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblMethloc.Location = New System.Drawing.Point(8, 178)
        Me.LblMethloc.Name = "LblMethloc"
        Me.LblMethloc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblMethloc.Size = New System.Drawing.Size(108, 17)
        Me.LblMethloc.TabIndex = 351
        Me.LblMethloc.Text = "Méthode loc..."
        '
        'TxiCar
        '
        Me.TxiCar.AcceptsReturn = True
        Me.TxiCar.BackColor = System.Drawing.Color.White
        Me.TxiCar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCar.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCar.Location = New System.Drawing.Point(366, 152)
        Me.TxiCar.MaxLength = 0
        Me.TxiCar.Multiline = True
        Me.TxiCar.Name = "TxiCar"
        Me.TxiCar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCar.Size = New System.Drawing.Size(220, 20)
        Me.TxiCar.TabIndex = 348
        Me.TxiCar.Tag = "COOR"
        '
        'TxiLat
        '
        Me.TxiLat.AcceptsReturn = True
        Me.TxiLat.BackColor = System.Drawing.Color.White
        Me.TxiLat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiLat.Location = New System.Drawing.Point(116, 152)
        Me.TxiLat.MaxLength = 0
        Me.TxiLat.Multiline = True
        Me.TxiLat.Name = "TxiLat"
        Me.TxiLat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLat.Size = New System.Drawing.Size(113, 20)
        Me.TxiLat.TabIndex = 345
        Me.TxiLat.Tag = "COOR"
        '
        'TxiLon
        '
        Me.TxiLon.AcceptsReturn = True
        Me.TxiLon.BackColor = System.Drawing.Color.White
        Me.TxiLon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLon.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiLon.Location = New System.Drawing.Point(236, 152)
        Me.TxiLon.MaxLength = 0
        Me.TxiLon.Multiline = True
        Me.TxiLon.Name = "TxiLon"
        Me.TxiLon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLon.Size = New System.Drawing.Size(113, 20)
        Me.TxiLon.TabIndex = 346
        Me.TxiLon.Tag = "COOR"
        '
        'LblCoor
        '
        Me.LblCoor.BackColor = System.Drawing.Color.Transparent
        Me.LblCoor.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCoor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCoor.Location = New System.Drawing.Point(8, 154)
        Me.LblCoor.Name = "LblCoor"
        Me.LblCoor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCoor.Size = New System.Drawing.Size(114, 13)
        Me.LblCoor.TabIndex = 349
        Me.LblCoor.Text = "Lat. Lon. Carr..."
        '
        'TxtNomHabi
        '
        Me.TxtNomHabi.AcceptsReturn = True
        Me.TxtNomHabi.BackColor = System.Drawing.Color.White
        Me.TxtNomHabi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNomHabi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNomHabi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtNomHabi.Location = New System.Drawing.Point(394, 128)
        Me.TxtNomHabi.MaxLength = 0
        Me.TxtNomHabi.Multiline = True
        Me.TxtNomHabi.Name = "TxtNomHabi"
        Me.TxtNomHabi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNomHabi.Size = New System.Drawing.Size(242, 20)
        Me.TxtNomHabi.TabIndex = 341
        Me.TxtNomHabi.Tag = "HABI"
        '
        'TxtCodHabi
        '
        Me.TxtCodHabi.AcceptsReturn = True
        Me.TxtCodHabi.BackColor = System.Drawing.Color.White
        Me.TxtCodHabi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCodHabi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCodHabi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCodHabi.Location = New System.Drawing.Point(271, 130)
        Me.TxtCodHabi.MaxLength = 0
        Me.TxtCodHabi.Multiline = True
        Me.TxtCodHabi.Name = "TxtCodHabi"
        Me.TxtCodHabi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCodHabi.Size = New System.Drawing.Size(97, 18)
        Me.TxtCodHabi.TabIndex = 342
        Me.TxtCodHabi.Tag = "HABI"
        '
        'LblHabi
        '
        Me.LblHabi.BackColor = System.Drawing.Color.Transparent
        Me.LblHabi.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblHabi.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblHabi.Location = New System.Drawing.Point(8, 130)
        Me.LblHabi.Name = "LblHabi"
        Me.LblHabi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblHabi.Size = New System.Drawing.Size(106, 17)
        Me.LblHabi.TabIndex = 340
        Me.LblHabi.Text = "Habit..."
        '
        'LblLong
        '
        Me.LblLong.BackColor = System.Drawing.Color.Transparent
        Me.LblLong.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLong.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLong.Location = New System.Drawing.Point(428, 106)
        Me.LblLong.Name = "LblLong"
        Me.LblLong.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLong.Size = New System.Drawing.Size(94, 19)
        Me.LblLong.TabIndex = 339
        Me.LblLong.Text = "Périm. long. c..."
        '
        'LblAire
        '
        Me.LblAire.BackColor = System.Drawing.Color.Transparent
        Me.LblAire.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAire.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAire.Location = New System.Drawing.Point(249, 106)
        Me.LblAire.Name = "LblAire"
        Me.LblAire.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAire.Size = New System.Drawing.Size(55, 19)
        Me.LblAire.TabIndex = 338
        Me.LblAire.Text = "Aire calc..."
        '
        'LblSuperficie
        '
        Me.LblSuperficie.BackColor = System.Drawing.Color.Transparent
        Me.LblSuperficie.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSuperficie.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSuperficie.Location = New System.Drawing.Point(8, 106)
        Me.LblSuperficie.Name = "LblSuperficie"
        Me.LblSuperficie.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSuperficie.Size = New System.Drawing.Size(106, 21)
        Me.LblSuperficie.TabIndex = 337
        Me.LblSuperficie.Text = "Superficie réel..."
        '
        'TxtLong
        '
        Me.TxtLong.AcceptsReturn = True
        Me.TxtLong.BackColor = System.Drawing.Color.White
        Me.TxtLong.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLong.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLong.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtLong.Location = New System.Drawing.Point(525, 104)
        Me.TxtLong.MaxLength = 0
        Me.TxtLong.Multiline = True
        Me.TxtLong.Name = "TxtLong"
        Me.TxtLong.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLong.Size = New System.Drawing.Size(111, 20)
        Me.TxtLong.TabIndex = 336
        '
        'TxtAire
        '
        Me.TxtAire.AcceptsReturn = True
        Me.TxtAire.BackColor = System.Drawing.Color.White
        Me.TxtAire.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtAire.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtAire.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtAire.Location = New System.Drawing.Point(308, 104)
        Me.TxtAire.MaxLength = 0
        Me.TxtAire.Multiline = True
        Me.TxtAire.Name = "TxtAire"
        Me.TxtAire.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtAire.Size = New System.Drawing.Size(111, 20)
        Me.TxtAire.TabIndex = 335
        '
        'TxtReg
        '
        Me.TxtReg.AcceptsReturn = True
        Me.TxtReg.BackColor = System.Drawing.Color.White
        Me.TxtReg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtReg.Location = New System.Drawing.Point(542, 80)
        Me.TxtReg.MaxLength = 0
        Me.TxtReg.Multiline = True
        Me.TxtReg.Name = "TxtReg"
        Me.TxtReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReg.Size = New System.Drawing.Size(94, 20)
        Me.TxtReg.TabIndex = 334
        '
        'LblWaypoint
        '
        Me.LblWaypoint.BackColor = System.Drawing.Color.Transparent
        Me.LblWaypoint.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblWaypoint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblWaypoint.Location = New System.Drawing.Point(428, 58)
        Me.LblWaypoint.Name = "LblWaypoint"
        Me.LblWaypoint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblWaypoint.Size = New System.Drawing.Size(64, 17)
        Me.LblWaypoint.TabIndex = 332
        Me.LblWaypoint.Text = "Waypoi..."
        '
        'TxtDep
        '
        Me.TxtDep.AcceptsReturn = True
        Me.TxtDep.BackColor = System.Drawing.Color.White
        Me.TxtDep.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDep.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDep.Location = New System.Drawing.Point(426, 80)
        Me.TxtDep.MaxLength = 0
        Me.TxtDep.Multiline = True
        Me.TxtDep.Name = "TxtDep"
        Me.TxtDep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDep.Size = New System.Drawing.Size(112, 20)
        Me.TxtDep.TabIndex = 331
        '
        'CbcCommune
        '
        Me.CbcCommune.BackColor = System.Drawing.SystemColors.Window
        Me.CbcCommune.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcCommune.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcCommune.Location = New System.Drawing.Point(116, 80)
        Me.CbcCommune.Name = "CbcCommune"
        Me.CbcCommune.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcCommune.Size = New System.Drawing.Size(306, 28)
        Me.CbcCommune.TabIndex = 330
        Me.CbcCommune.Tag = "TAXO"
        '
        'CbcOBVEVIOCode
        '
        Me.CbcOBVEVIOCode.BackColor = System.Drawing.SystemColors.Window
        Me.CbcOBVEVIOCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcOBVEVIOCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcOBVEVIOCode.Location = New System.Drawing.Point(116, 56)
        Me.CbcOBVEVIOCode.Name = "CbcOBVEVIOCode"
        Me.CbcOBVEVIOCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcOBVEVIOCode.Size = New System.Drawing.Size(306, 28)
        Me.CbcOBVEVIOCode.TabIndex = 328
        Me.CbcOBVEVIOCode.Tag = "TAXO"
        '
        'TxtParent
        '
        Me.TxtParent.AcceptsReturn = True
        Me.TxtParent.BackColor = System.Drawing.Color.White
        Me.TxtParent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtParent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtParent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtParent.Location = New System.Drawing.Point(245, 32)
        Me.TxtParent.MaxLength = 0
        Me.TxtParent.Multiline = True
        Me.TxtParent.Name = "TxtParent"
        Me.TxtParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtParent.Size = New System.Drawing.Size(391, 20)
        Me.TxtParent.TabIndex = 327
        Me.TxtParent.Tag = "NOMBRE"
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(245, 8)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(391, 20)
        Me.TxiNom.TabIndex = 326
        Me.TxiNom.Tag = "NOMBRE"
        '
        'CbcDDivers
        '
        Me.CbcDDivers.AcceptsReturn = True
        Me.CbcDDivers.BackColor = System.Drawing.Color.Lime
        Me.CbcDDivers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDDivers.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.CbcDDivers.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcDDivers.Location = New System.Drawing.Point(0, 298)
        Me.CbcDDivers.MaxLength = 0
        Me.CbcDDivers.Name = "CbcDDivers"
        Me.CbcDDivers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcDDivers.Size = New System.Drawing.Size(5, 19)
        Me.CbcDDivers.TabIndex = 295
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(264, 320)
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
        Me.TxtLModDatH.Location = New System.Drawing.Point(387, 342)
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
        Me.TxtID.Location = New System.Drawing.Point(58, 320)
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
        Me.LblRepl.Location = New System.Drawing.Point(202, 322)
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
        Me.LblLMod.Location = New System.Drawing.Point(328, 343)
        Me.LblLMod.Name = "LblLMod"
        Me.LblLMod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLMod.Size = New System.Drawing.Size(50, 17)
        Me.LblLMod.TabIndex = 252
        Me.LblLMod.Text = "Modifié"
        '
        'LblCrea
        '
        Me.LblCrea.BackColor = System.Drawing.Color.Transparent
        Me.LblCrea.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCrea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCrea.Location = New System.Drawing.Point(8, 342)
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
        Me.LblID.Location = New System.Drawing.Point(8, 320)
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
        Me.TxtReplOrig.Location = New System.Drawing.Point(386, 320)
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
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 342)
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
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 342)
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
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 342)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 244
        '
        'LblParent
        '
        Me.LblParent.BackColor = System.Drawing.Color.Transparent
        Me.LblParent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblParent.Location = New System.Drawing.Point(8, 32)
        Me.LblParent.Name = "LblParent"
        Me.LblParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblParent.Size = New System.Drawing.Size(104, 17)
        Me.LblParent.TabIndex = 167
        Me.LblParent.Text = "Inclus dans..."
        '
        'LblOBVEVIOCode
        '
        Me.LblOBVEVIOCode.BackColor = System.Drawing.Color.Transparent
        Me.LblOBVEVIOCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOBVEVIOCode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOBVEVIOCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOBVEVIOCode.Location = New System.Drawing.Point(8, 56)
        Me.LblOBVEVIOCode.Name = "LblOBVEVIOCode"
        Me.LblOBVEVIOCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOBVEVIOCode.Size = New System.Drawing.Size(106, 17)
        Me.LblOBVEVIOCode.TabIndex = 166
        Me.LblOBVEVIOCode.Text = "Espace prot..."
        '
        'CbcCateg
        '
        Me.CbcCateg.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CbcCateg.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CbcCateg.BackColor = System.Drawing.SystemColors.Window
        Me.CbcCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.CbcCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CbcCateg.Location = New System.Drawing.Point(116, 8)
        Me.CbcCateg.Name = "CbcCateg"
        Me.CbcCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CbcCateg.Size = New System.Drawing.Size(126, 28)
        Me.CbcCateg.TabIndex = 163
        '
        'CboCategParent
        '
        Me.CboCategParent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboCategParent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboCategParent.BackColor = System.Drawing.SystemColors.Window
        Me.CboCategParent.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboCategParent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboCategParent.Location = New System.Drawing.Point(116, 32)
        Me.CboCategParent.Name = "CboCategParent"
        Me.CboCategParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboCategParent.Size = New System.Drawing.Size(126, 28)
        Me.CboCategParent.TabIndex = 158
        Me.CboCategParent.Tag = "TAXO"
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 8)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(106, 17)
        Me.LblNom.TabIndex = 160
        Me.LblNom.Text = "Site..."
        '
        'CboHabi
        '
        Me.CboHabi.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboHabi.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboHabi.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.CboHabi.FormattingEnabled = True
        Me.CboHabi.Location = New System.Drawing.Point(116, 128)
        Me.CboHabi.Name = "CboHabi"
        Me.CboHabi.Size = New System.Drawing.Size(148, 28)
        Me.CboHabi.TabIndex = 404
        '
        'TxiDatum
        '
        Me.TxiDatum.AcceptsReturn = True
        Me.TxiDatum.BackColor = System.Drawing.Color.White
        Me.TxiDatum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDatum.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDatum.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiDatum.Location = New System.Drawing.Point(347, 3)
        Me.TxiDatum.MaxLength = 0
        Me.TxiDatum.Multiline = True
        Me.TxiDatum.Name = "TxiDatum"
        Me.TxiDatum.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDatum.Size = New System.Drawing.Size(45, 13)
        Me.TxiDatum.TabIndex = 347
        Me.TxiDatum.Tag = "COOR"
        Me.TxiDatum.Visible = False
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
        Me.Label1.Size = New System.Drawing.Size(96, 33)
        Me.Label1.TabIndex = 346
        Me.Label1.Text = "SITES"
        '
        'TimFra0
        '
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraHide2.Location = New System.Drawing.Point(6, 515)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(729, 18)
        Me.FraHide2.TabIndex = 344
        '
        'CmdMinus
        '
        Me.CmdMinus.Image = CType(resources.GetObject("CmdMinus.Image"), System.Drawing.Image)
        Me.CmdMinus.Location = New System.Drawing.Point(20, 130)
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
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Backward
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.CmdTree.TabIndex = 7
        Me.CmdTree.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdTree, resources.GetString("CmdTree.ToolTip"))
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
        Me.CmdMarq.TabIndex = 11
        Me.CmdMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdMarq, resources.GetString("CmdMarq.ToolTip"))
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
        Me.CmdList.TabIndex = 12
        Me.CmdList.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdList, resources.GetString("CmdList.ToolTip"))
        '
        'PicDocu
        '
        Me.PicDocu.Image = CType(resources.GetObject("PicDocu.Image"), System.Drawing.Image)
        Me.PicDocu.Location = New System.Drawing.Point(412, 115)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.TabIndex = 407
        Me.PicDocu.TabStop = False
        Me.Stt.SetToolTip(Me.PicDocu, resources.GetString("PicDocu.ToolTip"))
        Me.PicDocu.Visible = False
        '
        'CmdGoom
        '
        Me.CmdGoom.Border = False
        Me.CmdGoom.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdGoom.DisabledImage = CType(resources.GetObject("CmdGoom.DisabledImage"), System.Drawing.Image)
        Me.CmdGoom.GroupKey = Nothing
        Me.CmdGoom.HoverColor = System.Drawing.Color.Empty
        Me.CmdGoom.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdGoom.HoverImage = CType(resources.GetObject("CmdGoom.HoverImage"), System.Drawing.Image)
        Me.CmdGoom.Image = CType(resources.GetObject("CmdGoom.Image"), System.Drawing.Image)
        Me.CmdGoom.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdGoom.Location = New System.Drawing.Point(146, 2)
        Me.CmdGoom.Name = "CmdGoom"
        Me.CmdGoom.Selected = False
        Me.CmdGoom.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdGoom.Size = New System.Drawing.Size(32, 32)
        Me.CmdGoom.TabIndex = 18
        Me.CmdGoom.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdGoom, resources.GetString("CmdGoom.ToolTip"))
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
        'TziCommand
        '
        Me.TziCommand.AcceptsReturn = True
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TziCommand.ForeColor = System.Drawing.Color.Black
        Me.TziCommand.Location = New System.Drawing.Point(495, 1)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 395
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
        '
        'TxtColor
        '
        Me.TxtColor.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TxtColor.Location = New System.Drawing.Point(18, 53)
        Me.TxtColor.Name = "TxtColor"
        Me.TxtColor.Size = New System.Drawing.Size(20, 20)
        Me.TxtColor.TabIndex = 49
        Me.TxtColor.TabStop = False
        Me.Stt.SetToolTip(Me.TxtColor, resources.GetString("TxtColor.ToolTip"))
        '
        'TxtThickness
        '
        Me.TxtThickness.Location = New System.Drawing.Point(19, 98)
        Me.TxtThickness.Name = "TxtThickness"
        Me.TxtThickness.Size = New System.Drawing.Size(20, 26)
        Me.TxtThickness.TabIndex = 44
        Me.Stt.SetToolTip(Me.TxtThickness, resources.GetString("TxtThickness.ToolTip"))
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraHide.Controls.Add(Me.FraLine)
        Me.FraHide.Controls.Add(Me.LblID2)
        Me.FraHide.Controls.Add(Me.PicParcours)
        Me.FraHide.Controls.Add(Me.PicContour)
        Me.FraHide.Controls.Add(Me.PicGeneral)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 342
        '
        'FraLine
        '
        Me.FraLine.BackColor = System.Drawing.Color.WhiteSmoke
        Me.FraLine.BorderColor = System.Drawing.Color.White
        Me.FraLine.BorderWidth = 1
        Me.FraLine.Controls.Add(Me.TxtColor)
        Me.FraLine.Controls.Add(Me.Label8)
        Me.FraLine.Controls.Add(Me.Label9)
        Me.FraLine.Controls.Add(Me.Label10)
        Me.FraLine.Controls.Add(Me.TxtThickness)
        Me.FraLine.Location = New System.Drawing.Point(9, 8)
        Me.FraLine.Name = "FraLine"
        Me.FraLine.Size = New System.Drawing.Size(56, 129)
        Me.FraLine.TabIndex = 409
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(78, 20)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "épaisseur"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 35)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(61, 20)
        Me.Label9.TabIndex = 46
        Me.Label9.Text = "couleur"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(8, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 40)
        Me.Label10.TabIndex = 45
        Me.Label10.Text = "Multi-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ligne"
        '
        'LblID2
        '
        Me.LblID2.BackColor = System.Drawing.Color.Transparent
        Me.LblID2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblID2.ForeColor = System.Drawing.Color.Green
        Me.LblID2.Location = New System.Drawing.Point(4, 224)
        Me.LblID2.Name = "LblID2"
        Me.LblID2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblID2.Size = New System.Drawing.Size(74, 13)
        Me.LblID2.TabIndex = 404
        Me.LblID2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PicParcours
        '
        Me.PicParcours.Image = CType(resources.GetObject("PicParcours.Image"), System.Drawing.Image)
        Me.PicParcours.Location = New System.Drawing.Point(42, 276)
        Me.PicParcours.Name = "PicParcours"
        Me.PicParcours.Size = New System.Drawing.Size(16, 16)
        Me.PicParcours.TabIndex = 402
        Me.PicParcours.TabStop = False
        Me.PicParcours.Visible = False
        '
        'PicContour
        '
        Me.PicContour.Image = CType(resources.GetObject("PicContour.Image"), System.Drawing.Image)
        Me.PicContour.Location = New System.Drawing.Point(38, 248)
        Me.PicContour.Name = "PicContour"
        Me.PicContour.Size = New System.Drawing.Size(16, 16)
        Me.PicContour.TabIndex = 401
        Me.PicContour.TabStop = False
        Me.PicContour.Visible = False
        '
        'PicGeneral
        '
        Me.PicGeneral.Image = CType(resources.GetObject("PicGeneral.Image"), System.Drawing.Image)
        Me.PicGeneral.Location = New System.Drawing.Point(20, 282)
        Me.PicGeneral.Name = "PicGeneral"
        Me.PicGeneral.Size = New System.Drawing.Size(16, 16)
        Me.PicGeneral.TabIndex = 400
        Me.PicGeneral.TabStop = False
        Me.PicGeneral.Visible = False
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
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(225, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdGoom)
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
        'LblPrep
        '
        Me.LblPrep.AutoSize = True
        Me.LblPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPrep.Location = New System.Drawing.Point(46, 43)
        Me.LblPrep.Name = "LblPrep"
        Me.LblPrep.Size = New System.Drawing.Size(77, 25)
        Me.LblPrep.TabIndex = 384
        Me.LblPrep.Text = "Label1"
        Me.LblPrep.Visible = False
        '
        'PicPrep
        '
        Me.PicPrep.Location = New System.Drawing.Point(162, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(38, 30)
        Me.PicPrep.TabIndex = 382
        Me.PicPrep.Visible = False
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
        Me.CboCateg.Location = New System.Drawing.Point(8, 25)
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
        'ImlAll
        '
        Me.ImlAll.ImageStream = CType(resources.GetObject("ImlAll.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImlAll.TransparentColor = System.Drawing.Color.Transparent
        Me.ImlAll.Images.SetKeyName(0, "VSTreeRef16.png")
        Me.ImlAll.Images.SetKeyName(1, "VSTreeSyn16.png")
        Me.ImlAll.Images.SetKeyName(2, "VSTreeNval16.png")
        '
        'BgwInit
        '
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
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(481, 9)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
        Me.LziCommand.TabIndex = 396
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.ScreenRight
        Me.DboName.DropDownWidth = 640
        Me.DboName.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DboName.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DboName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.Images.Add(CType(resources.GetObject("DboName.Images"), System.Drawing.Image))
        Me.DboName.ItemHeight = 16
        Me.DboName.Location = New System.Drawing.Point(232, 25)
        Me.DboName.MatchEntryTimeout = CType(2000, Long)
        Me.DboName.MaxDropDownItems = CType(30, Short)
        Me.DboName.MaxLength = 32767
        Me.DboName.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DboName.Name = "DboName"
        Me.DboName.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DboName.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DboName.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DboName.Size = New System.Drawing.Size(428, 27)
        Me.DboName.TabIndex = 398
        Me.DboName.PropBag = resources.GetString("DboName.PropBag")
        '
        'PicTyp
        '
        Me.PicTyp.Image = CType(resources.GetObject("PicTyp.Image"), System.Drawing.Image)
        Me.PicTyp.Location = New System.Drawing.Point(213, 28)
        Me.PicTyp.Name = "PicTyp"
        Me.PicTyp.Size = New System.Drawing.Size(16, 16)
        Me.PicTyp.TabIndex = 399
        Me.PicTyp.TabStop = False
        '
        'LblBaseId
        '
        Me.LblBaseId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblBaseId.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBaseId.ForeColor = System.Drawing.Color.White
        Me.LblBaseId.Location = New System.Drawing.Point(500, 115)
        Me.LblBaseId.Name = "LblBaseId"
        Me.LblBaseId.Size = New System.Drawing.Size(161, 19)
        Me.LblBaseId.TabIndex = 402
        Me.LblBaseId.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'DiaColor
        '
        Me.DiaColor.Color = System.Drawing.Color.Red
        '
        'DiaOpen
        '
        '
        'FrmSITE
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(159, Byte), Integer), CType(CType(217, Byte), Integer), CType(CType(210, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.PicDocu)
        Me.Controls.Add(Me.LblBaseId)
        Me.Controls.Add(Me.PicTyp)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.FraLoad)
        Me.Controls.Add(Me.LblPrep)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.Fra0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.TxiDatum)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.PicClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSITE"
        Me.Text = "SITES"
        CType(Me.DbuParent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraConvert.ResumeLayout(False)
        Me.FraConvert.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.DboWaypoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuHabi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraEdit.ResumeLayout(False)
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        Me.FraTree.ResumeLayout(False)
        CType(Me.Treev, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdTree.ResumeLayout(False)
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TxtColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        Me.FraLine.ResumeLayout(False)
        Me.FraLine.PerformLayout()
        CType(Me.PicParcours, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicContour, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGeneral, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraView.ResumeLayout(False)
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCount.ResumeLayout(False)
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTyp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
