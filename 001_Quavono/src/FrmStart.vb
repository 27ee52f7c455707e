Imports System.IO
Imports System.Text
Imports System.Globalization

''' <summary>
''' Fenêtre de lancement (MainForm de My.Application) : initialise les variables globales de
''' l'application, passe les contrôles de licence, puis ouvre la fenêtre d'accueil FrmPass, qui
''' ferme celle-ci (FrmStart.Close) une fois la base chargée.
''' </summary>
Public Class FrmStart

    Private Sub FrmStart_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Version du logiciel : 1er caractère = version majeure (comparée à SYS_VERS), date aaaammjj
        gCurrentVersion = "2000"
        gCurrentVersionDate = File.GetLastWriteTime(Application.ExecutablePath).ToString("yyyyMMdd")
        gCurrentVersionSuffix = ""

        ' Dossiers : application (...\Zentadex2Core\app), données et bases (...\Zentadex2Data), toujours
        ' terminés par le séparateur
        appUserFolder = Application.StartupPath & Path.DirectorySeparatorChar
        dataUserFolder = Path.GetFullPath(appUserFolder & ".." & Path.DirectorySeparatorChar & ".." & Path.DirectorySeparatorChar & "Zentadex2Data") & Path.DirectorySeparatorChar
        dataFolder = dataUserFolder
        BDDFolder = dataUserFolder
        gExampleDB = "Mon_Exemple.mdb"

        ' Journaux de performance, de test et de session
        gPerformSw = New StringWriter
        gTestSw = New StringWriter
        gSessionInfo = New StringBuilder
        PerformanceRecordStart(0)

        ' Affichage : police de l'application et taux d'agrandissement des polices (100 = standard)
        Using g As Graphics = Me.CreateGraphics()
            gFontDpiF = g.DpiX * 100.0F / 96.0F
        End Using
        gAppFont9 = New Font("Microsoft Sans Serif", 9.0!)

        ' Séparateurs de la culture courante
        decimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        dateSeparator = CultureInfo.CurrentCulture.DateTimeFormat.DateSeparator
        timeSeparator = CultureInfo.CurrentCulture.DateTimeFormat.TimeSeparator

        ' Identité et accès aux serveurs
        winIdentity = Environment.UserName
        itemdb = ""
        serverHttp = "http://127.0.0.1:8088"
        ' Bases centrales derrière les services (noms de connexion), atlas MySQL et VPS (SFTP)
        myCobsConn = "cobs"
        orbitalDBConn = "orbital"
        myAtlasConn = "Server=127.0.0.1;Port=3307;Database=atlas;Uid=quavono;Pwd=quavono;CharSet=utf8mb4;"
        myVPSConn = "Server=127.0.0.1;Port=5434;User Id=quavono;Password=quavono;Database=pgserena;SSHLogin=quavono;SSHPassword=quavono;SSHPort=2222;varwww=/var/www/html;"
        myVPSIP = "127.0.0.1"
        myVPSLogin = "quavono"
        myVPSPassword = "quavono"
        imyVPSPort = 2222
        myVPSvarwww = "/var/www/html"

        LblVersion.Text = "Version " & TrimmedVersion(gCurrentVersion) & " " & gCurrentVersionSuffix
        CenterToScreen()

    End Sub

    Private Sub FrmStart_Shown(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Shown
        Dim DefaultFNGPTS As String = ""
        Dim InError As Boolean

        Me.Refresh()
        Try
            LicenseChecks(DefaultFNGPTS, licenseFile, InError)
        Catch ex As Exception
            exMsg = ErrExplain("FrmStart LicenseChecks", ex.Message, ex.StackTrace, "")
        End Try

        LblMsg.Text = "Test de la connexion ..." : LblMsg.Refresh()
        ConnectionIsActive = CheckForInternetRequest()

        LblMsg.Text = "Ouverture ..." : LblMsg.Refresh()
        fPASS = New FrmPass
        fPASS.Show()
    End Sub

End Class
