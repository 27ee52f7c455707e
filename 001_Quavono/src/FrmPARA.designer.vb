Partial Class FrmPARA
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPARA))
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.CmdElse = New System.Windows.Forms.Button()
        Me.FraPrefer = New System.Windows.Forms.Panel()
        Me.FraDashboard = New System.Windows.Forms.Panel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.FraMissing = New System.Windows.Forms.Panel()
        Me.LblMissingResults = New System.Windows.Forms.Label()
        Me.CmdMissing = New System.Windows.Forms.Button()
        Me.CboSlave = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.CmdCloseDashB = New System.Windows.Forms.Button()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.LblNoTEnrT = New System.Windows.Forms.Label()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.RadNoTEnr = New System.Windows.Forms.RadioButton()
        Me.LblNoTEnr = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.LblNoTRefT = New System.Windows.Forms.Label()
        Me.LblNoTRef = New System.Windows.Forms.Label()
        Me.RadNoTRef = New System.Windows.Forms.RadioButton()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.LblEsprotT = New System.Windows.Forms.Label()
        Me.LblEsprot = New System.Windows.Forms.Label()
        Me.LblCommuneT = New System.Windows.Forms.Label()
        Me.RadEsprot = New System.Windows.Forms.RadioButton()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.RadCommune = New System.Windows.Forms.RadioButton()
        Me.LblCommune = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.LblGeodirT = New System.Windows.Forms.Label()
        Me.LblGeodir = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.LblGeoglobT = New System.Windows.Forms.Label()
        Me.RadGeodir = New System.Windows.Forms.RadioButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.RadGeoglob = New System.Windows.Forms.RadioButton()
        Me.LblGeoglob = New System.Windows.Forms.Label()
        Me.LblDefinition = New System.Windows.Forms.Label()
        Me.CmdRefreshDashB = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.FraAdmin = New System.Windows.Forms.Panel()
        Me.CmdAtlasImage = New System.Windows.Forms.Button()
        Me.CmdAtlasSIG = New System.Windows.Forms.Button()
        Me.ChkAtlasActiv = New System.Windows.Forms.CheckBox()
        Me.CmdOKAtlas = New System.Windows.Forms.Button()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.CmdOKParams = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TxiAtlasConstraints = New System.Windows.Forms.TextBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TxiAtlasSquareSensi = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.ChkAtlasOKPoints = New System.Windows.Forms.CheckBox()
        Me.TxiAtlasSpSensi = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TxiAtlasSpDiscov = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TxiAtlasPresent = New System.Windows.Forms.TextBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TxiAtlasTitle = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblMasterKey = New System.Windows.Forms.Label()
        Me.CmdMasterKey = New System.Windows.Forms.Button()
        Me.CmdCancelParams = New System.Windows.Forms.Button()
        Me.TxiAtlasCoorDefault = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtCobsActivation = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TxiReplicOptSITE = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TxiReplicOptSRCE = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxiReplicOptRELV = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxiMasterKey = New System.Windows.Forms.TextBox()
        Me.TxiBaseMasterID = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxiBaseID = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ChkUUID = New System.Windows.Forms.CheckBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TxtExportNull = New System.Windows.Forms.TextBox()
        Me.TxtExportAdded = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ChkAlphaTeam = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.TxtLimitCommune = New System.Windows.Forms.TextBox()
        Me.ChkObseOpen = New System.Windows.Forms.CheckBox()
        Me.CboExportDelim = New System.Windows.Forms.ComboBox()
        Me.CboExportEncod = New System.Windows.Forms.ComboBox()
        Me.TxtAutoRelvSite = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ChkDEE10 = New System.Windows.Forms.CheckBox()
        Me.TxtDEEdsPubPr = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TxtDEEGestDonnees = New System.Windows.Forms.TextBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TxtDEEPSDetermin = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.CboDEEPrefDetermin = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.CboDEEGeoProj = New System.Windows.Forms.ComboBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.ChkSiteCoorObse = New System.Windows.Forms.CheckBox()
        Me.ChkDefaultSrce = New System.Windows.Forms.CheckBox()
        Me.ChkGoomDirect = New System.Windows.Forms.CheckBox()
        Me.TxtGDALSIGLib = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.CboLL = New System.Windows.Forms.ComboBox()
        Me.LblLL = New System.Windows.Forms.Label()
        Me.CboLatLonFormat = New System.Windows.Forms.ComboBox()
        Me.LblLatLonFormat = New System.Windows.Forms.Label()
        Me.ChkOBSEOKUniDp = New System.Windows.Forms.CheckBox()
        Me.TxtTTMPPagin = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.ChkHLText = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.CboScaleF = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.ChkTLoc = New System.Windows.Forms.CheckBox()
        Me.CmdCancelPrefer = New System.Windows.Forms.Button()
        Me.CmdOKPrefer = New System.Windows.Forms.Button()
        Me.ChkCommune = New System.Windows.Forms.CheckBox()
        Me.ChkLatLonCar = New System.Windows.Forms.CheckBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TxtDocuFolder = New System.Windows.Forms.TextBox()
        Me.CboNetN = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TxtExportFolder = New System.Windows.Forms.TextBox()
        Me.ChkGoomSep = New System.Windows.Forms.CheckBox()
        Me.ChkCartSep = New System.Windows.Forms.CheckBox()
        Me.ChkSttObsMenu = New System.Windows.Forms.CheckBox()
        Me.ChkGoomOpen = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.TxtSiteLimit = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TxtObseLimit = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.TxtTaxoLimit = New System.Windows.Forms.TextBox()
        Me.ChkEffc = New System.Windows.Forms.CheckBox()
        Me.ChkForDups = New System.Windows.Forms.CheckBox()
        Me.LblLocalTaxoPath = New System.Windows.Forms.Label()
        Me.TxtLocalTaxoPath = New System.Windows.Forms.TextBox()
        Me.LblSIGfolder = New System.Windows.Forms.Label()
        Me.TxtSigfolder = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.LblNearest = New System.Windows.Forms.Label()
        Me.TxtNearest = New System.Windows.Forms.TextBox()
        Me.ChkTaxoExtend = New System.Windows.Forms.CheckBox()
        Me.ChkGoomAddress = New System.Windows.Forms.CheckBox()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.ChkExtWKT = New System.Windows.Forms.CheckBox()
        Me.FraPrefer.SuspendLayout()
        Me.FraDashboard.SuspendLayout()
        Me.FraMissing.SuspendLayout()
        Me.FraAdmin.SuspendLayout()
        Me.SuspendLayout()
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.Default
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("rafraichir.png", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        '
        'CmdElse
        '
        Me.CmdElse.BackColor = System.Drawing.SystemColors.Control
        Me.CmdElse.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdElse.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdElse.Image = CType(resources.GetObject("CmdElse.Image"), System.Drawing.Image)
        Me.CmdElse.Location = New System.Drawing.Point(449, 551)
        Me.CmdElse.Name = "CmdElse"
        Me.CmdElse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdElse.Size = New System.Drawing.Size(19, 17)
        Me.CmdElse.TabIndex = 167
        Me.CmdElse.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Stt.SetToolTip(Me.CmdElse, resources.GetString("CmdElse.ToolTip"))
        Me.CmdElse.UseVisualStyleBackColor = False
        '
        'FraPrefer
        '
        Me.FraPrefer.Controls.Add(Me.ChkExtWKT)
        Me.FraPrefer.Controls.Add(Me.FraDashboard)
        Me.FraPrefer.Controls.Add(Me.FraAdmin)
        Me.FraPrefer.Controls.Add(Me.ChkUUID)
        Me.FraPrefer.Controls.Add(Me.Label23)
        Me.FraPrefer.Controls.Add(Me.TxtExportNull)
        Me.FraPrefer.Controls.Add(Me.TxtExportAdded)
        Me.FraPrefer.Controls.Add(Me.Label18)
        Me.FraPrefer.Controls.Add(Me.ChkAlphaTeam)
        Me.FraPrefer.Controls.Add(Me.Label37)
        Me.FraPrefer.Controls.Add(Me.Label38)
        Me.FraPrefer.Controls.Add(Me.TxtLimitCommune)
        Me.FraPrefer.Controls.Add(Me.ChkObseOpen)
        Me.FraPrefer.Controls.Add(Me.CboExportDelim)
        Me.FraPrefer.Controls.Add(Me.CboExportEncod)
        Me.FraPrefer.Controls.Add(Me.TxtAutoRelvSite)
        Me.FraPrefer.Controls.Add(Me.Label14)
        Me.FraPrefer.Controls.Add(Me.ChkDEE10)
        Me.FraPrefer.Controls.Add(Me.TxtDEEdsPubPr)
        Me.FraPrefer.Controls.Add(Me.Label52)
        Me.FraPrefer.Controls.Add(Me.TxtDEEGestDonnees)
        Me.FraPrefer.Controls.Add(Me.Label51)
        Me.FraPrefer.Controls.Add(Me.TxtDEEPSDetermin)
        Me.FraPrefer.Controls.Add(Me.Label50)
        Me.FraPrefer.Controls.Add(Me.CboDEEPrefDetermin)
        Me.FraPrefer.Controls.Add(Me.Label48)
        Me.FraPrefer.Controls.Add(Me.CboDEEGeoProj)
        Me.FraPrefer.Controls.Add(Me.Label46)
        Me.FraPrefer.Controls.Add(Me.Label42)
        Me.FraPrefer.Controls.Add(Me.ChkSiteCoorObse)
        Me.FraPrefer.Controls.Add(Me.ChkDefaultSrce)
        Me.FraPrefer.Controls.Add(Me.ChkGoomDirect)
        Me.FraPrefer.Controls.Add(Me.TxtGDALSIGLib)
        Me.FraPrefer.Controls.Add(Me.Label31)
        Me.FraPrefer.Controls.Add(Me.CboLL)
        Me.FraPrefer.Controls.Add(Me.LblLL)
        Me.FraPrefer.Controls.Add(Me.CboLatLonFormat)
        Me.FraPrefer.Controls.Add(Me.LblLatLonFormat)
        Me.FraPrefer.Controls.Add(Me.ChkOBSEOKUniDp)
        Me.FraPrefer.Controls.Add(Me.TxtTTMPPagin)
        Me.FraPrefer.Controls.Add(Me.Label40)
        Me.FraPrefer.Controls.Add(Me.ChkHLText)
        Me.FraPrefer.Controls.Add(Me.Label34)
        Me.FraPrefer.Controls.Add(Me.Label29)
        Me.FraPrefer.Controls.Add(Me.CboScaleF)
        Me.FraPrefer.Controls.Add(Me.Label20)
        Me.FraPrefer.Controls.Add(Me.CmdElse)
        Me.FraPrefer.Controls.Add(Me.ChkTLoc)
        Me.FraPrefer.Controls.Add(Me.CmdCancelPrefer)
        Me.FraPrefer.Controls.Add(Me.CmdOKPrefer)
        Me.FraPrefer.Controls.Add(Me.ChkCommune)
        Me.FraPrefer.Controls.Add(Me.ChkLatLonCar)
        Me.FraPrefer.Controls.Add(Me.Label26)
        Me.FraPrefer.Controls.Add(Me.TxtDocuFolder)
        Me.FraPrefer.Controls.Add(Me.CboNetN)
        Me.FraPrefer.Controls.Add(Me.Label22)
        Me.FraPrefer.Controls.Add(Me.Label21)
        Me.FraPrefer.Controls.Add(Me.TxtExportFolder)
        Me.FraPrefer.Controls.Add(Me.ChkGoomSep)
        Me.FraPrefer.Controls.Add(Me.ChkCartSep)
        Me.FraPrefer.Controls.Add(Me.ChkSttObsMenu)
        Me.FraPrefer.Controls.Add(Me.ChkGoomOpen)
        Me.FraPrefer.Controls.Add(Me.Label17)
        Me.FraPrefer.Controls.Add(Me.TxtSiteLimit)
        Me.FraPrefer.Controls.Add(Me.Label19)
        Me.FraPrefer.Controls.Add(Me.TxtObseLimit)
        Me.FraPrefer.Controls.Add(Me.Label15)
        Me.FraPrefer.Controls.Add(Me.Label16)
        Me.FraPrefer.Controls.Add(Me.TxtTaxoLimit)
        Me.FraPrefer.Controls.Add(Me.ChkEffc)
        Me.FraPrefer.Controls.Add(Me.ChkForDups)
        Me.FraPrefer.Controls.Add(Me.LblLocalTaxoPath)
        Me.FraPrefer.Controls.Add(Me.TxtLocalTaxoPath)
        Me.FraPrefer.Controls.Add(Me.LblSIGfolder)
        Me.FraPrefer.Controls.Add(Me.TxtSigfolder)
        Me.FraPrefer.Controls.Add(Me.Label13)
        Me.FraPrefer.Controls.Add(Me.LblNearest)
        Me.FraPrefer.Controls.Add(Me.TxtNearest)
        Me.FraPrefer.Controls.Add(Me.ChkTaxoExtend)
        Me.FraPrefer.Controls.Add(Me.ChkGoomAddress)
        Me.FraPrefer.Location = New System.Drawing.Point(1, 2)
        Me.FraPrefer.Name = "FraPrefer"
        Me.FraPrefer.Size = New System.Drawing.Size(960, 584)
        Me.FraPrefer.TabIndex = 171
        Me.Stt.SetToolTip(Me.FraPrefer, "Préférences de couleur bleue ou grisées :<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ne peuvent ê" &
        "tre modifiées que par<br>" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "l'administrateur <b>admin</b>")
        '
        'FraDashboard
        '
        Me.FraDashboard.Controls.Add(Me.Label12)
        Me.FraDashboard.Controls.Add(Me.FraMissing)
        Me.FraDashboard.Controls.Add(Me.Label27)
        Me.FraDashboard.Controls.Add(Me.CmdCloseDashB)
        Me.FraDashboard.Controls.Add(Me.Label57)
        Me.FraDashboard.Controls.Add(Me.Label56)
        Me.FraDashboard.Controls.Add(Me.Label44)
        Me.FraDashboard.Controls.Add(Me.Label45)
        Me.FraDashboard.Controls.Add(Me.LblNoTEnrT)
        Me.FraDashboard.Controls.Add(Me.RadioButton5)
        Me.FraDashboard.Controls.Add(Me.Label47)
        Me.FraDashboard.Controls.Add(Me.RadNoTEnr)
        Me.FraDashboard.Controls.Add(Me.LblNoTEnr)
        Me.FraDashboard.Controls.Add(Me.Label49)
        Me.FraDashboard.Controls.Add(Me.LblNoTRefT)
        Me.FraDashboard.Controls.Add(Me.LblNoTRef)
        Me.FraDashboard.Controls.Add(Me.RadNoTRef)
        Me.FraDashboard.Controls.Add(Me.Label53)
        Me.FraDashboard.Controls.Add(Me.LblEsprotT)
        Me.FraDashboard.Controls.Add(Me.LblEsprot)
        Me.FraDashboard.Controls.Add(Me.LblCommuneT)
        Me.FraDashboard.Controls.Add(Me.RadEsprot)
        Me.FraDashboard.Controls.Add(Me.Label41)
        Me.FraDashboard.Controls.Add(Me.RadCommune)
        Me.FraDashboard.Controls.Add(Me.LblCommune)
        Me.FraDashboard.Controls.Add(Me.Label43)
        Me.FraDashboard.Controls.Add(Me.LblGeodirT)
        Me.FraDashboard.Controls.Add(Me.LblGeodir)
        Me.FraDashboard.Controls.Add(Me.Label33)
        Me.FraDashboard.Controls.Add(Me.Label32)
        Me.FraDashboard.Controls.Add(Me.LblGeoglobT)
        Me.FraDashboard.Controls.Add(Me.RadGeodir)
        Me.FraDashboard.Controls.Add(Me.Label30)
        Me.FraDashboard.Controls.Add(Me.Label28)
        Me.FraDashboard.Controls.Add(Me.RadGeoglob)
        Me.FraDashboard.Controls.Add(Me.LblGeoglob)
        Me.FraDashboard.Controls.Add(Me.LblDefinition)
        Me.FraDashboard.Controls.Add(Me.CmdRefreshDashB)
        Me.FraDashboard.Controls.Add(Me.Label35)
        Me.FraDashboard.Controls.Add(Me.Label39)
        Me.FraDashboard.Location = New System.Drawing.Point(51, 55)
        Me.FraDashboard.Name = "FraDashboard"
        Me.FraDashboard.Size = New System.Drawing.Size(476, 551)
        Me.FraDashboard.TabIndex = 55
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(29, 512)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(436, 17)
        Me.Label12.TabIndex = 181
        Me.Label12.Text = "(option accessble via le menu GESTION DES BASES - 2ème bouton)"
        '
        'FraMissing
        '
        Me.FraMissing.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraMissing.Controls.Add(Me.LblMissingResults)
        Me.FraMissing.Controls.Add(Me.CmdMissing)
        Me.FraMissing.Controls.Add(Me.CboSlave)
        Me.FraMissing.Controls.Add(Me.Label36)
        Me.FraMissing.Location = New System.Drawing.Point(45, 118)
        Me.FraMissing.Name = "FraMissing"
        Me.FraMissing.Size = New System.Drawing.Size(288, 380)
        Me.FraMissing.TabIndex = 180
        '
        'LblMissingResults
        '
        Me.LblMissingResults.BackColor = System.Drawing.Color.White
        Me.LblMissingResults.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMissingResults.Location = New System.Drawing.Point(19, 154)
        Me.LblMissingResults.Name = "LblMissingResults"
        Me.LblMissingResults.Size = New System.Drawing.Size(250, 206)
        Me.LblMissingResults.TabIndex = 51
        '
        'CmdMissing
        '
        Me.CmdMissing.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdMissing.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdMissing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdMissing.Location = New System.Drawing.Point(17, 86)
        Me.CmdMissing.Name = "CmdMissing"
        Me.CmdMissing.Size = New System.Drawing.Size(254, 34)
        Me.CmdMissing.TabIndex = 50
        Me.CmdMissing.Text = "Vérifier"
        Me.CmdMissing.UseVisualStyleBackColor = True
        '
        'CboSlave
        '
        Me.CboSlave.FormattingEnabled = True
        Me.CboSlave.Location = New System.Drawing.Point(17, 45)
        Me.CboSlave.Name = "CboSlave"
        Me.CboSlave.Size = New System.Drawing.Size(254, 21)
        Me.CboSlave.TabIndex = 32
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(13, 16)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(235, 23)
        Me.Label36.TabIndex = 31
        Me.Label36.Text = "Base subordonnée à vérifier :"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label27.Location = New System.Drawing.Point(29, 391)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(428, 57)
        Me.Label27.TabIndex = 93
        Me.Label27.Text = "Nota : Le fichier Zentadex_Performances.txt du dossier QuavonoData" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "fournit les durées en seconces des différentes étape" &
    "s de la séquence " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "de démarrage, et permet de repérer des anomalies éventuelle" &
    "s."
        '
        'CmdCloseDashB
        '
        Me.CmdCloseDashB.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCloseDashB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCloseDashB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCloseDashB.Location = New System.Drawing.Point(336, 458)
        Me.CmdCloseDashB.Name = "CmdCloseDashB"
        Me.CmdCloseDashB.Size = New System.Drawing.Size(116, 34)
        Me.CmdCloseDashB.TabIndex = 92
        Me.CmdCloseDashB.Text = "Fermer"
        Me.CmdCloseDashB.UseVisualStyleBackColor = True
        '
        'Label57
        '
        Me.Label57.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label57.Location = New System.Drawing.Point(22, 281)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(367, 23)
        Me.Label57.TabIndex = 91
        Me.Label57.Text = "Définition de l'indicateur :"
        Me.Label57.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label56
        '
        Me.Label56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label56.Location = New System.Drawing.Point(133, 64)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(68, 21)
        Me.Label56.TabIndex = 90
        Me.Label56.Text = "Indicateur"
        Me.Label56.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.White
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(391, 250)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(61, 17)
        Me.Label44.TabIndex = 89
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.White
        Me.Label45.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(305, 250)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(61, 17)
        Me.Label45.TabIndex = 88
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblNoTEnrT
        '
        Me.LblNoTEnrT.BackColor = System.Drawing.Color.Green
        Me.LblNoTEnrT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoTEnrT.ForeColor = System.Drawing.Color.White
        Me.LblNoTEnrT.Location = New System.Drawing.Point(391, 228)
        Me.LblNoTEnrT.Name = "LblNoTEnrT"
        Me.LblNoTEnrT.Size = New System.Drawing.Size(61, 17)
        Me.LblNoTEnrT.TabIndex = 87
        Me.LblNoTEnrT.Text = "0"
        Me.LblNoTEnrT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(25, 250)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(14, 13)
        Me.RadioButton5.TabIndex = 86
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label47.Location = New System.Drawing.Point(58, 250)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(252, 17)
        Me.Label47.TabIndex = 85
        Me.Label47.Text = "(autre)"
        '
        'RadNoTEnr
        '
        Me.RadNoTEnr.AutoSize = True
        Me.RadNoTEnr.Location = New System.Drawing.Point(25, 228)
        Me.RadNoTEnr.Name = "RadNoTEnr"
        Me.RadNoTEnr.Size = New System.Drawing.Size(14, 13)
        Me.RadNoTEnr.TabIndex = 84
        Me.RadNoTEnr.TabStop = True
        Me.RadNoTEnr.UseVisualStyleBackColor = True
        '
        'LblNoTEnr
        '
        Me.LblNoTEnr.BackColor = System.Drawing.Color.White
        Me.LblNoTEnr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoTEnr.Location = New System.Drawing.Point(305, 228)
        Me.LblNoTEnr.Name = "LblNoTEnr"
        Me.LblNoTEnr.Size = New System.Drawing.Size(61, 17)
        Me.LblNoTEnr.TabIndex = 83
        Me.LblNoTEnr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label49.Location = New System.Drawing.Point(59, 228)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(254, 17)
        Me.Label49.TabIndex = 82
        Me.Label49.Text = "Observations  sans taxon enregistré"
        '
        'LblNoTRefT
        '
        Me.LblNoTRefT.BackColor = System.Drawing.Color.Green
        Me.LblNoTRefT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoTRefT.ForeColor = System.Drawing.Color.White
        Me.LblNoTRefT.Location = New System.Drawing.Point(391, 206)
        Me.LblNoTRefT.Name = "LblNoTRefT"
        Me.LblNoTRefT.Size = New System.Drawing.Size(61, 17)
        Me.LblNoTRefT.TabIndex = 81
        Me.LblNoTRefT.Text = "0"
        Me.LblNoTRefT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblNoTRef
        '
        Me.LblNoTRef.BackColor = System.Drawing.Color.White
        Me.LblNoTRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblNoTRef.Location = New System.Drawing.Point(305, 206)
        Me.LblNoTRef.Name = "LblNoTRef"
        Me.LblNoTRef.Size = New System.Drawing.Size(61, 17)
        Me.LblNoTRef.TabIndex = 80
        Me.LblNoTRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadNoTRef
        '
        Me.RadNoTRef.AutoSize = True
        Me.RadNoTRef.Location = New System.Drawing.Point(25, 206)
        Me.RadNoTRef.Name = "RadNoTRef"
        Me.RadNoTRef.Size = New System.Drawing.Size(14, 13)
        Me.RadNoTRef.TabIndex = 78
        Me.RadNoTRef.TabStop = True
        Me.RadNoTRef.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label53.Location = New System.Drawing.Point(58, 206)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(252, 17)
        Me.Label53.TabIndex = 77
        Me.Label53.Text = "Observations  avec taxon absent du réf."
        '
        'LblEsprotT
        '
        Me.LblEsprotT.BackColor = System.Drawing.Color.White
        Me.LblEsprotT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEsprotT.Location = New System.Drawing.Point(391, 162)
        Me.LblEsprotT.Name = "LblEsprotT"
        Me.LblEsprotT.Size = New System.Drawing.Size(61, 17)
        Me.LblEsprotT.TabIndex = 73
        Me.LblEsprotT.Text = "-"
        Me.LblEsprotT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblEsprot
        '
        Me.LblEsprot.BackColor = System.Drawing.Color.White
        Me.LblEsprot.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblEsprot.Location = New System.Drawing.Point(305, 162)
        Me.LblEsprot.Name = "LblEsprot"
        Me.LblEsprot.Size = New System.Drawing.Size(61, 17)
        Me.LblEsprot.TabIndex = 72
        Me.LblEsprot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblCommuneT
        '
        Me.LblCommuneT.BackColor = System.Drawing.Color.Green
        Me.LblCommuneT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCommuneT.ForeColor = System.Drawing.Color.White
        Me.LblCommuneT.Location = New System.Drawing.Point(391, 140)
        Me.LblCommuneT.Name = "LblCommuneT"
        Me.LblCommuneT.Size = New System.Drawing.Size(61, 17)
        Me.LblCommuneT.TabIndex = 71
        Me.LblCommuneT.Text = "100"
        Me.LblCommuneT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadEsprot
        '
        Me.RadEsprot.AutoSize = True
        Me.RadEsprot.Location = New System.Drawing.Point(25, 162)
        Me.RadEsprot.Name = "RadEsprot"
        Me.RadEsprot.Size = New System.Drawing.Size(14, 13)
        Me.RadEsprot.TabIndex = 70
        Me.RadEsprot.TabStop = True
        Me.RadEsprot.UseVisualStyleBackColor = True
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(58, 162)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(252, 17)
        Me.Label41.TabIndex = 69
        Me.Label41.Text = "Taux d'identification de l'espace protégé"
        '
        'RadCommune
        '
        Me.RadCommune.AutoSize = True
        Me.RadCommune.Location = New System.Drawing.Point(25, 140)
        Me.RadCommune.Name = "RadCommune"
        Me.RadCommune.Size = New System.Drawing.Size(14, 13)
        Me.RadCommune.TabIndex = 68
        Me.RadCommune.TabStop = True
        Me.RadCommune.UseVisualStyleBackColor = True
        '
        'LblCommune
        '
        Me.LblCommune.BackColor = System.Drawing.Color.White
        Me.LblCommune.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCommune.Location = New System.Drawing.Point(305, 140)
        Me.LblCommune.Name = "LblCommune"
        Me.LblCommune.Size = New System.Drawing.Size(61, 17)
        Me.LblCommune.TabIndex = 67
        Me.LblCommune.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(59, 140)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(234, 17)
        Me.Label43.TabIndex = 66
        Me.Label43.Text = "Taux d'identification de la commune"
        '
        'LblGeodirT
        '
        Me.LblGeodirT.BackColor = System.Drawing.Color.White
        Me.LblGeodirT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGeodirT.ForeColor = System.Drawing.Color.Black
        Me.LblGeodirT.Location = New System.Drawing.Point(391, 118)
        Me.LblGeodirT.Name = "LblGeodirT"
        Me.LblGeodirT.Size = New System.Drawing.Size(61, 17)
        Me.LblGeodirT.TabIndex = 65
        Me.LblGeodirT.Text = "100"
        Me.LblGeodirT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblGeodir
        '
        Me.LblGeodir.BackColor = System.Drawing.Color.White
        Me.LblGeodir.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGeodir.Location = New System.Drawing.Point(305, 118)
        Me.LblGeodir.Name = "LblGeodir"
        Me.LblGeodir.Size = New System.Drawing.Size(61, 17)
        Me.LblGeodir.TabIndex = 64
        Me.LblGeodir.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(374, 64)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(91, 21)
        Me.Label33.TabIndex = 63
        Me.Label33.Text = "Cible"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(305, 64)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(68, 21)
        Me.Label32.TabIndex = 62
        Me.Label32.Text = "Résultat "
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblGeoglobT
        '
        Me.LblGeoglobT.BackColor = System.Drawing.Color.Green
        Me.LblGeoglobT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGeoglobT.ForeColor = System.Drawing.Color.White
        Me.LblGeoglobT.Location = New System.Drawing.Point(391, 96)
        Me.LblGeoglobT.Name = "LblGeoglobT"
        Me.LblGeoglobT.Size = New System.Drawing.Size(61, 17)
        Me.LblGeoglobT.TabIndex = 61
        Me.LblGeoglobT.Text = "100"
        Me.LblGeoglobT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'RadGeodir
        '
        Me.RadGeodir.AutoSize = True
        Me.RadGeodir.Location = New System.Drawing.Point(25, 118)
        Me.RadGeodir.Name = "RadGeodir"
        Me.RadGeodir.Size = New System.Drawing.Size(14, 13)
        Me.RadGeodir.TabIndex = 60
        Me.RadGeodir.TabStop = True
        Me.RadGeodir.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(58, 118)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(252, 17)
        Me.Label30.TabIndex = 58
        Me.Label30.Text = "Taux de géolocalisation directe"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(6, 42)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(121, 51)
        Me.Label28.TabIndex = 57
        Me.Label28.Text = "Cliquer pour" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   obtenir la" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "   définition "
        '
        'RadGeoglob
        '
        Me.RadGeoglob.AutoSize = True
        Me.RadGeoglob.Location = New System.Drawing.Point(25, 96)
        Me.RadGeoglob.Name = "RadGeoglob"
        Me.RadGeoglob.Size = New System.Drawing.Size(14, 13)
        Me.RadGeoglob.TabIndex = 56
        Me.RadGeoglob.TabStop = True
        Me.RadGeoglob.UseVisualStyleBackColor = True
        '
        'LblGeoglob
        '
        Me.LblGeoglob.BackColor = System.Drawing.Color.White
        Me.LblGeoglob.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblGeoglob.Location = New System.Drawing.Point(305, 96)
        Me.LblGeoglob.Name = "LblGeoglob"
        Me.LblGeoglob.Size = New System.Drawing.Size(61, 17)
        Me.LblGeoglob.TabIndex = 55
        Me.LblGeoglob.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblDefinition
        '
        Me.LblDefinition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDefinition.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblDefinition.Location = New System.Drawing.Point(21, 319)
        Me.LblDefinition.Name = "LblDefinition"
        Me.LblDefinition.Size = New System.Drawing.Size(428, 56)
        Me.LblDefinition.TabIndex = 54
        '
        'CmdRefreshDashB
        '
        Me.CmdRefreshDashB.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdRefreshDashB.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdRefreshDashB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdRefreshDashB.Location = New System.Drawing.Point(32, 458)
        Me.CmdRefreshDashB.Name = "CmdRefreshDashB"
        Me.CmdRefreshDashB.Size = New System.Drawing.Size(247, 34)
        Me.CmdRefreshDashB.TabIndex = 49
        Me.CmdRefreshDashB.Text = "Mettre à jour les indicateurs"
        Me.CmdRefreshDashB.UseVisualStyleBackColor = True
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(59, 96)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(251, 17)
        Me.Label35.TabIndex = 36
        Me.Label35.Text = "Taux global de gélocalisation"
        '
        'Label39
        '
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(59, 21)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(367, 23)
        Me.Label39.TabIndex = 29
        Me.Label39.Text = "TABLEAU DE BORD QUALITÉ DE LA BASE EN COURS"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FraAdmin
        '
        Me.FraAdmin.Controls.Add(Me.CmdAtlasImage)
        Me.FraAdmin.Controls.Add(Me.CmdAtlasSIG)
        Me.FraAdmin.Controls.Add(Me.ChkAtlasActiv)
        Me.FraAdmin.Controls.Add(Me.CmdOKAtlas)
        Me.FraAdmin.Controls.Add(Me.Label58)
        Me.FraAdmin.Controls.Add(Me.CmdOKParams)
        Me.FraAdmin.Controls.Add(Me.Label4)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasConstraints)
        Me.FraAdmin.Controls.Add(Me.Label55)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasSquareSensi)
        Me.FraAdmin.Controls.Add(Me.Label54)
        Me.FraAdmin.Controls.Add(Me.ChkAtlasOKPoints)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasSpSensi)
        Me.FraAdmin.Controls.Add(Me.Label10)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasSpDiscov)
        Me.FraAdmin.Controls.Add(Me.Label3)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasPresent)
        Me.FraAdmin.Controls.Add(Me.Label25)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasTitle)
        Me.FraAdmin.Controls.Add(Me.Label24)
        Me.FraAdmin.Controls.Add(Me.Label5)
        Me.FraAdmin.Controls.Add(Me.LblMasterKey)
        Me.FraAdmin.Controls.Add(Me.CmdMasterKey)
        Me.FraAdmin.Controls.Add(Me.CmdCancelParams)
        Me.FraAdmin.Controls.Add(Me.TxiAtlasCoorDefault)
        Me.FraAdmin.Controls.Add(Me.Label9)
        Me.FraAdmin.Controls.Add(Me.TxtCobsActivation)
        Me.FraAdmin.Controls.Add(Me.Label11)
        Me.FraAdmin.Controls.Add(Me.TxiReplicOptSITE)
        Me.FraAdmin.Controls.Add(Me.Label8)
        Me.FraAdmin.Controls.Add(Me.TxiReplicOptSRCE)
        Me.FraAdmin.Controls.Add(Me.Label7)
        Me.FraAdmin.Controls.Add(Me.TxiReplicOptRELV)
        Me.FraAdmin.Controls.Add(Me.Label6)
        Me.FraAdmin.Controls.Add(Me.TxiMasterKey)
        Me.FraAdmin.Controls.Add(Me.TxiBaseMasterID)
        Me.FraAdmin.Controls.Add(Me.Label2)
        Me.FraAdmin.Controls.Add(Me.TxiBaseID)
        Me.FraAdmin.Controls.Add(Me.Label1)
        Me.FraAdmin.Location = New System.Drawing.Point(244, 0)
        Me.FraAdmin.Name = "FraAdmin"
        Me.FraAdmin.Size = New System.Drawing.Size(573, 588)
        Me.FraAdmin.TabIndex = 172
        '
        'CmdAtlasImage
        '
        Me.CmdAtlasImage.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdAtlasImage.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdAtlasImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAtlasImage.Location = New System.Drawing.Point(19, 547)
        Me.CmdAtlasImage.Name = "CmdAtlasImage"
        Me.CmdAtlasImage.Size = New System.Drawing.Size(288, 25)
        Me.CmdAtlasImage.TabIndex = 209
        Me.CmdAtlasImage.Text = "Enregistrer ou modifier image"
        Me.Stt.SetToolTip(Me.CmdAtlasImage, resources.GetString("CmdAtlasImage.ToolTip"))
        Me.CmdAtlasImage.UseVisualStyleBackColor = True
        Me.CmdAtlasImage.Visible = False
        '
        'CmdAtlasSIG
        '
        Me.CmdAtlasSIG.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdAtlasSIG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdAtlasSIG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdAtlasSIG.Location = New System.Drawing.Point(486, 218)
        Me.CmdAtlasSIG.Name = "CmdAtlasSIG"
        Me.CmdAtlasSIG.Size = New System.Drawing.Size(69, 25)
        Me.CmdAtlasSIG.TabIndex = 208
        Me.CmdAtlasSIG.Text = "SIG"
        Me.Stt.SetToolTip(Me.CmdAtlasSIG, resources.GetString("CmdAtlasSIG.ToolTip"))
        Me.CmdAtlasSIG.UseVisualStyleBackColor = True
        Me.CmdAtlasSIG.Visible = False
        '
        'ChkAtlasActiv
        '
        Me.ChkAtlasActiv.Location = New System.Drawing.Point(19, 224)
        Me.ChkAtlasActiv.Name = "ChkAtlasActiv"
        Me.ChkAtlasActiv.Size = New System.Drawing.Size(83, 21)
        Me.ChkAtlasActiv.TabIndex = 207
        Me.ChkAtlasActiv.Text = "Activation"
        Me.Stt.SetToolTip(Me.ChkAtlasActiv, resources.GetString("ChkAtlasActiv.ToolTip"))
        Me.ChkAtlasActiv.UseVisualStyleBackColor = True
        '
        'CmdOKAtlas
        '
        Me.CmdOKAtlas.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKAtlas.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKAtlas.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOKAtlas.Location = New System.Drawing.Point(18, 508)
        Me.CmdOKAtlas.Name = "CmdOKAtlas"
        Me.CmdOKAtlas.Size = New System.Drawing.Size(289, 28)
        Me.CmdOKAtlas.TabIndex = 206
        Me.CmdOKAtlas.Text = "Enregistrer paramètres SerenAtlas hors image"
        Me.CmdOKAtlas.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label58.Location = New System.Drawing.Point(236, 16)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(166, 19)
        Me.Label58.TabIndex = 205
        Me.Label58.Text = "Identifiant base de données"
        '
        'CmdOKParams
        '
        Me.CmdOKParams.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKParams.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKParams.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOKParams.Location = New System.Drawing.Point(19, 148)
        Me.CmdOKParams.Name = "CmdOKParams"
        Me.CmdOKParams.Size = New System.Drawing.Size(252, 28)
        Me.CmdOKParams.TabIndex = 204
        Me.CmdOKParams.Text = "Enregistrer paramètres base"
        Me.CmdOKParams.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(34, 53)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(63, 19)
        Me.Label4.TabIndex = 203
        Me.Label4.Text = "b) options"
        '
        'TxiAtlasConstraints
        '
        Me.TxiAtlasConstraints.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasConstraints.Location = New System.Drawing.Point(96, 454)
        Me.TxiAtlasConstraints.Multiline = True
        Me.TxiAtlasConstraints.Name = "TxiAtlasConstraints"
        Me.TxiAtlasConstraints.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiAtlasConstraints.Size = New System.Drawing.Size(460, 37)
        Me.TxiAtlasConstraints.TabIndex = 202
        Me.Stt.SetToolTip(Me.TxiAtlasConstraints, resources.GetString("TxiAtlasConstraints.ToolTip"))
        '
        'Label55
        '
        Me.Label55.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label55.Location = New System.Drawing.Point(14, 452)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(80, 27)
        Me.Label55.TabIndex = 201
        Me.Label55.Text = "Autres" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "limitations"
        '
        'TxiAtlasSquareSensi
        '
        Me.TxiAtlasSquareSensi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasSquareSensi.Location = New System.Drawing.Point(518, 433)
        Me.TxiAtlasSquareSensi.Name = "TxiAtlasSquareSensi"
        Me.TxiAtlasSquareSensi.Size = New System.Drawing.Size(39, 13)
        Me.TxiAtlasSquareSensi.TabIndex = 198
        Me.Stt.SetToolTip(Me.TxiAtlasSquareSensi, resources.GetString("TxiAtlasSquareSensi.ToolTip"))
        '
        'Label54
        '
        Me.Label54.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label54.Location = New System.Drawing.Point(54, 430)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(480, 13)
        Me.Label54.TabIndex = 197
        Me.Label54.Text = "Pour ces espèces : affichage par carrés (seul) autorisé si inscrit ici en km (1, " &
    "5 ou 10)"
        '
        'ChkAtlasOKPoints
        '
        Me.ChkAtlasOKPoints.Location = New System.Drawing.Point(19, 337)
        Me.ChkAtlasOKPoints.Name = "ChkAtlasOKPoints"
        Me.ChkAtlasOKPoints.Size = New System.Drawing.Size(404, 20)
        Me.ChkAtlasOKPoints.TabIndex = 196
        Me.ChkAtlasOKPoints.Text = "Affichage par points autorisé si coché (sauf espèces très sensibles)"
        Me.Stt.SetToolTip(Me.ChkAtlasOKPoints, resources.GetString("ChkAtlasOKPoints.ToolTip"))
        Me.ChkAtlasOKPoints.UseVisualStyleBackColor = True
        '
        'TxiAtlasSpSensi
        '
        Me.TxiAtlasSpSensi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasSpSensi.Location = New System.Drawing.Point(96, 399)
        Me.TxiAtlasSpSensi.Multiline = True
        Me.TxiAtlasSpSensi.Name = "TxiAtlasSpSensi"
        Me.TxiAtlasSpSensi.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiAtlasSpSensi.Size = New System.Drawing.Size(461, 20)
        Me.TxiAtlasSpSensi.TabIndex = 64
        Me.Stt.SetToolTip(Me.TxiAtlasSpSensi, resources.GetString("TxiAtlasSpSensi.ToolTip"))
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(14, 398)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 27)
        Me.Label10.TabIndex = 63
        Me.Label10.Text = "Liste espèces" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "très sensibles"
        '
        'TxiAtlasSpDiscov
        '
        Me.TxiAtlasSpDiscov.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasSpDiscov.Location = New System.Drawing.Point(96, 363)
        Me.TxiAtlasSpDiscov.Multiline = True
        Me.TxiAtlasSpDiscov.Name = "TxiAtlasSpDiscov"
        Me.TxiAtlasSpDiscov.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiAtlasSpDiscov.Size = New System.Drawing.Size(459, 20)
        Me.TxiAtlasSpDiscov.TabIndex = 62
        Me.Stt.SetToolTip(Me.TxiAtlasSpDiscov, resources.GetString("TxiAtlasSpDiscov.ToolTip"))
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(14, 362)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 27)
        Me.Label3.TabIndex = 61
        Me.Label3.Text = "Liste espèces" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "à découvrir"
        '
        'TxiAtlasPresent
        '
        Me.TxiAtlasPresent.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasPresent.Location = New System.Drawing.Point(96, 285)
        Me.TxiAtlasPresent.Multiline = True
        Me.TxiAtlasPresent.Name = "TxiAtlasPresent"
        Me.TxiAtlasPresent.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiAtlasPresent.Size = New System.Drawing.Size(459, 46)
        Me.TxiAtlasPresent.TabIndex = 60
        Me.Stt.SetToolTip(Me.TxiAtlasPresent, resources.GetString("TxiAtlasPresent.ToolTip"))
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(14, 280)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(73, 19)
        Me.Label25.TabIndex = 59
        Me.Label25.Text = "Présentation"
        '
        'TxiAtlasTitle
        '
        Me.TxiAtlasTitle.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasTitle.Location = New System.Drawing.Point(96, 249)
        Me.TxiAtlasTitle.Multiline = True
        Me.TxiAtlasTitle.Name = "TxiAtlasTitle"
        Me.TxiAtlasTitle.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxiAtlasTitle.Size = New System.Drawing.Size(461, 30)
        Me.TxiAtlasTitle.TabIndex = 58
        Me.Stt.SetToolTip(Me.TxiAtlasTitle, resources.GetString("TxiAtlasTitle.ToolTip"))
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(14, 249)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(73, 19)
        Me.Label24.TabIndex = 57
        Me.Label24.Text = "Titre"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkRed
        Me.Label5.Location = New System.Drawing.Point(14, 200)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(309, 21)
        Me.Label5.TabIndex = 56
        Me.Label5.Text = "Paramètres SerenAtlas"
        '
        'LblMasterKey
        '
        Me.LblMasterKey.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMasterKey.Location = New System.Drawing.Point(282, 73)
        Me.LblMasterKey.Name = "LblMasterKey"
        Me.LblMasterKey.Size = New System.Drawing.Size(273, 31)
        Me.LblMasterKey.TabIndex = 52
        Me.LblMasterKey.Text = "Authentifier la saisie des paramètres en collant ici le contenu de la clé cryptée " &
    "pour la base en cours :"
        '
        'CmdMasterKey
        '
        Me.CmdMasterKey.Location = New System.Drawing.Point(15, 75)
        Me.CmdMasterKey.Name = "CmdMasterKey"
        Me.CmdMasterKey.Size = New System.Drawing.Size(252, 47)
        Me.CmdMasterKey.TabIndex = 51
        Me.CmdMasterKey.Text = "Cliquer ici pour coller la clé cryptée de votre fichier de contrôle .cfg"
        Me.CmdMasterKey.UseVisualStyleBackColor = True
        '
        'CmdCancelParams
        '
        Me.CmdCancelParams.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelParams.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelParams.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelParams.Location = New System.Drawing.Point(374, 541)
        Me.CmdCancelParams.Name = "CmdCancelParams"
        Me.CmdCancelParams.Size = New System.Drawing.Size(183, 34)
        Me.CmdCancelParams.TabIndex = 50
        Me.CmdCancelParams.TabStop = False
        Me.CmdCancelParams.Text = "Ne rien modifier et fermer"
        Me.CmdCancelParams.UseVisualStyleBackColor = True
        '
        'TxiAtlasCoorDefault
        '
        Me.TxiAtlasCoorDefault.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAtlasCoorDefault.Location = New System.Drawing.Point(249, 227)
        Me.TxiAtlasCoorDefault.Name = "TxiAtlasCoorDefault"
        Me.TxiAtlasCoorDefault.Size = New System.Drawing.Size(218, 13)
        Me.TxiAtlasCoorDefault.TabIndex = 46
        Me.Stt.SetToolTip(Me.TxiAtlasCoorDefault, resources.GetString("TxiAtlasCoorDefault.ToolTip"))
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(99, 227)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(157, 17)
        Me.Label9.TabIndex = 45
        Me.Label9.Text = "Coord. centrales && zoom"
        '
        'TxtCobsActivation
        '
        Me.TxtCobsActivation.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCobsActivation.Location = New System.Drawing.Point(327, 126)
        Me.TxtCobsActivation.Name = "TxtCobsActivation"
        Me.TxtCobsActivation.Size = New System.Drawing.Size(228, 13)
        Me.TxtCobsActivation.TabIndex = 44
        Me.Stt.SetToolTip(Me.TxtCobsActivation, resources.GetString("TxtCobsActivation.ToolTip"))
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(14, 126)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(216, 17)
        Me.Label11.TabIndex = 43
        Me.Label11.Text = "COBS - code d'activation"
        '
        'TxiReplicOptSITE
        '
        Me.TxiReplicOptSITE.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiReplicOptSITE.Location = New System.Drawing.Point(308, 55)
        Me.TxiReplicOptSITE.Name = "TxiReplicOptSITE"
        Me.TxiReplicOptSITE.Size = New System.Drawing.Size(82, 13)
        Me.TxiReplicOptSITE.TabIndex = 41
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(264, 53)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(59, 17)
        Me.Label8.TabIndex = 40
        Me.Label8.Text = "SITES"
        '
        'TxiReplicOptSRCE
        '
        Me.TxiReplicOptSRCE.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiReplicOptSRCE.Location = New System.Drawing.Point(476, 53)
        Me.TxiReplicOptSRCE.Name = "TxiReplicOptSRCE"
        Me.TxiReplicOptSRCE.Size = New System.Drawing.Size(80, 13)
        Me.TxiReplicOptSRCE.TabIndex = 39
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(411, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(71, 17)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "SOURCES"
        '
        'TxiReplicOptRELV
        '
        Me.TxiReplicOptRELV.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiReplicOptRELV.Location = New System.Drawing.Point(162, 53)
        Me.TxiReplicOptRELV.Name = "TxiReplicOptRELV"
        Me.TxiReplicOptRELV.Size = New System.Drawing.Size(80, 13)
        Me.TxiReplicOptRELV.TabIndex = 37
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(103, 53)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(71, 17)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "RELEVÉS"
        '
        'TxiMasterKey
        '
        Me.TxiMasterKey.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiMasterKey.Location = New System.Drawing.Point(289, 107)
        Me.TxiMasterKey.Name = "TxiMasterKey"
        Me.TxiMasterKey.Size = New System.Drawing.Size(266, 13)
        Me.TxiMasterKey.TabIndex = 33
        '
        'TxiBaseMasterID
        '
        Me.TxiBaseMasterID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiBaseMasterID.Location = New System.Drawing.Point(408, 35)
        Me.TxiBaseMasterID.Name = "TxiBaseMasterID"
        Me.TxiBaseMasterID.Size = New System.Drawing.Size(149, 13)
        Me.TxiBaseMasterID.TabIndex = 32
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(34, 34)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(368, 19)
        Me.Label2.TabIndex = 31
        Me.Label2.Text = "Si base subordonnée - a) identifiant de la base maîtresse"
        '
        'TxiBaseID
        '
        Me.TxiBaseID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiBaseID.Location = New System.Drawing.Point(408, 16)
        Me.TxiBaseID.Name = "TxiBaseID"
        Me.TxiBaseID.Size = New System.Drawing.Size(149, 13)
        Me.TxiBaseID.TabIndex = 30
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.DarkRed
        Me.Label1.Location = New System.Drawing.Point(9, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(221, 19)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "Paramètres base en cours"
        '
        'ChkUUID
        '
        Me.ChkUUID.ForeColor = System.Drawing.Color.Blue
        Me.ChkUUID.Location = New System.Drawing.Point(509, 509)
        Me.ChkUUID.Name = "ChkUUID"
        Me.ChkUUID.Size = New System.Drawing.Size(424, 18)
        Me.ChkUUID.TabIndex = 224
        Me.ChkUUID.Text = "Mode création observations : stocker les UUID"
        Me.Stt.SetToolTip(Me.ChkUUID, "Nécessite de relancer Zentadex !")
        Me.ChkUUID.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(515, 84)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(209, 13)
        Me.Label23.TabIndex = 223
        Me.Label23.Text = "et liste champs fixes additionnels (voir aide)"
        '
        'TxtExportNull
        '
        Me.TxtExportNull.Location = New System.Drawing.Point(789, 65)
        Me.TxtExportNull.Name = "TxtExportNull"
        Me.TxtExportNull.Size = New System.Drawing.Size(38, 20)
        Me.TxtExportNull.TabIndex = 222
        Me.Stt.SetToolTip(Me.TxtExportNull, resources.GetString("TxtExportNull.ToolTip"))
        '
        'TxtExportAdded
        '
        Me.TxtExportAdded.Location = New System.Drawing.Point(829, 65)
        Me.TxtExportAdded.Name = "TxtExportAdded"
        Me.TxtExportAdded.Size = New System.Drawing.Size(114, 20)
        Me.TxtExportAdded.TabIndex = 221
        Me.TxtExportAdded.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtExportAdded, resources.GetString("TxtExportAdded.ToolTip"))
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(504, 67)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(231, 13)
        Me.Label18.TabIndex = 220
        Me.Label18.Text = "Exportation format texte (.txt) : valeur champ nul"
        '
        'ChkAlphaTeam
        '
        Me.ChkAlphaTeam.ForeColor = System.Drawing.Color.Blue
        Me.ChkAlphaTeam.Location = New System.Drawing.Point(508, 200)
        Me.ChkAlphaTeam.Name = "ChkAlphaTeam"
        Me.ChkAlphaTeam.Size = New System.Drawing.Size(424, 18)
        Me.ChkAlphaTeam.TabIndex = 219
        Me.ChkAlphaTeam.Text = "SOURCES - Equipes : imposer ordre alphabétique"
        Me.ChkAlphaTeam.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(931, 20)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(15, 13)
        Me.Label37.TabIndex = 218
        Me.Label37.Text = "m"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(504, 20)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(316, 13)
        Me.Label38.TabIndex = 217
        Me.Label38.Text = "Distance limite pour vérification cohérence de la commune du site"
        '
        'TxtLimitCommune
        '
        Me.TxtLimitCommune.Location = New System.Drawing.Point(886, 18)
        Me.TxtLimitCommune.Name = "TxtLimitCommune"
        Me.TxtLimitCommune.Size = New System.Drawing.Size(42, 20)
        Me.TxtLimitCommune.TabIndex = 216
        Me.TxtLimitCommune.Text = "100"
        Me.TxtLimitCommune.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtLimitCommune, resources.GetString("TxtLimitCommune.ToolTip"))
        '
        'ChkObseOpen
        '
        Me.ChkObseOpen.Location = New System.Drawing.Point(24, 504)
        Me.ChkObseOpen.Name = "ChkObseOpen"
        Me.ChkObseOpen.Size = New System.Drawing.Size(424, 18)
        Me.ChkObseOpen.TabIndex = 215
        Me.ChkObseOpen.Text = "Ouvrir le module OBSERVATIONS à l'ouverture du logiciel "
        Me.ChkObseOpen.UseVisualStyleBackColor = True
        '
        'CboExportDelim
        '
        Me.CboExportDelim.FormattingEnabled = True
        Me.CboExportDelim.Location = New System.Drawing.Point(829, 42)
        Me.CboExportDelim.Name = "CboExportDelim"
        Me.CboExportDelim.Size = New System.Drawing.Size(56, 21)
        Me.CboExportDelim.TabIndex = 212
        '
        'CboExportEncod
        '
        Me.CboExportEncod.FormattingEnabled = True
        Me.CboExportEncod.Location = New System.Drawing.Point(887, 42)
        Me.CboExportEncod.Name = "CboExportEncod"
        Me.CboExportEncod.Size = New System.Drawing.Size(56, 21)
        Me.CboExportEncod.TabIndex = 211
        '
        'TxtAutoRelvSite
        '
        Me.TxtAutoRelvSite.Location = New System.Drawing.Point(889, 222)
        Me.TxtAutoRelvSite.Name = "TxtAutoRelvSite"
        Me.TxtAutoRelvSite.Size = New System.Drawing.Size(56, 20)
        Me.TxtAutoRelvSite.TabIndex = 210
        Me.TxtAutoRelvSite.Text = "0"
        Me.Stt.SetToolTip(Me.TxtAutoRelvSite, resources.GetString("TxtAutoRelvSite.ToolTip"))
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.Color.Blue
        Me.Label14.Location = New System.Drawing.Point(506, 224)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(324, 13)
        Me.Label14.TabIndex = 209
        Me.Label14.Text = "Autoriser création automatique relevés / sites importés (R, S ou RS)"
        '
        'ChkDEE10
        '
        Me.ChkDEE10.ForeColor = System.Drawing.Color.Blue
        Me.ChkDEE10.Location = New System.Drawing.Point(509, 371)
        Me.ChkDEE10.Name = "ChkDEE10"
        Me.ChkDEE10.Size = New System.Drawing.Size(424, 18)
        Me.ChkDEE10.TabIndex = 207
        Me.ChkDEE10.Text = "Utiliser les noms de champs DEE courts (moins de 10 caract.)"
        Me.Stt.SetToolTip(Me.ChkDEE10, "Nécessite de relancer Zentadex !")
        Me.ChkDEE10.UseVisualStyleBackColor = True
        '
        'TxtDEEdsPubPr
        '
        Me.TxtDEEdsPubPr.ForeColor = System.Drawing.Color.Blue
        Me.TxtDEEdsPubPr.Location = New System.Drawing.Point(760, 483)
        Me.TxtDEEdsPubPr.Name = "TxtDEEdsPubPr"
        Me.TxtDEEdsPubPr.Size = New System.Drawing.Size(189, 20)
        Me.TxtDEEdsPubPr.TabIndex = 206
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.ForeColor = System.Drawing.Color.Blue
        Me.Label52.Location = New System.Drawing.Point(509, 486)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(213, 13)
        Me.Label52.TabIndex = 205
        Me.Label52.Text = "dsPublique : liste IDs choix pour ""Privé (Pr)"""
        '
        'TxtDEEGestDonnees
        '
        Me.TxtDEEGestDonnees.ForeColor = System.Drawing.Color.Blue
        Me.TxtDEEGestDonnees.Location = New System.Drawing.Point(847, 460)
        Me.TxtDEEGestDonnees.Name = "TxtDEEGestDonnees"
        Me.TxtDEEGestDonnees.Size = New System.Drawing.Size(101, 20)
        Me.TxtDEEGestDonnees.TabIndex = 204
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.ForeColor = System.Drawing.Color.Blue
        Me.Label51.Location = New System.Drawing.Point(508, 463)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(205, 13)
        Me.Label51.TabIndex = 203
        Me.Label51.Text = "Gestionnaire de données DEE (Identifiant)"
        '
        'TxtDEEPSDetermin
        '
        Me.TxtDEEPSDetermin.ForeColor = System.Drawing.Color.Blue
        Me.TxtDEEPSDetermin.Location = New System.Drawing.Point(760, 437)
        Me.TxtDEEPSDetermin.Name = "TxtDEEPSDetermin"
        Me.TxtDEEPSDetermin.Size = New System.Drawing.Size(188, 20)
        Me.TxtDEEPSDetermin.TabIndex = 202
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.ForeColor = System.Drawing.Color.Blue
        Me.Label50.Location = New System.Drawing.Point(508, 440)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(145, 13)
        Me.Label50.TabIndex = 201
        Me.Label50.Text = "Pseudo-champ déterminateur"
        '
        'CboDEEPrefDetermin
        '
        Me.CboDEEPrefDetermin.ForeColor = System.Drawing.Color.Blue
        Me.CboDEEPrefDetermin.FormattingEnabled = True
        Me.CboDEEPrefDetermin.Location = New System.Drawing.Point(760, 414)
        Me.CboDEEPrefDetermin.Name = "CboDEEPrefDetermin"
        Me.CboDEEPrefDetermin.Size = New System.Drawing.Size(188, 21)
        Me.CboDEEPrefDetermin.TabIndex = 200
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.ForeColor = System.Drawing.Color.Blue
        Me.Label48.Location = New System.Drawing.Point(508, 417)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(154, 13)
        Me.Label48.TabIndex = 199
        Me.Label48.Text = "Option DEE pour déterminateur"
        '
        'CboDEEGeoProj
        '
        Me.CboDEEGeoProj.ForeColor = System.Drawing.Color.Blue
        Me.CboDEEGeoProj.FormattingEnabled = True
        Me.CboDEEGeoProj.Location = New System.Drawing.Point(760, 391)
        Me.CboDEEGeoProj.Name = "CboDEEGeoProj"
        Me.CboDEEGeoProj.Size = New System.Drawing.Size(188, 21)
        Me.CboDEEGeoProj.TabIndex = 198
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.ForeColor = System.Drawing.Color.Blue
        Me.Label46.Location = New System.Drawing.Point(508, 394)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(203, 13)
        Me.Label46.TabIndex = 197
        Me.Label46.Text = "Projection utilisée pour coordonnées DEE"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.ForeColor = System.Drawing.Color.Blue
        Me.Label42.Location = New System.Drawing.Point(506, 347)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(143, 16)
        Me.Label42.TabIndex = 196
        Me.Label42.Text = "SINP - DEE (admin)"
        '
        'ChkSiteCoorObse
        '
        Me.ChkSiteCoorObse.Location = New System.Drawing.Point(23, 400)
        Me.ChkSiteCoorObse.Name = "ChkSiteCoorObse"
        Me.ChkSiteCoorObse.Size = New System.Drawing.Size(422, 18)
        Me.ChkSiteCoorObse.TabIndex = 195
        Me.ChkSiteCoorObse.Text = "Copier les coordonnées du site sélectionné dans l'observation en cours"
        Me.ChkSiteCoorObse.UseVisualStyleBackColor = True
        '
        'ChkDefaultSrce
        '
        Me.ChkDefaultSrce.Location = New System.Drawing.Point(509, 154)
        Me.ChkDefaultSrce.Name = "ChkDefaultSrce"
        Me.ChkDefaultSrce.Size = New System.Drawing.Size(424, 18)
        Me.ChkDefaultSrce.TabIndex = 194
        Me.ChkDefaultSrce.Text = "Proposer comme observateur / déterm. l'utilisateur qui a ouvert la session "
        Me.ChkDefaultSrce.UseVisualStyleBackColor = True
        '
        'ChkGoomDirect
        '
        Me.ChkGoomDirect.Location = New System.Drawing.Point(24, 378)
        Me.ChkGoomDirect.Name = "ChkGoomDirect"
        Me.ChkGoomDirect.Size = New System.Drawing.Size(422, 18)
        Me.ChkGoomDirect.TabIndex = 193
        Me.ChkGoomDirect.Text = "Activer la saisie directe du clic sur la carte dans OBSERVATIONS ou SITES"
        Me.ChkGoomDirect.UseVisualStyleBackColor = True
        '
        'TxtGDALSIGLib
        '
        Me.TxtGDALSIGLib.Location = New System.Drawing.Point(842, 302)
        Me.TxtGDALSIGLib.Name = "TxtGDALSIGLib"
        Me.TxtGDALSIGLib.Size = New System.Drawing.Size(101, 20)
        Me.TxtGDALSIGLib.TabIndex = 192
        Me.Stt.SetToolTip(Me.TxtGDALSIGLib, resources.GetString("TxtGDALSIGLib.ToolTip"))
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.Color.Blue
        Me.Label31.Location = New System.Drawing.Point(503, 305)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(176, 13)
        Me.Label31.TabIndex = 191
        Me.Label31.Text = "Bibliothèque SIG (GDAL) alternative"
        '
        'CboLL
        '
        Me.CboLL.FormattingEnabled = True
        Me.CboLL.Location = New System.Drawing.Point(823, 278)
        Me.CboLL.Name = "CboLL"
        Me.CboLL.Size = New System.Drawing.Size(122, 21)
        Me.CboLL.TabIndex = 190
        '
        'LblLL
        '
        Me.LblLL.AutoSize = True
        Me.LblLL.Location = New System.Drawing.Point(505, 281)
        Me.LblLL.Name = "LblLL"
        Me.LblLL.Size = New System.Drawing.Size(228, 13)
        Me.LblLL.TabIndex = 189
        Me.LblLL.Text = "Affichage latit./longit. tels que saisies à l'origine"
        '
        'CboLatLonFormat
        '
        Me.CboLatLonFormat.FormattingEnabled = True
        Me.CboLatLonFormat.Location = New System.Drawing.Point(719, 255)
        Me.CboLatLonFormat.Name = "CboLatLonFormat"
        Me.CboLatLonFormat.Size = New System.Drawing.Size(226, 21)
        Me.CboLatLonFormat.TabIndex = 188
        '
        'LblLatLonFormat
        '
        Me.LblLatLonFormat.AutoSize = True
        Me.LblLatLonFormat.Location = New System.Drawing.Point(505, 258)
        Me.LblLatLonFormat.Name = "LblLatLonFormat"
        Me.LblLatLonFormat.Size = New System.Drawing.Size(172, 13)
        Me.LblLatLonFormat.TabIndex = 187
        Me.LblLatLonFormat.Text = "Format saisie/affichage latit./longit."
        '
        'ChkOBSEOKUniDp
        '
        Me.ChkOBSEOKUniDp.Location = New System.Drawing.Point(509, 132)
        Me.ChkOBSEOKUniDp.Name = "ChkOBSEOKUniDp"
        Me.ChkOBSEOKUniDp.Size = New System.Drawing.Size(424, 18)
        Me.ChkOBSEOKUniDp.TabIndex = 186
        Me.ChkOBSEOKUniDp.Text = "Restreindre la donnée principale de OBSERVATIONS à OBSE_ID "
        Me.ChkOBSEOKUniDp.UseVisualStyleBackColor = True
        '
        'TxtTTMPPagin
        '
        Me.TxtTTMPPagin.Location = New System.Drawing.Point(831, 106)
        Me.TxtTTMPPagin.Name = "TxtTTMPPagin"
        Me.TxtTTMPPagin.Size = New System.Drawing.Size(113, 20)
        Me.TxtTTMPPagin.TabIndex = 185
        Me.TxtTTMPPagin.Text = "100000"
        Me.TxtTTMPPagin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Stt.SetToolTip(Me.TxtTTMPPagin, resources.GetString("TxtTTMPPagin.ToolTip"))
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(504, 109)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(270, 13)
        Me.Label40.TabIndex = 184
        Me.Label40.Text = "Pagination de la vue en tableau - nombre maxi de lignes"
        '
        'ChkHLText
        '
        Me.ChkHLText.Location = New System.Drawing.Point(509, 176)
        Me.ChkHLText.Name = "ChkHLText"
        Me.ChkHLText.Size = New System.Drawing.Size(424, 18)
        Me.ChkHLText.TabIndex = 183
        Me.ChkHLText.Text = "Activer le surlignage des textes en mode création / modification "
        Me.ChkHLText.UseVisualStyleBackColor = True
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(504, 45)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(257, 13)
        Me.Label34.TabIndex = 178
        Me.Label34.Text = "Exportation format texte (.txt) : délimiteur et encodage"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(443, 535)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(29, 13)
        Me.Label29.TabIndex = 175
        Me.Label29.Text = "suite"
        '
        'CboScaleF
        '
        Me.CboScaleF.FormattingEnabled = True
        Me.CboScaleF.Location = New System.Drawing.Point(404, 479)
        Me.CboScaleF.Name = "CboScaleF"
        Me.CboScaleF.Size = New System.Drawing.Size(56, 21)
        Me.CboScaleF.TabIndex = 174
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(21, 482)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(293, 13)
        Me.Label20.TabIndex = 173
        Me.Label20.Text = "Facteur d'échelle (ajustement taille des modules de données)"
        '
        'ChkTLoc
        '
        Me.ChkTLoc.Location = New System.Drawing.Point(24, 82)
        Me.ChkTLoc.Name = "ChkTLoc"
        Me.ChkTLoc.Size = New System.Drawing.Size(391, 18)
        Me.ChkTLoc.TabIndex = 52
        Me.ChkTLoc.Text = "Ajouter automatiquement les taxons observés aux taxons locaux"
        Me.ChkTLoc.UseVisualStyleBackColor = True
        '
        'CmdCancelPrefer
        '
        Me.CmdCancelPrefer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelPrefer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelPrefer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelPrefer.Location = New System.Drawing.Point(209, 540)
        Me.CmdCancelPrefer.Name = "CmdCancelPrefer"
        Me.CmdCancelPrefer.Size = New System.Drawing.Size(225, 34)
        Me.CmdCancelPrefer.TabIndex = 51
        Me.CmdCancelPrefer.Text = "Ne rien modifier et fermer"
        Me.CmdCancelPrefer.UseVisualStyleBackColor = True
        '
        'CmdOKPrefer
        '
        Me.CmdOKPrefer.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKPrefer.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOKPrefer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOKPrefer.Location = New System.Drawing.Point(10, 540)
        Me.CmdOKPrefer.Name = "CmdOKPrefer"
        Me.CmdOKPrefer.Size = New System.Drawing.Size(180, 34)
        Me.CmdOKPrefer.TabIndex = 50
        Me.CmdOKPrefer.Text = "Enregistrer"
        Me.CmdOKPrefer.UseVisualStyleBackColor = True
        '
        'ChkCommune
        '
        Me.ChkCommune.Location = New System.Drawing.Point(3, 351)
        Me.ChkCommune.Name = "ChkCommune"
        Me.ChkCommune.Size = New System.Drawing.Size(20, 18)
        Me.ChkCommune.TabIndex = 46
        Me.ChkCommune.Text = "Activer la vérification de cohérence commune du site / comm. du point cliqué"
        Me.ChkCommune.UseVisualStyleBackColor = True
        Me.ChkCommune.Visible = False
        '
        'ChkLatLonCar
        '
        Me.ChkLatLonCar.Location = New System.Drawing.Point(24, 290)
        Me.ChkLatLonCar.Name = "ChkLatLonCar"
        Me.ChkLatLonCar.Size = New System.Drawing.Size(424, 18)
        Me.ChkLatLonCar.TabIndex = 45
        Me.ChkLatLonCar.Text = "Importer à partir de la carte latitude et longitude avec le carroyage"
        Me.ChkLatLonCar.UseVisualStyleBackColor = True
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.Color.Blue
        Me.Label26.Location = New System.Drawing.Point(21, 216)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(192, 13)
        Me.Label26.TabIndex = 43
        Me.Label26.Text = "Chemin dossier stockage documentaire"
        '
        'TxtDocuFolder
        '
        Me.TxtDocuFolder.Location = New System.Drawing.Point(235, 213)
        Me.TxtDocuFolder.Name = "TxtDocuFolder"
        Me.TxtDocuFolder.Size = New System.Drawing.Size(226, 20)
        Me.TxtDocuFolder.TabIndex = 42
        '
        'CboNetN
        '
        Me.CboNetN.FormattingEnabled = True
        Me.CboNetN.Location = New System.Drawing.Point(361, 235)
        Me.CboNetN.Name = "CboNetN"
        Me.CboNetN.Size = New System.Drawing.Size(100, 21)
        Me.CboNetN.TabIndex = 35
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(21, 238)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(287, 13)
        Me.Label22.TabIndex = 34
        Me.Label22.Text = "Codes espèces (référ.latin N caract. 1er mot + N car. 2ème)"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(21, 194)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(157, 13)
        Me.Label21.TabIndex = 32
        Me.Label21.Text = "Chemin dossier fichiers exportés"
        '
        'TxtExportFolder
        '
        Me.TxtExportFolder.Location = New System.Drawing.Point(235, 191)
        Me.TxtExportFolder.Name = "TxtExportFolder"
        Me.TxtExportFolder.Size = New System.Drawing.Size(226, 20)
        Me.TxtExportFolder.TabIndex = 31
        '
        'ChkGoomSep
        '
        Me.ChkGoomSep.Location = New System.Drawing.Point(24, 312)
        Me.ChkGoomSep.Name = "ChkGoomSep"
        Me.ChkGoomSep.Size = New System.Drawing.Size(424, 18)
        Me.ChkGoomSep.TabIndex = 30
        Me.ChkGoomSep.Text = "Ouvrir le module GOOGLE MAPS / IGN dans une fenêtre indépendante"
        Me.ChkGoomSep.UseVisualStyleBackColor = True
        '
        'ChkCartSep
        '
        Me.ChkCartSep.Location = New System.Drawing.Point(24, 334)
        Me.ChkCartSep.Name = "ChkCartSep"
        Me.ChkCartSep.Size = New System.Drawing.Size(424, 18)
        Me.ChkCartSep.TabIndex = 29
        Me.ChkCartSep.Text = "Ouvrir le module CARTES dans une fenêtre indépendante"
        Me.ChkCartSep.UseVisualStyleBackColor = True
        '
        'ChkSttObsMenu
        '
        Me.ChkSttObsMenu.Location = New System.Drawing.Point(24, 148)
        Me.ChkSttObsMenu.Name = "ChkSttObsMenu"
        Me.ChkSttObsMenu.Size = New System.Drawing.Size(391, 18)
        Me.ChkSttObsMenu.TabIndex = 28
        Me.ChkSttObsMenu.Text = "Activer les infobulles OBSERVATIONS et barre principale  de boutons"
        Me.ChkSttObsMenu.UseVisualStyleBackColor = True
        '
        'ChkGoomOpen
        '
        Me.ChkGoomOpen.Location = New System.Drawing.Point(24, 268)
        Me.ChkGoomOpen.Name = "ChkGoomOpen"
        Me.ChkGoomOpen.Size = New System.Drawing.Size(424, 18)
        Me.ChkGoomOpen.TabIndex = 27
        Me.ChkGoomOpen.Text = "Ouvrir le module GOOGLE MAPS / IGN à l'ouverture du logiciel "
        Me.ChkGoomOpen.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(340, 38)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(38, 13)
        Me.Label17.TabIndex = 26
        Me.Label17.Text = "SITES"
        '
        'TxtSiteLimit
        '
        Me.TxtSiteLimit.Location = New System.Drawing.Point(404, 35)
        Me.TxtSiteLimit.Name = "TxtSiteLimit"
        Me.TxtSiteLimit.Size = New System.Drawing.Size(57, 20)
        Me.TxtSiteLimit.TabIndex = 24
        Me.TxtSiteLimit.Text = "20000"
        Me.TxtSiteLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(158, 37)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(91, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "OBSERVATIONS"
        '
        'TxtObseLimit
        '
        Me.TxtObseLimit.Location = New System.Drawing.Point(262, 34)
        Me.TxtObseLimit.Name = "TxtObseLimit"
        Me.TxtObseLimit.Size = New System.Drawing.Size(57, 20)
        Me.TxtObseLimit.TabIndex = 21
        Me.TxtObseLimit.Text = "20000"
        Me.TxtObseLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(21, 38)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(51, 13)
        Me.Label15.TabIndex = 17
        Me.Label15.Text = "TAXONS"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(20, 18)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(347, 13)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Chargement rapide (et incomplet) si plus de (= nombre d'enregistrements)"
        '
        'TxtTaxoLimit
        '
        Me.TxtTaxoLimit.Location = New System.Drawing.Point(86, 34)
        Me.TxtTaxoLimit.Name = "TxtTaxoLimit"
        Me.TxtTaxoLimit.Size = New System.Drawing.Size(57, 20)
        Me.TxtTaxoLimit.TabIndex = 15
        Me.TxtTaxoLimit.Text = "50000"
        Me.TxtTaxoLimit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkEffc
        '
        Me.ChkEffc.Location = New System.Drawing.Point(24, 104)
        Me.ChkEffc.Name = "ChkEffc"
        Me.ChkEffc.Size = New System.Drawing.Size(391, 18)
        Me.ChkEffc.TabIndex = 14
        Me.ChkEffc.Text = "Activer la cohérence automatique des effectifs"
        Me.ChkEffc.UseVisualStyleBackColor = True
        '
        'ChkForDups
        '
        Me.ChkForDups.Location = New System.Drawing.Point(24, 126)
        Me.ChkForDups.Name = "ChkForDups"
        Me.ChkForDups.Size = New System.Drawing.Size(391, 18)
        Me.ChkForDups.TabIndex = 12
        Me.ChkForDups.Text = "Activer la recherche de doublons d'observations"
        Me.ChkForDups.UseVisualStyleBackColor = True
        '
        'LblLocalTaxoPath
        '
        Me.LblLocalTaxoPath.AutoSize = True
        Me.LblLocalTaxoPath.Location = New System.Drawing.Point(21, 63)
        Me.LblLocalTaxoPath.Name = "LblLocalTaxoPath"
        Me.LblLocalTaxoPath.Size = New System.Drawing.Size(146, 13)
        Me.LblLocalTaxoPath.TabIndex = 11
        Me.LblLocalTaxoPath.Text = "Chemin fichiers taxons locaux"
        '
        'TxtLocalTaxoPath
        '
        Me.TxtLocalTaxoPath.Location = New System.Drawing.Point(199, 60)
        Me.TxtLocalTaxoPath.Name = "TxtLocalTaxoPath"
        Me.TxtLocalTaxoPath.Size = New System.Drawing.Size(262, 20)
        Me.TxtLocalTaxoPath.TabIndex = 10
        Me.TxtLocalTaxoPath.Text = dataUserFolder & "Zentadex_Taxons_Locaux.txt"
        '
        'LblSIGfolder
        '
        Me.LblSIGfolder.AutoSize = True
        Me.LblSIGfolder.Location = New System.Drawing.Point(21, 452)
        Me.LblSIGfolder.Name = "LblSIGfolder"
        Me.LblSIGfolder.Size = New System.Drawing.Size(146, 13)
        Me.LblSIGfolder.TabIndex = 8
        Me.LblSIGfolder.Text = "Dossier fichiers SIG à afficher"
        '
        'TxtSigfolder
        '
        Me.TxtSigfolder.Location = New System.Drawing.Point(235, 449)
        Me.TxtSigfolder.Name = "TxtSigfolder"
        Me.TxtSigfolder.Size = New System.Drawing.Size(226, 20)
        Me.TxtSigfolder.TabIndex = 7
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(425, 430)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(21, 13)
        Me.Label13.TabIndex = 6
        Me.Label13.Text = "km"
        '
        'LblNearest
        '
        Me.LblNearest.AutoSize = True
        Me.LblNearest.Location = New System.Drawing.Point(21, 430)
        Me.LblNearest.Name = "LblNearest"
        Me.LblNearest.Size = New System.Drawing.Size(308, 13)
        Me.LblNearest.TabIndex = 5
        Me.LblNearest.Text = "Dimension du carré de proximité limitant l'affichage (lignes et pts)"
        '
        'TxtNearest
        '
        Me.TxtNearest.Location = New System.Drawing.Point(377, 428)
        Me.TxtNearest.Name = "TxtNearest"
        Me.TxtNearest.Size = New System.Drawing.Size(42, 20)
        Me.TxtNearest.TabIndex = 4
        Me.TxtNearest.Text = "20"
        Me.TxtNearest.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ChkTaxoExtend
        '
        Me.ChkTaxoExtend.Location = New System.Drawing.Point(24, 170)
        Me.ChkTaxoExtend.Name = "ChkTaxoExtend"
        Me.ChkTaxoExtend.Size = New System.Drawing.Size(437, 18)
        Me.ChkTaxoExtend.TabIndex = 3
        Me.ChkTaxoExtend.Text = "Activer l'extension des données taxons utilisateurs aux synonymes et desc."
        Me.ChkTaxoExtend.UseVisualStyleBackColor = True
        '
        'ChkGoomAddress
        '
        Me.ChkGoomAddress.Location = New System.Drawing.Point(24, 356)
        Me.ChkGoomAddress.Name = "ChkGoomAddress"
        Me.ChkGoomAddress.Size = New System.Drawing.Size(422, 18)
        Me.ChkGoomAddress.TabIndex = 2
        Me.ChkGoomAddress.Text = "Activer la copie automat. de l'adresse Google Maps dans le champ 'lieu'"
        Me.ChkGoomAddress.UseVisualStyleBackColor = True
        '
        'CmdMovPrev
        '
        Me.CmdMovPrev.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovPrev.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovPrev.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovPrev.Image = CType(resources.GetObject("CmdMovPrev.Image"), System.Drawing.Image)
        Me.CmdMovPrev.Location = New System.Drawing.Point(837, 559)
        Me.CmdMovPrev.Name = "CmdMovPrev"
        Me.CmdMovPrev.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovPrev.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovPrev.TabIndex = 167
        Me.CmdMovPrev.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovPrev.UseVisualStyleBackColor = False
        Me.CmdMovPrev.Visible = False
        '
        'CmdMovNext
        '
        Me.CmdMovNext.BackColor = System.Drawing.SystemColors.Control
        Me.CmdMovNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdMovNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdMovNext.Image = CType(resources.GetObject("CmdMovNext.Image"), System.Drawing.Image)
        Me.CmdMovNext.Location = New System.Drawing.Point(920, 559)
        Me.CmdMovNext.Name = "CmdMovNext"
        Me.CmdMovNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdMovNext.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovNext.TabIndex = 168
        Me.CmdMovNext.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.CmdMovNext.UseVisualStyleBackColor = False
        Me.CmdMovNext.Visible = False
        '
        'ChkExtWKT
        '
        Me.ChkExtWKT.ForeColor = System.Drawing.Color.Blue
        Me.ChkExtWKT.Location = New System.Drawing.Point(509, 532)
        Me.ChkExtWKT.Name = "ChkExtWKT"
        Me.ChkExtWKT.Size = New System.Drawing.Size(424, 18)
        Me.ChkExtWKT.TabIndex = 225
        Me.ChkExtWKT.Text = "DEE geometrie : format WKT étendu (EWKT)"
        Me.Stt.SetToolTip(Me.ChkExtWKT, "Nécessite de relancer Zentadex !")
        Me.ChkExtWKT.UseVisualStyleBackColor = True
        '
        'FrmPARA
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(960, 589)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraPrefer)
        Me.Controls.Add(Me.CmdMovPrev)
        Me.Controls.Add(Me.CmdMovNext)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmPARA"
        Me.Text = "PARAMETRES"
        Me.FraPrefer.ResumeLayout(False)
        Me.FraPrefer.PerformLayout()
        Me.FraDashboard.ResumeLayout(False)
        Me.FraDashboard.PerformLayout()
        Me.FraMissing.ResumeLayout(False)
        Me.FraAdmin.ResumeLayout(False)
        Me.FraAdmin.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
