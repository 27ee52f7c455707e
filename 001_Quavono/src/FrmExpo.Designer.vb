<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExpo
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
        Me.FraTyp = New System.Windows.Forms.GroupBox()
        Me.OptTyp1 = New System.Windows.Forms.RadioButton()
        Me.OptTyp2 = New System.Windows.Forms.RadioButton()
        Me.OptTyp3 = New System.Windows.Forms.RadioButton()
        Me.OptTyp4 = New System.Windows.Forms.RadioButton()
        Me.CmdOK = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.LblMsg = New System.Windows.Forms.Label()
        Me.FraTyp.SuspendLayout()
        Me.SuspendLayout()
        '
        'FraTyp
        '
        Me.FraTyp.Controls.Add(Me.OptTyp1)
        Me.FraTyp.Controls.Add(Me.OptTyp2)
        Me.FraTyp.Controls.Add(Me.OptTyp3)
        Me.FraTyp.Controls.Add(Me.OptTyp4)
        Me.FraTyp.Location = New System.Drawing.Point(12, 8)
        Me.FraTyp.Name = "FraTyp"
        Me.FraTyp.Size = New System.Drawing.Size(416, 126)
        Me.FraTyp.TabIndex = 0
        Me.FraTyp.TabStop = False
        Me.FraTyp.Text = "Type d'exportation"
        '
        'OptTyp1
        '
        Me.OptTyp1.AutoSize = True
        Me.OptTyp1.Checked = True
        Me.OptTyp1.Location = New System.Drawing.Point(12, 22)
        Me.OptTyp1.Name = "OptTyp1"
        Me.OptTyp1.Size = New System.Drawing.Size(360, 17)
        Me.OptTyp1.TabIndex = 0
        Me.OptTyp1.TabStop = True
        Me.OptTyp1.Text = "Fichier texte (séparateur et codage des préférences)"
        '
        'OptTyp2
        '
        Me.OptTyp2.AutoSize = True
        Me.OptTyp2.Location = New System.Drawing.Point(12, 46)
        Me.OptTyp2.Name = "OptTyp2"
        Me.OptTyp2.Size = New System.Drawing.Size(360, 17)
        Me.OptTyp2.TabIndex = 1
        Me.OptTyp2.Text = "Fichier texte UTF-8, séparateur tabulation"
        '
        'OptTyp3
        '
        Me.OptTyp3.AutoSize = True
        Me.OptTyp3.Location = New System.Drawing.Point(12, 70)
        Me.OptTyp3.Name = "OptTyp3"
        Me.OptTyp3.Size = New System.Drawing.Size(360, 17)
        Me.OptTyp3.TabIndex = 2
        Me.OptTyp3.Text = "Presse-papiers"
        '
        'OptTyp4
        '
        Me.OptTyp4.AutoSize = True
        Me.OptTyp4.Location = New System.Drawing.Point(12, 94)
        Me.OptTyp4.Name = "OptTyp4"
        Me.OptTyp4.Size = New System.Drawing.Size(360, 17)
        Me.OptTyp4.TabIndex = 3
        Me.OptTyp4.Text = "Fichier texte avec identifiants et coordonnées (pour SIG)"
        '
        'CmdOK
        '
        Me.CmdOK.Location = New System.Drawing.Point(252, 144)
        Me.CmdOK.Name = "CmdOK"
        Me.CmdOK.Size = New System.Drawing.Size(84, 26)
        Me.CmdOK.TabIndex = 1
        Me.CmdOK.Text = "Exporter"
        Me.CmdOK.UseVisualStyleBackColor = True
        '
        'CmdCancel
        '
        Me.CmdCancel.Location = New System.Drawing.Point(344, 144)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(84, 26)
        Me.CmdCancel.TabIndex = 2
        Me.CmdCancel.Text = "Fermer"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'LblMsg
        '
        Me.LblMsg.Location = New System.Drawing.Point(12, 178)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(416, 20)
        Me.LblMsg.TabIndex = 3
        '
        'FrmExpo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(440, 206)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdOK)
        Me.Controls.Add(Me.FraTyp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FrmExpo"
        Me.Text = "EXPORTATION"
        Me.FraTyp.ResumeLayout(False)
        Me.FraTyp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FraTyp As System.Windows.Forms.GroupBox
    Friend WithEvents OptTyp1 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTyp2 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTyp3 As System.Windows.Forms.RadioButton
    Friend WithEvents OptTyp4 As System.Windows.Forms.RadioButton
    Friend WithEvents CmdOK As System.Windows.Forms.Button
    Friend WithEvents CmdCancel As System.Windows.Forms.Button
    Friend WithEvents LblMsg As System.Windows.Forms.Label
End Class
