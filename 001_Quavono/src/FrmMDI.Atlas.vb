' Provides the main MDI form's handlers for matching imported taxon names, tracking a web download
' and managing the public atlas (its URL, key, refresh and data deletion). GuessLatinTaxa fills a
' caller's view from a tab-separated correspondence file kept in the user data folder. It sends
' the names still unmatched to TaxaFinder and reads the scored candidates back from
' Mes_Taxons.txt. It saves the accepted pairs, then runs the same join again. The two download
' handlers share wcDownload, downloading and gDownloadSpeed, and the progress handler needs a
' Stopwatch as the download's user state. The atlas handlers do nothing when baseID is empty, and
' they derive both the URL and the key from baseID through ModPC1.PC1Crypt with codeP2.
Imports MySql.Data.MySqlClient
Imports System.IO
Imports System.Net

Partial Public Class FrmMDI
    Inherits Form

    ''' <summary>
    ''' Any row of dv still holding a null OBSE_TAXO after the join counts as unmatched. A non-empty
    ''' sErrors on return means a join error or unresolved names. The steps run in this order: load
    ''' the file, join, collect unmatched names, call TaxaFinder, classify its candidates, rewrite
    ''' the file and join again.
    ''' </summary>
    Private Sub GuessLatinTaxa(ByRef dv As DataView, ByRef sErrors As String, Optional ByRef sWarnings As String = "")
        Dim sFile As String
        Dim sLine As String
        Dim sItems As String
        Dim sReplace As String
        Dim sTemp As String
        Dim sSep As String
        Dim sTemp2 As String
        Dim dvt As DataView
        Dim dvMyLatins As DataView
        Dim dtMyNames As DataTable = New DataTable
        Dim dtMySerny As DataTable = New DataTable
        Dim dtMyResults As DataTable = New DataTable
        Dim sReplace2 As String
        Dim i As Integer
        ' The header label is stripped again before the check after the loop, so the list counts
        ' as empty when no name was appended.
        Dim sNotFound As String = "Manquants ->"
        ' Holds "name : latin" lines that need review, and also decides which names are kept out
        ' of the rewritten file.
        Dim sToCheck As String = ""

        sErrors = ""

        dtMyNames.Columns.Add("TMYO_LATIN", GetType(String))
        dtMyNames.Columns.Add("TSER_LATIN", GetType(String))

        sFile = dataUserFolder & "Zentadex_MesNomsTaxons.txt"
        ' Seeds a missing file with one sample tab-separated pair so the import below always has a
        ' file to read.
        If File.Exists(sFile) = False Then
            Using sw = New StreamWriter(sFile, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                sw.WriteLine("Pipa pipa" & vbTab & "Pipa pipa (Linnaeus, 1758)")
            End Using
        End If
        sItems = ModLib.ExportFileToDatatable(sFile, vbTab, dtMyNames, "ANSI", False)

        ' Because this view sits on dtMyNames, rows added in the loop below also appear in the
        ' second join, even after dtMyNames is reassigned.
        dvMyLatins = New DataView(dtMyNames, "", "TMYO_LATIN", DataViewRowState.CurrentRows)


        sErrors = ""
        sWarnings = ""

        sItems = ModLib.ActionJoinViews(dv, dvMyLatins, "LATIN,OBSE_TAXO", "TMYO_LATIN,TSER_LATIN")
        If sItems <> "" Then
            sErrors = sErrors & "Erreur jointure : " & sItems & vbCrLf
        End If
        If sErrors <> "" Then
            Exit Sub
        End If

        ' Filtering works on a copy so the caller's view keeps its own filter and sort.
        dtMySerny = dv.ToTable
        dvt = New DataView(dtMySerny, "OBSE_TAXO IS NULL", "LATIN", DataViewRowState.CurrentRows)
        If dvt.Count > 0 Then

            sTemp = ""
            sTemp2 = ""
            sSep = ""

            ' Builds a newline-separated list sorted by LATIN, for example "Bufo bufo" & vbCrLf &
            ' "Rana temporaria".
            For i = 0 To dvt.Count - 1
                sTemp = sTemp & sSep & ModLib.SnN(dvt(i).Item("LATIN"))
                sSep = vbCrLf
            Next

            TaxaFinder(sTemp, sTemp2, 3, 90, True, True)

            ' Of these columns the loop only reads MyLatin, Latin and Simil.
            With dtMyResults
                .Columns.Add("MySeq", GetType(Integer))
                .Columns.Add("MyLatin", GetType(String))
                .Columns.Add("Id", GetType(Integer))
                .Columns.Add("Latin", GetType(String))
                .Columns.Add("Vern", GetType(String))
                .Columns.Add("Categ", GetType(String))
                .Columns.Add("Vali", GetType(String))
                .Columns.Add("Simil", GetType(String))
                .Columns.Add("MyNorm", GetType(String))
                .Columns.Add("IdRef", GetType(Integer))
                .Columns.Add("LatinRef", GetType(String))
                .Columns.Add("CD_NOM", GetType(String))

            End With

            sFile = ModStart.dataUserFolder & "Mes_Taxons.txt"
            ' This file is read as UTF8 with the flag True, whereas the correspondence file is
            ' read as ANSI with False.
            sItems = ModLib.ExportFileToDatatable(sFile, vbTab, dtMyResults, "UTF8", True)


            For i = 0 To dtMyResults.Rows.Count - 1
                sLine = ModLib.SnN(dtMyResults.Rows(i).Item("MyLatin"))
                ' The "xxxx" padding guarantees at least three characters for Mid. For example,
                ' "100" becomes "100xxxx" and is taken as exact, while "95.5" gives "95." and is
                ' not.
                sReplace = ModLib.EnsureDot(ModLib.SnN(dtMyResults.Rows(i).Item("Simil"))) & "xxxx"
                If Mid(sReplace, 1, 3) <> "100" Then
                    ' A name that VernFromLatin returns unchanged goes to the missing list and
                    ' gets no mapping. Any other name is still mapped but is queued for review.
                    If sLine = ModLib.VernFromLatin(sLine) Then
                        sNotFound = sNotFound & sLine & " : " & ModLib.SnN(dtMyResults.Rows(i).Item("Latin")) & vbCrLf
                    Else
                        sToCheck = sToCheck & sLine & " : " & ModLib.SnN(dtMyResults.Rows(i).Item("Latin")) & vbCrLf
                        dtMyNames.Rows.Add(New Object() {sLine, ModLib.SnN(dtMyResults.Rows(i).Item("Latin"))})
                    End If
                Else
                    ' An exact match is stored as a correspondence pair with no message.
                    dtMyNames.Rows.Add(New Object() {sLine, ModLib.SnN(dtMyResults.Rows(i).Item("Latin"))})
                End If
            Next

            ' Any missing name stops the process here, before the file is rewritten, so none of
            ' the new pairs are saved.
            sLine = Trim(Replace(sNotFound, "Manquants ->", ""))
            If sLine <> "" Then
                MsgBox("Certains taxons n'ont pas pu être identifiés dans le référentiel de Zentadex, il faudra les ajouter dans 'C:\Zentadex2Data\Zentadex_MesNomsTaxons.txt'. " & vbCrLf &
                       "Ne pas hésiter à contacter le support en cas de difficulté. " & vbCrLf &
                       "Cette erreur entraîne l'arrêt du processus.",
                       MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
                       "ERREUR BLOQUANTE")
                sErrors = sErrors & sNotFound
                Exit Sub
            End If

            sLine = Trim(Replace(sToCheck, "A vérifier ->", ""))
            ' Names needing review only produce a warning, and processing goes on.
            If sLine <> "" Then
                MsgBox("Certains noms vernaculaires présentent des différences avec la référence et devraient être vérifiés. " & vbCrLf &
                       "Cet avertissement n'entraîne pas l'arrêt du processus.",
                       MsgBoxStyle.Information + MsgBoxStyle.OkOnly,
                       "AVERTISSEMENT")
                sWarnings = sWarnings & sToCheck
            End If

        End If

        ' Sorting and then ToTable(True) remove rows that are identical in both columns. Two
        ' different targets for the same name are both kept.
        dvt = dtMyNames.DefaultView
        dvt.Sort = "TMYO_LATIN"
        dtMyNames = dvt.ToTable(True)

        sItems = ModLib.ExportDataTabletoFile(dtMyNames, vbTab, False, ModStart.dataUserFolder & "Zentadex_MesNomsTaxons.txt", False, False, "")

        ' A second pass copies the saved file to a temporary file and drops each line whose first
        ' column is found among the review entries. The temporary copy then replaces the original.
        Dim reader As New StreamReader(ModStart.dataUserFolder & "Zentadex_MesNomsTaxons.txt", System.Text.Encoding.UTF8)
        Dim writer As New StreamWriter(ModStart.dataUserFolder & "Zentadex_MesNomsTaxons_temp.txt", False, System.Text.Encoding.UTF8)

        ' The review entries are joined with "§" instead of line breaks to form a single string
        ' for IsAmong.
        sReplace2 = Replace(sToCheck, vbCrLf, "§")

        Do While reader.Peek() > -1
            sLine = reader.ReadLine
            Dim sCol As String() = Split(sLine, vbTab)
            sReplace = sCol(0)
            If Not (ModLib.IsAmong(sReplace, sReplace2)) Then
                writer.WriteLine(sLine)
            End If
        Loop
        ' Both streams are closed before the delete and copy so the files are no longer held open.
        writer.Close()
        reader.Close()

        ModLib.TryToKill(ModStart.dataUserFolder & "Zentadex_MesNomsTaxons.txt")

        ' The temporary file stays on disk after the copy.
        FileCopy(ModStart.dataUserFolder & "Zentadex_MesNomsTaxons_temp.txt", ModStart.dataUserFolder & "Zentadex_MesNomsTaxons.txt")


        ' This second join sees every pair added in the loop, including the review pairs that were
        ' just left out of the file.
        sItems = ModLib.ActionJoinViews(dv, dvMyLatins, "LATIN,OBSE_TAXO", "TMYO_LATIN,TSER_LATIN")
        If sItems <> "" Then
            sErrors = sErrors & "Erreur jointure : " & sItems & vbCrLf
        End If
        If sErrors <> "" Then
            Exit Sub
        End If

        dtMySerny = dv.ToTable
        dvt = New DataView(dtMySerny, "OBSE_TAXO IS NULL", "LATIN", DataViewRowState.CurrentRows)

        If dvt.Count > 0 Then
            MsgBox("Certains taxons n'ont pas pu être identifiés à nouveau dans le référentiel de Zentadex, il faudrales ajouter dans 'C:\Zentadex2Data\Zentadex_MesNomsTaxons.txt'. " & vbCrLf &
           "Ne pas hésiter à contacter le support en cas de difficulté. " & vbCrLf &
           "Cette erreur entraîne l'arrêt du processus.",
           MsgBoxStyle.Critical + MsgBoxStyle.OkOnly,
           "ERREUR BLOQUANTE")
        Else
            ' When every name matches, sErrors still receives this advisory text, so it is
            ' non-empty on this path as well.
            sErrors = "Attention : le mode 'AVEC TROUVE-TAXON' a été activé." & vbCrLf &
                        "Il est conseillé de jeter un coup d'oeil au tableau de correspondance entre" & vbCrLf &
                                "vos noms de taxons et les noms 'officiels' dans le fichier de 'C:\Zentadex2Data'" & vbCrLf &
                        "appelé 'Zentadex_MesNomsTaxons.txt'. L'ouvrir dans le Bloc-Notes ou NotePad++" & vbCrLf &
                        "et coller son contenu dans Excel ou LibreOffice pour visualiser les colonnes." & vbCrLf &
                        "Voir dans l'aide 'IMPORTATION D’OBSERVATIONS AVEC TROUVE-TAXON'."
        End If

    End Sub

    Private Sub MnuSendCobsClipB_Click(sender As Object, e As EventArgs) Handles MnuSendCobsClipB.Click

        CobsTableUpdate("CLBIDS")

    End Sub

    ''' <summary>
    ''' The downloading flag is cleared whether the download completed, failed or was cancelled, but
    ''' the client is disposed only when it was cancelled.
    ''' </summary>
    Private Sub Wc_DownloadDone(sender As Object, e As System.ComponentModel.AsyncCompletedEventArgs)

        If e.Cancelled = True Then
            wcDownload.Dispose()
        End If

        downloading = False

    End Sub

    Private Sub Wc_ProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs)

        Dim kps As Double
        Dim secs As Double
        ' Bytes times 8 divided by 1024 gives kilobits. For example, 512000 bytes after 4 s gives
        ' 4000 / 4 = 1000 kbps. Because both values are Double, an elapsed time of zero does not
        ' throw.
        kps = ((e.BytesReceived * 8) / 1024)
        secs = CType(e.UserState, Stopwatch).ElapsedMilliseconds / 1000
        gDownloadSpeed = (kps / secs).ToString("#") & " kbps"

        ' In silent test mode the limit is 5 s, a "?" is appended and no status message is shown.
        ' Otherwise the limit is 60 s and each progress event is reported.
        If OKSilentTest Then
            If secs > 5 Then
                wcDownload.CancelAsync()
                wcDownload.Dispose()
                gDownloadSpeed = gDownloadSpeed & " ?"
            End If
        Else
            If secs > 60 Then
                wcDownload.CancelAsync()
                wcDownload.Dispose()
                gDownloadSpeed = gDownloadSpeed & " !!! " & e.BytesReceived & " octets reçus - " & secs.ToString & " secondes et plus+"
            Else
                gDownloadSpeed = gDownloadSpeed & " " & e.BytesReceived & " octets reçus - " & secs.ToString & " secondes"
            End If

            ModLib.MDIMsg(gDownloadSpeed, "")
        End If

    End Sub

    Private Sub MnuSerenomad_Click(sender As Object, e As EventArgs) Handles MnuSerenomad.Click

        ' Only the tag is set; this handler does nothing else.
        gEventQuidTag = "TUTFASTSERENOMAD"


    End Sub

    ''' <summary>
    ''' The identifier warning does not block the caller. OK becomes False only when baseID is
    ''' empty.
    ''' </summary>
    Private Sub SerenomadCheckID(ByRef OK As Boolean)

        If InStr(myUserID, "-") > 0 Or InStr(myUserID, ".") > 0 Then
            MsgBox("Votre identifiant (probablement ancien) contient des caractères interdits (tiret '-' ou point '.'), ce qui risque de créer des problèmes sérieux dans Serenomad." & vbCrLf &
                            "Demandez à votre administrateur de corriger votre identifiant dans Zentadex", MsgBoxStyle.Exclamation, "PROBLEME IDENTIFIANT POUR SERENOMAD")
        End If
        OK = True

        If baseID = "" Then
            MsgBox("Votre base n'est pas dotée d'un identifiant mnémonique et ne peut donc pas être utilisée avec Serenomad.", MsgBoxStyle.Exclamation, "IMPOSSIBLE D'UTILISER SERENOMAD")
            OK = False
            Exit Sub
        End If

    End Sub

    Private Sub RefreshAtlasData()

        ' Runs the same two checks as SerenomadCheckID but returns no result.
        If InStr(myUserID, "-") > 0 Or InStr(myUserID, ".") > 0 Then
            MsgBox("Votre identifiant (probablement ancien) contient des caractères interdits (tiret '-' ou point '.'), ce qui risque de créer des problèmes sérieux dans Serenomad." & vbCrLf &
                            "Demandez à votre administrateur de corriger votre identifiant dans Zentadex", MsgBoxStyle.Exclamation, "PROBLEME IDENTIFIANT POUR SERENOMAD")
        End If

        If baseID = "" Then
            MsgBox("Votre base n'est pas dotée d'un identifiant mnémonique et ne peut donc pas être utilisée avec Serenomad.", MsgBoxStyle.Exclamation, "IMPOSSIBLE D'UTILISER SERENOMAD")
            Exit Sub
        End If

    End Sub
    Private Sub MnuAtlasParams_Click(sender As Object, e As EventArgs) Handles MnuAtlasParams.Click

        gParamSwitch = "ADMIN"
        ' Closing and recreating the parameter form keeps a single instance, opened with
        ' gParamSwitch set to ADMIN.
        If Not fPARA Is Nothing Then fPARA.Close()
        fPARA = New FrmPARA
        fPARA.MdiParent = Me
        fPARA.Show()
        fPARA.BringToFront()

    End Sub

    Private Sub MnuAtlasURL_Click(sender As Object, e As EventArgs) Handles MnuAtlasURL.Click
        Dim sCle As String

        If baseID = "" Then Exit Sub
        ' The last character is prepended, so "ABCD" becomes "DABCD". The key handler prepends
        ' three characters instead, so the URL value and the key differ.
        sCle = Mid(baseID, Len(baseID), 1) & baseID
        sCle = ModPC1.PC1Crypt(sCle, codeP2)

        MsgBox("L'adresse URL publique de votre atlas est la suivante :" & vbCrLf & vbCrLf &
               "http://www.atlasweb.example/SerenAtlas.aspx?bd=" & sCle & vbCrLf & vbCrLf &
               "Elle se trouve actuellement dans le presse-papier",
               MsgBoxStyle.Information,
               "URL ATLAS")
        ' The clipboard is cleared before it receives the full URL text.
        Clipboard.Clear()
        Clipboard.SetText("http://www.atlasweb.example/SerenAtlas.aspx?bd=" & sCle)

    End Sub

    Private Sub MnuAtlasKey_Click(sender As Object, e As EventArgs) Handles MnuAtlasKey.Click
        Dim sCle As String

        If baseID = "" Then Exit Sub
        ' The last three characters are prepended. For example, "ABCD" becomes "BCDABCD". A baseID
        ' shorter than three characters is prepended whole.
        sCle = Strings.Right(baseID, 3) & baseID
        sCle = ModPC1.PC1Crypt(sCle, codeP2)

        MsgBox("La clé privée de votre atlas est la suivante :" & vbCrLf & vbCrLf &
               sCle & vbCrLf & vbCrLf &
               "Elle se trouve actuellement dans le presse-papier",
               MsgBoxStyle.Information,
               "CLÉ PRIVÉE ATLAS")
        Clipboard.Clear()
        Clipboard.SetText(sCle)

    End Sub

    Private Sub MnuAtlasUpdate_Click(sender As Object, e As EventArgs) Handles MnuAtlasUpdate.Click

        ' Any open observation form and atlas-mode form are closed before a new form opens with
        ' both ATLAS selections.
        If Not fOBSE Is Nothing Then fOBSE.Close()
        If Not fTTMP Is Nothing Then
            fTTMP.Close()
            fTTMP = Nothing
        End If
        gTTMPRad = "ATLAS"
        gTTMPSel = "ATLAS"
        ' La vue "ATLAS" n'écrit le fichier que lit AtlasUpdate qu'en mode AutoExport.
        gOKAutoExport = True
        fTTMP = New FrmTTMP
        fTTMP.MdiParent = Me
        fTTMP.Text = "MISE À JOUR DE L'ATLAS"
        fTTMP.Show()
        fTTMP.Left = 0
        fTTMP.Top = 0
        fTTMP.BringToFront()
        ' The UI thread pauses for half a second. The form closes and gOKAutoExport is reset only
        ' after the user dismisses the message.
        Threading.Thread.Sleep(500)

        MsgBox("L'Atlas a été mis à jour",
                MsgBoxStyle.Information,
                "MISE À JOUR DE L'ATLAS")

        fTTMP.Close()
        ' Reset so that later uses of the form do not export automatically.
        gOKAutoExport = False

    End Sub

    Private Sub MnuAtlasDataDelete_Click(sender As Object, e As EventArgs) Handles MnuAtlasDataDelete.Click
        Dim SQL As String
        Dim conn As MySqlConnection = New MySqlConnection
        Dim cmd As MySqlCommand
        Dim response As MsgBoxResult

        conn.ConnectionString = myAtlasConn
        ' The connection opens before the confirmation is asked. When the user answers No, the
        ' connection is only disposed.
        conn.Open()
        SQL = "DELETE FROM WWW_ATLS WHERE ATLS_BASEID = @baseID;"
        cmd = New MySqlCommand(SQL, conn)
        ' The parameter limits the deletion to rows of this base.
        cmd.Parameters.AddWithValue("@baseID", ModStart.baseID)

        response = MsgBox("Vous allez supprimer toutes les données de votre Atlas, mais les paramètres resteront intacts, et il sera possible de charger à nouveau vos données)" & vbCrLf &
                          "Voulez-vous lancer l'opération maintenant (Oui), ou abandonner (Non) ?",
                          MsgBoxStyle.Information + vbYesNo + vbDefaultButton2,
                          "SUPPRESSION DES DONNÉES DE L'ATLAS")

        If response = MsgBoxResult.Yes Then
            cmd.ExecuteNonQuery()
            MsgBox("Les données de l'Atlas ont été supprimées")
        Else
            MsgBox("Les données de l'Atlas N'ont PAS été supprimées")
        End If
        conn.Dispose()

    End Sub

    Private Sub WebView1_NewWindow(ByVal sender As Object, ByVal e As EO.WebBrowser.NewWindowEventArgs) Handles WebViewDocs.NewWindow
        ' Requests to open a new window load the target URL into the WebDocs view instead.
        WebDocs.WebView.LoadUrl(e.TargetUrl)
    End Sub

End Class
