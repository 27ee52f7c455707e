<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmExpo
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
        Me.OptTyp4 = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        Me.OptTyp4.Name = "OptTyp4"
        Me.Controls.Add(Me.OptTyp4)
        Me.Name = "FrmExpo"
        Me.Text = "Exportation"
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents OptTyp4 As System.Windows.Forms.RadioButton
End Class
