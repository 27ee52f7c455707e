Partial Class FrmOBSE
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose afin de nettoyer la liste des composants.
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CboSPcole = New System.Windows.Forms.ComboBox()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.CboCateg = New System.Windows.Forms.ComboBox()
        Me.DboName = New C1.Win.C1List.C1Combo()
        Me.CboExtract = New System.Windows.Forms.ComboBox()
        Me.PicCount = New System.Windows.Forms.Panel()
        Me.CmdMovFirst = New System.Windows.Forms.Button()
        Me.CmdMovPrev = New System.Windows.Forms.Button()
        Me.LblNo = New System.Windows.Forms.Label()
        Me.CmdMovNext = New System.Windows.Forms.Button()
        Me.CmdMovLast = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LblCount = New System.Windows.Forms.Label()
        Me.FraPad = New System.Windows.Forms.Panel()
        Me.CmdBack = New Quavono.HoverButton()
        Me.CmdEdit = New Quavono.HoverButton()
        Me.CmdAddNew = New Quavono.HoverButton()
        Me.CmdNext = New Quavono.HoverButton()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.FraView = New System.Windows.Forms.Panel()
        Me.CmdMarq = New Quavono.HoverButton()
        Me.CmdDeleteMarq = New Quavono.HoverButton()
        Me.CmdTtemp = New Quavono.HoverButton()
        Me.CmdAllTaxa = New Quavono.HoverButton()
        Me.CmdOneTaxon = New Quavono.HoverButton()
        Me.CmdGoom = New Quavono.HoverButton()
        Me.CmdBioSearch = New Quavono.HoverButton()
        Me.FraEdit = New System.Windows.Forms.Panel()
        Me.CmdRepeat = New Quavono.HoverButton()
        Me.CmdCalendar = New Quavono.HoverButton()
        Me.CmdCoor = New Quavono.HoverButton()
        Me.CmdImportCoor = New Quavono.HoverButton()
        Me.CmdImportCoor2 = New Quavono.HoverButton()
        Me.CmdImportPoly = New Quavono.HoverButton()
        Me.CmdWaypoint = New Quavono.HoverButton()
        Me.CmdConvert = New Quavono.HoverButton()
        Me.CmdExif = New Quavono.HoverButton()
        Me.CmdFromTaxo = New Quavono.HoverButton()
        Me.CmdFromRelv = New Quavono.HoverButton()
        Me.CmdFromSite = New Quavono.HoverButton()
        Me.CmdFromHabi = New Quavono.HoverButton()
        Me.CmdFromObsv = New Quavono.HoverButton()
        Me.CmdFromDetm = New Quavono.HoverButton()
        Me.LblBaseId = New System.Windows.Forms.Label()
        Me.PicDocu = New System.Windows.Forms.PictureBox()
        Me.PicPrep = New System.Windows.Forms.Panel()
        Me.LblPrep = New System.Windows.Forms.Label()
        Me.LziCommand = New System.Windows.Forms.Label()
        Me.TziCommand = New System.Windows.Forms.TextBox()
        Me.CmdDrag = New System.Windows.Forms.Button()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.LblSGroup2 = New System.Windows.Forms.Label()
        Me.LblID2 = New System.Windows.Forms.Label()
        Me.CmdMinus = New System.Windows.Forms.Button()
        Me.CmdPlus = New System.Windows.Forms.Button()
        Me.PicTaxo = New System.Windows.Forms.PictureBox()
        Me.LblEffc = New System.Windows.Forms.Label()
        Me.FraHide2 = New System.Windows.Forms.Panel()
        Me.FraRepeat = New System.Windows.Forms.Panel()
        Me.PicRepeat = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ChkRepeatAll = New System.Windows.Forms.CheckBox()
        Me.LblRepeatAll = New System.Windows.Forms.Label()
        Me.ChkAllBlank = New System.Windows.Forms.CheckBox()
        Me.LblAllBlank = New System.Windows.Forms.Label()
        Me.ChkCreateAuto = New System.Windows.Forms.CheckBox()
        Me.LblCreateAuto = New System.Windows.Forms.Label()
        Me.CmdCancelR = New System.Windows.Forms.Button()
        Me.FraCalendar = New System.Windows.Forms.Panel()
        Me.CalDate = New System.Windows.Forms.MonthCalendar()
        Me.FraSpatial = New System.Windows.Forms.Panel()
        Me.LblSpatial = New System.Windows.Forms.Label()
        Me.CboSpatial = New System.Windows.Forms.ComboBox()
        Me.FraConvert = New System.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadFromLLFld = New System.Windows.Forms.RadioButton()
        Me.RadFromCarFld = New System.Windows.Forms.RadioButton()
        Me.RadFromLLClip = New System.Windows.Forms.RadioButton()
        Me.RadFromCarClip = New System.Windows.Forms.RadioButton()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadToLLFld = New System.Windows.Forms.RadioButton()
        Me.RadToCarFld = New System.Windows.Forms.RadioButton()
        Me.RadToLLClip = New System.Windows.Forms.RadioButton()
        Me.RadToCarClip = New System.Windows.Forms.RadioButton()
        Me.CboCar = New System.Windows.Forms.ComboBox()
        Me.CmdOKConvert = New System.Windows.Forms.Button()
        Me.CmdCancelConvert = New System.Windows.Forms.Button()
        Me.FraDragBoard = New System.Windows.Forms.Panel()
        Me.LblSGroup = New System.Windows.Forms.Label()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdInsLine = New System.Windows.Forms.Button()
        Me.CmdDelLine = New System.Windows.Forms.Button()
        Me.CmdDelStrip = New System.Windows.Forms.Button()
        Me.CmdSOS = New System.Windows.Forms.Button()
        Me.ChkLayoutChange = New System.Windows.Forms.CheckBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.LblCateg = New System.Windows.Forms.Label()
        Me.Fra0 = New System.Windows.Forms.Panel()
        Me.TxtTaxoCateg = New System.Windows.Forms.TextBox()
        Me.CboTaxo = New System.Windows.Forms.ComboBox()
        Me.CboTList = New System.Windows.Forms.ComboBox()
        Me.LblLatin = New System.Windows.Forms.Label()
        Me.DbuTaxo = New C1.Win.C1List.C1Combo()
        Me.TxtTaxo = New System.Windows.Forms.TextBox()
        Me.ChkNetN = New System.Windows.Forms.CheckBox()
        Me.LblNetN = New System.Windows.Forms.Label()
        Me.ChkAlreadyObs = New System.Windows.Forms.CheckBox()
        Me.LblVernacul = New System.Windows.Forms.Label()
        Me.TxtVernacul = New System.Windows.Forms.TextBox()
        Me.ChkRefTax = New System.Windows.Forms.CheckBox()
        Me.LblRefTax = New System.Windows.Forms.Label()
        Me.LblPcole = New System.Windows.Forms.Label()
        Me.CbcPcole = New System.Windows.Forms.ComboBox()
        Me.CboSite = New System.Windows.Forms.ComboBox()
        Me.CboSList = New System.Windows.Forms.ComboBox()
        Me.LblRelv = New System.Windows.Forms.Label()
        Me.DbuRelv = New C1.Win.C1List.C1Combo()
        Me.TxtRelv = New System.Windows.Forms.TextBox()
        Me.TxiNom = New System.Windows.Forms.TextBox()
        Me.LblDate = New System.Windows.Forms.Label()
        Me.TxiDate = New System.Windows.Forms.TextBox()
        Me.LblHeure = New System.Windows.Forms.Label()
        Me.TxiTime = New System.Windows.Forms.TextBox()
        Me.TxiDur = New System.Windows.Forms.TextBox()
        Me.ChkDirectLoc = New System.Windows.Forms.CheckBox()
        Me.LblDirectLoc = New System.Windows.Forms.Label()
        Me.LblObsPers = New System.Windows.Forms.Label()
        Me.DbuObsv = New C1.Win.C1List.C1Combo()
        Me.TxtObsv = New System.Windows.Forms.TextBox()
        Me.DbuDetm = New C1.Win.C1List.C1Combo()
        Me.TxtDetm = New System.Windows.Forms.TextBox()
        Me.LblConfid = New System.Windows.Forms.Label()
        Me.CbcConfid = New System.Windows.Forms.ComboBox()
        Me.LblValidat = New System.Windows.Forms.Label()
        Me.CbcValidat = New System.Windows.Forms.ComboBox()
        Me.LblSite = New System.Windows.Forms.Label()
        Me.DbuSite = New C1.Win.C1List.C1Combo()
        Me.TxtSite = New System.Windows.Forms.TextBox()
        Me.TxtSiteCateg = New System.Windows.Forms.TextBox()
        Me.LblCommune = New System.Windows.Forms.Label()
        Me.TxtCommune = New System.Windows.Forms.TextBox()
        Me.LblCoor = New System.Windows.Forms.Label()
        Me.TxiLat = New System.Windows.Forms.TextBox()
        Me.TxiLon = New System.Windows.Forms.TextBox()
        Me.TxiCar = New System.Windows.Forms.TextBox()
        Me.TxiDatum = New System.Windows.Forms.TextBox()
        Me.CmdZP = New System.Windows.Forms.Button()
        Me.TxtZP = New System.Windows.Forms.TextBox()
        Me.LblPLace = New System.Windows.Forms.Label()
        Me.TxiPlace = New System.Windows.Forms.TextBox()
        Me.LblWaypoint = New System.Windows.Forms.Label()
        Me.TxiWaypoint = New System.Windows.Forms.TextBox()
        Me.DboWaypoint = New C1.Win.C1List.C1Combo()
        Me.LblNombre = New System.Windows.Forms.Label()
        Me.TxiNombre = New System.Windows.Forms.TextBox()
        Me.LblStade = New System.Windows.Forms.Label()
        Me.CbcStade = New System.Windows.Forms.ComboBox()
        Me.LblAbond = New System.Windows.Forms.Label()
        Me.CbcAbond = New System.Windows.Forms.ComboBox()
        Me.LblComment = New System.Windows.Forms.Label()
        Me.TxiComment = New System.Windows.Forms.TextBox()
        Me.CbcDDivers = New System.Windows.Forms.TextBox()
        Me.CbcDGest = New System.Windows.Forms.TextBox()
        Me.LblID = New System.Windows.Forms.Label()
        Me.TxtID = New System.Windows.Forms.TextBox()
        Me.LblRepl = New System.Windows.Forms.Label()
        Me.TxtReplDatH = New System.Windows.Forms.TextBox()
        Me.TxtReplOrig = New System.Windows.Forms.TextBox()
        Me.LblCrea = New System.Windows.Forms.Label()
        Me.TxtCreaDatH = New System.Windows.Forms.TextBox()
        Me.TxtCreaUser = New System.Windows.Forms.TextBox()
        Me.LblLMod = New System.Windows.Forms.Label()
        Me.TxtLModDatH = New System.Windows.Forms.TextBox()
        Me.TxtLModUser = New System.Windows.Forms.TextBox()
        Me.LblHabi = New System.Windows.Forms.Label()
        Me.DbuHabi = New C1.Win.C1List.C1Combo()
        Me.TxtCodHabi = New System.Windows.Forms.TextBox()
        Me.TxtNomHabi = New System.Windows.Forms.TextBox()
        Me.TxtHabiCateg = New System.Windows.Forms.TextBox()
        Me.CboHabi = New System.Windows.Forms.ComboBox()
        Me.LblAltSIG = New System.Windows.Forms.Label()
        Me.TxiAlt = New System.Windows.Forms.TextBox()
        Me.TxiSIGObjID = New System.Windows.Forms.TextBox()
        Me.LblMethloc = New System.Windows.Forms.Label()
        Me.CbcMethloc = New System.Windows.Forms.ComboBox()
        Me.LblVent = New System.Windows.Forms.Label()
        Me.CbcVent = New System.Windows.Forms.ComboBox()
        Me.CbcVentDir = New System.Windows.Forms.ComboBox()
        Me.LblTptAir = New System.Windows.Forms.Label()
        Me.CbcTptAir = New System.Windows.Forms.ComboBox()
        Me.LblPrecip = New System.Windows.Forms.Label()
        Me.CbcPrecip = New System.Windows.Forms.ComboBox()
        Me.LblVisib = New System.Windows.Forms.Label()
        Me.CbcVisib = New System.Windows.Forms.ComboBox()
        Me.LblNebul = New System.Windows.Forms.Label()
        Me.CbcNebul = New System.Windows.Forms.ComboBox()
        Me.LblEau = New System.Windows.Forms.Label()
        Me.CbcEau = New System.Windows.Forms.ComboBox()
        Me.CbcEauDir = New System.Windows.Forms.ComboBox()
        Me.LblSol = New System.Windows.Forms.Label()
        Me.CbcSol = New System.Windows.Forms.ComboBox()
        Me.LblAge = New System.Windows.Forms.Label()
        Me.TxiAge = New System.Windows.Forms.TextBox()
        Me.CbcAgeUnit = New System.Windows.Forms.ComboBox()
        Me.LblPrecis = New System.Windows.Forms.Label()
        Me.CbcPrecis = New System.Windows.Forms.ComboBox()
        Me.LblSoci = New System.Windows.Forms.Label()
        Me.CbcSoci = New System.Windows.Forms.ComboBox()
        Me.LblActiv = New System.Windows.Forms.Label()
        Me.CbcActiv = New System.Windows.Forms.ComboBox()
        Me.LblComp = New System.Windows.Forms.Label()
        Me.CbcComp = New System.Windows.Forms.ComboBox()
        Me.LblCompDir = New System.Windows.Forms.Label()
        Me.CbcCompDir = New System.Windows.Forms.ComboBox()
        Me.LblContact = New System.Windows.Forms.Label()
        Me.CbcContact = New System.Windows.Forms.ComboBox()
        Me.CbcContact2 = New System.Windows.Forms.ComboBox()
        Me.LblCaract = New System.Windows.Forms.Label()
        Me.CbcCaract = New System.Windows.Forms.ComboBox()
        Me.LblEtat = New System.Windows.Forms.Label()
        Me.CbcEtat = New System.Windows.Forms.ComboBox()
        Me.LblDerang = New System.Windows.Forms.Label()
        Me.CbcDerangO = New System.Windows.Forms.ComboBox()
        Me.CbcDerangI = New System.Windows.Forms.ComboBox()
        Me.LblBague = New System.Windows.Forms.Label()
        Me.TxiBague = New System.Windows.Forms.TextBox()
        Me.LblTaxoRef = New System.Windows.Forms.Label()
        Me.TxiTaxoRef = New System.Windows.Forms.TextBox()
        Me.LblMulticr = New System.Windows.Forms.Label()
        Me.CbmMulticr = New System.Windows.Forms.ComboBox()
        Me.CbcDIndiv = New System.Windows.Forms.TextBox()
        Me.CbcDBiometr = New System.Windows.Forms.TextBox()
        Me.CbcDDivbiot = New System.Windows.Forms.TextBox()
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.TimFocus = New System.Windows.Forms.Timer(Me.components)
        Me.TimFra0 = New System.Windows.Forms.Timer(Me.components)
        Me.TimMulticr = New System.Windows.Forms.Timer(Me.components)
        Me.TimGoom = New System.Windows.Forms.Timer(Me.components)
        Me.TimTtemp = New System.Windows.Forms.Timer(Me.components)
        Me.TimLDMulticr = New System.Windows.Forms.Timer(Me.components)
        Me.TimWebDocs = New System.Windows.Forms.Timer(Me.components)
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.PicCount.SuspendLayout()
        Me.FraPad.SuspendLayout()
        Me.FraView.SuspendLayout()
        Me.FraEdit.SuspendLayout()
        Me.PicPrep.SuspendLayout()
        Me.FraHide.SuspendLayout()
        Me.FraHide2.SuspendLayout()
        Me.FraRepeat.SuspendLayout()
        Me.FraCalendar.SuspendLayout()
        Me.FraSpatial.SuspendLayout()
        Me.FraConvert.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.FraDragBoard.SuspendLayout()
        Me.Fra0.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicTaxo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicRepeat, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuTaxo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuRelv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuObsv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuDetm, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuSite, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DboWaypoint, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DbuHabi, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(10, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(190, 22)
        Me.Label1.Text = "OBSERVATIONS"
        '
        'CboSPcole
        '
        Me.CboSPcole.Location = New System.Drawing.Point(420, 1)
        Me.CboSPcole.Name = "CboSPcole"
        Me.CboSPcole.Size = New System.Drawing.Size(240, 21)
        Me.Stt.SetToolTip(Me.CboSPcole, "Superprotocole : pré-extrait des observations d'un superprotocole")
        '
        'PicClose
        '
        Me.PicClose.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicClose.Location = New System.Drawing.Point(715, 2)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(22, 22)
        Me.Stt.SetToolTip(Me.PicClose, "Fermer le module")
        '
        'CboCateg
        '
        Me.CboCateg.Location = New System.Drawing.Point(6, 25)
        Me.CboCateg.Name = "CboCateg"
        Me.CboCateg.Size = New System.Drawing.Size(201, 21)
        '
        'DboName
        '
        Me.DboName.AutoCompletion = True
        Me.DboName.DropDownWidth = 540
        Me.DboName.EditorBackColor = System.Drawing.Color.White
        Me.DboName.MaxDropDownItems = CType(20, Short)
        Me.DboName.Location = New System.Drawing.Point(213, 25)
        Me.DboName.Name = "DboName"
        Me.DboName.Size = New System.Drawing.Size(449, 21)
        '
        'CboExtract
        '
        Me.CboExtract.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CboExtract.ForeColor = System.Drawing.Color.White
        Me.CboExtract.DropDownWidth = 500
        Me.CboExtract.Location = New System.Drawing.Point(6, 50)
        Me.CboExtract.Name = "CboExtract"
        Me.CboExtract.Size = New System.Drawing.Size(402, 21)
        '
        'PicCount
        '
        Me.PicCount.Controls.Add(Me.CmdMovFirst)
        Me.PicCount.Controls.Add(Me.CmdMovPrev)
        Me.PicCount.Controls.Add(Me.LblNo)
        Me.PicCount.Controls.Add(Me.CmdMovNext)
        Me.PicCount.Controls.Add(Me.CmdMovLast)
        Me.PicCount.Controls.Add(Me.Label3)
        Me.PicCount.Controls.Add(Me.LblCount)
        Me.PicCount.Location = New System.Drawing.Point(412, 51)
        Me.PicCount.Name = "PicCount"
        Me.PicCount.Size = New System.Drawing.Size(249, 21)
        '
        'CmdMovFirst
        '
        Me.CmdMovFirst.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMovFirst.Location = New System.Drawing.Point(1, 1)
        Me.CmdMovFirst.Name = "CmdMovFirst"
        Me.CmdMovFirst.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovFirst.Text = "|<"
        '
        'CmdMovPrev
        '
        Me.CmdMovPrev.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMovPrev.Location = New System.Drawing.Point(21, 1)
        Me.CmdMovPrev.Name = "CmdMovPrev"
        Me.CmdMovPrev.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovPrev.Text = "<"
        '
        'LblNo
        '
        Me.LblNo.BackColor = System.Drawing.Color.Transparent
        Me.LblNo.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblNo.Location = New System.Drawing.Point(40, 1)
        Me.LblNo.Name = "LblNo"
        Me.LblNo.Size = New System.Drawing.Size(60, 17)
        Me.LblNo.Text = "0"
        '
        'CmdMovNext
        '
        Me.CmdMovNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMovNext.Location = New System.Drawing.Point(104, 1)
        Me.CmdMovNext.Name = "CmdMovNext"
        Me.CmdMovNext.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovNext.Text = ">"
        '
        'CmdMovLast
        '
        Me.CmdMovLast.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMovLast.Location = New System.Drawing.Point(124, 1)
        Me.CmdMovLast.Name = "CmdMovLast"
        Me.CmdMovLast.Size = New System.Drawing.Size(19, 17)
        Me.CmdMovLast.Text = ">|"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(148, 1)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(20, 17)
        Me.Label3.Text = "de"
        '
        'LblCount
        '
        Me.LblCount.BackColor = System.Drawing.Color.Transparent
        Me.LblCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblCount.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblCount.Location = New System.Drawing.Point(172, 1)
        Me.LblCount.Name = "LblCount"
        Me.LblCount.Size = New System.Drawing.Size(70, 17)
        Me.LblCount.Text = "0"
        '
        'FraPad
        '
        Me.FraPad.BackColor = System.Drawing.Color.White
        Me.FraPad.Controls.Add(Me.CmdBack)
        Me.FraPad.Controls.Add(Me.CmdEdit)
        Me.FraPad.Controls.Add(Me.CmdAddNew)
        Me.FraPad.Controls.Add(Me.CmdNext)
        Me.FraPad.Controls.Add(Me.PictureBox2)
        Me.FraPad.Location = New System.Drawing.Point(668, 25)
        Me.FraPad.Name = "FraPad"
        Me.FraPad.Size = New System.Drawing.Size(67, 110)
        '
        'CmdBack
        '
        Me.CmdBack.Border = False
        Me.CmdBack.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBack.Location = New System.Drawing.Point(2, 2)
        Me.CmdBack.Name = "CmdBack"
        Me.CmdBack.Size = New System.Drawing.Size(63, 24)
        Me.CmdBack.Text = "Retour"
        Me.Stt.SetToolTip(Me.CmdBack, "Retour à l'extrait (abandon de la saisie en cours)")
        '
        'CmdEdit
        '
        Me.CmdEdit.Border = False
        Me.CmdEdit.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdEdit.Location = New System.Drawing.Point(2, 29)
        Me.CmdEdit.Name = "CmdEdit"
        Me.CmdEdit.Size = New System.Drawing.Size(63, 24)
        Me.CmdEdit.Text = "Modifier"
        Me.Stt.SetToolTip(Me.CmdEdit, "Modifier l'observation affichée")
        '
        'CmdAddNew
        '
        Me.CmdAddNew.Border = False
        Me.CmdAddNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAddNew.Location = New System.Drawing.Point(2, 56)
        Me.CmdAddNew.Name = "CmdAddNew"
        Me.CmdAddNew.Size = New System.Drawing.Size(63, 24)
        Me.CmdAddNew.Text = "Créer"
        Me.Stt.SetToolTip(Me.CmdAddNew, "Créer une observation")
        '
        'CmdNext
        '
        Me.CmdNext.Border = False
        Me.CmdNext.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdNext.Location = New System.Drawing.Point(2, 83)
        Me.CmdNext.Name = "CmdNext"
        Me.CmdNext.Size = New System.Drawing.Size(63, 24)
        Me.CmdNext.Text = "Suite"
        Me.Stt.SetToolTip(Me.CmdNext, "Valider : extraire, créer ou enregistrer")
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(0, 108)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(1, 1)
        '
        'TxtMsg
        '
        Me.TxtMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TxtMsg.ForeColor = System.Drawing.Color.Yellow
        Me.TxtMsg.Multiline = True
        Me.TxtMsg.ReadOnly = True
        Me.TxtMsg.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtMsg.Location = New System.Drawing.Point(5, 74)
        Me.TxtMsg.Name = "TxtMsg"
        Me.TxtMsg.Size = New System.Drawing.Size(402, 59)
        '
        'FraView
        '
        Me.FraView.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.FraView.Controls.Add(Me.CmdMarq)
        Me.FraView.Controls.Add(Me.CmdDeleteMarq)
        Me.FraView.Controls.Add(Me.CmdTtemp)
        Me.FraView.Controls.Add(Me.CmdAllTaxa)
        Me.FraView.Controls.Add(Me.CmdOneTaxon)
        Me.FraView.Controls.Add(Me.CmdGoom)
        Me.FraView.Controls.Add(Me.CmdBioSearch)
        Me.FraView.Location = New System.Drawing.Point(412, 75)
        Me.FraView.Name = "FraView"
        Me.FraView.Size = New System.Drawing.Size(248, 36)
        '
        'CmdMarq
        '
        Me.CmdMarq.Border = False
        Me.CmdMarq.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMarq.Location = New System.Drawing.Point(2, 2)
        Me.CmdMarq.Name = "CmdMarq"
        Me.CmdMarq.Size = New System.Drawing.Size(33, 32)
        Me.CmdMarq.Text = "Mq"
        Me.Stt.SetToolTip(Me.CmdMarq, "Marquer / démarquer l'observation affichée")
        '
        'CmdDeleteMarq
        '
        Me.CmdDeleteMarq.Border = False
        Me.CmdDeleteMarq.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDeleteMarq.Location = New System.Drawing.Point(37, 2)
        Me.CmdDeleteMarq.Name = "CmdDeleteMarq"
        Me.CmdDeleteMarq.Size = New System.Drawing.Size(33, 32)
        Me.CmdDeleteMarq.Text = "Eff"
        Me.Stt.SetToolTip(Me.CmdDeleteMarq, "Effacer les marques")
        '
        'CmdTtemp
        '
        Me.CmdTtemp.Border = False
        Me.CmdTtemp.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdTtemp.Location = New System.Drawing.Point(72, 2)
        Me.CmdTtemp.Name = "CmdTtemp"
        Me.CmdTtemp.Size = New System.Drawing.Size(33, 32)
        Me.CmdTtemp.Text = "Tab"
        Me.Stt.SetToolTip(Me.CmdTtemp, "Vue en tableau (appui long : exportation directe)")
        '
        'CmdAllTaxa
        '
        Me.CmdAllTaxa.Border = False
        Me.CmdAllTaxa.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdAllTaxa.Location = New System.Drawing.Point(107, 2)
        Me.CmdAllTaxa.Name = "CmdAllTaxa"
        Me.CmdAllTaxa.Size = New System.Drawing.Size(33, 32)
        Me.CmdAllTaxa.Text = "Rec"
        Me.Stt.SetToolTip(Me.CmdAllTaxa, "Recensement des taxons de l'extrait (presse-papier)")
        '
        'CmdOneTaxon
        '
        Me.CmdOneTaxon.Border = False
        Me.CmdOneTaxon.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOneTaxon.Location = New System.Drawing.Point(142, 2)
        Me.CmdOneTaxon.Name = "CmdOneTaxon"
        Me.CmdOneTaxon.Size = New System.Drawing.Size(33, 32)
        Me.CmdOneTaxon.Text = "Tx+"
        Me.Stt.SetToolTip(Me.CmdOneTaxon, "Observations du taxon affiché et de ses descendants")
        '
        'CmdGoom
        '
        Me.CmdGoom.Border = False
        Me.CmdGoom.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdGoom.Location = New System.Drawing.Point(177, 2)
        Me.CmdGoom.Name = "CmdGoom"
        Me.CmdGoom.Size = New System.Drawing.Size(33, 32)
        Me.CmdGoom.Text = "Crt"
        Me.Stt.SetToolTip(Me.CmdGoom, "Afficher l'extrait sur la carte")
        '
        'CmdBioSearch
        '
        Me.CmdBioSearch.Border = False
        Me.CmdBioSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdBioSearch.Location = New System.Drawing.Point(212, 2)
        Me.CmdBioSearch.Name = "CmdBioSearch"
        Me.CmdBioSearch.Size = New System.Drawing.Size(33, 32)
        Me.CmdBioSearch.Text = "Web"
        Me.Stt.SetToolTip(Me.CmdBioSearch, "Rechercher le taxon sur le web")
        '
        'FraEdit
        '
        Me.FraEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.FraEdit.Controls.Add(Me.CmdRepeat)
        Me.FraEdit.Controls.Add(Me.CmdCalendar)
        Me.FraEdit.Controls.Add(Me.CmdCoor)
        Me.FraEdit.Controls.Add(Me.CmdImportCoor)
        Me.FraEdit.Controls.Add(Me.CmdImportCoor2)
        Me.FraEdit.Controls.Add(Me.CmdImportPoly)
        Me.FraEdit.Controls.Add(Me.CmdWaypoint)
        Me.FraEdit.Controls.Add(Me.CmdConvert)
        Me.FraEdit.Controls.Add(Me.CmdExif)
        Me.FraEdit.Controls.Add(Me.CmdFromTaxo)
        Me.FraEdit.Controls.Add(Me.CmdFromRelv)
        Me.FraEdit.Controls.Add(Me.CmdFromSite)
        Me.FraEdit.Controls.Add(Me.CmdFromHabi)
        Me.FraEdit.Controls.Add(Me.CmdFromObsv)
        Me.FraEdit.Controls.Add(Me.CmdFromDetm)
        Me.FraEdit.Location = New System.Drawing.Point(412, 75)
        Me.FraEdit.Name = "FraEdit"
        Me.FraEdit.Size = New System.Drawing.Size(248, 62)
        Me.FraEdit.Visible = False
        '
        'CmdRepeat
        '
        Me.CmdRepeat.Border = False
        Me.CmdRepeat.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdRepeat.Location = New System.Drawing.Point(2, 2)
        Me.CmdRepeat.Name = "CmdRepeat"
        Me.CmdRepeat.Size = New System.Drawing.Size(29, 28)
        Me.CmdRepeat.Text = "Rép"
        Me.Stt.SetToolTip(Me.CmdRepeat, "Répétition des données à la création")
        '
        'CmdCalendar
        '
        Me.CmdCalendar.Border = False
        Me.CmdCalendar.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCalendar.Location = New System.Drawing.Point(32, 2)
        Me.CmdCalendar.Name = "CmdCalendar"
        Me.CmdCalendar.Size = New System.Drawing.Size(29, 28)
        Me.CmdCalendar.Text = "Cal"
        Me.Stt.SetToolTip(Me.CmdCalendar, "Calendrier pour la date")
        '
        'CmdCoor
        '
        Me.CmdCoor.Border = False
        Me.CmdCoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCoor.Location = New System.Drawing.Point(62, 2)
        Me.CmdCoor.Name = "CmdCoor"
        Me.CmdCoor.Size = New System.Drawing.Size(29, 28)
        Me.CmdCoor.Text = "Sit"
        Me.Stt.SetToolTip(Me.CmdCoor, "Coordonnées du site")
        '
        'CmdImportCoor
        '
        Me.CmdImportCoor.Border = False
        Me.CmdImportCoor.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImportCoor.Location = New System.Drawing.Point(92, 2)
        Me.CmdImportCoor.Name = "CmdImportCoor"
        Me.CmdImportCoor.Size = New System.Drawing.Size(29, 28)
        Me.CmdImportCoor.Text = "Pt"
        Me.Stt.SetToolTip(Me.CmdImportCoor, "Coordonnées du dernier point cliqué sur la carte")
        '
        'CmdImportCoor2
        '
        Me.CmdImportCoor2.Border = False
        Me.CmdImportCoor2.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImportCoor2.Location = New System.Drawing.Point(92, 2)
        Me.CmdImportCoor2.Name = "CmdImportCoor2"
        Me.CmdImportCoor2.Size = New System.Drawing.Size(29, 28)
        Me.CmdImportCoor2.Text = "Pt"
        Me.Stt.SetToolTip(Me.CmdImportCoor2, "Coordonnées du dernier point cliqué sur la carte")
        '
        'CmdImportPoly
        '
        Me.CmdImportPoly.Border = False
        Me.CmdImportPoly.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdImportPoly.Location = New System.Drawing.Point(122, 2)
        Me.CmdImportPoly.Name = "CmdImportPoly"
        Me.CmdImportPoly.Size = New System.Drawing.Size(29, 28)
        Me.CmdImportPoly.Text = "ZP"
        Me.Stt.SetToolTip(Me.CmdImportPoly, "Zone de présence : polygone de la ligne en mémoire")
        '
        'CmdWaypoint
        '
        Me.CmdWaypoint.Border = False
        Me.CmdWaypoint.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdWaypoint.Location = New System.Drawing.Point(152, 2)
        Me.CmdWaypoint.Name = "CmdWaypoint"
        Me.CmdWaypoint.Size = New System.Drawing.Size(29, 28)
        Me.CmdWaypoint.Text = "GPX"
        Me.Stt.SetToolTip(Me.CmdWaypoint, "Importer les waypoints d'un fichier GPX")
        '
        'CmdConvert
        '
        Me.CmdConvert.Border = False
        Me.CmdConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdConvert.Location = New System.Drawing.Point(182, 2)
        Me.CmdConvert.Name = "CmdConvert"
        Me.CmdConvert.Size = New System.Drawing.Size(29, 28)
        Me.CmdConvert.Text = "Cnv"
        Me.Stt.SetToolTip(Me.CmdConvert, "Convertisseur de coordonnées")
        '
        'CmdExif
        '
        Me.CmdExif.Border = False
        Me.CmdExif.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdExif.Location = New System.Drawing.Point(212, 2)
        Me.CmdExif.Name = "CmdExif"
        Me.CmdExif.Size = New System.Drawing.Size(33, 28)
        Me.CmdExif.Text = "Exif"
        Me.Stt.SetToolTip(Me.CmdExif, "Données EXIF d'une photo")
        '
        'CmdFromTaxo
        '
        Me.CmdFromTaxo.Border = False
        Me.CmdFromTaxo.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromTaxo.Location = New System.Drawing.Point(2, 32)
        Me.CmdFromTaxo.Name = "CmdFromTaxo"
        Me.CmdFromTaxo.Size = New System.Drawing.Size(40, 28)
        Me.CmdFromTaxo.Text = "Tax"
        Me.Stt.SetToolTip(Me.CmdFromTaxo, "Importer le taxon affiché dans son module")
        '
        'CmdFromRelv
        '
        Me.CmdFromRelv.Border = False
        Me.CmdFromRelv.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromRelv.Location = New System.Drawing.Point(43, 32)
        Me.CmdFromRelv.Name = "CmdFromRelv"
        Me.CmdFromRelv.Size = New System.Drawing.Size(40, 28)
        Me.CmdFromRelv.Text = "Rel"
        Me.Stt.SetToolTip(Me.CmdFromRelv, "Importer le relevé affiché dans son module")
        '
        'CmdFromSite
        '
        Me.CmdFromSite.Border = False
        Me.CmdFromSite.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromSite.Location = New System.Drawing.Point(84, 32)
        Me.CmdFromSite.Name = "CmdFromSite"
        Me.CmdFromSite.Size = New System.Drawing.Size(40, 28)
        Me.CmdFromSite.Text = "Site"
        Me.Stt.SetToolTip(Me.CmdFromSite, "Importer le site affiché dans son module")
        '
        'CmdFromHabi
        '
        Me.CmdFromHabi.Border = False
        Me.CmdFromHabi.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromHabi.Location = New System.Drawing.Point(125, 32)
        Me.CmdFromHabi.Name = "CmdFromHabi"
        Me.CmdFromHabi.Size = New System.Drawing.Size(40, 28)
        Me.CmdFromHabi.Text = "Hab"
        Me.Stt.SetToolTip(Me.CmdFromHabi, "Importer l'habitat ou le syntaxon affiché dans son module")
        '
        'CmdFromObsv
        '
        Me.CmdFromObsv.Border = False
        Me.CmdFromObsv.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromObsv.Location = New System.Drawing.Point(166, 32)
        Me.CmdFromObsv.Name = "CmdFromObsv"
        Me.CmdFromObsv.Size = New System.Drawing.Size(40, 28)
        Me.CmdFromObsv.Text = "Obs"
        Me.Stt.SetToolTip(Me.CmdFromObsv, "Importer la source affichée comme observateur")
        '
        'CmdFromDetm
        '
        Me.CmdFromDetm.Border = False
        Me.CmdFromDetm.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdFromDetm.Location = New System.Drawing.Point(207, 32)
        Me.CmdFromDetm.Name = "CmdFromDetm"
        Me.CmdFromDetm.Size = New System.Drawing.Size(38, 28)
        Me.CmdFromDetm.Text = "Dét"
        Me.Stt.SetToolTip(Me.CmdFromDetm, "Importer la source affichée comme déterminateur")
        '
        'LblBaseId
        '
        Me.LblBaseId.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblBaseId.ForeColor = System.Drawing.Color.White
        Me.LblBaseId.Location = New System.Drawing.Point(500, 115)
        Me.LblBaseId.Name = "LblBaseId"
        Me.LblBaseId.Size = New System.Drawing.Size(161, 19)
        Me.LblBaseId.Visible = False
        '
        'PicDocu
        '
        Me.PicDocu.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PicDocu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicDocu.Location = New System.Drawing.Point(412, 115)
        Me.PicDocu.Name = "PicDocu"
        Me.PicDocu.Size = New System.Drawing.Size(67, 19)
        Me.PicDocu.Visible = False
        Me.Stt.SetToolTip(Me.PicDocu, "Documents liés : cliquer pour les afficher")
        '
        'PicPrep
        '
        Me.PicPrep.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.PicPrep.Controls.Add(Me.LblPrep)
        Me.PicPrep.Location = New System.Drawing.Point(132, 60)
        Me.PicPrep.Name = "PicPrep"
        Me.PicPrep.Size = New System.Drawing.Size(48, 31)
        Me.PicPrep.Visible = False
        '
        'LblPrep
        '
        Me.LblPrep.AutoSize = True
        Me.LblPrep.BackColor = System.Drawing.Color.Transparent
        Me.LblPrep.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblPrep.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblPrep.Location = New System.Drawing.Point(301, 10)
        Me.LblPrep.Name = "LblPrep"
        Me.LblPrep.Size = New System.Drawing.Size(77, 25)
        Me.LblPrep.Text = "Label1"
        '
        'LziCommand
        '
        Me.LziCommand.AutoSize = True
        Me.LziCommand.BackColor = System.Drawing.Color.Transparent
        Me.LziCommand.Location = New System.Drawing.Point(486, 8)
        Me.LziCommand.Name = "LziCommand"
        Me.LziCommand.Size = New System.Drawing.Size(30, 20)
        Me.LziCommand.Text = "xxx"
        Me.LziCommand.Visible = False
        '
        'TziCommand
        '
        Me.TziCommand.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TziCommand.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TziCommand.Multiline = True
        Me.TziCommand.Location = New System.Drawing.Point(500, 0)
        Me.TziCommand.Name = "TziCommand"
        Me.TziCommand.Size = New System.Drawing.Size(24, 24)
        Me.TziCommand.Visible = False
        '
        'CmdDrag
        '
        Me.CmdDrag.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDrag.Location = New System.Drawing.Point(756, 96)
        Me.CmdDrag.Name = "CmdDrag"
        Me.CmdDrag.Size = New System.Drawing.Size(114, 28)
        Me.CmdDrag.Text = "Modif. formulaire"
        Me.CmdDrag.Visible = False
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.FraHide.Controls.Add(Me.LblSGroup2)
        Me.FraHide.Controls.Add(Me.LblID2)
        Me.FraHide.Controls.Add(Me.CmdMinus)
        Me.FraHide.Controls.Add(Me.CmdPlus)
        Me.FraHide.Controls.Add(Me.PicTaxo)
        Me.FraHide.Controls.Add(Me.LblEffc)
        Me.FraHide.Location = New System.Drawing.Point(661, 139)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(74, 394)
        '
        'LblSGroup2
        '
        Me.LblSGroup2.BackColor = System.Drawing.Color.Transparent
        Me.LblSGroup2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSGroup2.Location = New System.Drawing.Point(4, 8)
        Me.LblSGroup2.Name = "LblSGroup2"
        Me.LblSGroup2.Size = New System.Drawing.Size(66, 20)
        '
        'LblID2
        '
        Me.LblID2.BackColor = System.Drawing.Color.Transparent
        Me.LblID2.ForeColor = System.Drawing.Color.Green
        Me.LblID2.Location = New System.Drawing.Point(4, 354)
        Me.LblID2.Name = "LblID2"
        Me.LblID2.Size = New System.Drawing.Size(66, 17)
        '
        'CmdMinus
        '
        Me.CmdMinus.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdMinus.Location = New System.Drawing.Point(20, 105)
        Me.CmdMinus.Name = "CmdMinus"
        Me.CmdMinus.Size = New System.Drawing.Size(34, 34)
        Me.CmdMinus.Text = "-"
        Me.CmdMinus.Visible = False
        Me.Stt.SetToolTip(Me.CmdMinus, "Réduire le formulaire")
        '
        'CmdPlus
        '
        Me.CmdPlus.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdPlus.Location = New System.Drawing.Point(19, 179)
        Me.CmdPlus.Name = "CmdPlus"
        Me.CmdPlus.Size = New System.Drawing.Size(34, 34)
        Me.CmdPlus.Text = "+"
        Me.Stt.SetToolTip(Me.CmdPlus, "Agrandir le formulaire (deuxième page)")
        '
        'PicTaxo
        '
        Me.PicTaxo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicTaxo.Location = New System.Drawing.Point(5, 230)
        Me.PicTaxo.Name = "PicTaxo"
        Me.PicTaxo.Size = New System.Drawing.Size(64, 64)
        Me.Stt.SetToolTip(Me.PicTaxo, "Documentation du taxon (clic court : dans le module, long : dans le navigateur)")
        '
        'LblEffc
        '
        Me.LblEffc.BackColor = System.Drawing.Color.Transparent
        Me.LblEffc.Location = New System.Drawing.Point(4, 300)
        Me.LblEffc.Name = "LblEffc"
        Me.LblEffc.Size = New System.Drawing.Size(66, 30)
        Me.LblEffc.Text = "Effectifs auto"
        Me.LblEffc.Visible = False
        '
        'FraHide2
        '
        Me.FraHide2.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.FraHide2.Location = New System.Drawing.Point(6, 515)
        Me.FraHide2.Name = "FraHide2"
        Me.FraHide2.Size = New System.Drawing.Size(729, 18)
        '
        'FraRepeat
        '
        Me.FraRepeat.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraRepeat.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraRepeat.Controls.Add(Me.PicRepeat)
        Me.FraRepeat.Controls.Add(Me.Label2)
        Me.FraRepeat.Controls.Add(Me.Label4)
        Me.FraRepeat.Controls.Add(Me.Label5)
        Me.FraRepeat.Controls.Add(Me.ChkRepeatAll)
        Me.FraRepeat.Controls.Add(Me.LblRepeatAll)
        Me.FraRepeat.Controls.Add(Me.ChkAllBlank)
        Me.FraRepeat.Controls.Add(Me.LblAllBlank)
        Me.FraRepeat.Controls.Add(Me.ChkCreateAuto)
        Me.FraRepeat.Controls.Add(Me.LblCreateAuto)
        Me.FraRepeat.Controls.Add(Me.CmdCancelR)
        Me.FraRepeat.Location = New System.Drawing.Point(6, 1)
        Me.FraRepeat.Name = "FraRepeat"
        Me.FraRepeat.Size = New System.Drawing.Size(652, 47)
        Me.FraRepeat.Visible = False
        '
        'PicRepeat
        '
        Me.PicRepeat.Location = New System.Drawing.Point(2, 2)
        Me.PicRepeat.Name = "PicRepeat"
        Me.PicRepeat.Size = New System.Drawing.Size(40, 40)
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(46, 3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(300, 17)
        Me.Label2.Text = "Répétition des données à la création :"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(28, Byte), Integer), CType(CType(58, Byte), Integer))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(46, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 17)
        Me.Label4.Text = "rouge : répétée"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(26, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(190, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 17)
        Me.Label5.Text = "vert : non répétée"
        '
        'ChkRepeatAll
        '
        Me.ChkRepeatAll.Location = New System.Drawing.Point(350, 3)
        Me.ChkRepeatAll.Name = "ChkRepeatAll"
        Me.ChkRepeatAll.Size = New System.Drawing.Size(16, 17)
        '
        'LblRepeatAll
        '
        Me.LblRepeatAll.BackColor = System.Drawing.Color.Transparent
        Me.LblRepeatAll.Location = New System.Drawing.Point(368, 4)
        Me.LblRepeatAll.Name = "LblRepeatAll"
        Me.LblRepeatAll.Size = New System.Drawing.Size(110, 17)
        Me.LblRepeatAll.Text = "Tout répéter"
        '
        'ChkAllBlank
        '
        Me.ChkAllBlank.Location = New System.Drawing.Point(350, 24)
        Me.ChkAllBlank.Name = "ChkAllBlank"
        Me.ChkAllBlank.Size = New System.Drawing.Size(16, 17)
        '
        'LblAllBlank
        '
        Me.LblAllBlank.BackColor = System.Drawing.Color.Transparent
        Me.LblAllBlank.Location = New System.Drawing.Point(368, 25)
        Me.LblAllBlank.Name = "LblAllBlank"
        Me.LblAllBlank.Size = New System.Drawing.Size(110, 17)
        Me.LblAllBlank.Text = "Tout à blanc"
        '
        'ChkCreateAuto
        '
        Me.ChkCreateAuto.Location = New System.Drawing.Point(484, 3)
        Me.ChkCreateAuto.Name = "ChkCreateAuto"
        Me.ChkCreateAuto.Size = New System.Drawing.Size(16, 17)
        '
        'LblCreateAuto
        '
        Me.LblCreateAuto.BackColor = System.Drawing.Color.Transparent
        Me.LblCreateAuto.Location = New System.Drawing.Point(502, 4)
        Me.LblCreateAuto.Name = "LblCreateAuto"
        Me.LblCreateAuto.Size = New System.Drawing.Size(140, 17)
        Me.LblCreateAuto.Text = "Création en série"
        '
        'CmdCancelR
        '
        Me.CmdCancelR.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancelR.Location = New System.Drawing.Point(484, 21)
        Me.CmdCancelR.Name = "CmdCancelR"
        Me.CmdCancelR.Size = New System.Drawing.Size(160, 24)
        Me.CmdCancelR.Text = "Annuler les répétitions"
        '
        'FraCalendar
        '
        Me.FraCalendar.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.FraCalendar.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraCalendar.Controls.Add(Me.CalDate)
        Me.FraCalendar.Location = New System.Drawing.Point(116, 148)
        Me.FraCalendar.Name = "FraCalendar"
        Me.FraCalendar.Size = New System.Drawing.Size(240, 180)
        Me.FraCalendar.Visible = False
        '
        'CalDate
        '
        Me.CalDate.Location = New System.Drawing.Point(6, 6)
        Me.CalDate.Name = "CalDate"
        Me.CalDate.Size = New System.Drawing.Size(227, 162)
        '
        'FraSpatial
        '
        Me.FraSpatial.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraSpatial.Controls.Add(Me.LblSpatial)
        Me.FraSpatial.Controls.Add(Me.CboSpatial)
        Me.FraSpatial.Location = New System.Drawing.Point(200, 1)
        Me.FraSpatial.Name = "FraSpatial"
        Me.FraSpatial.Size = New System.Drawing.Size(216, 22)
        Me.FraSpatial.Visible = False
        '
        'LblSpatial
        '
        Me.LblSpatial.BackColor = System.Drawing.Color.Transparent
        Me.LblSpatial.Location = New System.Drawing.Point(2, 3)
        Me.LblSpatial.Name = "LblSpatial"
        Me.LblSpatial.Size = New System.Drawing.Size(70, 16)
        Me.LblSpatial.Text = "Spatial :"
        '
        'CboSpatial
        '
        Me.CboSpatial.DropDownWidth = 420
        Me.CboSpatial.Location = New System.Drawing.Point(72, 0)
        Me.CboSpatial.Name = "CboSpatial"
        Me.CboSpatial.Size = New System.Drawing.Size(142, 21)
        '
        'FraConvert
        '
        Me.FraConvert.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraConvert.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraConvert.Controls.Add(Me.Label13)
        Me.FraConvert.Controls.Add(Me.Label12)
        Me.FraConvert.Controls.Add(Me.Label11)
        Me.FraConvert.Controls.Add(Me.Panel2)
        Me.FraConvert.Controls.Add(Me.Panel3)
        Me.FraConvert.Controls.Add(Me.CboCar)
        Me.FraConvert.Controls.Add(Me.CmdOKConvert)
        Me.FraConvert.Controls.Add(Me.CmdCancelConvert)
        Me.FraConvert.Location = New System.Drawing.Point(340, 140)
        Me.FraConvert.Name = "FraConvert"
        Me.FraConvert.Size = New System.Drawing.Size(376, 214)
        Me.FraConvert.Visible = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(46, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(300, 20)
        Me.Label13.Text = "Conversion coordonnées géographiques"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(7, 39)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(45, 17)
        Me.Label12.Text = "De :"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(193, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(60, 17)
        Me.Label11.Text = "Vers :"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RadFromLLFld)
        Me.Panel2.Controls.Add(Me.RadFromCarFld)
        Me.Panel2.Controls.Add(Me.RadFromLLClip)
        Me.Panel2.Controls.Add(Me.RadFromCarClip)
        Me.Panel2.Location = New System.Drawing.Point(7, 58)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(176, 86)
        '
        'RadFromLLFld
        '
        Me.RadFromLLFld.Location = New System.Drawing.Point(4, 3)
        Me.RadFromLLFld.Name = "RadFromLLFld"
        Me.RadFromLLFld.Size = New System.Drawing.Size(170, 20)
        Me.RadFromLLFld.Text = "Champs Latlon WGS84"
        '
        'RadFromCarFld
        '
        Me.RadFromCarFld.Location = New System.Drawing.Point(4, 23)
        Me.RadFromCarFld.Name = "RadFromCarFld"
        Me.RadFromCarFld.Size = New System.Drawing.Size(170, 20)
        Me.RadFromCarFld.Text = "Champ carroyage"
        '
        'RadFromLLClip
        '
        Me.RadFromLLClip.Location = New System.Drawing.Point(4, 43)
        Me.RadFromLLClip.Name = "RadFromLLClip"
        Me.RadFromLLClip.Size = New System.Drawing.Size(170, 20)
        Me.RadFromLLClip.Text = "Presse-papier Latlon WGS84"
        '
        'RadFromCarClip
        '
        Me.RadFromCarClip.Location = New System.Drawing.Point(4, 63)
        Me.RadFromCarClip.Name = "RadFromCarClip"
        Me.RadFromCarClip.Size = New System.Drawing.Size(170, 20)
        Me.RadFromCarClip.Text = "Presse-papier carroyage"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.RadToLLFld)
        Me.Panel3.Controls.Add(Me.RadToCarFld)
        Me.Panel3.Controls.Add(Me.RadToLLClip)
        Me.Panel3.Controls.Add(Me.RadToCarClip)
        Me.Panel3.Location = New System.Drawing.Point(192, 56)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(174, 88)
        '
        'RadToLLFld
        '
        Me.RadToLLFld.Location = New System.Drawing.Point(4, 3)
        Me.RadToLLFld.Name = "RadToLLFld"
        Me.RadToLLFld.Size = New System.Drawing.Size(168, 20)
        Me.RadToLLFld.Text = "Champs Latlon WGS84"
        '
        'RadToCarFld
        '
        Me.RadToCarFld.Location = New System.Drawing.Point(4, 23)
        Me.RadToCarFld.Name = "RadToCarFld"
        Me.RadToCarFld.Size = New System.Drawing.Size(168, 20)
        Me.RadToCarFld.Text = "Champ carroyage"
        '
        'RadToLLClip
        '
        Me.RadToLLClip.Location = New System.Drawing.Point(4, 43)
        Me.RadToLLClip.Name = "RadToLLClip"
        Me.RadToLLClip.Size = New System.Drawing.Size(168, 20)
        Me.RadToLLClip.Text = "Presse-papier Latlon WGS84"
        '
        'RadToCarClip
        '
        Me.RadToCarClip.Location = New System.Drawing.Point(4, 63)
        Me.RadToCarClip.Name = "RadToCarClip"
        Me.RadToCarClip.Size = New System.Drawing.Size(168, 20)
        Me.RadToCarClip.Text = "Presse-papier carroyage"
        '
        'CboCar
        '
        Me.CboCar.Location = New System.Drawing.Point(38, 148)
        Me.CboCar.Name = "CboCar"
        Me.CboCar.Size = New System.Drawing.Size(302, 21)
        '
        'CmdOKConvert
        '
        Me.CmdOKConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOKConvert.Location = New System.Drawing.Point(13, 177)
        Me.CmdOKConvert.Name = "CmdOKConvert"
        Me.CmdOKConvert.Size = New System.Drawing.Size(127, 26)
        Me.CmdOKConvert.Text = "Convertir"
        '
        'CmdCancelConvert
        '
        Me.CmdCancelConvert.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancelConvert.Location = New System.Drawing.Point(246, 177)
        Me.CmdCancelConvert.Name = "CmdCancelConvert"
        Me.CmdCancelConvert.Size = New System.Drawing.Size(116, 26)
        Me.CmdCancelConvert.Text = "Annuler"
        '
        'FraDragBoard
        '
        Me.FraDragBoard.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraDragBoard.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FraDragBoard.Controls.Add(Me.LblSGroup)
        Me.FraDragBoard.Controls.Add(Me.CmdSave)
        Me.FraDragBoard.Controls.Add(Me.CmdCancel)
        Me.FraDragBoard.Controls.Add(Me.CmdInsLine)
        Me.FraDragBoard.Controls.Add(Me.CmdDelLine)
        Me.FraDragBoard.Controls.Add(Me.CmdDelStrip)
        Me.FraDragBoard.Controls.Add(Me.CmdSOS)
        Me.FraDragBoard.Controls.Add(Me.ChkLayoutChange)
        Me.FraDragBoard.Controls.Add(Me.Label17)
        Me.FraDragBoard.Location = New System.Drawing.Point(6, 25)
        Me.FraDragBoard.Name = "FraDragBoard"
        Me.FraDragBoard.Size = New System.Drawing.Size(656, 110)
        Me.FraDragBoard.Visible = False
        '
        'LblSGroup
        '
        Me.LblSGroup.BackColor = System.Drawing.Color.Transparent
        Me.LblSGroup.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblSGroup.Location = New System.Drawing.Point(4, 4)
        Me.LblSGroup.Name = "LblSGroup"
        Me.LblSGroup.Size = New System.Drawing.Size(200, 56)
        Me.Stt.SetToolTip(Me.LblSGroup, "Supergroupe")
        '
        'CmdSave
        '
        Me.CmdSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.Location = New System.Drawing.Point(210, 4)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(110, 26)
        Me.CmdSave.Text = "Enregistrer"
        Me.Stt.SetToolTip(Me.CmdSave, "Enregistrer le canevas modifié")
        '
        'CmdCancel
        '
        Me.CmdCancel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.Location = New System.Drawing.Point(210, 34)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(110, 26)
        Me.CmdCancel.Text = "Annuler"
        Me.Stt.SetToolTip(Me.CmdCancel, "Abandonner les modifications du canevas")
        '
        'CmdInsLine
        '
        Me.CmdInsLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdInsLine.Location = New System.Drawing.Point(326, 4)
        Me.CmdInsLine.Name = "CmdInsLine"
        Me.CmdInsLine.Size = New System.Drawing.Size(110, 26)
        Me.CmdInsLine.Text = "Insérer ligne"
        Me.Stt.SetToolTip(Me.CmdInsLine, "Insérer une ligne vide au-dessus de la bande choisie")
        '
        'CmdDelLine
        '
        Me.CmdDelLine.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDelLine.Location = New System.Drawing.Point(326, 34)
        Me.CmdDelLine.Name = "CmdDelLine"
        Me.CmdDelLine.Size = New System.Drawing.Size(110, 26)
        Me.CmdDelLine.Text = "Suppr. ligne"
        Me.Stt.SetToolTip(Me.CmdDelLine, "Supprimer la ligne vide au-dessus de la bande choisie")
        '
        'CmdDelStrip
        '
        Me.CmdDelStrip.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdDelStrip.Location = New System.Drawing.Point(442, 4)
        Me.CmdDelStrip.Name = "CmdDelStrip"
        Me.CmdDelStrip.Size = New System.Drawing.Size(110, 26)
        Me.CmdDelStrip.Text = "Suppr. bande"
        Me.Stt.SetToolTip(Me.CmdDelStrip, "Retirer la bande choisie du canevas")
        '
        'CmdSOS
        '
        Me.CmdSOS.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSOS.Location = New System.Drawing.Point(442, 34)
        Me.CmdSOS.Name = "CmdSOS"
        Me.CmdSOS.Size = New System.Drawing.Size(110, 26)
        Me.CmdSOS.Text = "Canevas défaut"
        Me.Stt.SetToolTip(Me.CmdSOS, "Revenir au canevas par défaut")
        '
        'ChkLayoutChange
        '
        Me.ChkLayoutChange.Location = New System.Drawing.Point(558, 4)
        Me.ChkLayoutChange.Name = "ChkLayoutChange"
        Me.ChkLayoutChange.Size = New System.Drawing.Size(90, 20)
        Me.ChkLayoutChange.Text = "Modifié"
        Me.ChkLayoutChange.Visible = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Location = New System.Drawing.Point(4, 64)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(644, 40)
        Me.Label17.Text = "Cliquer sur une bande du formulaire, la glisser à sa nouvelle place puis enregistrer. Les bandes de l'en-tête (taxon, protocole) ne se déplacent pas."
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(10, 10)
        Me.Label6.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(10, 10)
        Me.Label7.Visible = False
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.Location = New System.Drawing.Point(0, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(10, 10)
        Me.Label14.Visible = False
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Location = New System.Drawing.Point(0, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(10, 10)
        Me.Label15.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.Location = New System.Drawing.Point(0, 0)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(10, 21)
        Me.ComboBox1.Visible = False
        '
        'LblCateg
        '
        Me.LblCateg.BackColor = System.Drawing.Color.Transparent
        Me.LblCateg.Location = New System.Drawing.Point(0, 0)
        Me.LblCateg.Name = "LblCateg"
        Me.LblCateg.Size = New System.Drawing.Size(10, 10)
        Me.LblCateg.Visible = False
        '
        'Fra0
        '
        Me.Fra0.AutoScroll = True
        Me.Fra0.BackColor = System.Drawing.Color.FromArgb(CType(CType(210, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.Fra0.Controls.Add(Me.TxtTaxoCateg)
        Me.Fra0.Controls.Add(Me.CboTaxo)
        Me.Fra0.Controls.Add(Me.CboTList)
        Me.Fra0.Controls.Add(Me.LblLatin)
        Me.Fra0.Controls.Add(Me.DbuTaxo)
        Me.Fra0.Controls.Add(Me.TxtTaxo)
        Me.Fra0.Controls.Add(Me.ChkNetN)
        Me.Fra0.Controls.Add(Me.LblNetN)
        Me.Fra0.Controls.Add(Me.ChkAlreadyObs)
        Me.Fra0.Controls.Add(Me.LblVernacul)
        Me.Fra0.Controls.Add(Me.TxtVernacul)
        Me.Fra0.Controls.Add(Me.ChkRefTax)
        Me.Fra0.Controls.Add(Me.LblRefTax)
        Me.Fra0.Controls.Add(Me.LblPcole)
        Me.Fra0.Controls.Add(Me.CbcPcole)
        Me.Fra0.Controls.Add(Me.CboSite)
        Me.Fra0.Controls.Add(Me.CboSList)
        Me.Fra0.Controls.Add(Me.LblRelv)
        Me.Fra0.Controls.Add(Me.DbuRelv)
        Me.Fra0.Controls.Add(Me.TxtRelv)
        Me.Fra0.Controls.Add(Me.TxiNom)
        Me.Fra0.Controls.Add(Me.LblDate)
        Me.Fra0.Controls.Add(Me.TxiDate)
        Me.Fra0.Controls.Add(Me.LblHeure)
        Me.Fra0.Controls.Add(Me.TxiTime)
        Me.Fra0.Controls.Add(Me.TxiDur)
        Me.Fra0.Controls.Add(Me.ChkDirectLoc)
        Me.Fra0.Controls.Add(Me.LblDirectLoc)
        Me.Fra0.Controls.Add(Me.LblObsPers)
        Me.Fra0.Controls.Add(Me.DbuObsv)
        Me.Fra0.Controls.Add(Me.TxtObsv)
        Me.Fra0.Controls.Add(Me.DbuDetm)
        Me.Fra0.Controls.Add(Me.TxtDetm)
        Me.Fra0.Controls.Add(Me.LblConfid)
        Me.Fra0.Controls.Add(Me.CbcConfid)
        Me.Fra0.Controls.Add(Me.LblValidat)
        Me.Fra0.Controls.Add(Me.CbcValidat)
        Me.Fra0.Controls.Add(Me.LblSite)
        Me.Fra0.Controls.Add(Me.DbuSite)
        Me.Fra0.Controls.Add(Me.TxtSite)
        Me.Fra0.Controls.Add(Me.TxtSiteCateg)
        Me.Fra0.Controls.Add(Me.LblCommune)
        Me.Fra0.Controls.Add(Me.TxtCommune)
        Me.Fra0.Controls.Add(Me.LblCoor)
        Me.Fra0.Controls.Add(Me.TxiLat)
        Me.Fra0.Controls.Add(Me.TxiLon)
        Me.Fra0.Controls.Add(Me.TxiCar)
        Me.Fra0.Controls.Add(Me.TxiDatum)
        Me.Fra0.Controls.Add(Me.CmdZP)
        Me.Fra0.Controls.Add(Me.TxtZP)
        Me.Fra0.Controls.Add(Me.LblPLace)
        Me.Fra0.Controls.Add(Me.TxiPlace)
        Me.Fra0.Controls.Add(Me.LblWaypoint)
        Me.Fra0.Controls.Add(Me.TxiWaypoint)
        Me.Fra0.Controls.Add(Me.DboWaypoint)
        Me.Fra0.Controls.Add(Me.LblNombre)
        Me.Fra0.Controls.Add(Me.TxiNombre)
        Me.Fra0.Controls.Add(Me.LblStade)
        Me.Fra0.Controls.Add(Me.CbcStade)
        Me.Fra0.Controls.Add(Me.LblAbond)
        Me.Fra0.Controls.Add(Me.CbcAbond)
        Me.Fra0.Controls.Add(Me.LblComment)
        Me.Fra0.Controls.Add(Me.TxiComment)
        Me.Fra0.Controls.Add(Me.CbcDDivers)
        Me.Fra0.Controls.Add(Me.CbcDGest)
        Me.Fra0.Controls.Add(Me.LblID)
        Me.Fra0.Controls.Add(Me.TxtID)
        Me.Fra0.Controls.Add(Me.LblRepl)
        Me.Fra0.Controls.Add(Me.TxtReplDatH)
        Me.Fra0.Controls.Add(Me.TxtReplOrig)
        Me.Fra0.Controls.Add(Me.LblCrea)
        Me.Fra0.Controls.Add(Me.TxtCreaDatH)
        Me.Fra0.Controls.Add(Me.TxtCreaUser)
        Me.Fra0.Controls.Add(Me.LblLMod)
        Me.Fra0.Controls.Add(Me.TxtLModDatH)
        Me.Fra0.Controls.Add(Me.TxtLModUser)
        Me.Fra0.Controls.Add(Me.LblHabi)
        Me.Fra0.Controls.Add(Me.DbuHabi)
        Me.Fra0.Controls.Add(Me.TxtCodHabi)
        Me.Fra0.Controls.Add(Me.TxtNomHabi)
        Me.Fra0.Controls.Add(Me.TxtHabiCateg)
        Me.Fra0.Controls.Add(Me.CboHabi)
        Me.Fra0.Controls.Add(Me.LblAltSIG)
        Me.Fra0.Controls.Add(Me.TxiAlt)
        Me.Fra0.Controls.Add(Me.TxiSIGObjID)
        Me.Fra0.Controls.Add(Me.LblMethloc)
        Me.Fra0.Controls.Add(Me.CbcMethloc)
        Me.Fra0.Controls.Add(Me.LblVent)
        Me.Fra0.Controls.Add(Me.CbcVent)
        Me.Fra0.Controls.Add(Me.CbcVentDir)
        Me.Fra0.Controls.Add(Me.LblTptAir)
        Me.Fra0.Controls.Add(Me.CbcTptAir)
        Me.Fra0.Controls.Add(Me.LblPrecip)
        Me.Fra0.Controls.Add(Me.CbcPrecip)
        Me.Fra0.Controls.Add(Me.LblVisib)
        Me.Fra0.Controls.Add(Me.CbcVisib)
        Me.Fra0.Controls.Add(Me.LblNebul)
        Me.Fra0.Controls.Add(Me.CbcNebul)
        Me.Fra0.Controls.Add(Me.LblEau)
        Me.Fra0.Controls.Add(Me.CbcEau)
        Me.Fra0.Controls.Add(Me.CbcEauDir)
        Me.Fra0.Controls.Add(Me.LblSol)
        Me.Fra0.Controls.Add(Me.CbcSol)
        Me.Fra0.Controls.Add(Me.LblAge)
        Me.Fra0.Controls.Add(Me.TxiAge)
        Me.Fra0.Controls.Add(Me.CbcAgeUnit)
        Me.Fra0.Controls.Add(Me.LblPrecis)
        Me.Fra0.Controls.Add(Me.CbcPrecis)
        Me.Fra0.Controls.Add(Me.LblSoci)
        Me.Fra0.Controls.Add(Me.CbcSoci)
        Me.Fra0.Controls.Add(Me.LblActiv)
        Me.Fra0.Controls.Add(Me.CbcActiv)
        Me.Fra0.Controls.Add(Me.LblComp)
        Me.Fra0.Controls.Add(Me.CbcComp)
        Me.Fra0.Controls.Add(Me.LblCompDir)
        Me.Fra0.Controls.Add(Me.CbcCompDir)
        Me.Fra0.Controls.Add(Me.LblContact)
        Me.Fra0.Controls.Add(Me.CbcContact)
        Me.Fra0.Controls.Add(Me.CbcContact2)
        Me.Fra0.Controls.Add(Me.LblCaract)
        Me.Fra0.Controls.Add(Me.CbcCaract)
        Me.Fra0.Controls.Add(Me.LblEtat)
        Me.Fra0.Controls.Add(Me.CbcEtat)
        Me.Fra0.Controls.Add(Me.LblDerang)
        Me.Fra0.Controls.Add(Me.CbcDerangO)
        Me.Fra0.Controls.Add(Me.CbcDerangI)
        Me.Fra0.Controls.Add(Me.LblBague)
        Me.Fra0.Controls.Add(Me.TxiBague)
        Me.Fra0.Controls.Add(Me.LblTaxoRef)
        Me.Fra0.Controls.Add(Me.TxiTaxoRef)
        Me.Fra0.Controls.Add(Me.LblMulticr)
        Me.Fra0.Controls.Add(Me.CbmMulticr)
        Me.Fra0.Controls.Add(Me.CbcDIndiv)
        Me.Fra0.Controls.Add(Me.CbcDBiometr)
        Me.Fra0.Controls.Add(Me.CbcDDivbiot)
        Me.Fra0.Location = New System.Drawing.Point(6, 139)
        Me.Fra0.Name = "Fra0"
        Me.Fra0.Size = New System.Drawing.Size(655, 394)
        '
        'TxtTaxoCateg
        '
        Me.TxtTaxoCateg.AcceptsReturn = True
        Me.TxtTaxoCateg.BackColor = System.Drawing.Color.White
        Me.TxtTaxoCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtTaxoCateg.Multiline = True
        Me.TxtTaxoCateg.WordWrap = False
        Me.TxtTaxoCateg.Location = New System.Drawing.Point(116, 8)
        Me.TxtTaxoCateg.Name = "TxtTaxoCateg"
        Me.TxtTaxoCateg.Size = New System.Drawing.Size(200, 20)
        '
        'CboTaxo
        '
        Me.CboTaxo.Location = New System.Drawing.Point(330, 6)
        Me.CboTaxo.Name = "CboTaxo"
        Me.CboTaxo.Size = New System.Drawing.Size(150, 21)
        Me.Stt.SetToolTip(Me.CboTaxo, "Catégorie du taxon")
        '
        'CboTList
        '
        Me.CboTList.Location = New System.Drawing.Point(486, 6)
        Me.CboTList.Name = "CboTList"
        Me.CboTList.Size = New System.Drawing.Size(150, 21)
        Me.Stt.SetToolTip(Me.CboTList, "Liste de sélection des taxons")
        '
        'LblLatin
        '
        Me.LblLatin.BackColor = System.Drawing.Color.Transparent
        Me.LblLatin.Location = New System.Drawing.Point(8, 34)
        Me.LblLatin.Name = "LblLatin"
        Me.LblLatin.Size = New System.Drawing.Size(104, 17)
        Me.LblLatin.Text = "Nom latin"
        '
        'DbuTaxo
        '
        Me.DbuTaxo.AutoCompletion = True
        Me.DbuTaxo.DropDownWidth = 540
        Me.DbuTaxo.EditorBackColor = System.Drawing.Color.White
        Me.DbuTaxo.MaxDropDownItems = CType(20, Short)
        Me.DbuTaxo.Location = New System.Drawing.Point(116, 30)
        Me.DbuTaxo.Name = "DbuTaxo"
        Me.DbuTaxo.Size = New System.Drawing.Size(320, 21)
        '
        'TxtTaxo
        '
        Me.TxtTaxo.AcceptsReturn = True
        Me.TxtTaxo.BackColor = System.Drawing.Color.White
        Me.TxtTaxo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtTaxo.Multiline = True
        Me.TxtTaxo.WordWrap = False
        Me.TxtTaxo.Location = New System.Drawing.Point(116, 32)
        Me.TxtTaxo.Name = "TxtTaxo"
        Me.TxtTaxo.Size = New System.Drawing.Size(320, 20)
        '
        'ChkNetN
        '
        Me.ChkNetN.Location = New System.Drawing.Point(442, 32)
        Me.ChkNetN.Name = "ChkNetN"
        Me.ChkNetN.Size = New System.Drawing.Size(16, 17)
        '
        'LblNetN
        '
        Me.LblNetN.BackColor = System.Drawing.Color.Transparent
        Me.LblNetN.Location = New System.Drawing.Point(460, 34)
        Me.LblNetN.Name = "LblNetN"
        Me.LblNetN.Size = New System.Drawing.Size(60, 17)
        Me.LblNetN.Text = "Code NN"
        '
        'ChkAlreadyObs
        '
        Me.ChkAlreadyObs.Location = New System.Drawing.Point(526, 32)
        Me.ChkAlreadyObs.Name = "ChkAlreadyObs"
        Me.ChkAlreadyObs.Size = New System.Drawing.Size(110, 17)
        Me.ChkAlreadyObs.Text = "Déjà observés"
        '
        'LblVernacul
        '
        Me.LblVernacul.BackColor = System.Drawing.Color.Transparent
        Me.LblVernacul.Location = New System.Drawing.Point(8, 58)
        Me.LblVernacul.Name = "LblVernacul"
        Me.LblVernacul.Size = New System.Drawing.Size(104, 17)
        Me.LblVernacul.Text = "Nom commun"
        '
        'TxtVernacul
        '
        Me.TxtVernacul.AcceptsReturn = True
        Me.TxtVernacul.BackColor = System.Drawing.Color.White
        Me.TxtVernacul.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtVernacul.Multiline = True
        Me.TxtVernacul.WordWrap = False
        Me.TxtVernacul.Location = New System.Drawing.Point(116, 56)
        Me.TxtVernacul.Name = "TxtVernacul"
        Me.TxtVernacul.Size = New System.Drawing.Size(320, 20)
        '
        'ChkRefTax
        '
        Me.ChkRefTax.Location = New System.Drawing.Point(442, 56)
        Me.ChkRefTax.Name = "ChkRefTax"
        Me.ChkRefTax.Size = New System.Drawing.Size(16, 17)
        '
        'LblRefTax
        '
        Me.LblRefTax.BackColor = System.Drawing.Color.Transparent
        Me.LblRefTax.Location = New System.Drawing.Point(460, 58)
        Me.LblRefTax.Name = "LblRefTax"
        Me.LblRefTax.Size = New System.Drawing.Size(176, 17)
        Me.LblRefTax.Text = "Référentiel seul"
        '
        'LblPcole
        '
        Me.LblPcole.BackColor = System.Drawing.Color.Transparent
        Me.LblPcole.Location = New System.Drawing.Point(8, 82)
        Me.LblPcole.Name = "LblPcole"
        Me.LblPcole.Size = New System.Drawing.Size(104, 17)
        Me.LblPcole.Text = "Protocole"
        '
        'CbcPcole
        '
        Me.CbcPcole.Location = New System.Drawing.Point(116, 78)
        Me.CbcPcole.Name = "CbcPcole"
        Me.CbcPcole.Size = New System.Drawing.Size(200, 21)
        '
        'CboSite
        '
        Me.CboSite.Location = New System.Drawing.Point(330, 78)
        Me.CboSite.Name = "CboSite"
        Me.CboSite.Size = New System.Drawing.Size(150, 21)
        Me.Stt.SetToolTip(Me.CboSite, "Catégorie du site")
        '
        'CboSList
        '
        Me.CboSList.Location = New System.Drawing.Point(486, 78)
        Me.CboSList.Name = "CboSList"
        Me.CboSList.Size = New System.Drawing.Size(150, 21)
        Me.Stt.SetToolTip(Me.CboSList, "Liste de sélection des sites")
        '
        'LblRelv
        '
        Me.LblRelv.BackColor = System.Drawing.Color.Transparent
        Me.LblRelv.Location = New System.Drawing.Point(8, 106)
        Me.LblRelv.Name = "LblRelv"
        Me.LblRelv.Size = New System.Drawing.Size(104, 17)
        Me.LblRelv.Text = "Relevé"
        '
        'DbuRelv
        '
        Me.DbuRelv.AutoCompletion = True
        Me.DbuRelv.DropDownWidth = 540
        Me.DbuRelv.EditorBackColor = System.Drawing.Color.White
        Me.DbuRelv.MaxDropDownItems = CType(20, Short)
        Me.DbuRelv.Location = New System.Drawing.Point(116, 102)
        Me.DbuRelv.Name = "DbuRelv"
        Me.DbuRelv.Size = New System.Drawing.Size(200, 21)
        '
        'TxtRelv
        '
        Me.TxtRelv.AcceptsReturn = True
        Me.TxtRelv.BackColor = System.Drawing.Color.White
        Me.TxtRelv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtRelv.Multiline = True
        Me.TxtRelv.WordWrap = False
        Me.TxtRelv.Location = New System.Drawing.Point(116, 104)
        Me.TxtRelv.Name = "TxtRelv"
        Me.TxtRelv.Size = New System.Drawing.Size(200, 20)
        '
        'TxiNom
        '
        Me.TxiNom.AcceptsReturn = True
        Me.TxiNom.BackColor = System.Drawing.Color.White
        Me.TxiNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNom.Multiline = True
        Me.TxiNom.WordWrap = False
        Me.TxiNom.Location = New System.Drawing.Point(438, 104)
        Me.TxiNom.Name = "TxiNom"
        Me.TxiNom.Size = New System.Drawing.Size(198, 20)
        '
        'LblDate
        '
        Me.LblDate.BackColor = System.Drawing.Color.Transparent
        Me.LblDate.Location = New System.Drawing.Point(8, 130)
        Me.LblDate.Name = "LblDate"
        Me.LblDate.Size = New System.Drawing.Size(104, 17)
        Me.LblDate.Text = "Date"
        '
        'TxiDate
        '
        Me.TxiDate.AcceptsReturn = True
        Me.TxiDate.BackColor = System.Drawing.Color.White
        Me.TxiDate.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDate.Multiline = True
        Me.TxiDate.WordWrap = False
        Me.TxiDate.Location = New System.Drawing.Point(116, 128)
        Me.TxiDate.Name = "TxiDate"
        Me.TxiDate.Size = New System.Drawing.Size(90, 20)
        '
        'LblHeure
        '
        Me.LblHeure.BackColor = System.Drawing.Color.Transparent
        Me.LblHeure.Location = New System.Drawing.Point(212, 130)
        Me.LblHeure.Name = "LblHeure"
        Me.LblHeure.Size = New System.Drawing.Size(50, 17)
        Me.LblHeure.Text = "Heure"
        '
        'TxiTime
        '
        Me.TxiTime.AcceptsReturn = True
        Me.TxiTime.BackColor = System.Drawing.Color.White
        Me.TxiTime.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTime.Multiline = True
        Me.TxiTime.WordWrap = False
        Me.TxiTime.Location = New System.Drawing.Point(266, 128)
        Me.TxiTime.Name = "TxiTime"
        Me.TxiTime.Size = New System.Drawing.Size(70, 20)
        '
        'TxiDur
        '
        Me.TxiDur.AcceptsReturn = True
        Me.TxiDur.BackColor = System.Drawing.Color.White
        Me.TxiDur.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDur.Multiline = True
        Me.TxiDur.WordWrap = False
        Me.TxiDur.Location = New System.Drawing.Point(340, 128)
        Me.TxiDur.Name = "TxiDur"
        Me.TxiDur.Size = New System.Drawing.Size(60, 20)
        '
        'ChkDirectLoc
        '
        Me.ChkDirectLoc.Location = New System.Drawing.Point(410, 128)
        Me.ChkDirectLoc.Name = "ChkDirectLoc"
        Me.ChkDirectLoc.Size = New System.Drawing.Size(16, 17)
        '
        'LblDirectLoc
        '
        Me.LblDirectLoc.BackColor = System.Drawing.Color.Transparent
        Me.LblDirectLoc.Location = New System.Drawing.Point(428, 130)
        Me.LblDirectLoc.Name = "LblDirectLoc"
        Me.LblDirectLoc.Size = New System.Drawing.Size(208, 17)
        Me.LblDirectLoc.Text = "Observations localisées"
        '
        'LblObsPers
        '
        Me.LblObsPers.BackColor = System.Drawing.Color.Transparent
        Me.LblObsPers.Location = New System.Drawing.Point(8, 154)
        Me.LblObsPers.Name = "LblObsPers"
        Me.LblObsPers.Size = New System.Drawing.Size(104, 17)
        Me.LblObsPers.Text = "Obs. / dét."
        '
        'DbuObsv
        '
        Me.DbuObsv.AutoCompletion = True
        Me.DbuObsv.DropDownWidth = 540
        Me.DbuObsv.EditorBackColor = System.Drawing.Color.White
        Me.DbuObsv.MaxDropDownItems = CType(20, Short)
        Me.DbuObsv.Location = New System.Drawing.Point(116, 150)
        Me.DbuObsv.Name = "DbuObsv"
        Me.DbuObsv.Size = New System.Drawing.Size(200, 21)
        '
        'TxtObsv
        '
        Me.TxtObsv.AcceptsReturn = True
        Me.TxtObsv.BackColor = System.Drawing.Color.White
        Me.TxtObsv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtObsv.Multiline = True
        Me.TxtObsv.WordWrap = False
        Me.TxtObsv.Location = New System.Drawing.Point(116, 152)
        Me.TxtObsv.Name = "TxtObsv"
        Me.TxtObsv.Size = New System.Drawing.Size(200, 20)
        '
        'DbuDetm
        '
        Me.DbuDetm.AutoCompletion = True
        Me.DbuDetm.DropDownWidth = 540
        Me.DbuDetm.EditorBackColor = System.Drawing.Color.White
        Me.DbuDetm.MaxDropDownItems = CType(20, Short)
        Me.DbuDetm.Location = New System.Drawing.Point(438, 150)
        Me.DbuDetm.Name = "DbuDetm"
        Me.DbuDetm.Size = New System.Drawing.Size(198, 21)
        '
        'TxtDetm
        '
        Me.TxtDetm.AcceptsReturn = True
        Me.TxtDetm.BackColor = System.Drawing.Color.White
        Me.TxtDetm.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtDetm.Multiline = True
        Me.TxtDetm.WordWrap = False
        Me.TxtDetm.Location = New System.Drawing.Point(438, 152)
        Me.TxtDetm.Name = "TxtDetm"
        Me.TxtDetm.Size = New System.Drawing.Size(198, 20)
        '
        'LblConfid
        '
        Me.LblConfid.BackColor = System.Drawing.Color.Transparent
        Me.LblConfid.Location = New System.Drawing.Point(8, 178)
        Me.LblConfid.Name = "LblConfid"
        Me.LblConfid.Size = New System.Drawing.Size(104, 17)
        Me.LblConfid.Text = "Confidentialité"
        '
        'CbcConfid
        '
        Me.CbcConfid.Location = New System.Drawing.Point(116, 174)
        Me.CbcConfid.Name = "CbcConfid"
        Me.CbcConfid.Size = New System.Drawing.Size(200, 21)
        '
        'LblValidat
        '
        Me.LblValidat.BackColor = System.Drawing.Color.Transparent
        Me.LblValidat.Location = New System.Drawing.Point(330, 178)
        Me.LblValidat.Name = "LblValidat"
        Me.LblValidat.Size = New System.Drawing.Size(104, 17)
        Me.LblValidat.Text = "Validation"
        '
        'CbcValidat
        '
        Me.CbcValidat.Location = New System.Drawing.Point(438, 174)
        Me.CbcValidat.Name = "CbcValidat"
        Me.CbcValidat.Size = New System.Drawing.Size(198, 21)
        '
        'LblSite
        '
        Me.LblSite.BackColor = System.Drawing.Color.Transparent
        Me.LblSite.Location = New System.Drawing.Point(8, 202)
        Me.LblSite.Name = "LblSite"
        Me.LblSite.Size = New System.Drawing.Size(104, 17)
        Me.LblSite.Text = "Site"
        '
        'DbuSite
        '
        Me.DbuSite.AutoCompletion = True
        Me.DbuSite.DropDownWidth = 540
        Me.DbuSite.EditorBackColor = System.Drawing.Color.White
        Me.DbuSite.MaxDropDownItems = CType(20, Short)
        Me.DbuSite.Location = New System.Drawing.Point(116, 198)
        Me.DbuSite.Name = "DbuSite"
        Me.DbuSite.Size = New System.Drawing.Size(180, 21)
        '
        'TxtSite
        '
        Me.TxtSite.AcceptsReturn = True
        Me.TxtSite.BackColor = System.Drawing.Color.White
        Me.TxtSite.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSite.Multiline = True
        Me.TxtSite.WordWrap = False
        Me.TxtSite.Location = New System.Drawing.Point(116, 200)
        Me.TxtSite.Name = "TxtSite"
        Me.TxtSite.Size = New System.Drawing.Size(180, 20)
        '
        'TxtSiteCateg
        '
        Me.TxtSiteCateg.AcceptsReturn = True
        Me.TxtSiteCateg.BackColor = System.Drawing.Color.White
        Me.TxtSiteCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtSiteCateg.Multiline = True
        Me.TxtSiteCateg.WordWrap = False
        Me.TxtSiteCateg.Location = New System.Drawing.Point(300, 200)
        Me.TxtSiteCateg.Name = "TxtSiteCateg"
        Me.TxtSiteCateg.Size = New System.Drawing.Size(86, 20)
        '
        'LblCommune
        '
        Me.LblCommune.BackColor = System.Drawing.Color.Transparent
        Me.LblCommune.Location = New System.Drawing.Point(390, 202)
        Me.LblCommune.Name = "LblCommune"
        Me.LblCommune.Size = New System.Drawing.Size(66, 17)
        Me.LblCommune.Text = "Commune"
        '
        'TxtCommune
        '
        Me.TxtCommune.AcceptsReturn = True
        Me.TxtCommune.BackColor = System.Drawing.Color.White
        Me.TxtCommune.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCommune.Multiline = True
        Me.TxtCommune.WordWrap = False
        Me.TxtCommune.Location = New System.Drawing.Point(458, 200)
        Me.TxtCommune.Name = "TxtCommune"
        Me.TxtCommune.Size = New System.Drawing.Size(178, 20)
        '
        'LblCoor
        '
        Me.LblCoor.BackColor = System.Drawing.Color.Transparent
        Me.LblCoor.Location = New System.Drawing.Point(8, 226)
        Me.LblCoor.Name = "LblCoor"
        Me.LblCoor.Size = New System.Drawing.Size(104, 17)
        Me.LblCoor.Text = "Coordonnées"
        '
        'TxiLat
        '
        Me.TxiLat.AcceptsReturn = True
        Me.TxiLat.BackColor = System.Drawing.Color.White
        Me.TxiLat.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLat.Multiline = True
        Me.TxiLat.WordWrap = False
        Me.TxiLat.Location = New System.Drawing.Point(116, 224)
        Me.TxiLat.Name = "TxiLat"
        Me.TxiLat.Size = New System.Drawing.Size(90, 20)
        '
        'TxiLon
        '
        Me.TxiLon.AcceptsReturn = True
        Me.TxiLon.BackColor = System.Drawing.Color.White
        Me.TxiLon.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiLon.Multiline = True
        Me.TxiLon.WordWrap = False
        Me.TxiLon.Location = New System.Drawing.Point(210, 224)
        Me.TxiLon.Name = "TxiLon"
        Me.TxiLon.Size = New System.Drawing.Size(90, 20)
        '
        'TxiCar
        '
        Me.TxiCar.AcceptsReturn = True
        Me.TxiCar.BackColor = System.Drawing.Color.White
        Me.TxiCar.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiCar.Multiline = True
        Me.TxiCar.WordWrap = False
        Me.TxiCar.Location = New System.Drawing.Point(304, 224)
        Me.TxiCar.Name = "TxiCar"
        Me.TxiCar.Size = New System.Drawing.Size(110, 20)
        '
        'TxiDatum
        '
        Me.TxiDatum.AcceptsReturn = True
        Me.TxiDatum.BackColor = System.Drawing.Color.White
        Me.TxiDatum.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiDatum.Multiline = True
        Me.TxiDatum.WordWrap = False
        Me.TxiDatum.Location = New System.Drawing.Point(418, 224)
        Me.TxiDatum.Name = "TxiDatum"
        Me.TxiDatum.Size = New System.Drawing.Size(60, 20)
        '
        'CmdZP
        '
        Me.CmdZP.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdZP.Location = New System.Drawing.Point(484, 224)
        Me.CmdZP.Name = "CmdZP"
        Me.CmdZP.Size = New System.Drawing.Size(40, 20)
        Me.CmdZP.Text = "ZP"
        Me.CmdZP.Visible = False
        '
        'TxtZP
        '
        Me.TxtZP.AcceptsReturn = True
        Me.TxtZP.BackColor = System.Drawing.Color.White
        Me.TxtZP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtZP.Multiline = True
        Me.TxtZP.WordWrap = False
        Me.TxtZP.Location = New System.Drawing.Point(528, 224)
        Me.TxtZP.Name = "TxtZP"
        Me.TxtZP.Size = New System.Drawing.Size(108, 20)
        Me.TxtZP.Visible = False
        '
        'LblPLace
        '
        Me.LblPLace.BackColor = System.Drawing.Color.Transparent
        Me.LblPLace.Location = New System.Drawing.Point(8, 250)
        Me.LblPLace.Name = "LblPLace"
        Me.LblPLace.Size = New System.Drawing.Size(104, 17)
        Me.LblPLace.Text = "Lieu"
        '
        'TxiPlace
        '
        Me.TxiPlace.AcceptsReturn = True
        Me.TxiPlace.BackColor = System.Drawing.Color.White
        Me.TxiPlace.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiPlace.Multiline = True
        Me.TxiPlace.WordWrap = False
        Me.TxiPlace.Location = New System.Drawing.Point(116, 248)
        Me.TxiPlace.Name = "TxiPlace"
        Me.TxiPlace.Size = New System.Drawing.Size(170, 20)
        '
        'LblWaypoint
        '
        Me.LblWaypoint.BackColor = System.Drawing.Color.Transparent
        Me.LblWaypoint.Location = New System.Drawing.Point(292, 250)
        Me.LblWaypoint.Name = "LblWaypoint"
        Me.LblWaypoint.Size = New System.Drawing.Size(64, 17)
        Me.LblWaypoint.Text = "Waypoint"
        '
        'TxiWaypoint
        '
        Me.TxiWaypoint.AcceptsReturn = True
        Me.TxiWaypoint.BackColor = System.Drawing.Color.White
        Me.TxiWaypoint.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiWaypoint.Multiline = True
        Me.TxiWaypoint.WordWrap = False
        Me.TxiWaypoint.Location = New System.Drawing.Point(360, 248)
        Me.TxiWaypoint.Name = "TxiWaypoint"
        Me.TxiWaypoint.Size = New System.Drawing.Size(90, 20)
        '
        'DboWaypoint
        '
        Me.DboWaypoint.AutoCompletion = True
        Me.DboWaypoint.DropDownWidth = 500
        Me.DboWaypoint.EditorBackColor = System.Drawing.Color.White
        Me.DboWaypoint.MaxDropDownItems = CType(20, Short)
        Me.DboWaypoint.Location = New System.Drawing.Point(456, 246)
        Me.DboWaypoint.Name = "DboWaypoint"
        Me.DboWaypoint.Size = New System.Drawing.Size(180, 21)
        Me.DboWaypoint.Visible = False
        '
        'LblNombre
        '
        Me.LblNombre.BackColor = System.Drawing.Color.Transparent
        Me.LblNombre.Location = New System.Drawing.Point(8, 274)
        Me.LblNombre.Name = "LblNombre"
        Me.LblNombre.Size = New System.Drawing.Size(104, 17)
        Me.LblNombre.Text = "Nombre"
        '
        'TxiNombre
        '
        Me.TxiNombre.AcceptsReturn = True
        Me.TxiNombre.BackColor = System.Drawing.Color.White
        Me.TxiNombre.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiNombre.Multiline = True
        Me.TxiNombre.WordWrap = False
        Me.TxiNombre.Location = New System.Drawing.Point(116, 272)
        Me.TxiNombre.Name = "TxiNombre"
        Me.TxiNombre.Size = New System.Drawing.Size(70, 20)
        '
        'LblStade
        '
        Me.LblStade.BackColor = System.Drawing.Color.Transparent
        Me.LblStade.Location = New System.Drawing.Point(192, 274)
        Me.LblStade.Name = "LblStade"
        Me.LblStade.Size = New System.Drawing.Size(50, 17)
        Me.LblStade.Text = "Stade"
        '
        'CbcStade
        '
        Me.CbcStade.Location = New System.Drawing.Point(246, 270)
        Me.CbcStade.Name = "CbcStade"
        Me.CbcStade.Size = New System.Drawing.Size(150, 21)
        '
        'LblAbond
        '
        Me.LblAbond.BackColor = System.Drawing.Color.Transparent
        Me.LblAbond.Location = New System.Drawing.Point(402, 274)
        Me.LblAbond.Name = "LblAbond"
        Me.LblAbond.Size = New System.Drawing.Size(60, 17)
        Me.LblAbond.Text = "Abond."
        '
        'CbcAbond
        '
        Me.CbcAbond.Location = New System.Drawing.Point(466, 270)
        Me.CbcAbond.Name = "CbcAbond"
        Me.CbcAbond.Size = New System.Drawing.Size(170, 21)
        '
        'LblComment
        '
        Me.LblComment.BackColor = System.Drawing.Color.Transparent
        Me.LblComment.Location = New System.Drawing.Point(8, 298)
        Me.LblComment.Name = "LblComment"
        Me.LblComment.Size = New System.Drawing.Size(104, 17)
        Me.LblComment.Text = "Commentaire"
        '
        'TxiComment
        '
        Me.TxiComment.AcceptsReturn = True
        Me.TxiComment.BackColor = System.Drawing.Color.White
        Me.TxiComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiComment.Multiline = True
        Me.TxiComment.Location = New System.Drawing.Point(116, 296)
        Me.TxiComment.Name = "TxiComment"
        Me.TxiComment.Size = New System.Drawing.Size(520, 44)
        '
        'CbcDDivers
        '
        Me.CbcDDivers.BackColor = System.Drawing.Color.Lime
        Me.CbcDDivers.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDDivers.Location = New System.Drawing.Point(0, 344)
        Me.CbcDDivers.Name = "CbcDDivers"
        Me.CbcDDivers.Size = New System.Drawing.Size(5, 19)
        '
        'CbcDGest
        '
        Me.CbcDGest.BackColor = System.Drawing.Color.Lime
        Me.CbcDGest.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDGest.Location = New System.Drawing.Point(0, 368)
        Me.CbcDGest.Name = "CbcDGest"
        Me.CbcDGest.Size = New System.Drawing.Size(5, 19)
        '
        'LblID
        '
        Me.LblID.BackColor = System.Drawing.Color.Transparent
        Me.LblID.Location = New System.Drawing.Point(8, 394)
        Me.LblID.Name = "LblID"
        Me.LblID.Size = New System.Drawing.Size(104, 17)
        Me.LblID.Text = "ID"
        '
        'TxtID
        '
        Me.TxtID.AcceptsReturn = True
        Me.TxtID.BackColor = System.Drawing.Color.White
        Me.TxtID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtID.Multiline = True
        Me.TxtID.WordWrap = False
        Me.TxtID.Location = New System.Drawing.Point(116, 392)
        Me.TxtID.Name = "TxtID"
        Me.TxtID.Size = New System.Drawing.Size(100, 20)
        '
        'LblRepl
        '
        Me.LblRepl.BackColor = System.Drawing.Color.Transparent
        Me.LblRepl.Location = New System.Drawing.Point(222, 394)
        Me.LblRepl.Name = "LblRepl"
        Me.LblRepl.Size = New System.Drawing.Size(60, 17)
        Me.LblRepl.Text = "Répliqué"
        '
        'TxtReplDatH
        '
        Me.TxtReplDatH.AcceptsReturn = True
        Me.TxtReplDatH.BackColor = System.Drawing.Color.White
        Me.TxtReplDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplDatH.Multiline = True
        Me.TxtReplDatH.WordWrap = False
        Me.TxtReplDatH.Location = New System.Drawing.Point(286, 392)
        Me.TxtReplDatH.Name = "TxtReplDatH"
        Me.TxtReplDatH.Size = New System.Drawing.Size(120, 20)
        '
        'TxtReplOrig
        '
        Me.TxtReplOrig.AcceptsReturn = True
        Me.TxtReplOrig.BackColor = System.Drawing.Color.White
        Me.TxtReplOrig.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtReplOrig.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtReplOrig.Multiline = True
        Me.TxtReplOrig.WordWrap = False
        Me.TxtReplOrig.Location = New System.Drawing.Point(410, 392)
        Me.TxtReplOrig.Name = "TxtReplOrig"
        Me.TxtReplOrig.Size = New System.Drawing.Size(226, 20)
        '
        'LblCrea
        '
        Me.LblCrea.BackColor = System.Drawing.Color.Transparent
        Me.LblCrea.Location = New System.Drawing.Point(8, 418)
        Me.LblCrea.Name = "LblCrea"
        Me.LblCrea.Size = New System.Drawing.Size(104, 17)
        Me.LblCrea.Text = "Créé"
        '
        'TxtCreaDatH
        '
        Me.TxtCreaDatH.AcceptsReturn = True
        Me.TxtCreaDatH.BackColor = System.Drawing.Color.White
        Me.TxtCreaDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaDatH.Multiline = True
        Me.TxtCreaDatH.WordWrap = False
        Me.TxtCreaDatH.Location = New System.Drawing.Point(116, 416)
        Me.TxtCreaDatH.Name = "TxtCreaDatH"
        Me.TxtCreaDatH.Size = New System.Drawing.Size(120, 20)
        '
        'TxtCreaUser
        '
        Me.TxtCreaUser.AcceptsReturn = True
        Me.TxtCreaUser.BackColor = System.Drawing.Color.White
        Me.TxtCreaUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCreaUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtCreaUser.Multiline = True
        Me.TxtCreaUser.WordWrap = False
        Me.TxtCreaUser.Location = New System.Drawing.Point(240, 416)
        Me.TxtCreaUser.Name = "TxtCreaUser"
        Me.TxtCreaUser.Size = New System.Drawing.Size(80, 20)
        '
        'LblLMod
        '
        Me.LblLMod.BackColor = System.Drawing.Color.Transparent
        Me.LblLMod.Location = New System.Drawing.Point(330, 418)
        Me.LblLMod.Name = "LblLMod"
        Me.LblLMod.Size = New System.Drawing.Size(104, 17)
        Me.LblLMod.Text = "Modifié"
        '
        'TxtLModDatH
        '
        Me.TxtLModDatH.AcceptsReturn = True
        Me.TxtLModDatH.BackColor = System.Drawing.Color.White
        Me.TxtLModDatH.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModDatH.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModDatH.Multiline = True
        Me.TxtLModDatH.WordWrap = False
        Me.TxtLModDatH.Location = New System.Drawing.Point(438, 416)
        Me.TxtLModDatH.Name = "TxtLModDatH"
        Me.TxtLModDatH.Size = New System.Drawing.Size(120, 20)
        '
        'TxtLModUser
        '
        Me.TxtLModUser.AcceptsReturn = True
        Me.TxtLModUser.BackColor = System.Drawing.Color.White
        Me.TxtLModUser.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtLModUser.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtLModUser.Multiline = True
        Me.TxtLModUser.WordWrap = False
        Me.TxtLModUser.Location = New System.Drawing.Point(562, 416)
        Me.TxtLModUser.Name = "TxtLModUser"
        Me.TxtLModUser.Size = New System.Drawing.Size(74, 20)
        '
        'LblHabi
        '
        Me.LblHabi.BackColor = System.Drawing.Color.Transparent
        Me.LblHabi.Location = New System.Drawing.Point(8, 442)
        Me.LblHabi.Name = "LblHabi"
        Me.LblHabi.Size = New System.Drawing.Size(104, 17)
        Me.LblHabi.Text = "Habitat"
        '
        'DbuHabi
        '
        Me.DbuHabi.AutoCompletion = True
        Me.DbuHabi.DropDownWidth = 540
        Me.DbuHabi.EditorBackColor = System.Drawing.Color.White
        Me.DbuHabi.MaxDropDownItems = CType(20, Short)
        Me.DbuHabi.Location = New System.Drawing.Point(116, 438)
        Me.DbuHabi.Name = "DbuHabi"
        Me.DbuHabi.Size = New System.Drawing.Size(260, 21)
        '
        'TxtCodHabi
        '
        Me.TxtCodHabi.AcceptsReturn = True
        Me.TxtCodHabi.BackColor = System.Drawing.Color.White
        Me.TxtCodHabi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtCodHabi.Multiline = True
        Me.TxtCodHabi.WordWrap = False
        Me.TxtCodHabi.Location = New System.Drawing.Point(116, 440)
        Me.TxtCodHabi.Name = "TxtCodHabi"
        Me.TxtCodHabi.Size = New System.Drawing.Size(60, 20)
        '
        'TxtNomHabi
        '
        Me.TxtNomHabi.AcceptsReturn = True
        Me.TxtNomHabi.BackColor = System.Drawing.Color.White
        Me.TxtNomHabi.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNomHabi.Multiline = True
        Me.TxtNomHabi.WordWrap = False
        Me.TxtNomHabi.Location = New System.Drawing.Point(180, 440)
        Me.TxtNomHabi.Name = "TxtNomHabi"
        Me.TxtNomHabi.Size = New System.Drawing.Size(196, 20)
        '
        'TxtHabiCateg
        '
        Me.TxtHabiCateg.AcceptsReturn = True
        Me.TxtHabiCateg.BackColor = System.Drawing.Color.White
        Me.TxtHabiCateg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtHabiCateg.Multiline = True
        Me.TxtHabiCateg.WordWrap = False
        Me.TxtHabiCateg.Location = New System.Drawing.Point(382, 440)
        Me.TxtHabiCateg.Name = "TxtHabiCateg"
        Me.TxtHabiCateg.Size = New System.Drawing.Size(120, 20)
        '
        'CboHabi
        '
        Me.CboHabi.Location = New System.Drawing.Point(1168, 54)
        Me.CboHabi.Name = "CboHabi"
        Me.CboHabi.Size = New System.Drawing.Size(128, 21)
        Me.Stt.SetToolTip(Me.CboHabi, "Catégorie de l'habitat")
        '
        'LblAltSIG
        '
        Me.LblAltSIG.BackColor = System.Drawing.Color.Transparent
        Me.LblAltSIG.Location = New System.Drawing.Point(8, 466)
        Me.LblAltSIG.Name = "LblAltSIG"
        Me.LblAltSIG.Size = New System.Drawing.Size(104, 17)
        Me.LblAltSIG.Text = "Altitude / SIG"
        '
        'TxiAlt
        '
        Me.TxiAlt.AcceptsReturn = True
        Me.TxiAlt.BackColor = System.Drawing.Color.White
        Me.TxiAlt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAlt.Multiline = True
        Me.TxiAlt.WordWrap = False
        Me.TxiAlt.Location = New System.Drawing.Point(116, 464)
        Me.TxiAlt.Name = "TxiAlt"
        Me.TxiAlt.Size = New System.Drawing.Size(90, 20)
        '
        'TxiSIGObjID
        '
        Me.TxiSIGObjID.AcceptsReturn = True
        Me.TxiSIGObjID.BackColor = System.Drawing.Color.White
        Me.TxiSIGObjID.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiSIGObjID.Multiline = True
        Me.TxiSIGObjID.WordWrap = False
        Me.TxiSIGObjID.Location = New System.Drawing.Point(210, 464)
        Me.TxiSIGObjID.Name = "TxiSIGObjID"
        Me.TxiSIGObjID.Size = New System.Drawing.Size(106, 20)
        '
        'LblMethloc
        '
        Me.LblMethloc.BackColor = System.Drawing.Color.Transparent
        Me.LblMethloc.Location = New System.Drawing.Point(330, 466)
        Me.LblMethloc.Name = "LblMethloc"
        Me.LblMethloc.Size = New System.Drawing.Size(104, 17)
        Me.LblMethloc.Text = "Méth. localis."
        '
        'CbcMethloc
        '
        Me.CbcMethloc.Location = New System.Drawing.Point(438, 462)
        Me.CbcMethloc.Name = "CbcMethloc"
        Me.CbcMethloc.Size = New System.Drawing.Size(198, 21)
        '
        'LblVent
        '
        Me.LblVent.BackColor = System.Drawing.Color.Transparent
        Me.LblVent.Location = New System.Drawing.Point(8, 490)
        Me.LblVent.Name = "LblVent"
        Me.LblVent.Size = New System.Drawing.Size(104, 17)
        Me.LblVent.Text = "Vent"
        '
        'CbcVent
        '
        Me.CbcVent.Location = New System.Drawing.Point(116, 486)
        Me.CbcVent.Name = "CbcVent"
        Me.CbcVent.Size = New System.Drawing.Size(100, 21)
        '
        'CbcVentDir
        '
        Me.CbcVentDir.Location = New System.Drawing.Point(220, 486)
        Me.CbcVentDir.Name = "CbcVentDir"
        Me.CbcVentDir.Size = New System.Drawing.Size(96, 21)
        '
        'LblTptAir
        '
        Me.LblTptAir.BackColor = System.Drawing.Color.Transparent
        Me.LblTptAir.Location = New System.Drawing.Point(330, 490)
        Me.LblTptAir.Name = "LblTptAir"
        Me.LblTptAir.Size = New System.Drawing.Size(104, 17)
        Me.LblTptAir.Text = "Temp. de l'air"
        '
        'CbcTptAir
        '
        Me.CbcTptAir.Location = New System.Drawing.Point(438, 486)
        Me.CbcTptAir.Name = "CbcTptAir"
        Me.CbcTptAir.Size = New System.Drawing.Size(198, 21)
        '
        'LblPrecip
        '
        Me.LblPrecip.BackColor = System.Drawing.Color.Transparent
        Me.LblPrecip.Location = New System.Drawing.Point(8, 514)
        Me.LblPrecip.Name = "LblPrecip"
        Me.LblPrecip.Size = New System.Drawing.Size(104, 17)
        Me.LblPrecip.Text = "Précipitations"
        '
        'CbcPrecip
        '
        Me.CbcPrecip.Location = New System.Drawing.Point(116, 510)
        Me.CbcPrecip.Name = "CbcPrecip"
        Me.CbcPrecip.Size = New System.Drawing.Size(200, 21)
        '
        'LblVisib
        '
        Me.LblVisib.BackColor = System.Drawing.Color.Transparent
        Me.LblVisib.Location = New System.Drawing.Point(330, 514)
        Me.LblVisib.Name = "LblVisib"
        Me.LblVisib.Size = New System.Drawing.Size(104, 17)
        Me.LblVisib.Text = "Visibilité"
        '
        'CbcVisib
        '
        Me.CbcVisib.Location = New System.Drawing.Point(438, 510)
        Me.CbcVisib.Name = "CbcVisib"
        Me.CbcVisib.Size = New System.Drawing.Size(198, 21)
        '
        'LblNebul
        '
        Me.LblNebul.BackColor = System.Drawing.Color.Transparent
        Me.LblNebul.Location = New System.Drawing.Point(8, 538)
        Me.LblNebul.Name = "LblNebul"
        Me.LblNebul.Size = New System.Drawing.Size(104, 17)
        Me.LblNebul.Text = "Nébulosité"
        '
        'CbcNebul
        '
        Me.CbcNebul.Location = New System.Drawing.Point(116, 534)
        Me.CbcNebul.Name = "CbcNebul"
        Me.CbcNebul.Size = New System.Drawing.Size(200, 21)
        '
        'LblEau
        '
        Me.LblEau.BackColor = System.Drawing.Color.Transparent
        Me.LblEau.Location = New System.Drawing.Point(330, 538)
        Me.LblEau.Name = "LblEau"
        Me.LblEau.Size = New System.Drawing.Size(104, 17)
        Me.LblEau.Text = "Eau"
        '
        'CbcEau
        '
        Me.CbcEau.Location = New System.Drawing.Point(438, 534)
        Me.CbcEau.Name = "CbcEau"
        Me.CbcEau.Size = New System.Drawing.Size(100, 21)
        '
        'CbcEauDir
        '
        Me.CbcEauDir.Location = New System.Drawing.Point(542, 534)
        Me.CbcEauDir.Name = "CbcEauDir"
        Me.CbcEauDir.Size = New System.Drawing.Size(94, 21)
        '
        'LblSol
        '
        Me.LblSol.BackColor = System.Drawing.Color.Transparent
        Me.LblSol.Location = New System.Drawing.Point(8, 562)
        Me.LblSol.Name = "LblSol"
        Me.LblSol.Size = New System.Drawing.Size(104, 17)
        Me.LblSol.Text = "Sol"
        '
        'CbcSol
        '
        Me.CbcSol.Location = New System.Drawing.Point(116, 558)
        Me.CbcSol.Name = "CbcSol"
        Me.CbcSol.Size = New System.Drawing.Size(200, 21)
        '
        'LblAge
        '
        Me.LblAge.BackColor = System.Drawing.Color.Transparent
        Me.LblAge.Location = New System.Drawing.Point(8, 586)
        Me.LblAge.Name = "LblAge"
        Me.LblAge.Size = New System.Drawing.Size(104, 17)
        Me.LblAge.Text = "Âge"
        '
        'TxiAge
        '
        Me.TxiAge.AcceptsReturn = True
        Me.TxiAge.BackColor = System.Drawing.Color.White
        Me.TxiAge.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiAge.Multiline = True
        Me.TxiAge.WordWrap = False
        Me.TxiAge.Location = New System.Drawing.Point(116, 584)
        Me.TxiAge.Name = "TxiAge"
        Me.TxiAge.Size = New System.Drawing.Size(90, 20)
        '
        'CbcAgeUnit
        '
        Me.CbcAgeUnit.Location = New System.Drawing.Point(210, 582)
        Me.CbcAgeUnit.Name = "CbcAgeUnit"
        Me.CbcAgeUnit.Size = New System.Drawing.Size(106, 21)
        '
        'LblPrecis
        '
        Me.LblPrecis.BackColor = System.Drawing.Color.Transparent
        Me.LblPrecis.Location = New System.Drawing.Point(330, 586)
        Me.LblPrecis.Name = "LblPrecis"
        Me.LblPrecis.Size = New System.Drawing.Size(104, 17)
        Me.LblPrecis.Text = "Précision"
        '
        'CbcPrecis
        '
        Me.CbcPrecis.Location = New System.Drawing.Point(438, 582)
        Me.CbcPrecis.Name = "CbcPrecis"
        Me.CbcPrecis.Size = New System.Drawing.Size(198, 21)
        '
        'LblSoci
        '
        Me.LblSoci.BackColor = System.Drawing.Color.Transparent
        Me.LblSoci.Location = New System.Drawing.Point(8, 610)
        Me.LblSoci.Name = "LblSoci"
        Me.LblSoci.Size = New System.Drawing.Size(104, 17)
        Me.LblSoci.Text = "Sociabilité"
        '
        'CbcSoci
        '
        Me.CbcSoci.Location = New System.Drawing.Point(116, 606)
        Me.CbcSoci.Name = "CbcSoci"
        Me.CbcSoci.Size = New System.Drawing.Size(200, 21)
        '
        'LblActiv
        '
        Me.LblActiv.BackColor = System.Drawing.Color.Transparent
        Me.LblActiv.Location = New System.Drawing.Point(330, 610)
        Me.LblActiv.Name = "LblActiv"
        Me.LblActiv.Size = New System.Drawing.Size(104, 17)
        Me.LblActiv.Text = "Activité"
        '
        'CbcActiv
        '
        Me.CbcActiv.Location = New System.Drawing.Point(438, 606)
        Me.CbcActiv.Name = "CbcActiv"
        Me.CbcActiv.Size = New System.Drawing.Size(198, 21)
        '
        'LblComp
        '
        Me.LblComp.BackColor = System.Drawing.Color.Transparent
        Me.LblComp.Location = New System.Drawing.Point(8, 634)
        Me.LblComp.Name = "LblComp"
        Me.LblComp.Size = New System.Drawing.Size(104, 17)
        Me.LblComp.Text = "Comportement"
        '
        'CbcComp
        '
        Me.CbcComp.Location = New System.Drawing.Point(116, 630)
        Me.CbcComp.Name = "CbcComp"
        Me.CbcComp.Size = New System.Drawing.Size(200, 21)
        '
        'LblCompDir
        '
        Me.LblCompDir.BackColor = System.Drawing.Color.Transparent
        Me.LblCompDir.Location = New System.Drawing.Point(330, 634)
        Me.LblCompDir.Name = "LblCompDir"
        Me.LblCompDir.Size = New System.Drawing.Size(104, 17)
        Me.LblCompDir.Text = "Direction"
        '
        'CbcCompDir
        '
        Me.CbcCompDir.Location = New System.Drawing.Point(438, 630)
        Me.CbcCompDir.Name = "CbcCompDir"
        Me.CbcCompDir.Size = New System.Drawing.Size(198, 21)
        '
        'LblContact
        '
        Me.LblContact.BackColor = System.Drawing.Color.Transparent
        Me.LblContact.Location = New System.Drawing.Point(8, 658)
        Me.LblContact.Name = "LblContact"
        Me.LblContact.Size = New System.Drawing.Size(104, 17)
        Me.LblContact.Text = "Contact"
        '
        'CbcContact
        '
        Me.CbcContact.Location = New System.Drawing.Point(116, 654)
        Me.CbcContact.Name = "CbcContact"
        Me.CbcContact.Size = New System.Drawing.Size(200, 21)
        '
        'CbcContact2
        '
        Me.CbcContact2.Location = New System.Drawing.Point(320, 654)
        Me.CbcContact2.Name = "CbcContact2"
        Me.CbcContact2.Size = New System.Drawing.Size(200, 21)
        '
        'LblCaract
        '
        Me.LblCaract.BackColor = System.Drawing.Color.Transparent
        Me.LblCaract.Location = New System.Drawing.Point(8, 682)
        Me.LblCaract.Name = "LblCaract"
        Me.LblCaract.Size = New System.Drawing.Size(104, 17)
        Me.LblCaract.Text = "Caractère"
        '
        'CbcCaract
        '
        Me.CbcCaract.Location = New System.Drawing.Point(116, 678)
        Me.CbcCaract.Name = "CbcCaract"
        Me.CbcCaract.Size = New System.Drawing.Size(200, 21)
        '
        'LblEtat
        '
        Me.LblEtat.BackColor = System.Drawing.Color.Transparent
        Me.LblEtat.Location = New System.Drawing.Point(330, 682)
        Me.LblEtat.Name = "LblEtat"
        Me.LblEtat.Size = New System.Drawing.Size(104, 17)
        Me.LblEtat.Text = "État"
        '
        'CbcEtat
        '
        Me.CbcEtat.Location = New System.Drawing.Point(438, 678)
        Me.CbcEtat.Name = "CbcEtat"
        Me.CbcEtat.Size = New System.Drawing.Size(198, 21)
        '
        'LblDerang
        '
        Me.LblDerang.BackColor = System.Drawing.Color.Transparent
        Me.LblDerang.Location = New System.Drawing.Point(8, 706)
        Me.LblDerang.Name = "LblDerang"
        Me.LblDerang.Size = New System.Drawing.Size(104, 17)
        Me.LblDerang.Text = "Dérangement"
        '
        'CbcDerangO
        '
        Me.CbcDerangO.Location = New System.Drawing.Point(116, 702)
        Me.CbcDerangO.Name = "CbcDerangO"
        Me.CbcDerangO.Size = New System.Drawing.Size(200, 21)
        '
        'CbcDerangI
        '
        Me.CbcDerangI.Location = New System.Drawing.Point(320, 702)
        Me.CbcDerangI.Name = "CbcDerangI"
        Me.CbcDerangI.Size = New System.Drawing.Size(200, 21)
        '
        'LblBague
        '
        Me.LblBague.BackColor = System.Drawing.Color.Transparent
        Me.LblBague.Location = New System.Drawing.Point(8, 730)
        Me.LblBague.Name = "LblBague"
        Me.LblBague.Size = New System.Drawing.Size(104, 17)
        Me.LblBague.Text = "Bague"
        '
        'TxiBague
        '
        Me.TxiBague.AcceptsReturn = True
        Me.TxiBague.BackColor = System.Drawing.Color.White
        Me.TxiBague.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiBague.Multiline = True
        Me.TxiBague.WordWrap = False
        Me.TxiBague.Location = New System.Drawing.Point(116, 728)
        Me.TxiBague.Name = "TxiBague"
        Me.TxiBague.Size = New System.Drawing.Size(200, 20)
        '
        'LblTaxoRef
        '
        Me.LblTaxoRef.BackColor = System.Drawing.Color.Transparent
        Me.LblTaxoRef.Location = New System.Drawing.Point(330, 730)
        Me.LblTaxoRef.Name = "LblTaxoRef"
        Me.LblTaxoRef.Size = New System.Drawing.Size(104, 17)
        Me.LblTaxoRef.Text = "Taxon de réf."
        '
        'TxiTaxoRef
        '
        Me.TxiTaxoRef.AcceptsReturn = True
        Me.TxiTaxoRef.BackColor = System.Drawing.Color.White
        Me.TxiTaxoRef.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxiTaxoRef.Multiline = True
        Me.TxiTaxoRef.WordWrap = False
        Me.TxiTaxoRef.Location = New System.Drawing.Point(438, 728)
        Me.TxiTaxoRef.Name = "TxiTaxoRef"
        Me.TxiTaxoRef.Size = New System.Drawing.Size(198, 20)
        '
        'LblMulticr
        '
        Me.LblMulticr.BackColor = System.Drawing.Color.Transparent
        Me.LblMulticr.Location = New System.Drawing.Point(8, 754)
        Me.LblMulticr.Name = "LblMulticr"
        Me.LblMulticr.Size = New System.Drawing.Size(104, 17)
        Me.LblMulticr.Text = "Multicritères"
        '
        'CbmMulticr
        '
        Me.CbmMulticr.Location = New System.Drawing.Point(116, 750)
        Me.CbmMulticr.Name = "CbmMulticr"
        Me.CbmMulticr.Size = New System.Drawing.Size(520, 21)
        '
        'CbcDIndiv
        '
        Me.CbcDIndiv.BackColor = System.Drawing.Color.Lime
        Me.CbcDIndiv.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDIndiv.Location = New System.Drawing.Point(0, 776)
        Me.CbcDIndiv.Name = "CbcDIndiv"
        Me.CbcDIndiv.Size = New System.Drawing.Size(5, 19)
        '
        'CbcDBiometr
        '
        Me.CbcDBiometr.BackColor = System.Drawing.Color.Lime
        Me.CbcDBiometr.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDBiometr.Location = New System.Drawing.Point(0, 800)
        Me.CbcDBiometr.Name = "CbcDBiometr"
        Me.CbcDBiometr.Size = New System.Drawing.Size(5, 19)
        '
        'CbcDDivbiot
        '
        Me.CbcDDivbiot.BackColor = System.Drawing.Color.Lime
        Me.CbcDDivbiot.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbcDDivbiot.Location = New System.Drawing.Point(0, 824)
        Me.CbcDDivbiot.Name = "CbcDDivbiot"
        Me.CbcDDivbiot.Size = New System.Drawing.Size(5, 19)
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.IsBalloon = True
        '
        'TimTtemp
        '
        Me.TimTtemp.Interval = 1000
        '
        'TimWebDocs
        '
        Me.TimWebDocs.Interval = 1000
        '
        'FrmOBSE
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(180, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(160, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(741, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CboSPcole)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.CboCateg)
        Me.Controls.Add(Me.DboName)
        Me.Controls.Add(Me.CboExtract)
        Me.Controls.Add(Me.PicCount)
        Me.Controls.Add(Me.FraPad)
        Me.Controls.Add(Me.TxtMsg)
        Me.Controls.Add(Me.FraView)
        Me.Controls.Add(Me.FraEdit)
        Me.Controls.Add(Me.LblBaseId)
        Me.Controls.Add(Me.PicDocu)
        Me.Controls.Add(Me.PicPrep)
        Me.Controls.Add(Me.LziCommand)
        Me.Controls.Add(Me.TziCommand)
        Me.Controls.Add(Me.CmdDrag)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.FraHide2)
        Me.Controls.Add(Me.FraRepeat)
        Me.Controls.Add(Me.FraCalendar)
        Me.Controls.Add(Me.FraSpatial)
        Me.Controls.Add(Me.FraConvert)
        Me.Controls.Add(Me.FraDragBoard)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.LblCateg)
        Me.Controls.Add(Me.Fra0)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "FrmOBSE"
        Me.Text = "OBSERVATIONS"
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicDocu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicTaxo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicRepeat, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboName, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuTaxo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuRelv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuObsv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuDetm, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuSite, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DboWaypoint, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DbuHabi, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PicCount.ResumeLayout(False)
        Me.FraPad.ResumeLayout(False)
        Me.FraView.ResumeLayout(False)
        Me.FraEdit.ResumeLayout(False)
        Me.PicPrep.ResumeLayout(False)
        Me.FraHide.ResumeLayout(False)
        Me.FraHide2.ResumeLayout(False)
        Me.FraRepeat.ResumeLayout(False)
        Me.FraCalendar.ResumeLayout(False)
        Me.FraSpatial.ResumeLayout(False)
        Me.FraConvert.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.FraDragBoard.ResumeLayout(False)
        Me.Fra0.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
