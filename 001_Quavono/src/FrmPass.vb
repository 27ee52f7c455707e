Imports System.IO
Imports System.Data.OleDb
Imports System.Text

''' <summary>
''' Startup and login window: it prepares shared lookup tables, checks the installed version against
''' the server, opens the last-used database and validates its identity and links, then checks the
''' typed user ID and password before opening the main MDI window.
''' </summary>
Public Class FrmPass

  ''' <summary>
  ''' Failed login count, shared by unknown-ID and wrong-password attempts; reset to 0 each time
  ''' AfterOpening runs, and the fifth failure ends the session.
  ''' </summary>
  Private nattempts As Integer
  Private OperateTrigList As String
  ''' <summary>
  ''' Filled by DatabaseCheck through its ByRef parameter; TryToOpenDatabase stops before
  ''' AfterOpening when it comes back True.
  ''' </summary>
  Private inError As Boolean
  ''' <summary>
  ''' Version text and yyyyMMdd date read from the server page in the Load handler; the date must
  ''' stay in that exact format because LblBadVersion_Click parses it with ParseExact.
  ''' </summary>
  Private availVersion As String
  Private availVersionDate As String
  ''' <summary>
  ''' Tick counter for TimBlink_Tick; MakeControlBlink sets it back to 0.
  ''' </summary>
  Private iBlink As Integer
  ''' <summary>
  ''' Control that TimBlink_Tick toggles; it is replaced on each MakeControlBlink call.
  ''' </summary>
  Private cBlink As Control
  ''' <summary>
  ''' Cursor offset from the form's top-left corner, taken at mouse-down and subtracted on each drag
  ''' move.
  ''' </summary>
  Private X, Y As Integer
  Dim newpoint As New Point
  Dim argDatabasePath As String = ""
  Dim argTxtID As String = ""
  Dim argTxtPass As String = ""
  ''' <summary>
  ''' Scale factor handed to AutoScaleForm when the form loads.
  ''' </summary>
  Private scaleF As Single = 1.0
  ''' <summary>
  ''' Tick limit for blinking; TimBlink_Tick sets it to 5 on every tick.
  ''' </summary>
  Private bq As Integer

  ''' <summary>
  ''' Adds extra bits to the extended window style and the class style when the window handle is
  ''' created. Starting from MyBase.CreateParams keeps every style the form already sets and only
  ''' ORs the new bits in.
  ''' </summary>
  Protected Overrides ReadOnly Property CreateParams() As CreateParams
    Get
      Dim cp As CreateParams = MyBase.CreateParams
      cp.ExStyle = cp.ExStyle Or &H2000000
      cp.ClassStyle = cp.ClassStyle Or &H20000
      Return cp
    End Get
  End Property

    ''' <summary>
    ''' Runs the whole startup sequence inside one Try, so any exception shows a message and skips
    ''' every later step, including re-enabling the menus. Rough order: local reference version and
    ''' file updates, shared grid and partner tables, visual setup, server version check, choosing
    ''' and opening the database, slideshow, then downloading missing support DLLs when online.
    ''' </summary>
    Private Sub FrmPass_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

    PerformanceRecord("début du chargement de la fenêtre d'accueil")

    Try
            Me.Focus()
            ' Both calls work only on local files, so they finish before anything is drawn or any
            ' server is contacted.
            TaxRefVersion()
            TryFileUpdates()
            MouseWait()
            AutoScaleForm(Me, scaleF, 745, 642)
            Stt.Font = gAppFont9
            ' ne pas supprimer'
            CenterToScreen()

            ' VAR is reused as scratch text through the rest of the handler. The lines that follow
            ' fill 14 parallel grid arrays (indexes 0 to 13): each index ties an alias, datum,
            ' label, EPSG code and X/Y bounds together, so an entry must be changed in every array
            ' at once. Indexes 7 and 9 share EPSG 32631 and differ only in unit and bounds.
            Dim VAR As String = ""
            'Declaration des grilles (gGridCount) 
            'aliasGrid Datum Libel EPSG Xmin Xmax Ymin Ymax
            gGridCount = 14
            'panorama LATLOT WGS84 4326
            gGrid(0) = "LATLON" : gGridDatum(0) = "WGS84" : gGridLibel(0) = "LATLON : Latitude Longitude (degrés) WGS84" : gGridEPSG(0) = "4326" : gGridXmin(0) = -180 : gGridXmax(0) = +180 : gGridYmin(0) = -180 : gGridYmax(0) = 180
            'France LIF NTF 27561
            gGrid(1) = "LIF" : gGridDatum(1) = "NTF" : gGridLibel(1) = "LIF : Lambert I France (km)" : gGridEPSG(1) = "27561" : gGridXmin(1) = 0 : gGridXmax(1) = 1200000 : gGridYmin(1) = -700000 : gGridYmax(1) = 400000
            'France LIIF NTF 27562
            gGrid(2) = "LIIF" : gGridDatum(2) = "NTF" : gGridLibel(2) = "LIIF : Lambert II France (km)" : gGridEPSG(2) = "27562" : gGridXmin(2) = 0 : gGridXmax(2) = 1200000 : gGridYmin(2) = -400000 : gGridYmax(2) = 700000
            'France LIIEF NTF 27572
            gGrid(3) = "LIIEF" : gGridDatum(3) = "NTF" : gGridLibel(3) = "LIIEF : Lambert II étendu France (km)" : gGridEPSG(3) = "27572" : gGridXmin(3) = 0 : gGridXmax(3) = 1200000 : gGridYmin(3) = 1600000 : gGridYmax(3) = 2700000
            'France LIIIF NTF 27563
            gGrid(4) = "LIIIF" : gGridDatum(4) = "NTF" : gGridLibel(4) = "LIIIF : Lambert III France (km)" : gGridEPSG(4) = "27563" : gGridXmin(4) = 0 : gGridXmax(4) = 1200000 : gGridYmin(4) = -100000 : gGridYmax(4) = 1000000
            'France LIVF NTF 27564
            gGrid(5) = "LIVF" : gGridDatum(5) = "NTF" : gGridLibel(5) = "LIVF : Lambert IV France (km)" : gGridEPSG(5) = "27564" : gGridXmin(5) = -600000 : gGridXmax(5) = 600000 : gGridYmin(5) = 100000 : gGridYmax(5) = 1200000
            'France L93F RGF93 2154
            gGrid(6) = "L93F" : gGridDatum(6) = "RGF93" : gGridLibel(6) = "L93F : Lambert 93 France (km)" : gGridEPSG(6) = "2154" : gGridXmin(6) = 0 : gGridXmax(6) = 1300000 : gGridYmin(6) = 6000000 : gGridYmax(6) = 7200000
            'UTM WGS84 32631
            gGrid(7) = "UTM" : gGridDatum(7) = "WGS84" : gGridLibel(7) = "UTM : Univ. Transverse Mercator (km) WGS84" : gGridEPSG(7) = "32631" : gGridXmin(7) = 0 : gGridXmax(7) = 840 : gGridYmin(7) = 0 : gGridYmax(7) = 10000
            'UTM ED50 23031
            gGrid(8) = "UTMED50" : gGridDatum(8) = "ED50" : gGridLibel(8) = "UTMED50 : Univ. Transverse Mercator (km) ED50" : gGridEPSG(8) = "23031" : gGridXmin(8) = 0 : gGridXmax(8) = 840 : gGridYmin(8) = 0 : gGridYmax(8) = 10000
            'MGRS WGS84 32631 (attention en mètres)
            gGrid(9) = "MGRS" : gGridDatum(9) = "WGS84" : gGridLibel(9) = "MGRS : UTM Military Grid System (m) WGS84" : gGridEPSG(9) = "32631" : gGridXmin(9) = 0 : gGridXmax(9) = 10000 : gGridYmin(9) = 0 : gGridYmax(9) = 10000
            'Guyane UTM22 2972
            gGrid(10) = "G2972" : gGridDatum(10) = "RGFG95" : gGridLibel(10) = "G2972 : Guyane UTM 22N EPSG 2972 (m) RGFG95" : gGridEPSG(10) = "2972" : gGridXmin(10) = 100 : gGridXmax(10) = 500 : gGridYmin(10) = 200 : gGridYmax(10) = 700
            'Antilles RRAF91 (attention EPSG 4559 en degres)
            gGrid(11) = "A4559" : gGridDatum(11) = "RRAF91" : gGridLibel(11) = "A4559 : Réseau de Réf. des Antilles Françaises 1991" : gGridEPSG(11) = "4559" : gGridXmin(11) = 600 : gGridXmax(11) = 750 : gGridYmin(11) = 1575 : gGridYmax(11) = 1850
            'Reunion RGR92 2975
            gGrid(12) = "R2975" : gGridDatum(12) = "RGR92" : gGridLibel(12) = "R2975 : Réseau géodésique de la Réunion 1992" : gGridEPSG(12) = "2975" : gGridXmin(12) = 300 : gGridXmax(12) = 400 : gGridYmin(12) = 7610 : gGridYmax(12) = 7710
            'Lambert Belge 1972
            gGrid(13) = "L72B" : gGridDatum(13) = "ED50" : gGridLibel(13) = "L72B : Lambert Belge 1972 (km)" : gGridEPSG(13) = "31370" : gGridXmin(13) = -10000 : gGridXmax(13) = 1000 : gGridYmin(13) = -10000 : gGridYmax(13) = 1000

            'Declaration des partenaires (gContribCount) 
            gContribCount = 4
            ' Partner table with gContribCount = 4 entries (indexes 0 to 3); each index ties an
            ' organisation label, its master identifier and a type of either REP or WEB.
            gContribOrga(0) = "Test Support (MELVOTRO)" : gContribMaster(0) = "MELVOTRO" : gContribType(0) = "REP"
            gContribOrga(1) = "Association Ouest Nature (SELSARIO)" : gContribMaster(1) = "SELSARIO" : gContribType(1) = "REP"
            gContribOrga(2) = "Association Lo Dalvivik (LOPARVI_MAIT)" : gContribMaster(2) = "LOPARVI_MAIT" : gContribType(2) = "REP"
            gContribOrga(3) = "Elberix Nature (ELBERIX)" : gContribMaster(3) = "ELBERIX" : gContribType(3) = "WEB"

            ' KeyPreview lets FrmPass_KeyPress see Enter even while a text box has focus, so Enter
            ' can start the login.
            Me.KeyPreview = True
            PhoLogo.BringToFront()
            ' Login and menus stay unavailable until loading has finished; they are turned back on
            ' further down.
            LabEnter.Visible = False
            MnuDBCreate.Enabled = False
            MnuNoLic.Enabled = False
            MnuQuit.Enabled = False

            LblBD.Text = "(attendre ...)"
            LblLic.Text = "Licence :"

            Me.BackColor = natgreen
            CboOperate.BackColor = natgreen
            TxtBase.BackColor = natgreen
            FraEnter.BackColor = natgreen
            PicPass.BackColor = natgreen
            ' The four border lines are kept above the logo; TimShow_Tick does this again after
            ' the slideshow browser moves to the front.
            LineP1.BringToFront()
            LineP2.BringToFront()
            LineP3.BringToFront()
            LineP4.BringToFront()

            ' Logo Zentadex'
            Dim LogoVariant As String = appUserFolder & "ZentadexMascotte.bmp"
            ' Dir returns "" when the file is missing, so a custom logo in the user folder
            ' replaces the design-time image only when present.
            If Dir(LogoVariant) <> "" Then PhoLogo.Image = Image.FromFile(LogoVariant)
            PerformanceRecord("début ouverture et formation de la fenêtre d'accueil")

            ' Vœux de bonne année
            Dim d1 As Date = New Date(CountYear, 1, 30)
            ' The greeting is drawn only while Now is after midnight starting d2 and before d1.
            ' Because CountYear moves to the next year in December, a run in month 12 shows it
            ' only on day 31, and a run in January shows it through day 29.
            Dim d2 As Date = New Date(CountYear - 1, 12, 31)
            If Now < d1 And Now > d2 Then
                ' Draws straight onto the logo's in-memory bitmap, so the text stays on that image
                ' for as long as the form is open.
                Dim gghb As Graphics = Graphics.FromImage(PhoLogo.Image)
                Dim drawFont As New Font("Verdana", 40, FontStyle.Bold)
                Dim drawBrush As New SolidBrush(Color.Aqua)
                Dim drawPoint As New Point(120, 45)
                gghb.DrawString("Bonne" & vbCrLf & "Année" & vbCrLf & " " & CountYear, drawFont, drawBrush, drawPoint)
            End If
            ' The form is shown before the slow steps, and DoEvents lets the first status message
            ' paint while loading continues on the UI thread.
            Show()
            PassMsg("Attendre ...")
            Application.DoEvents()
            Me.Refresh()
            Me.Focus()

            LblVersion.Text = "Version " & TrimmedVersion(gCurrentVersion) & " " & gCurrentVersionSuffix
            ' The eight-digit build date is reordered into day/month/year; any other format makes
            ' ParseExact throw and ends the load through the Catch.
            VAR = Date.ParseExact(gCurrentVersionDate, "yyyyMMdd", Nothing).ToString("dd/MM/yyyy") : LblVersionDate.Text = "du " & VAR
            ' The A file stores the latest server version and date from this run. The B file is
            ' the previous run's copy, and that copy is the one compared here.
            Dim vFile1 As String = appUserFolder & "CoreZentadexVersion_B.txt"
            Dim vFile2 As String = appUserFolder & "CoreZentadexVersion_A.txt"
            If System.IO.File.Exists(vFile1) Then
                ' Takes eight characters from position 6. When the version text is four characters
                ' long, these are the date written after the space in the A file. The yyyyMMdd
                ' strings compare in date order, so a greater value means a newer build exists.
                VAR = Mid(System.IO.File.ReadAllText(vFile1, Encoding.UTF8), 6, 8)
                ' Deleting both files after showing the notice means the next run will not compare
                ' until a new A file has been written and copied.
                If VAR > gCurrentVersionDate Then FraVersionMsg.Visible = True : TryToKill(vFile1) : TryToKill(vFile2)
            End If
            ' The copy to B happens before A is rewritten just below, so B always lags one run
            ' behind A.
            If System.IO.File.Exists(vFile2) Then FileCopy(vFile2, appUserFolder & "CoreZentadexVersion_B.txt")
            Dim xF As String = GetWebData(serverHttp & "/v2/obvevio_update_app.htm", "")
            ' TagParsing returns the text between each marker and the closing "-->" in the
            ' downloaded page.
            availVersion = TagParsing(xF, "<!--$$$VERS$$$", "-->", 1, Nothing, False, Nothing)
            availVersionDate = TagParsing(xF, "<!--$$$DATE$$$", "-->", 1, Nothing, False, Nothing)
            System.IO.File.WriteAllText(appUserFolder & "CoreZentadexVersion_A.txt", availVersion & " " & availVersionDate, Encoding.UTF8)
            LabEnter.Text = "Maintenant cliquez ici ou pressez Entrée ..."
            ' With no path already set, the first line of the recent-databases file is used. If
            ' that file does not exist, it is created pointing to the example database, so a first
            ' run opens the example.
            If databasePath = "" Then
                VAR = appUserFolder & "CoreZentadexDatabasePath.txt"  ' fichier et base exemple par défaut'
                If Not My.Computer.FileSystem.FileExists(VAR) Then My.Computer.FileSystem.WriteAllText(VAR, dataUserFolder & gExampleDB, False, System.Text.Encoding.UTF8)
                Dim SR As New StreamReader(VAR, System.Text.Encoding.UTF8)
                databasePath = SR.ReadLine()
                SR.Close()
                If Not My.Computer.FileSystem.FileExists(databasePath) Then
                    LblBD.Text = "Base inconnue ..."
                    MsgBox(databasePath & ": base de données inconnue - ouvrir une base valide (par exemple la base exemple " & dataFolder & gExampleDB & "), ou créer une nouvelle base embryon ou exemple...", MsgBoxStyle.Exclamation, databasePath)
                    ' "ERROR" acts as a marker that the path was checked and rejected; the test
                    ' below then skips opening, and CmdEnterOrLabEnter refuses to log in.
                    databasePath = "ERROR"
                End If
                If Not ConnectionIsActive Then MsgBox("Pas de connexion internet active ou serveur windows inaccessible - le module GOOGLE MAPS / IGN sera inopérant,  ainsi que d'autres fonctions exigeant le serveur Windows (mises à jour etc.)", MsgBoxStyle.Exclamation, "PROBLEMES DE CONNEXION")
            End If
            PerformanceRecord("début du chargement de la base")
            PassMsg("Début chargement de la base ... attendre ...")
            ' These PostgreSQL session settings are kept globally for whatever code opens a
            ' PostgreSQL connection later.
            gPgOpenString = "SET standard_conforming_strings = on;SET statement_timeout = 0;"  '  Pour forcer le traitement des / et \ et éviter les erreurs'
            If databasePath = "" Or databasePath = "ERROR" Then
                LabEnter.Visible = False
            Else
                TryToOpenDatabase()
            End If
            PerformanceRecord("fin du chargement de la base")
            ' The slideshow browser stays hidden until TimShow fires once and brings it forward.
            If ConnectionIsActive Then
                PassMsg("Base de données chargée ... attendre ...")
                WebShow.Navigate(serverHttp & "/quavono/Slideshow.htm")
                TimShow.Enabled = True
            End If
            MnuDBCreate.Enabled = True
            MnuNoLic.Enabled = True
            MnuQuit.Enabled = True
            FrmStart.Close()
            ' While the downloads run, the login label is hidden and Quit is disabled, so the user
            ' can neither log in nor leave halfway; both come back at the end of this block.
            If ConnectionIsActive Then
                LabEnter.Visible = False
                MnuQuit.Enabled = False
                Dim fileName As String
                ' The check looks for four browser DLLs, but the repair deletes all of them and
                ' downloads five, so a single missing file causes a full, matching reinstall.
                If Not System.IO.File.Exists(appUserFolder & "EO.WebEngine.dll") Or Not System.IO.File.Exists(appUserFolder & "EO.WebBrowser.dll") Or Not System.IO.File.Exists(appUserFolder & "EO.WebBrowser.Winform.dll") Or Not System.IO.File.Exists(appUserFolder & "EO.Base.dll") Then
                    MsgBox("Ajout du nouveau navigateur Google : cliquer sur OK (durée 1 à 2 minutes) ...", MsgBoxStyle.Information, "AJOUT DU NAVIGATEUR GOOGLE")
                    MouseWait()
                    For Each fileName In System.IO.Directory.GetFiles(appUserFolder, "EO.*.dll")
                        System.IO.File.Delete(fileName)
                    Next fileName
                    VAR = ActionDownloadFile(serverHttp & "/util2/EO.Base.dll", appUserFolder & "EO.Base.dll")
                    VAR = ActionDownloadFile(serverHttp & "/util2/EO.Web.dll", appUserFolder & "EO.Web.dll")
                    VAR = ActionDownloadFile(serverHttp & "/util2/EO.WebBrowser.dll", appUserFolder & "EO.WebBrowser.dll")
                    VAR = ActionDownloadFile(serverHttp & "/util2/EO.WebBrowser.Winform.dll", appUserFolder & "EO.WebBrowser.Winform.dll")
                    VAR = ActionDownloadFile(serverHttp & "/util2/EO.WebEngine.dll", appUserFolder & "EO.WebEngine.dll")
                    MouseBack()
                    MsgBox("Ajout du navigateur réussi", MsgBoxStyle.Information, "AJOUT DU NAVIGATEUR GOOGLE")
                End If
                ' The printing support files arrive as one zip that is downloaded, unpacked into
                ' the app folder and then deleted.
                If Not System.IO.File.Exists(appUserFolder & "gsdll32.dll") Or Not System.IO.File.Exists(appUserFolder & "gswin32.exe") Or Not System.IO.File.Exists(appUserFolder & "gswin32c.exe") Then
                    MouseWait()
                    VAR = ActionDownloadFile(serverHttp & "/util2/gsMagickfiles.zip", appUserFolder & "gsMagickfiles.zip")
                    UnZip(appUserFolder & "gsMagickfiles.zip", appUserFolder)
                    TryToKill(appUserFolder & "gsMagickfiles.zip")
                    MouseBack()
                End If
                LabEnter.Visible = True
                MnuQuit.Enabled = True
            End If
            ' These checks run whether or not there is a connection, so an offline machine that
            ' has never downloaded the files still gets warned.
            If Not System.IO.File.Exists(appUserFolder & "EO.WebEngine.dll") Then
                MsgBox("Le téléchargement du navigateur n'a pas été réalisé. Il est recommandé de réinstaller Zentadex.", MsgBoxStyle.Exclamation, "ERREUR")
                MouseBack()
            End If
            If Not System.IO.File.Exists(appUserFolder & "gsdll32.dll") Then
                MsgBox("Le téléchargement du complément impression n'a pas été réalisé. Contacter le support.", MsgBoxStyle.Exclamation, "ERREUR")
                MouseBack()
            End If
            PerformanceRecord("fin du chargement de la fenêtre d'accueil")
            WebNews.ScrollBarsEnabled = False
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass PassLoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans PassLoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' An empty PasswordChar shows the typed password; CmdHidden_Click puts the asterisk back. Only
    ''' one of the two buttons is visible at a time.
    ''' </summary>
    Private Sub CmdReveal_Click(sender As Object, e As EventArgs) Handles CmdReveal.Click
        CmdReveal.Visible = False
        CmdHidden.Visible = True
        TxtPass.PasswordChar = ""
    End Sub

    Private Sub CmdHidden_Click(sender As Object, e As EventArgs) Handles CmdHidden.Click
        CmdReveal.Visible = True
        CmdHidden.Visible = False
        TxtPass.PasswordChar = "*"
    End Sub
    ''' <summary>
    ''' Checks in this order: the file exists, it is not a backup copy, a contributor base sits in
    ''' the data folder, and the example base is the latest one. Then it reconnects, opens the file,
    ''' records the first run of the day, validates and migrates through DatabaseCheck, and finishes
    ''' with AfterOpening. A missing file leaves the labels unchanged and inError False.
    ''' </summary>
    Private Sub TryToOpenDatabase()
        ' databasePath doit être initialisé une fois la variable vérifiée (existence et extension pgloc/pgweb/.mdb) '
        Dim BAckupDB As String
        If Not System.IO.File.Exists(databasePath) Then
            inError = False
            Exit Sub
        End If
        BAckupDB = System.IO.Path.GetFileName(databasePath)
        ' The prefix test is case-insensitive because the file name is upper-cased before Like
        ' compares it.
        If UCase(BAckupDB) Like "BACKUPA*" Or UCase(BAckupDB) Like "BACKUPB*" Or UCase(BAckupDB) Like "SAUVEGA*" Or UCase(BAckupDB) Like "SAUVEGB*" Then
            MsgBox("Les fichiers dont le nom commence par un des préfixes 'BackUpA', 'BackUpB', 'SauvegA', 'SauvegB' sont des sauvegardes de bases de données, et ne doivent pas être ouverts directement dans Zentadex. Pour les utiliser, il est nécessaire de leur attribuer un nouveau nom ne comportant aucun de ces préfixes.", MsgBoxStyle.Information, "ERREUR")
            LblBD.Text = "(sélectionner une autre base ...)"
            LblBD.Refresh()
            Exit Sub
        End If
        ' Contributor bases are accepted only when their full path starts with the data user
        ' folder; the same pattern later turns on contribMode in AfterOpening.
        If UCase(Path.GetFileName(databasePath)) Like "BASE_CONTRIBUTEUR_POUR_*.MDB" And Not UCase(databasePath) Like UCase(dataUserFolder) & "BASE_CONTRIBUTEUR_POUR_*.MDB" Then
            MsgBox("Votre base contributeur doit rester localisée dans 'C:\Zentadex2Data !", MsgBoxStyle.Information, "ERREUR")
            LblBD.Text = "(replacer votre base contributeur ...)"
            LblBD.Refresh()
            Exit Sub
        End If
        BAckupDB = System.IO.Path.GetFileName(databasePath)
        ' A plain string comparison: an example base whose name sorts before gExampleDB only
        ' triggers a warning, and opening goes ahead.
        If BAckupDB Like "Mon_Exemple*" And BAckupDB < gExampleDB Then MsgBox("Attention : cette base exemple n'est pas la plus récente, c'est '" & gExampleDB & "', qu'il est conseillé d'utiliser. Vous la trouverez dans C:\Zentadex2Data, en activant 'Ouvrir une autre base' ...", MsgBoxStyle.Information, "AVERTISSEMENT")

        ' Both Jet connections are closed before OpenDatabase reuses them. TestConnect runs here
        ' so that the web-service flags are fresh before AfterOpening reads them.
        odbj.Close() : odbjTaxo.Close() : TestConnect()
        OpenDatabase(databasePath, "")

        ' Only the stored two-digit day of the month is compared. If "05" is stored and today is
        ' the 6th, firstTimeToday becomes True and "06" is saved, so a second run the same day
        ' sees False.
        firstTimeToday = False
        Dim SysDay As String = FetchParameter(myUserId, "SYSDayOfMonth", "00")
        Dim CurDay As String = Format(DateAndTime.Day(Now), "00")
        If SysDay <> CurDay Then firstTimeToday = True
        StoreParameter(myUserId, "SYSDayOfMonth", CurDay)
        inError = False
        ' DatabaseCheck can swap databasePath for a migrated copy or clear it; on error the rest
        ' is skipped, so LblBD keeps the message DatabaseCheck set.
        DatabaseCheck(inError)
        If inError Then Exit Sub
        PerformanceRecord("début phase après ouverture")
        If ConnectionIsActive Then PassMsg("Base ouverte  ... attendre ...")
        AfterOpening()
        PerformanceRecord("fin phase après ouverture")
        ' The path label and the login label are set only after a successful open, which is what
        ' makes login possible.
        LblBD.Text = databasePath
        LabEnter.Visible = True
        If ConnectionIsActive Then PassMsg("Phase après ouverture terminée  ... attendre ...")

    End Sub

  ''' <summary>
  ''' One-shot timer started from the Load handler: it brings the slideshow forward, keeps the
  ''' border lines on top of it, and turns itself off.
  ''' </summary>
  Private Sub TimShow_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimShow.Tick
        WebShow.BringToFront()
        LineP1.BringToFront()
        LineP2.BringToFront()
        LineP3.BringToFront()
        LineP4.BringToFront()
        WebShow.Visible = True
        TimShow.Enabled = False
  End Sub
  Private Sub FrmMe_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
     ' Closes the registration and creation forms and clears the global fPASS reference to this
     ' form.
     FrmRegi.Close() : FrmCrea.Close() : fPASS = Nothing
  End Sub

  ''' <summary>
  ''' Writes the message into a small HTML page in the user folder and points WebNews at it;
  ''' DoEvents lets it paint before the caller carries on. A DPI factor above 100 switches to HTML
  ''' size 1. A positive sDelay blocks the UI thread for that many milliseconds.
  ''' </summary>
  Public Sub PassMsg(ByRef sVar As String, Optional ByRef sDelay As Integer = 0)
    ' Affiche sVar dans l'écran d'accueil, puis attend ventuellement lDelay ms'
    Dim HMTL As String, htmlFontsize As String
    htmlFontsize = "2"  ' Mettez 1 si écran 1920 pixels'
    If gFontDpiF > 100.0 Then htmlFontsize = "1"
    HMTL = "<!DOCTYPE HTML PUBLIC '-//W3C//DTD HTML 4.0 Transitional//EN'>"
    HMTL = HMTL & "<html><head></head><body bgcolor = '#999966' link=yellow alink=yellow vlink=yellow>"
    HMTL = HMTL & "<font face='verdana' color='#FFFFFF' size=" & htmlFontsize & "><b>" & sVar & "</b></font></body></html>"
    My.Computer.FileSystem.WriteAllText(appUserFolder & "CorePassMsg.htm", HMTL, False, System.Text.Encoding.UTF8)
    WebNews.Navigate(appUserFolder & "CorePassMsg.htm")
    Application.DoEvents()
    WebNews.Refresh()
    If sDelay > 0 Then Threading.Thread.Sleep(sDelay)

  End Sub
    ''' <summary>
    ''' Sets the web-service flags for the session. Offline, it picks a local notice page depending
    ''' on whether the program file changed since the last stored update stamp. Online, it probes
    ''' the database web service and the application server, shows the outcome, and appends "T" or
    ''' "F" for each probe to gInfoConnect.
    ''' </summary>
    Private Sub TestConnect()

        Dim HMTL As String = "", sVar As String
        Dim TDateString As String
        Dim idAvailable As Boolean, AvailableID As String = ""
        Dim ErrorNumber As String = ""
    Dim dte As Date
        Try
            WebServicesActive = False
            If Not ConnectionIsActive Then
                ' The program file's last-write time, formatted yyyyMMddHHmmss, is compared with
                ' the stored SYSLastUpdate. A difference means the program changed, so the
                ' "updated" variant of the offline page is shown.
                dte = File.GetLastWriteTime(appUserFolder & "Quavono.exe")
                HMTL = Format(dte, "yyyyMMddHHmmss")
                TDateString = FetchSystemParameter("SYSLastUpdate", "")
                If HMTL <> TDateString Then
                    If gFontDpiF <= 100.0 Then
                        WebNews.Navigate(appUserFolder & "CoreNotConnectedUpdated.htm")
                    Else
                        ' On high-DPI screens a temporary copy of the page is written with size=2
                        ' replaced by size=1, keeping the iso-8859-1 encoding so accented text
                        ' survives.
                        HMTL = My.Computer.FileSystem.ReadAllText(appUserFolder & "CoreNotConnectedUpdated.htm", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        HMTL = Replace(HMTL, "size=2", "size=1")
                        My.Computer.FileSystem.WriteAllText(appUserFolder & "temp$NotConnectedUpdated.htm", HMTL, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        WebNews.Navigate(appUserFolder & "temp$NotConnectedUpdated.htm")
                    End If
                Else
                    If gFontDpiF <= 100.0 Then
                        WebNews.Navigate(appUserFolder & "CoreNotConnected.asp")
                    Else
                        HMTL = My.Computer.FileSystem.ReadAllText(appUserFolder & "CoreNotConnected.asp", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        HMTL = Replace(HMTL, "size=2", "size=1")
                        My.Computer.FileSystem.WriteAllText(appUserFolder & "temp$NotConnected.asp", HMTL, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        WebNews.Navigate(appUserFolder & "temp$NotConnected.asp")
                    End If
                End If
                Application.DoEvents()
            Else
                If gWebProxy Then
                    sVar = "Proxy détecté ..." : PassMsg(sVar)
                    Application.DoEvents() : WebNews.Refresh() : Threading.Thread.Sleep(1500)
                End If
                NETWSIsActive = True
                ' Asks the service about a fixed probe identifier. A reply of "AVAILABLE" shows
                ' the service answered normally; any other result marks the database web service
                ' unusable for this session.
                idAvailable = WSvc.BaseIDAvailability("_AZERTXXX", AvailableID, ErrorNumber)
                If Not idAvailable Or AvailableID <> "AVAILABLE" Then
                    HMTL = "mais le serveur bases de données n'a pas répondu"
                    If ErrorNumber <> "" Then HMTL = "mais le serveur bases de données a répondu avec une erreur (" & ErrorNumber & ")"
                    NETWSIsActive = False
                    sVar = "Vous êtes connecté, " & HMTL & ". Certaines fonctionnalités seront inopérantes. Signalez ce problème au support ..." : PassMsg(sVar)
                    Application.DoEvents() : System.Threading.Thread.Sleep(3000) : WebNews.Refresh()
                Else
                    sVar = "Services Web Windows actifs" : PassMsg(sVar) : Application.DoEvents() : WebNews.Refresh() : WebServicesActive = True
                End If
                ' Mid(…,1,1) of the Boolean text gives "T" or "F", so gInfoConnect builds up a
                ' string of one-letter probe results.
                gInfoConnect = gInfoConnect & Mid(WebServicesActive.ToString, 1, 1)

                idAvailable = GSvc.FolderFileInfo("quavonocore/app", HMTL, ErrorNumber)
                If Not idAvailable Then
                    HMTL = "Le serveur de l'application n'a pas répondu"
                    If ErrorNumber <> "" Then HMTL = "Le serveur de l'application a répondu avec une erreur (" & ErrorNumber & ")"
                    sVar = HMTL & ". Certaines fonctionnalités seront inopérantes. Signalez ce problème au support ..." : PassMsg(sVar)
                    Application.DoEvents() : WebNews.Refresh() : System.Threading.Thread.Sleep(3000)
                End If
                gInfoConnect = gInfoConnect & Mid(idAvailable.ToString, 1, 1)
            End If
        Catch ex As Exception
            WebNews.Navigate(appUserFolder & "CoreNotConnected.asp")
            Application.DoEvents()
            ' Any failure while probing marks the whole session offline, so later code skips its
            ' online steps.
            ConnectionIsActive = False
            exMsg = ErrExplain("FrmPass TestConnect", ex.Message, SecureStr(ex.StackTrace), "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TestConnect : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub
    ''' <summary>
    ''' Reads the database's version rows. If the first character of the highest version differs
    ''' from the program's, it offers a migration into a new "_V2.mdb" file and opens that file.
    ''' Afterwards it rewrites the recent-databases file with the current path first. InError = True
    ''' leaves databasePath empty and tells TryToOpenDatabase to stop.
    ''' </summary>
    Private Sub DatabaseCheck(ByRef InError As Boolean)

        Dim DBListe(99) As String
        Dim pk As Integer, TheDataBasePath As String, RootDataBasePath As String
        Dim DodStr As String, DodpStr As String
        Dim vStr As String, hStr As String
        Dim data As DialogResult
        Dim dt As New DataTable
    Try
      ' Slots 1 to 99 of DBListe hold the recent paths read back below; slot 0 is not used.
      Array.Clear(DBListe, 0, 99)
      If ConnectionIsActive Then
                PgServiceIsActive = True
                PassMsg("Test du service Web PgService ... attendre ...")
            Else
                PgServiceIsActive = False
            End If
            Application.DoEvents()
            WebNews.Refresh()

            vStr = ActionMakeDataTable(dbMain, dt, "V_ID,V_NOM", "SYS_VERS", "", "V_NOM DESC", 0, False, True)

            ' Cette segmentation permet de se référer à la base décrite par la première ligne du SELECT 
            vStr = dt.DefaultView.Item(0)("V_NOM") : hStr = ""
            If Mid(vStr, 1, 1) <> Mid(gCurrentVersion, 1, 1) Then

                TheDataBasePath = Path.GetFileNameWithoutExtension(databasePath) : DodStr = TheDataBasePath & "_V2.mdb" : DodpStr = dataUserFolder & DodStr

                ' If a migrated copy already exists in the data folder, the old base is refused
                ' rather than migrated a second time.
                If Dir(DodpStr) <> "" Then
                    MsgBox("La base de données a déjà fait l'objet d'une migration, c'est la base après migration (" & DodStr & ") que vous devez utiliser avec Zentadex 2.", MsgBoxStyle.Exclamation, "ERREUR DANS LA SELECTION DE LA BASE")
                    InError = True
                    LblBD.Text = "Ouvrir une autre base ..."
                    databasePath = ""
                    Exit Sub
                End If

                data = MsgBox("Cette base de données '" & TheDataBasePath & "' (version " & vStr & ") n'est pas compatible avec la version de votre logiciel Zentadex 2, vous allez donc devoir faire migrer cette base vers la version 2." & vbCrLf & "Aucun risque, elle ne sera pas modifiée. Le processus créera une nouvelle base '" & DodStr & "'." & vbCrLf & "et la placera dans '" & dataUserFolder & "'." & vbCrLf & "Voulez-vous effectuer cette opération maintenant (Oui) ou préférez-vous la reporter à un moment plus opportun (Non) ? ", MsgBoxStyle.YesNo + MsgBoxStyle.Information + MsgBoxStyle.DefaultButton2, "MIGRATION DE LA BASE VERS LA VERSION 2")
                hStr = databasePath
                ' Choosing No, or the default button, clears databasePath and leaves without
                ' touching the recent-databases file.
                If data = System.Windows.Forms.DialogResult.No Then
                    InError = True : LblBD.Text = "Ouvrir une autre base ..." : databasePath = "" : Exit Sub
                End If
                ' hStr keeps the old path for MDBMigrate. The new database is the "_V2.mdb" name
                ' in the data folder, which becomes databasePath and is reopened straight away.
                MouseWait() : MDBMigrate(hStr) '  Le nom de la nouvelle base est DataBasePath ainsi que son chemin complet + nom '
                databasePath = DodpStr : OpenDatabase(DataBasePath, "") ' La base2 devient ouvrable '
                MouseBack()
            End If

            ' Re-écriture du fichier des bases récemment traitées'

            DodpStr = appUserFolder & "CoreZentadexDatabasePath.txt"
            ' With no recent-databases file yet, it is created holding only the current path.
            If Not My.Computer.FileSystem.FileExists(DodpStr) Then
                Dim fich As New StreamWriter(DodpStr, False, Encoding.UTF8)
                fich.WriteLine(DataBasePath)
                fich.Close()
            Else
                '       Extraction de la liste des chemins connus avec contrôle existence des fichiers (inutile)'
                Dim SR As New StreamReader(DodpStr, System.Text.Encoding.UTF8)
                pk = 0
                Do While Not SR.EndOfStream
                    hStr = SR.ReadLine()
                    ' Entries whose file no longer exists are dropped while reading, so the
                    ' rewritten list holds only existing files.
                    If My.Computer.FileSystem.FileExists(hStr) Then
                        pk = pk + 1 : DBListe(pk) = hStr
                    End If
                Loop
                SR.Close()
                '       Re-inscription de la nouvelle DataBasePath (en début de fichier) sauf si erreur'

                Dim fich As New StreamWriter(DodpStr, False, Encoding.UTF8)
                ' The current path is written first unless there was an error. The loop then skips
                ' every case-insensitive copy of it. For example, a file listing A, a missing B,
                ' then C, with C current, is rewritten as C then A.
                If Not InError Then fich.WriteLine(databasePath)
                For jj = 1 To pk
                    If UCase(DBListe(jj)) <> UCase(databasePath) Then
                        fich.WriteLine(DBListe(jj))
                    End If
                Next
                fich.Close()
            End If
            pk = 0
    Catch ex As Exception
      exMsg = ErrExplain("FrmPass DatabaseCheck", ex.Message, ex.StackTrace, "")
      If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
      MsgBox("Erreur dans DatabaseCheck : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
    End Try

  End Sub

    ''' <summary>
    ''' Loads everything that depends on the open database: the remembered user ID and scale, the
    ''' SYS_BASE identity row, the decentralised connection, the base's status and control key from
    ''' the web service, the status tooltips and icons, the cobs* settings, and contributor-mode
    ''' validation. Finally it starts the news timer. Any exception is reported and the remaining
    ''' steps are skipped.
    ''' </summary>
    Private Sub AfterOpening()

        Dim hStr As String, iStr As String, jj As Integer, sVar As String, tVar As String
        Dim DodStr As String, dStr As String, DataSet As Integer, SourceId As String
    Dim MyCoobxOooString As String, MasterCoobxOooString As String, MasterBaseId As String = ""
        Dim remarkOperate As String
        Dim ObseControl As String, idAvailable As Boolean, AvailableID As String = ""
        Dim ErrorNumber As String = ""
        Dim Xitem(9) As String, MasterVariant As String = ""
        Dim ConnectionString As String
        Dim pk As Integer, ir As Integer, rStr As String
        Dim dtParse As Date

        Try


            myUserId = ""
            sVar = appUserFolder & "CoreZentadexUserId.txt"
            ' The user ID saved by StartApp is prefilled; with no file or an empty file, "admin"
            ' is used.
            If File.Exists(sVar) Then myUserId = File.ReadAllText(sVar, Encoding.UTF8)
            If myUserId = "" Then myUserId = "admin"

            TxtID.Text = myUserId
            ' Val turns the stored text into a number and gives 0 for text that is not numeric.
            gscaleFactor = Val(FetchParameter(myUserId, "USERScaleFactor", "1.00"))

            CboOperate.BackColor = natgreen
            CboOperate.Enabled = True
            FraContrib.Visible = False
            TrigvalIdentify()
            ' The mode list holds one entry, so StartApp always saves "mode standard" and the
            ' viewer-option test in CmdEnterOrLabEnter never matches.
            With CboOperate
                .Items.Clear()
                .Items.Add("mode standard")
            End With
            CboOperate.SelectedIndex = 0

            ' Identity globals are reset before reading SYS_BASE, so a base with no SYS_BASE row
            ' counts as anonymous.
            baseDatH = System.DateTime.Now.ToString("dd/MM/yyyy HH:mm") : baseID = "" : baseMasterID = "" : baseType = "" : baseMasterType = ""
            WebCommIsActive = False : CobsCommIsActive = False
            ImaWCommActive.Visible = False
            ImaWCommInactive.Visible = False
            ImaCobsComm.Visible = False
            DodStr = ""
            If ConnectionIsActive Then PassMsg("Identification de la base ... attendre ...")
            Dim dt2 As New DataTable

            hStr = ActionMakeDataTable(dbMain, dt2, "B_ID,B_PARENT_ID,B_PARENT_EMAIL,B_RELV,B_SITE,B_SRCE,B_OBSE", "SYS_BASE", "", "", 0, False, True)
            If dt2.Rows.Count > 0 Then
                baseID = SnN(dt2.DefaultView().Item(0)("B_ID"))
                baseMasterID = SnN(dt2.DefaultView().Item(0)("B_PARENT_ID"))
                gConnDEC = SnN(dt2.DefaultView().Item(0)("B_PARENT_EMAIL"))
                ' For non-"D" bases, an empty replication option becomes "CENTRAL" whenever a
                ' master is set. CmdEnterOrLabEnter later takes away the matching write rights.
                If baseID <> "D" Then
                    replicOptRELV = SnN(dt2.DefaultView().Item(0)("B_RELV"))
                    If replicOptRELV = "" And baseMasterID <> "" Then replicOptRELV = "CENTRAL"
                    replicOptSITE = SnN(dt2.DefaultView().Item(0)("B_SITE"))
                    If replicOptSITE = "" And baseMasterID <> "" Then replicOptSITE = "CENTRAL"
                    replicOptSRCE = SnN(dt2.DefaultView().Item(0)("B_SRCE"))
                    If replicOptSRCE = "" And baseMasterID <> "" Then replicOptSRCE = "CENTRAL"
                    replicOptOBSE = ""
                    If replicOptOBSE = "" And baseMasterID <> "" Then replicOptOBSE = "CENTRAL"

                    '               Fichier fichier de liaison déjà ouvert'
                    dStr = PathRadical(databasePath) & ".cfg" : DodStr = ""
                    If File.Exists(dStr) Then
                        Using preadr As New StreamReader(dStr, System.Text.Encoding.UTF8)
                            DodStr = Trim(preadr.ReadLine)
                            If Mid(DodStr, 1, 1) <> "<" Then DodStr = "<" & DodStr & ">"
                        End Using
                    End If
                End If
            End If

            ImaWCommInactive.Left = 2 : sVar = "" : tVar = ""
            TxtBase.Text = "---"
            Stt.SetToolTip(TxtBase, "Cette base de données est une base anonyme (sans identifiant) - Cliquer ici et voir aide")
            '       Tentative de reconstruire la connexion avec la base centrale pour les bases décentralisées'
            If baseID = "D" And baseMasterID <> "" And gConnDEC Like "<*>" Then

                baseID = "" : baseType = "D"
                dStr = PC1Decrypt(gConnDEC, codeP2) : dStr = Mid(dStr, 7, Len(dStr) - 6) : Xitem = Split(dStr, "§") ' Et enlève CONNEC'
                gPgSchema = TagParsing(dStr, "Schema=", ";", 1, Nothing, False, Nothing)
                odbpgDec.ConnectionString = Xitem(0) & "Timeout=120;CommandTimeout=120;"
                Stt.SetToolTip(TxtBase, "Identifiant de la base Web de rattachement")
                TxtBase.Text = "Base décentralisée rattachée à " & baseMasterID
            End If
            '       Lecture du statut de la base'
            If baseID <> "" And ConnectionIsActive Then
                gIdDataSet = 1
                If baseID = "EXEMPLE" Then gIdSource = "1"    ' Ou qqchose qui vient du serveur central'
                tVar = ""
                ' sVar receives the status record and tVar any error text. No answer, or any error
                ' text, leaves web communication off and skips every check below.
                idAvailable = WSvc.BaseIDAvailability(baseID, sVar, tVar)
                If Not idAvailable Or tVar <> "" Then
                    Stt.SetToolTip(ImaWCommInactive, "La communication Web entre bases est active en principe, mais le serveur n'est pas disponible (vérifiez à l'aide du site de Zentadex), ou vous n'êtes pas connecté à Internet...")
                    WebCommIsActive = False
                Else
                    ' "AVAILABLE" means the identifier is not registered on the server, which is
                    ' why an urgent message is shown.
                    If sVar = "AVAILABLE" Then
                        MsgBox("L'identifiant '" & baseID & "' n'est pas enregistré sur Internet ! Prévenir d'urgence le support de Zentadex !", MsgBoxStyle.Exclamation, "ERREUR")
                        Stt.SetToolTip(ImaWCommInactive, "L'identifiant '" & baseID & "' n'est pas enregistré ! Prévenir d'urgence le support de Zentadex !")
                    Else
                        ' The status fields are separated by Chr(162): 1 is the base type, 2 is
                        ' the master ID, 3 is the control key (wrapped in brackets here to match
                        ' the .cfg form), and 4 is kept in hStr.
                        Xitem = sVar.Split(Chr(162))
                        baseType = Xitem(1)
                        iStr = Xitem(2)
                        dStr = "<" & Xitem(3) & ">"
                        hStr = Xitem(4)
                        Stt.SetToolTip(ImaWCommActive, "La communication Web entre bases est active ...")
                        WebCommIsActive = True
                        ' A master ID on the server that differs from the local one turns
                        ' communication off. When they match and a master exists, the master's own
                        ' record is fetched: a type "S" base needs a master of type "M", while
                        ' other types accept "M" or "I". A mismatch only shows a message.
                        If baseMasterID <> iStr Then ' Pas concordance avec le statut principal'
                            If baseType = "S" Then Stt.SetToolTip(ImaWCommInactive, "L'identifiant '" & baseMasterID & "' ne correspond pas à la base maîtresse enregistrée ! En conséquence la communication Web entre bases a été désactivée ...")
                            WebCommIsActive = False
                        Else
                            '       Je suis une base subordonnée et à traiter : controle du type de ma base maîtresse'
                            If baseMasterID <> "" Then
                                sVar = "" : tVar = ""
                                idAvailable = WSvc.BaseIDAvailability(baseMasterID, sVar, tVar)
                                If idAvailable And sVar <> "" Then
                                    MasterVariant = sVar
                                    Dim xItem2 As String() = MasterVariant.Split(Chr(162))
                                    If baseType = "S" Then
                                        If xItem2(1) <> "M" Then
                                            MsgBox("Votre base maîtresse est du type " & xItem2(1) & " au lieu de M, et n'est donc plus accessible." & vbCrLf & "Erreur à signaler au support.", MsgBoxStyle.Exclamation, "ERREUR FATALE")
                                        End If
                                    Else
                                        If xItem2(1) <> "M" And xItem2(1) <> "I" Then
                                            MsgBox("Votre base serveur est du type " & xItem2(1) & " au lieu de M ou I, et n'est donc plus accessible." & vbCrLf & "Erreur à signaler au support.", MsgBoxStyle.Exclamation, "ERREUR FATALE")
                                        End If
                                    End If
                                End If
                            End If
                        End If
                        ' A missing .cfg key, or one that differs from the server's, turns
                        ' communication off even when everything else matched.
                        If DodStr = "" Then
                            Stt.SetToolTip(ImaWCommInactive, "La clé de contrôle est introuvable ! En conséquence la communication Web entre bases a été désactivée ...")
                            WebCommIsActive = False
                            Application.DoEvents()
                        Else
                            If dStr <> DodStr Then
                                Stt.SetToolTip(ImaWCommInactive, "La clé de contrôle n'est pas valide ! En conséquence la communication Web entre bases a été désactivée ...")
                                dStr = "La clé de contrôle n'est pas valide ! En conséquence la communication Web entre bases a été désactivée ..."
                                PassMsg(dStr)

                                WebCommIsActive = False
                                Application.DoEvents()
                            End If
                        End If
                    End If
                End If
            End If
            If baseID <> "" Then
                Stt.SetToolTip(TxtBase, "Identifiant de la base (type indéfini ????) - Cliquer ici et voir aide")
                If baseMasterID <> "" Then
                    TxtBase.Text = baseID & "  (" & baseMasterID & ")"
                    If baseType = "S" Then Stt.SetToolTip(TxtBase, "Identifiant de la base subordonnée (et identifiant de sa base maîtresse) - voir aide")
                Else
                    TxtBase.Text = baseID
                    If baseType = "M" Then Stt.SetToolTip(TxtBase, "Identifiant de la base maîtresse - Cliquer ici et voir aide")
                    If baseType = "I" Then Stt.SetToolTip(TxtBase, "Identifiant de la base (indépendante) - Cliquer ici et voir aide")
                End If
                ' The active and inactive icons are set as a pair, so exactly one of them shows
                ' for an identified base.
                If WebCommIsActive Then ImaWCommActive.Visible = True : ImaWCommInactive.Visible = False Else ImaWCommActive.Visible = False : ImaWCommInactive.Visible = True
            End If
            '  Variables concernant COBS'
            cobsActivation = FetchParameter("admin", "COBSActivation", "") : hStr = ""
            ' An empty cobs activation setting is filled in from a downloaded list when baseID
            ' appears in it. It only turns on when web communication is active and the activation
            ' value equals this baseID.
            If cobsActivation = "" Then
                dStr = GetWebData(serverHttp & "/scienalice/COBSlist.txt", "")
                If IsAmong(baseID, dStr) Then cobsActivation = baseID : hStr = "A"
            End If
            cobsCoorDefault = FetchParameter("admin", "COBSCoorDefault", "")
            cobsBlurringSend = ""
            cobsRestrictSendClause = FetchParameter("admin", "CobsRestrictSendClause", "")
            If WebCommIsActive Then
                If cobsActivation = baseID Then CobsCommIsActive = True Else CobsCommIsActive = False
                If CobsCommIsActive Then ImaCobsComm.Visible = True : ImaCobsComm.Left = 48
            End If
            nattempts = 0
            ' La base de données principale est-elle une base contributeur ?
            contribMode = False
            ' For a contributor base, dStr becomes the text after "_POUR_" (six characters) in the
            ' upper-cased name; a name ending "_POUR_ABC" gives "ABC". This must equal the master
            ' returned by ContribRoot.
            If UCase(databasePath) Like UCase(dataUserFolder) & "BASE_CONTRIBUTEUR_POUR_*.MDB" Then
                contribBaseID = baseID : dStr = "" : hStr = UCase(Radical(databasePath))
                pk = InStr(hStr, "_POUR_") : dStr = Mid(hStr, pk + 6, 255)

                If WebServicesActive And contribBaseID <> "" Then
                    ContribRoot(contribBaseID, contribMaster, contribPfx)
                    If dStr = contribMaster Then
                        ' Online validation stores an encrypted "CONTRIB" plus today's yyyyMMdd in
                        ' B_OBSE. Later offline runs check how old that stamp is.
                        hStr = "CONTRIB" & Format(Now, "yyyyMMdd") : hStr = PC1Crypt(hStr, "<CONTRIB_KEY>")
                        rStr = ActionNonQuery(dbMain, "UPDATE SYS_BASE SET B_OBSE = " & SON(hStr, False), "", True) ' Posé pour 4 jours'
                        contribMode = True
                    Else
                        MsgBox("Base contributeur non valide !", MsgBoxStyle.Exclamation, "ERREUR")
                        contribMode = False
                    End If
                Else
                    dt2 = New DataTable
                    rStr = ActionMakeDataTable(dbMain, dt2, "B_OBSE", "SYS_BASE", "", "", 0, False, True)
                    If dt2.Rows.Count > 0 Then obsecontrib = SnN(dt2.DefaultView().Item(0)(0))
                    hStr = PC1Decrypt(obsecontrib, "<CONTRIB_KEY>")
                    ' After decryption, the eight characters from position 8 are the date that
                    ' follows "CONTRIB". A stamp two days old gives ir = 2, which is accepted;
                    ' four days or more is refused. A stamp that does not parse keeps ir = 999.
                    sVar = Mid(hStr, 8, 8)
                    rStr = ConvertToDate(sVar, dtParse) : ir = 999 ' 4 jours autorisés
                    If rStr = "" Then ir = DateDiff("d", dtParse, Now)
                    If ir < 4 Then
                        contribMode = True
                    Else
                        MsgBox("Votre base contributeur n'a pas été connectée depuis " & ir.ToString & " jours et n'est plus valide !", MsgBoxStyle.Exclamation, "ERREUR")
                        contribMode = False
                    End If
                End If
            End If
            TxtPass.Focus() ' Double sécurisation pour forcer la saisie du focus. Repasser ici avant le lance-klaxon. Sinon le logo Zentadex14 apparaît constamment'
            TxtID.Focus()
            TxtPass.Focus()
            demoMode = False
            If ConnectionIsActive Then PassMsg("Calcul nombre d'observations ... attendre ...")
            '   Nombre d'observations dans demoMode max 
            dt2 = New DataTable : rStr = ActionMakeDataTable(dbMain, dt2, "COUNT(*) AS KONT", "OBVEVIO_OBSE", "", "", 0, False, True)

            ' News loading is deferred to the one-shot TimNews so that the status messages above
            ' stay visible first.
            If ConnectionIsActive Then
                PassMsg("Chargement des 'news' ... attendre ...") : TimNews.Enabled = True
                ApplicationUpdate()
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass AfterOpening", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans AfterOpening : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Searches contribParam slots 1 to 99 and returns the contribParamNom at the first match. It
    ''' returns "" for empty input or when nothing matches.
    ''' </summary>
    Private Function FetchContribParam(ByVal sVar As String) As String
        FetchContribParam = ""
        If sVar <> "" Then
            For jj = 1 To 99
                If contribParam(jj) = sVar Then
                    FetchContribParam = contribParamNom(jj)
                    Exit For
                End If
                If jj = 98 Then FetchContribParam = ""
            Next
        End If

    End Function

    Private Sub FrmPass_KeyPress(sender As Object, e As KeyPressEventArgs) Handles MyBase.KeyPress
        ' The Enter key follows the same rule as clicking: login works only while LabEnter is
        ' visible, which happens only after a database has opened.
        If e.KeyChar = Chr(13) Then ' ENTER
            If LabEnter.Visible Then CmdEnterOrLabEnter()
        End If
    End Sub

    ''' <summary>
    ''' Support mode is turned off first, so a wrong entry also disables it. The trimmed input must
    ''' match the fixed support password exactly.
    ''' </summary>
    Private Sub ImaBase_dblClick() Handles ImaBase.DoubleClick

        supportFunctionality = False
        Dim iStr As String = Trim(InputBox("Introduisez ici votre mot de passe support", "FONCTIONNALITE SUPPORT"))
        If iStr = "<SUPPORT_PASSWORD>" Then supportFunctionality = True : MsgBox("Fonctionnalité support activée ...", MsgBoxStyle.Information, "OK") Else MsgBox("Mot de passe incorrect !", MsgBoxStyle.Information, "ERREUR")

  End Sub

    Private Sub LabEnter_Click(sender As Object, e As EventArgs) Handles LabEnter.Click
        MouseWait()
        CmdEnterOrLabEnter()
        MouseBack()
    End Sub

    ''' <summary>
    ''' Stores the screen size and working area for later windows, then looks up the typed ID among
    ''' all user rows. The typed password must equal the stored one after CypherPC1 decryption. On
    ''' success the user's rights are loaded, trimmed by licence, decentralisation and replication
    ''' options, and StartApp opens the main window. Failures count towards the five-attempt limit.
    ''' </summary>
    Private Sub CmdEnterOrLabEnter()

        Try

            gLogicalScreenWidth = Screen.FromControl(Me).Bounds.Width
            gLogicalScreenHeight = Screen.FromControl(Me).Bounds.Height
            gWorkingAreaWidth = Screen.FromControl(Me).WorkingArea.Width
            gWorkingAreaHeight = Screen.FromControl(Me).WorkingArea.Height

            ' No login without a real database: an empty path, the "ERROR" marker, or a path
            ' DirPlus does not resolve stops here without counting an attempt.
            If databasePath = "" Or DirPlus(databasePath) = "" Or databasePath = "ERROR" Then Exit Sub
            Dim rsP As New DataTable, idx As Integer
            Dim remarkOperate = CboOperate.Text
            viewerOption = False
            If remarkOperate = "visionneuse COBS (test)" Then viewerOption = True
            Dim TxtIDStr As String = TxtID.Text
            gFieldMode = ""
            Dim rstr As String, zStr As String
            rstr = ActionMakeDataTable(dbMain, rsP, "USER_ID,USER_SRCE_ID,USER_PASS,USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE,USER_AUTH_CART,USER_AUTH_CHOI,USER_AUTH_TAXO,USER_AUTH_CONF", "OBVEVIO_USER", "", "", 0, False, True)

            ' DataView.Find needs the sort set on USER_ID. With CaseSensitive on, "Admin" does not
            ' find a row stored as "admin".
            rsP.CaseSensitive = True ' nécessaire pour le DataView.Sort avec le Find s'il y a des champs vides'
            rsP.DefaultView.Sort = "USER_ID"
            idx = rsP.DefaultView.Find(TxtIDStr)
            If idx >= 0 Then
                If TxtPass.Text = CypherPC1("DECRYPT", SnN(rsP.DefaultView.Item(idx)("USER_PASS"))) Then
                    Label2.Text = "Correct. Chargement en cours ..." : Me.Refresh()
                    myUserID = TxtIDStr
                    myUserPass = TxtPass.Text
                    myUserSrceID = LnN(rsP.DefaultView.Item(idx)("USER_SRCE_ID"))
                    myUserSrceName = "" : Dim rsm As New DataTable
                    rstr = ActionMakeDataTable(dbMain, rsm, "SRCE_ID,SRCE_NOM,SRCE_PRENOM", "OBVEVIO_SRCE", "SRCE_ID = " & myUserSrceID, "", 0, False, True)
                    If rsm.Rows.Count > 0 Then myUserSrceName = Trim(SnN(rsm.Rows(0)("SRCE_NOM")) & " " & SnN(rsm.Rows(0)("SRCE_PRENOM")))
                    OK_Obse = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_OBSE"))
                    OK_Relv = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_RELV"))
                    OK_Site = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_SITE"))
                    OK_Srce = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_SRCE"))
                    If Not noLicense Then
                        OK_Cart = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_CART"))
                        OK_Choi = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_CHOI"))
                        OK_Taxo = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_TAXO"))
                        OK_Conf = SnN(rsP.DefaultView.Item(idx)("USER_AUTH_CONF"))
                        ' When the rights include R or C, every E and A is removed; "RAE" becomes
                        ' "R".
                        If OK_Conf Like "*R*" Or OK_Conf Like "*C*" Then
                            zStr = Replace(OK_Conf, "E", "")
                            OK_Conf = Replace(zStr, "A", "")
                        End If
                        ' A decentralised base loses the CHOI rights and keeps CONF only when it
                        ' is exactly "R". CENTRAL replication options then clear the matching edit
                        ' rights.
                        If baseMasterID <> "" Then ' Base décentralisée
                            OK_Choi = ""
                            If OK_Conf <> "R" Then OK_Conf = ""
                        End If
                        If replicOptRELV = "CENTRAL" Then OK_Relv = ""
                        If replicOptSITE = "CENTRAL" Then OK_Site = ""
                        If replicOptSRCE = "CENTRAL" Then OK_Srce = ""
                    End If
                    StartApp()
                Else
                    TxtID.Focus()
                    ' A wrong password clears only the password and blinks it. The fifth failure
                    ' of either kind quits through MnuQuitClick; for example, three unknown IDs
                    ' followed by two wrong passwords ends the session.
                    MakeControlBlink(TxtPass) : TxtPass.Text = "" : Label5.Visible = True
                    nattempts = nattempts + 1
                    If nattempts > 4 Then
                        MsgBox("Encore erroné. Trop de tentatives!", MsgBoxStyle.Critical, "ERREUR DE MOT DE PASSE")
                        MnuQuitClick()
                        Exit Sub
                    End If
                End If
            Else
                ' An unknown ID clears both boxes. On the fifth failure the form closes directly
                ' instead of going through MnuQuitClick.
                MakeControlBlink(TxtID) : TxtID.Text = "" : TxtPass.Text = "" : Label5.Visible = True
                nattempts = nattempts + 1
                If nattempts > 4 Then
                    MsgBox("Encore erroné. Trop de tentatives!", MsgBoxStyle.Critical, "ERREUR DE MOT DE PASSE")
                    Me.Close()
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmPass CmdEnterOrLabEnter", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans CmdEnterOrLabEnter : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub
    Private Sub TxtID_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtID.GotFocus
        Label5.Visible = False
    End Sub
    Private Sub TxtPass_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtPass.GotFocus
        Label5.Visible = False
    End Sub

    ''' <summary>
    ''' Saves the user ID for prefilling next time and the mode text, stores the viewer choice as a
    ''' user parameter, stops the slideshow and opens the main MDI window. This form stays open.
    ''' </summary>
    Private Sub StartApp()
        File.WriteAllText(appUserFolder & "CoreZentadexUserId.txt", myUserID, Encoding.UTF8)
        File.WriteAllText(appUserFolder & "CoreZentadexOperate.txt", CboOperate.Text, Encoding.UTF8)
        Dim ZSK As String = ""
        If viewerOption Then ZSK = "COBSVIEWER"
        StoreParameter(myUserID, "SYSViewerOption", ZSK, "")
        WebShow.Stop()

        fMDI = New FrmMDI
        fMDI.Show()

    End Sub
    Private Sub MnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MnuQuit.Click
        MnuQuitClick()
    End Sub

    Private Sub MnuQuitClick()
        ' The flags are set before anything closes, so the main window's own close handling can
        ' tell this is a forced quit. Reading My.Forms.FrmMDI creates the default instance if none
        ' exists, so Close always has a target.
        quitIsAllowed = True : quitIsForced = True
        My.Forms.FrmMDI.Close() : My.Forms.FrmMDI = Nothing
        Me.Close()
    End Sub

    Private Sub MnuNoLicHelp_Click(sender As Object, e As EventArgs) Handles MnuNoLicHelp.Click
        Shell_Execute(serverHttp & "/v2/zentadex_modes_speciaux.pdf")
    End Sub

    Private Sub MnuContribCreate_Click(sender As Object, e As EventArgs) Handles MnuContribCreate.Click
        ' Only one registration form at a time: it is created once and brought to the front
        ' afterwards.
        If fRegi Is Nothing Then
            fRegi = New FrmRegi
            fRegi.Show()
        Else
            fRegi.BringToFront()
        End If
    End Sub

    Private Sub MnuLoadAnother_Click(sender As Object, e As EventArgs) Handles MnuLoadAnother.Click
        Try
            ' The current label is kept so that Cancel can restore it and show the login label
            ' again.
            Dim DodStr = LblBD.Text : LblBD.Text = "(attendre ...)" : LblBD.Refresh()
            LabEnter.Visible = False
            With DiaLoadOpen
                Environment.CurrentDirectory = BDDFolder
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Filter = "Fichiers BD (*.mdb, *.pgloc, *.pgweb)|*.mdb;*.pgloc;*.pgweb"
                .FilterIndex = 1
                .Title = "Se connecter à une base de données"
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    TxtBase.Text = ""
                    ImaWCommActive.Visible = False
                    ImaWCommInactive.Visible = False
                    ImaCobsComm.Visible = False
                    ' All three connections are closed before the switch, and BDDFolder remembers
                    ' the chosen folder for the next dialog.
                    databasePath = .FileName : odbj.Close() : odbjTaxo.Close() : odbpg.Close()
                    BDDFolder = Path.GetDirectoryName(.FileName)
                    TryToOpenDatabase()
                Else
                    LblBD.Text = DodStr : LblBD.Refresh() : LabEnter.Visible = True
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass MnuLoadAnother", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuLoadAnother : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub ApplicationUpdate()

        ' Appends "T" or "F" for the connection state to gInfoConnect and resets toBeClosed.
        gInfoConnect = gInfoConnect & Mid(ConnectionIsActive.ToString, 1, 1)
        toBeClosed = False
        Try
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass ApplicationUpdate", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ApplicationUpdate : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    Private Sub MnuDBLocal_Click(sender As Object, e As EventArgs) Handles MnuDBLocal.Click
        ' gCreaMode records which creation path was chosen for the later steps.
        gCreaMode = "LOCAL"
        LblBD.Text = "(attendre ...)" : LblBD.Refresh()
        ForMnuJETMDBEmbryo("Créer une nouvelle base de données locale .mdb vide et s'y connecter")
    End Sub
    Private Sub MnuDBRemote_Click(sender As Object, e As EventArgs) Handles MnuDBRemote.Click
        MsgBox("Cette création n'est pas automatique, elle nécessite l'intervention du support, auprès duquel vous devez faire votre demande par écrit (support@zentadex.example)", MsgBoxStyle.Information, "INFO")
        gCreaMode = "REMOTE"
        ' Same single-instance pattern as the registration form.
        If fCrea Is Nothing Then
            fCrea = New FrmCrea
            fCrea.Show()
        Else
            fCrea.BringToFront()
        End If
    End Sub
    ''' <summary>
    ''' The user picks a target .mdb, the template file from the user folder is copied over it
    ''' (overwriting an existing file) and the result is opened. When the template is missing,
    ''' TryToOpenDatabase finds no file and returns without a message.
    ''' </summary>
    Public Sub ForMnuJETMDBEmbryo(ByVal sTitle As String)
        ' Méthode utilisée par les deux formulaires'
        Dim exuri As String
        Try
            LabEnter.Visible = False
            With DiaLoadSave
                Environment.CurrentDirectory = BDDFolder
                .InitialDirectory = Environment.CurrentDirectory

                .FileName = ""
                .Filter = "MDB Files (*.mdb)|*.mdb"
                .FilterIndex = 1
                .Title = sTitle
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    databasePath = .FileName : BDDFolder = Path.GetDirectoryName(.FileName)
                    exuri = appUserFolder & "CoreZentadex_Embryo.jpg"
                    If File.Exists(exuri) Then File_Copy(exuri, databasePath, True)
                    TryToOpenDatabase()
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass ForMnuJETMDBEmbryo", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ForMnuJETMDBEmbryo : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    Private Sub MnuDBexample_Click(sender As Object, e As EventArgs) Handles MnuDBexample.Click
        LblBD.Text = "(attendre ...)" : LblBD.Refresh()
        ForMnuJETMDBExample("Créer une nouvelle base de données exemple et s'y connecter")
    End Sub
    ''' <summary>
    ''' Same flow as ForMnuJETMDBEmbryo, but with the example template, so the new base starts with
    ''' sample content.
    ''' </summary>
    Private Sub ForMnuJETMDBExample(ByVal sTitle As String)
        Dim exuri As String
        Try
            LabEnter.Visible = False
            With DiaLoadSave
                Environment.CurrentDirectory = BDDFolder
                .InitialDirectory = Environment.CurrentDirectory

                .FileName = ""
                .Filter = "MDB Files (*.mdb)|*.mdb"
                .FilterIndex = 1
                .Title = sTitle
                If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    databasePath = .FileName : BDDFolder = Path.GetDirectoryName(.FileName)
                    exuri = appUserFolder & "CoreZentadex_Example.jpg"
                    If File.Exists(exuri) Then File_Copy(exuri, databasePath, True)
                    TryToOpenDatabase()
                End If
            End With
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass ForMnuJETMDBExample", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ForMnuJETMDBExample : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Hovering hides the logo to show what lies beneath it, and Refresh repaints at once; leaving
    ''' shows the logo again.
    ''' </summary>
    Private Sub PhoLogo_MouseEnter(sender As Object, e As EventArgs) Handles PhoLogo.MouseEnter
        PhoLogo.Visible = False : Me.Refresh()
    End Sub

    Private Sub PhoLogo_MouseLeave(sender As Object, e As EventArgs) Handles PhoLogo.MouseLeave
        PhoLogo.Visible = True
    End Sub

    ''' <summary>
    ''' Resets the tick count and switches the target, so a second call during a blink restarts the
    ''' sequence on the new control.
    ''' </summary>
    Public Sub MakeControlBlink(ByVal TheBlinkingControl As Control)
        Try
            iBlink = 0 : cBlink = TheBlinkingControl : TimBlink.Enabled = True
        Catch ex As Exception
            exMsg = ErrExplain("FrmPass MakeControlBlink", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dand MakeControlBlink : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
    ''' <summary>
    ''' Each tick toggles visibility. Tick 6 (iBlink &gt; 5) forces the control visible, stops the
    ''' timer and gives it focus, so a visible control ends up hidden and shown three times. Any
    ''' exception just stops the timer.
    ''' </summary>
    Private Sub TimBlink_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimBlink.Tick
        Try
            iBlink = iBlink + 1 : bq = 5
            If Not (cBlink Is Nothing) Then
                If cBlink.Visible Then cBlink.Visible = False Else cBlink.Visible = True
                If iBlink > bq Then cBlink.Visible = True
            End If
            If iBlink > bq Then TimBlink.Enabled = False : cBlink.Focus()
        Catch
            TimBlink.Enabled = False
        End Try
    End Sub

    Private Sub Webshow_Navigated(sender As Object, e As WebBrowserNavigatedEventArgs) Handles WebShow.Navigated
        ' Scrollbars are switched off again after every navigation of the slideshow browser.
        WebShow.ScrollBarsEnabled = False
    End Sub

    Private Sub LblTaxRef_Click(sender As Object, e As EventArgs) Handles LblTaxRef.Click

        ' Starts an external program minimised, using a fixed path and fixed arguments; if it
        ' fails to start, the exception is not caught here.
        Dim myProcessStartInfo As ProcessStartInfo = New ProcessStartInfo("C:\Program Files\BlueStacks_nxt\HD-Player.exe", " --instance Nougat32 --cmd launchApp --package telrazo.serenomad -- minimized")
        myProcessStartInfo.WindowStyle = ProcessWindowStyle.Minimized

            Process.Start(myProcessStartInfo)

    End Sub


    Private Sub FrmMe_MouseDown(sender As Object, e As MouseEventArgs) Handles MyBase.MouseDown

      ' The offset is taken from screen coordinates. With the cursor at (500,300) and the form at
      ' (400,250), the offset is (100,50).
      X = Control.MousePosition.X - Me.Location.X
      Y = Control.MousePosition.Y - Me.Location.Y

  End Sub

  Private Sub FrmMe_MouseMove(sender As Object, e As MouseEventArgs) Handles MyBase.MouseMove

          ' Moves only while the left button is held. Continuing the example, a cursor at
          ' (520,310) puts the form at (420,260).
          If Not e.Button = System.Windows.Forms.MouseButtons.Left Then Exit Sub
          newpoint = Control.MousePosition
          newpoint.X -= X : newpoint.Y -= Y : Me.Location = newpoint

  End Sub

    Private Sub FrmPass_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        ' Forces a full repaint after a resize.
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Opens the local reference database with its password and reads one field from a fixed
    ''' taxonomy row as the reference version for both gTAXREFVersion and the label. Without that
    ''' row, ExecuteScalar returns Nothing and the label is left empty.
    ''' </summary>
    Private Sub TaxRefVersion()
        ' Requête chargée pour accélérer'
        Dim Sql As String = "SELECT TAXO_LMOD_USER_ID FROM OBVEVIO_TAXO WHERE TAXO_ID = 100000"
        Dim ConnectionString As String = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb
        Dim theVersion As String
        Using Connection As New OleDbConnection(ConnectionString)
            Connection.Open()
            Using command As New OleDbCommand(Sql, Connection)
                theVersion = command.ExecuteScalar
            End Using
            Connection.Close()
        End Using
        gTAXREFVersion = theVersion
        LblTaxRef.Text = theVersion
    End Sub

    ''' <summary>
    ''' Handles three package/marker pairs, two in the app folder and one in the data folder. When a
    ''' package is newer than its marker, it is renamed to .zip, the marker is deleted, and the
    ''' archive is unpacked into the same folder. Any exception silently ends the routine, so later
    ''' pairs wait until the next run.
    ''' </summary>
    Private Sub TryFileUpdates()

            ' Mise à  jour des sous-répertoires de app  ou data
            Try
                Dim vFile1 As String
                Dim vFile2 As String
            ' Suppression des fichiers d'aide hors application / ancienne version
            vFile1 = appUserFolder & "help.jpg"
            vFile2 = appUserFolder & "CoreQuavonoQuidFR.rtf"
            If System.IO.File.Exists(vFile1) Then
                If FileDateTime(vFile1) > FileDateTime(vFile2) Then
                    ' Any earlier .zip of the same name is deleted first, because RenameFile fails
                    ' when the target name already exists.
                    TryToKill(appUserFolder & "help.zip")
                    My.Computer.FileSystem.RenameFile(vFile1, "help.zip")
                    TryToKill(vFile2)
                    UnZip(appUserFolder & "help.zip", appUserFolder)
                End If
            End If
            vFile1 = appUserFolder & "miscappzip.jpg"
            vFile2 = appUserFolder & "miscappdate.txt"
            If System.IO.File.Exists(vFile1) Then
                If FileDateTime(vFile1) > FileDateTime(vFile2) Then
                    TryToKill(appUserFolder & "miscappzip.zip")
                    My.Computer.FileSystem.RenameFile(vFile1, "miscappzip.zip")
                    TryToKill(vFile2)
                    UnZip(appUserFolder & "miscappzip.zip", appUserFolder)
                End If
            End If
            vFile1 = dataUserFolder & "miscdatzip.jpg"
            vFile2 = dataUserFolder & "miscdatdate.txt"
            If System.IO.File.Exists(vFile1) Then
                If FileDateTime(vFile1) > FileDateTime(vFile2) Then
                    TryToKill(dataUserFolder & "miscdatzip.zip")
                    My.Computer.FileSystem.RenameFile(vFile1, "miscdatzip.zip")
                    TryToKill(vFile2)
                    UnZip(dataUserFolder & "miscdatzip.zip", dataUserFolder)
                End If
            End If

        Catch ex As Exception
        End Try

    End Sub


    Private Sub TimNews_Tick(sender As Object, e As EventArgs) Handles TimNews.Tick
        ' One-shot: the timer turns itself off before loading the news page, which replaces the
        ' last status message in WebNews.
        TimNews.Enabled = False
        WebNews.Navigate(serverHttp & "/v2/obvevio_news.htm")
    End Sub

    Private Sub LblBadVersion_Click(sender As Object, e As EventArgs) Handles LblVersionMsg.Click
        Dim VAR As String
        ' Uses the server date saved at load time, reformatted as day/month/year for the message.
        VAR = Date.ParseExact(availVersionDate, "yyyyMMdd", Nothing).ToString("dd/MM/yyyy")
        MsgBox("Il existe actuellement une version plus récente " & TrimmedVersion(availVersion) & " du " & VAR & ". Il se peut donc que votre antivirus bloque la mise à jour silencieuse. Pour l'éviter, la solution consiste à ajouter le dossier 'C:\Zentadex2Core\' à la liste des exclusions figurant dans les réglages de l'antivirus." & vbCrLf & "En attendant, il est conseillé d'effectuer une mise à jour (Zentadex étant fermé) à partir du site http://www.zentadex-app.example/v2", MsgBoxStyle.Information, "RECOMMANDATION")

    End Sub

    Private Sub MnuAssist_Click(sender As Object, e As EventArgs) Handles MnuAssist.Click
        Try

            ' Opens the help window once, positioned at the contents marker; later clicks only
            ' bring it to the front.
            If fHELP Is Nothing Then
                fHELP = New FrmHelp
                fHELP.Show()

                Dim argSearch As String
                With fHELP.RtfBuffer
                    .SelectionStart = 0 : argSearch = "<<CONTENTS>>"
                    fHELP.FindTopic(argSearch)
                End With
                gEventQuidTag = ""

            Else
                fHELP.BringToFront()
            End If

        Catch ex As Exception
            exMsg = ErrExplain("FrmPass MnuAssist", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Aide indisponible: le fichier d'aide est probablement resté ouvert ou est non accessible..." & exMsg, MsgBoxStyle.Exclamation, "AVERTISSEMENT")
        End Try
    End Sub

    ''' <summary>
    ''' Année des vœux : l'année qui commence (celle de janvier, ou la suivante dès décembre).
    ''' </summary>
    Private Function CountYear() As Integer
        ' A call in month 12 of year N returns N + 1, so the Load handler's greeting window also
        ' covers the last day of year N.
        If Now.Month = 12 Then Return Now.Year + 1
        Return Now.Year
    End Function
End Class
