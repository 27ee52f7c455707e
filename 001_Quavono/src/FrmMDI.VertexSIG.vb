Imports System.ComponentModel

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

#Region "BASE DOMINANTE"
    ''' <summary>
    ''' Guesses the dominant grid code of the database from the first word of the coded position
    ''' fields. For observatories and sites, it groups the text before the first space of OBSE_CAR
    ''' and SITE_CAR, using only values longer than 10 characters. It keeps the most frequent code
    ''' of each table and counts how many distinct codes each table has. It then counts records that
    ''' have a latitude but no coded position, and falls back to LATLON when these clearly outnumber
    ''' the coded groups. The result goes into gBaseDominantGrid and is stored as an admin
    ''' parameter.
    ''' </summary>
    Private Sub GuessBaseDominantGrid()
        '-----------------------------------------
        'Rôle : Estimation du type dominant de grille de la BDD
        '-----------------------------------------

        Dim dtb As New DataTable
        Dim ier As String
        Dim nlin1, nlin2, nlin3, nlin4 As Integer
        Dim sSQL1, cod01Rel1, cod01Rel2 As String

        Try
            ' LATLON is the default, kept when neither table yields a code.
            gBaseDominantGrid = "LATLON"
            nlin1 = 0
            nlin2 = 0
            nlin3 = 0
            nlin4 = 0
            cod01Rel1 = ""
            cod01Rel2 = ""

            '1. OBSERVATOIRE
            sSQL1 = "Mid(OBSE_CAR, 1, Instr(OBSE_CAR, ' ') - 1)"
            ' PostgreSQL connections (dbMain PGSQLLOC, or any value starting with PGSQLW) need
            ' substring/position; every other dbMain value gets the Mid/Instr form above.
            If dbMain = "PGSQLLOC" Or dbMain Like "PGSQLW*" Then
                sSQL1 = "substring(OBSE_CAR from 1 for (position(' ' in OBSE_CAR) - 1))"
            End If
            ' Column 0 is the count and column 1 the code, so sorting on the count descending puts
            ' the most frequent code in the first row.
            ier = ActionMakeDataTable(dbMain, dtb, "COUNT(*), trim(" & sSQL1 & ")", "RNF_OBSE", FnSQLLen(dbMain, "OBSE_CAR") & " > 10 GROUP BY trim(" & sSQL1 & ")", "COUNT(*) DESC", 0, False, True)

            ' nlin1 is the number of distinct codes (rows of the grouped result), not the number
            ' of observatories; cod01Rel1 is the most frequent code.
            If dtb.Rows.Count > 0 Then
                cod01Rel1 = dtb.Rows(0).Item(1)
                nlin1 = dtb.Rows.Count
            End If

            '2. SITE
            sSQL1 = "Mid(SITE_CAR, 1, Instr(SITE_CAR, ' ')-1)"
            If dbMain = "PGSQLLOC" Or dbMain Like "PGSQLW*" Then
                sSQL1 = "substring(SITE_CAR from 1 for (position(' ' in SITE_CAR) - 1))"
            End If
            ier = ActionMakeDataTable(dbMain, dtb, "COUNT(*), Trim(" & sSQL1 & ")", "RNF_SITE", FnSQLLen(dbMain, "SITE_CAR") & " > 10 GROUP BY trim(" & sSQL1 & ")", "COUNT(*) DESC", 0, False, True)
            If dtb.Rows.Count > 0 Then
                cod01Rel2 = dtb.Rows(0).Item(1)
                ' Sites fill cod01Rel2 and nlin3, so nlin2 and nlin4 stay free for the
                ' latitude-only counts below.
                nlin3 = dtb.Rows.Count
            End If

            ' The observatory code wins unless the site code differs and sites show more distinct
            ' codes. Example: observatories give 3 groups led by AAA and sites give 5 groups led
            ' by BBB; the codes differ and 5 > 3, so the grid becomes BBB. With equal group counts
            ' the observatory code is kept.
            If cod01Rel1 <> "" Then gBaseDominantGrid = cod01Rel1
            If cod01Rel1 <> cod01Rel2 Then
                If nlin3 > nlin1 Then gBaseDominantGrid = cod01Rel2
            End If

            '3. FORMS
            ier = ActionScalar(dbMain, "SELECT COUNT(*) FROM RNF_OBSE", FnSQLLen(dbMain, "OBSE_LAT") & " > 4 AND " & FnSQLNullOrEmpty(dbMain, "OBSE_CAR"), True)
            ' nlin2 counts observatories with a latitude longer than 4 characters and an empty
            ' coded position. ActionScalar returns text, so Val turns it into a number, and "0"
            ' leaves the counter at zero.
            If ier <> "0" Then nlin2 = Val(ier)
            ier = ActionScalar(dbMain, "SELECT COUNT(*) FROM RNF_SITE", FnSQLLen(dbMain, "SITE_LAT") & " > 4 AND " & FnSQLNullOrEmpty(dbMain, "SITE_CAR"), True)
            If ier <> "0" Then nlin4 = Val(ier)

            '4. COMPARISON

            'Incertitude : on revient à la valeur par défaut
            If nlin2 + nlin1 + nlin4 + nlin3 > 0 And (nlin2 + nlin4) > (nlin1 + nlin3 + 10) Then
                ' Coordinates-only records must exceed the distinct coded groups by more than 10.
                ' Example: nlin1 = 3, nlin3 = 5, nlin2 = 20 and nlin4 = 0 give 20 > 18, so the
                ' result is LATLON; with nlin2 = 18 the guessed code stays.
                gBaseDominantGrid = "LATLON"
            End If
            ' Only reached when no step throws; otherwise nothing is stored.
            StoreParameter("admin", "BASEDominantGrid", gBaseDominantGrid, "")

        Catch exc As Exception
            ' Errors are only turned into exMsg; no message box is shown and the parameter is not
            ' stored.
            exMsg = ErrExplain("FrmMDI GuessBaseDominantGri", exc.Message, exc.StackTrace, "")
        End Try
    End Sub
#End Region

#Region "MENU VERTEX"
    ''' <summary>
    ''' Only answers with messages. With no map module open, the user is asked to open one. When the
    ''' map form fGOOM is open, it takes precedence over fCART: it is brought to the front and the
    ''' user is pointed to the module's own display command. With only fCART open, the feature is
    ''' reported unavailable.
    ''' </summary>
    Private Sub MnuSIGToMap_Click(sender As Object, e As EventArgs) Handles MnuSIGToMap.Click
        '-----------------------------------------
        'Rôle : ouvrir le module cartographique (s'il n'est pas ouvert)
        '       mettre au premier plan sur Bureau 
        '-----------------------------------------

        If fGOOM Is Nothing And fCART Is Nothing Then
            MsgBox("Ouvrir le module de cartographie voulu pour l'affichage", MsgBoxStyle.Information, "CARTO")
            Exit Sub
        End If

        'GOOGLE MAPS ««««««««««««««««««««««««««««««««««««««««
        If Not fGOOM Is Nothing Then
            fGOOM.BringToFront()
            MsgBox("Utiliser la commande 'Sélectionner / afficher' dans 'Afficher un fichier SIG' du panneau de commande mobile du module ")
        Else
            'CARTES VECTORIELLES «««««««««««««««««««««««««««««««««««««««««««««««««««
            If Not fCART Is Nothing Then
                MsgBox("Fonctionnalité non disponible dans le module CARTES", MsgBoxStyle.Information, "NON DISPONIBLE")
                Exit Sub
            Else
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same routing as MnuSIGToMap_Click, but an empty gVertexChain is refused before any module is
    ''' checked. Nothing is drawn from here; the user is sent to the module's own command.
    ''' </summary>
    Private Sub MnuVertexToMap_Click(sender As Object, e As EventArgs) Handles MnuVertexToMap.Click
        '-----------------------------------------
        'Rôle : afficher la gVertexChain sur la carte (ou grille)
        '       mettre au premier plan sur Bureau 
        '-----------------------------------------

        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If

        If fGOOM Is Nothing And fCART Is Nothing Then
            MsgBox("Ouvrir le module de cartographie voulu pour l'affichage", MsgBoxStyle.Information, "CARTO")
            Exit Sub
        End If

        'GOOGLE MAPS ««««««««««««««««««««««««««««««««««««««««
        If Not fGOOM Is Nothing Then
            fGOOM.BringToFront()
            MsgBox("Utiliser la commande 'Afficher la ligne' dans 'Ligne en mémoire' du panneau de commande mobile du module ")
        Else
            'CARTES VECTORIELLES «««««««««««««««««««««««««««««««««««««««««««««««««««
            If Not fCART Is Nothing Then
                MsgBox("Fonctionnalité non encore disponible dans le module CARTES", MsgBoxStyle.Information, "NON DISPONIBLE")
                Exit Sub
            Else
            End If
        End If

    End Sub

    Private Sub MnuVertexDelete_Click(sender As Object, e As EventArgs) Handles MnuVertexDelete.Click
        '-----------------------------------------
        'Rôle : effacer la gVertexChain
        '-----------------------------------------

        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If

        ' The four gVertex globals describe one line in memory and are cleared together, so none
        ' of them outlives the chain.
        gVertexChain = ""
        gVertexOrigin = ""
        gVertexTyp = ""
        gVertexSource = ""

    End Sub

    ''' <summary>
    ''' Linear search of the 1-based OrbitalBaseSubID array up to OrbitalBaseNumber. The first
    ''' matching entry gives the master ID from the parallel OrbitalBaseMasterID array; an unknown
    ''' ID returns an empty string.
    ''' </summary>
    Private Function MasterOfThisBase(sVar As String) As String
        '-----------------------------------------
        'Rôle : Extraction du BASE_ID maître d'une sous-BASE donnée par son BASE_ID
        '-----------------------------------------

        'BASE en entrée : Id. de la sous-base
        'BASE en sortie : Id. de la base maître [pour l'objet principal]
        '-----------------------------------------
        Dim i As Integer
        Dim rVar As String = ""

        For i = 1 To OrbitalBaseNumber
            If sVar = OrbitalBaseSubID(i) Then
                rVar = OrbitalBaseMasterID(i)
                Exit For
            End If
        Next

        Return rVar

    End Function

    ''' <summary>
    ''' Writes the chain text as is, in UTF-8, replacing any existing file (append is False). On
    ''' success the chosen folder becomes gMapsFolder for the next dialog, and SaveI records the
    ''' action. A cancelled dialog changes nothing but the current directory.
    ''' </summary>
    Private Sub MnuVertexToPoly_Click(sender As Object, e As EventArgs) Handles MnuVertexToPoly.Click
        '-----------------------------------------
        'Rôle : Enregistrer la gVertexChain dans un fichier .poly
        '-----------------------------------------

        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If

        With Me.DiaSave
            ' Setting Environment.CurrentDirectory changes the current directory of the whole
            ' process, not just of this dialog.
            Environment.CurrentDirectory = gMapsFolder
            .InitialDirectory = Environment.CurrentDirectory
            .FileName = ""
            .Title = "Enregistrer la ligne en mémoire dans un fichier .poly"
            .DefaultExt = ".poly"
            .Filter = "Fichiers texte (*.poly)|*.poly"
            .FilterIndex = 1
            If .ShowDialog() = DialogResult.OK Then
                My.Computer.FileSystem.WriteAllText(.FileName, gVertexChain, False, System.Text.Encoding.UTF8)
                gMapsFolder = System.IO.Path.GetDirectoryName(.FileName)
                SaveI("MnuVertexToPoly")
            End If
        End With

    End Sub

    ''' <summary>
    ''' The three export menus differ only by the format key, which must be one of the keys handled
    ''' in VertexToSIG.
    ''' </summary>
    Private Sub MnuVertexToShp_Click(sender As Object, e As EventArgs) Handles MnuVertexToShp.Click
        '-----------------------------------------
        'Rôle : Enregistrer la gVertexChain dans un Shapefile
        '-----------------------------------------
        VertexToSIG("SHP")
    End Sub
    Private Sub MnuVertexToGjson_Click(sender As Object, e As EventArgs) Handles MnuVertexToGjson.Click
        '-----------------------------------------
        'Rôle : Enregistrer la gVertexChain dans un fichier GéoJSON
        '-----------------------------------------
        VertexToSIG("GJSON")
    End Sub
    Private Sub MnuVertexToGpkg_Click(sender As Object, e As EventArgs) Handles MnuVertexToGpkg.Click
        '-----------------------------------------
        'Rôle : Enregistrer la gVertexChain dans un Geopackage
        '-----------------------------------------
        VertexToSIG("GPKG")
    End Sub

    ''' <summary>
    ''' Shared export path for SHP, GJSON and GPKG. The key sets the dialog title, the filter and
    ''' the SaveI action name, while MultiVertexToSIG does the writing from the chain and the chosen
    ''' file name. Any other key leaves the title and filter from DiaSave's previous use and records
    ''' no SaveI action.
    ''' </summary>
    Private Sub VertexToSIG(sFormat As String)
        '-----------------------------------------
        'Rôle : Enregistrer une gVertexChain dans un fichier SIG
        '-----------------------------------------

        Dim errmsg As String

        If gVertexChain = "" Then
            MsgBox("Aucune ligne en mémoire", MsgBoxStyle.Information, "SANS OBJET")
            Exit Sub
        End If

        With Me.DiaSave
            Environment.CurrentDirectory = gMapsFolder
            .InitialDirectory = Environment.CurrentDirectory
            .FileName = ""
            Select Case sFormat
                Case "SHP"
                    .Title = "Enregistrer la ligne en mémoire dans un Shapefile"
                    .Filter = "Fichiers SIG (Shapefile)|*.shp"
                Case "GJSON"
                    .Title = "Enregistrer la ligne en mémoire dans un fichier GeoJSON"
                    .Filter = "Fichiers SIG (GeoJSON)|*.geojson"
                Case "GPKG"
                    .Title = "Enregistrer la ligne en mémoire dans un fichier GeoPackage"
                    .Filter = "Fichiers SIG (GeoPackage)|*.gpkg"
            End Select
            .FilterIndex = 1

            If .ShowDialog() = DialogResult.OK Then
                ' Only the chain and the file name are passed, so sFormat matters only for the
                ' dialog and the SaveI name. An empty return means success; any text is an error
                ' message.
                errmsg = MultiVertexToSIG(gVertexChain, .FileName)
                If errmsg <> "" Then
                    MsgBox("La ligne en mémoire n'a pas pu être enregistrée (" & errmsg & ")", MsgBoxStyle.Exclamation, "ERREUR")
                    ' On failure, gMapsFolder and SaveI are left untouched.
                    Exit Sub
                End If
                gMapsFolder = System.IO.Path.GetDirectoryName(.FileName)
                Select Case sFormat
                    Case "SHP"
                        SaveI("MnuVertexToShp")
                    Case "GJSON"
                        SaveI("MnuVertexToGjson")
                    Case "GPKG"
                        SaveI("MnuVertexToGpkg")
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' Copies the displayed site's SITE_POLY text into gVertexChain and its type character into
    ''' gVertexTyp; gVertexOrigin and gVertexSource keep their previous values. It needs the SITES
    ''' form open, with a current record and a non-blank polygon.
    ''' </summary>
    Private Sub MnuSiteToVertex_Click(sender As Object, e As EventArgs) Handles MnuSiteToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain du site affiché
        '-----------------------------------------
        Dim sVar, vertexTyp As String

        sVar = ""
        If Not fSITE Is Nothing Then
            If Not fSITE.currentRec Is Nothing Then
                sVar = SnN(fSITE.currentRec.Item("SITE_POLY"))
            End If

            If Trim(sVar) <> "" Then
                ' The type is the single character after the first §; for example, "12§L..." gives
                ' "L". Without any §, InStr returns 0 and the first character of the text is
                ' taken.
                vertexTyp = Mid(sVar, InStr(sVar, "§") + 1, 1)
                gVertexChain = sVar
                gVertexTyp = vertexTyp
                MsgBox("La (multi-)ligne du site affiché a été mise en mémoire ...", MsgBoxStyle.Information, "INFO")
            Else
                MsgBox("Le site affiché ne possède aucune (multi-)ligne !", MsgBoxStyle.Information, "INFO")
            End If
        Else
            MsgBox("Le module SITES doit être ouvert, et le site affiché doit posséder une (multi-)ligne !", MsgBoxStyle.Information, "INFO")
        End If

    End Sub

    Private Sub MnuObseToVertex_Click(sender As Object, e As EventArgs) Handles MnuObseToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain de l'observatoire affiché
        '-----------------------------------------

        MsgBox("Non encore activé")

    End Sub

    ''' <summary>
    ''' Loads the whole UTF-8 text of a .poly file into gVertexChain without parsing it; the other
    ''' gVertex globals are not updated.
    ''' </summary>
    Private Sub MnuPolyToVertex_Click(sender As Object, e As EventArgs) Handles MnuPolyToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain d'un fichier .poly
        '-----------------------------------------

        With Me.DiaOpen
            Environment.CurrentDirectory = gMapsFolder
            .InitialDirectory = Environment.CurrentDirectory
            .FileName = ""
            .Title = "Mettre en mémoire les lignes extraites d'un fichier .poly"
            .DefaultExt = ".poly"
            .Filter = "Fichiers Shapefile (*.poly)|*.poly"
            .FilterIndex = 1

            If .ShowDialog() = DialogResult.OK Then
                gVertexChain = My.Computer.FileSystem.ReadAllText(.FileName, System.Text.Encoding.UTF8)
                gMapsFolder = System.IO.Path.GetDirectoryName(.FileName)
                SaveI("MnuPolyToVertex")
            End If
        End With

    End Sub

    Private Sub MnuShpToVertex_Click(sender As Object, e As EventArgs) Handles MnuShpToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain d'un SHP
        '-----------------------------------------
        Dim sigExt As String = "shp"
        SIGToVertex(sigExt)

    End Sub

    Private Sub MnuGjsonToVertex_Click(sender As Object, e As EventArgs) Handles MnuGjsonToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain d'un geojson
        '-----------------------------------------
        Dim sigExt As String = "geojson"
        SIGToVertex(sigExt)
    End Sub

    Private Sub MnuGpkgToVertex_Click(sender As Object, e As EventArgs) Handles MnuGpkgToVertex.Click
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain d'un geopackage
        '-----------------------------------------
        Dim sigExt As String = "gpkg"
        SIGToVertex(sigExt)
    End Sub

    ''' <summary>
    ''' Imports the lines of a SIG file. SIGToText returns an error text and fills vertexChain,
    ''' which replaces gVertexChain only when non-empty. The chain is then shown on the map form
    ''' fGOOM, which is created if needed. sigExten only sets the dialog's default extension and
    ''' filter.
    ''' </summary>
    Private Sub SIGToVertex(ByRef sigExten As String)
        '-----------------------------------------
        'Rôle : Mettre en mémoire la VertexChain d'un fichier SIG
        '-----------------------------------------
        Dim errmsg, vertexChain, sigFileName As String
        Dim dbz As Integer
        Dim jsonz As String = ""
        Dim codeZ As String = ""
        Dim infoZ As String = ""

        Try
            With Me.DiaOpen
                Environment.CurrentDirectory = gMapsFolder
                .InitialDirectory = Environment.CurrentDirectory
                .FileName = ""
                .Title = "Mettre en mémoire les lignes extraites d'un fichier SIG"
                .DefaultExt = "." & sigExten
                .Filter = "Fichiers *." & sigExten & "|*." & sigExten
                .FilterIndex = 1

                ' SaveI below runs after this block, so it is recorded even when the dialog is
                ' cancelled.
                If .ShowDialog() = DialogResult.OK Then
                    sigFileName = .FileName
                    infoZ = ""
                    ' Of the values filled by SIGToText, only errmsg and vertexChain are used
                    ' here.
                    errmsg = SIGToText(.FileName, True, dbz, "", jsonz, vertexChain)
                    If errmsg <> "" Then
                        MsgBox(errmsg, MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    ' An empty chain exits silently, keeping the previous gVertexChain and
                    ' skipping SaveI.
                    If vertexChain <> "" Then
                        gVertexChain = vertexChain
                    Else
                        Exit Sub
                    End If
                    gMapsFolder = System.IO.Path.GetDirectoryName(.FileName)

                    'Affichage du tracé ««««««««««««««««««««««««««««
                    If fGOOM Is Nothing Then
                        ' The map form is only created with an active connection. Without one, the
                        ' user is warned after gVertexChain and gMapsFolder have already been
                        ' updated.
                        If ConnectionIsActive Then
                            fGOOM = New FrmGOOM
                            ' gOKGoomSep equal to "FALSE" (any case) makes the map form an MDI
                            ' child; any other value leaves it as a separate window.
                            If UCase(gOKGoomSep) = "FALSE" Then
                                fGOOM.MdiParent = Me
                            End If
                            fGOOM.Show()
                        Else
                            MsgBox("Vous devez être connecté à Internet pour utiliser ce module !", MsgBoxStyle.Exclamation, "ERREUR")
                            Exit Sub
                        End If
                    Else
                        fGOOM.BringToFront()
                    End If
                    ' Draws the chain now held in gVertexChain, whether the form was just created
                    ' or was already open.
                    fGOOM.CmdVertexToMapClick()
                End If
                SaveI("SIGToVertex")

            End With

        Catch ex As Exception

            ' Any exception here, including one from the map form, ends the import with a message
            ' box; the stack trace is appended only in debug mode.
            exMsg = ErrExplain("FrmMDI SIGToVertex", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SIGToVertex :" & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Runs the silent download on the BackgroundWorker's thread; completion is handled in
    ''' BgwUpdate_RunWorkerCompleted.
    ''' </summary>
    Private Sub BgwUpdate_DoWork(sender As Object, e As DoWorkEventArgs) Handles BgwUpdate.DoWork
        QuavonoMàJ1()
    End Sub

    ''' <summary>
    ''' Marks the update finished (quitIsAllowed) and starts TimReady, which waits for that flag. If
    ''' a downloaded executable sits in the staging subfolder named like serfolderid, BigMemExeEdit
    ''' is applied to it. Otherwise, when the signal file exists, BigMemExeEdit is applied to the
    ''' installed executable and the signal file is deleted, so this runs only once per signal.
    ''' </summary>
    Private Sub BgwUpdate_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles BgwUpdate.RunWorkerCompleted
        Dim ier As String
        quitIsAllowed = True
        TimReady.Enabled = True
        PerformanceRecord("fin mise à jour silencieuse")

        If System.IO.File.Exists(appUserFolder & "_new9418E56D\Quavono.exe") Then
            ier = BigMemExeEdit(appUserFolder & "_new9418E56D\Quavono.exe")
        Else
            If System.IO.File.Exists(appUserFolder & "SignalQuavonoExeUpdated.txt") Then
                ier = BigMemExeEdit(appUserFolder & "Quavono.exe")
                System.IO.File.Delete(appUserFolder & "SignalQuavonoExeUpdated.txt")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Polls until both the update (quitIsAllowed) and the loading (OKLoadCompleted) are done,
    ''' showing a waiting message on each tick meanwhile. It then disables itself first, so the
    ''' ready sequence runs only once.
    ''' </summary>
    Private Sub TimReady_Tick(sender As Object, e As EventArgs) Handles TimReady.Tick
        Dim mm As String

        If quitIsAllowed And OKLoadCompleted Then

            TimReady.Enabled = False
            PerformanceRecord("Prêt (message)")
            MDIMsg("Prêt.", "")
            ' Sleep blocks the UI thread for 2 s, keeping "Prêt." visible before the next message
            ' replaces it.
            Threading.Thread.Sleep(2000)

            ' bMàJReady is set by SilentRecup when an existing file was found outdated and
            ' downloaded again.
            If bMàJReady Then
                MDIMsg("Une nouvelle version sera en place à la prochaine réouverture de Zentadex", "SCROLL")
            End If
            Me.Cursor = Cursors.Default

            If OKsinp Then
                MsgBox("Si vous ouvrez l'aide maintenant, vous aurez directement accès au chapitre 'BASE DE DONNEES' et à sa rubrique 'Identifiant mnémonique'", MsgBoxStyle.Information, "INFO")
            End If

            ' A non-empty gFieldMode opens field entry right away, as a short tap on PicBook
            ' would.
            If gFieldMode <> "" Then
                TooFieldClick()
            End If

        Else
            ' The loading message takes precedence; the generic one means only the update is still
            ' running.
            mm = "(attendre encore ...)"
            If Not OKLoadCompleted Then mm = "(... attendre fin chargement ...)"
            MDIMsg(mm, "")
        End If

    End Sub

    ''' <summary>
    ''' Silent update, run on the worker thread. It first fetches a list of file names and dates
    ''' from the server, saves it to a temp file and parses it into filenam/fdatetim; kmax is the
    ''' last index, or -1 when the list is empty. It then creates the staging subfolder in the app,
    ''' data and fwt folders and opens the append-mode log swmaj, which it shares with SilentRecup.
    ''' Finally it compares the three remote folders with their local counterparts, in that order.
    ''' </summary>
    Private Sub QuavonoMàJ1()
        '-----------------------------------------
        'Rôle : téléchargements silencieux
        '-----------------------------------------
        '↑V3 (2019 10)
        '-----------------------------------------
        Dim jl, kp As Integer
        Dim ier, sarf, locGlobalAppFolder, locGlobalDatFolder, locFWTFolder As String

        ' serfolderid names the staging subfolder: SilentRecup downloads into it, and
        ' BgwUpdate_RunWorkerCompleted looks for the new executable there.
        nDownload = 0
        serfolderid = "_new9418E56D"

        locGlobalAppFolder = appUserFolder
        locGlobalDatFolder = dataUserFolder
        locFWTFolder = appUserFolder & "..\fwt"

        'Réception fichier datetimes en RAM vidéo
        ier = GetWebData(serverHttp & "/quavonocore/app/filedatetimes.txt", "")
        ' The downloaded text is written and read back in ISO-8859-1, so both steps use the same
        ' encoding.
        My.Computer.FileSystem.WriteAllText(appUserFolder & "temp$863Z45.txt", ier, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

        'Stockage des dates/heures et noms de fichiers dans deux tableaux
        Dim filereader As New System.IO.StreamReader(appUserFolder & "temp$863Z45.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
        ' Each line is expected as name, a tab, one separator character, then the date; Mid from
        ' jl + 2 skips the tab and that character. Example: "a.dll<TAB> 2020-01-02 03:04:05" gives
        ' name "a.dll" and date "2020-01-02 03:04:05". Parsing stops at the first empty or
        ' tab-less line.
        kp = -1

        While filereader.Peek() > -1
            ier = filereader.ReadLine()
            jl = InStr(ier, vbTab)
            If ier = "" Or jl = 0 Then Exit While
            kp += 1
            filenam(kp) = Trim(Mid(ier, 1, jl - 1))
            fdatetim(kp) = Trim(Mid(ier, jl + 2, 255))
        End While
        ' kmax stays -1 when no line was parsed, and SilentRecup then ignores these arrays.
        kmax = kp
        filereader.Close()

        'Répertoires pour sauvegarde de RAM vidéo sur le disque dur
        If Not System.IO.Directory.Exists(locGlobalAppFolder & "\" & serfolderid) Then System.IO.Directory.CreateDirectory(locGlobalAppFolder & "\" & serfolderid)
        If Not System.IO.Directory.Exists(locGlobalDatFolder & "\" & serfolderid) Then System.IO.Directory.CreateDirectory(locGlobalDatFolder & "\" & serfolderid)
        If Not System.IO.Directory.Exists(locFWTFolder & "\" & serfolderid) Then System.IO.Directory.CreateDirectory(locFWTFolder & "\" & serfolderid)

        'Téléchargement des fichiers 
        '«««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««

        swmaj = New System.IO.StreamWriter(locGlobalDatFolder & "\ZentadexMiseàJour.log", True)

        ' swmaj must be open before these calls, since SilentRecup logs into it. Each call catches
        ' its own errors, so a failure in one folder does not stop the next.
        sarf = "quavonocore/app" : SilentRecup(sarf, locGlobalAppFolder)
        sarf = "quavonocore/dat" : SilentRecup(sarf, locGlobalDatFolder)
        sarf = "quavonocore/fwt" : SilentRecup(sarf, locFWTFolder)

        'Fermetures
        '«««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««««
        swmaj.WriteLine("Fin de la mise à jour du " & TStoday())
        ' The log is closed only after all three folders are done.
        swmaj.Close()

    End Sub


    ''' <summary>
    ''' Compares one remote folder with a local folder and downloads new or outdated files into the
    ''' serfolderid staging subfolder. The remote listing comes as lines of name, tab, date. For
    ''' each entry, the date from the filedatetimes list (kmax/filenam/fdatetim) overrides the
    ''' listing's date when the names match. A local file matched by name is downloaded again only
    ''' when the remote date is later. A missing file is always downloaded, except the date list
    ''' itself. Zip files are extracted in the staging folder and then removed.
    ''' </summary>
    Public Sub SilentRecup(ByRef theHostFolder As String, theLocFolder As String)
        '---------------------------------------------
        'Rôle : Téléchargement automatique de fichiers (pour la MAJ)
        '---------------------------------------------
        'theHostFolder  : répertoire hôte
        'theLocFolder   : répertoire cible (local)
        '---------------------------------------------

        Dim tot, j, c, jl, kp As Integer
        Dim filName As String
        Dim theFileName As String = ""
        Dim mFiles As Long
        Dim theRemoteFileDateTime, theLocalFileDateTime As Date
        Dim talist(999), tdlist(999), vD As String
        Dim ier As String = ""
        Dim ok As Boolean

        Try

            ok = GSvc.FolderFileInfo(theHostFolder, theFileName, ier)
            ' Lines are split on CRLF below, so LF-only listings are normalized first.
            theFileName = Replace(theFileName, vbLf, vbCrLf)
            vD = theFileName
            kp = -1
            c = 0
            ' At most 1000 lines are read (c from 0 to 999), and a last line without a trailing
            ' CRLF is not taken. Example: "a.dll<TAB>2020-01-02 03:04:05<CRLF>" gives talist
            ' "a.dll" and tdlist "2020-01-02 03:04:05".
            Do
                jl = InStr(vD, vbCrLf)
                If jl > 0 Then
                    theFileName = Trim(Mid(vD, 1, jl - 1))
                    j = InStr(theFileName, vbTab)
                    kp = kp + 1
                    talist(kp) = Trim(Mid(theFileName, 1, j - 1))
                    tdlist(kp) = Trim(Mid(theFileName, j + 1, Len(theFileName) - j))
                    vD = Trim(Mid(vD, jl + 2, Len(vD) - jl - 1))
                Else
                    Exit Do
                End If
                c = c + 1
            Loop While c <= 999

            'Listing des fichiers
            '=============================
            Dim info As New IO.DirectoryInfo(theLocFolder)
            Dim fileList() As IO.FileInfo = info.GetFiles("*.*")
            tot = 0

            For j = 0 To kp
                jl = j
                ok = False
                ' Dates must match yyyy-MM-dd HH:mm:ss exactly; a malformed date throws, and the
                ' Catch ends the processing of this folder.
                theRemoteFileDateTime = DateTime.ParseExact(tdlist(j), "yyyy-MM-dd HH:mm:ss", Nothing)

                ' Names are compared upper-cased, after ExtCorrected on the remote name; a match
                ' replaces the listing date with the one from the date list.
                If kmax > -1 Then  'Cas d'un fichier en RAM Vid pas encore téléchargé
                    For c = 0 To kmax
                        If filenam(c).ToUpper = ExtCorrected(talist(j).ToUpper) Then
                            theRemoteFileDateTime = DateTime.ParseExact(fdatetim(c), "yyyy-MM-dd HH:mm:ss", Nothing)
                            Exit For
                        End If
                    Next
                End If

                ' Local names are matched, ignoring case, against ExtCorrected of the remote name;
                ' ok marks that a local copy exists.
                For Each fiList In fileList
                    tot = tot + 1
                    filName = fiList.Name
                    theLocalFileDateTime = fiList.LastWriteTime
                    If filName.ToUpper = ExtCorrected(talist(j).ToUpper) Then
                        ok = True
                        ' DateDiff in minutes counts the minute boundaries crossed, and more than
                        ' 1 is required. Example: local 10:00:30 and remote 10:02:10 give 2, so
                        ' the file is fetched; local 10:00:59 and remote 10:01:30 give 1, so the
                        ' local file is kept. A remote date older than the local one gives a
                        ' negative value and no download.
                        mFiles = DateDiff(DateInterval.Minute, theLocalFileDateTime, theRemoteFileDateTime)
                        If mFiles > 1 Then
                            theFileName = filName
                            ' For a .zip entry, the local name gets .zip appended as the download
                            ' name; extraction then uses the remote name in the staging folder.
                            If UCase(System.IO.Path.GetExtension(talist(j))) = ".ZIP" Then theFileName &= ".zip"
                            DownloadSameFile(theHostFolder, talist(j), theLocFolder & "\" & serfolderid, theFileName, theRemoteFileDateTime)
                            swmaj.WriteLine(TStoday() & " - Fichier " & filName & " ancien : " & theLocalFileDateTime.ToString("yyyy-MM-dd HH:mm:ss") & ", nouveau : " & theRemoteFileDateTime.ToString("yyyy-MM-dd HH:mm:ss"))

                            If UCase(System.IO.Path.GetExtension(talist(j))) = ".ZIP" Then
                                UnZip(theLocFolder & "\" & serfolderid & "\" & talist(j), theLocFolder & "\" & serfolderid)
                                TryToKill(theLocFolder & "\" & serfolderid & "\" & talist(j))
                            End If
                            ' Only replacing an existing file sets bMàJReady; files downloaded
                            ' because they were missing locally do not set it.
                            bMàJReady = True
                        End If
                        Exit For
                    End If
                Next

                ' With no local match, the file is downloaded under its ExtCorrected name (or
                ' under its own name for a .zip), and the log records it as new.
                If Not ok And talist(jl).ToUpper <> "FILEDATETIMES.TXT" Then
                    theFileName = ExtCorrected(talist(jl))
                    If UCase(System.IO.Path.GetExtension(talist(jl))) = ".ZIP" Then theFileName = talist(jl)
                    DownloadSameFile(theHostFolder, talist(jl), theLocFolder & "\" & serfolderid, theFileName, theRemoteFileDateTime)
                    swmaj.WriteLine(TStoday() & " - Fichier " & talist(jl) & " ancien : n'existe pas, nouveau : " & theRemoteFileDateTime.ToString("yyyy-MM-dd HH:mm:ss"))

                    If UCase(System.IO.Path.GetExtension(talist(jl))) = ".ZIP" Then
                        UnZip(theLocFolder & "\" & serfolderid & "\" & talist(jl), theLocFolder & "\" & serfolderid)
                        TryToKill(theLocFolder & "\" & serfolderid & "\" & talist(jl))
                    End If
                End If
            Next

        Catch ex As Exception
            ' The error is logged to swmaj and shown; the remaining entries of this folder are
            ' skipped, while the caller goes on with the next folder.
            exMsg = ErrExplain("FrmMDI SilentRecup", ex.Message, ex.StackTrace, "")
            swmaj.WriteLine(TStoday() & " - Erreur SilentRecup - " & exMsg)
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SilentRecup :" & exMsg, MsgBoxStyle.Exclamation, "ERREUR")

        End Try

    End Sub

End Class
