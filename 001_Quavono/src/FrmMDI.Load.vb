' Prepares the main MDI workspace when the window loads. It first adjusts menus and toolbar
' buttons to the user, to the database kind named by dbMain and to the active modes. It then reads
' SYS_PARA into the shared dAllPara view and applies repeatable schema and data repairs before it
' loads choice lists, triggers, descriptions, taxonomic buffers, sources, habitats and sites into
' shared tables and hashtables. Steps that need the network (background update, reference
' downloads, communicated data, the remote import file) run only when ConnectionIsActive, and many
' data steps are skipped when gFieldMode is set. The order matters: the taxon and observation
' buttons stay disabled until the local taxon buffer is loaded, and fPASS is read for the title
' before it is closed. Everything runs inside one Try, so an exception or the early exit for very
' old systems leaves OKLoadCompleted False and TimReady off, and a successful reference update
' ends the process instead of finishing the load.
Imports System.Math
Imports System.IO
Imports System.Data.OleDb
Imports System.Drawing.Text
Imports C1.Win.C1Excel
Imports System.ComponentModel
Imports Npgsql

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once as the Load handler and depends on globals that must already be set, such as
    ''' myUserID, dbMain, appUserFolder, dataUserFolder, databasePath and baseID. The steps run
    ''' strictly in sequence on the UI thread, and the message boxes shown along the way pause the
    ''' load until the user answers. Any exception not caught by one of the inner Try blocks jumps
    ''' to the final Catch, and every step after the failing one is skipped.
    ''' </summary>
    Private Sub FrmMDI_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Dim xx As Boolean = False

        Try
            ' The check is an exact equality with "admin". The same test gates many admin-only
            ' menus and folder steps further down.
            If myUserID <> "admin" Then
                MnuSerenAtlas.Visible = False
            End If
            ' Timer returns the seconds elapsed since midnight as a Double. The start mark is
            ' stored before the first PerformanceRecord label so that the later labelled
            ' checkpoints of this load can be measured against it.
            gPerformStart = Microsoft.VisualBasic.DateAndTime.Timer
            PerformanceRecord("chargement plan de travail")

            MouseWait()

            gGoomClick = ""
            gObseCreate = ""

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' Any dbMain value starting with "PG" counts as PostgreSQL here. Such bases hide the
            ' intermediate menu and skip the document-folder setup. Other bases get a document
            ' folder two levels above appUserFolder when the stored value is blank. That default
            ' is persisted with StoreParameter, so the next start finds a non-blank value and does
            ' not rebuild it.
            If dbMain Like "PG*" Then
                MnuIntermediate.Visible = False
            Else
                If Trim(gDocuFolder) = "" Then
                    gDocuFolder = appUserFolder & "..\..\Zentadex2Docu"
                    StoreParameter("admin", "ALLDocuFolder", gDocuFolder, "")
                End If
                ' Directory.CreateDirectory creates any missing parent folders as well. The
                ' thumbnails subfolder built just below therefore cannot fail because the document
                ' folder is absent.
                If Not Directory.Exists(gDocuFolder) Then
                    Directory.CreateDirectory(gDocuFolder)
                End If
                ' BackSlashed is applied before appending the subfolder name, so the result is
                ' joined directly with "Vignettes" with no separator added here.
                Dim vignettesFolder As String = BackSlashed(gDocuFolder) & "Vignettes"
                If Not Directory.Exists(vignettesFolder) Then
                    Directory.CreateDirectory(vignettesFolder)
                End If
            End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' The menu group that depends on the sibling folder two levels above appUserFolder is
            ' hidden entirely when that folder does not exist. The same folder test is repeated
            ' near the end before the remote import check.
            If Not Directory.Exists(appUserFolder & "..\..\Serenomad") Then
                MnuSerenomadLinkID.Visible = False
                MnuSerenomadDataConfig.Visible = False
                MnuSerenomadConfig.Visible = False
                MnuSerenomadPlus.Visible = False
                MnuSerenomadDBParams.Visible = False
                MnuSerenomadImport.Visible = False
                MnuSerenomadRecup.Visible = False
                MnuSerenomadImportRecup.Visible = False
                MnuSerenomadPhotoRecup.Visible = False
                MnuSerenomadImportDocu.Visible = False
                MnuSerenomadImportAllObse.Visible = False
                MnuSerenomadImportContrib.Visible = False
            End If
            ' Two import items need both the admin user and a non-empty baseID. VB's Or evaluates
            ' both sides, which is harmless here because neither side has side effects.
            If myUserID <> "admin" Or baseID = "" Then
                MnuSerenomadImportAllObse.Visible = False
                MnuSerenomadImportContrib.Visible = False
            End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' The compact command only applies to the Jet file database. It is hidden first and
            ' shown back only for "JETMDB" opened by admin, so every other combination leaves it
            ' hidden.
            MnuCompactDB.Visible = False
            If dbMain = "JETMDB" And myUserID = "admin" Then
                MnuCompactDB.Visible = True
            End If

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' Only admin gets the import folder tree under dataUserFolder: a root folder with a
            ' raw-import and a purged-import subfolder. Each level is checked separately, so a
            ' partly existing tree is completed without error.
            If myUserID = "admin" Then
                Dim myDir As String = dataUserFolder & "SerenomadAll"
                If Not Directory.Exists(myDir) Then
                    Directory.CreateDirectory(myDir)
                End If
                myDir = dataUserFolder & "SerenomadAll\DataImport"
                If Not Directory.Exists(myDir) Then
                    Directory.CreateDirectory(myDir)
                End If
                myDir = dataUserFolder & "SerenomadAll\DataImportPurged"
                If Not Directory.Exists(myDir) Then
                    Directory.CreateDirectory(myDir)
                End If
            End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code

            '----EASY HELP------------------------------------------------------
            TimLoadHelp.Enabled = True

            ' OKChoix gates the reference download prompts and the buffer recalculation further
            ' down. Nothing later in this method sets it back to False.
            OKChoix = True

            Dim tempstr As String
            Dim i As Integer
            Dim j As Integer
            Dim tempstring As String
            Dim v() As String
            Dim tempstr0 As String
            Dim tempstr1 As String
            Dim tempstr2 As String
            Dim tempstr3 As String
            Dim tempstr4 As String
            Dim tempstr5 As String
            Dim tempint33 As Integer
            Dim tempint34 As Integer
            Dim auxstr As String
            Dim dLat As Double
            Dim dLon As Double
            Dim yourreply As DialogResult
            Dim DbTempPath As String = ""
            Dim dbRefPath As String = ""
            Dim dbObsePath As String = ""
            Dim reqCreated As Boolean = False
            Dim tAllPara As New DataTable
            Dim tempListe As New DataTable

            ' Reads the current user's USER_COMMENT and keeps only the text that TagParsing finds
            ' between the "<§>SQLVISIB:" opening tag and the "<§>" closing tag. The result is used
            ' verbatim as a WHERE condition when observations are counted by category. An empty
            ' result means no restriction, which selects the plain count branch.
            tempstring = "SELECT USER_COMMENT FROM OBVEVIO_USER"
            obseRestrictVisibClause = TagParsing(
                ActionScalar(dbMain, tempstring, "USER_ID = " & _
                SON(myUserID, False), True), _
                "<§>SQLVISIB:", "<§>", 1, j, False, 0)
            ' The database toolbar button and the PostgreSQL-to-Jet menu are admin-only. For other
            ' users the button stays disabled and the menu keeps its designer visibility.
            TooDBse.Enabled = False
            If myUserID = "admin" Then
                TooDBse.Enabled = True
                MnuPostgreToMDB.Visible = True
            End If

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' The observation count only chooses the fallback value for the OBSEOKEffc parameter
            ' read later. For example, 999 rows keep "True", while 1000 or more give "False". A
            ' stored admin value still takes precedence over this default.
            nRecObse = Val(ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "", True))
            gOKEffcDefault = "True"
            If nRecObse > 999 Then
                gOKEffcDefault = "False"
            End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' Loads every SYS_PARA row into tAllPara. The DataView built on it is sorted by user
            ' then parameter id, so a row can be located by that two-part key with Find or
            ' FindRows.
            tempstr = ActionMakeDataTable(dbMain, tAllPara, ColSeqAll("PARA"), "SYS_PARA", "", "", 0, False, True)
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            dAllPara = New DataView(tAllPara, "", "P_USER_ID,P_PARAM_ID", DataViewRowState.CurrentRows)
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code

            Dim xuser As String
            Dim xparam As String

            '----PG: recorrection éventuelle des chemins PsgPathn contenant des \\ surnuméraires
#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' Only PGSQL-prefixed bases run this repair. It looks for parameter values that
            ' contain a drive path (":\") and also a doubled backslash. The view is iterated while
            ' the database is updated, and the in-memory rows only change when the table is
            ' reloaded below.
            If dbMain Like "PGSQL*" Then
                Dim gotSomething As Boolean = False
                For i = 0 To dAllPara.Count - 1
                    xuser = SnN(dAllPara.Item(i)("P_USER_ID"))
                    xparam = SnN(dAllPara.Item(i)("P_PARAM_ID"))
                    tempstr2 = SnN(dAllPara.Item(i)("P_NOM"))
                    If InStr(tempstr2, ":\") > 0 Then
                        If InStr(tempstr2, "\\") > 0 Then
                            ' Each Replace pass turns every pair of backslashes into one, so long
                            ' runs shrink by half per pass. For example, "C:\\\\data" becomes
                            ' "C:\\data" after the first pass and "C:\data" after the second,
                            ' where the InStr test ends the loop. The bound of 100 passes caps the
                            ' work for pathological values.
                            For j = 0 To 99
                                tempstr2 = Replace(tempstr2, "\\", "\")
                                If InStr(tempstr2, "\\") = 0 Then
                                    Exit For
                                End If
                            Next
                            gotSomething = True
                            ' Single quotes are doubled in the new value and in both key parts so
                            ' that they stay valid SQL string literals. The row is addressed by
                            ' the same user and parameter key that sorts dAllPara.
                            tempstr = ActionNonQuery(dbMain, "UPDATE SYS_PARA SET P_NOM = '" & Replace(tempstr2, "'", "''") & "'", "P_USER_ID = '" & Replace(xuser, "'", "''") & "' AND P_PARAM_ID = '" & Replace(xparam, "'", "''") & "'", True)
                        End If
                    End If
                Next
                ' The table and view are rebuilt only when at least one row was rewritten, so
                ' later parameter reads see the repaired paths without a reload on every start.
                If gotSomething Then
                    tempstr = ActionMakeDataTable(dbMain, tAllPara, ColSeqAll("PARA"), "SYS_PARA", "", "", 0, False, True)
                    dAllPara = New DataView(tAllPara, "", "P_USER_ID,P_PARAM_ID", DataViewRowState.CurrentRows)
                End If
            End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' Repaints the form before the long sequence of database work so that the status
            ' message shown next is visible while the cursor waits.
            Me.Refresh()
            MDIMsg("(mise en place du plan de travail ... attendre ...)", "")
            AddContextMenu()

            ' Stays False throughout loading. It becomes True only on the last successful steps of
            ' the Try block.
            OKLoadCompleted = False

            SaveI(gInfoConnect)

            '----GPS launch--------------------------------------------------------------------------------------------------------------------------------
            FraGPS.Parent = Me
            '----stopwatch launch--------------------------------------------------------------------------------------------------------------------------------
            gSessionWatch = New Stopwatch
            ' The session stopwatch is global and starts here, so it measures time from window
            ' load rather than from process start.
            gSessionWatch.Start()
            '----reset params------------------------------------------------------------------------------------------------------------------------------------
            bMàJReady = False
            '----web docu management-------------------------------------------------------------------------------------------------------------
            CboWebDocs.Text = "Autres sources de documentation (GBIF etc.)"
            CboWebDocs.Items.Add("Documentation GBIF")
            CboWebDocs.Items.Add("Freshwater biology - Edmonson")
            Stt.Font = gAppFont9
            ' The replication message log, the import log and its copy all live directly in
            ' dataUserFolder under fixed file names.
            logFileReplicPath = dataUserFolder + "MessagesRéplication.txt"
            logFileImportPath = dataUserFolder + "LogImport.rtf"
            logtowritepath = dataUserFolder + "CopieLogImportation.rtf"

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
            ' All four action option buttons are cleared so that no action starts out selected.
            OptAction0.Checked = False
            OptAction1.Checked = False
            OptAction2.Checked = False
            OptAction3.Checked = False
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code

            ' These flags are kept as the strings "True"/"False" rather than Booleans, like the
            ' other option globals read from SYS_PARA below.
            gOKGoomObse = "False"
            gOKGoomSite = "False"
            gOKGoomCobs = "False"

            ' -999 is a sentinel set before WorkOutScreenDiag runs. If the diagonal is still
            ' negative at the end of the load, the touch-mode check reports that the diagonal
            ' could not be calculated.
            gScreenDiag = -999
            WorkOutScreenDiag()

            ' Scales the whole form and its controls by the global factor scaleF before any
            ' control positions are computed from the form width below.
            AutoScaleForm(Me, scaleF, 0, 0)

            firstTimeThisWeek = False
            ' Detects the first start in a calendar week. The stored two-digit week number is
            ' compared with the current one, which is computed with the current culture's week
            ' rule and first weekday. The default "00" never matches a real week (01 to 53), so a
            ' first run counts as new. For example, a stored "07" and a current week 8 ("08") give
            ' True. The new value is stored right away, so a second start in the same week gives
            ' False.
            tempstr1 = FetchParameter2(myUserID, "SYSWeekOfYear", "00")
            Dim dateNow As DateTime = DateTime.Now
            Dim dfi As System.Globalization.DateTimeFormatInfo = System.Globalization.DateTimeFormatInfo.CurrentInfo
            Dim cal As System.Globalization.Calendar = dfi.Calendar
            i = cal.GetWeekOfYear(dateNow, dfi.CalendarWeekRule, dfi.FirstDayOfWeek)
            thisWeekOfYear = Format(i, "00")
            If tempstr1 <> thisWeekOfYear Then
                firstTimeThisWeek = True
            End If
            StoreParameter(myUserID, "SYSWeekOfYear", thisWeekOfYear)
            firstTimeThisMonth = False
            ' Same pattern for the month: "01" to "12" from Month(Now), compared with the stored
            ' value. The default "00" again forces True on the first run.
            tempstr1 = FetchParameter2(myUserID, "SYSMonthOfYear", "00")
            If tempstr1 <> Format(Month(Now), "00") Then
                firstTimeThisMonth = True
            End If
            StoreParameter(myUserID, "SYSMonthOfYear", Format(Month(Now), "00"))
            tempstr = FetchParameter2(myUserID, "REFUpdated", "False")
            gRefUpdated = ConvertStringToBoolean(tempstr)
            gNTaxaObse = Val(FetchParameter2("admin", "OBSEDistinctTaxa", "0"))

            ' Remote instructions are only fetched when a connection is active, so an offline
            ' start never waits on the network here.
            If ConnectionIsActive Then
                RemoteControlInstructions()
            End If

            ' Contribution mode hides the editing toolbar buttons and the user and dashboard
            ' menus. For web PostgreSQL bases ("PGSQLW" prefix) it also hides the field button.
            If contribMode Then
                TooDBse.Visible = False
                TooHabi.Visible = False
                TooSrce.Visible = False
                TooSite.Visible = False
                TooRelv.Visible = False
                TooCobs.Visible = False
                TooChoi.Visible = False
                TooConf.Visible = False
                TooDocu.Visible = False
                If dbMain Like "PGSQLW*" Then
                    TooField.Visible = False
                End If
                MnuImportData.Enabled = False
                MnuSearchTax.Enabled = False
                MnuUser.Visible = False
                MnuDashboard.Visible = False
            End If
            '------------------------------

            If gFieldMode <> "" Then
                TooTools.Visible = False
                TooDBse.Visible = False
                TooTaxo.Visible = False
                TooHabi.Visible = False
                TooSrce.Visible = False
                TooSite.Visible = False
                TooRelv.Visible = False
                TooObse.Visible = False
                TooCobs.Visible = False
                TooChoi.Visible = False
                TooConf.Visible = False
                TooDocu.Visible = False
                TooQuid.Visible = False
            End If

            ' These entry points stay disabled while the reference data loads. They are enabled
            ' again only after the local taxon buffer has been imported into tTaxoLoc, which keeps
            ' the user from opening taxon or observation modules on partly loaded lists.
            TooTaxo.Enabled = False
            TooObse.Enabled = False
            MnuSearchTax.Enabled = False

            '======================

            Stt.SetToolTip(TooTools, Stt.GetToolTip(LblOutils))
            Stt.SetToolTip(TooDBse, Stt.GetToolTip(LblDBse))
            Stt.SetToolTip(TooTaxo, Stt.GetToolTip(LblTaxo))
            Stt.SetToolTip(TooHabi, Stt.GetToolTip(LblHabi))
            Stt.SetToolTip(TooSrce, Stt.GetToolTip(LblSrce))
            Stt.SetToolTip(TooSite, Stt.GetToolTip(LblSite))
            Stt.SetToolTip(TooRelv, Stt.GetToolTip(LblRelv))
            Stt.SetToolTip(TooObse, Stt.GetToolTip(LblObse))
            Stt.SetToolTip(TooCobs, Stt.GetToolTip(LblCobs))
            Stt.SetToolTip(TooMaps, Stt.GetToolTip(LblMaps))
            Stt.SetToolTip(TooChoi, Stt.GetToolTip(LblChoi))
            Stt.SetToolTip(TooConf, Stt.GetToolTip(LblConf))
            Stt.SetToolTip(TooDocu, Stt.GetToolTip(LblDocu))
            Stt.SetToolTip(TooField, Stt.GetToolTip(LblBook))
            Stt.SetToolTip(TooQuid, Stt.GetToolTip(LblQuid))

            goomCoupling = "INACTIVE"

            '------------------------------------------------------------------------------------------------------------
            '----CANEVAS : loading & creating definitions----------------------------------
            '------------------------------------------------------------------------------------------------------------

            tAllDefCanv = New DataTable
            ' tAllDefCanv receives one row per line of the optional layout definition file, split
            ' on tabs into four string columns. A line with fewer than four fields leaves the
            ' remaining columns at their default, while a line with more fields makes ItemArray
            ' throw and the load stops in the outer Catch. A missing file leaves the table empty.
            tAllDefCanv.Columns.Add("FORM", GetType(String))
            tAllDefCanv.Columns.Add("STRIP", GetType(String))
            tAllDefCanv.Columns.Add("DESC", GetType(String))
            tAllDefCanv.Columns.Add("CTLLIST", GetType(String))

            Dim dRead As StreamReader
            Dim tempFile As String
            tempFile = appUserFolder + "CoreZentadexCanevasDefinitions.txt"

            If My.Computer.FileSystem.FileExists(tempFile) Then
                dRead = New StreamReader(tempFile, System.Text.Encoding.UTF8)
                tempstring = "start"
                Dim addrow As DataRow
                Do While dRead.Peek > -1
                    tempstring = dRead.ReadLine
                    addrow = tAllDefCanv.NewRow
                    addrow.ItemArray = tempstring.Split(vbTab)
                    tAllDefCanv.Rows.Add(addrow)
                Loop
                dRead.Close()
            End If

            ' The form is maximized before the caption buttons are positioned, so Me.Width below
            ' is the maximized width. First() throws if the form has no MdiClient child, which is
            ' the case when IsMdiContainer is False.
            CenterToScreen()
            client = Me.Controls.OfType(Of MdiClient)().First()
            WindowState = FormWindowState.Maximized
            CmdMaximize.Visible = False
            CmdNormal.Visible = True

            ' The custom caption buttons are placed from the right edge. For example, a width of
            ' 1936 gives i = 1920, minimize at 1859, maximize and normal both at 1878 (only one of
            ' them is visible at a time) and close at 1899.
            i = Me.Width - 16

            CmdMinimize.Left = i - 61
            CmdMaximize.Left = i - 42
            CmdNormal.Left = i - 42
            CmdClose.Left = i - 21

            CmdMinimize.Top = 0
            CmdMaximize.Top = 0
            CmdNormal.Top = 0
            CmdClose.Top = 0

            ' The start form is pushed back and minimized rather than closed. Its CboOperate text
            ' is still read for the window title below, and it is closed only after the reference
            ' data has been loaded.
            fPASS.SendToBack()
            fPASS.WindowState = FormWindowState.Minimized
            ' FraHide covers a 617-pixel strip of the toolbar during loading. It is hidden again
            ' once sources, habitats and sites are loaded.
            With FraHide
                .Left = 0
                .Top = 3
                .Width = 617
                .Height = TooMDI.Height - 6
                .Visible = True
            End With

            Dim strGoodDate As String
            ' gCurrentVersionDate must be exactly eight digits in year-month-day order, and it is
            ' rewritten as day/month/year with slashes. Any other text makes ParseExact throw a
            ' FormatException, and the rest of the load stops in the outer Catch.
            strGoodDate = DateTime.ParseExact(gCurrentVersionDate, "yyyyMMdd", Nothing).ToString("dd/MM/yyyy")
            tempstr1 = " du " & strGoodDate
            ' When the executable check answers "BIGMEM", the title gets a " [Big memory]" marker.
            ' Any other returned text is appended to the title unchanged.
            tempstr2 = BigMemExeCheck(appUserFolder & "Quavono.exe")
            If tempstr2 = "BIGMEM" Then
                tempstr2 = " [Big memory]"
            End If
            Me.Text = "Version " & TrimmedVersion(gCurrentVersion) & gCurrentVersionSuffix & tempstr1 & tempstr2 & " Base : " & databasePath & " (" & myUserID & ") " & fPASS.CboOperate.Text & " - échelle " & gscaleFactor

            ' The loop bound is inclusive, so wPositionIsFree needs at least maxNForms + 1
            ' elements. Every window slot starts out free.
            For i = 0 To maxNForms
                wPositionIsFree(i) = True
            Next

            ' The message label starts 2.5 toolbar widths past TooQuid's left edge, and the
            ' progress bar sits 205 pixels from the right. For example, TooQuid at 500 with width
            ' 40 puts LblMsg at 600. With a form width of 1936, ProPCent.Left becomes 1731, and
            ' with a 150-pixel bar LblMsg is 1731 + 150 - 600 - 5 = 1276 pixels wide.
            LblMsg.Left = CInt(TooQuid.Bounds.Left + TooQuid.Width * 2.5)
            ProPCent.Left = Me.Width - 205
            LblMsg.Width = ProPCent.Left + ProPCent.Width - LblMsg.Left - 5

            Me.Refresh()

            Me.Cursor = Cursors.WaitCursor

            PerformanceRecord("début databasechecks")
            ' DatabaseChecks runs in every mode, field mode included, before any of the
            ' corrections below touch the tables.
            DatabaseChecks()
            PerformanceRecord("fin databasechecks")

            '-----------------------------------------------------------------------
            If gFieldMode = "" Then
                PerformanceRecord("début datacorrections")
                'DATA CHECKS(à supprimer ultérieurement)----------------------------------------------------------------------------------------------------------------
                '
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SITE", "SITE_ASCEND_C = '' OR SITE_ASCEND_C IS NULL", True)
                Dim recalcAscend As String = FetchParameter("admin", "ALLRecalcAscend", "")
                If tempstr <> "0" Then
                    Dim tSites As New DataTable
                    tempstr = ActionMakeDataTable(dbMain, tSites, "SITE_ID,SITE_NOM", "OBVEVIO_SITE", "SITE_ASCEND_C = '' OR SITE_ASCEND_C IS NULL", "", 0, False, True)
                    tempstr2 = ""
                    For i = 0 To tSites.Rows.Count - 1
                        tempstr2 &= SnN(tSites.Rows(i)("SITE_NOM")) & vbCrLf
                    Next
                    MsgBox(tempstr2, MsgBoxStyle.Information, "SITES A RECALCULER")
                    MDIMsg("Recalcul de l'arbre des sites ...", "")
                    RefreshSiteOptim(True)
                    If recalcAscend <> "" Then
                        MsgBox("Recalcul de l'arbre des sites anormalement répété - contacter éventuellement le support")
                        SendAppMsg("Erreur non système arbre des sites ", "signalement simple")
                    End If
                    StoreParameter("admin", "ALLRecalcAscend", "INIT", "")
                End If

                ' For the Jet base, ADOX opens the catalog through an ADODB connection with the
                ' Jet 4.0 provider. It allows zero-length strings on four source text columns.
                ' This runs on every start, and setting the property again is harmless. It lets
                ' empty strings be stored, and the source filter further down tests SRCE_REFERENCE
                ' = ''.
                If dbMain = "JETMDB" Then
                    Dim cat As ADOX.Catalog = New ADOX.Catalog
                    Dim catconn As New ADODB.Connection
                    catconn.Open("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & databasePath & ";Jet OLEDB:Engine Type=5;")
                    cat.ActiveConnection = catconn
                    For i = 0 To cat.Tables("OBVEVIO_SRCE").Columns.Count - 1
                        tempstr = cat.Tables("OBVEVIO_SRCE").Columns(i).Name
                        If IsAmong(tempstr, "SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_REFERENCE") Then
                            cat.Tables("OBVEVIO_SRCE").Columns(i).Properties("Jet OLEDB:Allow Zero Length").Value = True
                        End If
                    Next
                    catconn.Close()
                    catconn = Nothing
                    cat = Nothing
                End If

                'mise à jour des champs SINP et UUID
                Dim temp37obse As Boolean = False
                ' pgColsFailed stays False for Jet bases, so the SYS_DESC renaming below always
                ' runs for them.
                Dim pgColsFailed As Boolean = False
                ' The two old temporary observation columns are renamed through ADOX to their new
                ' names, and each loop stops at its first match. Once renamed, the loops find
                ' nothing, so the step does nothing on later starts.
                If dbMain = "JETMDB" Then
                    Dim cat As ADOX.Catalog = New ADOX.Catalog
                    Dim catconn As New ADODB.Connection
                    catconn.Open("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & databasePath & ";Jet OLEDB:Engine Type=5;")
                    cat.ActiveConnection = catconn
                    For i = 0 To cat.Tables("OBVEVIO_OBSE").Columns.Count - 1
                        If cat.Tables("OBVEVIO_OBSE").Columns(i).Name = "OBSE_TEMP6" Then
                            cat.Tables("OBVEVIO_OBSE").Columns(i).Name = "OBSE_SINP"
                            temp37obse = True
                            Exit For
                        End If
                    Next
                    For i = 0 To cat.Tables("OBVEVIO_OBSE").Columns.Count - 1
                        If cat.Tables("OBVEVIO_OBSE").Columns(i).Name = "OBSE_TEMP5" Then
                            cat.Tables("OBVEVIO_OBSE").Columns(i).Name = "OBSE_UUID"
                            temp37obse = True
                            Exit For
                        End If
                    Next
                    catconn.Close()
                    catconn = Nothing
                    cat = Nothing
                    ' DoEvents lets the UI process pending messages after the catalog is closed
                    ' and before the index checks.
                    Application.DoEvents()

                    ' Jet DDL has no IF NOT EXISTS, so IndexExists guards each CREATE INDEX. WITH
                    ' IGNORE NULL leaves rows with a null key out of the index.
                    If Not IndexExists(dbMain, "OBVEVIO_OBSE", "OBSE_UUID_IDX") Then
                        tempstr = ActionNonQuery(dbMain, "CREATE INDEX OBSE_UUID_IDX ON OBVEVIO_OBSE (OBSE_UUID) WITH IGNORE NULL;", "", True)
                    End If
                    If Not IndexExists(dbMain, "OBVEVIO_OBSE", "OBSE_NOM_IDX") Then
                        tempstr = ActionNonQuery(dbMain, "CREATE INDEX OBSE_NOM_IDX ON OBVEVIO_OBSE (OBSE_NOM) WITH IGNORE NULL;", "", True)
                    End If
                End If

                'mise à jour des champs SINP et UUID
                If dbMain Like "PGSQL*" Then
                    Try
                        ' The connection is reopened before each direct NpgsqlCommand, because the
                        ' same odbpg connection is also used through the ActionNonQuery helpers. A
                        ' count above zero means the old column still exists, and only then is it
                        ' renamed, so repeated starts skip the rename.
                        ReOpenNpgsql("")
                        ' PostgreSQL folds unquoted identifiers to lower case. information_schema
                        ' therefore holds obvevio_obse and obse_temp6 in lower case, even though
                        ' the DDL is written in upper case.
                        tempstr = "select count(*) from information_schema.columns where table_schema = '" & gPgSchema & "' and table_name = 'obvevio_obse' and column_name = 'obse_temp6';"
                        Dim cmd1 As New NpgsqlCommand(tempstr, odbpg)
                        i = LnN(cmd1.ExecuteScalar())
                        If i > 0 Then
                            ' The ALTER statement uses unquoted upper-case identifiers, which
                            ' PostgreSQL folds to lower case like the names checked in
                            ' information_schema, so both refer to the same column.
                            Using command As New NpgsqlCommand("ALTER TABLE " & gPgSchema & ".OBVEVIO_OBSE RENAME COLUMN OBSE_TEMP6 TO OBSE_SINP;", odbpg)
                                command.ExecuteNonQuery()
                            End Using
                            temp37obse = True
                        End If
                        ReOpenNpgsql("")
                        tempstr = "select count(*) from information_schema.columns where table_schema = '" & gPgSchema & "' and table_name = 'obvevio_obse' and column_name = 'obse_temp5';"
                        Dim cmd2 As New NpgsqlCommand(tempstr, odbpg)
                        i = LnN(cmd2.ExecuteScalar())
                        If i > 0 Then
                            Using command As New NpgsqlCommand("ALTER TABLE " & gPgSchema & ".OBVEVIO_OBSE RENAME COLUMN OBSE_TEMP5 TO OBSE_UUID;", odbpg)
                                command.ExecuteNonQuery()
                            End Using
                            temp37obse = True
                        End If
                        ' PostgreSQL's IF NOT EXISTS makes these index creations safe to repeat on
                        ' every start, unlike the Jet branch, which needs IndexExists.
                        tempstr = ActionNonQuery(dbMain, "CREATE INDEX IF NOT EXISTS OBSE_TAXO_ID_IDX ON OBVEVIO_OBSE (OBSE_TAXO_ID);", "", True)
                        tempstr = ActionNonQuery(dbMain, "CREATE INDEX IF NOT EXISTS OBSE_UUID_IDX ON OBVEVIO_OBSE (OBSE_UUID);", "", True)
                        ReOpenNpgsql("")
                        ' Installs the uuid-ossp extension, which provides UUID generation
                        ' functions, into the application schema if it is not already there.
                        tempstr = ActionNonQuery(dbMain, "CREATE EXTENSION IF NOT EXISTS ""uuid-ossp"" wITH SCHEMA " & gPgSchema & ";", "", True)

                    Catch ex As Exception
                        ' A failure here is reported but does not stop the load. It only
                        ' suppresses the SYS_DESC renaming, so descriptions are not pointed at
                        ' columns that may not have been renamed.
                        pgColsFailed = True
                        exMsg = ErrExplain("FrmMDI_Load PG", ex.Message, ex.StackTrace, "")
                        If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
                        MsgBox("ERREUR!!! " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
                    End Try
                End If

                ' The SYS_DESC rows are renamed to follow the columns for both database types,
                ' unless the PostgreSQL column step failed.
                ' Once renamed they match nothing, so repeating the updates is harmless.
                If Not pgColsFailed Then
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_FIELD = 'OBSE_UUID', D_DEFI = 'Observation - identifiant unique UUID'", "D_FORM = 'OBSE' AND D_FIELD = 'OBSE_TEMP5'", True)
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_FIELD = 'OBSE_SINP', D_DEFI = 'Observation - données SINP'", "D_FORM = 'OBSE' AND D_FIELD = 'OBSE_TEMP6'", True)
                End If

                ' Seeds the default observation layout row (trigger value 'PST') only when none
                ' exists. In the layout text, "<br>" separates rows and "<tab>" separates the two
                ' cells of a row, and the whole text goes into the tenth value position.
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = 'PST'", True)
                If tempstr = "0" Then
                    tempstr2 = "4TaxonCategComment<tab><<br>" & _
                        "4TaxonLatin<tab><<br>" & _
                        "4TaxonVern<tab><<br>" & _
                        "4Protocole<tab><<br>" & _
                        "1Releve<tab>2ObseLibel<br>" & _
                        "3DateHeureDur<tab><<br>" & _
                        "1Observ<tab>2Determin<br>" & _
                        "1Confident<tab>2Validation<br>" & _
                        "3Site<tab><<br>" & _
                        "3Coordon<tab><<br>" & _
                        "3LieuWaypoint<tab><<br>" & _
                        "3¤DivAbiot<tab><<br>" & _
                        "PAGE<tab><<br>" & _
                        "3IDReplication<tab><<br>" & _
                        "3CreationModif<tab><<br>" & _
                        "<br>" & _
                        "3¤Gestion<tab><<br>" & _
                        "3Habitat<tab><<br>" & _
                        "1AltitSIG<tab>2Methlocal<br>" & _
                        "<br>" & _
                        "1Vent<tab>2TemptAir<br>" & _
                        "1Precipit<tab>2Visibil<br>" & _
                        "1Nebulos<tab>2Eau<br>" & _
                        "1Sol<tab>"
                    ' This INSERT has no column list. SYS_TRIG must keep exactly 13 columns in the
                    ' order these values assume, and the same holds for the other positional
                    ' inserts into SYS_TRIG, SYS_DESC (8 values), OBVEVIO_CHOI (15) and
                    ' OBVEVIO_LIST (3).
                    tempstr = "'OBSE','_Canevas',Null,Null,Null,Null,Null,Null,Null,'" & tempstr2 & "',Null,'PST',Null"
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO SYS_TRIG VALUES (" & tempstr & ")", "", True)
                End If

                ' The pseudo-field choice list is seeded as three linked rows: a choice row, a
                ' trigger row and a list header row. Each insert is guarded by its own COUNT test,
                ' so a partly seeded base is completed without duplicates.
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'O¤ABIO_PST'", True)
                If tempstr = "0" Then
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (98090,'xxxx',Null,'O¤ABIO_PST','ABIO_xxx',Null,Null,0,Null,Null,Null,'06/12/2020','OBVEVIO2495','06/12/2020','OBVEVIO2495')", "", True)
                End If
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_TRIG", "T_LIST = 'O¤ABIO_PST'", True)
                If tempstr = "0" Then
                    tempstr2 = "'OBSE','CbcDDivers','O¤ABIO_PST',Null,'0000Pseudo-champs : données diverses sans taxon',Null,Null,Null,Null,Null,Null,'PST',Null"
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO SYS_TRIG VALUES (" & tempstr2 & ")", "", True)
                End If

                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_LIST", "LIST_ID = 'O¤ABIO_PST'", True)
                If tempstr = "0" Then
                    tempstr2 = "'O¤ABIO_PST','_PsCh OBSE : données diverses sans taxon','LISTE DE PSEUDO-CHAMPS OBSERVATIONS'"
                    tempstr = tempstr = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_LIST VALUES (" & tempstr2 & ")", "", True)
                End If

                ' Seeds the protocol choice list and its header with the same count-guarded
                ' pattern, using fixed choice ids for the seeded rows.
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'PCOLE_'", True)
                If tempstr = "0" Then
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (98091,'Observation sans taxon',Null,'PCOLE_',Null,Null,Null,0,Null,Null,Null,'06/12/2020','OBVEVIO2495','06/12/2020','OBVEVIO2495')", "", True)
                End If
                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_LIST", "LIST_ID = 'PCOLE_'", True)
                If tempstr = "0" Then
                    tempstr2 = "'PCOLE_','Suivi abiotique','LISTE DE CHOIX'"
                    tempstr = tempstr = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_LIST VALUES (" & tempstr2 & ")", "", True)
                End If
                ' Runs on every start: the protocol combo trigger is pointed at the PCOLE_ list
                ' whether or not the seeding above just happened.
                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_TRIG SET T_LIST = 'PCOLE_'", "T_FORM = 'OBSE' AND T_CONTROL = 'CbcPcole' AND T_TRIGVAL = '-1'", True)

                ' Sets D_UPDATE to 'x' for the vernacular name field and clears it for the comment
                ' field on every start.
                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_UPDATE = 'x'", "D_FORM = 'TAXO' AND D_FIELD = 'TAXO_VERNACUL'", True)
                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_UPDATE = NULL", "D_FORM = 'TAXO' AND D_FIELD = 'TAXO_COMMENT'", True)

                ' firstTimeToday is not set in this method. These label updates only run when it
                ' is already True at this point.
                If firstTimeToday Then
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_DEFI = 'Observation - méthode, protocole'", "D_CONTROL = 'CbcPcole'", True)
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_DEFI = 'Observ. COBS - méthode, protocole'", "D_CONTROL = 'TxiPcole'", True)
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_TRIG SET T_CAPTION = '0000Méth., protocole'", "T_CONTROL = 'LblPcole'", True)
                End If

                ' The tooltip text is quoted through SON and keeps its HTML-style tags. It is
                ' rewritten on every start for the observation name field.
                tempstr2 = "0000Repère pour identifier l'observation, la relier à un autre système<br><b>NE PAS Y STOCKER DE DONNEES NATURALISTES</b><br>Alimenté par Serenomad, les zones de présence<br>et éventuellement l'importation par tableau"
                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_TRIG SET T_TOOLTIP = " & SON(tempstr2, False), " T_FORM = 'OBSE' AND T_CONTROL = 'TxiNom'", True)

                ' Adds the protection list field to the taxon form, mapped to TAXO_TEMP1, with
                ' matching description and trigger rows. The same column is later counted in the
                ' local reference to check that protection strings were loaded.
                tempstr = ActionScalar(dbMain, "Select COUNT(*) FROM SYS_DESC", "D_FORM = 'TAXO' AND D_CONTROL = 'TxtProtect'", True)
                If tempstr = "0" Then
                    tempstr2 = "'TAXO','AN','TxtProtect','TAXO_TEMP1','Taxons- liste protections','$233',Null,'x'"
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO SYS_DESC VALUES (" & tempstr2 & ")", "", True)
                End If

                tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM SYS_TRIG", "T_FORM = 'TAXO' AND T_CONTROL = 'TxtProtect'", True)
                If tempstr = "0" Then
                    tempstr2 = "'TAXO','TxtProtect',Null,Null,'0000Liste des protections',Null,Null,Null,Null,Null,Null,'-1',Null"
                    tempstr = ActionNonQuery(dbMain, "INSERT INTO SYS_TRIG VALUES (" & tempstr2 & ")", "", True)
                End If

                ' This label update runs at most once per calendar week, through
                ' firstTimeThisWeek.
                If firstTimeThisWeek Then
                    tempstr = ActionNonQuery(dbMain, "UPDATE SYS_DESC SET D_DEFI = 'Site - catégorie'", "D_FORM = 'OBSE' AND D_CONTROL = 'TxtSiteCateg'", True)
                End If

                ' The stored phase marker and the fixed one are yyyyMMdd strings, so a string
                ' comparison orders them like dates. An absent parameter returns "", which sorts
                ' before any marker and so runs DataCorrections.
                If FetchParameter2("system", "DATACorrectionsPhase", "") < "20180130" Then
                    DataCorrections()
                End If
                PerformanceRecord("fin datacorrections")

                MDIMsg("Chargement des listes de choix ...", "")
                tempstr = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
                PerformanceRecord("listes de choix chargées")
                MDIMsg("... listes de choix chargées", "")

                ' T_LIST <> '$ANNUL' alone would drop triggers with no list, because a comparison
                ' with NULL is never true in SQL. The IS NULL branch keeps them. Triggers are
                ' ordered by control, then by trigger value descending.
                tempstr = ActionMakeDataTable(dbMain, tAllList, ColSeqAll("LIST"), "OBVEVIO_LIST", "", "", 0, False, True)
                tempstr = ActionMakeDataTable(dbMain, tAllTrig, ColSeqAll("TRIG"), "SYS_TRIG", "T_LIST <> '$ANNUL' OR T_LIST IS NULL", "T_CONTROL, T_TRIGVAL DESC", 0, False, True)

                ' Descriptions are loaded sorted by form then control and handed to DescInfo once
                ' the table is complete.
                tempstr = ActionMakeDataTable(dbMain, tAllDesc, ColSeqAll("DESC"), "SYS_DESC", "", "D_FORM, D_CONTROL", 0, False, True)
                DescInfo(tAllDesc)

                ' htLIST maps each list id to its name, built from a separate two-column read of
                ' OBVEVIO_LIST.
                tempstr = ActionMakeDataTable(dbMain, tempListe, "LIST_ID,LIST_NOM", "OBVEVIO_LIST", "", "", 0, False, True)
                Dim xView As DataView
                xView = tempListe.DefaultView
                xView.Sort = "LIST_ID"
                For i = 0 To xView.Count - 1
                    ' Hashtable.Add throws on a duplicate key, so two OBVEVIO_LIST rows with the
                    ' same LIST_ID end the load.
                    htLIST.Add(xView(i)("LIST_ID"), xView(i)("LIST_NOM"))
                Next


                PerformanceRecord("fin chargement petites tables")

                ' Keeps the choice id of the named entry in the VALIDAT list, looked up once here
                ' after the choice lists have been restored.
                recycleBinValidatID = ChoiID("VALIDAT", "¤¤¤ Corbeille")

                'DATA WARNINGS(à supprimer ultérieurement)----------------------------------------------------------------------------------------------------------------
                DataWarnings()

                PerformanceRecord("fin datawarnings")

            End If
            ' On the connected path quitting is forbidden. Within this method only the forced-exit
            ' branches set it True there, while the offline branch allows quitting at once.
            quitIsAllowed = False
            If ConnectionIsActive Then
                PerformanceRecord("début mise à jour silencieuse")
                'BackGroundWorker.----------------------------------
                BgwUpdate.RunWorkerAsync()
                If firstTimeToday Then
                    needForLocalRefUpdate = True
                End If
                Try
                    tempstr = ActionNonQuery(dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_CACH = NULL", "CHOI_ID = 100191", True)

                    ' si gestionnaire SELSARIO verrouillage du référentiel------------
                    If UCase(baseID) Like "SELSARIO*" Then
                        TAXREFUpdateStopped = True
                    End If

                    ' The version label is compared as a string with the fixed label. Only a lower
                    ' label triggers the download prompt. DefaultButton2 makes "No" the default,
                    ' so pressing Enter postpones the update.
                    If TAXREFUpdateStopped = False _
                    And OKChoix Then
                        If gTAXREFVersion < "TAXREF 18" Then
                            yourreply = MsgBox("Votre référentiel taxonomique local n'est pas à jour. Voulez-vous charger maintenant (durée : quelques minutes) la version correspondant à TAXREF 18 (Oui) ou différer très temporairement cette opération indispensable (Non) ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "NOUVEAU REFERENTIEL TAXREF 18")
                            If yourreply = DialogResult.Yes Then
                                MouseWait()
                                ' changement concept de protection le 20 juillet 2018
                                tempstr = ActionNonQuery(dbMain, "UPDATE OBVEVIO_LIST SET LIST_NOM = 'Statuts espèces'", "LIST_ID = 'T¤PROT'", True)
                                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_TRIG SET T_TOOLTIP = 'Liste de tous les statuts pour ce taxon'", "T_CONTROL = 'DboProtect'", True)
                                tempstr = ActionNonQuery(dbMain, "UPDATE SYS_TRIG SET T_TOOLTIP = 'Indicateur de protection'", "T_CONTROL = 'CbcProtect'", True)
                                ' The connection to the local reference file is closed first
                                ' because Jet keeps the .mdb file locked while it is open, and the
                                ' file is renamed just below.
                                odbjTaxo.Close()

#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
                                MDIMsg("Téléchargement du nouveau référentiel taxonomique local ... (durée : quelques minutes)", "")
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
                                ' Any leftover archive is removed so that the download writes a
                                ' fresh file. ActionDownloadFile returns "" on success, and that
                                ' is the only case in which the reference is replaced.
                                TryToKill(dataUserFolder & "PPZentadex.zip")
                                tempstr = ActionDownloadFile(serverHttp & "/util2/T18_PPZentadex.zip", dataUserFolder & "PPZentadex.zip")
#Disable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
                                If tempstr = "" Then
                                    MDIMsg("Installation du nouveau référentiel local ... ", "")
                                    ' The old backup is deleted first because RenameFile throws
                                    ' when the target name already exists. If the current
                                    ' reference file is missing, RenameFile throws, and the inner
                                    ' Catch reports it without replacing anything.
                                    TryToKill(dataUserFolder & "PPZentadexOLDtaxref17.mdb")
                                    My.Computer.FileSystem.RenameFile(dataUserFolder & "PPZentadex.mdb", "PPZentadexOLDtaxref17.mdb")
                                    ' The archive is unpacked into C:\Zentadex2Data, but the
                                    ' existence check below looks in dataUserFolder. Both must be
                                    ' the same folder for the new reference to be found.
                                    UnZip(dataUserFolder & "PPZentadex.zip", dataUserFolder)
                                    ' The archive is removed right after unpacking, whether or not
                                    ' it held the expected database.
                                    File.Delete(dataUserFolder & "PPZentadex.zip")
                                    MDIMsg("", "")
                                    MouseBack()
                                    ' When the unzip produced no PPZentadex.mdb, the backup is
                                    ' renamed back. The user keeps the previous reference, and the
                                    ' download is offered again at the next start because the
                                    ' version label is unchanged.
                                    If Not File.Exists(dataUserFolder & "PPZentadex.mdb") Then
                                        MouseBack()
                                        My.Computer.FileSystem.RenameFile(dataUserFolder & "PPZentadexOLDtaxref17.mdb", "PPZentadex.mdb")
                                        MsgBox("Le téléchargement du nouveau référentiel local a échoué, et l'ancien a été rétabli. Voir avec le support les raisons possibles de cet échec.", MsgBoxStyle.Exclamation, "ERREUR")
                                    Else
                                        ' On success the two vertical taxon buffer files are
                                        ' deleted, so the buffer check during the next start finds
                                        ' them missing and rebuilds them from the new reference.
                                        ' The reference connection is reopened on the new file
                                        ' with the stored database password.
                                        MsgBox("Mise à jour du référentiel taxonomique local réussie", MsgBoxStyle.Information, "MISE A JOUR DU REFERENTIEL (COMPATIBLE TAXREF 13)")
                                        TryToKill(appUserFolder & "VertAllTaxo.txt")
                                        TryToKill(appUserFolder & "VertAllTaxo2.txt")
                                        odbjTaxo.Close()
                                        odbjTaxo.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
                                        odbjTaxo.Open()

                                        MsgBox("Maintenant Zentadex va se fermer...", MsgBoxStyle.Information, "FERMETURE DE ZENTADEX")
                                        ' These flags are set before Close so that the closing
                                        ' path sees a forced quit. End then terminates the
                                        ' process, so nothing after this point runs on the success
                                        ' path.
                                        toBeClosed = True
                                        quitIsAllowed = True
                                        quitIsForced = True
                                        fMDI.Close()
                                        fMDI = Nothing
                                        System.Windows.Forms.Application.Exit()
                                        End
                                    End If
                                Else
                                    ' The download failed before the rename step, so the existing
                                    ' reference file was never touched and the user keeps working
                                    ' with it.
                                    MsgBox("Le téléchargement du nouveau référentiel a échoué. Voir avec le support les raisons possibles de cet échec.", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
#Enable Warning BC42105 ' La fonction ne retourne pas une valeur sur tous les chemins de code
                            End If
                        End If
                    End If

                    If TAXREFUpdateStopped = False _
                    And dbMain Like "PGSQLW*" _
                    And OKChoix Then
                        ' For web PostgreSQL bases, the label stored in TAXO_LMOD_USER_ID of the
                        ' fixed row TAXO_ID = 100000 acts as the reference version marker. A lower
                        ' label triggers the restore of both reference tables from dump files.
                        tempstr = ActionScalar(dbMain, "SELECT TAXO_LMOD_USER_ID FROM serenarefe.OBVEVIO_TAXO", "TAXO_ID = 100000", True)
                        If tempstr < "TAXREF 18" Then
                            MDIMsg("Le référentiel taxonomique PostgreSQL doit être mis à jour", "")
                            MouseWait()
                            tempstr = RestorePGSQLtabWEB("serenarefe.obvevio_taxo", "t18_taxo_dump_202505.txt")
                            tempstr2 = RestorePGSQLtabWEB("serenarefe.obvevio_tdat", "t18_tdat_dump_202505.txt")
                            MouseBack()
                            ' Each restore returns "" on success, and each failure gets its own
                            ' message. Whatever the outcome, the local reference is refreshed and
                            ' the application closes, so the next start checks the marker again.
                            If tempstr <> "" Or tempstr2 <> "" Then
                                If tempstr <> "" Then
                                    MsgBox("La mise à jour du référentiel Web a échoué. Voir avec le support les raisons possibles de cet échec.", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                                If tempstr2 <> "" Then
                                    MsgBox("La mise à jour des protections Web a échoué. Voir avec le support les raisons possibles de cet échec.", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                            Else
                                MsgBox("Mise à jour du référentiel taxonomique Web réussie", MsgBoxStyle.Information, "MISE A JOUR DU REFERENTIEL POSTGRESQL")
                            End If
                            LocalRefUpdate()
                            MsgBox("Maintenant Zentadex va se fermer...", MsgBoxStyle.Information, "FERMETURE DE ZENTADEX")
                            toBeClosed = True
                            quitIsAllowed = True
                            quitIsForced = True
                            fMDI.Close()
                            fMDI = Nothing
                            System.Windows.Forms.Application.Exit()
                            End
                        End If
                    End If
                    Dim da As Date
                    ' The local taxa buffer is deleted when it is older than a fixed cutoff.
                    ' GetLastWriteTime returns a very early placeholder date for a missing file,
                    ' so a missing file also compares as older and the message still appears. With
                    ' the file gone, the buffer check further down regenerates it with
                    ' GenerateLocalTaxaFile.
                    da = File.GetLastWriteTime(appUserFolder & "CoreLocalTaxaBuffer.txt")
                    Dim db As Date
                    db = Convert.ToDateTime("2021-03-22")
                    If da < db Then
                        TryToKill(appUserFolder & "CoreLocalTaxaBuffer.txt")
                        MsgBox("La mise à jour des taxons locaux aura lieu lors de la prochaine fermeture de Zentadex.", MsgBoxStyle.Information, "INFO")
                    End If
                Catch ex As Exception
                    ' Errors in the connected block are shown to the user, and the load then
                    ' continues with the next section instead of ending.
                    exMsg = ErrExplain("FrmMDI_Load 1", ex.Message, ex.StackTrace, "")
                    If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
                    MsgBox("ERREUR!!! " & ex.Message & "------" & ex.StackTrace)
                End Try
            Else
                ' Offline starts lose the map menus that need the network, and quitting is allowed
                ' immediately.
                MnuMapsGoom.Enabled = False
                MnuVertexToMap.Enabled = False
                quitIsAllowed = True
            End If
            '++++++++
            If supportFunctionality And xx Then
            End If
            '++++++++

            '----variables of search sessions-----------------------------------------------------------------
            If gFieldMode = "" Then
                ' The category counts are cached as parameters. An observation string without the
                ' "TOTAL2" marker is discarded, and any empty value or the first start of a week
                ' forces a full recount.
                gNObseCateg = FetchParameter2(myUserID, "NOBSECateg", "")
                gNTaxoCateg = FetchParameter2("system", "NTAXOCateg", "")
                gNSiteCateg = FetchParameter2("system", "NSITECateg", "")
                If InStr(gNObseCateg, "TOTAL2") = 0 Then
                    gNObseCateg = ""
                End If
                Try

                    If gNObseCateg = "" Or gNTaxoCateg = "" Or gNSiteCateg = "" Or firstTimeThisWeek = True Then
                        ' recalcul des comptages d'observations, taxons et sites par catégorie------------

                        MDIMsg("Calcul des nombres d'enregistrements par catégorie ... attendre ...", "")
                        PerformanceRecord("début calcul nbr enr. par catégorie")
                        Dim tCateg As DataTable = Nothing

                        ' Builds the category string in the format "TOTAL2 <total> 0", then
                        ' "<br><category> <count> <max id>" for each group. For example, 1200
                        ' observations split into category 5 (800 rows, max id 1500) and category
                        ' 7 (400 rows, max id 1499) give "TOTAL2 1200 0<br>5 800 1500<br>7 400
                        ' 1499".
                        If obseRestrictVisibClause = "" Then
                            tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "", True)
                            tempstr2 = "TOTAL2" & " " & tempstr & " 0"
                            tempstr = ActionMakeDataTable(dbMain, tCateg, "TAXO_CATEG_CHOI_ID, COUNT(*) AS KONT, MAX(OBSE_ID) AS ID", "OBVEVIO_OBSE LEFT JOIN " & gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TAXO.TAXO_ID GROUP BY TAXO_CATEG_CHOI_ID", "", "TAXO_CATEG_CHOI_ID", 0, False, True)
                        Else
                            ' With a visibility clause, the total and the grouped counts use the
                            ' same joins to taxa and sites, because the clause may name columns of
                            ' either table. The total then matches the rows behind the
                            ' per-category counts.
                            tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM (OBVEVIO_OBSE LEFT JOIN " & gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TAXO.TAXO_ID) LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID ", obseRestrictVisibClause, True)
                            tempstr2 = "TOTAL2" & " " & tempstr & " 0"
                            tempstr = ActionMakeDataTable(dbMain, tCateg, "TAXO_CATEG_CHOI_ID, COUNT(*) AS KONT, MAX(OBSE_ID) AS ID", "(OBVEVIO_OBSE LEFT JOIN " & gTaxoe & "OBVEVIO_TAXO ON OBVEVIO_OBSE.OBSE_TAXO_ID = OBVEVIO_TAXO.TAXO_ID) LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID WHERE " & obseRestrictVisibClause & " GROUP BY TAXO_CATEG_CHOI_ID", "", "TAXO_CATEG_CHOI_ID", 0, False, True)
                        End If
                        For i = 0 To tCateg.Rows.Count - 1
                            tempstr2 &= "<br>" & LnN(tCateg.Rows(i)("TAXO_CATEG_CHOI_ID")).ToString & " " & LnN(tCateg.Rows(i)("KONT")).ToString & " " & LnN(tCateg.Rows(i)("ID")).ToString
                        Next
                        gNObseCateg = tempstr2

                        ' Taxon counts come from the local reference database (JETMDBTAXO), not
                        ' from dbMain, and are grouped the same way by taxon category.
                        tempstr = ActionScalar("JETMDBTAXO", "Select COUNT(*) FROM OBVEVIO_TAXO", "", True)
                        tempstr2 = "TOTAL2" & " " & tempstr & " 0"
                        tempstr = ActionMakeDataTable("JETMDBTAXO", tCateg, "TAXO_CATEG_CHOI_ID, COUNT(*) As KONT, MAX(TAXO_ID) As ID", "OBVEVIO_TAXO GROUP BY TAXO_CATEG_CHOI_ID", "", "TAXO_CATEG_CHOI_ID", 0, False, True)
                        For i = 0 To tCateg.Rows.Count - 1
                            tempstr2 &= "<br>" & LnN(tCateg.Rows(i)("TAXO_CATEG_CHOI_ID")).ToString & " " & LnN(tCateg.Rows(i)("KONT")).ToString & " " & LnN(tCateg.Rows(i)("ID")).ToString
                        Next
                        gNTaxoCateg = tempstr2

                        ' Site counts use the same format, grouped by site category with the
                        ' highest site id per group.
                        tempstr = ActionScalar(dbMain, "Select COUNT(*) FROM OBVEVIO_SITE", "", True)
                        tempstr2 = "TOTAL2" & " " & tempstr & " 0"
                        tempstr = ActionMakeDataTable(dbMain, tCateg, "SITE_CATEG_CHOI_ID, COUNT(*) As KONT, MAX(SITE_ID) As ID", "OBVEVIO_SITE GROUP BY SITE_CATEG_CHOI_ID", "", "SITE_CATEG_CHOI_ID", 0, False, True)
                        For i = 0 To tCateg.Rows.Count - 1
                            tempstr2 &= "<br>" & LnN(tCateg.Rows(i)("SITE_CATEG_CHOI_ID")).ToString & " " & LnN(tCateg.Rows(i)("KONT")).ToString & " " & LnN(tCateg.Rows(i)("ID")).ToString
                        Next
                        gNSiteCateg = tempstr2

                        PerformanceRecord("fin calcul nbr enr. par catégorie")
                        MDIMsg("", "")
                    End If

                Catch ex As Exception

                End Try

            End If

            ' création de la présente table------------
            If Not TableExists("JETMDBTAXO", "SYS_MARQ") Then
                ' The marker table lives in the local reference database. Its four-column primary
                ' key allows one row per user, table, base and record id. It is created only when
                ' it does not exist yet.
                tempstr = "CREATE TABLE SYS_MARQ (M_USR TEXT(50), M_TAB TEXT(50), M_BID TEXT(50), M_ID Long Not NULL, M_SEQ Long, M_NOM TEXT(50), CONSTRAINT PrimaryKey PRIMARY KEY (M_USR, M_TAB, M_BID, M_ID));"
                tempstr = ActionNonQuery("JETMDBTAXO", tempstr, "", True)
                PerformanceRecord("temp. fin création SYS_MARQ")
            End If

            If Not TableExists("JETMDBTAXO", "OBVEVIO_VERN") Then
                ' The vernacular lookup table is keyed by the name text, so each name maps to a
                ' single taxon id.
                tempstr = "CREATE TABLE OBVEVIO_VERN (VERN_GRAM TEXT(255), VERN_TAXO_ID LONG, CONSTRAINT PrimaryKey PRIMARY KEY (VERN_GRAM));"
                tempstr = ActionNonQuery("JETMDBTAXO", tempstr, "", True)
            End If

            Dim xVernDate As String
            ' A marker row with VERN_TAXO_ID = -1 stores a content stamp in VERN_GRAM. When the
            ' stamp differs from the expected one, the table is emptied so the download below
            ' refills it. The downloaded file must therefore contain that -1 row, otherwise the
            ' table is emptied and downloaded again on every start.
            xVernDate = ActionScalar("JETMDBTAXO", "SELECT VERN_GRAM FROM OBVEVIO_VERN", "VERN_TAXO_ID = -1", True)

            If xVernDate <> "20221207" Then
                tempstr = ActionNonQuery("JETMDBTAXO", "DELETE FROM OBVEVIO_VERN", "", True)
            End If

            tempstr = ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM OBVEVIO_VERN", "", True)
            If tempstr = "0" Then
                ' The download runs only when the table is empty. Each line is expected to hold a
                ' name, a tab and an integer id. Lines whose id does not parse with the invariant
                ' culture are skipped. A leading minus sign is accepted, which lets the -1 marker
                ' row through.
                tempstr = ActionDownloadFile(serverHttp & "/util2/serdat_vern20221207.txt", appUserFolder & "tempserdat_vern.txt")
                If tempstr <> "" Then
                    MsgBox("Echec téléchargement noms vernaculaires - signaler au support", MsgBoxStyle.Exclamation, "ERREUR")
                Else
                    dRead = New StreamReader(appUserFolder & "tempserdat_vern.txt", System.Text.Encoding.UTF8)
                    Dim vernTaxoId As Long
                    Do While dRead.Peek > -1
                        tempstr = dRead.ReadLine()
                        v = Split(tempstr, vbTab)
                        If Long.TryParse(Trim(v(1)), System.Globalization.NumberStyles.Integer, System.Globalization.CultureInfo.InvariantCulture, vernTaxoId) Then
                            tempstr = "VALUES(" & SON(Trim(v(0)), False) & "," & vernTaxoId.ToString(System.Globalization.CultureInfo.InvariantCulture) & ")"
                            tempstr = ActionNonQuery("JETMDBTAXO", "INSERT INTO OBVEVIO_VERN " & tempstr, "", True)
                        End If
                    Loop
                    dRead.Close()
                End If
            End If
            ' The downloaded text file is removed whether or not its rows were inserted, so a
            ' failed start downloads it again.
            If File.Exists(appUserFolder & "tempserdat_vern.txt") Then
                TryToKill(appUserFolder & "tempserdat_vern.txt")
            End If
            PerformanceRecord("temp. fin création OBVEVIO_VERN")

            '---define folders-------------------------------------------------------------------------------------

            gReqFolder = FetchParameter2(myUserID, "REQFolder", dataUserFolder)
            If Not Directory.Exists(gReqFolder) Then
                gReqFolder = dataUserFolder
            End If

            gImpFolder = FetchParameter2(myUserID, "IMPFolder", dataUserFolder)
            If Not Directory.Exists(gImpFolder) Then
                gImpFolder = dataUserFolder
            End If

            gCobsFolder = FetchParameter2(myUserID, "COBSFolder", dataUserFolder)
            If Not Directory.Exists(gCobsFolder) Then
                gCobsFolder = dataUserFolder
            End If

            gMapsFolder = FetchParameter2(myUserID, "MAPSFolder", dataUserFolder)
            If Not Directory.Exists(gMapsFolder) Then
                gMapsFolder = dataUserFolder
            End If
            PerformanceRecord("temp. fin folders")

            ' Val turns a missing or non-numeric stored limit into 0. LOADSiteLimit feeds
            ' gOtherLimit.
            gTaxoLimit = Val(FetchParameter2(myUserID, "LOADTaxoLimit", "50000"))
            gObseLimit = Val(FetchParameter2(myUserID, "LOADObseLimit", "20000"))
            gOtherLimit = Val(FetchParameter2(myUserID, "LOADSiteLimit", "20000"))
            gDiffHeight = FetchParameter2(myUserID, "OBSEDiffHeight", "0")
            gOKTLoc = FetchParameter2("admin", "OBSEOKTLoc", "True")
            gOKTLoc = FetchParameter2("admin", "OBSEOKTLoc", "True")
            ' The default here is the value chosen earlier from the observation count, so bases
            ' with 1000 or more observations start with this option off unless admin stored a
            ' value.
            gOKEffc = FetchParameter2("admin", "OBSEOKEffc", gOKEffcDefault)
            gOKHLText = FetchParameter2("admin", "OBSEOKHLText", "False")
            gOKForDups = FetchParameter2(myUserID, "OBSEOKForDups", "False")
            gOKSttObsMenu = FetchParameter2("admin", "ALLSttObsMenu", "True")
            gOKTaxoExtend = FetchParameter2("admin", "ALLOKTaxoExtend", "True")
            gLocalTaxoPath = FetchParameter2("admin", "ALLLocalTaxoPath", dataUserFolder & "Zentadex_Taxons_Locaux.txt")
            gExportFolder = FetchParameter2(myUserID, "ALLExportFolder", dataUserFolder)
            ' The document folder is read again from the admin parameter. For non-PostgreSQL bases
            ' the earlier block has already stored a default there, so the value normally matches
            ' the folder created at the top.
            gDocuFolder = FetchParameter2("admin", "ALLDocuFolder", "")
            gNNTaxo = FetchParameter2(myUserID, "ALLNNTaxo", "2")
            gOKObseNN = FetchParameter2(myUserID, "OBSENetN", "False")
            gOKAlreadyObs = FetchParameter2(myUserID, "OBSEAlready", "False")
            gOKTaxoNN = FetchParameter2(myUserID, "TAXONetN", "False")
            gTTMPPagin = FetchParameter2(myUserID, "TTMPPagin", "100000")
            gOBSEOKUnidp = FetchParameter2(myUserID, "OBSEOKUniDp", "")
            gDefaultSrce = FetchParameter2(myUserID, "DEFAULTSrce", "")
            PerformanceRecord("temp. fin divers 1")

            ' The obsolete row under the 'system' user is deleted so that only the admin value is
            ' read. The library choice then becomes the folder name tested here when that folder
            ' exists next to appUserFolder, and GDALSIGLibInit uses the final value.
            tempstr = ActionNonQuery(dbMain, "DELETE FROM SYS_PARA", "P_USER_ID = 'system' AND P_PARAM_ID = 'GDALSIGLib'", True)
            gGDALSIGLib = FetchParameter2("admin", "GDALSIGLib", "fwtnodebo")
            If Directory.Exists(appUserFolder & "..\fwtqgis3") Then gGDALSIGLib = "fwtqgis3"
            GDALSIGLibInit()

            gOKGoomOpen = FetchParameter2(myUserID, "ALLOKGoomOpen", "True")
            gOKObseOpen = FetchParameter2(myUserID, "ALLOKObseOpen", "True")
            gLimitCommune = FetchParameter2(myUserID, "ALLLimitCommune", "100")
            gOKGoomSep = FetchParameter2(myUserID, "ALLOKGoomSep", "False")
            gOKCartSep = FetchParameter2(myUserID, "ALLOKCartSep", "False")
            gdNearest = Val(FetchParameter2(myUserID, "ALLDNearest", "20"))
            ' Val gives 0 for empty or non-numeric text, so those values fall back to 20 like an
            ' explicit 0.
            If gdNearest = "0" Then gdNearest = "20"
            gSquare = FetchParameter2("system", "SQUAREType", "")
            PerformanceRecord("temp. fin divers 2")

            gSigFolder = FetchParameter2("admin", "ALLSIGfolder", dataUserFolder & "ZentadexSIG")
            gOKLatLonCar = FetchParameter2("admin", "ALLOKLatLonCar", "False")
            gLatLonFormat = FetchParameter2("admin", "ALLLatLonFormat", "XD")
            gOKGoomAddress = FetchParameter2("admin", "ALLOKGoomAddress", "True")
            gAutoRelvSite = FetchParameter2("admin", "ALLOKAutoRelvSite", "")
            gOKGoomDirect = FetchParameter2("admin", "ALLOKGoomDirect", "True")
            gOKSiteCoorObse = FetchParameter2(myUserID, "ALLOKSiteCoorObse", "False")
            gLatLonInput = FetchParameter2(myUserID, "ALLLatLonInput", "NON")
            ' A stored thickness of 0, or text that Val cannot read, falls back to 2 pixels.
            gLineThickness = Val(FetchParameter2(myUserID, "CARTLineThickness", "2"))
            If gLineThickness = 0 Then gLineThickness = 2
            gLineColor = Val(FetchParameter2(myUserID, "CARTLineColor", "-65536"))
            gCurLat = FetchParameter2(myUserID, "ALLCurLat", "")
            gCurLon = FetchParameter2(myUserID, "ALLCurLon", "")
            gCurCar = FetchParameter2(myUserID, "ALLCurCar", "")
            gCurGrid = FetchParameter2(myUserID, "ALLCurGrid", "LATLON")
            gCurZoomf = FetchParameter2(myUserID, "ALLCurZoomf", "15")
            gCurAddress = ""
            needForGeoLLRefresh = ConvertStringToBoolean(FetchParameter2(myUserID, "GEOLLRefresh", "False"))
            gOKDEE10 = FetchParameter2("admin", "ALLDEE10", "False")
            gOKUUID = FetchParameter2("admin", "ALLOKUUID", "False")
            ' The UUID, extended WKT and atlas options are forced off unless the base has its own
            ' id and is not tied to a master base, whatever admin stored.
            If Trim(baseID) = "" Or Trim(baseMasterID) <> "" Then
                gOKUUID = "False"
            End If
            gOKExtWKT = FetchParameter2("admin", "ALLOKExtWKT", "False")
            If Trim(baseID) = "" Or Trim(baseMasterID) <> "" Then
                gOKExtWKT = "False"
            End If
            gOKAtlas = FetchParameter2("admin", "ALLOKAtlas", "False")
            If Trim(baseID) = "" Or Trim(baseMasterID) <> "" Then
                gOKAtlas = "False"
            End If
            ' The comparison ignores case, so "true" also keeps the atlas menus visible.
            If UCase(gOKAtlas) <> "TRUE" Then
                MnuAtlasURL.Visible = False
                MnuAtlasKey.Visible = False
                MnuAtlasUpdate.Visible = False
            End If

            gDEEGeoProj = FetchParameter2("admin", "ALLDEEGeoProj", "LATLON")
            gDEEPrefDetermin = FetchParameter2("admin", "ALLDEEPrefDetermin", "")
            gDEEPSDetermin = FetchParameter2("admin", "ALLDEEChoiDetermin", "")
            gDEEGestDonnees = FetchParameter2("admin", "ALLDEEGestDonnees", "")
            gDEEdsPubPr = FetchParameter2("admin", "ALLDEEdsPubPr", "")
            gExportDelim = FetchParameter2(myUserID, "ALLExportDelim", "TAB")
            gExportEncod = FetchParameter2(myUserID, "ALLExportEncod", "ANSI")
            gExportNull = FetchParameter2(myUserID, "ALLExportNull", "")
            gExportAdded = FetchParameter2(myUserID, "ALLExportAdded", "")
            gOKAlphaTeam = FetchParameter2("admin", "SRCEAlphaTeam", "False")
            PerformanceRecord("temp. fin divers 3")

            Dim tChoix As New DataTable
            ' Selects choices in lists whose id has "¤" as its second character and whose comment
            ' contains "LISTE=" followed later by "|". Each one adds "<abbr>/C". It also adds
            ' "<abbr>/G" when more than one "|" appears before the first "§" within the first 1000
            ' characters. For example, abbreviations AB (one pipe) and CD (two pipes) give
            ' "AB/C,CD/C,CD/G". Hashtable.Add throws on a repeated abbreviation, which ends the
            ' load.
            tempstr = ActionMakeDataTable(dbMain, tChoix, "CHOI_NOM,CHOI_ABBR,CHOI_COMMENT", "OBVEVIO_CHOI", "CHOI_LIST_ID LIKE '_¤%' AND CHOI_COMMENT LIKE '%LISTE=%|%'", "CHOI_ABBR", 0, False, True)
            gDerivCodes = ""
            If tempstr = "" Then
                If tChoix.Rows.Count > 0 Then
                    For i = 0 To tChoix.Rows.Count - 1
                        tempstr = SnN(tChoix.Rows(i)("CHOI_ABBR"))
                        tempstr2 = SnN(tChoix.Rows(i)("CHOI_NOM"))
                        tempstr3 = SnN(tChoix.Rows(i)("CHOI_COMMENT"))
                        tempstr3 = Replace(tempstr3, vbCr, "")
                        tempstr3 = Replace(tempstr3, vbLf, "")
                        htDerivInfo.Add(tempstr & "/C", tempstr2 & " (code seul)")
                        gDerivCodes &= tempstr & "/C" & ","
                        tempint33 = 0
                        ' Mid returns "" past the end of the text, so short comments simply run
                        ' the counter loop to its limit without error.
                        For tempint34 = 1 To 1000
                            auxstr = Mid(tempstr3, tempint34, 1)
                            If auxstr = "|" Then
                                tempint33 += 1
                            End If
                            If auxstr = "§" Then
                                Exit For
                            End If
                        Next
                        If tempint33 > 1 Then
                            htDerivInfo.Add(tempstr & "/G", tempstr2 & " (catégorie de regroupement)")
                            gDerivCodes &= tempstr & "/G" & ","
                        End If
                    Next
                End If
            End If

            ' LastCharOff removes the trailing comma left by the loop. It is only called when at
            ' least one code was added.
            If gDerivCodes <> "" Then
                gDerivCodes = LastCharOff(gDerivCodes)
            End If

            MnuPrivate.Visible = True
            MnuPopulateUUID.Visible = False
            If myUserID = "admin" And UCase(gOKUUID) = "TRUE" Then
                MnuPopulateUUID.Visible = True
            End If

            gDEESeq = ""
            tempstr0 = appUserFolder & "DEE_Quavono400.txt"
            If baseMasterID <> "" Then
                MDIMsg("Pas de champs DEE disponibles - données à transmettre à partir de la base maîtresse " & baseMasterID, "")
            End If
            ' The field definition file is read as ISO-8859-1 with tab-separated fields, and field
            ' index 5 is read, so every line needs at least six fields. With ALLDEE10 on, field 1
            ' is the key and the name maps both ways. For example,
            ' "NAME<tab>CODE<tab>x<tab>Label<tab>y<tab>Info" gives CODE→Label, CODE→Info,
            ' CODE→NAME and NAME→CODE. Otherwise field 0 serves as both code and name. A repeated
            ' key makes Add throw and ends the load.
            If File.Exists(tempstr0) _
            And baseMasterID = "" Then
                dRead = New StreamReader(tempstr0, System.Text.Encoding.GetEncoding("iso-8859-1"))

                Do While dRead.Peek > -1
                    tempstr = dRead.ReadLine
                    v = Split(tempstr, vbTab)
                    If UCase(gOKDEE10) = "TRUE" Then
                        gDEESeq &= Trim(v(1)) & ","
                        htDerivInfo.Add(Trim(v(1)), Trim(v(3)))
                        htDEEInfo.Add(Trim(v(1)), Trim(v(5)))
                        htDEECodeName.Add(Trim(v(1)), Trim(v(0)))
                        htDEEUsedName.Add(Trim(v(0)), Trim(v(1)))
                    Else
                        gDEESeq &= Trim(v(0)) & ","
                        htDerivInfo.Add(Trim(v(0)), Trim(v(3)))
                        htDEEInfo.Add(Trim(v(0)), Trim(v(5)))
                        htDEECodeName.Add(Trim(v(0)), Trim(v(0)))
                        htDEEUsedName.Add(Trim(v(0)), Trim(v(0)))
                    End If
                Loop
                dRead.Close()
                gDEESeq = LastCharOff(gDEESeq)
            End If
            '-------------------------------------------------
            Dim v1() As String
            Dim v2() As String
            Dim i1 As Integer
            Dim i2 As Integer
            ' For bases without an id, other than example databases, the saved table-view column
            ' list is scanned for any DEE field code. The first match sets OKsinp and ends both
            ' loops, and the two messages then explain how admin gives the base an identifier.
            If baseID = "" And Not UCase(Radical(databasePath)) Like "*EXEMPLE*" Then
                tempstr = FetchParameter(myUserID, "OBSETTMPSeq", "")
                v1 = Split(gDEESeq, ",")
                v2 = Split(tempstr, ",")
                For i1 = 0 To v1.Length - 1
                    For i2 = 0 To v2.Length - 1
                        If v2(i2) = v1(i1) Then
                            OKsinp = True
                            Exit For
                        End If
                    Next
                    If OKsinp Then
                        Exit For
                    End If
                Next
                If OKsinp Then
                    MsgBox("Votre base de données n'a pas encore reçu d'identifiant mnémonique, or vous utilisez dans la vue en tableau des champs DEE (SINP). Afin que chacune de vos observations puisse recevoir un repère unique du type 'identifiant du logiciel + identifiant de la base + identifiant de l'observation', par exemple 'Zentadex-PERNAT-12784' (champ DEE 'idOrigine'), il est nécessaire de doter votre base (via admin) d'un identifiant mnémonique unique." _
                    & vbCrLf & vbCrLf & "Cette opération peut maintenant être effectuée très facilement (par l'administrateur uniquement)", MsgBoxStyle.Information, "VOTRE BASE A BESOIN D'UN IDENTIFIANT")
                    MsgBox("Caractères : 12 au plus, uniquement A-Z, 0-9 ou '_', majuscule au début (ex. BOISNOIR). Voici comment faire :" _
                    & vbCrLf & "- bouton 'GESTION DES BASES' du menu principal (à côté de la 'clé à molette') puis :" _
                    & vbCrLf & "- menu 'Identifiants et paramètres de bases', puis :" _
                    & vbCrLf & "- menu 'Attribuer un identifiant à la base ouverte (si base indépendante)' (ne s'applique donc pas aux bases réparties)" _
                    & vbCrLf & vbCrLf & "En cas de difficulté, demandez l'aide du support.", MsgBoxStyle.Information, "VOTRE BASE A BESOIN D'UN IDENTIFIANT")
                End If
            End If


            If Not Directory.Exists(dataUserFolder & "ZentadexTemp") Then
                Directory.CreateDirectory(dataUserFolder & "ZentadexTemp")
            End If
            ' tempFolder ends with a backslash, so callers can append file names to it directly.
            tempFolder = dataUserFolder & "ZentadexTemp\"

            '----create table temporary ogll géographic

            If Not TableExists(dbMain, "TMP_OGLL") Then
                ' The geographic cache tables store latitude and longitude as text of up to 20
                ' characters, keyed by the observation or site id. The PostgreSQL variants use
                ' distinct constraint names because PostgreSQL names the primary key's index after
                ' the constraint, and index names must be unique within a schema.
                tempstr = "CREATE TABLE TMP_OGLL (OGLL_OBSE_ID LONG NOT NULL,OGLL_LAT TEXT(20),OGLL_LON TEXT(20),OGLL_NOM TEXT(50),CONSTRAINT PrimaryKey PRIMARY KEY (OGLL_OBSE_ID));"
                If dbMain Like "PGSQL*" Then
                    tempstr = "CREATE TABLE TMP_OGLL (OGLL_OBSE_ID int NOT NULL,OGLL_LAT varchar(20) DEFAULT NULL,OGLL_LON varchar(20) DEFAULT NULL,OGLL_NOM varchar(50) DEFAULT NULL,CONSTRAINT OgllKey PRIMARY KEY (OGLL_OBSE_ID));"
                End If
                tempstr = ActionNonQuery(dbMain, tempstr, "", True)
                PerformanceRecord("temp. fin création TMP_OGLL")
            End If

            '----create table temporary sgll géographic

            If Not TableExists(dbMain, "TMP_SGLL") Then
                tempstr = "CREATE TABLE TMP_SGLL (SGLL_SITE_ID LONG NOT NULL,SGLL_LAT TEXT(20),SGLL_LON TEXT(20),SGLL_NOM TEXT(50),CONSTRAINT PrimaryKey PRIMARY KEY (SGLL_SITE_ID));"
                If dbMain Like "PGSQL*" Then
                    tempstr = "CREATE TABLE TMP_SGLL (SGLL_SITE_ID int NOT NULL,SGLL_LAT varchar(20) DEFAULT NULL,SGLL_LON varchar(20) DEFAULT NULL,SGLL_NOM varchar(50) DEFAULT NULL,CONSTRAINT SgllKey PRIMARY KEY (SGLL_SITE_ID));"
                End If
                tempstr = ActionNonQuery(dbMain, tempstr, "", True)
                PerformanceRecord("temp. fin création TMP_SGLL")
            End If

            '-----verif GDAL---------------------------------------------------------------------

            MouseWait()
            ' The GDAL test only runs on XP-class systems that have one of the two library
            ' folders. Otherwise gErrorGDAL keeps its earlier value. A non-empty value makes the
            ' whole geographic table step be skipped after the error is shown.
            If ThisOSVersion() Like "WXP*" And (Directory.Exists(appUserFolder & "..\fwtxp") Or Directory.Exists(appUserFolder & "..\fwtnodebo")) Then
                gErrorGDAL = GDALTest()
            End If
            PerformanceRecord("temp. fin test GDAL")

            If gErrorGDAL <> "" Then
                MsgBox(gErrorGDAL, MsgBoxStyle.Exclamation, "ERREUR")
            Else
                Dim sinpList() As Char = {" "c, "0"c}
                Dim tSIG As DataTable = Nothing
                If gFieldMode = "" Then
                    PerformanceRecord("début traitement tables géographiques")
                    tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "", True)
                    tempstr2 = ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_OGLL", "", True)
                    tempstr4 = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SITE", "", True)
                    tempstr5 = ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_SGLL", "", True)
                    ' An empty cache table triggers a full fill of both tables. Above 100000
                    ' observations and sites combined, the user is asked first, with an estimate
                    ' of count × 38.45 / 535685 minutes. For example, 250000 rows give 17.94,
                    ' shown as 18.
                    If tempstr2 = "0" Or tempstr5 = "0" Then
                        Dim myCount As Integer = Val(tempstr) + Val(tempstr4)
                        Dim MyTimeSec As Integer = ((Val(tempstr) + Val(tempstr4)) * 38.45) / 535685
                        If (CInt(Val(tempstr)) + CInt(Val(tempstr4))) > 100000 Then
                            yourreply = MsgBox("Zentadex est maintenant doté de tables temporaires destinées à accroître la rapidité des calculs géographiques. Votre nombre cumulé d'observations et de sites étant très élevé (" & myCount.ToString & "), le remplissage initial de ces tables peut demander du temps (" & MyTimeSec.ToString & " minutes environ). Voulez - vous faire cette opération OBLIGATOIRE maintenant (Oui)(recommandé) ou la différer (Non), auquel cas l'affichage des observations sur la carte et d'autres fonctions cartographiques seront indisponibles dans l'intervalle ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, "Remplissage des tables géographiques")

                            If (yourreply = DialogResult.Yes) Then
                                Dim xmvt As Double = MVT()
                                tempstr3 = RefreshOGLL()
                                If tempstr3 <> "" Then
                                    MsgBox(tempstr3, MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                                tempstr3 = RefreshSGLL()
                                If tempstr3 <> "" Then
                                    MsgBox(tempstr3, MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                                MsgBox("Temps pris par l'opération : " & CInt(MVT() - xmvt).ToString & " secondes", MsgBoxStyle.Information, "Opération terminée")
                            Else
                                ' Declining the fill turns off opening the map at the end of the
                                ' load, because the map needs the cache tables.
                                gOKGoomOpen = "False"
                            End If
                        Else
                            ' Small bases are filled without a prompt, and the error text returned
                            ' by each refresh is discarded.
                            tempstr3 = RefreshOGLL()
                            tempstr3 = RefreshSGLL()
                        End If
                        needForGeoLLRefresh = False
                    End If
                    ' A row count in a cache table that differs from its source table flags a
                    ' geographic refresh for later.
                    If tempstr <> tempstr2 Then
                        needForGeoLLRefresh = True
                    End If
                    If tempstr4 <> tempstr5 Then
                        needForGeoLLRefresh = True
                    End If
                    ' Cached latitudes starting with "0.0" count as null coordinates.
                    ' Concatenating the two trimmed counts and comparing with "00" is True only
                    ' when both are zero. For example, "3" and "0" give "30", and the warning
                    ' reports 3 values.
                    tempstr = Trim(ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_OGLL", "OGLL_LAT LIKE '0.0%'", True))
                    tempstr2 = Trim(ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_SGLL", "SGLL_LAT LIKE '0.0%'", True))

                    If tempstr & tempstr2 <> "00" Then
                        Dim xTotalNull As Integer
                        xTotalNull = Val(tempstr) + Val(tempstr2)

                        MsgBox("Vos tables géographiques contiennent " & xTotalNull.ToString & " VALEUR(S) NULLE(S) : commencer par les recalculer à l'aide de 'Outils / Rafraîchir ou réinitialiser / Recalculer le contenu des tables géographiques'" _
                               & vbCrLf & "Si c'est inopérant, les repérer pour les corriger dans les modules OBSERVATIONS et SITES par un extrait en plaçant par exemple un critère tel que '*0.000*' dans le champ latitude.", MsgBoxStyle.Information, "Recalcul des tables géographiques")
                    End If
                    PerformanceRecord("fin traitement tables géographiques")
                End If
            End If

            MouseWait()
            '-----------------------------------------------------------------------

            If gFieldMode = "" Then
                ' A default map center is computed only when no current position is stored.
                ' Non-example bases average the cached site coordinates, skipping '999' markers.
                ' Val parses with a dot whatever the culture, which matches how the coordinates
                ' are stored. i then holds the site count, so the next two fallbacks are skipped.
                If gCurLat & gCurLon & gCurCar = "" Then
                    PerformanceRecord("début calcul site moyen")
                    i = 0
                    Dim tempdataTable As DataTable = Nothing
                    tempstr = ActionScalar(dbMain, "SELECT V_CREA_USER_ID FROM SYS_VERS", "V_ID = 1", True)
                    If tempstr <> "Example" Then
                        If i = 0 Then
                            tempstr = ""
                            tempstr2 = ""
                            tempstr3 = ""
                            tempstr = ActionMakeDataTable(dbMain, tempdataTable, "SGLL_LAT,SGLL_LON", "TMP_SGLL", "NOT (SGLL_LAT = '999' OR SGLL_LON = '999') ", "", 0, False, True)
                            Dim tempDbl2 As Double = 0
                            Dim tempdbl3 As Double = 0
                            Dim tempdbl4 As Double = 0
                            tempdbl4 = tempdataTable.Rows.Count
                            If tempdbl4 > 0 Then
                                For i = 0 To tempdataTable.Rows.Count - 1
                                    tempDbl2 += Val(SnN(tempdataTable.Rows(i)("SGLL_LON")))
                                    tempdbl3 += Val(SnN(tempdataTable.Rows(i)("SGLL_LAT")))
                                Next
                                i = tempdbl4
                                dLat = tempdbl3 / tempdbl4
                                dLon = tempDbl2 / tempdbl4
                            End If
                        End If
                    End If
                    ' Without usable sites, LocInfo's semicolon-separated answer supplies latitude
                    ' and longitude in fields 2 and 3. A fixed pair is the last fallback.
                    If i = 0 Then
                        tempstr = LocInfo()
                        If tempstr <> "" Then
                            v = Split(tempstr, ";")
                            dLat = Val(v(2))
                            dLon = Val(v(3))
                            i = 1
                        End If
                    End If
                    If i = 0 Then
                        dLat = 45.95112
                        dLon = 5.20224
                    End If
                    ' Format uses the current culture's decimal separator, a comma under French
                    ' settings, so EnsureDot is applied to store a dot. The "#" before the point
                    ' drops the leading zero, so 0.5 becomes ".5000000".
                    gCurLat = "XD" & EnsureDot(Format(dLat, "#.0000000"))
                    gCurLon = "XD" & EnsureDot(Format(dLon, "#.0000000"))
                    gCurZoomf = "15"
                    PerformanceRecord("fin calcul site moyen")
                End If

                gCurOrigin = FetchParameter2(myUserID, "ALLCurOrigin", "")
                ' The METHLOC choices are found by upper-cased substring matches, so letter case
                ' in CHOI_NOM does not matter. A global keeps its previous value when no choice
                ' matches.
                tempstr = ActionScalar(dbMain, "SELECT CHOI_NOM FROM OBVEVIO_CHOI", FnSQLUCase(dbMain, "CHOI_NOM") & " LIKE '%ASTER%' AND CHOI_LIST_ID = 'METHLOC'", True)
                If tempstr <> "" Then
                    gCurChoiRaster = tempstr
                End If
                tempstr = ActionScalar(dbMain, "SELECT CHOI_NOM FROM OBVEVIO_CHOI", FnSQLUCase(dbMain, "CHOI_NOM") & " LIKE '%OOGLE%' AND CHOI_LIST_ID = 'METHLOC'", True)
                If tempstr <> "" Then
                    gCurChoiGoom = tempstr
                End If
                tempstr = ActionScalar(dbMain, "SELECT CHOI_NOM FROM OBVEVIO_CHOI", FnSQLUCase(dbMain, "CHOI_NOM") & " LIKE '%SITE%' AND CHOI_LIST_ID = 'METHLOC'", True)
                If tempstr <> "" Then
                    gCurChoiImps = tempstr
                End If
                tempstr = ActionScalar(dbMain, "SELECT CHOI_NOM FROM OBVEVIO_CHOI", FnSQLUCase(dbMain, "CHOI_NOM") & " LIKE '%PERTIN%' AND CHOI_LIST_ID = 'METHLOC'", True)
                If tempstr <> "" Then
                    gCurChoiPerti = tempstr
                End If

                PerformanceRecord("début tâches de fond")
                MDIMsg("(chargement des référentiels ...)", "")
                If gFieldMode = "" Then
                    PerformanceRecord("début du chargement du référentiel")

                    MakeAllSrceFiles()
                    If File.Exists(appUserFolder & "VertAllTaxo.txt") Then
                        Dim infovert As New FileInfo(appUserFolder & "VertAllTaxo.txt")
                        Dim lenovert As Long = infovert.Length
                        ' A buffer file smaller than 92160000 bytes is treated as corrupt and
                        ' deleted. The missing-file test that follows then rebuilds both buffer
                        ' files.
                        If lenovert < 92160000 Then
                            MsgBox("Le référentiel tampon, qui accélère la consultation des données taxonomiques, paraît corrompu, il doit être recalculé", MsgBoxStyle.Exclamation, "ERREUR")
                            TryToKill(appUserFolder & "VertAllTaxo.txt")
                        End If
                    End If
                    If Not File.Exists(appUserFolder & "VertAllTaxo.txt") _
                        Or Not File.Exists(appUserFolder & "VertAllTaxo2.txt") Then
                        If OKChoix Then
                            MsgBox("Le référentiel tampon, qui accélère la consultation des données taxonomiques, doit être recalculé." & vbCrLf & "Durée : 1 à 2 minutes. suivant puissance du PC", MsgBoxStyle.Information, "RECALCUL DU REFERENTIEL TAMPON")
                            MDIMsg("(... attendre ...)", "")
                            MouseWait()
                            tempstr = GenerateAllTaxoVertFiles()
                            MDIMsg("", "")
                            MouseBack()
                        End If
                    End If
                    ' The taxon lists are loaded whether or not the buffers were just rebuilt,
                    ' because a rebuild only happens when OKChoix is True.
                    LoadAllTaxoLists()
                    MDIMsg("(... référentiel taxonomique chargé)", "")

                    ' Zero non-null TAXO_TEMP1 values means the local reference has no protection
                    ' strings, which the protection list field set up above relies on.
                    tempstr = ActionScalar("JETMDBTAXO", "SELECT COUNT(*) FROM OBVEVIO_TAXO ", "NOT (TAXO_TEMP1 IS NULL)", True)
                    If tempstr = "0" Then
                        MsgBox("Les chaînes de protection du référentiel local sont vides ! A signaler au support ...", MsgBoxStyle.Exclamation, "ERREUR")
                    End If

                    PerformanceRecord("fin du chargement du référentiel (" & tempstr0 & ")")
                End If

                PerformanceRecord("chargement fichiers référentiel")
            End If

            ' The start form is closed only now, after its CboOperate text was used for the window
            ' title.
            fPASS.Close()
            MDIMsg("(... attendre ...)", "")

            EO.WebBrowser.Runtime.AddLicense("YOUR_EO_LICENSE_KEY")
            EO.WebEngine.Engine.Default.Options.AllowProprietaryMediaFormats()

            'charger le fichier local info taxons

            tTaxoLoc = New DataTable

            Dim supstr As String
            tempstr = appUserFolder & "CoreLocalTaxaBuffer.txt"

            ' The local taxa buffer is rebuilt when it is missing or when its header line lacks
            ' TAXO_TEMP2. ReadLine returns Nothing for an empty file, and InStr treats that as
            ' empty and returns 0, so an empty file is rebuilt too.
            If Not My.Computer.FileSystem.FileExists(tempstr) Then
                GenerateLocalTaxaFile()
            Else
                dRead = New StreamReader(tempstr, System.Text.Encoding.UTF8)
                supstr = ""
                supstr = dRead.ReadLine()
                dRead.Close()
                If InStr(supstr, "TAXO_TEMP2") = 0 Then
                    GenerateLocalTaxaFile()
                End If
            End If

            ' The buffer is imported with a header row and tab separators into tTaxoLoc. The taxon
            ' and observation entry points are enabled only after this import.
            tempstr = ImportDataTableFromFile(appUserFolder & "CoreLocalTaxaBuffer.txt", vbTab, True, tTaxoLoc)

            '-----------------------------------------------------------------------

            PerformanceRecord("taxons locaux chargés")

            TooTaxo.Enabled = True
            TooObse.Enabled = True
            MnuCCC.Enabled = True
            MnuSearchTax.Enabled = True

            PerformanceRecord("fenêtre accueil déchargée")

            MouseWait()

            If gFieldMode = "" Then
                '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                tAllSrce0 = New DataTable
                ' tAllSrce0 keeps sources whose compound id contains no space, whose reference is
                ' the empty string (not NULL) and which are not in the recycle bin. tAllSrce keeps
                ' every source outside the recycle bin, with its organisation id.
                tempstr = FnSQLInstr(dbMain, "SRCE_COMPID", "' '") _
                & " = 0 AND SRCE_REFERENCE = '' AND SRCE_CATEG_CHOI_ID <> " _
                & ChoiID("SRCE", recycleBin) & " "
                tempstr2 = ActionMakeDataTable(dbMain, tAllSrce0, "SRCE_COMPNOM_C,SRCE_ID,SRCE_COMPID", "OBVEVIO_SRCE", tempstr, "", 0, False, True)
                tempstr = tempstr & " AND SRCE_ID > 990 "
                tAllSrce = New DataTable
                tempstr = "SRCE_CATEG_CHOI_ID <> " & ChoiID("SRCE", recycleBin) & " "
                tempstr2 = ActionMakeDataTable(dbMain, tAllSrce, "SRCE_COMPNOM_C,SRCE_ID,SRCE_COMPID,SRCE_ORGA_ID", "OBVEVIO_SRCE", tempstr, "", 0, False, True)
                '--------------------------------------------------------------------------------------------------------------------------------------------------
                PerformanceRecord("sources chargées")

                ' Habitats and sites are restored with explicit column lists, and only outside
                ' field mode.
                tempstr = ActionRestoreDataTable("HABI", "HABI_ID,HABI_CODE,HABI_NOM,HABI_CATEG_CHOI_ID,HABI_PARENT_ID,HABI_SYNONYM_ID,HABI_RAN_CHOI_ID,HABI_VALI_CHOI_ID,HABI_LMOD_DATH")
                MDIMsg("(... référentiel des habitats et syntaxons chargé)", "")

                PerformanceRecord("habitats chargés")

                tempstr = ActionRestoreDataTable("SITE", "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_TYPE_CHOI_ID,SITE_PARENT_ID,SITE_LMOD_DATH")
                MDIMsg("(... référentiel des sites chargé)", "")

                PerformanceRecord("sites chargés")
            End If

            ' The toolbar strip hidden during loading is shown again once the shared tables are in
            ' place.
            FraHide.Visible = False

            ' Viewer mode hides every editing entry point, including the taxon search that was
            ' enabled just above.
            If viewerOption Then
                TooDBse.Visible = False
                TooHabi.Visible = False
                TooSrce.Visible = False
                TooSite.Visible = False
                TooRelv.Visible = False
                TooObse.Visible = False
                TooChoi.Visible = False
                TooConf.Visible = False
                TooDocu.Visible = False
                TooField.Visible = False
                MnuCCC.Visible = False
                MnuSearchTax.Visible = False
                MnuRefresh.Visible = False
                MnuUser.Visible = False
                MnuDashboard.Visible = False
            End If

            toCobsOnlyNewerUpdates = FetchParameter2("admin", "COBSOnlyNewerUpdates", "YES")

            ' All replication items start disabled and are then enabled by base type. "S", or a
            ' base with an id while offline, gets the four extract items. "M" gets all five, plus
            ' admin-only publish, recovery and purge items. A connected "D" base keeps them all
            ' disabled.
            MnuReplicStruct.Enabled = False
            MnuReplicExtractObse.Enabled = False
            MnuReplicExtractRelv.Enabled = False
            MnuReplicExtractSrce.Enabled = False
            MnuReplicExtractSite.Enabled = False
            MnuPublishSys.Enabled = False
            MnuRecupPost.Enabled = False
            MnuDistribPurge.Enabled = False
            MnuSubReplPurge.Enabled = False
            MnuDashboard.Enabled = False
            If myUserID = "admin" Then
                MnuDashboard.Enabled = True
            End If

            MnuBaseID.Enabled = False
            If myUserID = "admin" Then
                MnuBaseID.Enabled = True
            End If

            If baseType = "S" _
            Or (baseID <> "" And Not ConnectionIsActive) Then
                MnuReplicStruct.Enabled = False
                MnuReplicExtractObse.Enabled = True
                MnuReplicExtractRelv.Enabled = True
                MnuReplicExtractSrce.Enabled = True
                MnuReplicExtractSite.Enabled = True
            End If

            If baseType = "M" Then
                MnuReplicStruct.Enabled = True
                MnuReplicExtractObse.Enabled = True
                MnuReplicExtractRelv.Enabled = True
                MnuReplicExtractSrce.Enabled = True
                MnuReplicExtractSite.Enabled = True
                If myUserID = "admin" Then
                    MnuPublishSys.Enabled = True
                End If
                If myUserID = "admin" Then
                    MnuRecupPost.Enabled = True
                End If
                If myUserID = "admin" Then
                    MnuDistribPurge.Enabled = True
                End If
                If myUserID = "admin" Then
                    MnuSubReplPurge.Enabled = True
                End If
            End If

            ' Sub-base admins may purge their own replicas, even though the structure item stays
            ' disabled for them.
            If baseType = "S" Then
                If myUserID = "admin" Then
                    MnuSubReplPurge.Enabled = True
                End If
            End If

            ' While the Jet observation table is empty, its counter is reseeded on every start so
            ' that the first observation gets id 1000. COUNTER(seed) is Jet DDL for an autonumber
            ' with that starting value.
            If dbMain = "JETMDB" Then
                i = Val(ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE;", "", True))
                If i = 0 Then
                    tempstr = ActionNonQuery(dbMain, "ALTER TABLE OBVEVIO_OBSE ALTER COLUMN OBSE_ID COUNTER(1000);", "", True)
                End If
            End If

            ' For a connected "D" base, each of the four main tables whose highest id is below
            ' 9000000 is reseeded, so that new local rows get ids from 9000000 upward. An empty
            ' table yields a null MAX, which Val reads as 0 and also reseeds. Synchronisation runs
            ' after the reseeding.
            If ConnectionIsActive And baseType = "D" Then
                PerformanceRecord("début synchronisation récup.")
                i = Val(ActionScalar(dbMain, "SELECT MAX(OBSE_ID) FROM OBVEVIO_OBSE;", "", True))
                'NOVEMBRE 2021--------------------------------------------
                If i < 9000000 Then
                    tempstr = ActionNonQuery(dbMain, "ALTER TABLE OBVEVIO_OBSE ALTER COLUMN OBSE_ID COUNTER(9000000);", "", True)
                End If

                i = Val(ActionScalar(dbMain, "SELECT MAX(RELV_ID) FROM OBVEVIO_RELV;", "", True))
                'NOVEMBRE 2021--------------------------------------------
                If i < 9000000 Then
                    tempstr = ActionNonQuery(dbMain, "ALTER TABLE OBVEVIO_RELV ALTER COLUMN RELV_ID COUNTER(9000000);", "", True)
                End If

                i = Val(ActionScalar(dbMain, "SELECT MAX(SRCE_ID) FROM OBVEVIO_SRCE;", "", True))
                'NOVEMBRE 2021--------------------------------------------
                If i < 9000000 Then
                    tempstr = ActionNonQuery(dbMain, "ALTER TABLE OBVEVIO_SRCE ALTER COLUMN SRCE_ID COUNTER(9000000);", "", True)
                End If

                i = Val(ActionScalar(dbMain, "SELECT MAX(SITE_ID) FROM OBVEVIO_SITE;", "", True))
                'NOVEMBRE 2021--------------------------------------------
                If i < 9000000 Then
                    tempstr = ActionNonQuery(dbMain, "ALTER TABLE OBVEVIO_SITE ALTER COLUMN SITE_ID COUNTER(9000000);", "", True)
                End If

                MDIMsg("Base de données décentralisée - synchronisation ...", "")
                MnuDDbRecupClick()
                PerformanceRecord("fin synchronisation récup.")

            End If

            '-----------------------------------------------------------------------------

            '---contrôle des espèces invariantes
            tempstr = dataFolder & "Espèces_3et3_codes_imposés.txt"

            If (My.Computer.FileSystem.FileExists(tempstr)) Then

                dRead = New StreamReader(tempstr, System.Text.Encoding.UTF8)

                supstr = ""

                i = 0

                Try
                    Do While dRead.Peek() > -1
                        i += 1
                        ' Entries are stored from index 1 because i is incremented before each
                        ' store, so Esp33 and ID33 need an upper bound of at least 198. Reading a
                        ' 199th line shows the message, and i is brought back to 198 before
                        ' leaving. Each line holds a name, a comma and an id, for example "Name,
                        ' 42" gives "Name" and 42.
                        If i > 198 Then
                            MsgBox("Trop d'exceptions dans '" & tempstr & "'! Seules les 198 premières (maximum autorisé) ont été stockées ...", MsgBoxStyle.Exclamation, "ERREUR")
                            i -= 1
                            Exit Do
                        End If
                        supstr = dRead.ReadLine()
                        j = InStr(supstr, ",")
                        Esp33(i) = Trim(Mid(supstr, 1, j - 1))
                        ID33(i) = Val(Trim(Mid(supstr, j + 1, Len(supstr) - j)))
                    Loop
                Finally
                    ' Finally closes the reader even when a line cannot be split. Any such
                    ' exception still propagates to the outer Catch afterwards.
                    dRead.Close()
                End Try

            Else
                i = 0
                MsgBox("Fichier '" & tempstr & "' absent!", MsgBoxStyle.Exclamation, "ERREUR")
            End If

            ' nEsp33 is the number of stored entries, and 0 when the file is missing.
            nEsp33 = i

            PerformanceRecord("fin paramètres divers")

            '$$ Ouverture des modules saisie et précision sur terrain
            If UCase(gOKObseOpen) = "TRUE" _
            And ConnectionIsActive _
            And gFieldMode = "" Then
                ' The observation and map modules open automatically only when connected and
                ' outside field mode. gOKGoomOpen may have been set to "False" above when the user
                ' deferred the geographic fill.
                OpenObse()
            End If
            If UCase(gOKGoomOpen) = "TRUE" _
            And ConnectionIsActive _
            And gFieldMode = "" Then
                OpenGoom()
            End If
            tempstr = FetchParameter2(myUserID, "CANCELFontDpiX", "")
            ' The stored "Cancel" makes this warning appear only once per user. A copy of it is
            ' also added to Zentadex_Conseils.txt on the desktop.
            If gFontDpiF > 100 And tempstr <> "Cancel" Then
                tempstr = Now.ToString("dd/MM/yyyy HH:mm") & vbCrLf & "Vous utilisez actuellement une police " & CInt(gFontDpiF).ToString & " % destinée à faciliter la lecture sur votre écran haute définition." _
                & vbCrLf & "L'effet de ce réglage est théoriquement neutralisé dans Zentadex 2, mais dans certaines configurations il peut subsister des affichages déformés ou des libellés incomplets. " _
                & vbCrLf & "Ne pas hésiter à rétablir ce réglage à la valeur standard 100 % dans Windows si nécessaire (comment ? ouvrir l'Aide à la rubrique 'Environnement informatique')."
                MsgBox(tempstr, MsgBoxStyle.Information, "INFO : POLICE DE CARACTERES")
                LogToFileReverse(tempstr, BackSlashed(gGetDesktop) & "Zentadex_Conseils.txt")
                StoreParameter(myUserID, "CANCELFontDpiX", "Cancel", "")
                tempstr = "L'avertissement précédent n'apparaîtra plus." _
                & vbCrLf & "Il sera consultable sur le bureau de Windows dans 'Zentadex_Conseils.txt'."
                MsgBox(tempstr, MsgBoxStyle.Information, "ET AUSSI")
                gEventQuidTag = "SYSTEM"
            End If

            ' The waypoint table has five string columns and starts empty each session.
            tAllWaypoint = New DataTable
            With tAllWaypoint
                .Columns.Add("NOM", GetType(String))
                .Columns.Add("LAT", GetType(String))
                .Columns.Add("LON", GetType(String))
                .Columns.Add("ALT", GetType(String))
                .Columns.Add("TIME", GetType(String))
            End With

            PerformanceRecord("table waypoints créée")

            '----data of communicated dta---------------------------------------------------------------

            gBookLinkID = baseID & "¶" & myUserID

            ' Communicated data are fetched only for master or sub bases ("M" or "S", in IsAmong's
            ' "§"-separated list) with both connections active. The comma appended afterwards lets
            ' the last entry match the ",CHOI," test when entries are written with a leading
            ' comma, so the choice lists are restored only when they were part of the received
            ' data.
            If ConnectionIsActive _
            And WebCommIsActive _
            And IsAmong(baseType, "M§S") _
            Then

                PerformanceRecord("début recherche données communiquées")
                MDIMsg("Recherche des données communiquées ...", "")

                gRecupTabRad = ""
                WebRecupProcess(False)
                gRecupTabRad &= ","
                Application.DoEvents()
                MDIMsg("", "")
                If InStr(gRecupTabRad, ",CHOI,") > 0 Then
                    tempstr = ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
                End If

                PerformanceRecord("fin recherche données communiquées")

            End If

            ' Base dont la communication COBS est active : transfert des observations créées ou
            ' modifiées depuis le dernier transfert
            If ConnectionIsActive And CobsCommIsActive Then
                CobsTableUpdate("UPDATES")
                MDIMsg("", "")
            End If

            '----End comm. test--------------------------------------------------------------------------

            If UCase(gOKSttObsMenu) = "TRUE" Then
                ' ToolTip.Active = False turns off every tooltip of the Stt component at once,
                ' including those copied onto the toolbar buttons.
                Stt.Active = True
            Else
                Stt.Active = False
            End If

            Dim tactiletest As Integer = 0
            Try
                ' SM_DIGITIZER returns 0 when no touch or pen digitizer is reported. A nonzero
                ' value leaves the touch requirement met.
                tactiletest = GetSystemMetrics(SystemMetric.SM_DIGITIZER)
            Catch ' user32 absent (Mono) : pas d'écran tactile
            End Try

            gBookMsg = ""
            tempstr = ThisOSVersion()
            ' On the oldest system class, other than under Unix, the method returns here.
            ' OKLoadCompleted then stays False, TimReady stays off, and the link id, the remote
            ' import check and the window resizing below are all skipped.
            If tempstr Like "WOLD*" And Environment.OSVersion.Platform <> PlatformID.Unix Then
                gBookMsg = "Votre système d'exploitation est antérieur à XP, les modes Saisie terrain ne sont donc pas utilisables ! "
                Exit Sub
            End If

            ' Every unmet requirement adds a line to gBookMsg. For example, a 13.3-inch diagonal
            ' adds the "greater than 11" reason. The field-mode picture is shown only when no
            ' reason was collected.
            If tactiletest = 0 Then gBookMsg &= vbCrLf & "Votre système ne possède pas d'écran tactile"
            If gScreenDiag > 11 Then gBookMsg &= vbCrLf & "Votre diagonale d'écran est supérieure à 11 "" (environ " & Format(gScreenDiag, "0.0") & """)"
            If gScreenDiag < 0 Then gBookMsg &= vbCrLf & "Votre diagonale d'écran n'a pas pu être calculée !"
            If gBookMsg = "" Then
                PicBook.Visible = True
            Else
                PicBook.Visible = False
            End If
            '

            gSerenomadLinkID = ""
            ' The warning appears on every start for a base without an id, unless the database
            ' path contains the example name.
            If Trim(baseID) = "" And Not databasePath Like "*Mon_Exemple*" Then
                MsgBox("L'utilisation de Serenomad n'est désormais possible que si la base de données possède un identifiant." _
                       & vbCrLf & "Voir ce problème avec l'administrateur de la base ou contacter le support.", MsgBoxStyle.Exclamation, "ERREUR")
            End If
            If Trim(baseID) <> "" Then
                ' Hyphens in the base id become "z" so that the only hyphen separates base and
                ' user, and "#" is removed afterwards. For example, base "AB-CD#" and user "u1"
                ' give "ABzCD-u1".
                gSerenomadLinkID = Replace(baseID, "-", "z")
                gSerenomadLinkID &= "-" & myUserID
                gSerenomadLinkID = Replace(gSerenomadLinkID, "#", "")
            End If
            If ConnectionIsActive _
            And Directory.Exists(appUserFolder & "..\..\Serenomad") Then
                tempstr2 = ""
                PerformanceRecord("début recherche observations Serenomad à importer")
                MDIMsg("Recherche des données Serenomad à importer ...", "")
                ' The import file is downloaded over SSH into the local import folder under the
                ' link id, and "" means success. A failed download is not reported, and the check
                ' is simply skipped.
                importFilePath = appUserFolder & "..\..\Serenomad\DataImport\" & gSerenomadLinkID & "-Serenomad_DataImport.txt"
                tempstr = SSHDownloadFile(myVPSConn, importFilePath, myVPSvarwww & "/serenomad/dataimport")
                If tempstr = "" Then
                    MouseWait()
                    Dim obseToImport As New List(Of String)

                    Dim xLine As String
                    Dim xPos As Integer
                    Dim xNom As String
                    Dim readText As New StreamReader(importFilePath, System.Text.Encoding.UTF8)
                    j = 0
                    Do While readText.Peek() > -1
                        j += 1
                        xLine = readText.ReadLine
                        ' The first five lines are skipped. On each later line, the name is taken
                        ' between the first character and the first tab found from position 2,
                        ' trimmed and cut to 17 characters. For example,
                        ' "#ABCDEFGHIJKLMNOPQRS<tab>..." gives "ABCDEFGHIJKLMNOPQ". Lines without
                        ' such a tab are ignored.
                        If j > 5 Then
                            xPos = InStr(2, xLine, vbTab)
                            If xPos = 0 Then
                                xLine = ""
                            Else
                                xNom = Trim(Mid(xLine, 2, xPos - 2))
                                xNom = Trim(Mid(xNom, 1, 17))
                                obseToImport.Add(xNom)
                            End If
                        End If
                    Loop
                    readText.Close()

                    ' The names are sorted in descending order and only the first 50 are checked
                    ' against OBSE_NOM. Each name with no matching observation counts as not yet
                    ' imported, which is why the prompt says "at least".
                    obseToImport.Sort()
                    obseToImport.Reverse()

                    Dim nObseExist As Integer = 0
                    j = obseToImport.Count
                    If j > 50 Then
                        j = 50
                    End If
                    If j > 0 Then
                        For i = 0 To j - 1
                            tempstr = obseToImport(i)
                            tempstr = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_NOM = " & SON(tempstr, False), True)
                            If tempstr = "0" Then
                                nObseExist += 1
                            End If
                        Next
                    End If
                    If nObseExist > 0 Then
                        Dim mytext As String
                        Dim mytext1 As String = " observation non encore importée dans la base."
                        Dim mytext2 As String = " observations non encore importées dans la base."
                        mytext = mytext1
                        If nObseExist > 1 Then
                            mytext = mytext2
                        End If
                        yourreply = MsgBox("Votre fichier d'importation Serenomad contient au moins " & nObseExist & mytext _
                                               & vbCrLf & "Voulez-vous réaliser l'importation des données et des photos associées dès maintenant ?" _
                                               & vbCrLf & vbCrLf & "Vous pouvez également effectuer l'importation à tout moment à partir du menu 'Outils / Serenomad'.",
                                                 MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, "Importation de vos observations et photos Serenomad")

                        If (yourreply = DialogResult.Yes) Then
                            SerenomadImportObsePhotos()
                        End If
                    Else
                        MDIMsg("Aucune donnée Serenomad à importer ...", "")
                    End If
                    MouseBack()
                    '
                End If
                PerformanceRecord("fin recherche observations Serenomad à importer")
            End If
            ' The example database always switches the document folder to its own subfolder and
            ' stores that choice as the admin value.
            If databasePath Like "*" & gExampleDB Then
                gDocuFolder = dataUserFolder & "ExempleDocu"
                StoreParameter("admin", "ALLDocuFolder", gDocuFolder, "")
            End If

            gMemUsage = MemUsage()

            PerformanceRecord("chargement plan de travail terminé")
            ' Reached only when every step above succeeded, so the ready timer starts only after a
            ' complete load.
            OKLoadCompleted = True
            TimReady.Enabled = True

            MouseBack()
            ' The maximized bounds are recorded, then the window switches to Normal at the same
            ' position, with the working area plus 16 pixels in each direction. For example, a
            ' 1920×1040 working area gives 1936×1056. KeyPreview lets the form see keystrokes
            ' before the focused child control does.
            iLeft = Me.Left
            iTop = Me.Top
            iWidth = Me.Width
            iHeight = Me.Height
            Me.WindowState = FormWindowState.Normal
            Me.Top = iTop
            Me.Left = iLeft
            Me.Width = gWorkingAreaWidth + 16
            Me.Height = gWorkingAreaHeight + 16
            Me.KeyPreview = True
        Catch ex As Exception
            ' ErrExplain builds the message from the exception, and debug mode appends the stack
            ' trace. The steps after the failure are skipped, so OKLoadCompleted stays False.
            exMsg = ErrExplain("FrmMDI_LOad 2", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MDILoad :   " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub


End Class
