Imports System.IO
Imports System.Threading

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

#Region "gestion_images_sig"
    ''' <summary>
    ''' Makes sure the chosen GIS library folder exists beside the application folder, then points
    ''' the three GDAL paths at it. A blank or empty choice becomes "fwtnodebo". When the folder is
    ''' missing and a connection is active, the archive is downloaded and unzipped, and the
    ''' application is shut down.
    ''' </summary>
    Public Sub GDALSIGLibInit()
        Select Case Trim(gGDALSIGLib)
            Case "", "fwtnodebo"
                gGDALSIGLib = "fwtnodebo"
                ' The download runs only when online and the folder is absent. An existing folder
                ' is never refreshed here.
                If ConnectionIsActive And Not Directory.Exists(appUserFolder & "..\fwtnodebo") Then
                    MsgBox("Vous avez choisi une bibliothèques SIG compatible QGIS 'Nodebo'. Zentadex va maintenant effectuer la mise à jour nécessaire." & vbCrLf & " (patienter quelques minutes ...)", MsgBoxStyle.Information, "AJOUT DE BIBLIOTHEQUES SIG QGIS 2")
                    MouseWait()
                    Dim Msg As String = ActionDownloadFile(serverHttp & "/util2/fwtnodebo.zip", appUserFolder & "..\fwtnodebo.zip")
                    ' There is a two-second pause between the download and replacing the folder.
                    Thread.Sleep(2000)
                    DeleteDirectory(appUserFolder & "..\fwtnodebo", appUserFolder & "..\fwtnodebo")
                    UnZip(appUserFolder & "..\fwtnodebo.zip", appUserFolder & "..\")
                    System.IO.File.Delete(appUserFolder & "..\fwtnodebo.zip")
                    System.IO.Directory.CreateDirectory(appUserFolder & "..\fwtnodebo\_new9418E56D")
                    MouseBack()
                    MsgBox("Mise à jour des bibliothèques SIG réussie", MsgBoxStyle.Information, "AJOUT DE BIBLIOTHEQUES SIG QGIS NODEBO")
                    MsgBox("Maintenant Zentadex va se fermer...", MsgBoxStyle.Information, "FERMETURE DE ZENTADEX")
                    ' All three flags are set before Close so that FormClosing lets the close
                    ' through. Application.Exit and End then stop the process, so the paths below
                    ' are only set on a later start.
                    toBeClosed = True
                    quitIsAllowed = True
                    quitIsForced = True
                    fMDI.Close()
                    fMDI = Nothing
                    Application.Exit()
                    End
                End If
                ' This is reached only when no download happened, because a successful download
                ' ends the process. A missing folder here therefore means the connection was
                ' inactive.
                If Not Directory.Exists(appUserFolder & "..\fwtnodebo") Then
                    MsgBox("Le téléchargement des bibliothèques SIG 'Nodebo' a échoué. Signaler ce problème au support ...", MsgBoxStyle.Exclamation, "ERREUR")
                    MouseBack()
                End If
            Case "fwtqgis3"
                If ConnectionIsActive And Not Directory.Exists(appUserFolder & "..\fwtqgis3") Then
                    MsgBox("Vous avez choisi une bibliothèques SIG compatible QGIS 3.x. Zentadex va maintenant effectuer la mise à jour nécessaire." & vbCrLf & " (patienter quelques minutes ...)", MsgBoxStyle.Information, "AJOUT DE BIBLIOTHEQUES SIG QGIS 3.x")
                    MouseWait()
                    ' The status text is cleared again once the archive has been unzipped and
                    ' deleted.
                    MDIMsg("... attendre ... peut prendre quelques minutes", "")
                    Dim Msg As String = ActionDownloadFile(serverHttp & "/util2/fwtqgis3.zip", appUserFolder & "..\fwtqgis3.zip")
                    Thread.Sleep(2000)
                    DeleteDirectory(appUserFolder & "..\fwtqgis3", appUserFolder & "..\fwtqgis3")
                    UnZip(appUserFolder & "..\fwtqgis3.zip", appUserFolder & "..\")
                    System.IO.File.Delete(appUserFolder & "..\fwtqgis3.zip")
                    MDIMsg("", "")
                    MouseBack()
                    MsgBox("Mise à jour des bibliothèques SIG réussie", MsgBoxStyle.Information, "AJOUT DE BIBLIOTHEQUES SIG QGIS 3.x")
                    MsgBox("Maintenant Zentadex va se fermer...", MsgBoxStyle.Information, "FERMETURE DE ZENTADEX")
                    toBeClosed = True
                    quitIsAllowed = True
                    quitIsForced = True
                    fMDI.Close()
                    fMDI = Nothing
                    Application.Exit()
                    End
                End If
                If Not Directory.Exists(appUserFolder & "..\fwtqgis3") Then
                    MsgBox("Le téléchargement des bibliothèques SIG QGIS 3.x a échoué. Signaler ce problème au support ...", MsgBoxStyle.Exclamation, "ERREUR")
                    MouseBack()
                End If
        End Select
        ' Each library name maps to its own layout of executable, data and plugin folders. "fwt"
        ' has no download branch above, and any other name leaves the previous paths as they were.
        Select Case gGDALSIGLib
            Case "fwt"
                gGDALExe = appUserFolder & "..\fwt"
                gGDAL_DATA = appUserFolder & "..\fwt\gdal-data"
                gGDAL_DRIVER_PATH = appUserFolder & "..\fwt\gdalplugins"
            Case "fwtnodebo"
                gGDALExe = appUserFolder & "..\fwtnodebo\bin"
                gGDAL_DATA = appUserFolder & "..\fwtnodebo\share\epsg_csv"
                gGDAL_DRIVER_PATH = appUserFolder & "..\fwtnodebo\bin\gdalplugins"
            Case "fwtqgis3"
                gGDALExe = appUserFolder & "..\fwtqgis3\bin"
                gGDAL_DATA = appUserFolder & "..\fwtqgis3\apps\gdal\share\gdal"
                gGDAL_DRIVER_PATH = appUserFolder & "..\fwtqgis3\apps\gdal\lib\gdalplugins"
            Case Else
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Takes the smallest width and the smallest height in centimetres across all monitors, each
    ''' starting from a 100 cm cap, and stores the diagonal in inches. The two minima may come from
    ''' different monitors. For example, 34.5 × 19.4 cm gives √(1190.25 + 376.36) ≈ 39.58 cm, which
    ''' is about 15.58 inches. Any exception leaves gScreenDiag unchanged.
    ''' </summary>
    Private Sub WorkOutScreenDiag()
        Try
            Dim diag = New DisplayInformation()
            Dim i As Integer = 0
            Dim w As Double = 100
            Dim h As Double = 100
            For Each m As DisplayInformation.MONITOR_INFORMATION In diag.AllMonitors
                i = i + 1
                If Val(m.DWidth_cm) < w Then w = Val(m.DWidth_cm)
                If Val(m.DHeight_cm) < h Then h = Val(m.DHeight_cm)
            Next
            gScreenDiag = Math.Sqrt(w * w + h * h) / 2.54
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CmdMinimize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub CmdMaximize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdMaximize.Click
        Me.WindowState = FormWindowState.Maximized
        ' Left and Top are read while the form is maximized, so the resized normal window starts
        ' at the maximized origin. It is then sized 16 px larger than the screen's working area in
        ' each direction.
        iLeft = Me.Left
        iTop = Me.Top
        iWidth = Me.Width
        iHeight = Me.Height
        Me.WindowState = FormWindowState.Normal

        Me.Top = iTop
        Me.Left = iLeft
        Me.Width = Screen.FromControl(Me).WorkingArea.Width + 16
        Me.Height = Screen.FromControl(Me).WorkingArea.Height + 16

        ' Only one of Maximize and Normal is visible at a time. They share the same position, and
        ' CmdNormal_Click swaps them back.
        CmdMaximize.Visible = False
        CmdNormal.Visible = True
        Me.Refresh()
    End Sub

    Private Sub CmdNormal_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNormal.Click
        ' Restores a fixed 987 × 596 window, offset 100 px right and 50 px down from the
        ' working-area corner of the current screen.
        Me.Width = 987
        Me.Height = 596
        Me.Left = Screen.FromControl(Me).WorkingArea.Left + 100
        Me.Top = Screen.FromControl(Me).WorkingArea.Top + 50
        Me.WindowState = FormWindowState.Normal
        CmdMaximize.Visible = True
        CmdNormal.Visible = False
    End Sub

    Private Sub CmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fin de session : refusée pendant la mise à jour silencieuse (sauf fermeture forcée), puis
    ''' taxons locaux, référentiel local et paramètres Serenomad mis à jour.
    ''' </summary>
    Private Sub FrmMDI_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Fermeture refusée par un module, ou Application.Exit de FrmMDI_FormClosed (session déjà close)
        If e.Cancel Or e.CloseReason = CloseReason.ApplicationExitCall Then Exit Sub
        ' Closing proceeds only when at least one of quitIsAllowed, quitIsForced or toBeClosed is
        ' set. Otherwise it is cancelled and a message is shown.
        If Not quitIsAllowed And Not quitIsForced And Not toBeClosed Then
            MsgBox("Mise à jour de Zentadex en cours ... attendre quelques instants avant de fermer.", MsgBoxStyle.Information, "FERMETURE DE ZENTADEX")
            e.Cancel = True
            Exit Sub
        End If
        ' The local taxa file is generated only when it is missing.
        If Not File.Exists(appUserFolder & "CoreLocalTaxaBuffer.txt") Then GenerateLocalTaxaFile()
        If needForLocalRefUpdate And Not LocalRefUpdateStopped Then
            LocalRefUpdate()
            ' The flag is cleared so that a later close does not repeat the update.
            needForLocalRefUpdate = False
        End If
        ' The prompt appears only after an import and when a Serenomad link ID is set.
        If OKImportDone And gSerenomadLinkID <> "" Then
            If MsgBox("Votre base de données a changé : voulez-vous rafraîchir maintenant à destination de Serenomad vos paramètres de base et taxons locaux ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "RAFRAICHIR PARAMETRES DE BASE ET TAXONS LOCAUX") = MsgBoxResult.Yes Then SerenomadDBParams()
        End If
    End Sub

    ''' <summary>
    ''' Les fichiers de la mise à jour silencieuse (dossiers _new9418E56D) sont mis en place par
    ''' QuavonoMàJ2, qui attend la fin de Zentadex ; toutes les fenêtres (aide ...) sont fermées.
    ''' </summary>
    Private Sub FrmMDI_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            ' The updater starts only if a _new9418E56D folder exists and holds files. It starts
            ' at most once, because Exit For stops at the first such folder. Subfolders alone do
            ' not count, since GetFiles lists files only.
            For Each sFolder As String In {appUserFolder, dataUserFolder, Path.Combine(appUserFolder, "..", "fwt")}
                If Directory.Exists(Path.Combine(sFolder, "_new9418E56D")) AndAlso Directory.GetFiles(Path.Combine(sFolder, "_new9418E56D")).Length > 0 Then
                    Process.Start(appUserFolder & "QuavonoMàJ2.exe")
                    Exit For
                End If
            Next
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI FormClosed", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur au lancement de QuavonoMàJ2 : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
        ' A close already caused by Application.Exit does not call it a second time.
        If e.CloseReason <> CloseReason.ApplicationExitCall Then Application.Exit()
    End Sub


    ''' <summary>
    ''' Keeps PicBook 40 px from the right edge and vertically centred, and keeps LblMem at the
    ''' bottom right.
    ''' </summary>
    Private Sub FrmMDI_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        PicBook.Left = Me.Width - PicBook.Width - 40
        PicBook.Top = (Me.Height - PicBook.Height) / 2

        LblMem.Left = Me.Width - LblMem.Width - 20
        LblMem.Top = Me.Height - LblMem.Height - 48

        ' The caption buttons are laid out leftwards from x = Width − 16. With a width of 987, x
        ' is 971, giving Close at 950, Maximize/Normal at 929 and Minimize at 910.
        Dim x As Integer = Me.Width - 16
        CmdMinimize.Left = x - 61
        CmdMaximize.Left = x - 42
        CmdNormal.Left = x - 42
        CmdClose.Left = x - 21
        ' BringToFront keeps the buttons above any control that overlaps them after resizing.
        CmdMinimize.BringToFront()
        CmdMaximize.BringToFront()
        CmdNormal.BringToFront()
        CmdClose.BringToFront()


    End Sub

End Class
