Partial Class FrmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents MnuSerenomadDBParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadPhotoRecup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadImportDocu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadLinkID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadDataConfig As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadImportRecup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSearchTaxAvg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSearchTaxFast As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRefreshRefBuffer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSavePostgre As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCompactDB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRefreshProtect As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDDb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDDbPublish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDDbRecup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuColorSites As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuRefPostgreFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSendCobsClipB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDownloadTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadPlus As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadQuickStart As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuDDbCreate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CmdMinimize As System.Windows.Forms.PictureBox
    Friend WithEvents CmdNormal As System.Windows.Forms.PictureBox
    Friend WithEvents CmdMaximize As System.Windows.Forms.PictureBox
    Friend WithEvents CmdClose As System.Windows.Forms.PictureBox
    Friend WithEvents ProPCent As Quavono.PcentBar
    Friend WithEvents MnuSetBaseID As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadImportAllObse As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuParamAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCCCLinearize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCCCTabularize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuPCId As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCommunesToVertex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuENPToVertex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuOrphans As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuCCCAddHashtag As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenomadImportContrib As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuSerenAtlas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAtlasParams As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAtlasURL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAtlasKey As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MnuAtlasUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WebViewDocs As EO.WebBrowser.WebView

End Class
