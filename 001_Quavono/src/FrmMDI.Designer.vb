Partial Class FrmMDI
    Inherits System.Windows.Forms.Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMDI))
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.TooMDI = New System.Windows.Forms.ToolStrip()
        Me.TooTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MnuSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuIntermediate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBFull = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBLight = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBadTaxo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBRef = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMissingCOBS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMissingDataSlave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuOrphans = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDownloadTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPCId = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuStatutsNHP = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrefer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuImportData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCommand = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCC = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCAddHashtag = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCLinearize = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTabularize = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTwoCols = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCDistinct = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCPivotFrame = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCPivotData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTransData = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTransDirect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTransInvert = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCTaxaFinder = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCCCImportCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchTax = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchTaxAvg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSearchTaxFast = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuTtmpCols = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuParam = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuParamAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuGeoLL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshRelv = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshNormalizedLatin = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshLocalTaxa = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshRefBuffer = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshProtect = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefreshPara = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuContribRecup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomad = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadQuickStart = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadLinkID = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadDataConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadConfig = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadPlus = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadDBParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadRecup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadImportRecup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadPhotoRecup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadImportDocu = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadImportAllObse = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenomadImportContrib = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSerenAtlas = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAtlasParams = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAtlasURL = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAtlasKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAtlasUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAtlasDataDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.TooDBse = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MnuBaseID = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSetBaseID = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSysBase = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBaseIDAvailability = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuBaseIDRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecupPostMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDashboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDistrib = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPublishSys = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRecupPost = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPubliRetro = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicStruct = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicExtractObse = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicExtractRelv = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicExtractSite = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuReplicExtractSrce = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDistribPurge = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSubReplPurge = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuEmptySlave = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuContribZip = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDDb = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDDbRecup = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDDbPublish = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDDbCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPGAction = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSavePostgre = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPostgreToMDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuColorSites = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuRefPostgreFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCompactDB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSendCobsClipB = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPrivate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPopulateUUID = New System.Windows.Forms.ToolStripMenuItem()
        Me.TooTaxo = New System.Windows.Forms.ToolStripButton()
        Me.TooHabi = New System.Windows.Forms.ToolStripButton()
        Me.TooSrce = New System.Windows.Forms.ToolStripButton()
        Me.TooSite = New System.Windows.Forms.ToolStripButton()
        Me.TooRelv = New System.Windows.Forms.ToolStripButton()
        Me.TooObse = New System.Windows.Forms.ToolStripButton()
        Me.TooCobs = New System.Windows.Forms.ToolStripButton()
        Me.TooMaps = New System.Windows.Forms.ToolStripDropDownButton()
        Me.MnuMapsClassic = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuMapsGoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSIGToMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToMap = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToSIG = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToShp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToGjson = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToGpkg = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexToPoly = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuVertexDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuShpToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuGjsonToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuGpkgToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuPolyToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuSiteToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuObseToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuCommunesToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuENPToVertex = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuGPS = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuConvertSIG = New System.Windows.Forms.ToolStripMenuItem()
        Me.TooChoi = New System.Windows.Forms.ToolStripButton()
        Me.TooConf = New System.Windows.Forms.ToolStripButton()
        Me.TooDocu = New System.Windows.Forms.ToolStripButton()
        Me.TooField = New System.Windows.Forms.ToolStripButton()
        Me.TooQuid = New System.Windows.Forms.ToolStripButton()
        Me.DiaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.PicBook = New System.Windows.Forms.PictureBox()
        Me.TimBlink = New System.Windows.Forms.Timer(Me.components)
        Me.RtfBuffer = New System.Windows.Forms.RichTextBox()
        Me.FraHide = New System.Windows.Forms.Panel()
        Me.DiaSave = New System.Windows.Forms.SaveFileDialog()
        Me.TimGPS = New System.Windows.Forms.Timer(Me.components)
        Me.ComGPS = New System.IO.Ports.SerialPort(Me.components)
        Me.BgwUpdate = New System.ComponentModel.BackgroundWorker()
        Me.FraImport = New System.Windows.Forms.Panel()
        Me.RtfLog = New System.Windows.Forms.RichTextBox()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.CmdOpenLog = New System.Windows.Forms.Button()
        Me.LblLog = New System.Windows.Forms.Label()
        Me.FraGPS = New System.Windows.Forms.Panel()
        Me.LblGPS = New System.Windows.Forms.Label()
        Me.TxtHDOP = New System.Windows.Forms.TextBox()
        Me.CmdCur = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtGPS = New System.Windows.Forms.TextBox()
        Me.CmdStopGPS = New System.Windows.Forms.Button()
        Me.CboCOM = New System.Windows.Forms.ComboBox()
        Me.PicGPS2 = New System.Windows.Forms.PictureBox()
        Me.PicGPS0 = New System.Windows.Forms.PictureBox()
        Me.PicGPS1 = New System.Windows.Forms.PictureBox()
        Me.TimClick = New System.Windows.Forms.Timer(Me.components)
        Me.Tim2Click = New System.Windows.Forms.Timer(Me.components)
        Me.Xlb = New C1.C1Excel.C1XLBook()
        Me.LblMem = New System.Windows.Forms.Label()
        Me.FraConvSIG = New System.Windows.Forms.Panel()
        Me.CmdConvSIG = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.CmdCancelSIG = New System.Windows.Forms.Button()
        Me.FraPGAction = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtResult = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.OptAction1 = New System.Windows.Forms.RadioButton()
        Me.OptAction3 = New System.Windows.Forms.RadioButton()
        Me.OptAction2 = New System.Windows.Forms.RadioButton()
        Me.OptAction0 = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.LblAction = New System.Windows.Forms.Label()
        Me.TxtPGAction = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TxtConn = New System.Windows.Forms.TextBox()
        Me.CmdCancelPGAction = New System.Windows.Forms.Button()
        Me.CmdPGAction = New System.Windows.Forms.Button()
        Me.TimReady = New System.Windows.Forms.Timer(Me.components)
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.LblBook = New System.Windows.Forms.Label()
        Me.LblChoi = New System.Windows.Forms.Label()
        Me.LblConf = New System.Windows.Forms.Label()
        Me.LblDocu = New System.Windows.Forms.Label()
        Me.LblQuid = New System.Windows.Forms.Label()
        Me.LblDBse = New System.Windows.Forms.Label()
        Me.LblTaxo = New System.Windows.Forms.Label()
        Me.LblHabi = New System.Windows.Forms.Label()
        Me.LblSrce = New System.Windows.Forms.Label()
        Me.LblSite = New System.Windows.Forms.Label()
        Me.LblRelv = New System.Windows.Forms.Label()
        Me.LblObse = New System.Windows.Forms.Label()
        Me.LblCobs = New System.Windows.Forms.Label()
        Me.LblMaps = New System.Windows.Forms.Label()
        Me.LblOutils = New System.Windows.Forms.Label()
        Me.PicClose = New System.Windows.Forms.PictureBox()
        Me.TimScroll = New System.Windows.Forms.Timer(Me.components)
        Me.TimLoadHelp = New System.Windows.Forms.Timer(Me.components)
        Me.CmdMinimize = New System.Windows.Forms.PictureBox()
        Me.CmdNormal = New System.Windows.Forms.PictureBox()
        Me.CmdMaximize = New System.Windows.Forms.PictureBox()
        Me.CmdClose = New System.Windows.Forms.PictureBox()
        Me.WebViewDocs = New EO.WebBrowser.WebView()
        Me.FraWebDocs = New System.Windows.Forms.Panel()
        Me.CboWebDocs = New System.Windows.Forms.ComboBox()
        Me.WebDocs = New EO.WinForm.WebControl()
        Me.CmdWebDocs = New System.Windows.Forms.PictureBox()
        Me.WebView1 = New EO.WebBrowser.WebView()
        Me.ProPCent = New Quavono.PcentBar()
        Me.TooMDI.SuspendLayout()
        CType(Me.PicBook, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraImport.SuspendLayout()
        Me.FraGPS.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PicGPS2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGPS0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGPS1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraConvSIG.SuspendLayout()
        Me.FraPGAction.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdMinimize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdNormal, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdMaximize, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdClose, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraWebDocs.SuspendLayout()
        CType(Me.CmdWebDocs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblMsg
        '
        Me.LblMsg.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblMsg.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMsg.ForeColor = System.Drawing.Color.Yellow
        Me.LblMsg.Location = New System.Drawing.Point(618, 8)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(126, 22)
        Me.LblMsg.TabIndex = 13
        Me.LblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblMsg.Visible = False
        '
        'TooMDI
        '
        Me.TooMDI.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.TooMDI.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.TooMDI.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TooTools, Me.TooDBse, Me.TooTaxo, Me.TooHabi, Me.TooSrce, Me.TooSite, Me.TooRelv, Me.TooObse, Me.TooCobs, Me.TooMaps, Me.TooChoi, Me.TooConf, Me.TooDocu, Me.TooField, Me.TooQuid})
        Me.TooMDI.Location = New System.Drawing.Point(0, 0)
        Me.TooMDI.Name = "TooMDI"
        Me.TooMDI.Padding = New System.Windows.Forms.Padding(0)
        Me.TooMDI.Size = New System.Drawing.Size(1156, 41)
        Me.TooMDI.TabIndex = 1
        '
        'TooTools
        '
        Me.TooTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSupport, Me.MnuPrefer, Me.MnuImportData, Me.MnuCommand, Me.MnuCCC, Me.MnuSearchTax, Me.MnuRefresh, Me.MnuUser, Me.MnuSerenomad, Me.MnuSerenAtlas})
        Me.TooTools.Image = CType(resources.GetObject("TooTools.Image"), System.Drawing.Image)
        Me.TooTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooTools.Margin = New System.Windows.Forms.Padding(0)
        Me.TooTools.Name = "TooTools"
        Me.TooTools.Size = New System.Drawing.Size(50, 41)
        '
        'MnuSupport
        '
        Me.MnuSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuIntermediate, Me.MnuBadTaxo, Me.MnuDBRef, Me.MnuMissingCOBS, Me.MnuMissingDataSlave, Me.MnuOrphans, Me.MnuDownloadTest, Me.MnuPCId, Me.MnuStatutsNHP})
        Me.MnuSupport.Name = "MnuSupport"
        Me.MnuSupport.Size = New System.Drawing.Size(494, 34)
        Me.MnuSupport.Text = "Outils assistance et support"
        '
        'MnuIntermediate
        '
        Me.MnuIntermediate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDBFull, Me.MnuDBLight})
        Me.MnuIntermediate.Name = "MnuIntermediate"
        Me.MnuIntermediate.Size = New System.Drawing.Size(626, 34)
        Me.MnuIntermediate.Text = "Créer une copie compressée de la base pour diagnostic ..."
        '
        'MnuDBFull
        '
        Me.MnuDBFull.Name = "MnuDBFull"
        Me.MnuDBFull.Size = New System.Drawing.Size(299, 34)
        Me.MnuDBFull.Text = "... complète"
        '
        'MnuDBLight
        '
        Me.MnuDBLight.Name = "MnuDBLight"
        Me.MnuDBLight.Size = New System.Drawing.Size(299, 34)
        Me.MnuDBLight.Text = "... sans les observations"
        '
        'MnuBadTaxo
        '
        Me.MnuBadTaxo.Name = "MnuBadTaxo"
        Me.MnuBadTaxo.Size = New System.Drawing.Size(626, 34)
        Me.MnuBadTaxo.Text = "Taxons posant problèmes"
        '
        'MnuDBRef
        '
        Me.MnuDBRef.Name = "MnuDBRef"
        Me.MnuDBRef.Size = New System.Drawing.Size(626, 34)
        Me.MnuDBRef.Text = "Tester la cohérence référentiel / référentiel maître"
        '
        'MnuMissingCOBS
        '
        Me.MnuMissingCOBS.Name = "MnuMissingCOBS"
        Me.MnuMissingCOBS.Size = New System.Drawing.Size(626, 34)
        Me.MnuMissingCOBS.Text = "Lister les observations absentes de la COBS"
        '
        'MnuMissingDataSlave
        '
        Me.MnuMissingDataSlave.Name = "MnuMissingDataSlave"
        Me.MnuMissingDataSlave.Size = New System.Drawing.Size(626, 34)
        Me.MnuMissingDataSlave.Text = "Identifier les données non transmises par une base subordonnée"
        '
        'MnuOrphans
        '
        Me.MnuOrphans.Name = "MnuOrphans"
        Me.MnuOrphans.Size = New System.Drawing.Size(626, 34)
        Me.MnuOrphans.Text = "Identifier des enregistrements orphelins"
        '
        'MnuDownloadTest
        '
        Me.MnuDownloadTest.Name = "MnuDownloadTest"
        Me.MnuDownloadTest.Size = New System.Drawing.Size(626, 34)
        Me.MnuDownloadTest.Text = "Tester le service Web PgService"
        '
        'MnuPCId
        '
        Me.MnuPCId.Name = "MnuPCId"
        Me.MnuPCId.Size = New System.Drawing.Size(626, 34)
        Me.MnuPCId.Text = "Identifier le poste de travail"
        '
        'MnuStatutsNHP
        '
        Me.MnuStatutsNHP.Name = "MnuStatutsNHP"
        Me.MnuStatutsNHP.Size = New System.Drawing.Size(626, 34)
        Me.MnuStatutsNHP.Text = "Ajout détails statuts protection oiseaux"
        '
        'MnuPrefer
        '
        Me.MnuPrefer.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuPrefer.Name = "MnuPrefer"
        Me.MnuPrefer.Size = New System.Drawing.Size(494, 34)
        Me.MnuPrefer.Text = "Préférences"
        '
        'MnuImportData
        '
        Me.MnuImportData.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuImportData.Name = "MnuImportData"
        Me.MnuImportData.Size = New System.Drawing.Size(494, 34)
        Me.MnuImportData.Text = "Importer des données (.txt, .xls, .xlsx, SIG ...)"
        '
        'MnuCommand
        '
        Me.MnuCommand.Name = "MnuCommand"
        Me.MnuCommand.Size = New System.Drawing.Size(494, 34)
        Me.MnuCommand.Text = "Lancer une commande externe"
        '
        'MnuCCC
        '
        Me.MnuCCC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuCCCAddHashtag, Me.MnuCCCLinearize, Me.MnuCCCTabularize, Me.MnuCCCTwoCols, Me.MnuCCCDistinct, Me.MnuCCCPivotFrame, Me.MnuCCCPivotData, Me.MnuCCCTransData, Me.MnuCCCTransDirect, Me.MnuCCCTransInvert, Me.MnuCCCTaxaFinder, Me.MnuCCCImportCreate})
        Me.MnuCCC.Name = "MnuCCC"
        Me.MnuCCC.Size = New System.Drawing.Size(494, 34)
        Me.MnuCCC.Text = "Fonctions CCC ""Copier-Calculer -Coller"""
        '
        'MnuCCCAddHashtag
        '
        Me.MnuCCCAddHashtag.Name = "MnuCCCAddHashtag"
        Me.MnuCCCAddHashtag.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCAddHashtag.Text = "Ajouter un signe # aux éléments d'une colonne"
        '
        'MnuCCCLinearize
        '
        Me.MnuCCCLinearize.Name = "MnuCCCLinearize"
        Me.MnuCCCLinearize.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCLinearize.Text = "Linéariser une donnée tabulaire"
        '
        'MnuCCCTabularize
        '
        Me.MnuCCCTabularize.Name = "MnuCCCTabularize"
        Me.MnuCCCTabularize.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTabularize.Text = "Mettre en tableau une donnée linéarisée"
        '
        'MnuCCCTwoCols
        '
        Me.MnuCCCTwoCols.Name = "MnuCCCTwoCols"
        Me.MnuCCCTwoCols.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTwoCols.Text = "Fusion de plusieurs colonnes"
        '
        'MnuCCCDistinct
        '
        Me.MnuCCCDistinct.Name = "MnuCCCDistinct"
        Me.MnuCCCDistinct.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCDistinct.Text = "Valeurs distinctes"
        '
        'MnuCCCPivotFrame
        '
        Me.MnuCCCPivotFrame.Name = "MnuCCCPivotFrame"
        Me.MnuCCCPivotFrame.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCPivotFrame.Text = "Tableau croisé : mémoriser le cadre"
        '
        'MnuCCCPivotData
        '
        Me.MnuCCCPivotData.Name = "MnuCCCPivotData"
        Me.MnuCCCPivotData.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCPivotData.Text = "Tableau croisé : créer le tableau (à coller)"
        '
        'MnuCCCTransData
        '
        Me.MnuCCCTransData.Name = "MnuCCCTransData"
        Me.MnuCCCTransData.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTransData.Text = "Traducteur : mémoriser la table de correspondance"
        '
        'MnuCCCTransDirect
        '
        Me.MnuCCCTransDirect.Name = "MnuCCCTransDirect"
        Me.MnuCCCTransDirect.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTransDirect.Text = "Traducteur : effectuer la traduction directe (à coller)"
        '
        'MnuCCCTransInvert
        '
        Me.MnuCCCTransInvert.Name = "MnuCCCTransInvert"
        Me.MnuCCCTransInvert.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTransInvert.Text = "Traducteur : effectuer la traduction inverse (à coller)"
        '
        'MnuCCCTaxaFinder
        '
        Me.MnuCCCTaxaFinder.Name = "MnuCCCTaxaFinder"
        Me.MnuCCCTaxaFinder.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCTaxaFinder.Text = "Trouve-taxon - version paramétrable"
        '
        'MnuCCCImportCreate
        '
        Me.MnuCCCImportCreate.Name = "MnuCCCImportCreate"
        Me.MnuCCCImportCreate.Size = New System.Drawing.Size(514, 34)
        Me.MnuCCCImportCreate.Text = "Importateur : créer la fiche de données à importer "
        '
        'MnuSearchTax
        '
        Me.MnuSearchTax.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSearchTaxAvg, Me.MnuSearchTaxFast})
        Me.MnuSearchTax.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSearchTax.Name = "MnuSearchTax"
        Me.MnuSearchTax.Size = New System.Drawing.Size(494, 34)
        Me.MnuSearchTax.Text = "Trouve-taxon"
        '
        'MnuSearchTaxAvg
        '
        Me.MnuSearchTaxAvg.Name = "MnuSearchTaxAvg"
        Me.MnuSearchTaxAvg.Size = New System.Drawing.Size(535, 34)
        Me.MnuSearchTaxAvg.Text = "Classique : pour noms taxons de qualité moyenne"
        '
        'MnuSearchTaxFast
        '
        Me.MnuSearchTaxFast.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSearchTaxFast.Name = "MnuSearchTaxFast"
        Me.MnuSearchTaxFast.Size = New System.Drawing.Size(535, 34)
        Me.MnuSearchTaxFast.Text = "Rapide : si orthographe plus sûre (ex Biolovision etc.)"
        '
        'MnuRefresh
        '
        Me.MnuRefresh.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuRefUpdate, Me.MnuTtmpCols, Me.MnuParam, Me.MnuParamAll, Me.MnuGeoLL, Me.MnuRefreshSite, Me.MnuRefreshRelv, Me.MnuRefreshNormalizedLatin, Me.MnuRefreshLocalTaxa, Me.MnuRefreshRefBuffer, Me.MnuRefreshProtect, Me.MnuRefreshPara, Me.MnuContribRecup})
        Me.MnuRefresh.Name = "MnuRefresh"
        Me.MnuRefresh.Size = New System.Drawing.Size(494, 34)
        Me.MnuRefresh.Text = "Rafraîchir ou réinitialiser"
        '
        'MnuRefUpdate
        '
        Me.MnuRefUpdate.Name = "MnuRefUpdate"
        Me.MnuRefUpdate.ShowShortcutKeys = False
        Me.MnuRefUpdate.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefUpdate.Text = "Déclencher une mise à jour du référentiel local"
        '
        'MnuTtmpCols
        '
        Me.MnuTtmpCols.Name = "MnuTtmpCols"
        Me.MnuTtmpCols.Size = New System.Drawing.Size(531, 34)
        Me.MnuTtmpCols.Text = "Réinitialiser les colonnes de la vue en tableau"
        '
        'MnuParam
        '
        Me.MnuParam.Name = "MnuParam"
        Me.MnuParam.Size = New System.Drawing.Size(531, 34)
        Me.MnuParam.Text = "Réinitialiser tous vos paramètres"
        '
        'MnuParamAll
        '
        Me.MnuParamAll.Name = "MnuParamAll"
        Me.MnuParamAll.Size = New System.Drawing.Size(531, 34)
        Me.MnuParamAll.Text = "Réinitialiser tous les paramètres (administrateur)"
        '
        'MnuGeoLL
        '
        Me.MnuGeoLL.Name = "MnuGeoLL"
        Me.MnuGeoLL.Size = New System.Drawing.Size(531, 34)
        Me.MnuGeoLL.Text = "Recalculer le contenu des tables géographiques"
        '
        'MnuRefreshSite
        '
        Me.MnuRefreshSite.Name = "MnuRefreshSite"
        Me.MnuRefreshSite.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshSite.Text = "Recalculer l'arbre des sites"
        '
        'MnuRefreshRelv
        '
        Me.MnuRefreshRelv.Name = "MnuRefreshRelv"
        Me.MnuRefreshRelv.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshRelv.Text = "Recalculer les dates extrêmes des relevés"
        '
        'MnuRefreshNormalizedLatin
        '
        Me.MnuRefreshNormalizedLatin.Name = "MnuRefreshNormalizedLatin"
        Me.MnuRefreshNormalizedLatin.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshNormalizedLatin.Text = "Recalculer les noms latins normalisés"
        '
        'MnuRefreshLocalTaxa
        '
        Me.MnuRefreshLocalTaxa.Name = "MnuRefreshLocalTaxa"
        Me.MnuRefreshLocalTaxa.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshLocalTaxa.Text = "Recalculer la liste système des taxons locaux"
        '
        'MnuRefreshRefBuffer
        '
        Me.MnuRefreshRefBuffer.Name = "MnuRefreshRefBuffer"
        Me.MnuRefreshRefBuffer.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshRefBuffer.Text = "Recalculer le référentiel tampon"
        '
        'MnuRefreshProtect
        '
        Me.MnuRefreshProtect.Name = "MnuRefreshProtect"
        Me.MnuRefreshProtect.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshProtect.Text = "Recalculer les listes de protections du référentiel local"
        '
        'MnuRefreshPara
        '
        Me.MnuRefreshPara.Name = "MnuRefreshPara"
        Me.MnuRefreshPara.Size = New System.Drawing.Size(531, 34)
        Me.MnuRefreshPara.Text = "Réparer la table des paramètres"
        '
        'MnuContribRecup
        '
        Me.MnuContribRecup.Name = "MnuContribRecup"
        Me.MnuContribRecup.Size = New System.Drawing.Size(531, 34)
        Me.MnuContribRecup.Text = "Récupérer des observations répliquées"
        '
        'MnuUser
        '
        Me.MnuUser.Name = "MnuUser"
        Me.MnuUser.Size = New System.Drawing.Size(494, 34)
        Me.MnuUser.Text = "Module UTILISATEURS (autorisations)"
        '
        'MnuSerenomad
        '
        Me.MnuSerenomad.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSerenomadQuickStart, Me.MnuSerenomadLinkID, Me.MnuSerenomadDataConfig, Me.MnuSerenomadImport, Me.MnuSerenomadConfig, Me.MnuSerenomadPlus, Me.MnuSerenomadDBParams, Me.MnuSerenomadRecup, Me.MnuSerenomadImportRecup, Me.MnuSerenomadPhotoRecup, Me.MnuSerenomadImportDocu, Me.MnuSerenomadImportAllObse, Me.MnuSerenomadImportContrib})
        Me.MnuSerenomad.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSerenomad.Name = "MnuSerenomad"
        Me.MnuSerenomad.Size = New System.Drawing.Size(494, 34)
        Me.MnuSerenomad.Text = "Serenomad (Android)"
        Me.MnuSerenomad.ToolTipText = "Cliquez sur le bouton d'aide pour installer Serenomad rapidement"
        '
        'MnuSerenomadQuickStart
        '
        Me.MnuSerenomadQuickStart.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSerenomadQuickStart.Name = "MnuSerenomadQuickStart"
        Me.MnuSerenomadQuickStart.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadQuickStart.Text = "Serenomad rapide ! (TOUT lancer ou rafraîchir SANS supprimer de données)"
        '
        'MnuSerenomadLinkID
        '
        Me.MnuSerenomadLinkID.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadLinkID.Name = "MnuSerenomadLinkID"
        Me.MnuSerenomadLinkID.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadLinkID.Text = "Afficher l'identifiant de liaison"
        '
        'MnuSerenomadDataConfig
        '
        Me.MnuSerenomadDataConfig.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadDataConfig.Name = "MnuSerenomadDataConfig"
        Me.MnuSerenomadDataConfig.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadDataConfig.Text = "Ouvrir le tableau de configuration"
        '
        'MnuSerenomadImport
        '
        Me.MnuSerenomadImport.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSerenomadImport.Name = "MnuSerenomadImport"
        Me.MnuSerenomadImport.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadImport.Text = "Importer 'en un clic' les observations saisies et les photos associées"
        '
        'MnuSerenomadConfig
        '
        Me.MnuSerenomadConfig.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadConfig.Name = "MnuSerenomadConfig"
        Me.MnuSerenomadConfig.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadConfig.Text = "Rafraîchir configuration"
        '
        'MnuSerenomadPlus
        '
        Me.MnuSerenomadPlus.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadPlus.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.MnuSerenomadPlus.Name = "MnuSerenomadPlus"
        Me.MnuSerenomadPlus.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadPlus.Text = "Rafraîchir cartes"
        '
        'MnuSerenomadDBParams
        '
        Me.MnuSerenomadDBParams.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadDBParams.Name = "MnuSerenomadDBParams"
        Me.MnuSerenomadDBParams.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadDBParams.Text = "Rafraîchir paramètres base et taxons locaux"
        '
        'MnuSerenomadRecup
        '
        Me.MnuSerenomadRecup.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadRecup.Name = "MnuSerenomadRecup"
        Me.MnuSerenomadRecup.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadRecup.Text = "Récupérer sans import toutes les données de terrain"
        '
        'MnuSerenomadImportRecup
        '
        Me.MnuSerenomadImportRecup.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadImportRecup.Name = "MnuSerenomadImportRecup"
        Me.MnuSerenomadImportRecup.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadImportRecup.Text = "Importer des données récupérées sélectionnées "
        '
        'MnuSerenomadPhotoRecup
        '
        Me.MnuSerenomadPhotoRecup.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadPhotoRecup.Name = "MnuSerenomadPhotoRecup"
        Me.MnuSerenomadPhotoRecup.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadPhotoRecup.Text = "Récupérer les photographies"
        '
        'MnuSerenomadImportDocu
        '
        Me.MnuSerenomadImportDocu.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuSerenomadImportDocu.Name = "MnuSerenomadImportDocu"
        Me.MnuSerenomadImportDocu.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadImportDocu.Text = "Importer les photographies dans DOCUMENTATION"
        Me.MnuSerenomadImportDocu.Visible = False
        '
        'MnuSerenomadImportAllObse
        '
        Me.MnuSerenomadImportAllObse.Name = "MnuSerenomadImportAllObse"
        Me.MnuSerenomadImportAllObse.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadImportAllObse.Text = "Importer toutes les observations saisies pour la base (administrateur)"
        '
        'MnuSerenomadImportContrib
        '
        Me.MnuSerenomadImportContrib.Name = "MnuSerenomadImportContrib"
        Me.MnuSerenomadImportContrib.Size = New System.Drawing.Size(760, 34)
        Me.MnuSerenomadImportContrib.Text = "Importer les observations des contributeurs Serenomad (administrateur)"
        '
        'MnuSerenAtlas
        '
        Me.MnuSerenAtlas.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuAtlasParams, Me.MnuAtlasURL, Me.MnuAtlasKey, Me.MnuAtlasUpdate, Me.MnuAtlasDataDelete})
        Me.MnuSerenAtlas.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSerenAtlas.Name = "MnuSerenAtlas"
        Me.MnuSerenAtlas.Size = New System.Drawing.Size(494, 34)
        Me.MnuSerenAtlas.Text = "SerenAtlas"
        '
        'MnuAtlasParams
        '
        Me.MnuAtlasParams.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuAtlasParams.Name = "MnuAtlasParams"
        Me.MnuAtlasParams.Size = New System.Drawing.Size(373, 34)
        Me.MnuAtlasParams.Text = "Paramètres de l'Atlas"
        '
        'MnuAtlasURL
        '
        Me.MnuAtlasURL.Name = "MnuAtlasURL"
        Me.MnuAtlasURL.Size = New System.Drawing.Size(373, 34)
        Me.MnuAtlasURL.Text = "Lien URL de l'Atlas"
        '
        'MnuAtlasKey
        '
        Me.MnuAtlasKey.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.MnuAtlasKey.Name = "MnuAtlasKey"
        Me.MnuAtlasKey.Size = New System.Drawing.Size(373, 34)
        Me.MnuAtlasKey.Text = "Clé privée de l'Atlas"
        '
        'MnuAtlasUpdate
        '
        Me.MnuAtlasUpdate.Name = "MnuAtlasUpdate"
        Me.MnuAtlasUpdate.Size = New System.Drawing.Size(373, 34)
        Me.MnuAtlasUpdate.Text = "Lancer la mise à jour de l'Atlas"
        '
        'MnuAtlasDataDelete
        '
        Me.MnuAtlasDataDelete.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MnuAtlasDataDelete.Name = "MnuAtlasDataDelete"
        Me.MnuAtlasDataDelete.Size = New System.Drawing.Size(373, 34)
        Me.MnuAtlasDataDelete.Text = "Supprimer les données de l'Atlas"
        '
        'TooDBse
        '
        Me.TooDBse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooDBse.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuBaseID, Me.MnuDashboard, Me.MnuDistrib, Me.MnuDDb, Me.MnuDDbCreate, Me.MnuPGAction, Me.MnuSavePostgre, Me.MnuPostgreToMDB, Me.MnuColorSites, Me.MnuRefPostgreFile, Me.MnuCompactDB, Me.MnuSendCobsClipB, Me.MnuPrivate})
        Me.TooDBse.Image = CType(resources.GetObject("TooDBse.Image"), System.Drawing.Image)
        Me.TooDBse.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooDBse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooDBse.Name = "TooDBse"
        Me.TooDBse.Size = New System.Drawing.Size(50, 36)
        '
        'MnuBaseID
        '
        Me.MnuBaseID.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuSetBaseID, Me.MnuSysBase, Me.MnuBaseIDAvailability, Me.MnuBaseIDRegister, Me.MnuRecupPostMsg})
        Me.MnuBaseID.Name = "MnuBaseID"
        Me.MnuBaseID.Size = New System.Drawing.Size(722, 34)
        Me.MnuBaseID.Text = "Identifiants et paramètres de bases"
        '
        'MnuSetBaseID
        '
        Me.MnuSetBaseID.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.MnuSetBaseID.Name = "MnuSetBaseID"
        Me.MnuSetBaseID.Size = New System.Drawing.Size(663, 34)
        Me.MnuSetBaseID.Text = "Attribuer un identifiant à la base ouverte (si base indépendante)"
        '
        'MnuSysBase
        '
        Me.MnuSysBase.Name = "MnuSysBase"
        Me.MnuSysBase.Size = New System.Drawing.Size(663, 34)
        Me.MnuSysBase.Text = "Paramètres de la base : consulter, créer ou modifier"
        '
        'MnuBaseIDAvailability
        '
        Me.MnuBaseIDAvailability.Name = "MnuBaseIDAvailability"
        Me.MnuBaseIDAvailability.Size = New System.Drawing.Size(663, 34)
        Me.MnuBaseIDAvailability.Text = "Vérifier la disponibilité d'un identifiant"
        '
        'MnuBaseIDRegister
        '
        Me.MnuBaseIDRegister.Name = "MnuBaseIDRegister"
        Me.MnuBaseIDRegister.Size = New System.Drawing.Size(663, 34)
        Me.MnuBaseIDRegister.Text = "Enregistrer un nouvel identifiant et obtenir sa clé"
        '
        'MnuRecupPostMsg
        '
        Me.MnuRecupPostMsg.Name = "MnuRecupPostMsg"
        Me.MnuRecupPostMsg.Size = New System.Drawing.Size(663, 34)
        Me.MnuRecupPostMsg.Text = "Déclencher une récupération de données a posteriori"
        '
        'MnuDashboard
        '
        Me.MnuDashboard.Name = "MnuDashboard"
        Me.MnuDashboard.Size = New System.Drawing.Size(722, 34)
        Me.MnuDashboard.Text = "Tableau de bord qualité de la base"
        '
        'MnuDistrib
        '
        Me.MnuDistrib.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPublishSys, Me.MnuRecupPost, Me.MnuPubliRetro, Me.MnuReplicStruct, Me.MnuReplicUpdates, Me.MnuReplicExtractObse, Me.MnuReplicExtractRelv, Me.MnuReplicExtractSite, Me.MnuReplicExtractSrce, Me.MnuDistribPurge, Me.MnuSubReplPurge, Me.MnuEmptySlave, Me.MnuContribZip})
        Me.MnuDistrib.Name = "MnuDistrib"
        Me.MnuDistrib.Size = New System.Drawing.Size(722, 34)
        Me.MnuDistrib.Text = "Base de données répartie "
        '
        'MnuPublishSys
        '
        Me.MnuPublishSys.Name = "MnuPublishSys"
        Me.MnuPublishSys.Size = New System.Drawing.Size(580, 34)
        Me.MnuPublishSys.Text = "Déclencher la réplication des tables systèmes"
        '
        'MnuRecupPost
        '
        Me.MnuRecupPost.Name = "MnuRecupPost"
        Me.MnuRecupPost.Size = New System.Drawing.Size(580, 34)
        Me.MnuRecupPost.Text = "Déclencher une récupération de réplication a posteriori"
        '
        'MnuPubliRetro
        '
        Me.MnuPubliRetro.Name = "MnuPubliRetro"
        Me.MnuPubliRetro.Size = New System.Drawing.Size(580, 34)
        Me.MnuPubliRetro.Text = "Déclencher une publication de réplication rétroactivement"
        '
        'MnuReplicStruct
        '
        Me.MnuReplicStruct.Name = "MnuReplicStruct"
        Me.MnuReplicStruct.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicStruct.Text = "Exporter la structure pour réplication"
        '
        'MnuReplicUpdates
        '
        Me.MnuReplicUpdates.Name = "MnuReplicUpdates"
        Me.MnuReplicUpdates.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicUpdates.Text = "Exporter les créations / modifications pour réplication"
        '
        'MnuReplicExtractObse
        '
        Me.MnuReplicExtractObse.Name = "MnuReplicExtractObse"
        Me.MnuReplicExtractObse.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicExtractObse.Text = "Exporter des observations (tout ou extrait) pour réplication"
        '
        'MnuReplicExtractRelv
        '
        Me.MnuReplicExtractRelv.Name = "MnuReplicExtractRelv"
        Me.MnuReplicExtractRelv.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicExtractRelv.Text = "Exporter des relevés (tout ou extrait) pour réplication"
        '
        'MnuReplicExtractSite
        '
        Me.MnuReplicExtractSite.Name = "MnuReplicExtractSite"
        Me.MnuReplicExtractSite.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicExtractSite.Text = "Exporter des sites (tout ou extrait) pour réplication"
        '
        'MnuReplicExtractSrce
        '
        Me.MnuReplicExtractSrce.Name = "MnuReplicExtractSrce"
        Me.MnuReplicExtractSrce.Size = New System.Drawing.Size(580, 34)
        Me.MnuReplicExtractSrce.Text = "Exporter des sources (tout ou extrait) pour réplication"
        '
        'MnuDistribPurge
        '
        Me.MnuDistribPurge.Name = "MnuDistribPurge"
        Me.MnuDistribPurge.Size = New System.Drawing.Size(580, 34)
        Me.MnuDistribPurge.Text = "Purger la base orbitale"
        Me.MnuDistribPurge.Visible = False
        '
        'MnuSubReplPurge
        '
        Me.MnuSubReplPurge.Name = "MnuSubReplPurge"
        Me.MnuSubReplPurge.Size = New System.Drawing.Size(580, 34)
        Me.MnuSubReplPurge.Text = "Purger les observ. ex réplication sur une base subordonnée"
        Me.MnuSubReplPurge.Visible = False
        '
        'MnuEmptySlave
        '
        Me.MnuEmptySlave.Name = "MnuEmptySlave"
        Me.MnuEmptySlave.Size = New System.Drawing.Size(580, 34)
        Me.MnuEmptySlave.Text = "Créer une base subordonnée vide"
        '
        'MnuContribZip
        '
        Me.MnuContribZip.Name = "MnuContribZip"
        Me.MnuContribZip.Size = New System.Drawing.Size(580, 34)
        Me.MnuContribZip.Text = "Créer et publier une base contributeur embryon"
        '
        'MnuDDb
        '
        Me.MnuDDb.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDDbRecup, Me.MnuDDbPublish})
        Me.MnuDDb.Name = "MnuDDb"
        Me.MnuDDb.Size = New System.Drawing.Size(722, 34)
        Me.MnuDDb.Text = "Base décentralisée - synchronisation"
        '
        'MnuDDbRecup
        '
        Me.MnuDDbRecup.Name = "MnuDDbRecup"
        Me.MnuDDbRecup.Size = New System.Drawing.Size(503, 34)
        Me.MnuDDbRecup.Text = "Récupérer les données à partir de la base centrale"
        '
        'MnuDDbPublish
        '
        Me.MnuDDbPublish.Name = "MnuDDbPublish"
        Me.MnuDDbPublish.Size = New System.Drawing.Size(503, 34)
        Me.MnuDDbPublish.Text = "Publier les données sur la base centrale"
        '
        'MnuDDbCreate
        '
        Me.MnuDDbCreate.Name = "MnuDDbCreate"
        Me.MnuDDbCreate.Size = New System.Drawing.Size(722, 34)
        Me.MnuDDbCreate.Text = "Base décentralisée - créer une nouvelle base à partir de la base en cours"
        '
        'MnuPGAction
        '
        Me.MnuPGAction.Name = "MnuPGAction"
        Me.MnuPGAction.Size = New System.Drawing.Size(722, 34)
        Me.MnuPGAction.Text = "Migration vers une base PostgreSQL"
        '
        'MnuSavePostgre
        '
        Me.MnuSavePostgre.Name = "MnuSavePostgre"
        Me.MnuSavePostgre.Size = New System.Drawing.Size(722, 34)
        Me.MnuSavePostgre.Text = "Sauvegarder une base PostgreSQL au format .gz"
        '
        'MnuPostgreToMDB
        '
        Me.MnuPostgreToMDB.Name = "MnuPostgreToMDB"
        Me.MnuPostgreToMDB.Size = New System.Drawing.Size(722, 34)
        Me.MnuPostgreToMDB.Text = "Conversion sauvegarde PostgreSQL au format .gz en une base .mdb"
        Me.MnuPostgreToMDB.Visible = False
        '
        'MnuColorSites
        '
        Me.MnuColorSites.Name = "MnuColorSites"
        Me.MnuColorSites.Size = New System.Drawing.Size(722, 34)
        Me.MnuColorSites.Text = "Différencier tous les sites à l'aide de couleurs de contours"
        '
        'MnuRefPostgreFile
        '
        Me.MnuRefPostgreFile.Name = "MnuRefPostgreFile"
        Me.MnuRefPostgreFile.Size = New System.Drawing.Size(722, 34)
        Me.MnuRefPostgreFile.Text = "(Créer une copie du référentiel local au format Postgre COPY)"
        '
        'MnuCompactDB
        '
        Me.MnuCompactDB.Name = "MnuCompactDB"
        Me.MnuCompactDB.Size = New System.Drawing.Size(722, 34)
        Me.MnuCompactDB.Text = "Compacter / réparer la base de données ouverte "
        '
        'MnuSendCobsClipB
        '
        Me.MnuSendCobsClipB.Name = "MnuSendCobsClipB"
        Me.MnuSendCobsClipB.Size = New System.Drawing.Size(722, 34)
        Me.MnuSendCobsClipB.Text = "Expédier vers la COBS des obs. dont les OBSE_IDs sont dans le presse-papier"
        '
        'MnuPrivate
        '
        Me.MnuPrivate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuPopulateUUID})
        Me.MnuPrivate.Name = "MnuPrivate"
        Me.MnuPrivate.Size = New System.Drawing.Size(722, 34)
        Me.MnuPrivate.Text = "Autorisations spéciales"
        '
        'MnuPopulateUUID
        '
        Me.MnuPopulateUUID.Name = "MnuPopulateUUID"
        Me.MnuPopulateUUID.Size = New System.Drawing.Size(464, 34)
        Me.MnuPopulateUUID.Text = "Générer et stocker tous les UUID manquants"
        Me.MnuPopulateUUID.Visible = False
        '
        'TooTaxo
        '
        Me.TooTaxo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooTaxo.Image = CType(resources.GetObject("TooTaxo.Image"), System.Drawing.Image)
        Me.TooTaxo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooTaxo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooTaxo.Name = "TooTaxo"
        Me.TooTaxo.Size = New System.Drawing.Size(36, 36)
        '
        'TooHabi
        '
        Me.TooHabi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooHabi.Image = CType(resources.GetObject("TooHabi.Image"), System.Drawing.Image)
        Me.TooHabi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooHabi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooHabi.Name = "TooHabi"
        Me.TooHabi.Size = New System.Drawing.Size(36, 36)
        '
        'TooSrce
        '
        Me.TooSrce.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooSrce.Image = CType(resources.GetObject("TooSrce.Image"), System.Drawing.Image)
        Me.TooSrce.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooSrce.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooSrce.Name = "TooSrce"
        Me.TooSrce.Size = New System.Drawing.Size(36, 36)
        '
        'TooSite
        '
        Me.TooSite.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooSite.Image = CType(resources.GetObject("TooSite.Image"), System.Drawing.Image)
        Me.TooSite.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooSite.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooSite.Name = "TooSite"
        Me.TooSite.Size = New System.Drawing.Size(36, 36)
        '
        'TooRelv
        '
        Me.TooRelv.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooRelv.Image = CType(resources.GetObject("TooRelv.Image"), System.Drawing.Image)
        Me.TooRelv.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooRelv.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooRelv.Name = "TooRelv"
        Me.TooRelv.Size = New System.Drawing.Size(36, 36)
        '
        'TooObse
        '
        Me.TooObse.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooObse.Image = CType(resources.GetObject("TooObse.Image"), System.Drawing.Image)
        Me.TooObse.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooObse.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooObse.Name = "TooObse"
        Me.TooObse.Size = New System.Drawing.Size(36, 36)
        '
        'TooCobs
        '
        Me.TooCobs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooCobs.Image = CType(resources.GetObject("TooCobs.Image"), System.Drawing.Image)
        Me.TooCobs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooCobs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooCobs.Name = "TooCobs"
        Me.TooCobs.Size = New System.Drawing.Size(36, 36)
        Me.TooCobs.Visible = False
        '
        'TooMaps
        '
        Me.TooMaps.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooMaps.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuMapsClassic, Me.MnuMapsGoom, Me.MnuSIGToMap, Me.MnuVertexToMap, Me.MnuVertexToSIG, Me.MnuVertexDelete, Me.MnuToVertex, Me.MnuCommunesToVertex, Me.MnuENPToVertex, Me.MnuGPS, Me.MnuConvertSIG})
        Me.TooMaps.Image = CType(resources.GetObject("TooMaps.Image"), System.Drawing.Image)
        Me.TooMaps.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooMaps.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooMaps.Name = "TooMaps"
        Me.TooMaps.Size = New System.Drawing.Size(50, 36)
        '
        'MnuMapsClassic
        '
        Me.MnuMapsClassic.Name = "MnuMapsClassic"
        Me.MnuMapsClassic.Size = New System.Drawing.Size(599, 34)
        Me.MnuMapsClassic.Text = "CARTES"
        '
        'MnuMapsGoom
        '
        Me.MnuMapsGoom.Name = "MnuMapsGoom"
        Me.MnuMapsGoom.Size = New System.Drawing.Size(599, 34)
        Me.MnuMapsGoom.Text = "GOOGLE MAPS / IGN"
        '
        'MnuSIGToMap
        '
        Me.MnuSIGToMap.Name = "MnuSIGToMap"
        Me.MnuSIGToMap.Size = New System.Drawing.Size(599, 34)
        Me.MnuSIGToMap.Text = "Afficher un fichier SIG (.shp, .geojson, .gpkg) sur la carte"
        '
        'MnuVertexToMap
        '
        Me.MnuVertexToMap.Name = "MnuVertexToMap"
        Me.MnuVertexToMap.Size = New System.Drawing.Size(599, 34)
        Me.MnuVertexToMap.Text = "Afficher la (multi-)ligne en mémoire sur la carte"
        '
        'MnuVertexToSIG
        '
        Me.MnuVertexToSIG.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuVertexToShp, Me.MnuVertexToGjson, Me.MnuVertexToGpkg, Me.MnuVertexToPoly})
        Me.MnuVertexToSIG.Name = "MnuVertexToSIG"
        Me.MnuVertexToSIG.Size = New System.Drawing.Size(599, 34)
        Me.MnuVertexToSIG.Text = "Enregistrer la (multi-)ligne en mémoire dans un fichier ..."
        '
        'MnuVertexToShp
        '
        Me.MnuVertexToShp.Name = "MnuVertexToShp"
        Me.MnuVertexToShp.Size = New System.Drawing.Size(362, 34)
        Me.MnuVertexToShp.Text = "... au format Shapefile .shp"
        '
        'MnuVertexToGjson
        '
        Me.MnuVertexToGjson.Name = "MnuVertexToGjson"
        Me.MnuVertexToGjson.Size = New System.Drawing.Size(362, 34)
        Me.MnuVertexToGjson.Text = "... au format GeoJSON .geojson"
        '
        'MnuVertexToGpkg
        '
        Me.MnuVertexToGpkg.Name = "MnuVertexToGpkg"
        Me.MnuVertexToGpkg.Size = New System.Drawing.Size(362, 34)
        Me.MnuVertexToGpkg.Text = "... au format GeoPackage .gpkg"
        '
        'MnuVertexToPoly
        '
        Me.MnuVertexToPoly.Name = "MnuVertexToPoly"
        Me.MnuVertexToPoly.Size = New System.Drawing.Size(362, 34)
        Me.MnuVertexToPoly.Text = "...  au format Zentadex .poly"
        '
        'MnuVertexDelete
        '
        Me.MnuVertexDelete.Name = "MnuVertexDelete"
        Me.MnuVertexDelete.Size = New System.Drawing.Size(599, 34)
        Me.MnuVertexDelete.Text = "Supprimer la (multi-)ligne en mémoire"
        '
        'MnuToVertex
        '
        Me.MnuToVertex.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuShpToVertex, Me.MnuGjsonToVertex, Me.MnuGpkgToVertex, Me.MnuPolyToVertex, Me.MnuSiteToVertex, Me.MnuObseToVertex})
        Me.MnuToVertex.Name = "MnuToVertex"
        Me.MnuToVertex.Size = New System.Drawing.Size(599, 34)
        Me.MnuToVertex.Text = "Mettre en mémoire une (multi-)ligne contenue ..."
        '
        'MnuShpToVertex
        '
        Me.MnuShpToVertex.Name = "MnuShpToVertex"
        Me.MnuShpToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuShpToVertex.Text = "... dans un fichier Shapefile .shp existant"
        '
        'MnuGjsonToVertex
        '
        Me.MnuGjsonToVertex.Name = "MnuGjsonToVertex"
        Me.MnuGjsonToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuGjsonToVertex.Text = "... dans un fichier GeoJSON .geojson existant"
        '
        'MnuGpkgToVertex
        '
        Me.MnuGpkgToVertex.Name = "MnuGpkgToVertex"
        Me.MnuGpkgToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuGpkgToVertex.Text = "... dans un fichier GeoPackage .gpkg existant"
        '
        'MnuPolyToVertex
        '
        Me.MnuPolyToVertex.Name = "MnuPolyToVertex"
        Me.MnuPolyToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuPolyToVertex.Text = "... dans un fichier Zentadex .poly existant"
        '
        'MnuSiteToVertex
        '
        Me.MnuSiteToVertex.Name = "MnuSiteToVertex"
        Me.MnuSiteToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuSiteToVertex.Text = "... dans le site affiché dans son module"
        '
        'MnuObseToVertex
        '
        Me.MnuObseToVertex.Name = "MnuObseToVertex"
        Me.MnuObseToVertex.Size = New System.Drawing.Size(495, 34)
        Me.MnuObseToVertex.Text = "... dans l'observation affichée (zone de présence)"
        '
        'MnuCommunesToVertex
        '
        Me.MnuCommunesToVertex.Name = "MnuCommunesToVertex"
        Me.MnuCommunesToVertex.Size = New System.Drawing.Size(599, 34)
        Me.MnuCommunesToVertex.Text = "Contours de communes : mettre en mémoire les (muli-)lignes"
        '
        'MnuENPToVertex
        '
        Me.MnuENPToVertex.Name = "MnuENPToVertex"
        Me.MnuENPToVertex.Size = New System.Drawing.Size(599, 34)
        Me.MnuENPToVertex.Text = "Contour d'espace protégé : mettre en mémoire la multi-ligne"
        '
        'MnuGPS
        '
        Me.MnuGPS.Name = "MnuGPS"
        Me.MnuGPS.Size = New System.Drawing.Size(599, 34)
        Me.MnuGPS.Text = "Activer la fonction GPS interne ou connecté"
        '
        'MnuConvertSIG
        '
        Me.MnuConvertSIG.Name = "MnuConvertSIG"
        Me.MnuConvertSIG.Size = New System.Drawing.Size(599, 34)
        Me.MnuConvertSIG.Text = "Convertir un fichier SIG d'un format vers un autre"
        '
        'TooChoi
        '
        Me.TooChoi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooChoi.Image = CType(resources.GetObject("TooChoi.Image"), System.Drawing.Image)
        Me.TooChoi.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooChoi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooChoi.Name = "TooChoi"
        Me.TooChoi.Size = New System.Drawing.Size(36, 36)
        '
        'TooConf
        '
        Me.TooConf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooConf.Image = CType(resources.GetObject("TooConf.Image"), System.Drawing.Image)
        Me.TooConf.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooConf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooConf.Name = "TooConf"
        Me.TooConf.Size = New System.Drawing.Size(36, 36)
        '
        'TooDocu
        '
        Me.TooDocu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooDocu.Image = CType(resources.GetObject("TooDocu.Image"), System.Drawing.Image)
        Me.TooDocu.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooDocu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooDocu.Name = "TooDocu"
        Me.TooDocu.Size = New System.Drawing.Size(36, 36)
        '
        'TooField
        '
        Me.TooField.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooField.Image = CType(resources.GetObject("TooField.Image"), System.Drawing.Image)
        Me.TooField.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooField.Name = "TooField"
        Me.TooField.Size = New System.Drawing.Size(36, 36)
        Me.TooField.Visible = False
        '
        'TooQuid
        '
        Me.TooQuid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TooQuid.Image = CType(resources.GetObject("TooQuid.Image"), System.Drawing.Image)
        Me.TooQuid.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.TooQuid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TooQuid.Name = "TooQuid"
        Me.TooQuid.Size = New System.Drawing.Size(36, 36)
        '
        'PicBook
        '
        Me.PicBook.Image = CType(resources.GetObject("PicBook.Image"), System.Drawing.Image)
        Me.PicBook.Location = New System.Drawing.Point(862, 149)
        Me.PicBook.Name = "PicBook"
        Me.PicBook.Size = New System.Drawing.Size(102, 102)
        Me.PicBook.TabIndex = 45
        Me.PicBook.TabStop = False
        Me.PicBook.Visible = False
        '
        'RtfBuffer
        '
        Me.RtfBuffer.Location = New System.Drawing.Point(8, 72)
        Me.RtfBuffer.Name = "RtfBuffer"
        Me.RtfBuffer.Size = New System.Drawing.Size(81, 298)
        Me.RtfBuffer.TabIndex = 34
        Me.RtfBuffer.Text = ""
        Me.RtfBuffer.Visible = False
        '
        'FraHide
        '
        Me.FraHide.BackColor = System.Drawing.Color.FromArgb(CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.FraHide.Location = New System.Drawing.Point(6, 108)
        Me.FraHide.Name = "FraHide"
        Me.FraHide.Size = New System.Drawing.Size(76, 38)
        Me.FraHide.TabIndex = 36
        Me.FraHide.Visible = False
        '
        'TimGPS
        '
        Me.TimGPS.Interval = 1000
        '
        'ComGPS
        '
        Me.ComGPS.BaudRate = 4800
        '
        'FraImport
        '
        Me.FraImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraImport.Controls.Add(Me.RtfLog)
        Me.FraImport.Controls.Add(Me.CmdStop)
        Me.FraImport.Controls.Add(Me.CmdOpenLog)
        Me.FraImport.Controls.Add(Me.LblLog)
        Me.FraImport.Location = New System.Drawing.Point(17, 17)
        Me.FraImport.Name = "FraImport"
        Me.FraImport.Size = New System.Drawing.Size(546, 376)
        Me.FraImport.TabIndex = 37
        Me.FraImport.Visible = False
        '
        'RtfLog
        '
        Me.RtfLog.Font = New System.Drawing.Font("Verdana", 8.25!)
        Me.RtfLog.Location = New System.Drawing.Point(10, 40)
        Me.RtfLog.Name = "RtfLog"
        Me.RtfLog.Size = New System.Drawing.Size(526, 284)
        Me.RtfLog.TabIndex = 35
        Me.RtfLog.Text = ""
        '
        'CmdStop
        '
        Me.CmdStop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStop.Location = New System.Drawing.Point(372, 331)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(162, 36)
        Me.CmdStop.TabIndex = 51
        Me.CmdStop.Text = "Fermer"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'CmdOpenLog
        '
        Me.CmdOpenLog.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOpenLog.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOpenLog.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOpenLog.Location = New System.Drawing.Point(10, 331)
        Me.CmdOpenLog.Name = "CmdOpenLog"
        Me.CmdOpenLog.Size = New System.Drawing.Size(298, 36)
        Me.CmdOpenLog.TabIndex = 50
        Me.CmdOpenLog.Text = "Ouvrir le fichier journal"
        Me.CmdOpenLog.UseVisualStyleBackColor = True
        '
        'LblLog
        '
        Me.LblLog.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLog.Location = New System.Drawing.Point(72, 6)
        Me.LblLog.Name = "LblLog"
        Me.LblLog.Size = New System.Drawing.Size(396, 26)
        Me.LblLog.TabIndex = 36
        Me.LblLog.Text = "Importation d'un fichier"
        Me.LblLog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FraGPS
        '
        Me.FraGPS.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraGPS.Controls.Add(Me.LblGPS)
        Me.FraGPS.Controls.Add(Me.TxtHDOP)
        Me.FraGPS.Controls.Add(Me.CmdCur)
        Me.FraGPS.Controls.Add(Me.Panel1)
        Me.FraGPS.Controls.Add(Me.CmdStopGPS)
        Me.FraGPS.Controls.Add(Me.CboCOM)
        Me.FraGPS.Controls.Add(Me.PicGPS2)
        Me.FraGPS.Controls.Add(Me.PicGPS0)
        Me.FraGPS.Controls.Add(Me.PicGPS1)
        Me.FraGPS.Location = New System.Drawing.Point(466, 186)
        Me.FraGPS.Name = "FraGPS"
        Me.FraGPS.Size = New System.Drawing.Size(358, 300)
        Me.FraGPS.TabIndex = 47
        Me.FraGPS.Visible = False
        '
        'LblGPS
        '
        Me.LblGPS.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LblGPS.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblGPS.Location = New System.Drawing.Point(20, 261)
        Me.LblGPS.Name = "LblGPS"
        Me.LblGPS.Size = New System.Drawing.Size(318, 22)
        Me.LblGPS.TabIndex = 56
        '
        'TxtHDOP
        '
        Me.TxtHDOP.BackColor = System.Drawing.Color.White
        Me.TxtHDOP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtHDOP.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtHDOP.Location = New System.Drawing.Point(24, 215)
        Me.TxtHDOP.Multiline = True
        Me.TxtHDOP.Name = "TxtHDOP"
        Me.TxtHDOP.Size = New System.Drawing.Size(60, 34)
        Me.TxtHDOP.TabIndex = 55
        Me.TxtHDOP.Text = "HDOP"
        '
        'CmdCur
        '
        Me.CmdCur.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCur.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCur.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCur.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCur.Location = New System.Drawing.Point(118, 213)
        Me.CmdCur.Name = "CmdCur"
        Me.CmdCur.Size = New System.Drawing.Size(220, 36)
        Me.CmdCur.TabIndex = 54
        Me.CmdCur.Text = "> point en cours"
        Me.CmdCur.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.TxtGPS)
        Me.Panel1.Location = New System.Drawing.Point(24, 90)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(190, 108)
        Me.Panel1.TabIndex = 53
        '
        'TxtGPS
        '
        Me.TxtGPS.BackColor = System.Drawing.Color.White
        Me.TxtGPS.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 21.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtGPS.Location = New System.Drawing.Point(3, 3)
        Me.TxtGPS.Multiline = True
        Me.TxtGPS.Name = "TxtGPS"
        Me.TxtGPS.Size = New System.Drawing.Size(172, 102)
        Me.TxtGPS.TabIndex = 1
        '
        'CmdStopGPS
        '
        Me.CmdStopGPS.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStopGPS.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStopGPS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStopGPS.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdStopGPS.Location = New System.Drawing.Point(238, 139)
        Me.CmdStopGPS.Name = "CmdStopGPS"
        Me.CmdStopGPS.Size = New System.Drawing.Size(100, 59)
        Me.CmdStopGPS.TabIndex = 52
        Me.CmdStopGPS.Text = "Fermer"
        Me.CmdStopGPS.UseVisualStyleBackColor = True
        '
        'CboCOM
        '
        Me.CboCOM.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CboCOM.FormattingEnabled = True
        Me.CboCOM.Location = New System.Drawing.Point(24, 20)
        Me.CboCOM.Name = "CboCOM"
        Me.CboCOM.Size = New System.Drawing.Size(190, 72)
        Me.CboCOM.TabIndex = 43
        '
        'PicGPS2
        '
        Me.PicGPS2.Image = CType(resources.GetObject("PicGPS2.Image"), System.Drawing.Image)
        Me.PicGPS2.Location = New System.Drawing.Point(238, 20)
        Me.PicGPS2.Name = "PicGPS2"
        Me.PicGPS2.Size = New System.Drawing.Size(100, 100)
        Me.PicGPS2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicGPS2.TabIndex = 42
        Me.PicGPS2.TabStop = False
        Me.PicGPS2.Visible = False
        '
        'PicGPS0
        '
        Me.PicGPS0.Image = CType(resources.GetObject("PicGPS0.Image"), System.Drawing.Image)
        Me.PicGPS0.Location = New System.Drawing.Point(238, 20)
        Me.PicGPS0.Name = "PicGPS0"
        Me.PicGPS0.Size = New System.Drawing.Size(100, 100)
        Me.PicGPS0.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicGPS0.TabIndex = 40
        Me.PicGPS0.TabStop = False
        Me.PicGPS0.Visible = False
        '
        'PicGPS1
        '
        Me.PicGPS1.Image = CType(resources.GetObject("PicGPS1.Image"), System.Drawing.Image)
        Me.PicGPS1.Location = New System.Drawing.Point(238, 20)
        Me.PicGPS1.Name = "PicGPS1"
        Me.PicGPS1.Size = New System.Drawing.Size(100, 100)
        Me.PicGPS1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicGPS1.TabIndex = 41
        Me.PicGPS1.TabStop = False
        Me.PicGPS1.Visible = False
        '
        'TimClick
        '
        Me.TimClick.Interval = 500
        '
        'Tim2Click
        '
        Me.Tim2Click.Interval = 500
        '
        'LblMem
        '
        Me.LblMem.BackColor = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(119, Byte), Integer))
        Me.LblMem.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblMem.ForeColor = System.Drawing.Color.White
        Me.LblMem.Location = New System.Drawing.Point(914, 397)
        Me.LblMem.Name = "LblMem"
        Me.LblMem.Size = New System.Drawing.Size(50, 16)
        Me.LblMem.TabIndex = 55
        Me.LblMem.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Stt.SetToolTip(Me.LblMem, resources.GetString("LblMem.ToolTip"))
        '
        'FraConvSIG
        '
        Me.FraConvSIG.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraConvSIG.Controls.Add(Me.CmdConvSIG)
        Me.FraConvSIG.Controls.Add(Me.Label15)
        Me.FraConvSIG.Controls.Add(Me.Label19)
        Me.FraConvSIG.Controls.Add(Me.CmdCancelSIG)
        Me.FraConvSIG.Controls.Add(Me.FraImport)
        Me.FraConvSIG.Location = New System.Drawing.Point(6, 66)
        Me.FraConvSIG.Name = "FraConvSIG"
        Me.FraConvSIG.Size = New System.Drawing.Size(546, 358)
        Me.FraConvSIG.TabIndex = 57
        Me.FraConvSIG.Visible = False
        '
        'CmdConvSIG
        '
        Me.CmdConvSIG.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdConvSIG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdConvSIG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdConvSIG.Location = New System.Drawing.Point(119, 142)
        Me.CmdConvSIG.Name = "CmdConvSIG"
        Me.CmdConvSIG.Size = New System.Drawing.Size(298, 105)
        Me.CmdConvSIG.TabIndex = 54
        Me.CmdConvSIG.Text = "Sélectionner le fichier (.SHP ou .POLY)," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "il sera converti dans l'autre format"
        Me.CmdConvSIG.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(520, 26)
        Me.Label15.TabIndex = 36
        Me.Label15.Text = "Conversion de formats SIG"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(22, 48)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(636, 60)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = resources.GetString("Label19.Text")
        '
        'CmdCancelSIG
        '
        Me.CmdCancelSIG.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelSIG.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelSIG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelSIG.Location = New System.Drawing.Point(372, 310)
        Me.CmdCancelSIG.Name = "CmdCancelSIG"
        Me.CmdCancelSIG.Size = New System.Drawing.Size(162, 36)
        Me.CmdCancelSIG.TabIndex = 51
        Me.CmdCancelSIG.Text = "Fermer"
        Me.CmdCancelSIG.UseVisualStyleBackColor = True
        '
        'FraPGAction
        '
        Me.FraPGAction.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.FraPGAction.Controls.Add(Me.FraGPS)
        Me.FraPGAction.Controls.Add(Me.Label1)
        Me.FraPGAction.Controls.Add(Me.TxtResult)
        Me.FraPGAction.Controls.Add(Me.Label16)
        Me.FraPGAction.Controls.Add(Me.Panel2)
        Me.FraPGAction.Controls.Add(Me.Label17)
        Me.FraPGAction.Controls.Add(Me.LblAction)
        Me.FraPGAction.Controls.Add(Me.TxtPGAction)
        Me.FraPGAction.Controls.Add(Me.Label18)
        Me.FraPGAction.Controls.Add(Me.TxtConn)
        Me.FraPGAction.Controls.Add(Me.CmdCancelPGAction)
        Me.FraPGAction.Controls.Add(Me.CmdPGAction)
        Me.FraPGAction.Location = New System.Drawing.Point(282, 64)
        Me.FraPGAction.Name = "FraPGAction"
        Me.FraPGAction.Size = New System.Drawing.Size(710, 489)
        Me.FraPGAction.TabIndex = 59
        Me.FraPGAction.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(21, 336)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(224, 20)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Résultats éventuels renvoyés :"
        '
        'TxtResult
        '
        Me.TxtResult.Location = New System.Drawing.Point(24, 360)
        Me.TxtResult.Multiline = True
        Me.TxtResult.Name = "TxtResult"
        Me.TxtResult.Size = New System.Drawing.Size(660, 54)
        Me.TxtResult.TabIndex = 60
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(24, 111)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 20)
        Me.Label16.TabIndex = 59
        Me.Label16.Text = "Action :"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.OptAction1)
        Me.Panel2.Controls.Add(Me.OptAction3)
        Me.Panel2.Controls.Add(Me.OptAction2)
        Me.Panel2.Controls.Add(Me.OptAction0)
        Me.Panel2.Location = New System.Drawing.Point(27, 140)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(404, 116)
        Me.Panel2.TabIndex = 58
        '
        'OptAction1
        '
        Me.OptAction1.AutoSize = True
        Me.OptAction1.Location = New System.Drawing.Point(3, 32)
        Me.OptAction1.Name = "OptAction1"
        Me.OptAction1.Size = New System.Drawing.Size(303, 24)
        Me.OptAction1.TabIndex = 7
        Me.OptAction1.Text = "Copier les tables de la base ouverte ici"
        Me.OptAction1.UseVisualStyleBackColor = True
        '
        'OptAction3
        '
        Me.OptAction3.AutoSize = True
        Me.OptAction3.Location = New System.Drawing.Point(3, 92)
        Me.OptAction3.Name = "OptAction3"
        Me.OptAction3.Size = New System.Drawing.Size(443, 24)
        Me.OptAction3.TabIndex = 5
        Me.OptAction3.Text = "Autre commande à lancer (précédée d'un PIN à 4 chiffres)"
        Me.OptAction3.UseVisualStyleBackColor = True
        '
        'OptAction2
        '
        Me.OptAction2.AutoSize = True
        Me.OptAction2.Location = New System.Drawing.Point(3, 62)
        Me.OptAction2.Name = "OptAction2"
        Me.OptAction2.Size = New System.Drawing.Size(344, 24)
        Me.OptAction2.TabIndex = 4
        Me.OptAction2.Text = "Finalisation (en copie manuelle uniquement)"
        Me.OptAction2.UseVisualStyleBackColor = True
        '
        'OptAction0
        '
        Me.OptAction0.AutoSize = True
        Me.OptAction0.Location = New System.Drawing.Point(3, 2)
        Me.OptAction0.Name = "OptAction0"
        Me.OptAction0.Size = New System.Drawing.Size(230, 24)
        Me.OptAction0.TabIndex = 3
        Me.OptAction0.Text = "Créer les tables du schema "
        Me.OptAction0.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(96, 6)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(520, 26)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "Migration vers une base de données PostgreSQL"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblAction
        '
        Me.LblAction.AutoSize = True
        Me.LblAction.Location = New System.Drawing.Point(21, 275)
        Me.LblAction.Name = "LblAction"
        Me.LblAction.Size = New System.Drawing.Size(174, 20)
        Me.LblAction.TabIndex = 57
        Me.LblAction.Text = "Paramètres de l'action :"
        '
        'TxtPGAction
        '
        Me.TxtPGAction.Location = New System.Drawing.Point(24, 299)
        Me.TxtPGAction.Name = "TxtPGAction"
        Me.TxtPGAction.Size = New System.Drawing.Size(660, 26)
        Me.TxtPGAction.TabIndex = 56
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(24, 56)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(440, 20)
        Me.Label18.TabIndex = 55
        Me.Label18.Text = "Copier/coller ci-dessous la chaîne de connexion PostgreSQL :"
        '
        'TxtConn
        '
        Me.TxtConn.Location = New System.Drawing.Point(24, 78)
        Me.TxtConn.Name = "TxtConn"
        Me.TxtConn.Size = New System.Drawing.Size(660, 26)
        Me.TxtConn.TabIndex = 52
        '
        'CmdCancelPGAction
        '
        Me.CmdCancelPGAction.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelPGAction.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancelPGAction.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancelPGAction.Location = New System.Drawing.Point(521, 430)
        Me.CmdCancelPGAction.Name = "CmdCancelPGAction"
        Me.CmdCancelPGAction.Size = New System.Drawing.Size(162, 36)
        Me.CmdCancelPGAction.TabIndex = 51
        Me.CmdCancelPGAction.Text = "Annuler sans lancer"
        Me.CmdCancelPGAction.UseVisualStyleBackColor = True
        '
        'CmdPGAction
        '
        Me.CmdPGAction.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPGAction.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdPGAction.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdPGAction.Location = New System.Drawing.Point(26, 430)
        Me.CmdPGAction.Name = "CmdPGAction"
        Me.CmdPGAction.Size = New System.Drawing.Size(298, 36)
        Me.CmdPGAction.TabIndex = 50
        Me.CmdPGAction.Text = "Lancer l'action"
        Me.CmdPGAction.UseVisualStyleBackColor = True
        '
        'TimReady
        '
        Me.TimReady.Interval = 1000
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Stt.ForeColor = System.Drawing.Color.Black
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("help.png", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.RoundedCorners = True
        '
        'LblBook
        '
        Me.LblBook.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblBook.Location = New System.Drawing.Point(501, 49)
        Me.LblBook.Name = "LblBook"
        Me.LblBook.Size = New System.Drawing.Size(10, 14)
        Me.LblBook.TabIndex = 77
        Me.Stt.SetToolTip(Me.LblBook, resources.GetString("LblBook.ToolTip"))
        Me.LblBook.Visible = False
        '
        'LblChoi
        '
        Me.LblChoi.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblChoi.Location = New System.Drawing.Point(401, 47)
        Me.LblChoi.Name = "LblChoi"
        Me.LblChoi.Size = New System.Drawing.Size(10, 14)
        Me.LblChoi.TabIndex = 76
        Me.Stt.SetToolTip(Me.LblChoi, resources.GetString("LblChoi.ToolTip"))
        Me.LblChoi.Visible = False
        '
        'LblConf
        '
        Me.LblConf.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblConf.Location = New System.Drawing.Point(435, 51)
        Me.LblConf.Name = "LblConf"
        Me.LblConf.Size = New System.Drawing.Size(10, 14)
        Me.LblConf.TabIndex = 75
        Me.Stt.SetToolTip(Me.LblConf, resources.GetString("LblConf.ToolTip"))
        Me.LblConf.Visible = False
        '
        'LblDocu
        '
        Me.LblDocu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblDocu.Location = New System.Drawing.Point(471, 49)
        Me.LblDocu.Name = "LblDocu"
        Me.LblDocu.Size = New System.Drawing.Size(10, 14)
        Me.LblDocu.TabIndex = 74
        Me.Stt.SetToolTip(Me.LblDocu, resources.GetString("LblDocu.ToolTip"))
        Me.LblDocu.Visible = False
        '
        'LblQuid
        '
        Me.LblQuid.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblQuid.Location = New System.Drawing.Point(547, 47)
        Me.LblQuid.Name = "LblQuid"
        Me.LblQuid.Size = New System.Drawing.Size(10, 14)
        Me.LblQuid.TabIndex = 73
        Me.Stt.SetToolTip(Me.LblQuid, resources.GetString("LblQuid.ToolTip"))
        Me.LblQuid.Visible = False
        '
        'LblDBse
        '
        Me.LblDBse.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblDBse.Location = New System.Drawing.Point(53, 45)
        Me.LblDBse.Name = "LblDBse"
        Me.LblDBse.Size = New System.Drawing.Size(10, 14)
        Me.LblDBse.TabIndex = 72
        Me.Stt.SetToolTip(Me.LblDBse, resources.GetString("LblDBse.ToolTip"))
        Me.LblDBse.Visible = False
        '
        'LblTaxo
        '
        Me.LblTaxo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblTaxo.Location = New System.Drawing.Point(99, 47)
        Me.LblTaxo.Name = "LblTaxo"
        Me.LblTaxo.Size = New System.Drawing.Size(10, 14)
        Me.LblTaxo.TabIndex = 71
        Me.Stt.SetToolTip(Me.LblTaxo, resources.GetString("LblTaxo.ToolTip"))
        Me.LblTaxo.Visible = False
        '
        'LblHabi
        '
        Me.LblHabi.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblHabi.Location = New System.Drawing.Point(137, 45)
        Me.LblHabi.Name = "LblHabi"
        Me.LblHabi.Size = New System.Drawing.Size(10, 14)
        Me.LblHabi.TabIndex = 70
        Me.Stt.SetToolTip(Me.LblHabi, resources.GetString("LblHabi.ToolTip"))
        Me.LblHabi.Visible = False
        '
        'LblSrce
        '
        Me.LblSrce.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblSrce.Location = New System.Drawing.Point(171, 45)
        Me.LblSrce.Name = "LblSrce"
        Me.LblSrce.Size = New System.Drawing.Size(10, 14)
        Me.LblSrce.TabIndex = 69
        Me.Stt.SetToolTip(Me.LblSrce, resources.GetString("LblSrce.ToolTip"))
        Me.LblSrce.Visible = False
        '
        'LblSite
        '
        Me.LblSite.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblSite.Location = New System.Drawing.Point(211, 49)
        Me.LblSite.Name = "LblSite"
        Me.LblSite.Size = New System.Drawing.Size(10, 14)
        Me.LblSite.TabIndex = 68
        Me.Stt.SetToolTip(Me.LblSite, resources.GetString("LblSite.ToolTip"))
        Me.LblSite.Visible = False
        '
        'LblRelv
        '
        Me.LblRelv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblRelv.Location = New System.Drawing.Point(245, 47)
        Me.LblRelv.Name = "LblRelv"
        Me.LblRelv.Size = New System.Drawing.Size(10, 14)
        Me.LblRelv.TabIndex = 67
        Me.Stt.SetToolTip(Me.LblRelv, resources.GetString("LblRelv.ToolTip"))
        Me.LblRelv.Visible = False
        '
        'LblObse
        '
        Me.LblObse.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblObse.Location = New System.Drawing.Point(279, 49)
        Me.LblObse.Name = "LblObse"
        Me.LblObse.Size = New System.Drawing.Size(10, 14)
        Me.LblObse.TabIndex = 66
        Me.Stt.SetToolTip(Me.LblObse, resources.GetString("LblObse.ToolTip"))
        Me.LblObse.Visible = False
        '
        'LblCobs
        '
        Me.LblCobs.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblCobs.Location = New System.Drawing.Point(317, 49)
        Me.LblCobs.Name = "LblCobs"
        Me.LblCobs.Size = New System.Drawing.Size(10, 14)
        Me.LblCobs.TabIndex = 65
        Me.Stt.SetToolTip(Me.LblCobs, resources.GetString("LblCobs.ToolTip"))
        Me.LblCobs.Visible = False
        '
        'LblMaps
        '
        Me.LblMaps.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblMaps.Location = New System.Drawing.Point(353, 47)
        Me.LblMaps.Name = "LblMaps"
        Me.LblMaps.Size = New System.Drawing.Size(10, 14)
        Me.LblMaps.TabIndex = 64
        Me.Stt.SetToolTip(Me.LblMaps, resources.GetString("LblMaps.ToolTip"))
        Me.LblMaps.Visible = False
        '
        'LblOutils
        '
        Me.LblOutils.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblOutils.Location = New System.Drawing.Point(11, 45)
        Me.LblOutils.Name = "LblOutils"
        Me.LblOutils.Size = New System.Drawing.Size(10, 14)
        Me.LblOutils.TabIndex = 63
        Me.Stt.SetToolTip(Me.LblOutils, resources.GetString("LblOutils.ToolTip"))
        Me.LblOutils.Visible = False
        '
        'PicClose
        '
        Me.PicClose.Image = CType(resources.GetObject("PicClose.Image"), System.Drawing.Image)
        Me.PicClose.Location = New System.Drawing.Point(927, 0)
        Me.PicClose.Name = "PicClose"
        Me.PicClose.Size = New System.Drawing.Size(44, 44)
        Me.PicClose.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PicClose.TabIndex = 509
        Me.PicClose.TabStop = False
        Me.PicClose.Visible = False
        '
        'TimScroll
        '
        Me.TimScroll.Interval = 40
        '
        'TimLoadHelp
        '
        Me.TimLoadHelp.Interval = 500
        '
        'CmdMinimize
        '
        Me.CmdMinimize.Image = CType(resources.GetObject("CmdMinimize.Image"), System.Drawing.Image)
        Me.CmdMinimize.Location = New System.Drawing.Point(862, 108)
        Me.CmdMinimize.Name = "CmdMinimize"
        Me.CmdMinimize.Size = New System.Drawing.Size(19, 17)
        Me.CmdMinimize.TabIndex = 512
        Me.CmdMinimize.TabStop = False
        '
        'CmdNormal
        '
        Me.CmdNormal.Image = CType(resources.GetObject("CmdNormal.Image"), System.Drawing.Image)
        Me.CmdNormal.Location = New System.Drawing.Point(887, 108)
        Me.CmdNormal.Name = "CmdNormal"
        Me.CmdNormal.Size = New System.Drawing.Size(19, 17)
        Me.CmdNormal.TabIndex = 513
        Me.CmdNormal.TabStop = False
        '
        'CmdMaximize
        '
        Me.CmdMaximize.Image = CType(resources.GetObject("CmdMaximize.Image"), System.Drawing.Image)
        Me.CmdMaximize.Location = New System.Drawing.Point(912, 108)
        Me.CmdMaximize.Name = "CmdMaximize"
        Me.CmdMaximize.Size = New System.Drawing.Size(19, 17)
        Me.CmdMaximize.TabIndex = 514
        Me.CmdMaximize.TabStop = False
        '
        'CmdClose
        '
        Me.CmdClose.Image = CType(resources.GetObject("CmdClose.Image"), System.Drawing.Image)
        Me.CmdClose.Location = New System.Drawing.Point(937, 108)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(19, 17)
        Me.CmdClose.TabIndex = 515
        Me.CmdClose.TabStop = False
        '
        'FraWebDocs
        '
        Me.FraWebDocs.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.FraWebDocs.Controls.Add(Me.CboWebDocs)
        Me.FraWebDocs.Controls.Add(Me.WebDocs)
        Me.FraWebDocs.Controls.Add(Me.CmdWebDocs)
        Me.FraWebDocs.Location = New System.Drawing.Point(1019, 208)
        Me.FraWebDocs.Name = "FraWebDocs"
        Me.FraWebDocs.Size = New System.Drawing.Size(115, 194)
        Me.FraWebDocs.TabIndex = 522
        Me.FraWebDocs.Visible = False
        '
        'CboWebDocs
        '
        Me.CboWebDocs.FormattingEnabled = True
        Me.CboWebDocs.Location = New System.Drawing.Point(7, 0)
        Me.CboWebDocs.Name = "CboWebDocs"
        Me.CboWebDocs.Size = New System.Drawing.Size(79, 28)
        Me.CboWebDocs.TabIndex = 518
        '
        'WebDocs
        '
        Me.WebDocs.BackColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(174, Byte), Integer), CType(CType(140, Byte), Integer))
        Me.WebDocs.Location = New System.Drawing.Point(3, 34)
        Me.WebDocs.Name = "WebDocs"
        Me.WebDocs.Size = New System.Drawing.Size(115, 164)
        Me.WebDocs.TabIndex = 517
        Me.WebDocs.WebView = Me.WebViewDocs
        '
        'CmdWebDocs
        '
        Me.CmdWebDocs.Image = CType(resources.GetObject("CmdWebDocs.Image"), System.Drawing.Image)
        Me.CmdWebDocs.Location = New System.Drawing.Point(92, 0)
        Me.CmdWebDocs.Name = "CmdWebDocs"
        Me.CmdWebDocs.Size = New System.Drawing.Size(19, 17)
        Me.CmdWebDocs.TabIndex = 516
        Me.CmdWebDocs.TabStop = False
        '
        'ProPCent
        '
        Me.ProPCent.BackColor = System.Drawing.SystemColors.ControlLight
        Me.ProPCent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(205, Byte), Integer))
        Me.ProPCent.Location = New System.Drawing.Point(718, 8)
        Me.ProPCent.Name = "ProPCent"
        Me.ProPCent.Size = New System.Drawing.Size(180, 22)
        Me.ProPCent.TabIndex = 519
        Me.ProPCent.Text = Nothing
        Me.ProPCent.Value = 50
        Me.ProPCent.Visible = False
        '
        'FrmMDI
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1156, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraWebDocs)
        Me.Controls.Add(Me.ProPCent)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.CmdMaximize)
        Me.Controls.Add(Me.CmdNormal)
        Me.Controls.Add(Me.FraPGAction)
        Me.Controls.Add(Me.CmdMinimize)
        Me.Controls.Add(Me.PicClose)
        Me.Controls.Add(Me.LblBook)
        Me.Controls.Add(Me.LblChoi)
        Me.Controls.Add(Me.LblConf)
        Me.Controls.Add(Me.LblDocu)
        Me.Controls.Add(Me.LblQuid)
        Me.Controls.Add(Me.LblDBse)
        Me.Controls.Add(Me.LblTaxo)
        Me.Controls.Add(Me.LblHabi)
        Me.Controls.Add(Me.LblSrce)
        Me.Controls.Add(Me.LblSite)
        Me.Controls.Add(Me.LblRelv)
        Me.Controls.Add(Me.LblObse)
        Me.Controls.Add(Me.LblCobs)
        Me.Controls.Add(Me.LblMaps)
        Me.Controls.Add(Me.LblOutils)
        Me.Controls.Add(Me.FraConvSIG)
        Me.Controls.Add(Me.LblMem)
        Me.Controls.Add(Me.PicBook)
        Me.Controls.Add(Me.FraHide)
        Me.Controls.Add(Me.RtfBuffer)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.TooMDI)
        Me.ForeColor = System.Drawing.Color.Black
        Me.IsMdiContainer = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMDI"
        Me.ShowIcon = False
        Me.TooMDI.ResumeLayout(False)
        Me.TooMDI.PerformLayout()
        CType(Me.PicBook, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraImport.ResumeLayout(False)
        Me.FraGPS.ResumeLayout(False)
        Me.FraGPS.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PicGPS2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGPS0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGPS1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraConvSIG.ResumeLayout(False)
        Me.FraConvSIG.PerformLayout()
        Me.FraPGAction.ResumeLayout(False)
        Me.FraPGAction.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.PicClose, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdMinimize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdNormal, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdMaximize, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdClose, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraWebDocs.ResumeLayout(False)
        CType(Me.CmdWebDocs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
