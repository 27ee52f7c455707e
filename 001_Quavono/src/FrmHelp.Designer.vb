<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmHelp
    Inherits System.Windows.Forms.Form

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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.RtfBuffer = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        Me.RtfBuffer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.RtfBuffer.Name = "RtfBuffer"
        Me.Controls.Add(Me.RtfBuffer)
        Me.ClientSize = New System.Drawing.Size(700, 500)
        Me.Name = "FrmHelp"
        Me.Text = "Aide"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents RtfBuffer As System.Windows.Forms.RichTextBox
End Class
