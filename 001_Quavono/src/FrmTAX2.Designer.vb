<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTAX2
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTAX2))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.OptLat2 = New System.Windows.Forms.RadioButton()
        Me.OptLat1 = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdStore = New System.Windows.Forms.Button()
        Me.CmdStop = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Txt1Begin = New System.Windows.Forms.TextBox()
        Me.Txt1End = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Txt2End = New System.Windows.Forms.TextBox()
        Me.Txt2Begin = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(26, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 46)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Il existe de multiple façons de trouver un taxon donné dans les référentiels taxo" & _
    "nomiques de Zentadex. Voir l'aide complète à ce sujet:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(20, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(360, 24)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Comment trouver un taxon dans les référentiels ?"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(34, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(340, 84)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(26, 177)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(360, 20)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "1. Précisez les éléments suivants:"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.OptLat2)
        Me.Panel1.Controls.Add(Me.OptLat1)
        Me.Panel1.Location = New System.Drawing.Point(66, 197)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(42, 52)
        Me.Panel1.TabIndex = 4
        '
        'OptLat2
        '
        Me.OptLat2.AutoSize = True
        Me.OptLat2.Location = New System.Drawing.Point(10, 30)
        Me.OptLat2.Name = "OptLat2"
        Me.OptLat2.Size = New System.Drawing.Size(14, 13)
        Me.OptLat2.TabIndex = 1
        Me.OptLat2.TabStop = True
        Me.OptLat2.UseVisualStyleBackColor = True
        '
        'OptLat1
        '
        Me.OptLat1.AutoSize = True
        Me.OptLat1.Location = New System.Drawing.Point(10, 6)
        Me.OptLat1.Name = "OptLat1"
        Me.OptLat1.Size = New System.Drawing.Size(14, 13)
        Me.OptLat1.TabIndex = 0
        Me.OptLat1.TabStop = True
        Me.OptLat1.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(110, 203)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(302, 20)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "SANS descripteur auteur/date (recommandé)"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(110, 227)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(238, 20)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "AVEC descripteur auteur/date"
        '
        'CmdOK
        '
        Me.CmdOK.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOK.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdOK.Location = New System.Drawing.Point(22, 428)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(374, 24)
        Me.CmdOK.TabIndex = 7
        Me.CmdOK.Text = "3. Lancer la recherche"
        Me.CmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdStore
        '
        Me.CmdStore.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStore.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStore.Location = New System.Drawing.Point(229, 473)
        Me.CmdStore.Name = "CmdStore"
        Me.CmdStore.Size = New System.Drawing.Size(98, 69)
        Me.CmdStore.TabIndex = 8
        Me.CmdStore.Text = "Enregistrer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "paramètres" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sans lancer"
        Me.CmdStore.UseVisualStyleBackColor = True
        '
        'CmdStop
        '
        Me.CmdStop.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStop.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CmdStop.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdStop.Location = New System.Drawing.Point(334, 473)
        Me.CmdStop.Name = "CmdStop"
        Me.CmdStop.Size = New System.Drawing.Size(62, 69)
        Me.CmdStop.TabIndex = 9
        Me.CmdStop.Text = "Annuler"
        Me.CmdStop.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(26, 268)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(254, 33)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Pour accélérer la recherche : nombre de caractères (chiffre de 0 à 9) tenus pour e" & _
    "xacts :"
        '
        'Txt1Begin
        '
        Me.Txt1Begin.Location = New System.Drawing.Point(259, 302)
        Me.Txt1Begin.Name = "Txt1Begin"
        Me.Txt1Begin.Size = New System.Drawing.Size(26, 20)
        Me.Txt1Begin.TabIndex = 11
        '
        'Txt1End
        '
        Me.Txt1End.Location = New System.Drawing.Point(333, 302)
        Me.Txt1End.Name = "Txt1End"
        Me.Txt1End.Size = New System.Drawing.Size(26, 20)
        Me.Txt1End.TabIndex = 13
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(26, 377)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(360, 39)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "2. Copier le contenu du tableau Mes_Taxons dans le presse-papier, en dehors du log" & _
    "iciel"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(26, 475)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(194, 65)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "4. Récupérer les résultats qui se trouvent dans le presse-papier en collant son co" & _
    "ntenu dans un tableau Excel ou autre"
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(90, 304)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(112, 16)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "dans le premier mot"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(215, 304)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(42, 18)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "début :"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(303, 304)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(28, 18)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "fin :"
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(303, 334)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(28, 18)
        Me.Label13.TabIndex = 23
        Me.Label13.Text = "fin :"
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(215, 334)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(42, 18)
        Me.Label14.TabIndex = 22
        Me.Label14.Text = "début :"
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(90, 334)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(112, 16)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "dans le deuxième mot"
        '
        'Txt2End
        '
        Me.Txt2End.Location = New System.Drawing.Point(333, 332)
        Me.Txt2End.Name = "Txt2End"
        Me.Txt2End.Size = New System.Drawing.Size(26, 20)
        Me.Txt2End.TabIndex = 20
        '
        'Txt2Begin
        '
        Me.Txt2Begin.Location = New System.Drawing.Point(259, 332)
        Me.Txt2Begin.Name = "Txt2Begin"
        Me.Txt2Begin.Size = New System.Drawing.Size(26, 20)
        Me.Txt2Begin.TabIndex = 19
        '
        'FrmTAX2
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(157, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(410, 554)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Txt2End)
        Me.Controls.Add(Me.Txt2Begin)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Txt1End)
        Me.Controls.Add(Me.Txt1Begin)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.CmdStop)
        Me.Controls.Add(Me.CmdStore)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FrmTAX2"
        Me.Text = "RECHERCHE DE TAXONS DANS LE REFERENTIEL"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OptLat2 As System.Windows.Forms.RadioButton
    Friend WithEvents OptLat1 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdStore As System.Windows.Forms.Button
    Friend WithEvents CmdStop As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Txt1Begin As System.Windows.Forms.TextBox
    Friend WithEvents Txt1End As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Txt2End As System.Windows.Forms.TextBox
    Friend WithEvents Txt2Begin As System.Windows.Forms.TextBox
End Class
