Partial Class FrmCOBS
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCOBS))
        Me.TxtDep = New System.Windows.Forms.TextBox()
        Me.TxiPcole = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxtVernacul = New System.Windows.Forms.TextBox()
        Me.TxiRelvNom = New System.Windows.Forms.TextBox()
        Me.TxiCommune = New System.Windows.Forms.TextBox()
        Me.LblAncest = New System.Windows.Forms.Label()
        Me.TxiProcLoc = New System.Windows.Forms.TextBox()
        Me.LblFamil = New System.Windows.Forms.Label()
        Me.TxiLat = New System.Windows.Forms.TextBox()
        Me.LblOrdr = New System.Windows.Forms.Label()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.CmdBioSearch = New Quavono.HoverButton()
        Me.TxtTaxoCateg = New System.Windows.Forms.TextBox()
        Me.TxtLModDatH = New System.Windows.Forms.TextBox()
        Me.LblLMod = New System.Windows.Forms.Label()
        Me.FraKey = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtNObs = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.TxtBlurringReceiv = New System.Windows.Forms.TextBox()
        Me.TxtCobsRestrictReceivClause = New System.Windows.Forms.TextBox()
        Me.CmdClauseReceiv = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.CboTList = New System.Windows.Forms.ComboBox()
        Me.TxiDate2 = New System.Windows.Forms.TextBox()
        Me.TxtReg = New System.Windows.Forms.TextBox()
        Me.TxiCommuneNom = New System.Windows.Forms.TextBox()
        Me.TxiLon = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxiRestrict = New System.Windows.Forms.TextBox()
        Me.TxiEsProt = New System.Windows.Forms.TextBox()
        Me.TxiNombre = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxiOrigId = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxiId = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TxiBaseId = New System.Windows.Forms.TextBox()
        Me.TxiDate = New System.Windows.Forms.TextBox()
        Me.TxiPlace = New System.Windows.Forms.TextBox()
        Me.LblAltNom = New System.Windows.Forms.Label()
        Me.CboTaxo = New System.Windows.Forms.ComboBox()
        Me.LblCoor = New System.Windows.Forms.Label()
        Me.TxiObsvNom = New System.Windows.Forms.TextBox()
        Me.LblParent = New System.Windows.Forms.Label()
        Me.LblSynonym = New System.Windows.Forms.Label()
        Me.LblVernacul = New System.Windows.Forms.Label()
        Me.LbNom = New System.Windows.Forms.Label()
        Me.LblLatin = New System.Windows.Forms.Label()
        Me.LblNom = New System.Windows.Forms.Label()
        Me.TxiDivDon = New System.Windows.Forms.TextBox()
        Me.TxtTaxo = New System.Windows.Forms.TextBox()
        Me.DbuTaxo = New C1.Win.C1List.C1Combo()
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FraLoad = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.CmdChangeKey = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.ChkNetN = New System.Windows.Forms.CheckBox()
        Me.CmdGoom = New Quavono.HoverButton()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.CmdOneTaxon = New Quavono.HoverButton()
        Me.CmdAllTaxa = New Quavono.HoverButton()
        Me.CmdTtemp = New Quavono.HoverButton()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.LblNetN = New System.Windows.Forms.Label()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.TxtKey = New System.Windows.Forms.TextBox()
        Me.DiaKey = New System.Windows.Forms.OpenFileDialog()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.FraSpatial = New System.Windows.Forms.Panel()
        Me.CboSpatial = New System.Windows.Forms.ComboBox()
        Me.LblSpatial = New System.Windows.Forms.Label()
        Me.Fra0.SuspendLayout()
        Me.FraKey.SuspendLayout()
        CType(Me.DbuTaxo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PicPrep.SuspendLayout()
        Me.FraPad.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraHide.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraView.SuspendLayout()
        Me.PicCount.SuspendLayout()
        Me.FraSpatial.SuspendLayout()
        Me.SuspendLayout()
        '
        'TxtDep
        '
        Me.TxtDep.AcceptsReturn = True
        Me.TxtDep.BackColor = System.Drawing.Color.White
        Me.TxtDep.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDep.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtDep.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtDep.Location = New System.Drawing.Point(254, 296)
        Me.TxtDep.MaxLength = 0
        Me.TxtDep.Multiline = True
        Me.TxtDep.Name = "TxtDep"
        Me.TxtDep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtDep.Size = New System.Drawing.Size(186, 20)
        Me.TxtDep.TabIndex = 323
        Me.TxtDep.Tag = "NOMBRE"
        Me.TxtDep.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxiPcole
        '
        Me.TxiPcole.AcceptsReturn = True
        Me.TxiPcole.BackColor = System.Drawing.Color.White
        Me.TxiPcole.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiPcole.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiPcole.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiPcole.Location = New System.Drawing.Point(116, 104)
        Me.TxiPcole.MaxLength = 0
        Me.TxiPcole.Multiline = True
        Me.TxiPcole.Name = "TxiPcole"
        Me.TxiPcole.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiPcole.Size = New System.Drawing.Size(345, 20)
        Me.TxiPcole.TabIndex = 321
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(102, 17)
        Me.Label8.TabIndex = 322
        Me.Label8.Text = "Protocole"
        '
        'TxtVernacul
        '
        Me.TxtVernacul.AcceptsReturn = True
        Me.TxtVernacul.BackColor = System.Drawing.Color.White
        Me.TxtVernacul.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtVernacul.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtVernacul.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtVernacul.Location = New System.Drawing.Point(116, 80)
        Me.TxtVernacul.MaxLength = 0
        Me.TxtVernacul.Multiline = True
        Me.TxtVernacul.Name = "TxtVernacul"
        Me.TxtVernacul.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtVernacul.Size = New System.Drawing.Size(345, 20)
        Me.TxtVernacul.TabIndex = 319
        Me.TxtVernacul.Tag = "NOMBRE"
        '
        'TxiRelvNom
        '
        Me.TxiRelvNom.AcceptsReturn = True
        Me.TxiRelvNom.BackColor = System.Drawing.SystemColors.Window
        Me.TxiRelvNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiRelvNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiRelvNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiRelvNom.Location = New System.Drawing.Point(116, 128)
        Me.TxiRelvNom.MaxLength = 0
        Me.TxiRelvNom.Multiline = True
        Me.TxiRelvNom.Name = "TxiRelvNom"
        Me.TxiRelvNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiRelvNom.Size = New System.Drawing.Size(345, 20)
        Me.TxiRelvNom.TabIndex = 318
        Me.TxiRelvNom.Tag = "RELV"
        '
        'TxiCommune
        '
        Me.TxiCommune.AcceptsReturn = True
        Me.TxiCommune.BackColor = System.Drawing.SystemColors.Window
        Me.TxiCommune.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCommune.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCommune.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCommune.Location = New System.Drawing.Point(116, 272)
        Me.TxiCommune.MaxLength = 0
        Me.TxiCommune.Multiline = True
        Me.TxiCommune.Name = "TxiCommune"
        Me.TxiCommune.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCommune.Size = New System.Drawing.Size(134, 20)
        Me.TxiCommune.TabIndex = 316
        Me.TxiCommune.Tag = "SRCE"
        '
        'LblAncest
        '
        Me.LblAncest.BackColor = System.Drawing.Color.Transparent
        Me.LblAncest.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAncest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAncest.Location = New System.Drawing.Point(8, 276)
        Me.LblAncest.Name = "LblAncest"
        Me.LblAncest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAncest.Size = New System.Drawing.Size(89, 17)
        Me.LblAncest.TabIndex = 317
        Me.LblAncest.Text = "Commune"
        '
        'TxiProcLoc
        '
        Me.TxiProcLoc.AcceptsReturn = True
        Me.TxiProcLoc.BackColor = System.Drawing.Color.White
        Me.TxiProcLoc.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiProcLoc.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiProcLoc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiProcLoc.Location = New System.Drawing.Point(466, 224)
        Me.TxiProcLoc.MaxLength = 0
        Me.TxiProcLoc.Multiline = True
        Me.TxiProcLoc.Name = "TxiProcLoc"
        Me.TxiProcLoc.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiProcLoc.Size = New System.Drawing.Size(170, 20)
        Me.TxiProcLoc.TabIndex = 314
        '
        'LblFamil
        '
        Me.LblFamil.BackColor = System.Drawing.Color.Transparent
        Me.LblFamil.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblFamil.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFamil.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblFamil.Location = New System.Drawing.Point(322, 226)
        Me.LblFamil.Name = "LblFamil"
        Me.LblFamil.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFamil.Size = New System.Drawing.Size(142, 17)
        Me.LblFamil.TabIndex = 315
        Me.LblFamil.Text = "Procédé de localisation"
        '
        'TxiLat
        '
        Me.TxiLat.AcceptsReturn = True
        Me.TxiLat.BackColor = System.Drawing.Color.White
        Me.TxiLat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLat.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiLat.Location = New System.Drawing.Point(116, 248)
        Me.TxiLat.MaxLength = 0
        Me.TxiLat.Multiline = True
        Me.TxiLat.Name = "TxiLat"
        Me.TxiLat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLat.Size = New System.Drawing.Size(134, 20)
        Me.TxiLat.TabIndex = 312
        Me.TxiLat.Tag = "NOMBRE"
        '
        'LblOrdr
        '
        Me.LblOrdr.BackColor = System.Drawing.Color.Transparent
        Me.LblOrdr.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblOrdr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblOrdr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblOrdr.Location = New System.Drawing.Point(8, 250)
        Me.LblOrdr.Name = "LblOrdr"
        Me.LblOrdr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblOrdr.Size = New System.Drawing.Size(106, 17)
        Me.LblOrdr.TabIndex = 313
        Me.LblOrdr.Text = "Latitude / longitude"
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Fra0.Controls.Add(Me.CmdBioSearch)
        Me.Fra0.Controls.Add(Me.TxtTaxoCateg)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Controls.Add(Me.LblLMod)
        Me.Fra0.Controls.Add(Me.FraKey)
        Me.Fra0.Controls.Add(Me.Label12)
        Me.Fra0.Controls.Add(Me.CboTList)
        Me.Fra0.Controls.Add(Me.TxiDate2)
        Me.Fra0.Controls.Add(Me.TxtReg)
        Me.Fra0.Controls.Add(Me.TxiCommuneNom)
        Me.Fra0.Controls.Add(Me.TxiLon)
        Me.Fra0.Controls.Add(Me.Label7)
        Me.Fra0.Controls.Add(Me.TxiRestrict)
        Me.Fra0.Controls.Add(Me.TxiEsProt)
        Me.Fra0.Controls.Add(Me.TxiNombre)
        Me.Fra0.Controls.Add(Me.Label4)
        Me.Fra0.Controls.Add(Me.Label2)
        Me.Fra0.Controls.Add(Me.TxiOrigId)
        Me.Fra0.Controls.Add(Me.Label6)
        Me.Fra0.Controls.Add(Me.TxiId)
        Me.Fra0.Controls.Add(Me.Label5)
        Me.Fra0.Controls.Add(Me.TxiBaseId)
        Me.Fra0.Controls.Add(Me.TxtDep)
        Me.Fra0.Controls.Add(Me.TxiPcole)
        Me.Fra0.Controls.Add(Me.Label8)
        Me.Fra0.Controls.Add(Me.TxtVernacul)
        Me.Fra0.Controls.Add(Me.TxiRelvNom)
        Me.Fra0.Controls.Add(Me.TxiCommune)
        Me.Fra0.Controls.Add(Me.LblAncest)
        Me.Fra0.Controls.Add(Me.TxiProcLoc)
        Me.Fra0.Controls.Add(Me.LblFamil)
        Me.Fra0.Controls.Add(Me.TxiLat)
        Me.Fra0.Controls.Add(Me.LblOrdr)
        Me.Fra0.Controls.Add(Me.TxiDate)
        Me.Fra0.Controls.Add(Me.TxiPlace)
        Me.Fra0.Controls.Add(Me.LblAltNom)
        Me.Fra0.Controls.Add(Me.CboTaxo)
        Me.Fra0.Controls.Add(Me.LblCoor)
        Me.Fra0.Controls.Add(Me.TxiObsvNom)
        Me.Fra0.Controls.Add(Me.LblParent)
        Me.Fra0.Controls.Add(Me.LblSynonym)
        Me.Fra0.Controls.Add(Me.LblVernacul)
        Me.Fra0.Controls.Add(Me.LbNom)
        Me.Fra0.Controls.Add(Me.LblLatin)
        Me.Fra0.Controls.Add(Me.LblNom)
        Me.Fra0.Controls.Add(Me.TxiDivDon)
        Me.Fra0.Controls.Add(Me.TxtTaxo)
        Me.Fra0.Controls.Add(Me.DbuTaxo)
        Me.Fra0.Cursor = System.Windows.Forms.Cursors.Default
        Me.Fra0.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        Me.Fra0.TabIndex = 343
        '
        'CmdBioSearch
        '
        Me.CmdBioSearch.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdBioSearch.GroupKey = Nothing
        Me.CmdBioSearch.HoverColor = System.Drawing.Color.Empty
        Me.CmdBioSearch.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdBioSearch.Image = CType(resources.GetObject("CmdBioSearch.Image"), System.Drawing.Image)
        Me.CmdBioSearch.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdBioSearch.Location = New System.Drawing.Point(92, 55)
        Me.CmdBioSearch.Name = "CmdBioSearch"
        Me.CmdBioSearch.Selected = False
        Me.CmdBioSearch.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdBioSearch.Size = New System.Drawing.Size(22, 22)
        Me.CmdBioSearch.TabIndex = 409
        Me.CmdBioSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdBioSearch, resources.GetString("CmdBioSearch.ToolTip"))
        '
        'TxtTaxoCateg
        '
        Me.TxtTaxoCateg.AcceptsReturn = True
        Me.TxtTaxoCateg.BackColor = System.Drawing.Color.White
        Me.TxtTaxoCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtTaxoCateg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTaxoCateg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTaxoCateg.Location = New System.Drawing.Point(116, 32)
        Me.TxtTaxoCateg.MaxLength = 0
        Me.TxtTaxoCateg.Multiline = True
        Me.TxtTaxoCateg.Name = "TxtTaxoCateg"
        Me.TxtTaxoCateg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTaxoCateg.Size = New System.Drawing.Size(202, 20)
        Me.TxtTaxoCateg.TabIndex = 372
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Location = New System.Drawing.Point(500, 348)
        Me.TxtLModDatH.MaxLength = 0
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtLModDatH.Size = New System.Drawing.Size(136, 14)
        Me.TxtLModDatH.TabIndex = 370
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLMod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLMod.Location = New System.Drawing.Point(336, 347)
        Me.LblLMod.Name = "LblLMod"
        Me.LblLMod.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLMod.Size = New System.Drawing.Size(164, 13)
        Me.LblLMod.TabIndex = 371
        Me.LblLMod.Text = "Dernière mise à jour observation"
        '
        'FraKey
        '
        Me.FraKey.Controls.Add(Me.Label16)
        Me.FraKey.Controls.Add(Me.TxtNObs)
        Me.FraKey.Controls.Add(Me.Label15)
        Me.FraKey.Controls.Add(Me.TxtBlurringReceiv)
        Me.FraKey.Controls.Add(Me.TxtCobsRestrictReceivClause)
        Me.FraKey.Controls.Add(Me.CmdClauseReceiv)
        Me.FraKey.Controls.Add(Me.Label14)
        Me.FraKey.Controls.Add(Me.Label13)
        Me.FraKey.Location = New System.Drawing.Point(320, 60)
        Me.FraKey.Name = "FraKey"
        Me.FraKey.Size = New System.Drawing.Size(586, 200)
        Me.FraKey.TabIndex = 368
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(297, 160)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(124, 30)
        Me.Label16.TabIndex = 339
        Me.Label16.Text = "Nombre d'observations accessibles"
        '
        'TxtNObs
        '
        Me.TxtNObs.AcceptsReturn = True
        Me.TxtNObs.BackColor = System.Drawing.Color.White
        Me.TxtNObs.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNObs.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNObs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNObs.Location = New System.Drawing.Point(436, 162)
        Me.TxtNObs.MaxLength = 0
        Me.TxtNObs.Multiline = True
        Me.TxtNObs.Name = "TxtNObs"
        Me.TxtNObs.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNObs.Size = New System.Drawing.Size(132, 20)
        Me.TxtNObs.TabIndex = 338
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(9, 158)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 30)
        Me.Label15.TabIndex = 337
        Me.Label15.Text = "Code de floutage à  la réception"
        '
        'TxtBlurringReceiv
        '
        Me.TxtBlurringReceiv.AcceptsReturn = True
        Me.TxtBlurringReceiv.BackColor = System.Drawing.Color.White
        Me.TxtBlurringReceiv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtBlurringReceiv.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBlurringReceiv.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBlurringReceiv.Location = New System.Drawing.Point(135, 162)
        Me.TxtBlurringReceiv.MaxLength = 0
        Me.TxtBlurringReceiv.Multiline = True
        Me.TxtBlurringReceiv.Name = "TxtBlurringReceiv"
        Me.TxtBlurringReceiv.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBlurringReceiv.Size = New System.Drawing.Size(132, 20)
        Me.TxtBlurringReceiv.TabIndex = 336
        '
        'TxtCobsRestrictReceivClause
        '
        Me.TxtCobsRestrictReceivClause.AcceptsReturn = True
        Me.TxtCobsRestrictReceivClause.BackColor = System.Drawing.Color.White
        Me.TxtCobsRestrictReceivClause.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCobsRestrictReceivClause.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtCobsRestrictReceivClause.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtCobsRestrictReceivClause.Location = New System.Drawing.Point(135, 44)
        Me.TxtCobsRestrictReceivClause.MaxLength = 0
        Me.TxtCobsRestrictReceivClause.Multiline = True
        Me.TxtCobsRestrictReceivClause.Name = "TxtCobsRestrictReceivClause"
        Me.TxtCobsRestrictReceivClause.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtCobsRestrictReceivClause.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtCobsRestrictReceivClause.Size = New System.Drawing.Size(432, 108)
        Me.TxtCobsRestrictReceivClause.TabIndex = 335
        '
        'CmdClauseReceiv
        '
        Me.CmdClauseReceiv.FlatAppearance.BorderSize = 2
        Me.CmdClauseReceiv.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.CmdClauseReceiv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdClauseReceiv.Location = New System.Drawing.Point(11, 82)
        Me.CmdClauseReceiv.Name = "CmdClauseReceiv"
        Me.CmdClauseReceiv.Size = New System.Drawing.Size(106, 70)
        Me.CmdClauseReceiv.TabIndex = 334
        Me.CmdClauseReceiv.Text = "Copier la clause dans le presse-papier"
        Me.CmdClauseReceiv.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(7, 38)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(112, 30)
        Me.Label14.TabIndex = 333
        Me.Label14.Text = "Clause restrictive à la réception"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(9, 10)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(380, 20)
        Me.Label13.TabIndex = 332
        Me.Label13.Text = "Paramètres clés d'accès (pour la réception)"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(486, 34)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(148, 17)
        Me.Label12.TabIndex = 345
        Me.Label12.Text = "Données diverses"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CboTList
        '
        Me.CboTList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        Me.CboTList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CboTList.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CboTList.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboTList.ForeColor = System.Drawing.Color.White
        Me.CboTList.Location = New System.Drawing.Point(322, 32)
        Me.CboTList.Name = "CboTList"
        Me.CboTList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboTList.Size = New System.Drawing.Size(141, 28)
        Me.CboTList.TabIndex = 344
        '
        'TxiDate2
        '
        Me.TxiDate2.AcceptsReturn = True
        Me.TxiDate2.BackColor = System.Drawing.SystemColors.Window
        Me.TxiDate2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDate2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDate2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiDate2.Location = New System.Drawing.Point(320, 152)
        Me.TxiDate2.MaxLength = 0
        Me.TxiDate2.Multiline = True
        Me.TxiDate2.Name = "TxiDate2"
        Me.TxiDate2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDate2.Size = New System.Drawing.Size(142, 20)
        Me.TxiDate2.TabIndex = 343
        Me.TxiDate2.Tag = "RELV"
        '
        'TxtReg
        '
        Me.TxtReg.AcceptsReturn = True
        Me.TxtReg.BackColor = System.Drawing.Color.White
        Me.TxtReg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtReg.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtReg.Location = New System.Drawing.Point(444, 296)
        Me.TxtReg.MaxLength = 0
        Me.TxtReg.Multiline = True
        Me.TxtReg.Name = "TxtReg"
        Me.TxtReg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtReg.Size = New System.Drawing.Size(192, 20)
        Me.TxtReg.TabIndex = 342
        Me.TxtReg.Tag = "NOMBRE"
        Me.TxtReg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxiCommuneNom
        '
        Me.TxiCommuneNom.AcceptsReturn = True
        Me.TxiCommuneNom.BackColor = System.Drawing.Color.White
        Me.TxiCommuneNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCommuneNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiCommuneNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiCommuneNom.Location = New System.Drawing.Point(254, 272)
        Me.TxiCommuneNom.MaxLength = 0
        Me.TxiCommuneNom.Multiline = True
        Me.TxiCommuneNom.Name = "TxiCommuneNom"
        Me.TxiCommuneNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiCommuneNom.Size = New System.Drawing.Size(382, 20)
        Me.TxiCommuneNom.TabIndex = 341
        Me.TxiCommuneNom.Tag = "NOMBRE"
        Me.TxiCommuneNom.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxiLon
        '
        Me.TxiLon.AcceptsReturn = True
        Me.TxiLon.BackColor = System.Drawing.Color.White
        Me.TxiLon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLon.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiLon.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiLon.Location = New System.Drawing.Point(254, 248)
        Me.TxiLon.MaxLength = 0
        Me.TxiLon.Multiline = True
        Me.TxiLon.Name = "TxiLon"
        Me.TxiLon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiLon.Size = New System.Drawing.Size(138, 20)
        Me.TxiLon.TabIndex = 340
        Me.TxiLon.Tag = "NOMBRE"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 346)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 338
        Me.Label7.Text = "Code restrictif"
        '
        'TxiRestrict
        '
        Me.TxiRestrict.AcceptsReturn = True
        Me.TxiRestrict.BackColor = System.Drawing.Color.White
        Me.TxiRestrict.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiRestrict.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiRestrict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiRestrict.Location = New System.Drawing.Point(116, 344)
        Me.TxiRestrict.MaxLength = 0
        Me.TxiRestrict.Multiline = True
        Me.TxiRestrict.Name = "TxiRestrict"
        Me.TxiRestrict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiRestrict.Size = New System.Drawing.Size(198, 20)
        Me.TxiRestrict.TabIndex = 337
        Me.TxiRestrict.Tag = "NOMBRE"
        Me.TxiRestrict.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxiEsProt
        '
        Me.TxiEsProt.AcceptsReturn = True
        Me.TxiEsProt.BackColor = System.Drawing.Color.White
        Me.TxiEsProt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiEsProt.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiEsProt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiEsProt.Location = New System.Drawing.Point(116, 320)
        Me.TxiEsProt.MaxLength = 0
        Me.TxiEsProt.Multiline = True
        Me.TxiEsProt.Name = "TxiEsProt"
        Me.TxiEsProt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiEsProt.Size = New System.Drawing.Size(198, 20)
        Me.TxiEsProt.TabIndex = 336
        Me.TxiEsProt.Tag = "NOMBRE"
        Me.TxiEsProt.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TxiNombre
        '
        Me.TxiNombre.AcceptsReturn = True
        Me.TxiNombre.BackColor = System.Drawing.Color.White
        Me.TxiNombre.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNombre.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiNombre.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiNombre.Location = New System.Drawing.Point(116, 224)
        Me.TxiNombre.MaxLength = 0
        Me.TxiNombre.Multiline = True
        Me.TxiNombre.Name = "TxiNombre"
        Me.TxiNombre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiNombre.Size = New System.Drawing.Size(198, 20)
        Me.TxiNombre.TabIndex = 335
        Me.TxiNombre.Tag = "NOMBRE"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(8, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(94, 17)
        Me.Label4.TabIndex = 333
        Me.Label4.Text = "Dates"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 178)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(94, 17)
        Me.Label2.TabIndex = 332
        Me.Label2.Text = "Observateurs"
        '
        'TxiOrigId
        '
        Me.TxiOrigId.AcceptsReturn = True
        Me.TxiOrigId.BackColor = System.Drawing.Color.White
        Me.TxiOrigId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiOrigId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiOrigId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiOrigId.Location = New System.Drawing.Point(504, 8)
        Me.TxiOrigId.MaxLength = 0
        Me.TxiOrigId.Multiline = True
        Me.TxiOrigId.Name = "TxiOrigId"
        Me.TxiOrigId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiOrigId.Size = New System.Drawing.Size(132, 20)
        Me.TxiOrigId.TabIndex = 330
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(452, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(48, 17)
        Me.Label6.TabIndex = 329
        Me.Label6.Text = "Origine"
        '
        'TxiId
        '
        Me.TxiId.AcceptsReturn = True
        Me.TxiId.BackColor = System.Drawing.Color.White
        Me.TxiId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiId.Location = New System.Drawing.Point(348, 8)
        Me.TxiId.MaxLength = 0
        Me.TxiId.Multiline = True
        Me.TxiId.Name = "TxiId"
        Me.TxiId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiId.Size = New System.Drawing.Size(72, 20)
        Me.TxiId.TabIndex = 328
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(270, 10)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(106, 17)
        Me.Label5.TabIndex = 327
        Me.Label5.Text = "Observation"
        '
        'TxiBaseId
        '
        Me.TxiBaseId.AcceptsReturn = True
        Me.TxiBaseId.BackColor = System.Drawing.Color.White
        Me.TxiBaseId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiBaseId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiBaseId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiBaseId.Location = New System.Drawing.Point(116, 8)
        Me.TxiBaseId.MaxLength = 0
        Me.TxiBaseId.Multiline = True
        Me.TxiBaseId.Name = "TxiBaseId"
        Me.TxiBaseId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiBaseId.Size = New System.Drawing.Size(132, 20)
        Me.TxiBaseId.TabIndex = 326
        '
        'TxiDate
        '
        Me.TxiDate.AcceptsReturn = True
        Me.TxiDate.BackColor = System.Drawing.SystemColors.Window
        Me.TxiDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDate.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiDate.Location = New System.Drawing.Point(116, 152)
        Me.TxiDate.MaxLength = 0
        Me.TxiDate.Multiline = True
        Me.TxiDate.Name = "TxiDate"
        Me.TxiDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDate.Size = New System.Drawing.Size(198, 20)
        Me.TxiDate.TabIndex = 175
        Me.TxiDate.Tag = "RELV"
        '
        'TxiPlace
        '
        Me.TxiPlace.AcceptsReturn = True
        Me.TxiPlace.BackColor = System.Drawing.SystemColors.Window
        Me.TxiPlace.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiPlace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiPlace.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxiPlace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiPlace.Location = New System.Drawing.Point(116, 200)
        Me.TxiPlace.MaxLength = 0
        Me.TxiPlace.Multiline = True
        Me.TxiPlace.Name = "TxiPlace"
        Me.TxiPlace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiPlace.Size = New System.Drawing.Size(520, 20)
        Me.TxiPlace.TabIndex = 176
        Me.TxiPlace.Tag = "SRCE"
        '
        'LblAltNom
        '
        Me.LblAltNom.BackColor = System.Drawing.Color.Transparent
        Me.LblAltNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblAltNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblAltNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblAltNom.Location = New System.Drawing.Point(8, 130)
        Me.LblAltNom.Name = "LblAltNom"
        Me.LblAltNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblAltNom.Size = New System.Drawing.Size(94, 17)
        Me.LblAltNom.TabIndex = 184
        Me.LblAltNom.Text = "Relevé"
        '
        'CboTaxo
        '
        Me.CboTaxo.BackColor = System.Drawing.Color.White
        Me.CboTaxo.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboTaxo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CboTaxo.Location = New System.Drawing.Point(116, 32)
        Me.CboTaxo.Name = "CboTaxo"
        Me.CboTaxo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboTaxo.Size = New System.Drawing.Size(202, 28)
        Me.CboTaxo.TabIndex = 211
        '
        'LblCoor
        '
        Me.LblCoor.BackColor = System.Drawing.Color.Transparent
        Me.LblCoor.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblCoor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblCoor.Location = New System.Drawing.Point(8, 322)
        Me.LblCoor.Name = "LblCoor"
        Me.LblCoor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblCoor.Size = New System.Drawing.Size(114, 13)
        Me.LblCoor.TabIndex = 216
        Me.LblCoor.Text = "Espace protégé"
        '
        'TxiObsvNom
        '
        Me.TxiObsvNom.AcceptsReturn = True
        Me.TxiObsvNom.BackColor = System.Drawing.Color.White
        Me.TxiObsvNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiObsvNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiObsvNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxiObsvNom.Location = New System.Drawing.Point(116, 176)
        Me.TxiObsvNom.MaxLength = 0
        Me.TxiObsvNom.Multiline = True
        Me.TxiObsvNom.Name = "TxiObsvNom"
        Me.TxiObsvNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiObsvNom.Size = New System.Drawing.Size(520, 20)
        Me.TxiObsvNom.TabIndex = 190
        Me.TxiObsvNom.Tag = "DATE"
        '
        'LblParent
        '
        Me.LblParent.BackColor = System.Drawing.Color.Transparent
        Me.LblParent.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblParent.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblParent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblParent.Location = New System.Drawing.Point(8, 226)
        Me.LblParent.Name = "LblParent"
        Me.LblParent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblParent.Size = New System.Drawing.Size(89, 17)
        Me.LblParent.TabIndex = 187
        Me.LblParent.Text = "Nombre"
        '
        'LblSynonym
        '
        Me.LblSynonym.BackColor = System.Drawing.Color.Transparent
        Me.LblSynonym.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblSynonym.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSynonym.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblSynonym.Location = New System.Drawing.Point(8, 202)
        Me.LblSynonym.Name = "LblSynonym"
        Me.LblSynonym.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblSynonym.Size = New System.Drawing.Size(89, 17)
        Me.LblSynonym.TabIndex = 180
        Me.LblSynonym.Text = "Lieu"
        '
        'LblVernacul
        '
        Me.LblVernacul.BackColor = System.Drawing.Color.Transparent
        Me.LblVernacul.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVernacul.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblVernacul.Location = New System.Drawing.Point(8, 82)
        Me.LblVernacul.Name = "LblVernacul"
        Me.LblVernacul.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVernacul.Size = New System.Drawing.Size(82, 21)
        Me.LblVernacul.TabIndex = 179
        Me.LblVernacul.Text = "Nom commun"
        '
        'LbNom
        '
        Me.LbNom.BackColor = System.Drawing.Color.Transparent
        Me.LbNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbNom.Location = New System.Drawing.Point(8, 34)
        Me.LbNom.Name = "LbNom"
        Me.LbNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbNom.Size = New System.Drawing.Size(104, 17)
        Me.LbNom.TabIndex = 167
        Me.LbNom.Text = "Taxon"
        '
        'LblLatin
        '
        Me.LblLatin.BackColor = System.Drawing.Color.Transparent
        Me.LblLatin.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLatin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblLatin.Location = New System.Drawing.Point(8, 58)
        Me.LblLatin.Name = "LblLatin"
        Me.LblLatin.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLatin.Size = New System.Drawing.Size(70, 17)
        Me.LblLatin.TabIndex = 165
        Me.LblLatin.Text = "Nom latin"
        '
        'LblNom
        '
        Me.LblNom.BackColor = System.Drawing.Color.Transparent
        Me.LblNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblNom.Location = New System.Drawing.Point(8, 10)
        Me.LblNom.Name = "LblNom"
        Me.LblNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblNom.Size = New System.Drawing.Size(106, 17)
        Me.LblNom.TabIndex = 160
        Me.LblNom.Text = "Identifiant base"
        '
        'TxiDivDon
        '
        Me.TxiDivDon.AcceptsReturn = True
        Me.TxiDivDon.BackColor = System.Drawing.Color.White
        Me.TxiDivDon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDivDon.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxiDivDon.ForeColor = System.Drawing.Color.Black
        Me.TxiDivDon.Location = New System.Drawing.Point(466, 56)
        Me.TxiDivDon.MaxLength = 0
        Me.TxiDivDon.Multiline = True
        Me.TxiDivDon.Name = "TxiDivDon"
        Me.TxiDivDon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxiDivDon.Size = New System.Drawing.Size(170, 116)
        Me.TxiDivDon.TabIndex = 161
        '
        'TxtTaxo
        '
        Me.TxtTaxo.AcceptsReturn = True
        Me.TxtTaxo.BackColor = System.Drawing.Color.White
        Me.TxtTaxo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtTaxo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTaxo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTaxo.Location = New System.Drawing.Point(116, 56)
        Me.TxtTaxo.MaxLength = 0
        Me.TxtTaxo.Multiline = True
        Me.TxtTaxo.Name = "TxtTaxo"
        Me.TxtTaxo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTaxo.Size = New System.Drawing.Size(345, 20)
        Me.TxtTaxo.TabIndex = 331
        '
        'DbuTaxo
        '
        Me.DbuTaxo.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DbuTaxo.AutoCompletion = True
        Me.DbuTaxo.Caption = ""
        Me.DbuTaxo.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DbuTaxo.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DbuTaxo.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.LeftDown
        Me.DbuTaxo.DropDownWidth = 540
        Me.DbuTaxo.EditorBackColor = System.Drawing.Color.White
        Me.DbuTaxo.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuTaxo.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.DbuTaxo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DbuTaxo.Images.Add(CType(resources.GetObject("DbuTaxo.Images"), System.Drawing.Image))
        Me.DbuTaxo.ItemHeight = 16
        Me.DbuTaxo.Location = New System.Drawing.Point(116, 56)
        Me.DbuTaxo.MatchEntryTimeout = CType(2000, Long)
        Me.DbuTaxo.MaxDropDownItems = CType(30, Short)
        Me.DbuTaxo.MaxLength = 32767
        Me.DbuTaxo.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.DbuTaxo.Name = "DbuTaxo"
        Me.DbuTaxo.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.DbuTaxo.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.DbuTaxo.Size = New System.Drawing.Size(344, 27)
        Me.DbuTaxo.TabIndex = 339
        Me.DbuTaxo.PropBag = resources.GetString("DbuTaxo.PropBag")
        '
        'TimFocus
        '
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Lucida Sans", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(6, 1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(636, 33)
        Me.Label1.TabIndex = 346
        Me.Label1.Text = "COBS (BASE CENTRALE D'OBSERVATIONS)"
        '
        'FraLoad
        '
        Me.FraLoad.Location = New System.Drawing.Point(214, 58)
        Me.FraLoad.Name = "FraLoad"
        Me.FraLoad.Size = New System.Drawing.Size(38, 30)
        Me.FraLoad.TabIndex = 339
        Me.FraLoad.Visible = False
        '
        'LblPrep
        '
        Me.LblPrep.AutoSize = True
        Me.LblPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPrep.Location = New System.Drawing.Point(301, 10)
        Me.LblPrep.Name = "LblPrep"
        Me.LblPrep.Size = New System.Drawing.Size(77, 25)
        Me.LblPrep.TabIndex = 340
        Me.LblPrep.Text = "Label1"
        Me.LblPrep.Visible = False
        '
        'PicPrep
        '
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(162, 56)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(40, 30)
        Me.PicPrep.TabIndex = 338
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
        Me.CboExtract.TabIndex = 327
        '
        'TimFra0
        '
        '
        'FraPad
        '
        Me.FraPad.BackColor = System.Drawing.Color.White
        Me.FraPad.Controls.Add(Me.CmdChangeKey)
        Me.FraPad.Controls.Add(Me.CmdAddNew)
        Me.FraPad.Controls.Add(Me.CmdEdit)
        Me.FraPad.Controls.Add(Me.CmdBack)
        Me.FraPad.Controls.Add(Me.CmdNext)
        Me.FraPad.Controls.Add(Me.PictureBox2)
        Me.FraPad.Location = New System.Drawing.Point(668, 25)
        Me.FraPad.Name = "FraPad"
        Me.FraPad.Size = New System.Drawing.Size(67, 85)
        Me.FraPad.TabIndex = 345
        '
        'CmdChangeKey
        '
        Me.CmdChangeKey.Border = False
        Me.CmdChangeKey.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdChangeKey.GroupKey = Nothing
        Me.CmdChangeKey.HoverColor = System.Drawing.Color.Empty
        Me.CmdChangeKey.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdChangeKey.HoverImage = CType(resources.GetObject("CmdChangeKey.HoverImage"), System.Drawing.Image)
        Me.CmdChangeKey.Image = CType(resources.GetObject("CmdChangeKey.Image"), System.Drawing.Image)
        Me.CmdChangeKey.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdChangeKey.Location = New System.Drawing.Point(12, 62)
        Me.CmdChangeKey.Name = "CmdChangeKey"
        Me.CmdChangeKey.Selected = False
        Me.CmdChangeKey.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdChangeKey.Size = New System.Drawing.Size(44, 22)
        Me.CmdChangeKey.TabIndex = 312
        Me.CmdChangeKey.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CmdAddNew
        '
        Me.CmdAddNew.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdAddNew.GroupKey = Nothing
        Me.CmdAddNew.HoverColor = System.Drawing.Color.Empty
        Me.CmdAddNew.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdAddNew.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdAddNew.Location = New System.Drawing.Point(35, 69)
        Me.CmdAddNew.Name = "CmdAddNew"
        Me.CmdAddNew.Selected = False
        Me.CmdAddNew.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdAddNew.Size = New System.Drawing.Size(16, 10)
        Me.CmdAddNew.TabIndex = 371
        Me.CmdAddNew.Text = "HoverButton1"
        Me.CmdAddNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdAddNew.Visible = False
        '
        'CmdEdit
        '
        Me.CmdEdit.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdEdit.GroupKey = Nothing
        Me.CmdEdit.HoverColor = System.Drawing.Color.Empty
        Me.CmdEdit.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdEdit.Location = New System.Drawing.Point(15, 68)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Selected = False
        Me.CmdEdit.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdEdit.Size = New System.Drawing.Size(16, 10)
        Me.CmdEdit.TabIndex = 370
        Me.CmdEdit.Text = "HoverButton1"
        Me.CmdEdit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdEdit.Visible = False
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
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer))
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
        Me.CmdPlus.FlatAppearance.BorderColor = System.Drawing.Color.FromArgb(CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer), CType(CType(196, Byte), Integer))
        Me.CmdPlus.FlatAppearance.BorderSize = 2
        Me.CmdPlus.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Red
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
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSCartBlue32H.png", CType(resources.GetObject("Stt.Images1"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'ChkNetN
        '
        Me.ChkNetN.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkNetN.Location = New System.Drawing.Point(5, 8)
        Me.ChkNetN.Name = "ChkNetN"
        Me.ChkNetN.Size = New System.Drawing.Size(14, 17)
        Me.ChkNetN.TabIndex = 398
        Me.Stt.SetToolTip(Me.ChkNetN, resources.GetString("ChkNetN.ToolTip"))
        Me.ChkNetN.UseVisualStyleBackColor = True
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
        Me.CmdGoom.Location = New System.Drawing.Point(110, 2)
        Me.CmdGoom.Name = "CmdGoom"
        Me.CmdGoom.Selected = False
        Me.CmdGoom.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdGoom.Size = New System.Drawing.Size(32, 32)
        Me.CmdGoom.TabIndex = 20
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
        Me.CmdDeleteMarq.Location = New System.Drawing.Point(2, 2)
        Me.CmdDeleteMarq.Name = "CmdDeleteMarq"
        Me.CmdDeleteMarq.Selected = False
        Me.CmdDeleteMarq.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdDeleteMarq.Size = New System.Drawing.Size(32, 32)
        Me.CmdDeleteMarq.TabIndex = 19
        Me.CmdDeleteMarq.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdDeleteMarq, resources.GetString("CmdDeleteMarq.ToolTip"))
        '
        'CmdOneTaxon
        '
        Me.CmdOneTaxon.Border = False
        Me.CmdOneTaxon.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdOneTaxon.DisabledImage = CType(resources.GetObject("CmdOneTaxon.DisabledImage"), System.Drawing.Image)
        Me.CmdOneTaxon.GroupKey = Nothing
        Me.CmdOneTaxon.HoverColor = System.Drawing.Color.Empty
        Me.CmdOneTaxon.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdOneTaxon.HoverImage = CType(resources.GetObject("CmdOneTaxon.HoverImage"), System.Drawing.Image)
        Me.CmdOneTaxon.Image = CType(resources.GetObject("CmdOneTaxon.Image"), System.Drawing.Image)
        Me.CmdOneTaxon.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdOneTaxon.Location = New System.Drawing.Point(74, 2)
        Me.CmdOneTaxon.Name = "CmdOneTaxon"
        Me.CmdOneTaxon.Selected = False
        Me.CmdOneTaxon.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdOneTaxon.Size = New System.Drawing.Size(32, 32)
        Me.CmdOneTaxon.TabIndex = 18
        Me.CmdOneTaxon.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdOneTaxon, resources.GetString("CmdOneTaxon.ToolTip"))
        '
        'CmdAllTaxa
        '
        Me.CmdAllTaxa.Border = False
        Me.CmdAllTaxa.BorderColor = System.Drawing.Color.FromArgb(CType(CType(179, Byte), Integer), CType(CType(176, Byte), Integer), CType(CType(208, Byte), Integer))
        Me.CmdAllTaxa.DisabledImage = CType(resources.GetObject("CmdAllTaxa.DisabledImage"), System.Drawing.Image)
        Me.CmdAllTaxa.GroupKey = Nothing
        Me.CmdAllTaxa.HoverColor = System.Drawing.Color.Empty
        Me.CmdAllTaxa.HoverForeColor = System.Drawing.Color.Empty
        Me.CmdAllTaxa.HoverImage = CType(resources.GetObject("CmdAllTaxa.HoverImage"), System.Drawing.Image)
        Me.CmdAllTaxa.Image = CType(resources.GetObject("CmdAllTaxa.Image"), System.Drawing.Image)
        Me.CmdAllTaxa.ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CmdAllTaxa.Location = New System.Drawing.Point(38, 2)
        Me.CmdAllTaxa.Name = "CmdAllTaxa"
        Me.CmdAllTaxa.Selected = False
        Me.CmdAllTaxa.SelectedColor = System.Drawing.Color.LightGray
        Me.CmdAllTaxa.Size = New System.Drawing.Size(32, 32)
        Me.CmdAllTaxa.TabIndex = 17
        Me.CmdAllTaxa.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Stt.SetToolTip(Me.CmdAllTaxa, resources.GetString("CmdAllTaxa.ToolTip"))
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
        'TziCommand
        '
        Me.TziCommand.AcceptsReturn = True
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TziCommand.ForeColor = System.Drawing.Color.Black
        Me.TziCommand.Location = New System.Drawing.Point(556, 2)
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
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.FraHide.Controls.Add(Me.LblNetN)
        Me.FraHide.Controls.Add(Me.ChkNetN)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        Me.FraHide.TabIndex = 342
        '
        'LblNetN
        '
        Me.LblNetN.Location = New System.Drawing.Point(21, 8)
        Me.LblNetN.Name = "LblNetN"
        Me.LblNetN.Size = New System.Drawing.Size(48, 28)
        Me.LblNetN.TabIndex = 399
        Me.LblNetN.Text = "Mode" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "N et N"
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
        Me.CboCateg.TabIndex = 331
        Me.CboCateg.Text = "Combo1"
        '
        'DboName
        '
        Me.DboName.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.DboName.AutoCompletion = True
        Me.DboName.Caption = ""
        Me.DboName.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.DboName.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.DboName.DropdownPosition = C1.Win.C1List.DropdownPositionEnum.LeftDown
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
        Me.DboName.TabIndex = 332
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
        Me.TxtMsg.TabIndex = 328
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdGoom)
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdOneTaxon)
        Me.FraView.Controls.Add(Me.CmdAllTaxa)
        Me.FraView.Controls.Add(Me.CmdTtemp)
        Me.FraView.Location = New System.Drawing.Point(412, 75)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(248, 36)
        Me.FraView.TabIndex = 367
        '
        'TxtKey
        '
        Me.TxtKey.AcceptsReturn = True
        Me.TxtKey.BackColor = System.Drawing.Color.White
        Me.TxtKey.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtKey.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtKey.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtKey.Location = New System.Drawing.Point(412, 114)
        Me.TxtKey.MaxLength = 0
        Me.TxtKey.Multiline = True
        Me.TxtKey.Name = "TxtKey"
        Me.TxtKey.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtKey.Size = New System.Drawing.Size(322, 16)
        Me.TxtKey.TabIndex = 368
        '
        'DiaKey
        '
        Me.DiaKey.FileName = "OpenFileDialog1"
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
        Me.PicCount.TabIndex = 396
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
        Me.LziCommand.Location = New System.Drawing.Point(544, 8)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
        Me.LziCommand.TabIndex = 397
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
        '
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(173, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(189, Byte), Integer))
        Me.FraEdit.Location = New System.Drawing.Point(246, 251)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(248, 36)
        Me.FraEdit.TabIndex = 398
        Me.FraEdit.Visible = False
        '
        'FraSpatial
        '
        Me.FraSpatial.Controls.Add(Me.CboSpatial)
        Me.FraSpatial.Controls.Add(Me.LblSpatial)
        Me.FraSpatial.Location = New System.Drawing.Point(409, 106)
        Me.FraSpatial.Name = "FraSpatial"
        Me.FraSpatial.Size = New System.Drawing.Size(254, 28)
        Me.FraSpatial.TabIndex = 408
        Me.FraSpatial.Visible = False
        '
        'CboSpatial
        '
        Me.CboSpatial.DropDownWidth = 320
        Me.CboSpatial.FormattingEnabled = True
        Me.CboSpatial.Location = New System.Drawing.Point(61, 4)
        Me.CboSpatial.Name = "CboSpatial"
        Me.CboSpatial.Size = New System.Drawing.Size(188, 28)
        Me.CboSpatial.TabIndex = 1
        '
        'LblSpatial
        '
        Me.LblSpatial.AutoSize = True
        Me.LblSpatial.Location = New System.Drawing.Point(12, 9)
        Me.LblSpatial.Name = "LblSpatial"
        Me.LblSpatial.Size = New System.Drawing.Size(58, 20)
        Me.LblSpatial.TabIndex = 0
        Me.LblSpatial.Text = "Spatial"
        '
        'FrmCOBS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(250, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraSpatial)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.TxtKey)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.Fra0)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.FraLoad)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.TxtMsg)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmCOBS"
        Me.Text = "COBS (BASE CENTRALE D'OBSERVATIONS)"
        Me.Fra0.ResumeLayout(False)
        Me.Fra0.PerformLayout()
        Me.FraKey.ResumeLayout(False)
        Me.FraKey.PerformLayout()
        CType(Me.DbuTaxo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicPrep.ResumeLayout(False)
        Me.PicPrep.PerformLayout()
        Me.FraPad.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraHide.ResumeLayout(False)
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraView.ResumeLayout(False)
        Me.PicCount.ResumeLayout(False)
        Me.FraSpatial.ResumeLayout(False)
        Me.FraSpatial.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
