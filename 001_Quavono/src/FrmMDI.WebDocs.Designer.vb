Partial Class FrmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuAtlasDataDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RtfLog As System.Windows.Forms.RichTextBox
    Friend WithEvents MnuVertexToGjson As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuVertexToGpkg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuGjsonToVertex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuGpkgToVertex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FraWebDocs As System.Windows.Forms.Panel
    Friend WithEvents CmdWebDocs As System.Windows.Forms.PictureBox
    Friend WithEvents WebDocs As EO.WinForm.WebControl
    Friend WithEvents WebView1 As EO.WebBrowser.WebView
    Friend WithEvents MnuSIGToMap As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CboWebDocs As System.Windows.Forms.ComboBox
    Friend WithEvents MnuStatutsNHP As ToolStripMenuItem
    Private WithEvents client As MdiClient
End Class
