Partial Class FrmOBSE
    Inherits System.Windows.Forms.Form

#Region "Designer"
    Public WithEvents LblStade As System.Windows.Forms.Label
    Public WithEvents LblVisib As System.Windows.Forms.Label
    Public WithEvents LblDerang As System.Windows.Forms.Label
    Public WithEvents LblEtat As System.Windows.Forms.Label
    Public WithEvents LblEau As System.Windows.Forms.Label
    Public WithEvents LblTptAir As System.Windows.Forms.Label
    Public WithEvents LblSol As System.Windows.Forms.Label
    Public WithEvents LblNebul As System.Windows.Forms.Label
    Public WithEvents LblActiv As System.Windows.Forms.Label
    Public WithEvents LblComp As System.Windows.Forms.Label
    Public WithEvents LblCaract As System.Windows.Forms.Label
    Public WithEvents LblVent As System.Windows.Forms.Label
    Public WithEvents LblPrecip As System.Windows.Forms.Label
    Public WithEvents TxtReplDatH As System.Windows.Forms.TextBox
    Public WithEvents TxtLModDatH As System.Windows.Forms.TextBox
    Public WithEvents TxtID As System.Windows.Forms.TextBox
    Public WithEvents LblRepl As System.Windows.Forms.Label
    Public WithEvents LblLMod As System.Windows.Forms.Label
    Public WithEvents LblCrea As System.Windows.Forms.Label
    Public WithEvents LblID As System.Windows.Forms.Label
    Public WithEvents TxtReplOrig As System.Windows.Forms.TextBox
    Public WithEvents TxtLModUser As System.Windows.Forms.TextBox
    Public WithEvents TxtCreaUser As System.Windows.Forms.TextBox
    Public WithEvents TxtCreaDatH As System.Windows.Forms.TextBox
    Public WithEvents CbcDDivbiot As System.Windows.Forms.TextBox
    Public WithEvents TxiBague As System.Windows.Forms.TextBox
    Public WithEvents CbcPrecis As System.Windows.Forms.ComboBox
    Public WithEvents TxiNombre As System.Windows.Forms.TextBox
    Public WithEvents LblPrecis As System.Windows.Forms.Label
    Public WithEvents LblBague As System.Windows.Forms.Label
    Public WithEvents LblNombre As System.Windows.Forms.Label
    Public WithEvents LblTaxoRef As System.Windows.Forms.Label
    Public WithEvents LblAltSIG As System.Windows.Forms.Label
    Public WithEvents TxtCommune As System.Windows.Forms.TextBox
    Public WithEvents TxtZP As System.Windows.Forms.TextBox
    Public WithEvents CmdZP As System.Windows.Forms.Button
    Public WithEvents CboSList As System.Windows.Forms.ComboBox
    Public WithEvents CboHabi As System.Windows.Forms.ComboBox
    Public WithEvents CboSite As System.Windows.Forms.ComboBox
    Public WithEvents TxiSIGObjID As System.Windows.Forms.TextBox
    Public WithEvents TxtCodHabi As System.Windows.Forms.TextBox
    Public WithEvents TxiPlace As System.Windows.Forms.TextBox
    Public WithEvents TxiWaypoint As System.Windows.Forms.TextBox
    Public WithEvents TxiCar As System.Windows.Forms.TextBox
    Public WithEvents TxiLat As System.Windows.Forms.TextBox
    Public WithEvents TxiLon As System.Windows.Forms.TextBox
    Public WithEvents TxiAlt As System.Windows.Forms.TextBox
    Public WithEvents LblPLace As System.Windows.Forms.Label
    Public WithEvents LblSite As System.Windows.Forms.Label
    Public WithEvents LblCoor As System.Windows.Forms.Label
    Public WithEvents LblHabi As System.Windows.Forms.Label
    Friend WithEvents CbcDGest As System.Windows.Forms.TextBox
    Public WithEvents TxiDate As System.Windows.Forms.TextBox
    Public WithEvents TxiNom As System.Windows.Forms.TextBox
    Public WithEvents CbcConfid As System.Windows.Forms.ComboBox
    Public WithEvents CbcValidat As System.Windows.Forms.ComboBox
    Public WithEvents TxiDur As System.Windows.Forms.TextBox
    Public WithEvents TxiTime As System.Windows.Forms.TextBox
    Public WithEvents TxtDetm As System.Windows.Forms.TextBox
    Public WithEvents LblConfid As System.Windows.Forms.Label
    Public WithEvents LblValidat As System.Windows.Forms.Label
    Public WithEvents LblObsPers As System.Windows.Forms.Label
    Public WithEvents LblRelv As System.Windows.Forms.Label
    Public WithEvents TxtTaxo As System.Windows.Forms.TextBox
    Public WithEvents LblLatin As System.Windows.Forms.Label
    Public WithEvents LblVernacul As System.Windows.Forms.Label
    Public WithEvents LblPcole As System.Windows.Forms.Label
    Public WithEvents CbcPcole As System.Windows.Forms.ComboBox
    Public WithEvents TxtVernacul As System.Windows.Forms.TextBox
#End Region

End Class
