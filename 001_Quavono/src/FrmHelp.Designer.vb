<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHelp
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
        Me.RtfBuffer = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'RtfBuffer
        '
        Me.RtfBuffer.BackColor = System.Drawing.Color.White
        Me.RtfBuffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtfBuffer.HideSelection = False
        Me.RtfBuffer.Location = New System.Drawing.Point(0, 0)
        Me.RtfBuffer.Name = "RtfBuffer"
        Me.RtfBuffer.ReadOnly = True
        Me.RtfBuffer.Size = New System.Drawing.Size(700, 560)
        Me.RtfBuffer.TabIndex = 0
        Me.RtfBuffer.Text = ""
        '
        'FrmHelp
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(700, 560)
        Me.Controls.Add(Me.RtfBuffer)
        Me.Name = "FrmHelp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AIDE"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents RtfBuffer As System.Windows.Forms.RichTextBox
End Class
