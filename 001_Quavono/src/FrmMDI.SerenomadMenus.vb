#Region "Imports"
Imports System.IO
#End Region

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ' Dossier de Serenomad (C:\Serenomad sous Windows), voisin du dossier des données.
    Private ReadOnly serenomadFolder As String = appUserFolder & "..\..\Serenomad\"

#Region "Serenomad"

    Private Sub MnuSerenomadLinkID_Click(sender As Object, e As EventArgs) Handles MnuSerenomadLinkID.Click
        Dim OK As Boolean
        ' The handler goes on only when SerenomadCheckID leaves OK at True, and every Serenomad
        ' menu handler here starts with the same check before it uses gSerenomadLinkID.
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        MsgBox("Identifiant de liaison à saisir dans Serenomad :" & vbCrLf & vbCrLf & gSerenomadLinkID, MsgBoxStyle.Information, "IDENTIFIANT DE LIAISON SERENOMAD")
    End Sub

    Private Sub MnuSerenomadQuickStart_Click(sender As Object, e As EventArgs) Handles MnuSerenomadQuickStart.Click
        'TOUT lancer ou rafraîchir SANS supprimer de données : configuration, paramètres de base et taxons locaux, puis importation
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        ' The three steps run one after the other. SerenomadConfig and SerenomadDBParams only show
        ' a message box when they fail, so the import still runs after a failed upload.
        SerenomadConfig()
        SerenomadDBParams()
        SerenomadImport()
    End Sub

    Private Sub MnuSerenomadDataConfig_Click(sender As Object, e As EventArgs) Handles MnuSerenomadDataConfig.Click
        Dim OK As Boolean
        Dim sRet As String
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        ' MakeDataConfigFileNEW returns an empty string on success and an error text otherwise.
        ' The spreadsheet is opened only after it has been rebuilt.
        sRet = MakeDataConfigFileNEW("Serenomad")
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        Try
            ' Process.Start opens the .xls with whatever program the shell links to that
            ' extension. This is the same local path that SerenomadConfig uploads.
            System.Diagnostics.Process.Start(serenomadFolder & gSerenomadLinkID & "-Serenomad_DataConfig.xls")
        Catch ex As Exception
            ' The exception is passed to ErrExplain and the user gets a plain message, so a
            ' missing file or missing viewer does not stop the application.
            exMsg = ErrExplain("FrmMDI MnuSerenomadDataConfig_Click", ex.Message, ex.StackTrace, "")
            MsgBox("Impossible d'ouvrir le tableau de configuration " & serenomadFolder & gSerenomadLinkID & "-Serenomad_DataConfig.xls", MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub MnuSerenomadConfig_Click(sender As Object, e As EventArgs) Handles MnuSerenomadConfig.Click
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        SerenomadConfig()
    End Sub

    Private Sub MnuSerenomadPlus_Click(sender As Object, e As EventArgs) Handles MnuSerenomadPlus.Click
        'les cartes de Serenomad sont les tuiles corrigées à partir de la carte
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        CorrectTiles()
    End Sub

    Private Sub MnuSerenomadDBParams_Click(sender As Object, e As EventArgs) Handles MnuSerenomadDBParams.Click
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        SerenomadDBParams()
    End Sub

    Private Sub MnuSerenomadImport_Click(sender As Object, e As EventArgs) Handles MnuSerenomadImport.Click
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        SerenomadImport()
    End Sub

    Private Sub MnuSerenomadRecup_Click(sender As Object, e As EventArgs) Handles MnuSerenomadRecup.Click
        'récupération sans import de toutes les données de terrain de l'utilisateur
        Dim OK As Boolean
        Dim sRet As String
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        MouseWait()
        ' This only downloads the files. Nothing is imported, and an empty return means the
        ' download succeeded.
        sRet = SSHDownloadDirForLinkID(myVPSConn, serenomadFolder & "DataImport", myVPSvarwww & "/serenomad/dataimport")
        MouseBack()
        If sRet <> "" Then
            MsgBox("Erreur dans la récupération des données de terrain !" & vbCrLf & sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Les données de terrain ont été récupérées dans " & serenomadFolder & "DataImport", MsgBoxStyle.Information, "INFORMATION")
        End If
    End Sub

    Private Sub MnuSerenomadImportRecup_Click(sender As Object, e As EventArgs) Handles MnuSerenomadImportRecup.Click
        'importation d'un fichier de données récupérées, choisi par l'utilisateur
        Dim OK As Boolean
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        With DiaOpen
            .InitialDirectory = serenomadFolder & "DataImport"
            .FileName = ""
            .Title = "Importer des données Serenomad récupérées"
            .DefaultExt = ".txt"
            .Filter = "Fichiers Serenomad (*.txt)|*.txt"
            .FilterIndex = 1
            ' The chosen file becomes importFilePath, which SerenomadImportObse reads. It goes
            ' through the same check against names already in the database as an automatic import,
            ' but no photos are fetched.
            If .ShowDialog() = DialogResult.OK Then
                importFilePath = .FileName
                SerenomadImportObse()
            End If
        End With
    End Sub

    Private Sub MnuSerenomadPhotoRecup_Click(sender As Object, e As EventArgs) Handles MnuSerenomadPhotoRecup.Click
        Dim OK As Boolean
        Dim sRet As String
        SerenomadCheckID(OK)
        If Not OK Then Exit Sub
        MouseWait()
        sRet = SSHDownloadDirForLinkID(myVPSConn, serenomadFolder & "DataPhoto", myVPSvarwww & "/serenomad/dataphoto")
        MouseBack()
        If sRet <> "" Then
            MsgBox("Erreur dans la récupération des photos !" & vbCrLf & sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Les photos prises avec Serenomad ont été récupérées dans " & serenomadFolder & "DataPhoto", MsgBoxStyle.Information, "INFORMATION")
        End If
    End Sub

    Private Sub MnuSerenomadImportAllObse_Click(sender As Object, e As EventArgs) Handles MnuSerenomadImportAllObse.Click
        'utilisateurs de la base sans mode de contribution
        SerenomadImportAllObse("")
    End Sub

    Private Sub MnuSerenomadImportContrib_Click(sender As Object, e As EventArgs) Handles MnuSerenomadImportContrib.Click
        ' Only users whose FContribMode is exactly "CONTRIB" are processed.
        SerenomadImportAllObse("CONTRIB")
    End Sub

    '================================================================
    Private Sub SerenomadImport()
        '================================================================
        'le fichier d'importation de l'utilisateur est rapatrié du VPS, puis importé avec les photos
        Dim sRet As String
        ' The local name matches the server-side name "<linkID>-Serenomad_DataImport.txt". Setting
        ' importFilePath here is what SerenomadImportObse later reads.
        importFilePath = serenomadFolder & "DataImport\" & gSerenomadLinkID & "-Serenomad_DataImport.txt"
        sRet = SSHDownloadFile(myVPSConn, importFilePath, myVPSvarwww & "/serenomad/dataimport")
        ' The import depends on the file being on disk, not on sRet. sRet is only appended to the
        ' message. If the download fails while an older copy is still present, that copy is
        ' processed.
        If Not File.Exists(importFilePath) Then
            MsgBox("Aucune donnée Serenomad à importer : pas de fichier " & importFilePath & vbCrLf & sRet, MsgBoxStyle.Information, "AUCUNE IMPORTATION EFFECTUEE")
            Exit Sub
        End If
        ' This imports the new observations first and then fetches and removes the photos on the
        ' server.
        SerenomadImportObsePhotos()
    End Sub

    '================================================================
    Private Sub SerenomadConfig()
        '================================================================
        'le tableau de configuration est créé ou rafraîchi puis envoyé sur le VPS
        Dim sRet As String
        Dim sFile As String = gSerenomadLinkID & "-Serenomad_DataConfig.xls"
        ' The spreadsheet is rebuilt before every upload, so the server always gets the version
        ' generated from the current database.
        sRet = MakeDataConfigFileNEW("Serenomad")
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        sRet = VPSUploadFile(serenomadFolder & sFile, myVPSvarwww & "/serenomad/" & sFile)
        If sRet <> "" Then MsgBox("L'envoi vers le serveur de " & sFile & " a échoué !" & vbCrLf & sRet, MsgBoxStyle.Exclamation, "ERREUR")
    End Sub

    '================================================================
    Private Sub SerenomadDBParams()
        '================================================================
        'paramètres de base et taxons locaux : base SQLite zippée puis envoyée sur le VPS
        Dim sRet As String
        Dim sName As String = serenomadFolder & gSerenomadLinkID & "-Serenomad_DBParams"
        ' The contribution mode of the current link ID is passed in, which matches how
        ' SerenomadImportAllObse builds the shared database with its own mode.
        SerenomadDBCreate(gSerenomadLinkID, serenomadFolder, FContribMode(gSerenomadLinkID))
        ' If SerenomadDBCreate produced no .sqlt3 file, the method returns without any message and
        ' nothing is sent.
        If Not File.Exists(sName & ".sqlt3") Then Exit Sub
        ' The old archive is removed first, so the new zip is not built on top of an earlier one.
        TryToKill(sName & ".zip")
        Using zip1 As Ionic.Zip.ZipFile = New Ionic.Zip.ZipFile
            ' The empty directory path puts the .sqlt3 at the archive root, just as in
            ' SerenomadImportAllObse.
            zip1.AddFile(sName & ".sqlt3", "")
            zip1.Save(sName & ".zip")
        End Using
        MDIMsg("Envoi vers le serveur de " & Path.GetFileName(sName) & ".zip", "")
        ' The remote name "<linkID>-Serenomad_DBParams.zip" is the same one SerenomadImportAllObse
        ' uploads for each user. Either path therefore replaces the same server file.
        sRet = VPSUploadFile(sName & ".zip", myVPSvarwww & "/serenomad/" & Path.GetFileName(sName) & ".zip")
        If sRet <> "" Then
            MsgBox("L'envoi vers le serveur de " & Path.GetFileName(sName) & ".zip a échoué ! Le fichier reste dans " & serenomadFolder & vbCrLf & sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Paramètres de base et taxons locaux envoyés à Serenomad", MsgBoxStyle.Information, "INFORMATION")
        End If
    End Sub

#End Region

End Class
