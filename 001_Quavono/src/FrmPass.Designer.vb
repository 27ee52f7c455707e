<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPass
  Inherits System.Windows.Forms.Form

#Region " Code généré par le Concepteur Windows Form "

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

    Private components As System.ComponentModel.IContainer

  'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
  'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
  'Ne la modifiez pas à l'aide de l'éditeur de code.
  Public WithEvents LineP4 As System.Windows.Forms.Label
  Public WithEvents LineP2 As System.Windows.Forms.Label
  Public WithEvents LineP3 As System.Windows.Forms.Label
  Public WithEvents LineP1 As System.Windows.Forms.Label
  Public WithEvents Image1 As System.Windows.Forms.PictureBox
  Friend WithEvents PhoLogo As System.Windows.Forms.PictureBox
  Public WithEvents ImaBase As System.Windows.Forms.PictureBox
  Public WithEvents MainMenu As System.Windows.Forms.MenuStrip
  Public WithEvents MnuLoadAnother As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents MnuDBCreate As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents MnuDBRemote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuNoLic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuNoLicHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuContribCreate As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuAssist As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnub As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MnuQuit As System.Windows.Forms.ToolStripMenuItem
  Public WithEvents LblVersion As System.Windows.Forms.Label
  Public WithEvents WebNews As System.Windows.Forms.WebBrowser
  Public WithEvents PicPass As System.Windows.Forms.Panel
  Friend WithEvents FraContrib As System.Windows.Forms.Panel
  Friend WithEvents LblContrib As System.Windows.Forms.Label
  Public WithEvents LblLicense As System.Windows.Forms.Label
  Public WithEvents LblLic As System.Windows.Forms.Label
  Public WithEvents ImaCobsComm As System.Windows.Forms.PictureBox
  Public WithEvents CboOperate As System.Windows.Forms.ComboBox
  Public WithEvents TxtBase As System.Windows.Forms.TextBox
  Public WithEvents FraEnter As System.Windows.Forms.Panel
  Public WithEvents LabEnter As System.Windows.Forms.Label
  Public WithEvents TxtPass As System.Windows.Forms.TextBox
  Public WithEvents TxtID As System.Windows.Forms.TextBox
  Public WithEvents ImaWCommInactive As System.Windows.Forms.PictureBox
  Public WithEvents ImaWCommActive As System.Windows.Forms.PictureBox
  Public WithEvents LblBD As System.Windows.Forms.Label
  Public WithEvents Label1 As System.Windows.Forms.Label
  Public WithEvents Line1 As System.Windows.Forms.Label
  Public WithEvents Line2 As System.Windows.Forms.Label
  Public WithEvents Line3 As System.Windows.Forms.Label
  Public WithEvents Line4 As System.Windows.Forms.Label
  Public WithEvents Label4 As System.Windows.Forms.Label
  Public WithEvents Label3 As System.Windows.Forms.Label
  Public WithEvents Label2 As System.Windows.Forms.Label
  Public WithEvents RtfBuffer As System.Windows.Forms.RichTextBox
  Public WithEvents RtfToolTip As System.Windows.Forms.RichTextBox
  Public WithEvents TimBlink As System.Windows.Forms.Timer
    Friend WithEvents Stt As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents DiaLoadOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents DiaLoadSave As System.Windows.Forms.SaveFileDialog
    Public WithEvents Image3 As System.Windows.Forms.PictureBox
    Public WithEvents Image2 As System.Windows.Forms.PictureBox
    Public WithEvents LogoNPIF As System.Windows.Forms.PictureBox
    Public WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PicApplic As System.Windows.Forms.PictureBox
    Friend WithEvents WebShow As System.Windows.Forms.WebBrowser
    Friend WithEvents TimShow As System.Windows.Forms.Timer
    Friend WithEvents TimNews As System.Windows.Forms.Timer
    Friend WithEvents LineW1 As System.Windows.Forms.Label
    Friend WithEvents LineW2 As System.Windows.Forms.Label
    Friend WithEvents LineW3 As System.Windows.Forms.Label
    Friend WithEvents LineW4 As System.Windows.Forms.Label
    Friend WithEvents MnuDBexample As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents LblVersionDate As System.Windows.Forms.Label
    Friend WithEvents BgwTaxo0 As System.ComponentModel.BackgroundWorker
    Public WithEvents LblTaxRef As System.Windows.Forms.Label
    Friend WithEvents FraVersionMsg As System.Windows.Forms.Panel
    Friend WithEvents LblVersionMsg As System.Windows.Forms.Label
    Public WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Public WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents CmdReveal As System.Windows.Forms.PictureBox
    Public WithEvents CmdHidden As System.Windows.Forms.PictureBox
    Friend WithEvents MnuDBLocal As System.Windows.Forms.ToolStripMenuItem
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPass))
        Me.LineP4 = New System.Windows.Forms.Label()
        Me.LineP2 = New System.Windows.Forms.Label()
        Me.LineP3 = New System.Windows.Forms.Label()
        Me.LineP1 = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.PhoLogo = New System.Windows.Forms.PictureBox()
        Me.ImaBase = New System.Windows.Forms.PictureBox()
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.MnuLoadAnother = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBexample = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBLocal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuDBRemote = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNoLic = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuNoLicHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuContribCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuAssist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnub = New System.Windows.Forms.ToolStripMenuItem()
        Me.MnuQuit = New System.Windows.Forms.ToolStripMenuItem()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.WebNews = New System.Windows.Forms.WebBrowser()
        Me.PicPass = New System.Windows.Forms.Panel()
        Me.CmdHidden = New System.Windows.Forms.PictureBox()
        Me.CmdReveal = New System.Windows.Forms.PictureBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LblTaxRef = New System.Windows.Forms.Label()
        Me.FraContrib = New System.Windows.Forms.Panel()
        Me.LblContrib = New System.Windows.Forms.Label()
        Me.LblLicense = New System.Windows.Forms.Label()
        Me.LblLic = New System.Windows.Forms.Label()
        Me.ImaCobsComm = New System.Windows.Forms.PictureBox()
        Me.CboOperate = New System.Windows.Forms.ComboBox()
        Me.TxtBase = New System.Windows.Forms.TextBox()
        Me.FraEnter = New System.Windows.Forms.Panel()
        Me.LabEnter = New System.Windows.Forms.Label()
        Me.TxtPass = New System.Windows.Forms.TextBox()
        Me.TxtID = New System.Windows.Forms.TextBox()
        Me.ImaWCommInactive = New System.Windows.Forms.PictureBox()
        Me.ImaWCommActive = New System.Windows.Forms.PictureBox()
        Me.LblBD = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Line1 = New System.Windows.Forms.Label()
        Me.Line2 = New System.Windows.Forms.Label()
        Me.Line3 = New System.Windows.Forms.Label()
        Me.Line4 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.RtfBuffer = New System.Windows.Forms.RichTextBox()
        Me.RtfToolTip = New System.Windows.Forms.RichTextBox()
        Me.TimBlink = New System.Windows.Forms.Timer(Me.components)
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.DiaLoadOpen = New System.Windows.Forms.OpenFileDialog()
        Me.DiaLoadSave = New System.Windows.Forms.SaveFileDialog()
        Me.Image3 = New System.Windows.Forms.PictureBox()
        Me.Image2 = New System.Windows.Forms.PictureBox()
        Me.LogoNPIF = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PicApplic = New System.Windows.Forms.PictureBox()
        Me.WebShow = New System.Windows.Forms.WebBrowser()
        Me.TimShow = New System.Windows.Forms.Timer(Me.components)
        Me.TimNews = New System.Windows.Forms.Timer(Me.components)
        Me.LineW1 = New System.Windows.Forms.Label()
        Me.LineW2 = New System.Windows.Forms.Label()
        Me.LineW3 = New System.Windows.Forms.Label()
        Me.LineW4 = New System.Windows.Forms.Label()
        Me.LblVersionDate = New System.Windows.Forms.Label()
        Me.BgwTaxo0 = New System.ComponentModel.BackgroundWorker()
        Me.FraVersionMsg = New System.Windows.Forms.Panel()
        Me.LblVersionMsg = New System.Windows.Forms.Label()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PhoLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImaBase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MainMenu.SuspendLayout()
        Me.PicPass.SuspendLayout()
        CType(Me.CmdHidden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdReveal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraContrib.SuspendLayout()
        CType(Me.ImaCobsComm, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraEnter.SuspendLayout()
        CType(Me.ImaWCommInactive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImaWCommActive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LogoNPIF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicApplic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.FraVersionMsg.SuspendLayout()
        Me.SuspendLayout()
        '
        'LineP4
        '
        Me.LineP4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineP4.Location = New System.Drawing.Point(732, 36)
        Me.LineP4.Name = "LineP4"
        Me.LineP4.Size = New System.Drawing.Size(1, 232)
        Me.LineP4.TabIndex = 88
        '
        'LineP2
        '
        Me.LineP2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineP2.Location = New System.Drawing.Point(385, 36)
        Me.LineP2.Name = "LineP2"
        Me.LineP2.Size = New System.Drawing.Size(1, 232)
        Me.LineP2.TabIndex = 87
        '
        'LineP3
        '
        Me.LineP3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineP3.Location = New System.Drawing.Point(385, 267)
        Me.LineP3.Name = "LineP3"
        Me.LineP3.Size = New System.Drawing.Size(348, 1)
        Me.LineP3.TabIndex = 86
        '
        'LineP1
        '
        Me.LineP1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LineP1.Location = New System.Drawing.Point(385, 36)
        Me.LineP1.Name = "LineP1"
        Me.LineP1.Size = New System.Drawing.Size(348, 1)
        Me.LineP1.TabIndex = 85
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(392, 44)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(142, 114)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image1.TabIndex = 66
        Me.Image1.TabStop = False
        '
        'PhoLogo
        '
        Me.PhoLogo.Location = New System.Drawing.Point(385, 36)
        Me.PhoLogo.Name = "PhoLogo"
        Me.PhoLogo.Size = New System.Drawing.Size(348, 232)
        Me.PhoLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PhoLogo.TabIndex = 83
        Me.PhoLogo.TabStop = False
        '
        'ImaBase
        '
        Me.ImaBase.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImaBase.Image = CType(resources.GetObject("ImaBase.Image"), System.Drawing.Image)
        Me.ImaBase.Location = New System.Drawing.Point(694, 228)
        Me.ImaBase.Name = "ImaBase"
        Me.ImaBase.Size = New System.Drawing.Size(32, 32)
        Me.ImaBase.TabIndex = 81
        Me.ImaBase.TabStop = False
        '
        'MainMenu
        '
        Me.MainMenu.GripMargin = New System.Windows.Forms.Padding(2, 2, 0, 2)
        Me.MainMenu.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuLoadAnother, Me.MnuDBCreate, Me.MnuNoLic, Me.MnuAssist, Me.mnub, Me.MnuQuit})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(743, 33)
        Me.MainMenu.TabIndex = 82
        '
        'MnuLoadAnother
        '
        Me.MnuLoadAnother.Name = "MnuLoadAnother"
        Me.MnuLoadAnother.Size = New System.Drawing.Size(198, 29)
        Me.MnuLoadAnother.Text = "Ouvrir une autre base"
        '
        'MnuDBCreate
        '
        Me.MnuDBCreate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuDBexample, Me.MnuDBLocal, Me.MnuDBRemote})
        Me.MnuDBCreate.Name = "MnuDBCreate"
        Me.MnuDBCreate.Size = New System.Drawing.Size(244, 29)
        Me.MnuDBCreate.Text = "Initialiser une nouvelle base"
        '
        'MnuDBexample
        '
        Me.MnuDBexample.Name = "MnuDBexample"
        Me.MnuDBexample.Size = New System.Drawing.Size(420, 34)
        Me.MnuDBexample.Text = "Créer une nouvelle base exemple .mdb"
        '
        'MnuDBLocal
        '
        Me.MnuDBLocal.Name = "MnuDBLocal"
        Me.MnuDBLocal.Size = New System.Drawing.Size(420, 34)
        Me.MnuDBLocal.Text = "Créer une nouvelle base locale .mdb"
        '
        'MnuDBRemote
        '
        Me.MnuDBRemote.Name = "MnuDBRemote"
        Me.MnuDBRemote.Size = New System.Drawing.Size(420, 34)
        Me.MnuDBRemote.Text = "Créer une nouvelle base distante"
        '
        'MnuNoLic
        '
        Me.MnuNoLic.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MnuNoLicHelp, Me.MnuContribCreate})
        Me.MnuNoLic.Name = "MnuNoLic"
        Me.MnuNoLic.Size = New System.Drawing.Size(155, 29)
        Me.MnuNoLic.Text = "Modes spéciaux"
        Me.MnuNoLic.Visible = False
        '
        'MnuNoLicHelp
        '
        Me.MnuNoLicHelp.Name = "MnuNoLicHelp"
        Me.MnuNoLicHelp.Size = New System.Drawing.Size(458, 34)
        Me.MnuNoLicHelp.Text = "Quels sont les modes spéciaux de Zentadex  ?"
        '
        'MnuContribCreate
        '
        Me.MnuContribCreate.Name = "MnuContribCreate"
        Me.MnuContribCreate.Size = New System.Drawing.Size(458, 34)
        Me.MnuContribCreate.Text = "S'enregistrer comme contributeur"
        '
        'MnuAssist
        '
        Me.MnuAssist.Name = "MnuAssist"
        Me.MnuAssist.Size = New System.Drawing.Size(64, 29)
        Me.MnuAssist.Text = "Aide"
        '
        'mnub
        '
        Me.mnub.Name = "mnub"
        Me.mnub.Size = New System.Drawing.Size(57, 29)
        Me.mnub.Text = "+ ..."
        Me.mnub.Visible = False
        '
        'MnuQuit
        '
        Me.MnuQuit.Name = "MnuQuit"
        Me.MnuQuit.Size = New System.Drawing.Size(183, 29)
        Me.MnuQuit.Text = "Fermer l'application"
        '
        'LblVersion
        '
        Me.LblVersion.BackColor = System.Drawing.Color.Transparent
        Me.LblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersion.ForeColor = System.Drawing.Color.White
        Me.LblVersion.Location = New System.Drawing.Point(20, 224)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVersion.Size = New System.Drawing.Size(158, 18)
        Me.LblVersion.TabIndex = 77
        Me.LblVersion.Text = "Version"
        '
        'WebNews
        '
        Me.WebNews.Location = New System.Drawing.Point(9, 412)
        Me.WebNews.Name = "WebNews"
        Me.WebNews.Size = New System.Drawing.Size(726, 218)
        Me.WebNews.TabIndex = 80
        Me.WebNews.Url = New System.Uri("", System.UriKind.Relative)
        '
        'PicPass
        '
        Me.PicPass.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PicPass.Controls.Add(Me.CmdHidden)
        Me.PicPass.Controls.Add(Me.CmdReveal)
        Me.PicPass.Controls.Add(Me.Label5)
        Me.PicPass.Controls.Add(Me.LblTaxRef)
        Me.PicPass.Controls.Add(Me.FraContrib)
        Me.PicPass.Controls.Add(Me.LblLicense)
        Me.PicPass.Controls.Add(Me.LblLic)
        Me.PicPass.Controls.Add(Me.ImaCobsComm)
        Me.PicPass.Controls.Add(Me.CboOperate)
        Me.PicPass.Controls.Add(Me.TxtBase)
        Me.PicPass.Controls.Add(Me.FraEnter)
        Me.PicPass.Controls.Add(Me.TxtPass)
        Me.PicPass.Controls.Add(Me.TxtID)
        Me.PicPass.Controls.Add(Me.ImaWCommInactive)
        Me.PicPass.Controls.Add(Me.ImaWCommActive)
        Me.PicPass.Controls.Add(Me.LblBD)
        Me.PicPass.Controls.Add(Me.Label1)
        Me.PicPass.Controls.Add(Me.Line1)
        Me.PicPass.Controls.Add(Me.Line2)
        Me.PicPass.Controls.Add(Me.Line3)
        Me.PicPass.Controls.Add(Me.Line4)
        Me.PicPass.Controls.Add(Me.Label4)
        Me.PicPass.Controls.Add(Me.Label3)
        Me.PicPass.Controls.Add(Me.Label2)
        Me.PicPass.Cursor = System.Windows.Forms.Cursors.Default
        Me.PicPass.ForeColor = System.Drawing.SystemColors.ControlText
        Me.PicPass.Location = New System.Drawing.Point(10, 270)
        Me.PicPass.Name = "PicPass"
        Me.PicPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.PicPass.Size = New System.Drawing.Size(725, 136)
        Me.PicPass.TabIndex = 75
        Me.PicPass.TabStop = True
        '
        'CmdHidden
        '
        Me.CmdHidden.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHidden.Image = CType(resources.GetObject("CmdHidden.Image"), System.Drawing.Image)
        Me.CmdHidden.Location = New System.Drawing.Point(330, 107)
        Me.CmdHidden.Name = "CmdHidden"
        Me.CmdHidden.Size = New System.Drawing.Size(20, 20)
        Me.CmdHidden.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CmdHidden.TabIndex = 79
        Me.CmdHidden.TabStop = False
        Me.CmdHidden.Visible = False
        '
        'CmdReveal
        '
        Me.CmdReveal.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdReveal.Image = CType(resources.GetObject("CmdReveal.Image"), System.Drawing.Image)
        Me.CmdReveal.Location = New System.Drawing.Point(330, 107)
        Me.CmdReveal.Name = "CmdReveal"
        Me.CmdReveal.Size = New System.Drawing.Size(20, 20)
        Me.CmdReveal.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.CmdReveal.TabIndex = 78
        Me.CmdReveal.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Red
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(523, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(57, 16)
        Me.Label5.TabIndex = 77
        Me.Label5.Text = "ERREUR!"
        Me.Label5.Visible = False
        '
        'LblTaxRef
        '
        Me.LblTaxRef.BackColor = System.Drawing.Color.Transparent
        Me.LblTaxRef.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblTaxRef.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTaxRef.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblTaxRef.Location = New System.Drawing.Point(109, 96)
        Me.LblTaxRef.Name = "LblTaxRef"
        Me.LblTaxRef.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblTaxRef.Size = New System.Drawing.Size(116, 25)
        Me.LblTaxRef.TabIndex = 75
        Me.LblTaxRef.Text = "TAXREF 12"
        '
        'FraContrib
        '
        Me.FraContrib.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.FraContrib.Controls.Add(Me.LblContrib)
        Me.FraContrib.Location = New System.Drawing.Point(587, 3)
        Me.FraContrib.Name = "FraContrib"
        Me.FraContrib.Size = New System.Drawing.Size(137, 21)
        Me.FraContrib.TabIndex = 73
        Me.FraContrib.Visible = False
        '
        'LblContrib
        '
        Me.LblContrib.AutoSize = True
        Me.LblContrib.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LblContrib.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContrib.ForeColor = System.Drawing.Color.White
        Me.LblContrib.Location = New System.Drawing.Point(3, 4)
        Me.LblContrib.Name = "LblContrib"
        Me.LblContrib.Size = New System.Drawing.Size(179, 17)
        Me.LblContrib.TabIndex = 29
        Me.LblContrib.Text = "MODE CONTRIBUTEUR"
        Me.LblContrib.Visible = False
        '
        'LblLicense
        '
        Me.LblLicense.BackColor = System.Drawing.Color.Transparent
        Me.LblLicense.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLicense.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblLicense.ForeColor = System.Drawing.Color.White
        Me.LblLicense.Location = New System.Drawing.Point(96, 2)
        Me.LblLicense.Name = "LblLicense"
        Me.LblLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLicense.Size = New System.Drawing.Size(486, 17)
        Me.LblLicense.TabIndex = 71
        Me.LblLicense.Visible = False
        '
        'LblLic
        '
        Me.LblLic.BackColor = System.Drawing.Color.Transparent
        Me.LblLic.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblLic.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.LblLic.Location = New System.Drawing.Point(10, 2)
        Me.LblLic.Name = "LblLic"
        Me.LblLic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblLic.Size = New System.Drawing.Size(90, 17)
        Me.LblLic.TabIndex = 72
        Me.LblLic.Text = "Licensed to:"
        Me.LblLic.Visible = False
        '
        'ImaCobsComm
        '
        Me.ImaCobsComm.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImaCobsComm.Image = CType(resources.GetObject("ImaCobsComm.Image"), System.Drawing.Image)
        Me.ImaCobsComm.Location = New System.Drawing.Point(45, 96)
        Me.ImaCobsComm.Name = "ImaCobsComm"
        Me.ImaCobsComm.Size = New System.Drawing.Size(31, 31)
        Me.ImaCobsComm.TabIndex = 27
        Me.ImaCobsComm.TabStop = False
        Me.Stt.SetToolTip(Me.ImaCobsComm, resources.GetString("ImaCobsComm.ToolTip"))
        Me.ImaCobsComm.Visible = False
        '
        'CboOperate
        '
        Me.CboOperate.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CboOperate.Cursor = System.Windows.Forms.Cursors.Default
        Me.CboOperate.ForeColor = System.Drawing.Color.White
        Me.CboOperate.Location = New System.Drawing.Point(523, 52)
        Me.CboOperate.Name = "CboOperate"
        Me.CboOperate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CboOperate.Size = New System.Drawing.Size(201, 28)
        Me.CboOperate.TabIndex = 18
        Me.CboOperate.Tag = "FORMULARY"
        '
        'TxtBase
        '
        Me.TxtBase.AcceptsReturn = True
        Me.TxtBase.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TxtBase.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtBase.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBase.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtBase.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.TxtBase.Location = New System.Drawing.Point(20, 55)
        Me.TxtBase.MaxLength = 0
        Me.TxtBase.Multiline = True
        Me.TxtBase.Name = "TxtBase"
        Me.TxtBase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBase.Size = New System.Drawing.Size(312, 15)
        Me.TxtBase.TabIndex = 17
        Me.TxtBase.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'FraEnter
        '
        Me.FraEnter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.FraEnter.Controls.Add(Me.LabEnter)
        Me.FraEnter.Cursor = System.Windows.Forms.Cursors.Default
        Me.FraEnter.ForeColor = System.Drawing.Color.White
        Me.FraEnter.Location = New System.Drawing.Point(523, 92)
        Me.FraEnter.Name = "FraEnter"
        Me.FraEnter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FraEnter.Size = New System.Drawing.Size(145, 44)
        Me.FraEnter.TabIndex = 14
        Me.FraEnter.Text = "Frame1"
        '
        'LabEnter
        '
        Me.LabEnter.BackColor = System.Drawing.Color.Transparent
        Me.LabEnter.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabEnter.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabEnter.ForeColor = System.Drawing.Color.Yellow
        Me.LabEnter.Location = New System.Drawing.Point(6, 4)
        Me.LabEnter.Name = "LabEnter"
        Me.LabEnter.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabEnter.Size = New System.Drawing.Size(133, 35)
        Me.LabEnter.TabIndex = 15
        Me.LabEnter.Text = "Password"
        '
        'TxtPass
        '
        Me.TxtPass.AcceptsReturn = True
        Me.TxtPass.BackColor = System.Drawing.Color.White
        Me.TxtPass.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtPass.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPass.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPass.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TxtPass.Location = New System.Drawing.Point(354, 106)
        Me.TxtPass.MaxLength = 0
        Me.TxtPass.Name = "TxtPass"
        Me.TxtPass.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TxtPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPass.Size = New System.Drawing.Size(153, 26)
        Me.TxtPass.TabIndex = 3
        Me.Stt.SetToolTip(Me.TxtPass, resources.GetString("TxtPass.ToolTip"))
        '
        'TxtID
        '
        Me.TxtID.AcceptsReturn = True
        Me.TxtID.BackColor = System.Drawing.Color.White
        Me.TxtID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtID.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtID.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtID.Location = New System.Drawing.Point(354, 82)
        Me.TxtID.MaxLength = 0
        Me.TxtID.Name = "TxtID"
        Me.TxtID.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtID.Size = New System.Drawing.Size(153, 26)
        Me.TxtID.TabIndex = 2
        Me.Stt.SetToolTip(Me.TxtID, resources.GetString("TxtID.ToolTip"))
        '
        'ImaWCommInactive
        '
        Me.ImaWCommInactive.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImaWCommInactive.Image = CType(resources.GetObject("ImaWCommInactive.Image"), System.Drawing.Image)
        Me.ImaWCommInactive.Location = New System.Drawing.Point(46, 95)
        Me.ImaWCommInactive.Name = "ImaWCommInactive"
        Me.ImaWCommInactive.Size = New System.Drawing.Size(31, 31)
        Me.ImaWCommInactive.TabIndex = 19
        Me.ImaWCommInactive.TabStop = False
        Me.ImaWCommInactive.Visible = False
        '
        'ImaWCommActive
        '
        Me.ImaWCommActive.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImaWCommActive.Image = CType(resources.GetObject("ImaWCommActive.Image"), System.Drawing.Image)
        Me.ImaWCommActive.Location = New System.Drawing.Point(2, 96)
        Me.ImaWCommActive.Name = "ImaWCommActive"
        Me.ImaWCommActive.Size = New System.Drawing.Size(31, 31)
        Me.ImaWCommActive.TabIndex = 20
        Me.ImaWCommActive.TabStop = False
        Me.ImaWCommActive.Visible = False
        '
        'LblBD
        '
        Me.LblBD.BackColor = System.Drawing.Color.Transparent
        Me.LblBD.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblBD.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblBD.ForeColor = System.Drawing.Color.White
        Me.LblBD.Location = New System.Drawing.Point(123, 25)
        Me.LblBD.Name = "LblBD"
        Me.LblBD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblBD.Size = New System.Drawing.Size(580, 17)
        Me.LblBD.TabIndex = 20
        Me.LblBD.Text = "Base inconnue ..."
        Me.LblBD.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(400, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(104, 17)
        Me.Label1.TabIndex = 19
        Me.Label1.Text = "Mode opératoire"
        '
        'Line1
        '
        Me.Line1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line1.Location = New System.Drawing.Point(13, 73)
        Me.Line1.Name = "Line1"
        Me.Line1.Size = New System.Drawing.Size(324, 1)
        Me.Line1.TabIndex = 23
        '
        'Line2
        '
        Me.Line2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line2.Location = New System.Drawing.Point(13, 53)
        Me.Line2.Name = "Line2"
        Me.Line2.Size = New System.Drawing.Size(1, 20)
        Me.Line2.TabIndex = 24
        '
        'Line3
        '
        Me.Line3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line3.Location = New System.Drawing.Point(13, 52)
        Me.Line3.Name = "Line3"
        Me.Line3.Size = New System.Drawing.Size(324, 1)
        Me.Line3.TabIndex = 25
        '
        'Line4
        '
        Me.Line4.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Line4.Location = New System.Drawing.Point(336, 53)
        Me.Line4.Name = "Line4"
        Me.Line4.Size = New System.Drawing.Size(1, 20)
        Me.Line4.TabIndex = 26
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Location = New System.Drawing.Point(249, 109)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(88, 17)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "M. de passe"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Location = New System.Drawing.Point(251, 85)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(90, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Identifiant"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(10, 25)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(101, 17)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Chemin base  ->"
        '
        'PictureBox2
        '
        Me.PictureBox2.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(269, 220)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(101, 44)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 76
        Me.PictureBox2.TabStop = False
        Me.Stt.SetToolTip(Me.PictureBox2, resources.GetString("PictureBox2.ToolTip"))
        '
        'RtfBuffer
        '
        Me.RtfBuffer.Location = New System.Drawing.Point(48, 68)
        Me.RtfBuffer.Name = "RtfBuffer"
        Me.RtfBuffer.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RtfBuffer.Size = New System.Drawing.Size(17, 17)
        Me.RtfBuffer.TabIndex = 78
        Me.RtfBuffer.Text = ""
        Me.RtfBuffer.Visible = False
        '
        'RtfToolTip
        '
        Me.RtfToolTip.BackColor = System.Drawing.SystemColors.Menu
        Me.RtfToolTip.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.RtfToolTip.Location = New System.Drawing.Point(36, 68)
        Me.RtfToolTip.Name = "RtfToolTip"
        Me.RtfToolTip.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RtfToolTip.Size = New System.Drawing.Size(33, 13)
        Me.RtfToolTip.TabIndex = 79
        Me.RtfToolTip.Text = ""
        Me.RtfToolTip.Visible = False
        '
        'TimBlink
        '
        Me.TimBlink.Interval = 120
        '
        'Stt
        '
        Me.Stt.AutoPopDelay = 18000
        Me.Stt.BackColor = System.Drawing.Color.White
        Me.Stt.BackgroundGradient = C1.Win.C1SuperTooltip.BackgroundGradient.None
        Me.Stt.BorderColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Stt.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.Stt.Images.Add(New C1.Win.C1SuperTooltip.ImageEntry("VSDBse22.png", CType(resources.GetObject("Stt.Images"), System.Drawing.Image)))
        Me.Stt.IsBalloon = True
        Me.Stt.RoundedCorners = True
        '
        'Image3
        '
        Me.Image3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image3.Image = CType(resources.GetObject("Image3.Image"), System.Drawing.Image)
        Me.Image3.Location = New System.Drawing.Point(141, 30)
        Me.Image3.Name = "Image3"
        Me.Image3.Size = New System.Drawing.Size(110, 76)
        Me.Image3.TabIndex = 90
        Me.Image3.TabStop = False
        '
        'Image2
        '
        Me.Image2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image2.Image = CType(resources.GetObject("Image2.Image"), System.Drawing.Image)
        Me.Image2.Location = New System.Drawing.Point(294, 30)
        Me.Image2.Name = "Image2"
        Me.Image2.Size = New System.Drawing.Size(76, 63)
        Me.Image2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.Image2.TabIndex = 91
        Me.Image2.TabStop = False
        '
        'LogoNPIF
        '
        Me.LogoNPIF.Cursor = System.Windows.Forms.Cursors.Default
        Me.LogoNPIF.Image = CType(resources.GetObject("LogoNPIF.Image"), System.Drawing.Image)
        Me.LogoNPIF.Location = New System.Drawing.Point(624, 170)
        Me.LogoNPIF.Name = "LogoNPIF"
        Me.LogoNPIF.Size = New System.Drawing.Size(100, 30)
        Me.LogoNPIF.TabIndex = 92
        Me.LogoNPIF.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(14, 27)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(74, 80)
        Me.PictureBox1.TabIndex = 93
        Me.PictureBox1.TabStop = False
        '
        'PicApplic
        '
        Me.PicApplic.Image = CType(resources.GetObject("PicApplic.Image"), System.Drawing.Image)
        Me.PicApplic.InitialImage = Nothing
        Me.PicApplic.Location = New System.Drawing.Point(43, 108)
        Me.PicApplic.Name = "PicApplic"
        Me.PicApplic.Size = New System.Drawing.Size(298, 112)
        Me.PicApplic.TabIndex = 94
        Me.PicApplic.TabStop = False
        '
        'WebShow
        '
        Me.WebShow.Location = New System.Drawing.Point(385, 36)
        Me.WebShow.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebShow.Name = "WebShow"
        Me.WebShow.Size = New System.Drawing.Size(348, 232)
        Me.WebShow.TabIndex = 95
        '
        'TimShow
        '
        '
        'TimNews
        '
        '
        'LineW1
        '
        Me.LineW1.BackColor = System.Drawing.Color.White
        Me.LineW1.Location = New System.Drawing.Point(8, 412)
        Me.LineW1.Name = "LineW1"
        Me.LineW1.Size = New System.Drawing.Size(726, 1)
        Me.LineW1.TabIndex = 96
        Me.LineW1.Text = "Label6"
        '
        'LineW2
        '
        Me.LineW2.BackColor = System.Drawing.Color.White
        Me.LineW2.Location = New System.Drawing.Point(8, 412)
        Me.LineW2.Name = "LineW2"
        Me.LineW2.Size = New System.Drawing.Size(1, 218)
        Me.LineW2.TabIndex = 97
        Me.LineW2.Text = "Label6"
        '
        'LineW3
        '
        Me.LineW3.BackColor = System.Drawing.Color.White
        Me.LineW3.Location = New System.Drawing.Point(734, 412)
        Me.LineW3.Name = "LineW3"
        Me.LineW3.Size = New System.Drawing.Size(1, 218)
        Me.LineW3.TabIndex = 98
        Me.LineW3.Text = "Label6"
        '
        'LineW4
        '
        Me.LineW4.BackColor = System.Drawing.Color.White
        Me.LineW4.Location = New System.Drawing.Point(8, 630)
        Me.LineW4.Name = "LineW4"
        Me.LineW4.Size = New System.Drawing.Size(727, 1)
        Me.LineW4.TabIndex = 99
        Me.LineW4.Text = "Label6"
        '
        'LblVersionDate
        '
        Me.LblVersionDate.BackColor = System.Drawing.Color.Transparent
        Me.LblVersionDate.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVersionDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersionDate.ForeColor = System.Drawing.Color.White
        Me.LblVersionDate.Location = New System.Drawing.Point(32, 242)
        Me.LblVersionDate.Name = "LblVersionDate"
        Me.LblVersionDate.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVersionDate.Size = New System.Drawing.Size(116, 16)
        Me.LblVersionDate.TabIndex = 100
        '
        'FraVersionMsg
        '
        Me.FraVersionMsg.BackColor = System.Drawing.Color.Red
        Me.FraVersionMsg.Controls.Add(Me.LblVersionMsg)
        Me.FraVersionMsg.Location = New System.Drawing.Point(106, 242)
        Me.FraVersionMsg.Name = "FraVersionMsg"
        Me.FraVersionMsg.Size = New System.Drawing.Size(145, 18)
        Me.FraVersionMsg.TabIndex = 101
        Me.FraVersionMsg.Visible = False
        '
        'LblVersionMsg
        '
        Me.LblVersionMsg.BackColor = System.Drawing.Color.Red
        Me.LblVersionMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblVersionMsg.ForeColor = System.Drawing.Color.White
        Me.LblVersionMsg.Location = New System.Drawing.Point(4, 1)
        Me.LblVersionMsg.Name = "LblVersionMsg"
        Me.LblVersionMsg.Size = New System.Drawing.Size(140, 18)
        Me.LblVersionMsg.TabIndex = 29
        Me.LblVersionMsg.Text = "Non à jour : cliquez ici"
        Me.LblVersionMsg.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FrmPass
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Green
        Me.ClientSize = New System.Drawing.Size(743, 640)
        Me.ControlBox = False
        Me.Controls.Add(Me.FraVersionMsg)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.LblVersionDate)
        Me.Controls.Add(Me.LineW4)
        Me.Controls.Add(Me.LineW3)
        Me.Controls.Add(Me.LineW2)
        Me.Controls.Add(Me.LineW1)
        Me.Controls.Add(Me.WebShow)
        Me.Controls.Add(Me.PicApplic)
        Me.Controls.Add(Me.PhoLogo)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LogoNPIF)
        Me.Controls.Add(Me.Image2)
        Me.Controls.Add(Me.Image3)
        Me.Controls.Add(Me.Image1)
        Me.Controls.Add(Me.LineP4)
        Me.Controls.Add(Me.LineP2)
        Me.Controls.Add(Me.LineP3)
        Me.Controls.Add(Me.LineP1)
        Me.Controls.Add(Me.ImaBase)
        Me.Controls.Add(Me.MainMenu)
        Me.Controls.Add(Me.LblVersion)
        Me.Controls.Add(Me.WebNews)
        Me.Controls.Add(Me.PicPass)
        Me.Controls.Add(Me.RtfBuffer)
        Me.Controls.Add(Me.RtfToolTip)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmPass"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PhoLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImaBase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.PicPass.ResumeLayout(False)
        Me.PicPass.PerformLayout()
        CType(Me.CmdHidden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdReveal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraContrib.ResumeLayout(False)
        Me.FraContrib.PerformLayout()
        CType(Me.ImaCobsComm, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraEnter.ResumeLayout(False)
        CType(Me.ImaWCommInactive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImaWCommActive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Image2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LogoNPIF, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicApplic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.FraVersionMsg.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
