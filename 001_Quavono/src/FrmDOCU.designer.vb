Partial Class FrmDOCU
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDOCU))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.TxiTabID = New System.Windows.Forms.TextBox
        Me.TxiTabRad = New System.Windows.Forms.TextBox
        Me.TxiPath = New System.Windows.Forms.TextBox
        Me.TxiLibel = New System.Windows.Forms.TextBox
        Me.TxiNom = New System.Windows.Forms.TextBox
        Me.CmdBack = New Quavono.HoverButton
        Me.CmdEdit = New Quavono.HoverButton
        Me.CmdNext = New Quavono.HoverButton
        Me.CmdAddNew = New Quavono.HoverButton
        Me.CmdDelete = New Quavono.HoverButton
        Me.CmdOpen = New Quavono.HoverButton
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.FraEdit = New System.Windows.Forms.Panel
        Me.FraView = New System.Windows.Forms.Panel
        Me.PicPrep = New System.Windows.Forms.Panel
        Me.LblPrep = New System.Windows.Forms.Label
        Me.PicCount = New System.Windows.Forms.Panel
        Me.CmdMovPrev = New System.Windows.Forms.Button
        Me.CmdMovNext = New System.Windows.Forms.Button
        Me.CmdMovLast = New System.Windows.Forms.Button
        Me.CmdMovFirst = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.CboExtract = New System.Windows.Forms.ComboBox
        Me.FraPad = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PicClose = New System.Windows.Forms.PictureBox
        Me.CboCateg = New System.Windows.Forms.ComboBox
        Me.DboName = New C1.Win.C1List.C1Combo
        Me.Fra0 = New System.Windows.Forms.Panel
        Me.FraVscBar = New System.Windows.Forms.Panel
        Me.FraVscKnob = New System.Windows.Forms.Panel
        Me.PicVscKnob = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.TxtCreaUser = New System.Windows.Forms.TextBox
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.FraList = New System.Windows.Forms.Panel
        Me.PicList = New System.Windows.Forms.PictureBox
        Me.FraAlpha = New System.Windows.Forms.Panel
        Me.LblAlpha = New System.Windows.Forms.Label
        Me.CmdStop = New System.Windows.Forms.Button
        Me.CmdTake = New System.Windows.Forms.Button
        Me.TxiComment = New System.Windows.Forms.TextBox
        Me.TxtReplDatH = New System.Windows.Forms.TextBox
        Me.TxtReplOrig = New System.Windows.Forms.TextBox
        Me.TxtLModUser = New System.Windows.Forms.TextBox
        Me.TxtLModDatH = New System.Windows.Forms.TextBox
        Me.TimList = New System.Windows.Forms.Timer(Me.components)
        Me.TimDbleClick = New System.Windows.Forms.Timer(Me.components)
        Me.TxtMsg = New System.Windows.Forms.TextBox
        Me.LblCount = New System.Windows.Forms.Label
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog
        Me.WebClientWithTimeout1 = New Quavono.WebClientWithTimeout
        Me.PicPrep.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Fra0.SuspendLayout()
        Me.FraVscBar.SuspendLayout()
        Me.FraVscKnob.SuspendLayout()
        CType(Me.PicVscKnob, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraList.SuspendLayout()
        CType(Me.PicList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraAlpha.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(9, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(295, 33)
        Me.Label1.TabIndex = 382
        Me.Label1.Text = "DOCUMENTATION"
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
        'TxiTabID
        '
        Me.TxiTabID.AcceptsReturn = True
        Me.TxiTabID.BackColor = System.Drawing.Color.White
        Me.TxiTabID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTabID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTabID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiTabID.Location = New System.Drawing.Point(138, 21)
        Me.TxiTabID.MaxLength = 0
        Me.TxiTabID.Multiline = True
        Me.TxiTabID.Name = "TxiTabID"
        Me.TxiTabID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTabID.Size = New System.Drawing.Size(130, 20)
        Me.TxiTabID.TabIndex = 345
        Me.Stt.SetToolTip(Me.TxiTabID, resources.GetString("TxiTabID.ToolTip"))
        '
        'TxiTabRad
        '
        Me.TxiTabRad.AcceptsReturn = True
        Me.TxiTabRad.BackColor = System.Drawing.Color.White
        Me.TxiTabRad.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTabRad.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiTabRad.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiTabRad.Location = New System.Drawing.Point(8, 21)
        Me.TxiTabRad.MaxLength = 0
        Me.TxiTabRad.Multiline = True
        Me.TxiTabRad.Name = "TxiTabRad"
        Me.TxiTabRad.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiTabRad.Size = New System.Drawing.Size(92, 20)
        Me.TxiTabRad.TabIndex = 347
        Me.Stt.SetToolTip(Me.TxiTabRad, resources.GetString("TxiTabRad.ToolTip"))
        '
        'TxiPath
        '
        Me.TxiPath.AcceptsReturn = True
        Me.TxiPath.BackColor = System.Drawing.Color.White
        Me.TxiPath.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiPath.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiPath.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiPath.Location = New System.Drawing.Point(8, 182)
        Me.TxiPath.MaxLength = 0
        Me.TxiPath.Multiline = True
        Me.TxiPath.Name = "TxiPath"
        Me.TxiPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiPath.Size = New System.Drawing.Size(260, 47)
        Me.TxiPath.TabIndex = 354
        Me.Stt.SetToolTip(Me.TxiPath, resources.GetString("TxiPath.ToolTip"))
        '
        'TxiLibel
        '
        Me.TxiLibel.AcceptsReturn = True
        Me.TxiLibel.BackColor = System.Drawing.Color.White
        Me.TxiLibel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLibel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLibel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiLibel.Location = New System.Drawing.Point(9, 64)
        Me.TxiLibel.MaxLength = 0
        Me.TxiLibel.Multiline = True
        Me.TxiLibel.Name = "TxiLibel"
        Me.TxiLibel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLibel.Size = New System.Drawing.Size(260, 52)
        Me.TxiLibel.TabIndex = 504
        Me.Stt.SetToolTip(Me.TxiLibel, resources.GetString("TxiLibel.ToolTip"))
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(8, 139)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(260, 36)
        Me.TxiNom.TabIndex = 352
        Me.Stt.SetToolTip(Me.TxiNom, resources.GetString("TxiNom.ToolTip"))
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
        'CmdDelete
        '
        Me.CmdDelete.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdDelete.GroupKey = Nothing
        Me.CmdDelete.HoverColor = System.Drawing.Color.Empty
        Me.CmdDelete.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdDelete.HoverImage = CType(resources.GetObject("CmdDelete.HoverImage"), System.Drawing.Image)
        Me.CmdDelete.Image = CType(resources.GetObject("CmdDelete.Image"), System.Drawing.Image)
        Me.CmdDelete.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdDelete.Location = New System.Drawing.Point(130, 22)
        Me.CmdDelete.Name = "CmdDelete"
        Me.CmdDelete.Selected = False
        Me.CmdDelete.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDelete.Size = New System.Drawing.Size(128, 112)
        Me.CmdDelete.TabIndex = 423
        Me.CmdDelete.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDelete, resources.GetString("CmdDelete.ToolTip"))
        Me.CmdDelete.Visible = False
        '
        'CmdOpen
        '
        Me.CmdOpen.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdOpen.GroupKey = Nothing
        Me.CmdOpen.HoverColor = System.Drawing.Color.Empty
        Me.CmdOpen.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdOpen.HoverImage = CType(resources.GetObject("CmdOpen.HoverImage"), System.Drawing.Image)
        Me.CmdOpen.Image = CType(resources.GetObject("CmdOpen.Image"), System.Drawing.Image)
        Me.CmdOpen.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdOpen.Location = New System.Drawing.Point(90, 54)
        Me.CmdOpen.Name = "CmdOpen"
        Me.CmdOpen.Selected = False
        Me.CmdOpen.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdOpen.Size = New System.Drawing.Size(128, 112)
        Me.CmdOpen.TabIndex = 422
        Me.CmdOpen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdOpen, resources.GetString("CmdOpen.ToolTip"))
        Me.CmdOpen.Visible = False
        '
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraEdit.Location = New System.Drawing.Point(422, 102)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(12, 17)
        Me.FraEdit.TabIndex = 407
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(226, Byte), Integer), CType(CType(178, Byte), Integer))
        Me.FraView.Location = New System.Drawing.Point(340, 88)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(12, 17)
        Me.FraView.TabIndex = 406
        '
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(228, 32)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(48, 31)
        Me.PicPrep.TabIndex = 405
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
        'PicCount
        '
        Me.PicCount.BackColor = System.Drawing.SystemColors.Control
        Me.PicCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicCount.Controls.Add(Me.CmdMovPrev)
        Me.PicCount.Controls.Add(Me.CmdMovNext)
        Me.PicCount.Controls.Add(Me.CmdMovLast)
        Me.PicCount.Controls.Add(Me.CmdMovFirst)
        Me.PicCount.Controls.Add(Me.Label3)
        Me.PicCount.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicCount.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicCount.Location = New System.Drawing.Point(280, 84)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        Me.PicCount.TabIndex = 404
        Me.PicCount.TabStop = True
        Me.PicCount.Visible = False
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
        'CboExtract
        '
        Me.CboExtract.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboExtract.Cursor = System.Windows.Forms.Cursors.Arrow
        Me.CboExtract.DropDownWidth = 500
        Me.CboExtract.ForeColor = System.Drawing.SystemColors.Window
        Me.CboExtract.Location = New System.Drawing.Point(6, 50)
        Me.CboExtract.Name = "CboExtract"
        Me.CboExtract.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboExtract.Size = New System.Drawing.Size(416, 28)
        Me.CboExtract.TabIndex = 396
        '
        'FraPad
        '
        Me.FraPad.BackColor = System.Drawing.Color.White
        Me.FraPad.Controls.Add(Me.CmdBack)
        Me.FraPad.Controls.Add(Me.CmdEdit)
        Me.FraPad.Controls.Add(Me.CmdNext)
        Me.FraPad.Controls.Add(Me.CmdAddNew)
        Me.FraPad.Controls.Add(Me.PictureBox2)
        Me.FraPad.Location = New System.Drawing.Point(535, 25)
        Me.FraPad.Name = "FraPad"
        Me.FraPad.Size = New System.Drawing.Size(67, 85)
        Me.FraPad.TabIndex = 402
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
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(582, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 400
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
        Me.CboCateg.TabIndex = 398
        Me.CboCateg.Text = "Combo1"
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.Auto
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
        Me.DboName.Size = New System.Drawing.Size(319, 27)
        Me.DboName.TabIndex = 399
        Me.DboName.Visible = False
        Me.DboName.PropBag = resources.GetString("DboName.PropBag")
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(207, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(129, Byte), Integer))
        Me.Fra0.Controls.Add(Me.FraVscBar)
        Me.Fra0.Controls.Add(Me.Label6)
        Me.Fra0.Controls.Add(Me.TxiLibel)
        Me.Fra0.Controls.Add(Me.Label10)
        Me.Fra0.Controls.Add(Me.TxtCreaUser)
        Me.Fra0.Controls.Add(Me.TxtCreaDatH)
        Me.Fra0.Controls.Add(Me.Label7)
        Me.Fra0.Controls.Add(Me.Label5)
        Me.Fra0.Controls.Add(Me.Label4)
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.TxiPath)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.TxiTabRad)
        Me.Fra0.Controls.Add(Me.TxiTabID)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.TxtReplDatH)
        Me.Fra0.Controls.Add(Me.TxtReplOrig)
        Me.Fra0.Controls.Add(Me.TxtLModUser)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 136)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(596, 396)
        Me.Fra0.TabIndex = 401
        '
        'FraVscBar
        '
        Me.FraVscBar.BackColor = System.Drawing.Color.Silver
        Me.FraVscBar.Controls.Add(Me.FraVscKnob)
        Me.FraVscBar.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FraVscBar.Location = New System.Drawing.Point(562, 4)
        Me.FraVscBar.Name = "FraVscBar"
        Me.FraVscBar.Size = New System.Drawing.Size(28, 388)
        Me.FraVscBar.TabIndex = 506
        '
        'FraVscKnob
        '
        Me.FraVscKnob.BackColor = System.Drawing.Color.Gray
        Me.FraVscKnob.Controls.Add(Me.PicVscKnob)
        Me.FraVscKnob.Location = New System.Drawing.Point(0, 0)
        Me.FraVscKnob.Name = "FraVscKnob"
        Me.FraVscKnob.Size = New System.Drawing.Size(28, 28)
        Me.FraVscKnob.TabIndex = 2
        '
        'PicVscKnob
        '
        Me.PicVscKnob.Image = CType(resources.GetObject("PicVscKnob.Image"), System.Drawing.Image)
        Me.PicVscKnob.Location = New System.Drawing.Point(0, 0)
        Me.PicVscKnob.Name = "PicVscKnob"
        Me.PicVscKnob.Size = New System.Drawing.Size(28, 28)
        Me.PicVscKnob.TabIndex = 0
        Me.PicVscKnob.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(6, 46)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(228, 20)
        Me.Label6.TabIndex = 505
        Me.Label6.Text = "Libellé dans le module d'origine"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(6, 300)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(181, 20)
        Me.Label10.TabIndex = 503
        Me.Label10.Text = "Créé / Modifié / Répliqué"
        '
        'TxtCreaUser
        '
        Me.TxtCreaUser.AcceptsReturn = True
        Me.TxtCreaUser.BackColor = System.Drawing.Color.White
        Me.TxtCreaUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaUser.Location = New System.Drawing.Point(139, 318)
        Me.TxtCreaUser.MaxLength = 0
        Me.TxtCreaUser.Multiline = True
        Me.TxtCreaUser.Name = "TxtCreaUser"
        Me.TxtCreaUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtCreaUser.TabIndex = 502
        '
        'TxtCreaDatH
        '
        Me.TxtCreaDatH.AcceptsReturn = True
        Me.TxtCreaDatH.BackColor = System.Drawing.Color.White
        Me.TxtCreaDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCreaDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaDatH.Location = New System.Drawing.Point(8, 318)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 501
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(6, 232)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(154, 20)
        Me.Label7.TabIndex = 498
        Me.Label7.Text = "Commentaire du lien"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(5, 121)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(231, 20)
        Me.Label5.TabIndex = 496
        Me.Label5.Text = "Nom du fichier / infos document"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(133, 3)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(135, 13)
        Me.Label4.TabIndex = 495
        Me.Label4.Text = "Identifiant dans module"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(5, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(124, 20)
        Me.Label2.TabIndex = 494
        Me.Label2.Text = "Module d'origine"
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(239, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(216, Byte), Integer))
        Me.FraList.Controls.Add(Me.CmdDelete)
        Me.FraList.Controls.Add(Me.CmdOpen)
        Me.FraList.Controls.Add(Me.PicList)
        Me.FraList.Controls.Add(Me.FraAlpha)
        Me.FraList.Controls.Add(Me.CmdStop)
        Me.FraList.Controls.Add(Me.CmdTake)
        Me.FraList.Location = New System.Drawing.Point(273, 4)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(284, 388)
        Me.FraList.TabIndex = 414
        '
        'PicList
        '
        Me.PicList.BackColor = System.Drawing.Color.Black
        Me.PicList.Location = New System.Drawing.Point(6, 5)
        Me.PicList.Name = "PicList"
        Me.PicList.Size = New System.Drawing.Size(272, 378)
        Me.PicList.TabIndex = 1
        Me.PicList.TabStop = False
        '
        'FraAlpha
        '
        Me.FraAlpha.BackColor = System.Drawing.Color.Gray
        Me.FraAlpha.Controls.Add(Me.LblAlpha)
        Me.FraAlpha.Location = New System.Drawing.Point(100, 176)
        Me.FraAlpha.Name = "FraAlpha"
        Me.FraAlpha.Size = New System.Drawing.Size(85, 72)
        Me.FraAlpha.TabIndex = 421
        Me.FraAlpha.Visible = False
        '
        'LblAlpha
        '
        Me.LblAlpha.AutoSize = True
        Me.LblAlpha.Font = New System.Drawing.Font("Consolas", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAlpha.ForeColor = System.Drawing.Color.Aqua
        Me.LblAlpha.Location = New System.Drawing.Point(8, 6)
        Me.LblAlpha.Name = "LblAlpha"
        Me.LblAlpha.Size = New System.Drawing.Size(115, 84)
        Me.LblAlpha.TabIndex = 0
        Me.LblAlpha.Text = "Aa"
        '
        'CmdStop
        '
        Me.CmdStop.BackColor = System.Drawing.Color.OrangeRed
        Me.CmdStop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
        Me.CmdStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStop.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdStop.ForeColor = System.Drawing.Color.White
        Me.CmdStop.Image = CType(resources.GetObject("CmdStop.Image"), System.Drawing.Image)
        Me.CmdStop.Location = New System.Drawing.Point(270, 608)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(194, 38)
        Me.CmdStop.TabIndex = 420
        Me.CmdStop.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CmdStop.UseVisualStyleBackColor = False
        '
        'CmdTake
        '
        Me.CmdTake.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(89, Byte), Integer))
        Me.CmdTake.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Red
        Me.CmdTake.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CmdTake.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdTake.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdTake.ForeColor = System.Drawing.Color.White
        Me.CmdTake.Image = CType(resources.GetObject("CmdTake.Image"), System.Drawing.Image)
        Me.CmdTake.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdTake.Location = New System.Drawing.Point(8, 608)
        Me.CmdTake.Name = "CmdTake"
        Me.CmdTake.Size = New System.Drawing.Size(194, 38)
        Me.CmdTake.TabIndex = 419
        Me.CmdTake.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.CmdTake.UseVisualStyleBackColor = False
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.Color.White
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiComment.Location = New System.Drawing.Point(8, 250)
        Me.TxiComment.MaxLength = 0
        Me.TxiComment.Multiline = True
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiComment.Size = New System.Drawing.Size(260, 47)
        Me.TxiComment.TabIndex = 340
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(8, 366)
        Me.TxtReplDatH.MaxLength = 0
        Me.TxtReplDatH.Multiline = True
        Me.TxtReplDatH.Name = "TxtReplDatH"
        Me.TxtReplDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtReplDatH.TabIndex = 243
        '
        'TxtReplOrig
        '
        Me.TxtReplOrig.AcceptsReturn = True
        Me.TxtReplOrig.BackColor = System.Drawing.Color.White
        Me.TxtReplOrig.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplOrig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplOrig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplOrig.Location = New System.Drawing.Point(138, 366)
        Me.TxtReplOrig.MaxLength = 0
        Me.TxtReplOrig.Multiline = True
        Me.TxtReplOrig.Name = "TxtReplOrig"
        Me.TxtReplOrig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReplOrig.Size = New System.Drawing.Size(128, 18)
        Me.TxtReplOrig.TabIndex = 246
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Location = New System.Drawing.Point(139, 342)
        Me.TxtLModUser.MaxLength = 0
        Me.TxtLModUser.Multiline = True
        Me.TxtLModUser.Name = "TxtLModUser"
        Me.TxtLModUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModUser.Size = New System.Drawing.Size(128, 18)
        Me.TxtLModUser.TabIndex = 245
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(8, 342)
        Me.TxtLModDatH.MaxLength = 0
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtLModDatH.TabIndex = 244
        '
        'TimList
        '
        Me.TimList.Interval = 10
        '
        'TimDbleClick
        '
        Me.TimDbleClick.Interval = 500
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
        Me.TxtMsg.Size = New System.Drawing.Size(522, 56)
        Me.TxtMsg.TabIndex = 494
        '
        'LblCount
        '
        Me.LblCount.ForeColor = System.Drawing.Color.Black
        Me.LblCount.Location = New System.Drawing.Point(428, 54)
        Me.LblCount.Name = "LblCount"
        Me.LblCount.Size = New System.Drawing.Size(102, 13)
        Me.LblCount.TabIndex = 495
        Me.LblCount.Text = "0 document"
        '
        'WebClientWithTimeout1
        '
        Me.WebClientWithTimeout1.BaseAddress = ""
        Me.WebClientWithTimeout1.CachePolicy = Nothing
        Me.WebClientWithTimeout1.Credentials = Nothing
        Me.WebClientWithTimeout1.Encoding = CType(resources.GetObject("WebClientWithTimeout1.Encoding"), System.Text.Encoding)
        Me.WebClientWithTimeout1.Headers = CType(resources.GetObject("WebClientWithTimeout1.Headers"), System.Net.WebHeaderCollection)
        Me.WebClientWithTimeout1.QueryString = CType(resources.GetObject("WebClientWithTimeout1.QueryString"), System.Collections.Specialized.NameValueCollection)
        Me.WebClientWithTimeout1.UseDefaultCredentials = False
        '
        'FrmDOCU
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(231, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(183, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(607, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblCount)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.Fra0)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmDOCU"
        Me.Text = "DOCUMENTATION"
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.PicCount.ResumeLayout(False)
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraVscBar.ResumeLayout(False)
        Me.FraVscKnob.ResumeLayout(False)
        CType(Me.PicVscKnob, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraList.ResumeLayout(False)
        CType(Me.PicList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraAlpha.ResumeLayout(False)
        Me.FraAlpha.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
