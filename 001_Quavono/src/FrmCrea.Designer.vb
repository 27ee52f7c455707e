<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmCrea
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmCrea))
        Me.Stt = New C1.Win.C1SuperTooltip.C1SuperTooltip(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TxtMsg = New System.Windows.Forms.TextBox()
        Me.TxtWarning = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdSubmit = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TxtComment = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TxtEmail = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TxtPrenom = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TxtNom = New System.Windows.Forms.TextBox()
        Me.TxtTel = New System.Windows.Forms.TextBox()
        Me.LblVernacul = New System.Windows.Forms.Label()
        Me.LbNom = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.OptPgwOBVEVIO = New System.Windows.Forms.RadioButton()
        Me.OptPgwPRV = New System.Windows.Forms.RadioButton()
        Me.OptMdb = New System.Windows.Forms.RadioButton()
        Me.TxtOrgaNom = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.TxtOrgaAdresse = New System.Windows.Forms.TextBox()
        Me.TxtBaseId = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DimGray
        Me.Panel1.Controls.Add(Me.TxtMsg)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(604, 96)
        Me.Panel1.TabIndex = 441
        '
        'TxtMsg
        '
        Me.TxtMsg.AcceptsReturn = True
        Me.TxtMsg.BackColor = System.Drawing.Color.DimGray
        Me.TxtMsg.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMsg.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtMsg.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMsg.ForeColor = System.Drawing.Color.White
        Me.TxtMsg.Location = New System.Drawing.Point(6, 6)
        Me.TxtMsg.MaxLength = 0
        Me.TxtMsg.Multiline = True
        Me.TxtMsg.Name = "TxtMsg"
        Me.TxtMsg.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtMsg.Size = New System.Drawing.Size(594, 85)
        Me.TxtMsg.TabIndex = 413
        '
        'TxtWarning
        '
        Me.TxtWarning.AcceptsReturn = True
        Me.TxtWarning.BackColor = System.Drawing.Color.Red
        Me.TxtWarning.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtWarning.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtWarning.ForeColor = System.Drawing.Color.White
        Me.TxtWarning.Location = New System.Drawing.Point(166, 192)
        Me.TxtWarning.MaxLength = 0
        Me.TxtWarning.Multiline = True
        Me.TxtWarning.Name = "TxtWarning"
        Me.TxtWarning.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtWarning.Size = New System.Drawing.Size(446, 20)
        Me.TxtWarning.TabIndex = 440
        Me.TxtWarning.Visible = False
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Orange
        Me.Label17.Location = New System.Drawing.Point(466, 417)
        Me.Label17.Name = "Label17"
        Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label17.Size = New System.Drawing.Size(146, 17)
        Me.Label17.TabIndex = 437
        Me.Label17.Text = "(En gras : obligatoire)"
        '
        'CmdCancel
        '
        Me.CmdCancel.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancel.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancel.Location = New System.Drawing.Point(468, 454)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(144, 24)
        Me.CmdCancel.TabIndex = 432
        Me.CmdCancel.Text = "Annuler"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'CmdSubmit
        '
        Me.CmdSubmit.Enabled = False
        Me.CmdSubmit.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSubmit.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdSubmit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSubmit.Location = New System.Drawing.Point(17, 455)
        Me.CmdSubmit.Name = "CmdSubmit"
        Me.CmdSubmit.Size = New System.Drawing.Size(257, 24)
        Me.CmdSubmit.TabIndex = 431
        Me.CmdSubmit.Text = "Soumettre"
        Me.CmdSubmit.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(12, 368)
        Me.Label9.Name = "Label9"
        Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label9.Size = New System.Drawing.Size(106, 17)
        Me.Label9.TabIndex = 429
        Me.Label9.Text = "(Commentaire)"
        '
        'TxtComment
        '
        Me.TxtComment.AcceptsReturn = True
        Me.TxtComment.BackColor = System.Drawing.Color.LightGray
        Me.TxtComment.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtComment.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtComment.Enabled = False
        Me.TxtComment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtComment.Location = New System.Drawing.Point(166, 368)
        Me.TxtComment.MaxLength = 0
        Me.TxtComment.Multiline = True
        Me.TxtComment.Name = "TxtComment"
        Me.TxtComment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtComment.Size = New System.Drawing.Size(317, 35)
        Me.TxtComment.TabIndex = 430
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(430, 344)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(186, 26)
        Me.Label6.TabIndex = 428
        Me.Label6.Text = "(10 chiffres sans espace)"
        '
        'TxtEmail
        '
        Me.TxtEmail.AcceptsReturn = True
        Me.TxtEmail.BackColor = System.Drawing.Color.LightGray
        Me.TxtEmail.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtEmail.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtEmail.Enabled = False
        Me.TxtEmail.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtEmail.Location = New System.Drawing.Point(166, 318)
        Me.TxtEmail.MaxLength = 0
        Me.TxtEmail.Multiline = True
        Me.TxtEmail.Name = "TxtEmail"
        Me.TxtEmail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtEmail.Size = New System.Drawing.Size(443, 20)
        Me.TxtEmail.TabIndex = 427
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(12, 320)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(104, 17)
        Me.Label5.TabIndex = 426
        Me.Label5.Text = "E-mail"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(38, 142)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 45)
        Me.Label2.TabIndex = 425
        Me.Label2.Text = "(impérativement sélectionner avant de poursuivre)"
        '
        'TxtPrenom
        '
        Me.TxtPrenom.AcceptsReturn = True
        Me.TxtPrenom.BackColor = System.Drawing.Color.LightGray
        Me.TxtPrenom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtPrenom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtPrenom.Enabled = False
        Me.TxtPrenom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtPrenom.Location = New System.Drawing.Point(166, 294)
        Me.TxtPrenom.MaxLength = 0
        Me.TxtPrenom.Multiline = True
        Me.TxtPrenom.Name = "TxtPrenom"
        Me.TxtPrenom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtPrenom.Size = New System.Drawing.Size(202, 20)
        Me.TxtPrenom.TabIndex = 424
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(12, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(146, 17)
        Me.Label1.TabIndex = 423
        Me.Label1.Text = "Référent : prénom"
        '
        'TxtNom
        '
        Me.TxtNom.AcceptsReturn = True
        Me.TxtNom.BackColor = System.Drawing.Color.LightGray
        Me.TxtNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtNom.Enabled = False
        Me.TxtNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtNom.Location = New System.Drawing.Point(166, 270)
        Me.TxtNom.MaxLength = 0
        Me.TxtNom.Multiline = True
        Me.TxtNom.Name = "TxtNom"
        Me.TxtNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtNom.Size = New System.Drawing.Size(202, 20)
        Me.TxtNom.TabIndex = 422
        '
        'TxtTel
        '
        Me.TxtTel.AcceptsReturn = True
        Me.TxtTel.BackColor = System.Drawing.Color.LightGray
        Me.TxtTel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtTel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtTel.Enabled = False
        Me.TxtTel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtTel.Location = New System.Drawing.Point(166, 342)
        Me.TxtTel.MaxLength = 0
        Me.TxtTel.Multiline = True
        Me.TxtTel.Name = "TxtTel"
        Me.TxtTel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtTel.Size = New System.Drawing.Size(228, 20)
        Me.TxtTel.TabIndex = 420
        Me.TxtTel.Tag = "NOMBRE"
        '
        'LblVernacul
        '
        Me.LblVernacul.BackColor = System.Drawing.Color.Transparent
        Me.LblVernacul.Cursor = System.Windows.Forms.Cursors.Default
        Me.LblVernacul.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LblVernacul.Location = New System.Drawing.Point(12, 344)
        Me.LblVernacul.Name = "LblVernacul"
        Me.LblVernacul.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblVernacul.Size = New System.Drawing.Size(82, 21)
        Me.LblVernacul.TabIndex = 419
        Me.LblVernacul.Text = "(Téléphone)"
        '
        'LbNom
        '
        Me.LbNom.BackColor = System.Drawing.Color.Transparent
        Me.LbNom.Cursor = System.Windows.Forms.Cursors.Default
        Me.LbNom.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LbNom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LbNom.Location = New System.Drawing.Point(12, 272)
        Me.LbNom.Name = "LbNom"
        Me.LbNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LbNom.Size = New System.Drawing.Size(146, 17)
        Me.LbNom.TabIndex = 418
        Me.LbNom.Text = "Référent : nom"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 125)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(187, 17)
        Me.Label3.TabIndex = 442
        Me.Label3.Text = "Type de base de données"
        '
        'OptPgwOBVEVIO
        '
        Me.OptPgwOBVEVIO.AutoSize = True
        Me.OptPgwOBVEVIO.Location = New System.Drawing.Point(217, 124)
        Me.OptPgwOBVEVIO.Name = "OptPgwOBVEVIO"
        Me.OptPgwOBVEVIO.Size = New System.Drawing.Size(301, 17)
        Me.OptPgwOBVEVIO.TabIndex = 443
        Me.OptPgwOBVEVIO.TabStop = True
        Me.OptPgwOBVEVIO.Text = "Base Web (PostgreSQL) sur serveur Zentadex (recommandé)"
        Me.OptPgwOBVEVIO.UseVisualStyleBackColor = True
        '
        'OptPgwPRV
        '
        Me.OptPgwPRV.AutoSize = True
        Me.OptPgwPRV.Location = New System.Drawing.Point(217, 147)
        Me.OptPgwPRV.Name = "OptPgwPRV"
        Me.OptPgwPRV.Size = New System.Drawing.Size(232, 17)
        Me.OptPgwPRV.TabIndex = 444
        Me.OptPgwPRV.TabStop = True
        Me.OptPgwPRV.Text = "Zentadex Web (PostgreSQL) sur serveur privé"
        Me.OptPgwPRV.UseVisualStyleBackColor = True
        '
        'OptMdb
        '
        Me.OptMdb.AutoSize = True
        Me.OptMdb.Location = New System.Drawing.Point(217, 170)
        Me.OptMdb.Name = "OptMdb"
        Me.OptMdb.Size = New System.Drawing.Size(153, 17)
        Me.OptMdb.TabIndex = 445
        Me.OptMdb.TabStop = True
        Me.OptMdb.Text = "Zentadex locale (MS Access)"
        Me.OptMdb.UseVisualStyleBackColor = True
        '
        'TxtOrgaNom
        '
        Me.TxtOrgaNom.AcceptsReturn = True
        Me.TxtOrgaNom.BackColor = System.Drawing.Color.LightGray
        Me.TxtOrgaNom.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtOrgaNom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOrgaNom.Enabled = False
        Me.TxtOrgaNom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOrgaNom.Location = New System.Drawing.Point(166, 214)
        Me.TxtOrgaNom.MaxLength = 0
        Me.TxtOrgaNom.Multiline = True
        Me.TxtOrgaNom.Name = "TxtOrgaNom"
        Me.TxtOrgaNom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOrgaNom.Size = New System.Drawing.Size(443, 20)
        Me.TxtOrgaNom.TabIndex = 449
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(12, 216)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(104, 17)
        Me.Label4.TabIndex = 448
        Me.Label4.Text = "Organisme"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(12, 240)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(106, 17)
        Me.Label7.TabIndex = 446
        Me.Label7.Text = "Adresse organisme"
        '
        'TxtOrgaAdresse
        '
        Me.TxtOrgaAdresse.AcceptsReturn = True
        Me.TxtOrgaAdresse.BackColor = System.Drawing.Color.LightGray
        Me.TxtOrgaAdresse.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtOrgaAdresse.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtOrgaAdresse.Enabled = False
        Me.TxtOrgaAdresse.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtOrgaAdresse.Location = New System.Drawing.Point(166, 238)
        Me.TxtOrgaAdresse.MaxLength = 0
        Me.TxtOrgaAdresse.Multiline = True
        Me.TxtOrgaAdresse.Name = "TxtOrgaAdresse"
        Me.TxtOrgaAdresse.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtOrgaAdresse.Size = New System.Drawing.Size(443, 20)
        Me.TxtOrgaAdresse.TabIndex = 447
        '
        'TxtBaseId
        '
        Me.TxtBaseId.AcceptsReturn = True
        Me.TxtBaseId.BackColor = System.Drawing.Color.LightGray
        Me.TxtBaseId.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtBaseId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TxtBaseId.Enabled = False
        Me.TxtBaseId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TxtBaseId.Location = New System.Drawing.Point(166, 417)
        Me.TxtBaseId.MaxLength = 0
        Me.TxtBaseId.Multiline = True
        Me.TxtBaseId.Name = "TxtBaseId"
        Me.TxtBaseId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TxtBaseId.Size = New System.Drawing.Size(202, 20)
        Me.TxtBaseId.TabIndex = 451
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(12, 419)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(146, 17)
        Me.Label8.TabIndex = 450
        Me.Label8.Text = "Identifiant base"
        '
        'FrmCrea
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(627, 493)
        Me.ControlBox = False
        Me.Controls.Add(Me.TxtBaseId)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TxtOrgaNom)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TxtOrgaAdresse)
        Me.Controls.Add(Me.OptMdb)
        Me.Controls.Add(Me.OptPgwPRV)
        Me.Controls.Add(Me.OptPgwOBVEVIO)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.TxtWarning)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdSubmit)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TxtComment)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.TxtEmail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TxtPrenom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TxtNom)
        Me.Controls.Add(Me.TxtTel)
        Me.Controls.Add(Me.LblVernacul)
        Me.Controls.Add(Me.LbNom)
        Me.Name = "FrmCrea"
        Me.Text = "Formulaire - Initialiser une nouvelle base opérationnelle"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Stt As C1.Win.C1SuperTooltip.C1SuperTooltip
    Friend WithEvents Panel1 As Panel
    Public WithEvents TxtMsg As TextBox
    Public WithEvents TxtWarning As TextBox
    Public WithEvents Label17 As Label
    Friend WithEvents CmdCancel As Button
    Friend WithEvents CmdSubmit As Button
    Public WithEvents Label9 As Label
    Public WithEvents TxtComment As TextBox
    Friend WithEvents Label6 As Label
    Public WithEvents TxtEmail As TextBox
    Public WithEvents Label5 As Label
    Friend WithEvents Label2 As Label
    Public WithEvents TxtPrenom As TextBox
    Public WithEvents Label1 As Label
    Public WithEvents TxtNom As TextBox
    Public WithEvents TxtTel As TextBox
    Public WithEvents LblVernacul As Label
    Public WithEvents LbNom As Label
    Public WithEvents Label3 As Label
    Friend WithEvents OptPgwOBVEVIO As RadioButton
    Friend WithEvents OptPgwPRV As RadioButton
    Friend WithEvents OptMdb As RadioButton
    Public WithEvents TxtOrgaNom As TextBox
    Public WithEvents Label4 As Label
    Public WithEvents Label7 As Label
    Public WithEvents TxtOrgaAdresse As TextBox
    Public WithEvents TxtBaseId As TextBox
    Public WithEvents Label8 As Label
End Class
