' Holds the application-wide state that forms and routines share: web service proxies, SQLite,
' OleDb and PostgreSQL connection objects, one field per form type, folder paths, screen and scale
' values, option flags, colors, geographic factors and grid column indexes. Every member is Public
' in a Module, so any code can read or overwrite it without going through an owner. Fields with an
' initializer are set when the module is first used. All others stay Nothing, 0 or False until
' some other code assigns them, so callers must check them first. LicenseChecks reads the C:
' volume serial into hdSerNb and fills the license fields and its ByRef outputs with fixed values.
Imports System.Data.SQLite
Imports System.Diagnostics
Imports Npgsql
Imports System.Text
Imports System.IO
Imports Microsoft.Win32
Imports Quavono.GeneralServices.Service1
Imports Quavono.ZentadexServices.Service1
Imports System.Security.Cryptography
Imports MySql.Data.MySqlClient
Imports System.Web
Imports System.Windows.Forms

Module ModStart

    ''' <summary>
    ''' Both proxies are built when the module is first touched, before any code can reach GSvc or
    ''' WSvc, and each field keeps that one instance for the whole run.
    ''' </summary>
    Public GSvc As New GeneralServices.Service1
    Public WSvc As New ZentadexServices.Service1

    Public gpass As String
    Public gTAXREFVersion As String
    Public gIdSource As String
    Public gIdDataSet As String
    ''' <summary>
    ''' These flags share one declaration and all start False until code assigns them.
    ''' </summary>
    Public gOBSEAutoIncrement As Boolean, gRELVAutoIncrement As Boolean, gSITEAutoIncrement As Boolean, gSRCEAutoIncrement As Boolean, gCHOIAutoIncrement As Boolean
    Public updateHasBeenLaunched As Boolean
    Public OKDotNet As Boolean

    Public gLogicalScreenWidth As Integer, gLogicalScreenHeight As Integer, gWorkingAreaWidth As Integer, gWorkingAreaHeight As Integer, gPhysicalScreenWidth As Integer, gPhysicalScreenHeight As Integer
    Public gMemUsage As String

    Public gEscapeKeyPressed As Boolean
    Public gDebugmode As Boolean

    Public gNAppMsg As Integer = 0

    ''' <summary>
    ''' Only gEmergency starts as empty text; gMsgMotion and gInternalCommand start as Nothing. A VB
    ''' comparison with = "" treats both the same, but calling a String method on a Nothing field
    ''' throws.
    ''' </summary>
    Public gMsgMotion As String, gEmergency As String = "", gInternalCommand As String

    Public gCurrentMulticrList As String

    ''' <summary>
    ''' DialogResult defaults to None (value 0) until a dialog result is stored here.
    ''' </summary>
    Public msgResponse As DialogResult

    Public giMotion As String    'variables recoivant la valeur de la case cochée dans le module frmPara
    ''' <summary>
    ''' With one trailing As String, guTrigval and guTrigvalLibel become String arrays with no
    ''' bounds, so they are Nothing until ReDim'd, while gshownBoxes and gParamSwitch are plain
    ''' Strings.
    ''' </summary>
    Public guTrigval(), guTrigvalLibel(), gshownBoxes, gParamSwitch As String    'variables recoivant les valeurs de déclenchement des menu depuis la liste Param
    Public gnTabIndex As Integer
    Public gTTMPRad, gTTMPSel As String    'var d'adresse pour le tri optionnel dans la visu unitaire

    Public gEventQuidTag As String
    Public deduplicateChain As String

    ''' <summary>
    ''' gscaleFactor starts at 1 so a multiplication by it leaves sizes unchanged, while gscaleFBook
    ''' and the other Single fields below start at 0.
    ''' </summary>
    Public SelLengthSearch As Integer, SelStartSearch As String, LastTopic As String, gscaleFactor As Single = 1, gscaleFBook As Single
    Public gFontDpiF As Single, gScreenZoom As Single, gScreenDiag As Single
    Public gAppFont9 As Font
    ''' <summary>
    ''' Each folder path is read once, when the module initializes. Environment.GetFolderPath
    ''' returns empty text when a folder is unavailable, and a later change to the user's folders is
    ''' not seen.
    ''' </summary>
    Public gGetDesktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
    Public gGetMyDocuments As String = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
    Public gGetCommonDocuments As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
    Public gGetMyPictures As String = Environment.GetFolderPath(Environment.SpecialFolder.MyPictures)
    Public gGetAppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    Public gGetCommonAppData As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)

    Public DisplayedControl As String, iBlink As Integer, iMessage As Integer, fBlink As Form, cBlink As Control, msgBlink As String
    ''' <summary>
    ''' An upper bound of 199 gives Esp33 and ID33 200 slots each, indexed 0 to 199.
    ''' </summary>
    Public Esp33(199) As String, ID33(199) As Integer, nEsp33 As Integer, gNTaxaObse As Integer, gClipboard As String, gOptionDesc As String, gBookMsg As String
    Public gLastDateAdded, gPscaCritCount, gPscaClause As String, gObseSynDesc As String, gCreaMode As String
    Public gExportDelim As String, gExportEncod As String, gExportNull As String, gExportAdded As String, gProxyUser As String, gProxyPass As String, gProxyHost As String, gProxyPort As String
    ''' <summary>
    ''' All three stopwatches share the As Stopwatch type but none is created here. Each stays
    ''' Nothing until assigned, so calling Start on it first throws.
    ''' </summary>
    Public gSessionWatch, gGoomClickWatch, gObseCreateWatch As Stopwatch, gSessionInfo As StringBuilder, gGoomClick As String, gObseCreate As String
    Public gPerformStart, gTestStart As Double, gPerformSw, gTestSw As StringWriter

    Public fCART As FrmCART
    Public fCHOI As FrmCHOI
    Public fCOBS As FrmCOBS
    Public fCONF As FrmCONF
    Public fCrea As FrmCrea
    Public fDOCU As FrmDOCU
    Public fEXPO As FrmExpo
    Public fGOOM As FrmGOOM
    Public fHABI As FrmHABI
    Public fHELP As FrmHelp
    Public fINPU As FrmInput
    Public fMDI As FrmMDI
    Public fOBSE As FrmOBSE
    Public fPARA As FrmPARA
    Public fPASS As FrmPass
    Public fRegi As FrmRegi
    Public fRELV As FrmRELV
    Public fSITE As FrmSITE
    Public fSRCE As FrmSRCE
    Public fTAXO As FrmTAXO
    Public fTAX2 As FrmTAX2
    Public fTTMP As FrmTTMP
    Public fUSER As FrmUSER
    Public fStart As FrmStart
    Public fCanv As FrmCanv

    Public demoLimit As Integer = 10
    Public ipcent As Integer
    Public nphasepcent As Integer
    Public giObseTList0 As Integer
    Public gMiscellaneousInfo As String
    Public toBeClosed As Boolean, viewerOption As Boolean
    Public firstTimeToday As Boolean
    Public firstTimeThisMonth As Boolean
    Public firstTimeThisWeek As Boolean

    Public gCurrentVersion As String
    Public gCurrentVersionDate As String
    Public gCurrentVersionSuffix As String

    Public gTTMPNProtect As Integer
    ''' <summary>
    ''' The fields in this declaration are typed Object, so they can hold arrays, collections or
    ''' text, and each starts as Nothing.
    ''' </summary>
    Public gTTMPSelectColSeq, gTTMPOrderColSeq, gTTMPRecordedSelectColSeq, gTTMPRecordedOrderColSeq, gTTMPRecordedQueryFile, gTTMPWhereList As Object
    Public gDEESeq As String, gDEEGeoProj As String, gDEEGestDonnees As String, gDEEPrefDetermin As String, gDEEPSDetermin As String, gDEEdsPubPr As String
    Public wTTMPSeqbefore As String
    ''' <summary>
    ''' These six Hashtables exist from module start and begin empty. Being non-generic, they take
    ''' keys and values as Object, so a value read back needs a cast.
    ''' </summary>
    Public htDerivInfo As New Hashtable
    Public htDEEInfo As New Hashtable
    Public htDEECodeName As New Hashtable
    Public htDEEUsedName As New Hashtable
    Public htLIST As New Hashtable
    Public htCartoColor As New Hashtable

    ''' <summary>
    ''' The SQLite connections and adapters are only declared, so they are Nothing until assigned,
    ''' unlike the OleDb and Npgsql objects further down, which are created here.
    ''' </summary>
    Public odblt As SQLiteConnection
    Public odbltTaxo As SQLiteConnection
    Public odbltCommune As SQLiteConnection

    Public odblta As SQLiteDataAdapter
    Public odbltaTaxo As SQLiteDataAdapter

    Public dbMain As String, dbTaxo As String, dbMarq As String
    Public BDDFolder As String, gImpFolder As String, gReqFolder As String, gMapsFolder As String, gCobsFolder As String
    Public databasePath As String
    Public gTaxoe As String
    Public myUserConn As String

    Public tTTMP As DataTable
    Public tAllDefCanv As DataTable, tAllSite As DataTable, tAllHabi As DataTable, tAllSrce0 As DataTable, tAllSrce As DataTable, tAllChoi As DataTable, tAllList As DataTable
    Public tAllDesc As DataTable, tAllTrig As DataTable, tPoly As DataTable, tTaxoLoc As DataTable, tAllWaypoint As DataTable
    Public dAllChoi As DataView, dAllSite As DataView, dAllHabi As DataView, dAllPara As DataView

    Public fromClauseChoi As String
    '
    Public gExampleDB As String, gDerivCodes As String, gcolAllDesc() As String, ginfoAllDesc() As String
    '
    Public gTables() As String, gPrefixes() As String
    '
    Public pubGuid As String, gPgSchema As String, gPgOpenString As String, gPgDatabase As String, gPGDbConnect As String
    Public gGuidSeed As Guid
    Public lAllTaxoId As List(Of Integer), lAllTaxoId2 As List(Of Integer), lAllTaxoAsc As List(Of String), lAllTaxoAsc2 As List(Of String), lAllTaxoLatin As List(Of String), lAllTaxoVernacul As List(Of String)

    ''' <summary>
    ''' A 15-digit literal, fixed at compile time.
    ''' </summary>
    Public Const PI As Double = 3.14159265358979
    Public Const latkmFactor As Double = 110.54
    Public Const lonkmFactor As Double = 111.32
    ''' <summary>
    ''' Equals 10,000,000 / 90 metres per degree, so 0.001 degree times DegToMeter gives about 111.1
    ''' m.
    ''' </summary>
    Public Const DegToMeter As Double = 111111.11111111111

    Public appPath As String, appName As String, appDrive As String
    Public dataFolder As String
    Public appUserFolder As String, dataUserFolder As String
    Public tempFolder As String
    Public calcDBPath As String, calcDBPathBU As String, licenseFile As String
    Public itemdb As String
    Public Const itemdo As String = "3GY5", itemre As String = "V9P4"
    Public Const itemmi As String = "H66U"
    Public Const itemkey As String = "transitorbital"

    Public exMsg As String
    Public hdSerNb As String, licenseNumber As String, licenseName As String, accInfo As String
    Public Const pubMaxLength As Integer = 50
    Public codeP1 As String, codeP2 As String
    Public winIdentity As String, winIdCommon As String, winIdDev As String
    ''' <summary>
    ''' Passing False means this encoding returns no preamble, so writers that use it put no byte
    ''' order mark at the start of the file.
    ''' </summary>
    Public utf8WithoutBom As New System.Text.UTF8Encoding(False)
    Public supportFunctionality As Boolean = False
    ''' <summary>
    ''' demoMode starts True, so the program runs in demo mode until code sets it to False;
    ''' myUserSrceID stays 0 until assigned.
    ''' </summary>
    Public demoMode As Boolean = True, configHasBeenModified As Boolean = False, noLicense As Boolean = False, needForLocalRefUpdate As Boolean = False, LocalRefUpdateStopped As Boolean = False, TAXREFUpdateStopped As Boolean = False, myUserSrceID As Integer, myUserSrceName As String, myRestrictClause As String, obseRestrictVisibClause As String = ""
    Public gOKWebDocs As Boolean = True
    Public myUserID As String = "admin"
    Public myUserPass As String = ""
    ''' <summary>
    ''' contribParam and contribParamNom have 100 slots each (0 to 99); contribSrceOrig is also a
    ''' String, since the trailing As String covers it.
    ''' </summary>
    Public obsecontrib As String, contribBaseID As String, contribMaster As String, contribSrceOrig, contribSrce As String, contribParam(99) As String, contribParamNom(99) As String, contribMode As Boolean, contribIdConfid As String, contribIdRelv As String, contribIdSiteMode As String, contribIdSrceCateg As String, contribInscription As String, contribListIdMethloc As String, contribListIdPcole As String, contribListIdSiteCateg As String, contribMasterEmail As String, contribSaisieLatLon As String, contribUserID As String, contribUserPass As String, contribPfx As String
    Public gExtractLimit As Integer
    Public hostPfx As String, baseDatH As String, baseID As String, baseMasterID As String, baseType As String, baseMasterType As String, WebCommIsActive As Boolean, CobsCommIsActive As Boolean, replicOptRELV As String, replicOptSITE As String, replicOptSRCE As String, replicOptOBSE As String
    Public cobsActivation As String, cobsCoorDefault As String, cobsBlurringSend As String, cobsBlurringReceiv As String = "", cobsCommStoppedMsg As String, cobsCommStopped As Boolean = False
    Public cobsKeyFile As String, cobsRestrictSendClause As String, cobsRestrictReceivClause As String = "", toCobsOnlyNewerUpdates As String = ""
    ''' <summary>
    ''' Bound 599 gives each ID array 600 entries, indices 0 to 599.
    ''' </summary>
    Public OrbitalBaseNumber As Integer, OrbitalBaseSubID(599) As String, OrbitalBaseMasterID(599) As String
    Public gRecupTabRad As String, gWebProxy As Boolean = False, gDownloadSpeed As String = ""

    Public PgServiceIsActive As Boolean, OKPgService As Boolean = True
    Public gBookLinkID, gSerenomadLinkID, gSerenomadImportPath, gGlobalNamesIndexCandidate As String

    Public gCompactLimit As Integer, gCompactingMode As String

    Public gRefUpdated As Boolean

    Public goomCoupling As String

    Public gSiteTreeInAction As Boolean
    Public gSiteGoomInAction As Boolean

    Public gcurrentListID As Integer, gcurrentTabRad As String, gcurrentBoxName As String, gcurrentTrigval As String, gcurrentList As String, gcurrentListValue As String

    Public RepeatAllObseFields As String

    Public gTaxoLimit As Integer, gObseLimit As Integer, gOtherLimit As Integer

    Public gNObseCateg As String, gNTaxoCateg As String, gNSiteCateg As String

    Public gOKTLoc As String, gOKHLText As String, gOKForDups As String, gOKTaxoExtend As String, gTaxoExtendID0 As Integer = 0, gOKSttObsMenu As String, gOKObseNN As String, gOKAlreadyObs As String, gOKTaxoNN As String, gDiffHeight As String = "0", gOKDEE10 As String, gOKUUID As String, gOKExtWKT As String, gOKAlphaTeam As String, gOKEffc As String, gOKEffcDefault As String, gLocalTaxoPath As String, gExportFolder As String, gDocuFolder As String, gNNTaxo As String, gSiteCategSelect As String, gOKObseOpen As String, gOKBigMem As Boolean, gOKAutoExport As Boolean

    Public gImportAddNewSuccessKont As Integer = -1

    ''' <summary>
    ''' Arrays declared here run from 0 to their bound: 20 grid slots, 10,000 gMrk entries and 10
    ''' KML URLs; gxV and gyV have no bounds and are Nothing until ReDim'd.
    ''' </summary>
    Public chainToWeb As String, gVertexChain As String, gVertexTyp As String, gVertexOrigin As String, gVertexSource As String, gLineColor As Integer, gLineThickness As Integer, gmapPath As String, gLatLonFormat As String, gLatLonInput As String, gBaseDominantGrid As String, gCurSiteID As Integer, gCurLat As String, gCurLon As String, gCurGrid As String, gCurCar As String, gCurAddress As String, gCurOrigin As String, gCurINSEE As String, gGridCount As Integer, gGrid(19) As String, gGridDatum(19) As String, gGridLibel(19) As String, gGridEPSG(19) As String, gGridXmin(19) As Double, gGridXmax(19) As Double, gGridYmin(19) As Double, gGridYmax(19) As Double, gCurChoiRaster As String, gCurChoiGoom As String, gCurChoiPerti As String, gCurChoiImps As String, gCurZoomf As String, gCurGoomZAuto As String, gCurGoomMapTyp As String, gCurAddPolystring As String, gMrk(9999) As Integer, gKmlSelectedUrl(9) As String, gEpsilon As Double, gxV() As Double, gyV() As Double, gGoomTitle As String, gGoomTitleDefault As String, gOKStoreVertex As Boolean

    Public needForGeoLLRefresh As Boolean

    Public gWebGoomIgnHtm As String

    Public gnCOMPorts As Integer, gCOMPorts() As String, gGPSListening As String, gGPSCOMPort As String, gGPSLat As String, gGPSLon As String, gGPSDum As String, gGPSCar As String, gMapLat As String, gMapLon As String, gMapDum As String, gMapCar As String
    Public gOKGoomOpen As String, gOKLatLonCar As String, gOKGoomSep As String, gOKCartSep As String, gOKGoomAddress As String, gAutoRelvSite As String, gOKGoomDirect As String, gOKSiteCoorObse As String, gOKAtlas As String, gSigFolder As String, gSquare As String, gLimitCommune As String, gOKGoomObse As String, gOKGoomSite As String, gOKGoomCobs As String, gOKOneTaxon As String, gdNearest As Double

    Public gTTMPPagin As String

    Public gOBSEOKUnidp As String

    Public gDefaultSrce As String
    Public gGDALSIGLib As String, gGDALExe As String, gGDAL_DATA As String, gGDAL_DRIVER_PATH As String, gErrorGDAL As String

    Public gContribCount As Integer
    ''' <summary>
    ''' These arrays have no As clause, so each is an Object array of 100 slots, indexed 0 to 99.
    ''' </summary>
    Public gContribOrga(99), gContribMaster(99), gContribType(99)

    Public gDocuTaxoID As Integer, gDocuHabiID As Integer, gDocuSiteID As Integer, gDocuRelvID As Integer, gDocuSrceID As Integer, gDocuObseID As Integer

    ''' <summary>
    ''' All three disabled colors use ARGB 255,212,208,200, the same value as lightGrey, so changing
    ''' one leaves the others as they were.
    ''' </summary>
    Public disabledColor As Color = Color.FromArgb(255, 212, 208, 200)     '255
    Public disabledOrange As Color = Color.FromArgb(255, 212, 208, 200)     '255
    Public disabledYellow As Color = Color.FromArgb(255, 212, 208, 200)     '255

    Public lDForeGreen As Color = Color.FromArgb(255, 0, 96, 96)
    ''' <summary>
    ''' Despite its name, lightBeige is ARGB 255,255,255,255, the same as cartoWhite.
    ''' </summary>
    Public lightBeige As Color = Color.FromArgb(255, 255, 255, 255)
    Public lightBlue As Color = Color.FromArgb(255, 198, 255, 255)
    Public lightGreen As Color = Color.FromArgb(255, 198, 255, 198)
    Public lightGrey As Color = Color.FromArgb(255, 212, 208, 200)
    Public natgreen As Color = Color.FromArgb(255, 0, 143, 111)
    Public niceBeige As Color = Color.FromArgb(255, 255, 255, 191)
    Public niceOrange As Color = Color.FromArgb(255, 255, 211, 166)
    Public niceYellow As Color = Color.FromArgb(255, 255, 255, 187)
    Public orionBrown As Color = Color.FromArgb(255, 155, 132, 82)

    Public cartoLBlue As Color = Color.FromArgb(255, 0, 255, 255)
    Public cartoBlue As Color = Color.FromArgb(255, 0, 204, 255)
    Public cartoGreen As Color = Color.FromArgb(255, 0, 204, 0)
    Public cartoLGreen As Color = Color.FromArgb(255, 0, 255, 0)
    Public cartoRed As Color = Color.FromArgb(255, 255, 0, 0)
    Public cartoYellow As Color = Color.FromArgb(255, 255, 255, 0)
    Public cartoOrange As Color = Color.FromArgb(255, 255, 204, 0)
    Public cartoWhite As Color = Color.FromArgb(255, 255, 255, 255)

    Public Const transectSectionCategID As Integer = 99080

    Public Const siteCategLieudit As Integer = 1507
    Public Const siteCategCommune As Integer = 1505
    Public Const siteCategPolygon As Integer = 1508

    Public quitIsAllowed As Boolean = False
    Public quitIsForced As Boolean = False
    Public muteChoiID As Boolean = True

    ''' <summary>
    ''' With As New after several names, VB creates a separate, unopened connection for each
    ''' variable, so odbj and odbk do not share one object; the same holds for the adapters and
    ''' Npgsql objects below.
    ''' </summary>
    Public odbj, odbk As New OleDb.OleDbConnection    ' connexion BDD tables temporaires
    Public odbjTaxo, odbjRef As New OleDb.OleDbConnection    ' connexion BDD Taxo
    Public odbja, odbjaTaxo, odbjaRef As New OleDb.OleDbDataAdapter

    Public odbpg, odbpgDec As New NpgsqlConnection    ' connexion BDD Postgres
    Public odbpga, odbpgaTaxo, odbpgaDec As New NpgsqlDataAdapter

    Public imyVPSPort As Integer
    Public VPS2Conn, VPS3Conn As String
    Public myVPSConn, myVPSIP, myVPSLogin, myVPSPassword, myVPSvarwww, VPS3dbs As String
    Public ServerOrigin, serverHttp, netGSAsmxUrl, netWSAsmxUrl, netWSXmlBegin As Object
    Public myZentadexConn, myMasterRefTaxoConn, orbitalDBConn, myCobsConn, myAtlasConn As Object

    Public WebServicesActive As Boolean
    ''' <summary>
    ''' Declared As Object, these hold a boxed Boolean True, and any later assignment may replace it
    ''' with a value of another type.
    ''' </summary>
    Public NETGSIsActive As Object = True
    Public NETWSIsActive As Object = True
    Public ConnectionIsActive As Boolean = False

    Public gInfoConnect As String = ""

    Public gSizeExceeded As String = ""

    ''' <summary>
    ''' wPositionIsFree has 30 slots, 0 to 29, and maxNForms equals its upper bound, so a loop from
    ''' 0 to maxNForms visits every slot.
    ''' </summary>
    Public gConnDEC As String, gConnSMTP As String, gCOPYParams As String, wPositionIsFree(29) As Boolean, maxNForms As Integer = 29
    Public nTilePix As Integer = 22

    Public listOfSpecialBoxes As String

    Public recycleBinValidatID As Integer

    Public gStopTiles As Boolean = False

    ''' <summary>
    ''' Fourteen fixed indexes, 0 through 13, one per named role, each distinct, so they can address
    ''' positions in one per-column array.
    ''' </summary>
    Public Const c0ForQuid As Integer = 0
    Public Const c1ForList As Integer = 1
    Public Const c2ForMandat As Integer = 2
    Public Const c3ForDefault As Integer = 3
    Public Const c4ForTempLeft As Integer = 4
    Public Const c5ForWidth As Integer = 5
    Public Const c6ForInvis As Integer = 6
    Public Const c7ForCriter As Integer = 7
    Public Const c8ForLeft As Integer = 8
    Public Const c9ForText As Integer = 9
    Public Const c10ForDisabl As Integer = 10
    Public Const c11ForShown As Integer = 11
    Public Const c12ForID As Integer = 12
    Public Const c13ForNLines As Integer = 13

    ''' <summary>
    ''' The leading ¤ characters, one in allCategories and three in recycleBin, are part of the
    ''' text, so any comparison with these values must include them.
    ''' </summary>
    Public allCategories As String = "¤ Toutes catégories"
    Public recycleBin As String = "¤¤¤ Corbeille"

    ''' <summary>
    ''' Splitting on "§" gives 7 field names, three USRW_ and four SRCE_.
    ''' </summary>
    Public gListOfNeverNulls As String = "USRW_NOM§USRW_PRENOM§USRW_INIT§SRCE_NOM§SRCE_PRENOM§SRCE_INIT§SRCE_REFERENCE"

    ''' <summary>
    ''' Chr(8) is the backspace control character and ends each set, so a search in any set finds
    ''' it. lCaseSet also lists accented lowercase letters, while uCaseSet has only A to Z.
    ''' </summary>
    Public lCaseSet As String = "abcdefghijklmnopqrstuvwxyzéèàçùâêîûôäëüïö" & Chr(8)
    Public uCaseSet As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ" & Chr(8)
    Public figureSet As String = "1234567890" & Chr(8)

    ''' <summary>
    ''' VB's Chr maps codes 128 to 255 through the current ANSI code page, so these characters can
    ''' differ on a system with another code page.
    ''' </summary>
    Public foi As String = Chr(170)                   ' superscript a
    Public cen As String = Chr(162)                   ' unités : cents
    Public rgi As String = Chr(174)                   ' sigle

    Public listSeparator As String, decimalSeparator As String, dateSeparator As String, timeSeparator As String

    Public OK_Cart As String = ""
    Public OK_Choi As String = ""
    Public OK_Obse As String = ""
    Public OK_Relv As String = ""
    Public OK_Site As String = ""
    Public OK_Srce As String = ""
    Public OK_Taxo As String = ""
    Public OK_Conf As String = ""

    Public gFieldMode As String = ""

    Public CCCImportTemplate As String, CCCToBeImported As String, gVernLDChain As String

    ''' <summary>
    ''' The service object is created at module start, like GSvc and WSvc.
    ''' </summary>
    Public gPgService As New PGWS.PgsqlServices

    ''' <summary>
    ''' VB names are case-insensitive, so inside this Sub the LicenseFile parameter hides the
    ''' module's licenseFile field. The Sub never assigns it, and the caller's variable comes back
    ''' unchanged.
    ''' </summary>
    Public Sub LicenseChecks(ByRef DefaultFNGPTS As String, ByRef LicenseFile As String, ByRef InError As Boolean)

        ' codeP1 is set to a fixed literal on every call, before the volume query.
        codeP1 = "asecretsi"

        ' Both buffers are created with capacity 260, matching the length passed beside each in
        ' the call, so the two values must change together.
        Dim VolNaam As System.Text.StringBuilder = New System.Text.StringBuilder(260)
        Dim SysNaam As System.Text.StringBuilder = New System.Text.StringBuilder(260)
        Dim VolumeSerNr As Integer
        Dim temp1 As String

        ' Win32 expects a volume root path with a trailing backslash. Without kernel32 (Mono on
        ' Linux) the call throws and the serial number stays 0.
        Try
        Call GetVolumeInformation("c:\",
                    VolNaam, 260,
                    VolumeSerNr, 0, 0, SysNaam, 260)
        Catch ex As Exception
        End Try

        ' hdSerNb receives the serial as text. When the volume call fails, it is the text of 0.
        hdSerNb = Format(VolumeSerNr, "")

        ' Both ByRef outputs get fixed values; InError is cleared here, and nothing later in the
        ' Sub sets it, so the caller always sees False.
        DefaultFNGPTS = "1006167820"
        InError = False

        temp1 = ""

        ' Fixed literals overwrite any license number, name or winIdDev set earlier, on every
        ' call.
        licenseNumber = "99999"
        licenseName = "2021+"
        winIdDev = "1739180724104244"
        ' AccountInfo is called last, after the fields above are set, and its result replaces
        ' accInfo.
        accInfo = AccountInfo()

    End Sub

End Module
