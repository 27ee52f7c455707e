<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmUSER
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmUSER))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.TxiID = New System.Windows.Forms.TextBox()
        Me.DbuUtil = New C1.Win.C1List.C1Combo()
        Me.TxiOK_Taxo = New System.Windows.Forms.TextBox()
        Me.TxiOK_Site = New System.Windows.Forms.TextBox()
        Me.TxiOK_Srce = New System.Windows.Forms.TextBox()
        Me.TxiCurrent = New System.Windows.Forms.TextBox()
        Me.TxiNew = New System.Windows.Forms.TextBox()
        Me.TxiOK_Choi = New System.Windows.Forms.TextBox()
        Me.TxiOK_Conf = New System.Windows.Forms.TextBox()
        Me.TxiOK_Cart = New System.Windows.Forms.TextBox()
        Me.TxiOK_Relv = New System.Windows.Forms.TextBox()
        Me.TxiOK_Obse = New System.Windows.Forms.TextBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.CmdFromUtil = New Quavono.HoverButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtUtil = New System.Windows.Forms.TextBox()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.LblPropPers = New System.Windows.Forms.Label()
        Me.TxiRetype = New System.Windows.Forms.TextBox()
        Me.LblNObse = New System.Windows.Forms.Label()
        Me.TxtLModDatH = New System.Windows.Forms.TextBox()
        Me.LblLMod = New System.Windows.Forms.Label()
        Me.LblCrea = New System.Windows.Forms.Label()
        Me.TxtLModUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaUser = New System.Windows.Forms.TextBox()
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.LblCateg = New System.Windows.Forms.Label()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuUtil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fra0.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 33)
        Me.Label1.TabIndex = 365
        Me.Label1.Text = "UTILISATEURS"
        '
        'CboExtract
        '
        Me.CboExtract.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboExtract.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboExtract.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboExtract.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CboExtract.DropDownWidth = 500
        Me.CboExtract.ForeColor = System.Drawing.SystemColors.Window
        Me.CboExtract.Location = New System.Drawing.Point(12, 80)
        Me.CboExtract.Name = "CboExtract"
        Me.CboExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboExtract.Size = New System.Drawing.Size(396, 28)
        Me.CboExtract.TabIndex = 347
        '
        'TimFra0
        '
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
        Me.FraPad.TabIndex = 364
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
        'TxiID
        '
        Me.TxiID.AcceptsReturn = True
        Me.TxiID.BackColor = System.Drawing.Color.White
        Me.TxiID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiID.Location = New System.Drawing.Point(212, 8)
        Me.TxiID.MaxLength = 0
        Me.TxiID.Multiline = True
        Me.TxiID.Name = "TxiID"
        Me.TxiID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiID.Size = New System.Drawing.Size(169, 20)
        Me.TxiID.TabIndex = 345
        Me.Stt.SetToolTip(Me.TxiID, resources.GetString("TxiID.ToolTip"))
        '
        'DbuUtil
        '
        Me.DbuUtil.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuUtil.AutoCompletion = True
        Me.DbuUtil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DbuUtil.Caption = ""
        Me.DbuUtil.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuUtil.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuUtil.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.LeftCustom
        Me.DbuUtil.DropDownWidth = 440
        Me.DbuUtil.EditorBackColor = System.Drawing.SystemColors.Window
        Me.DbuUtil.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuUtil.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuUtil.Images.Add(CType(resources.GetObject("DbuUtil.Images"), System.Drawing.Image))
        Me.DbuUtil.ItemHeight = 16
        Me.DbuUtil.Location = New System.Drawing.Point(128, 33)
        Me.DbuUtil.MatchEntryTimeout = CType(2000, Long)
        Me.DbuUtil.MaxDropDownItems = CType(24, Short)
        Me.DbuUtil.MaxLength = 32767
        Me.DbuUtil.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuUtil.Name = "DbuUtil"
        Me.DbuUtil.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuUtil.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DbuUtil.Size = New System.Drawing.Size(255, 25)
        Me.DbuUtil.TabIndex = 367
        Me.Stt.SetToolTip(Me.DbuUtil, resources.GetString("DbuUtil.ToolTip"))
        Me.DbuUtil.PropBag = resources.GetString("DbuUtil.PropBag")
        '
        'TxiOK_Taxo
        '
        Me.TxiOK_Taxo.AcceptsReturn = True
        Me.TxiOK_Taxo.BackColor = System.Drawing.Color.White
        Me.TxiOK_Taxo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Taxo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Taxo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Taxo.Location = New System.Drawing.Point(592, 42)
        Me.TxiOK_Taxo.MaxLength = 0
        Me.TxiOK_Taxo.Multiline = True
        Me.TxiOK_Taxo.Name = "TxiOK_Taxo"
        Me.TxiOK_Taxo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Taxo.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Taxo.TabIndex = 350
        Me.TxiOK_Taxo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Taxo, resources.GetString("TxiOK_Taxo.ToolTip"))
        '
        'TxiOK_Site
        '
        Me.TxiOK_Site.AcceptsReturn = True
        Me.TxiOK_Site.BackColor = System.Drawing.Color.White
        Me.TxiOK_Site.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Site.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Site.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Site.Location = New System.Drawing.Point(592, 90)
        Me.TxiOK_Site.MaxLength = 0
        Me.TxiOK_Site.Multiline = True
        Me.TxiOK_Site.Name = "TxiOK_Site"
        Me.TxiOK_Site.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Site.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Site.TabIndex = 349
        Me.TxiOK_Site.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Site, resources.GetString("TxiOK_Site.ToolTip"))
        '
        'TxiOK_Srce
        '
        Me.TxiOK_Srce.AcceptsReturn = True
        Me.TxiOK_Srce.BackColor = System.Drawing.Color.White
        Me.TxiOK_Srce.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Srce.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Srce.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Srce.Location = New System.Drawing.Point(592, 66)
        Me.TxiOK_Srce.MaxLength = 0
        Me.TxiOK_Srce.Multiline = True
        Me.TxiOK_Srce.Name = "TxiOK_Srce"
        Me.TxiOK_Srce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Srce.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Srce.TabIndex = 348
        Me.TxiOK_Srce.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Srce, resources.GetString("TxiOK_Srce.ToolTip"))
        '
        'TxiCurrent
        '
        Me.TxiCurrent.AcceptsReturn = True
        Me.TxiCurrent.BackColor = System.Drawing.Color.White
        Me.TxiCurrent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCurrent.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCurrent.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCurrent.Location = New System.Drawing.Point(212, 74)
        Me.TxiCurrent.MaxLength = 0
        Me.TxiCurrent.Name = "TxiCurrent"
        Me.TxiCurrent.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxiCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCurrent.Size = New System.Drawing.Size(169, 23)
        Me.TxiCurrent.TabIndex = 344
        Me.Stt.SetToolTip(Me.TxiCurrent, "Mot de passe qui a servi à ouvrir la présente session.<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Laisser vide si aucun mot de passe n'a ét" & _
        "é nécessaire.")
        '
        'TxiNew
        '
        Me.TxiNew.AcceptsReturn = True
        Me.TxiNew.BackColor = System.Drawing.Color.White
        Me.TxiNew.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNew.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiNew.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNew.Location = New System.Drawing.Point(212, 98)
        Me.TxiNew.MaxLength = 0
        Me.TxiNew.Name = "TxiNew"
        Me.TxiNew.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxiNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNew.Size = New System.Drawing.Size(169, 23)
        Me.TxiNew.TabIndex = 334
        Me.TxiNew.Tag = ""
        Me.Stt.SetToolTip(Me.TxiNew, resources.GetString("TxiNew.ToolTip"))
        '
        'TxiOK_Choi
        '
        Me.TxiOK_Choi.AcceptsReturn = True
        Me.TxiOK_Choi.BackColor = System.Drawing.Color.White
        Me.TxiOK_Choi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Choi.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Choi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Choi.Location = New System.Drawing.Point(592, 162)
        Me.TxiOK_Choi.MaxLength = 0
        Me.TxiOK_Choi.Multiline = True
        Me.TxiOK_Choi.Name = "TxiOK_Choi"
        Me.TxiOK_Choi.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Choi.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Choi.TabIndex = 355
        Me.TxiOK_Choi.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Choi, resources.GetString("TxiOK_Choi.ToolTip"))
        '
        'TxiOK_Conf
        '
        Me.TxiOK_Conf.AcceptsReturn = True
        Me.TxiOK_Conf.BackColor = System.Drawing.Color.White
        Me.TxiOK_Conf.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Conf.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Conf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Conf.Location = New System.Drawing.Point(592, 210)
        Me.TxiOK_Conf.MaxLength = 0
        Me.TxiOK_Conf.Multiline = True
        Me.TxiOK_Conf.Name = "TxiOK_Conf"
        Me.TxiOK_Conf.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Conf.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Conf.TabIndex = 354
        Me.TxiOK_Conf.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Conf, resources.GetString("TxiOK_Conf.ToolTip"))
        '
        'TxiOK_Cart
        '
        Me.TxiOK_Cart.AcceptsReturn = True
        Me.TxiOK_Cart.BackColor = System.Drawing.Color.White
        Me.TxiOK_Cart.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Cart.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Cart.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Cart.Location = New System.Drawing.Point(592, 186)
        Me.TxiOK_Cart.MaxLength = 0
        Me.TxiOK_Cart.Multiline = True
        Me.TxiOK_Cart.Name = "TxiOK_Cart"
        Me.TxiOK_Cart.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Cart.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Cart.TabIndex = 353
        Me.TxiOK_Cart.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Cart, resources.GetString("TxiOK_Cart.ToolTip"))
        '
        'TxiOK_Relv
        '
        Me.TxiOK_Relv.AcceptsReturn = True
        Me.TxiOK_Relv.BackColor = System.Drawing.Color.White
        Me.TxiOK_Relv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Relv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Relv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Relv.Location = New System.Drawing.Point(592, 114)
        Me.TxiOK_Relv.MaxLength = 0
        Me.TxiOK_Relv.Multiline = True
        Me.TxiOK_Relv.Name = "TxiOK_Relv"
        Me.TxiOK_Relv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Relv.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Relv.TabIndex = 347
        Me.TxiOK_Relv.Tag = "NOMBRE"
        Me.TxiOK_Relv.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Relv, resources.GetString("TxiOK_Relv.ToolTip"))
        '
        'TxiOK_Obse
        '
        Me.TxiOK_Obse.AcceptsReturn = True
        Me.TxiOK_Obse.BackColor = System.Drawing.Color.White
        Me.TxiOK_Obse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOK_Obse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOK_Obse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOK_Obse.Location = New System.Drawing.Point(592, 138)
        Me.TxiOK_Obse.MaxLength = 0
        Me.TxiOK_Obse.Multiline = True
        Me.TxiOK_Obse.Name = "TxiOK_Obse"
        Me.TxiOK_Obse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOK_Obse.Size = New System.Drawing.Size(114, 20)
        Me.TxiOK_Obse.TabIndex = 346
        Me.TxiOK_Obse.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxiOK_Obse, resources.GetString("TxiOK_Obse.ToolTip"))
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 360
        Me.PicClose.TabStop = False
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
        Me.CboCateg.TabIndex = 350
        Me.CboCateg.Text = "Combo1"
        Me.CboCateg.Visible = False
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.RightCustom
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
        Me.DboName.Size = New System.Drawing.Size(446, 27)
        Me.DboName.TabIndex = 351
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
        Me.TxtMsg.Size = New System.Drawing.Size(652, 56)
        Me.TxtMsg.TabIndex = 348
        '
        'TimFocus
        '
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.Transparent
        Me.Fra0.Controls.Add(Me.CmdFromUtil)
        Me.Fra0.Controls.Add(Me.DbuUtil)
        Me.Fra0.Controls.Add(Me.Label11)
        Me.Fra0.Controls.Add(Me.Label12)
        Me.Fra0.Controls.Add(Me.Label7)
        Me.Fra0.Controls.Add(Me.Label8)
        Me.Fra0.Controls.Add(Me.Label9)
        Me.Fra0.Controls.Add(Me.Label6)
        Me.Fra0.Controls.Add(Me.Label5)
        Me.Fra0.Controls.Add(Me.Label4)
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.TxiOK_Choi)
        Me.Fra0.Controls.Add(Me.TxiOK_Conf)
        Me.Fra0.Controls.Add(Me.TxiOK_Cart)
        Me.Fra0.Controls.Add(Me.TxiOK_Taxo)
        Me.Fra0.Controls.Add(Me.TxiOK_Site)
        Me.Fra0.Controls.Add(Me.TxiOK_Srce)
        Me.Fra0.Controls.Add(Me.TxiOK_Relv)
        Me.Fra0.Controls.Add(Me.TxiOK_Obse)
        Me.Fra0.Controls.Add(Me.TxiID)
        Me.Fra0.Controls.Add(Me.TxiCurrent)
        Me.Fra0.Controls.Add(Me.TxtUtil)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.TxiNew)
        Me.Fra0.Controls.Add(Me.LblDate)
        Me.Fra0.Controls.Add(Me.LblPropPers)
        Me.Fra0.Controls.Add(Me.TxiRetype)
        Me.Fra0.Controls.Add(Me.LblNObse)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Controls.Add(Me.LblLMod)
        Me.Fra0.Controls.Add(Me.LblCrea)
        Me.Fra0.Controls.Add(Me.TxtLModUser)
        Me.Fra0.Controls.Add(Me.TxtCreaUser)
        Me.Fra0.Controls.Add(Me.TxtCreaDatH)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.LblCateg)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(728, 394)
        Me.Fra0.TabIndex = 362
        '
        'CmdFromUtil
        '
        Me.CmdFromUtil.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdFromUtil.GroupKey = Nothing
        Me.CmdFromUtil.HoverColor = System.Drawing.Color.Empty
        Me.CmdFromUtil.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdFromUtil.HoverImage = CType(resources.GetObject("CmdFromUtil.HoverImage"), System.Drawing.Image)
        Me.CmdFromUtil.Image = CType(resources.GetObject("CmdFromUtil.Image"), System.Drawing.Image)
        Me.CmdFromUtil.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdFromUtil.Location = New System.Drawing.Point(388, 32)
        Me.CmdFromUtil.Name = "CmdFromUtil"
        Me.CmdFromUtil.Selected = False
        Me.CmdFromUtil.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdFromUtil.Size = New System.Drawing.Size(22, 22)
        Me.CmdFromUtil.TabIndex = 374
        Me.CmdFromUtil.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(499, 212)
        Me.Label11.Name = "Label11"
        Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label11.Size = New System.Drawing.Size(93, 17)
        Me.Label11.TabIndex = 364
        Me.Label11.Text = "Configuration"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(499, 187)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(93, 17)
        Me.Label12.TabIndex = 363
        Me.Label12.Text = "Cartes"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(498, 164)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(92, 17)
        Me.Label7.TabIndex = 362
        Me.Label7.Text = "Choix"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(498, 140)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(94, 17)
        Me.Label8.TabIndex = 361
        Me.Label8.Text = "Observations"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(498, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(94, 17)
        Me.Label9.TabIndex = 360
        Me.Label9.Text = "Relevés"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(498, 92)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(94, 17)
        Me.Label6.TabIndex = 359
        Me.Label6.Text = "Sites"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(498, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(94, 17)
        Me.Label5.TabIndex = 358
        Me.Label5.Text = "Sources"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(498, 44)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(92, 17)
        Me.Label4.TabIndex = 357
        Me.Label4.Text = "Taxons"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(549, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(104, 17)
        Me.Label2.TabIndex = 356
        Me.Label2.Text = "AUTORISATIONS"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TxtUtil
        '
        Me.TxtUtil.AcceptsReturn = True
        Me.TxtUtil.BackColor = System.Drawing.Color.White
        Me.TxtUtil.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtUtil.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtUtil.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtUtil.Location = New System.Drawing.Point(130, 32)
        Me.TxtUtil.MaxLength = 0
        Me.TxtUtil.Multiline = True
        Me.TxtUtil.Name = "TxtUtil"
        Me.TxtUtil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtUtil.Size = New System.Drawing.Size(251, 20)
        Me.TxtUtil.TabIndex = 342
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.Color.White
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(11, 172)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(371, 68)
        Me.TxiComment.TabIndex = 340
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblComment.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblComment.Location = New System.Drawing.Point(8, 146)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblComment.Size = New System.Drawing.Size(82, 17)
        Me.LblComment.TabIndex = 339
        Me.LblComment.Text = "Commentaire"
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.Transparent
        Me.LblDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDate.Location = New System.Drawing.Point(8, 96)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDate.Size = New System.Drawing.Size(160, 17)
        Me.LblDate.TabIndex = 335
        Me.LblDate.Text = "Nouveau mot de passe"
        '
        'LblPropPers
        '
        Me.LblPropPers.BackColor = System.Drawing.Color.Transparent
        Me.LblPropPers.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblPropPers.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblPropPers.Location = New System.Drawing.Point(8, 73)
        Me.LblPropPers.Name = "LblPropPers"
        Me.LblPropPers.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblPropPers.Size = New System.Drawing.Size(170, 17)
        Me.LblPropPers.TabIndex = 327
        Me.LblPropPers.Text = "Mot de passe de connexion"
        '
        'TxiRetype
        '
        Me.TxiRetype.AcceptsReturn = True
        Me.TxiRetype.BackColor = System.Drawing.Color.White
        Me.TxiRetype.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiRetype.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiRetype.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiRetype.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiRetype.Location = New System.Drawing.Point(212, 122)
        Me.TxiRetype.MaxLength = 0
        Me.TxiRetype.Name = "TxiRetype"
        Me.TxiRetype.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxiRetype.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiRetype.Size = New System.Drawing.Size(169, 23)
        Me.TxiRetype.TabIndex = 321
        '
        'LblNObse
        '
        Me.LblNObse.BackColor = System.Drawing.Color.Transparent
        Me.LblNObse.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNObse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNObse.Location = New System.Drawing.Point(8, 121)
        Me.LblNObse.Name = "LblNObse"
        Me.LblNObse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNObse.Size = New System.Drawing.Size(166, 17)
        Me.LblNObse.TabIndex = 322
        Me.LblNObse.Text = "Répétition mot de passe"
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(454, 342)
        Me.TxtLModDatH.MaxLength = 0
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtLModDatH.TabIndex = 243
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLMod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLMod.Location = New System.Drawing.Point(384, 342)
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
        Me.LblCrea.Location = New System.Drawing.Point(76, 342)
        Me.LblCrea.Name = "LblCrea"
        Me.LblCrea.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCrea.Size = New System.Drawing.Size(40, 17)
        Me.LblCrea.TabIndex = 251
        Me.LblCrea.Text = "Créé"
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Location = New System.Drawing.Point(576, 342)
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
        Me.TxtCreaUser.Location = New System.Drawing.Point(249, 342)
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
        Me.TxtCreaDatH.Location = New System.Drawing.Point(126, 342)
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
        Me.LblNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 34)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(104, 17)
        Me.LblNom.TabIndex = 167
        Me.LblNom.Text = "Source associée"
        '
        'LblCateg
        '
        Me.LblCateg.BackColor = System.Drawing.Color.Transparent
        Me.LblCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCateg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCateg.Location = New System.Drawing.Point(8, 10)
        Me.LblCateg.Name = "LblCateg"
        Me.LblCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCateg.Size = New System.Drawing.Size(106, 17)
        Me.LblCateg.TabIndex = 160
        Me.LblCateg.Text = "Identifiant utilisateur"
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
        Me.PicCount.Location = New System.Drawing.Point(410, 51)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        Me.PicCount.TabIndex = 390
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
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(146, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(48, 31)
        Me.PicPrep.TabIndex = 393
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
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraView.Location = New System.Drawing.Point(530, 90)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(12, 17)
        Me.FraView.TabIndex = 394
        '
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraEdit.Location = New System.Drawing.Point(538, 108)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(12, 17)
        Me.FraEdit.TabIndex = 395
        '
        'FrmUSER
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.Fra0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmUSER"
        Me.Text = "UTILISATEURS"
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuUtil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.PicCount.ResumeLayout(False)
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents CboExtract As System.Windows.Forms.ComboBox
    Friend WithEvents TimFra0 As System.Windows.Forms.Timer
    Friend WithEvents FraPad As System.Windows.Forms.Panel
    Friend WithEvents CmdBack As Quavono.HoverButton
    Friend WithEvents Stt As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents CmdEdit As Quavono.HoverButton
    Friend WithEvents CmdNext As Quavono.HoverButton
    Friend WithEvents CmdAddNew As Quavono.HoverButton
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PicClose As System.Windows.Forms.PictureBox
    Public WithEvents CboCateg As System.Windows.Forms.ComboBox
    Friend WithEvents DboName As C1.Win.C1List.C1Combo
    Public WithEvents TxtMsg As System.Windows.Forms.TextBox
    Friend WithEvents TimFocus As System.Windows.Forms.Timer
    Public WithEvents Fra0 As System.Windows.Forms.Panel
    Public WithEvents TxiCurrent As System.Windows.Forms.TextBox
    Public WithEvents TxtUtil As System.Windows.Forms.TextBox
    Public WithEvents TxiComment As System.Windows.Forms.TextBox
    Public WithEvents LblComment As System.Windows.Forms.Label
    Public WithEvents TxiNew As System.Windows.Forms.TextBox
    Public WithEvents LblDate As System.Windows.Forms.Label
    Public WithEvents LblPropPers As System.Windows.Forms.Label
    Public WithEvents TxiRetype As System.Windows.Forms.TextBox
    Public WithEvents LblNObse As System.Windows.Forms.Label
    Public WithEvents TxtLModDatH As System.Windows.Forms.TextBox
    Public WithEvents LblLMod As System.Windows.Forms.Label
    Public WithEvents LblCrea As System.Windows.Forms.Label
    Public WithEvents TxtLModUser As System.Windows.Forms.TextBox
    Public WithEvents TxtCreaUser As System.Windows.Forms.TextBox
    Public WithEvents TxtCreaDatH As System.Windows.Forms.TextBox
    Public WithEvents LblNom As System.Windows.Forms.Label
    Public WithEvents LblCateg As System.Windows.Forms.Label
    Public WithEvents TxiID As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Choi As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Conf As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Cart As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Taxo As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Site As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Srce As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Relv As System.Windows.Forms.TextBox
    Public WithEvents TxiOK_Obse As System.Windows.Forms.TextBox
    Public WithEvents Label11 As System.Windows.Forms.Label
    Public WithEvents Label12 As System.Windows.Forms.Label
    Public WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents Label8 As System.Windows.Forms.Label
    Public WithEvents Label9 As System.Windows.Forms.Label
    Public WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DbuUtil As C1.Win.C1List.C1Combo
    Public WithEvents PicCount As System.Windows.Forms.Panel
    Public WithEvents CmdMovPrev As System.Windows.Forms.Button
    Public WithEvents CmdMovNext As System.Windows.Forms.Button
    Public WithEvents CmdMovLast As System.Windows.Forms.Button
    Public WithEvents CmdMovFirst As System.Windows.Forms.Button
    Public WithEvents LblNo As System.Windows.Forms.Label
    Public WithEvents LblCount As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CmdFromUtil As Quavono.HoverButton
    Friend WithEvents PicPrep As System.Windows.Forms.Panel
    Friend WithEvents LblPrep As System.Windows.Forms.Label
    Friend WithEvents FraView As System.Windows.Forms.Panel
    Friend WithEvents FraEdit As System.Windows.Forms.Panel
End Class
