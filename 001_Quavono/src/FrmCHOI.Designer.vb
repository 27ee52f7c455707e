Partial Class FrmCHOI
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCHOI))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraHide2 = New System.Windows.Forms.Panel
        Me.CmdMinus = New System.Windows.Forms.Button
        Me.CmdPlus = New System.Windows.Forms.Button
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.CmdTtemp = New Quavono.HoverButton
        Me.CmdBack = New Quavono.HoverButton
        Me.CmdEdit = New Quavono.HoverButton
        Me.CmdNext = New Quavono.HoverButton
        Me.CmdAddNew = New Quavono.HoverButton
        Me.CmdListMarq = New Quavono.HoverButton
        Me.CmdListBack = New Quavono.HoverButton
        Me.TxtInput = New System.Windows.Forms.TextBox
        Me.CmdList = New Quavono.HoverButton
        Me.CmdMarq = New Quavono.HoverButton
        Me.LblLDlibel = New System.Windows.Forms.Label
        Me.LblLDmnemo = New System.Windows.Forms.Label
        Me.CmdDeleteMarq = New Quavono.HoverButton
        Me.TziCommand = New System.Windows.Forms.TextBox
        Me.FraHide = New System.Windows.Forms.Panel
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.Fra0 = New System.Windows.Forms.Panel
        Me.TxtCol = New System.Windows.Forms.TextBox
        Me.LblCol = New System.Windows.Forms.Label
        Me.FraList = New System.Windows.Forms.Panel
        Me.DblList = New C1.Win.C1List.C1List
        Me.FraCmdList = New System.Windows.Forms.Panel
        Me.TxiFact = New System.Windows.Forms.TextBox
        Me.TxiSeq = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.TxiCach = New System.Windows.Forms.TextBox
        Me.LblCach = New System.Windows.Forms.Label
        Me.LblFact = New System.Windows.Forms.Label
        Me.TxtCateg = New System.Windows.Forms.TextBox
        Me.TxtList = New System.Windows.Forms.TextBox
        Me.TxiNom = New System.Windows.Forms.TextBox
        Me.TxtCommentList = New System.Windows.Forms.TextBox
        Me.TxiComment = New System.Windows.Forms.TextBox
        Me.LblComment = New System.Windows.Forms.Label
        Me.TxtProg = New System.Windows.Forms.TextBox
        Me.LblDate2 = New System.Windows.Forms.Label
        Me.TxiAbbr = New System.Windows.Forms.TextBox
        Me.LblAbbr = New System.Windows.Forms.Label
        Me.LblNom = New System.Windows.Forms.Label
        Me.TxiDetail = New System.Windows.Forms.TextBox
        Me.LblDetail = New System.Windows.Forms.Label
        Me.TxtReplDatH = New System.Windows.Forms.TextBox
        Me.TxtLModDatH = New System.Windows.Forms.TextBox
        Me.TxtID = New System.Windows.Forms.TextBox
        Me.LblRepl = New System.Windows.Forms.Label
        Me.LblLMod = New System.Windows.Forms.Label
        Me.LblCrea = New System.Windows.Forms.Label
        Me.LblID = New System.Windows.Forms.Label
        Me.TxtReplOrig = New System.Windows.Forms.TextBox
        Me.TxtLModUser = New System.Windows.Forms.TextBox
        Me.TxtCreaUser = New System.Windows.Forms.TextBox
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox
        Me.LblTag = New System.Windows.Forms.Label
        Me.LblCateg = New System.Windows.Forms.Label
        Me.FraView = New System.Windows.Forms.Panel
        Me.FraLoad = New System.Windows.Forms.Panel
        Me.PicPrep = New System.Windows.Forms.Panel
        Me.LblPrep = New System.Windows.Forms.Label
        Me.CboExtract = New System.Windows.Forms.ComboBox
        Me.FraPad = New System.Windows.Forms.Panel
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PicClose = New System.Windows.Forms.PictureBox
        Me.CboCateg = New System.Windows.Forms.ComboBox
        Me.DboName = New C1.Win.C1List.C1Combo
        Me.TxtMsg = New System.Windows.Forms.TextBox
        Me.FraEdit = New System.Windows.Forms.Panel
        Me.LziCommand = New System.Windows.Forms.Label
        Me.CmdMovPrev = New System.Windows.Forms.Button
        Me.CmdMovLast = New System.Windows.Forms.Button
        Me.PicCount = New System.Windows.Forms.Panel
        Me.CmdMovNext = New System.Windows.Forms.Button
        Me.CmdMovFirst = New System.Windows.Forms.Button
        Me.LblNo = New System.Windows.Forms.Label
        Me.LblCount = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.FraHide.SuspendLayout()
        Me.Fra0.SuspendLayout()
        Me.FraList.SuspendLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraCmdList.SuspendLayout()
        Me.FraView.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicCount.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(347, 22)
        Me.Label1.TabIndex = 365
        Me.Label1.Text = "LISTES - CHOIX - PSEUDO-CHAMPS"
        '
        'TimFra0
        '
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraHide2.Location = New System.Drawing.Point(6, 515)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(729, 18)
        Me.FraHide2.TabIndex = 363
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
        'TxtInput
        '
        Me.TxtInput.Location = New System.Drawing.Point(8, 4)
        Me.TxtInput.Name = "TxtInput"
        Me.TxtInput.Size = New System.Drawing.Size(72, 20)
        Me.TxtInput.TabIndex = 389
        Me.Stt.SetToolTip(Me.TxtInput, "Saisir les premiers caractères de l'élément recherché<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "pour pos" & _
                "itionner la liste. ")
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
        Me.CmdList.TabIndex = 13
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
        Me.CmdMarq.TabIndex = 12
        Me.CmdMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdMarq, resources.GetString("CmdMarq.ToolTip"))
        '
        'LblLDlibel
        '
        Me.LblLDlibel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLDlibel.Location = New System.Drawing.Point(596, 117)
        Me.LblLDlibel.Name = "LblLDlibel"
        Me.LblLDlibel.Size = New System.Drawing.Size(18, 16)
        Me.LblLDlibel.TabIndex = 399
        Me.LblLDlibel.Text = "Label6"
        Me.Stt.SetToolTip(Me.LblLDlibel, resources.GetString("LblLDlibel.ToolTip"))
        Me.LblLDlibel.Visible = False
        '
        'LblLDmnemo
        '
        Me.LblLDmnemo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblLDmnemo.Location = New System.Drawing.Point(622, 118)
        Me.LblLDmnemo.Name = "LblLDmnemo"
        Me.LblLDmnemo.Size = New System.Drawing.Size(18, 16)
        Me.LblLDmnemo.TabIndex = 398
        Me.LblLDmnemo.Text = "Label5"
        Me.Stt.SetToolTip(Me.LblLDmnemo, resources.GetString("LblLDmnemo.ToolTip"))
        Me.LblLDmnemo.Visible = False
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
        Me.CmdDeleteMarq.TabIndex = 14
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
        Me.TziCommand.Location = New System.Drawing.Point(504, 1)
        Me.TziCommand.MaxLength = 0
        Me.TziCommand.Multiline = True
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.TabIndex = 395
        Me.Stt.SetToolTip(Me.TziCommand, resources.GetString("TziCommand.ToolTip"))
        Me.TziCommand.Visible = False
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 361
        '
        'TimFocus
        '
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Fra0.Controls.Add(Me.TxtCol)
        Me.Fra0.Controls.Add(Me.LblCol)
        Me.Fra0.Controls.Add(Me.FraList)
        Me.Fra0.Controls.Add(Me.TxiFact)
        Me.Fra0.Controls.Add(Me.TxiSeq)
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.TxiCach)
        Me.Fra0.Controls.Add(Me.LblCach)
        Me.Fra0.Controls.Add(Me.LblFact)
        Me.Fra0.Controls.Add(Me.TxtCateg)
        Me.Fra0.Controls.Add(Me.TxtList)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.TxtCommentList)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.TxtProg)
        Me.Fra0.Controls.Add(Me.LblDate2)
        Me.Fra0.Controls.Add(Me.TxiAbbr)
        Me.Fra0.Controls.Add(Me.LblAbbr)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.TxiDetail)
        Me.Fra0.Controls.Add(Me.LblDetail)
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
        Me.Fra0.Controls.Add(Me.LblTag)
        Me.Fra0.Controls.Add(Me.LblCateg)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 362
        '
        'TxtCol
        '
        Me.TxtCol.AcceptsReturn = True
        Me.TxtCol.BackColor = System.Drawing.Color.White
        Me.TxtCol.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCol.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCol.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCol.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TxtCol.Location = New System.Drawing.Point(318, 200)
        Me.TxtCol.MaxLength = 0
        Me.TxtCol.Multiline = True
        Me.TxtCol.Name = "TxtCol"
        Me.TxtCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCol.Size = New System.Drawing.Size(318, 20)
        Me.TxtCol.TabIndex = 404
        Me.TxtCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCol
        '
        Me.LblCol.BackColor = System.Drawing.Color.Transparent
        Me.LblCol.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCol.Location = New System.Drawing.Point(9, 203)
        Me.LblCol.Name = "LblCol"
        Me.LblCol.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCol.Size = New System.Drawing.Size(300, 17)
        Me.LblCol.TabIndex = 403
        Me.LblCol.Text = "Champ dans la vue en tableau (pour mémoire)"
        '
        'FraList
        '
        Me.FraList.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraList.Controls.Add(Me.TxtInput)
        Me.FraList.Controls.Add(Me.DblList)
        Me.FraList.Controls.Add(Me.FraCmdList)
        Me.FraList.Location = New System.Drawing.Point(205, 115)
        Me.FraList.Name = "FraList"
        Me.FraList.Size = New System.Drawing.Size(168, 70)
        Me.FraList.TabIndex = 402
        Me.FraList.Visible = False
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
        Me.DblList.SelectionMode = C1.Win.C1List.SelectionModeEnum.Extended
        Me.DblList.Size = New System.Drawing.Size(74, 38)
        Me.DblList.TabIndex = 388
        Me.DblList.Text = "C1List1"
        Me.DblList.PropBag = resources.GetString("DblList.PropBag")
        '
        'FraCmdList
        '
        Me.FraCmdList.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraCmdList.Controls.Add(Me.CmdListMarq)
        Me.FraCmdList.Controls.Add(Me.CmdListBack)
        Me.FraCmdList.Location = New System.Drawing.Point(86, 8)
        Me.FraCmdList.Name = "FraCmdList"
        Me.FraCmdList.Size = New System.Drawing.Size(72, 36)
        Me.FraCmdList.TabIndex = 387
        '
        'TxiFact
        '
        Me.TxiFact.AcceptsReturn = True
        Me.TxiFact.BackColor = System.Drawing.Color.White
        Me.TxiFact.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiFact.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiFact.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiFact.Location = New System.Drawing.Point(116, 224)
        Me.TxiFact.MaxLength = 0
        Me.TxiFact.Multiline = True
        Me.TxiFact.Name = "TxiFact"
        Me.TxiFact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiFact.Size = New System.Drawing.Size(198, 20)
        Me.TxiFact.TabIndex = 353
        '
        'TxiSeq
        '
        Me.TxiSeq.AcceptsReturn = True
        Me.TxiSeq.BackColor = System.Drawing.Color.White
        Me.TxiSeq.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiSeq.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiSeq.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiSeq.Location = New System.Drawing.Point(438, 248)
        Me.TxiSeq.MaxLength = 0
        Me.TxiSeq.Multiline = True
        Me.TxiSeq.Name = "TxiSeq"
        Me.TxiSeq.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiSeq.Size = New System.Drawing.Size(198, 20)
        Me.TxiSeq.TabIndex = 351
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(330, 250)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(102, 17)
        Me.Label2.TabIndex = 352
        Me.Label2.Text = "Ordre séquentiel"
        '
        'TxiCach
        '
        Me.TxiCach.AcceptsReturn = True
        Me.TxiCach.BackColor = System.Drawing.Color.White
        Me.TxiCach.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCach.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCach.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiCach.ForeColor = System.Drawing.Color.Red
        Me.TxiCach.Location = New System.Drawing.Point(116, 248)
        Me.TxiCach.MaxLength = 0
        Me.TxiCach.Multiline = True
        Me.TxiCach.Name = "TxiCach"
        Me.TxiCach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCach.Size = New System.Drawing.Size(198, 20)
        Me.TxiCach.TabIndex = 349
        Me.TxiCach.Tag = "NOMBRE"
        Me.TxiCach.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblCach
        '
        Me.LblCach.BackColor = System.Drawing.Color.Transparent
        Me.LblCach.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCach.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCach.Location = New System.Drawing.Point(8, 244)
        Me.LblCach.Name = "LblCach"
        Me.LblCach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCach.Size = New System.Drawing.Size(106, 36)
        Me.LblCach.TabIndex = 350
        '
        'LblFact
        '
        Me.LblFact.BackColor = System.Drawing.Color.Transparent
        Me.LblFact.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFact.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFact.Location = New System.Drawing.Point(8, 226)
        Me.LblFact.Name = "LblFact"
        Me.LblFact.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFact.Size = New System.Drawing.Size(106, 17)
        Me.LblFact.TabIndex = 348
        Me.LblFact.Text = "Facteur adaptation"
        '
        'TxtCateg
        '
        Me.TxtCateg.AcceptsReturn = True
        Me.TxtCateg.BackColor = System.Drawing.Color.White
        Me.TxtCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCateg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCateg.Location = New System.Drawing.Point(318, 32)
        Me.TxtCateg.MaxLength = 0
        Me.TxtCateg.Multiline = True
        Me.TxtCateg.Name = "TxtCateg"
        Me.TxtCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCateg.Size = New System.Drawing.Size(318, 20)
        Me.TxtCateg.TabIndex = 346
        '
        'TxtList
        '
        Me.TxtList.AcceptsReturn = True
        Me.TxtList.BackColor = System.Drawing.Color.White
        Me.TxtList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtList.Location = New System.Drawing.Point(116, 32)
        Me.TxtList.MaxLength = 0
        Me.TxtList.Multiline = True
        Me.TxtList.Name = "TxtList"
        Me.TxtList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtList.Size = New System.Drawing.Size(198, 20)
        Me.TxtList.TabIndex = 345
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNom.Location = New System.Drawing.Point(116, 56)
        Me.TxiNom.MaxLength = 0
        Me.TxiNom.Multiline = True
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNom.Size = New System.Drawing.Size(520, 20)
        Me.TxiNom.TabIndex = 344
        '
        'TxtCommentList
        '
        Me.TxtCommentList.AcceptsReturn = True
        Me.TxtCommentList.BackColor = System.Drawing.Color.White
        Me.TxtCommentList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCommentList.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCommentList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCommentList.Location = New System.Drawing.Point(117, 8)
        Me.TxtCommentList.MaxLength = 0
        Me.TxtCommentList.Multiline = True
        Me.TxtCommentList.Name = "TxtCommentList"
        Me.TxtCommentList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCommentList.Size = New System.Drawing.Size(520, 20)
        Me.TxtCommentList.TabIndex = 342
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
        Me.LblComment.Text = "Commentaire"
        '
        'TxtProg
        '
        Me.TxtProg.AcceptsReturn = True
        Me.TxtProg.BackColor = System.Drawing.Color.White
        Me.TxtProg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtProg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtProg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtProg.ForeColor = System.Drawing.Color.Red
        Me.TxtProg.Location = New System.Drawing.Point(476, 80)
        Me.TxtProg.MaxLength = 0
        Me.TxtProg.Multiline = True
        Me.TxtProg.Name = "TxtProg"
        Me.TxtProg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtProg.Size = New System.Drawing.Size(160, 20)
        Me.TxtProg.TabIndex = 336
        '
        'LblDate2
        '
        Me.LblDate2.BackColor = System.Drawing.Color.Transparent
        Me.LblDate2.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDate2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDate2.Location = New System.Drawing.Point(330, 82)
        Me.LblDate2.Name = "LblDate2"
        Me.LblDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDate2.Size = New System.Drawing.Size(138, 17)
        Me.LblDate2.TabIndex = 337
        Me.LblDate2.Text = "Modification interdite : motif"
        '
        'TxiAbbr
        '
        Me.TxiAbbr.AcceptsReturn = True
        Me.TxiAbbr.BackColor = System.Drawing.Color.White
        Me.TxiAbbr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAbbr.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiAbbr.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiAbbr.Location = New System.Drawing.Point(116, 80)
        Me.TxiAbbr.MaxLength = 0
        Me.TxiAbbr.Multiline = True
        Me.TxiAbbr.Name = "TxiAbbr"
        Me.TxiAbbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiAbbr.Size = New System.Drawing.Size(198, 20)
        Me.TxiAbbr.TabIndex = 334
        Me.TxiAbbr.Tag = "NOMBRE"
        '
        'LblAbbr
        '
        Me.LblAbbr.BackColor = System.Drawing.Color.Transparent
        Me.LblAbbr.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAbbr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAbbr.Location = New System.Drawing.Point(8, 82)
        Me.LblAbbr.Name = "LblAbbr"
        Me.LblAbbr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAbbr.Size = New System.Drawing.Size(106, 17)
        Me.LblAbbr.TabIndex = 335
        Me.LblAbbr.Text = "Abréviation"
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 58)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(106, 17)
        Me.LblNom.TabIndex = 327
        Me.LblNom.Text = "Choix dans la liste"
        '
        'TxiDetail
        '
        Me.TxiDetail.AcceptsReturn = True
        Me.TxiDetail.BackColor = System.Drawing.Color.White
        Me.TxiDetail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDetail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDetail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiDetail.Location = New System.Drawing.Point(116, 104)
        Me.TxiDetail.MaxLength = 0
        Me.TxiDetail.Multiline = True
        Me.TxiDetail.Name = "TxiDetail"
        Me.TxiDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDetail.Size = New System.Drawing.Size(520, 20)
        Me.TxiDetail.TabIndex = 321
        '
        'LblDetail
        '
        Me.LblDetail.BackColor = System.Drawing.Color.Transparent
        Me.LblDetail.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblDetail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblDetail.Location = New System.Drawing.Point(8, 106)
        Me.LblDetail.Name = "LblDetail"
        Me.LblDetail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblDetail.Size = New System.Drawing.Size(102, 17)
        Me.LblDetail.TabIndex = 322
        Me.LblDetail.Text = "Détail"
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Location = New System.Drawing.Point(264, 296)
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
        Me.TxtLModDatH.Location = New System.Drawing.Point(386, 318)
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
        Me.TxtID.Location = New System.Drawing.Point(58, 296)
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
        Me.LblRepl.Location = New System.Drawing.Point(202, 298)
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
        Me.LblLMod.Location = New System.Drawing.Point(316, 318)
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
        Me.LblCrea.Location = New System.Drawing.Point(8, 318)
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
        Me.LblID.Location = New System.Drawing.Point(8, 296)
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
        Me.TxtReplOrig.Location = New System.Drawing.Point(386, 296)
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
        Me.TxtLModUser.Location = New System.Drawing.Point(508, 318)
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
        Me.TxtCreaUser.Location = New System.Drawing.Point(181, 318)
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
        Me.TxtCreaDatH.Location = New System.Drawing.Point(58, 318)
        Me.TxtCreaDatH.MaxLength = 0
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCreaDatH.Size = New System.Drawing.Size(116, 18)
        Me.TxtCreaDatH.TabIndex = 244
        '
        'LblTag
        '
        Me.LblTag.BackColor = System.Drawing.Color.Transparent
        Me.LblTag.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTag.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblTag.Location = New System.Drawing.Point(8, 10)
        Me.LblTag.Name = "LblTag"
        Me.LblTag.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTag.Size = New System.Drawing.Size(104, 17)
        Me.LblTag.TabIndex = 167
        Me.LblTag.Text = "Type de liste"
        '
        'LblCateg
        '
        Me.LblCateg.BackColor = System.Drawing.Color.Transparent
        Me.LblCateg.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCateg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCateg.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCateg.Location = New System.Drawing.Point(9, 34)
        Me.LblCateg.Name = "LblCateg"
        Me.LblCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCateg.Size = New System.Drawing.Size(106, 17)
        Me.LblCateg.TabIndex = 160
        Me.LblCateg.Text = "Liste"
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdList)
        Me.FraView.Controls.Add(Me.CmdMarq)
        Me.FraView.Controls.Add(Me.CmdTtemp)
        Me.FraView.Location = New System.Drawing.Point(412, 75)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(248, 36)
        Me.FraView.TabIndex = 387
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
        Me.PicPrep.Size = New System.Drawing.Size(48, 30)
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
        Me.FraPad.TabIndex = 386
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
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.PicClose.TabIndex = 385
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
        Me.CboCateg.Size = New System.Drawing.Size(251, 21)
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
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.AbsoluteRightAlign
        Me.DboName.DropDownWidth = 540
        Me.DboName.EditorBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.DboName.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DboName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DboName.Images.Add(CType(resources.GetObject("DboName.Images"), System.Drawing.Image))
        Me.DboName.ItemHeight = 16
        Me.DboName.Location = New System.Drawing.Point(263, 25)
        Me.DboName.MatchEntryTimeout = CType(2000, Long)
        Me.DboName.MaxDropDownItems = CType(30, Short)
        Me.DboName.MaxLength = 32767
        Me.DboName.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DboName.Name = "DboName"
        Me.DboName.RowDivider.Color = System.Drawing.Color.LightGray
        Me.DboName.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DboName.RowSubDividerColor = System.Drawing.Color.LightGray
        Me.DboName.Size = New System.Drawing.Size(399, 21)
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
        Me.TxtMsg.Location = New System.Drawing.Point(6, 75)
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
        Me.FraEdit.Location = New System.Drawing.Point(422, 120)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(142, 8)
        Me.FraEdit.TabIndex = 388
        Me.FraEdit.Visible = False
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.Location = New System.Drawing.Point(490, 9)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(22, 13)
        Me.LziCommand.TabIndex = 396
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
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
        Me.PicCount.TabIndex = 397
        Me.PicCount.TabStop = True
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
        'FrmCHOI
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.LblLDlibel)
        Me.Controls.Add(Me.LblLDmnemo)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.FraLoad)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.Fra0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCHOI"
        Me.Text = "LISTES DE CHOIX ET DE PSEUDO-CHAMPS"
        Me.FraHide.ResumeLayout(False)
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraList.ResumeLayout(False)
        Me.FraList.PerformLayout()
        CType(Me.DblList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraCmdList.ResumeLayout(False)
        Me.FraView.ResumeLayout(False)
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCount.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
