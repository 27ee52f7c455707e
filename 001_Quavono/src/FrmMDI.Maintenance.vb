Imports System.IO
Imports System.Text
Imports C1.C1Excel
Imports Quavono.ModStart
Imports Quavono.ModLib

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ' Table de correspondance mémorisée par le traducteur CCC (deux colonnes : terme, traduction)
    Dim cccTrans As String

#Region "Importation de données"

    ''' <summary>
    ''' Importation d'un tableau (.txt tabulé, .xls, .xlsx) d'observations, de sites ou d'un export
    ''' Biolovision, d'après sa 2ème ligne (OBSE, SITE, BIOLOVISION) ; un fichier SIG donne son
    ''' tableau brut (attributs, centroïdes, géométries) pour préparer le tableau à importer.
    ''' </summary>
    Private Sub MnuImportData_Click(sender As Object, e As EventArgs) Handles MnuImportData.Click
        ' sTab is the text file that is actually read: the chosen path itself for a .txt file, or
        ' the temporary tab-separated copy when a workbook has been converted.
        Dim sFile, sTab, sKind, sRet, sChain, sVertex, s, sSep As String
        Dim nRows, nCols, r, c As Integer
        Try
            With DiaOpen
                .InitialDirectory = dataUserFolder
                .FileName = ""
                .Title = "Importer des données"
                .Filter = "Fichiers de données (*.txt, *.xls, *.xlsx, SIG)|*.txt;*.xls;*.xlsx;*.shp;*.geojson;*.gpkg;*.gml"
                .FilterIndex = 1
                If .ShowDialog <> DialogResult.OK Then Exit Sub
                sFile = .FileName
            End With
            ' The user's original path is stored in importFilePath before any conversion, so it
            ' names the chosen file and never the temporary text copy.
            importFilePath = sFile
            sTab = sFile
            MouseWait()
            ' The extension is compared in upper case. An extension not listed here, such as .txt,
            ' skips the Select and is read directly as tab-separated text.
            Select Case UCase(Path.GetExtension(sFile))
                Case ".SHP", ".GEOJSON", ".GPKG", ".GML"
                    sChain = "" : sVertex = ""
                    ' SIGToText returns an empty string on success and an error text otherwise.
                    ' nRows is read after the call, and only for the success message with the
                    ' geometry count.
                    sRet = SIGToText(sFile, False, nRows, "", sChain, sVertex)
                    MouseBack()
                    If sRet <> "" Then
                        MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
                    Else
                        MsgBox("Le tableau brut du fichier SIG (" & SiPl(nRows, "géométrie", "géométries", True) & ") a été créé :" & vbCrLf & PathRadical(sFile) & "-TableauBrutSIG.txt" & vbCrLf & "Il permet de préparer le tableau à importer.", MsgBoxStyle.Information, "IMPORTATION SIG")
                    End If
                    ' The SIG branch always ends here. Its raw table has to be reworked by the
                    ' user first, so it never reaches the dispatch on the second line.
                    Exit Sub
                Case ".XLS", ".XLSX"
                    ' Le premier feuillet du classeur devient un texte tabulé, sur la largeur de la ligne des noms de champs (4ème ligne)
                    Xlb.Load(sFile)
                    Dim xs As XLSheet = Xlb.Sheets(0)
                    nCols = 0
                    ' The width is found on row index 3 (the 4th row, 0-based) by scanning cells
                    ' until one is empty. For example, with names in A4:F4 and G4 empty, nCols = 6
                    ' and any data in column G or beyond is dropped. If A4 is empty, nCols = 0 and
                    ' every written line is empty, so the kind check below fails.
                    While xs(3, nCols).Text <> ""
                        nCols += 1
                    End While
                    ' This temporary file is overwritten on each workbook import, because the
                    ' StreamWriter is opened without append.
                    sTab = appUserFolder & "temp$import.txt"
                    Using sw As New StreamWriter(sTab, False, Encoding.UTF8)
                        ' Every sheet row is written, including the first three, so the text keeps
                        ' the sheet's line order and the kind keyword stays on the second line.
                        For r = 0 To xs.Rows.Count - 1
                            s = "" : sSep = ""
                            For c = 0 To nCols - 1
                                s = s & sSep & xs(r, c).Text
                                sSep = vbTab
                            Next
                            sw.WriteLine(s)
                        Next
                    End Using
            End Select
            ' La 2ème ligne du tableau indique sa nature
            sKind = ""
            ' The first line is read only to skip it. If the file is empty, sKind stays "" and the
            ' import falls into Case Else.
            Using sr As New StreamReader(sTab, Encoding.UTF8)
                s = sr.ReadLine()
                ' With a single-line file the second ReadLine returns Nothing; appending "" turns
                ' it into an empty string, so Split still yields one element. The kind is the
                ' trimmed first tab cell in upper case, so " obse" followed by a tab gives "OBSE".
                If s IsNot Nothing Then sKind = UCase(Trim(Split(sr.ReadLine() & "", vbTab)(0)))
            End Using
            ' OKImportDone is cleared before each dispatch, so a value left by an earlier import
            ' is not carried into this one.
            OKImportDone = False
            Select Case sKind
                Case "OBSE"
                    DirectImportObse(sTab)
                Case "SITE"
                    DirectImportSite(sTab)
                Case "BIOLOVISION"
                    DirectImportBiolovision(sTab)
                Case Else
                    MouseBack()
                    MsgBox("La 2ème ligne du tableau doit indiquer OBSE, SITE ou BIOLOVISION (voir aide).", MsgBoxStyle.Exclamation, "TABLEAU NON RECONNU")
            End Select
            MouseBack()
        Catch ex As Exception
            MouseBack()
            ' ErrExplain builds the displayed message. In debug mode the stack trace is added once
            ' more under a DETAILS heading.
            exMsg = ErrExplain("FrmMDI MnuImportData_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuImportData : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

#End Region

#Region "Rafraîchir ou réinitialiser"

    ''' <summary>
    ''' The connection is checked before anything else. needForLocalRefUpdate is cleared once
    ''' LocalRefUpdate has run, and the cursor is restored before the final message.
    ''' </summary>
    Private Sub MnuRefUpdate_Click(sender As Object, e As EventArgs) Handles MnuRefUpdate.Click
        ' La mise à jour du référentiel local vient du serveur de Zentadex
        If Not ConnectionIsActive Then
            MsgBox("Vous devez être connecté à Internet pour cette option !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        LocalRefUpdate()
        needForLocalRefUpdate = False
        MouseBack()
        MsgBox("La mise à jour du référentiel local depuis le référentiel maître est terminée.", MsgBoxStyle.Information, "MISE A JOUR DU REFERENTIEL")
    End Sub

    Private Sub MnuGeoLL_Click(sender As Object, e As EventArgs) Handles MnuGeoLL.Click
        Dim sRet As String
        ' MVT() is read before the work starts. The duration shown at the end is CInt(MVT() -
        ' xmvt), so an elapsed 12.6 is displayed as 13 seconds.
        Dim xmvt As Double = MVT()
        MouseWait()
        MDIMsg("Recalcul des tables géographiques ...", "")
        ' Tout le contenu est recalculé : les tables sont vidées d'abord
        sRet = ActionNonQuery(dbMain, "DELETE FROM TMP_OGLL", "", True)
        If sRet = "" Then sRet = ActionNonQuery(dbMain, "DELETE FROM TMP_SGLL", "", True)
        If sRet = "" Then sRet = RefreshOGLL()
        If sRet = "" Then sRet = RefreshSGLL()
        MDIMsg("", "")
        MouseBack()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        ' This flag is cleared only on success. The Exit Sub above leaves it set when any step has
        ' failed.
        needForGeoLLRefresh = False
        MsgBox("Tables géographiques recalculées." & vbCrLf & "Temps pris par l'opération : " & CInt(MVT() - xmvt).ToString & " secondes", MsgBoxStyle.Information, "Opération terminée")
    End Sub

    Private Sub MnuRefreshSite_Click(sender As Object, e As EventArgs) Handles MnuRefreshSite.Click
        MDIMsg("Recalcul de l'arbre des sites ...", "")
        RefreshSiteOptim(True)
        MDIMsg("", "")
        MsgBox("Arbre des sites recalculé", MsgBoxStyle.Information, "INFO")
    End Sub

    ''' <summary>
    ''' Dates extrêmes des relevés (RELV_1DATE_C, RELV_2DATE_C) : première et dernière date de
    ''' leurs observations.
    ''' </summary>
    Private Sub MnuRefreshRelv_Click(sender As Object, e As EventArgs) Handles MnuRefreshRelv.Click
        Dim dt As New DataTable
        Dim sRet As String
        Dim n As Integer = 0
        MouseWait()
        MDIMsg("Recalcul des dates extrêmes des relevés ...", "")
        ' There is one row per relevé that has observations with OBSE_RELV_ID > 0. Columns are
        ' read by position: 0 is the id, 1 the earliest date and 2 the latest. Relevés without any
        ' observation are absent here and keep their stored dates.
        sRet = ActionMakeDataTable2(dbMain, dt, "SELECT OBSE_RELV_ID, MIN(OBSE_DATE), MAX(OBSE_DATE) FROM OBVEVIO_OBSE WHERE OBSE_RELV_ID > 0 GROUP BY OBSE_RELV_ID", True)
        For Each aRow As DataRow In dt.Rows
            ' After the first failed update, sRet is non-empty and the remaining updates are
            ' skipped, though the loop still runs. n is displayed only when sRet stays "", and
            ' then it equals the number of updated relevés.
            If sRet = "" Then sRet = ActionNonQueryP(dbMain, "UPDATE OBVEVIO_RELV SET RELV_1DATE_C = ?, RELV_2DATE_C = ? WHERE RELV_ID = ?", SnN(aRow(1)), SnN(aRow(2)), LnN(aRow(0)))
            n += 1
        Next
        MDIMsg("", "")
        MouseBack()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Dates extrêmes recalculées pour " & SiPl(n, "relevé", "relevés", True), MsgBoxStyle.Information, "INFO")
        End If
    End Sub

    Private Sub MnuRefreshNormalizedLatin_Click(sender As Object, e As EventArgs) Handles MnuRefreshNormalizedLatin.Click
        RefreshNormalizedLatin()
    End Sub

    Private Sub MnuRefreshLocalTaxa_Click(sender As Object, e As EventArgs) Handles MnuRefreshLocalTaxa.Click
        ' The local taxa file is regenerated first, then read back into a fresh tTaxoLoc with a
        ' header row, so the count shown comes from the file just written.
        GenerateLocalTaxaFile()
        tTaxoLoc = New DataTable
        ImportDataTableFromFile(appUserFolder & "CoreLocalTaxaBuffer.txt", vbTab, True, tTaxoLoc)
        MsgBox("Liste des taxons locaux recalculée (" & SiPl(tTaxoLoc.Rows.Count, "taxon", "taxons", True) & ")", MsgBoxStyle.Information, "INFO")
    End Sub

    Private Sub MnuRefreshRefBuffer_Click(sender As Object, e As EventArgs) Handles MnuRefreshRefBuffer.Click
        Dim sRet As String
        MDIMsg("Recalcul du référentiel tampon ... (attendre)", "")
        MouseWait()
        sRet = GenerateAllTaxoVertFiles()
        ' The taxonomic lists are reloaded only when generating the buffer files succeeded, so a
        ' failure leaves the lists already in memory untouched.
        If sRet = "" Then LoadAllTaxoLists()
        MDIMsg("", "")
        MouseBack()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Référentiel tampon recalculé", MsgBoxStyle.Information, "INFO")
        End If
    End Sub

    ''' <summary>
    ''' Chaînes de protection du référentiel local (TAXO_TEMP1) : statuts T¤PROT du taxon dans
    ''' OBVEVIO_TDAT, abréviation du choix suivie, pour les listes rouges, de la catégorie (premier
    ''' mot de TDAT_NOM), séparées par des virgules. Ex. "PN, LR_FRM:LC".
    ''' </summary>
    Private Sub MnuRefreshProtect_Click(sender As Object, e As EventArgs) Handles MnuRefreshProtect.Click
        Dim dt As New DataTable
        Dim htProt As New Dictionary(Of Integer, String)
        Dim sRet, sProt, sNom As String
        Dim iId As Integer
        MouseWait()
        MDIMsg("Recalcul des listes de protections ...", "")
        ' The LEFT JOIN combined with CHOI_ABBR IS NOT NULL drops statuses whose choice has no
        ' abbreviation. Rows are ordered by taxon and then by choice id, so each taxon's chain
        ' lists its statuses in choice-id order.
        sRet = ActionMakeDataTable(dbMain, dt, "TDAT_TAXO_ID AS ID,CHOI_ABBR AS PROT,TDAT_NOM AS NOM", gTaxoe & "OBVEVIO_TDAT LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_TDAT.TDAT_CHOI_ID = OBVEVIO_CHOI.CHOI_ID", "TDAT_C_LIST_ID = 'T¤PROT' AND CHOI_ABBR IS NOT NULL", "TDAT_TAXO_ID,TDAT_CHOI_ID", 0, False, True)
        For Each aRow As DataRow In dt.Rows
            iId = LnN(aRow("ID"))
            sProt = SnN(aRow("PROT"))
            sNom = Trim(SnN(aRow("NOM")))
            ' Only abbreviations starting with LR get a category, taken as the first
            ' space-separated word of the trimmed name. For example, "LR_X" with name "VU rare"
            ' becomes "LR_X:VU"; with an empty name it stays "LR_X".
            If sProt Like "LR*" And sNom <> "" Then sProt = sProt & ":" & Split(sNom, " ")(0)
            ' A later status for the same taxon is appended after a comma, so a taxon with two
            ' statuses builds "A" and then "A, B".
            If htProt.ContainsKey(iId) Then htProt(iId) = htProt(iId) & ", " & sProt Else htProt.Add(iId, sProt)
        Next
        ' Every TAXO_TEMP1 is cleared before writing, so taxa that no longer have any status end
        ' up NULL. The data is read from dbMain but written to dbTaxo.
        If sRet = "" Then sRet = ActionNonQuery(dbTaxo, "UPDATE OBVEVIO_TAXO SET TAXO_TEMP1 = NULL", "NOT TAXO_TEMP1 IS NULL", True)
        For Each aPair As KeyValuePair(Of Integer, String) In htProt
            ' Only the taxa collected in htProt are written. Once one update fails, the remaining
            ' ones are skipped.
            If sRet = "" Then sRet = ActionNonQueryP(dbTaxo, "UPDATE OBVEVIO_TAXO SET TAXO_TEMP1 = ? WHERE TAXO_ID = ?", aPair.Value, aPair.Key)
        Next
        MDIMsg("", "")
        MouseBack()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Listes de protections recalculées pour " & SiPl(htProt.Count, "taxon", "taxons", True), MsgBoxStyle.Information, "INFO")
        End If
    End Sub

#End Region

#Region "Support"

    Private Sub MnuDBFull_Click(sender As Object, e As EventArgs) Handles MnuDBFull.Click
        DiagnosticCopy(False)
    End Sub

    Private Sub MnuDBLight_Click(sender As Object, e As EventArgs) Handles MnuDBLight.Click
        DiagnosticCopy(True)
    End Sub

    ''' <summary>
    ''' Copie compactée et zippée de la base ouverte pour le support, dans le dossier des données,
    ''' sans les observations si withoutObse.
    ''' </summary>
    Private Sub DiagnosticCopy(ByVal withoutObse As Boolean)
        Dim sName, sCopy, sCompact, sZip, sRet As String
        ' dbMain holds the database kind code, and only "JETMDB" is accepted here.
        If dbMain <> "JETMDB" Then
            MsgBox("S'applique seulement aux bases de données Access (.mdb) !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        Try
            MouseWait()
            MDIMsg("Création de la copie de diagnostic ...", "")
            ' The name gets "_diagnostic", plus "_sans_obs" when observations are removed. The zip
            ' adds today's date as yyyyMMdd.
            sName = Path.GetFileNameWithoutExtension(databasePath) & "_diagnostic" & If(withoutObse, "_sans_obs", "")
            sCopy = appUserFolder & "temp$diagnostic.mdb"
            sCompact = appUserFolder & sName & ".mdb"
            sZip = dataUserFolder & sName & "_" & Now.ToString("yyyyMMdd") & ".zip"
            ' Leftover files are removed first, because File.Copy throws when its target already
            ' exists.
            TryToKill(sCopy) : TryToKill(sCompact) : TryToKill(sZip)
            ' All changes are made on a copy, so the open database file is not altered by the
            ' deletes below.
            File.Copy(databasePath, sCopy)
            If withoutObse Then
                Using cnn As New OleDb.OleDbConnection("Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sCopy & ";Persist Security Info=False;Jet OLEDB:Database Password = " & MDBpassword)
                    cnn.Open()
                    ' Observations, their pseudo-field rows and the TMP_OGLL table are emptied in
                    ' the copy, not just filtered.
                    For Each sTable As String In {"OBVEVIO_OBSE", "OBVEVIO_ODAT", "TMP_OGLL"}
                        Using cmd As New OleDb.OleDbCommand("DELETE FROM " & sTable, cnn)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                End Using
            End If
            ' Compaction reclaims the space freed by the deletes. A returned error text is turned
            ' into an exception, so it is reported by the Catch.
            sRet = CompactDatabase(sCopy, sCompact)
            If sRet <> "" Then Throw New Exception(sRet)
            Using zip1 As New Ionic.Zip.ZipFile()
                ' The empty directory argument puts the .mdb at the root of the archive.
                zip1.AddFile(sCompact, "")
                zip1.Save(sZip)
            End Using
            ' Only the zip remains in the data folder. If an exception occurs, the temporary files
            ' stay behind until the next run removes them at the start.
            TryToKill(sCopy) : TryToKill(sCompact)
            MDIMsg("", "")
            MouseBack()
            MsgBox("La copie compressée de la base a été créée :" & vbCrLf & sZip & vbCrLf & "A transmettre au support de Zentadex.", MsgBoxStyle.Information, "COPIE POUR DIAGNOSTIC")
        Catch ex As Exception
            MDIMsg("", "")
            MouseBack()
            exMsg = ErrExplain("FrmMDI DiagnosticCopy", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DiagnosticCopy : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Observations dont le taxon est vide ou absent du référentiel local ; la liste (OBSE_ID,
    ''' taxon) va dans le presse-papier.
    ''' </summary>
    Private Sub MnuBadTaxo_Click(sender As Object, e As EventArgs) Handles MnuBadTaxo.Click
        Dim dt As New DataTable
        Dim sb As New StringBuilder
        Dim sRet As String
        Dim n As Integer = 0
        MouseWait()
        ' Every observation is read, ordered by OBSE_ID, so the list in the clipboard comes out in
        ' id order.
        sRet = ActionMakeDataTable(dbMain, dt, "OBSE_ID,OBSE_TAXO_ID", "OBVEVIO_OBSE", "", "OBSE_ID", 0, False, True)
        For Each aRow As DataRow In dt.Rows
            ' BinarySearch needs lAllTaxoId sorted in ascending order, and a negative result means
            ' the id is absent. A zero id counts as an empty taxon, and OrElse skips the search in
            ' that case.
            If LnN(aRow("OBSE_TAXO_ID")) = 0 OrElse lAllTaxoId.BinarySearch(LnN(aRow("OBSE_TAXO_ID"))) < 0 Then
                sb.Append(SnN(aRow("OBSE_ID")) & vbTab & SnN(aRow("OBSE_TAXO_ID")) & vbCrLf)
                n += 1
            End If
        Next
        MouseBack()
        DiagnosticResult(sRet, n, sb.ToString, "observation dont le taxon est absent du référentiel", "observations dont le taxon est absent du référentiel")
    End Sub

    ''' <summary>
    ''' Enregistrements dont le parent n'existe pas : observations sans site ou sans relevé,
    ''' pseudo-champs sans observation, sites sans site parent. La liste (table, identifiant, motif)
    ''' va dans le presse-papier.
    ''' </summary>
    Private Sub MnuOrphans_Click(sender As Object, e As EventArgs) Handles MnuOrphans.Click
        Dim sb As New StringBuilder
        Dim sRet As String = ""
        Dim n As Integer = 0
        ' Each row of this table is one check. Column 0 is the label written to the output, 1 the
        ' selected id, 2 the FROM clause with a LEFT JOIN to the parent, 3 the WHERE clause where
        ' a NULL parent key means no match, and 4 the reason. The site check needs SITE_PARENT_ID
        ' > 0, so root sites with a zero parent are not reported. A new check only needs a new
        ' row.
        Dim checks As String(,) = {
            {"OBSE", "OBSE_ID", "OBVEVIO_OBSE LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID", "SITE_ID IS NULL", "site absent"},
            {"OBSE", "OBSE_ID", "OBVEVIO_OBSE LEFT JOIN OBVEVIO_RELV ON OBVEVIO_OBSE.OBSE_RELV_ID = OBVEVIO_RELV.RELV_ID", "RELV_ID IS NULL", "relevé absent"},
            {"ODAT", "ODAT_OBSE_ID", "OBVEVIO_ODAT LEFT JOIN OBVEVIO_OBSE ON OBVEVIO_ODAT.ODAT_OBSE_ID = OBVEVIO_OBSE.OBSE_ID", "OBSE_ID IS NULL", "observation absente"},
            {"SITE", "S.SITE_ID", "OBVEVIO_SITE AS S LEFT JOIN OBVEVIO_SITE AS P ON S.SITE_PARENT_ID = P.SITE_ID", "S.SITE_PARENT_ID > 0 AND P.SITE_ID IS NULL", "site parent absent"}}
        MouseWait()
        For i As Integer = 0 To checks.GetLength(0) - 1
            Dim dt As New DataTable
            ' A fresh DataTable is created for each check. Once a query fails, the later checks
            ' are skipped and their empty tables add nothing.
            If sRet = "" Then sRet = ActionMakeDataTable(dbMain, dt, checks(i, 1), checks(i, 2), checks(i, 3), "", 0, False, True)
            For Each aRow As DataRow In dt.Rows
                ' aRow(0) is the single selected id column. Output lines look like "OBSE", tab,
                ' 1234, tab, "site absent".
                sb.Append(checks(i, 0) & vbTab & SnN(aRow(0)) & vbTab & checks(i, 4) & vbCrLf)
                n += 1
            Next
        Next
        MouseBack()
        DiagnosticResult(sRet, n, sb.ToString, "enregistrement orphelin", "enregistrements orphelins")
    End Sub

    ''' <summary>
    ''' This is the common ending of the diagnostics. An error is shown first; zero hits gives
    ''' "Aucun" followed by the singular wording; otherwise the list goes to the clipboard and the
    ''' count is shown with SiPl, for example 3 with the plural wording.
    ''' </summary>
    Private Sub DiagnosticResult(ByVal sRet As String, ByVal n As Integer, ByVal sList As String, ByVal sSingular As String, ByVal sPlural As String)
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        ElseIf n = 0 Then
            MsgBox("Aucun " & sSingular, MsgBoxStyle.Information, "DIAGNOSTIC")
        Else
            Clipboard_SetText(sList)
            MsgBox(SiPl(n, sSingular, sPlural, True) & " : liste dans le presse-papier.", MsgBoxStyle.Information, "DIAGNOSTIC")
        End If
    End Sub

    Private Sub MnuStatutsNHP_Click(sender As Object, e As EventArgs) Handles MnuStatutsNHP.Click
        ' Le correctif est téléchargé depuis le serveur de Zentadex
        If Not ConnectionIsActive Then
            MsgBox("Vous devez être connecté à Internet pour cette option !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        ' NHPCorrection runs only after the connection check above succeeds.
        NHPCorrection()
    End Sub

#End Region

#Region "Gestion des bases"

    ''' <summary>
    ''' Sauvegarde au format .gz (pg_dump en SQL) du schéma de la base PostgreSQL ouverte : base
    ''' locale par le pg_dump du poste, base Web par le serveur.
    ''' </summary>
    Private Sub MnuSavePostgre_Click(sender As Object, e As EventArgs) Handles MnuSavePostgre.Click
        Dim sFile, sRet, sConn, sSql As String
        Dim iPos As Integer
        ' Any code starting with PGSQL is accepted. "PGSQLWEB" is saved through the server, and
        ' every other PGSQL code through the local pg_dump.
        If dbMain Like "PGSQL*" = False Then
            MsgBox("S'applique seulement aux bases de données PostgreSQL !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        Try
            With DiaSave
                .InitialDirectory = dataUserFolder
                ' The suggested name carries the schema and today's date as yyyyMMdd.
                .FileName = "BackupA_" & gPgSchema & "_" & Now.ToString("yyyyMMdd") & ".gz"
                .Filter = "Fichiers .gz|*.gz"
                .FilterIndex = 1
                .Title = "Sauvegarder la base PostgreSQL"
                If .ShowDialog <> DialogResult.OK Then Exit Sub
                sFile = .FileName
            End With
            MouseWait()
            MDIMsg("Sauvegarde de la base de données ...", "")
            If dbMain = "PGSQLWEB" Then
                sRet = GzBUPGSQLbaseWEB(sFile)
            Else
                sConn = gPGDbConnect
                sSql = appUserFolder & "temp$pgdump.sql"
                TryToKill(sSql) : TryToKill(sSql & ".gz")
                ' Host, port and user come from the connection string through TagParsing. For
                ' example, "Server=h;Port=5432;User Id=u;Password=p;" gives -Fp -h h -p 5432 -U
                ' "u" -n "schema" -f "…temp$pgdump.sql" "database". -Fp writes plain SQL and -n
                ' limits the dump to the current schema.
                Dim psi As New ProcessStartInfo("pg_dump", "-Fp -h " & TagParsing(sConn, "Server=", ";", 1, iPos, False, 0) & " -p " & TagParsing(sConn, "Port=", ";", 1, iPos, False, 0) &
                                                " -U """ & TagParsing(sConn, "User Id=", ";", 1, iPos, False, 0) & """ -n """ & gPgSchema & """ -f """ & sSql & """ """ & gPgDatabase & """")
                ' UseShellExecute must be False for the error redirection and the environment
                ' variables below to take effect.
                psi.UseShellExecute = False
                psi.WorkingDirectory = appUserFolder
                psi.RedirectStandardError = True
                ' The password goes through the PGPASSWORD environment variable, which pg_dump
                ' reads, so it does not appear on the command line.
                psi.EnvironmentVariables("PGPASSWORD") = TagParsing(sConn, "Password=", ";", 1, iPos, False, 0)
                Using p As Process = Process.Start(psi)
                    ' Standard error is read to the end before WaitForExit, so the process cannot
                    ' block on a full error pipe. Any text written there, warnings included,
                    ' counts as a failure.
                    sRet = p.StandardError.ReadToEnd()
                    p.WaitForExit()
                End Using
                If sRet = "" Then
                    ' CompressGZip produces sSql & ".gz", which is then copied over the chosen
                    ' file, replacing it if it already exists.
                    CompressGZip(sSql)
                    File.Copy(sSql & ".gz", sFile, True)
                    TryToKill(sSql) : TryToKill(sSql & ".gz")
                End If
            End If
            MDIMsg("", "")
            MouseBack()
            If sRet <> "" Then
                MsgBox("La sauvegarde a échoué : " & sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Else
                MsgBox("Base sauvegardée dans " & sFile, MsgBoxStyle.Information, "SAUVEGARDE TERMINEE")
            End If
        Catch ex As Exception
            MDIMsg("", "")
            MouseBack()
            exMsg = ErrExplain("FrmMDI MnuSavePostgre_Click", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MnuSavePostgre : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Compactage de la base Access ouverte : copie compactée, qui remplace la base puis est
    ''' rouverte.
    ''' </summary>
    Private Sub MnuCompactDB_Click(sender As Object, e As EventArgs) Handles MnuCompactDB.Click
        Dim sTemp, sRet As String
        Dim lBefore As Long
        If dbMain <> "JETMDB" Then
            MsgBox("S'applique seulement aux bases de données Access (.mdb) !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        MDIMsg("Compactage de la base de données ...", "")
        sTemp = appUserFolder & "temp$compact.mdb"
        TryToKill(sTemp)
        ' The size is read before compaction so it can be compared with the new file in the final
        ' message.
        lBefore = New FileInfo(databasePath).Length
        ' The connection is closed so the file is not in use during compaction. It is reopened
        ' after the replace step, whether compaction succeeded or not.
        odbj.Close()
        ' Compaction goes into a temporary file. Only on success is the original deleted and
        ' replaced by the compacted copy, so a failure leaves the base as it was.
        sRet = CompactDatabase(databasePath, sTemp)
        If sRet = "" Then
            File.Delete(databasePath)
            File.Move(sTemp, databasePath)
        End If
        odbj.Open()
        MDIMsg("", "")
        MouseBack()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            ' Sizes are shown in Ko by integer division by 1024. For example, 5,300,000 bytes
            ' gives 5175 Ko.
            MsgBox("Base compactée : " & (lBefore \ 1024).ToString & " Ko avant, " & (New FileInfo(databasePath).Length \ 1024).ToString & " Ko après.", MsgBoxStyle.Information, "COMPACTAGE TERMINE")
        End If
    End Sub

    Private Sub MnuPopulateUUID_Click(sender As Object, e As EventArgs) Handles MnuPopulateUUID.Click
        Dim sRet As String
        ' PopulateUUID returns "" on success and an error text otherwise.
        sRet = PopulateUUID()
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
        Else
            MsgBox("Les UUID manquants ont été générés et stockés", MsgBoxStyle.Information, "INFO")
        End If
    End Sub

#End Region

#Region "Fonctions CCC Copier-Calculer-Coller"

    ' Texte du presse-papier (lignes séparées par vbLf), False et message s'il est vide
    Private Function CCCInput(ByRef sText As String) As Boolean
        ' sText is returned ByRef. Carriage returns are removed, so CRLF and LF input both split
        ' on vbLf. A trailing line break leaves one final empty line.
        sText = Clipboard_GetText()
        If sText = "" Then
            MsgBox("Le presse-papier est vide !", vbInformation, "INFO")
            Return False
        End If
        sText = Replace(sText, vbCr, "")
        Return True
    End Function

    Private Sub CCCOutput(ByVal lOut As List(Of String), ByVal sMsg As String)
        ' Lines are joined with CRLF before going back to the clipboard.
        Clipboard_SetText(String.Join(vbCrLf, lOut))
        MsgBox(sMsg & vbCrLf & "Le résultat est dans le presse-papier, prêt à être collé.", MsgBoxStyle.Information, "COPIER-CALCULER-COLLER")
    End Sub

    Private Sub MnuCCCAddHashtag_Click(sender As Object, e As EventArgs) Handles MnuCCCAddHashtag.Click
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        If Not CCCInput(sText) Then Exit Sub
        ' Empty lines are kept unchanged so the column stays aligned when pasted back. Other lines
        ' are trimmed and then prefixed, so "  Pic vert " becomes "#Pic vert".
        For Each sLine As String In Split(sText, vbLf)
            If Trim(sLine) <> "" Then sLine = "#" & Trim(sLine)
            lOut.Add(sLine)
        Next
        CCCOutput(lOut, "Signe # ajouté aux éléments de la colonne.")
    End Sub

    ' Toutes les cellules non vides du tableau, ligne après ligne, sur une seule ligne
    Private Sub MnuCCCLinearize_Click(sender As Object, e As EventArgs) Handles MnuCCCLinearize.Click
        Dim sText As String = ""
        Dim lItems As New List(Of String)
        If Not CCCInput(sText) Then Exit Sub
        ' Line breaks become tabs, so the whole table is read as one run of cells, row after row.
        ' For example, rows "a", "b" and "c", "" give "a, b, c".
        For Each sCell As String In Split(Replace(sText, vbLf, vbTab), vbTab)
            If Trim(sCell) <> "" Then lItems.Add(Trim(sCell))
        Next
        CCCOutput(New List(Of String) From {String.Join(", ", lItems)}, SiPl(lItems.Count, "élément linéarisé", "éléments linéarisés", True) & ".")
    End Sub

    ' Une liste linéarisée (éléments séparés par des virgules) devient une colonne
    Private Sub MnuCCCTabularize_Click(sender As Object, e As EventArgs) Handles MnuCCCTabularize.Click
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        If Not CCCInput(sText) Then Exit Sub
        ' Line breaks and tabs also count as separators, so a comma list, a column or a table is
        ' accepted. "a, b,,c" gives the column a / b / c.
        For Each sItem As String In Split(Replace(Replace(sText, vbLf, ","), vbTab, ","), ",")
            If Trim(sItem) <> "" Then lOut.Add(Trim(sItem))
        Next
        CCCOutput(lOut, SiPl(lOut.Count, "élément mis en colonne", "éléments mis en colonne", True) & ".")
    End Sub

    ' Les cellules non vides de chaque ligne fusionnées en une seule, séparées par un espace
    Private Sub MnuCCCTwoCols_Click(sender As Object, e As EventArgs) Handles MnuCCCTwoCols.Click
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        If Not CCCInput(sText) Then Exit Sub
        For Each sLine As String In Split(sText, vbLf)
            ' Empty and blank cells are dropped and the rest trimmed, so "  Parus ", " major", ""
            ' gives "Parus major". An empty line stays as an empty output line and is counted.
            lOut.Add(String.Join(" ", Split(sLine, vbTab).Where(Function(x) Trim(x) <> "").Select(Function(x) Trim(x))))
        Next
        CCCOutput(lOut, "Colonnes fusionnées pour " & SiPl(lOut.Count, "ligne", "lignes", True) & ".")
    End Sub

    Private Sub MnuCCCDistinct_Click(sender As Object, e As EventArgs) Handles MnuCCCDistinct.Click
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        If Not CCCInput(sText) Then Exit Sub
        ' Duplicates are removed by StringDistinct on vbLf-separated lines; empty lines are
        ' dropped afterwards.
        For Each sLine As String In Split(StringDistinct(sText, vbLf), vbLf)
            If Trim(sLine) <> "" Then lOut.Add(sLine)
        Next
        CCCOutput(lOut, SiPl(lOut.Count, "valeur distincte", "valeurs distinctes", True) & ".")
    End Sub

    ' Le cadre : 1ère ligne = intitulés des colonnes (après la case d'angle), 1ère colonne = intitulés des lignes
    Private Sub MnuCCCPivotFrame_Click(sender As Object, e As EventArgs) Handles MnuCCCPivotFrame.Click
        Dim sText As String = ""
        If Not CCCInput(sText) Then Exit Sub
        ' The whole text is stored in cccFrame for the data step. UBound gives counts without the
        ' heading line and the corner cell, so a 4-line frame whose first line has 5 cells is
        ' shown as 3 lines and 4 columns.
        cccFrame = sText
        MsgBox("Cadre du tableau croisé mémorisé : " & SiPl(UBound(Split(sText, vbLf)), "ligne", "lignes", True) & " et " & SiPl(UBound(Split(Split(sText, vbLf)(0), vbTab)), "colonne", "colonnes", True) & ".", MsgBoxStyle.Information, "COPIER-CALCULER-COLLER")
    End Sub

    ''' <summary>
    ''' Les données (ligne, colonne, valeur) sont placées dans le cadre mémorisé : les valeurs
    ''' numériques d'une même case s'additionnent, les autres se juxtaposent.
    ''' </summary>
    Private Sub MnuCCCPivotData_Click(sender As Object, e As EventArgs) Handles MnuCCCPivotData.Click
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        Dim htCell As New Dictionary(Of String, String)
        Dim sCells(), sRows(), sCols(), sKey, sValue As String
        Dim nOut As Integer = 0
        If cccFrame = "" Then
            MsgBox("Mémoriser d'abord le cadre du tableau croisé.", MsgBoxStyle.Exclamation, "COPIER-CALCULER-COLLER")
            Exit Sub
        End If
        If Not CCCInput(sText) Then Exit Sub
        ' The frame's first line gives the column labels; sCols(0) is the corner cell and is never
        ' used as a key.
        sRows = Split(cccFrame, vbLf)
        sCols = Split(sRows(0), vbTab)
        For Each sLine As String In Split(sText, vbLf)
            sCells = Split(sLine, vbTab)
            ' Each data line must have row label, column label and value. Shorter lines are
            ' skipped, and cells beyond the third are ignored.
            If sCells.Length < 3 Then Continue For
            sKey = Trim(sCells(0)) & vbTab & Trim(sCells(1))
            sValue = Trim(sCells(2))
            If Not htCell.ContainsKey(sKey) Then
                htCell.Add(sKey, sValue)
            ElseIf IsNumeric(htCell(sKey)) And IsNumeric(sValue) Then
                htCell(sKey) = (Val(EnsureDot(htCell(sKey))) + Val(EnsureDot(sValue))).ToString
            Else
                htCell(sKey) = htCell(sKey) & ", " & sValue
            End If
        Next
        lOut.Add(sRows(0))
        For i As Integer = 1 To sRows.Length - 1
            sCells = Split(sRows(i), vbTab)
            ' The row label is copied as it stands in the frame, but lookups use trimmed labels.
            sValue = sCells(0)
            For j As Integer = 1 To sCols.Length - 1
                sKey = Trim(sCells(0)) & vbTab & Trim(sCols(j))
                sValue = sValue & vbTab
                ' A placed cell is removed from htCell, so whatever is left afterwards counts as
                ' outside the frame. If a row or column label repeats in the frame, only its first
                ' occurrence receives the value.
                If htCell.ContainsKey(sKey) Then
                    sValue = sValue & htCell(sKey)
                    htCell.Remove(sKey)
                End If
            Next
            lOut.Add(sValue)
        Next
        nOut = htCell.Count
        CCCOutput(lOut, "Tableau croisé créé." & If(nOut > 0, vbCrLf & SiPl(nOut, "case hors du cadre ignorée", "cases hors du cadre ignorées", True) & ".", ""))
    End Sub

    Private Sub MnuCCCTransData_Click(sender As Object, e As EventArgs) Handles MnuCCCTransData.Click
        Dim sText As String = ""
        If Not CCCInput(sText) Then Exit Sub
        cccTrans = sText
        ' Here UBound + 1 counts every line, including a trailing empty one.
        MsgBox("Table de correspondance mémorisée : " & SiPl(UBound(Split(sText, vbLf)) + 1, "ligne", "lignes", True) & ".", MsgBoxStyle.Information, "COPIER-CALCULER-COLLER")
    End Sub

    Private Sub MnuCCCTransDirect_Click(sender As Object, e As EventArgs) Handles MnuCCCTransDirect.Click
        ' Direct translation looks up column 0 and writes column 1.
        CCCTranslate(0, 1)
    End Sub

    Private Sub MnuCCCTransInvert_Click(sender As Object, e As EventArgs) Handles MnuCCCTransInvert.Click
        ' Inverse translation looks up column 1 and writes column 0.
        CCCTranslate(1, 0)
    End Sub

    ''' <summary>
    ''' Chaque cellule du presse-papier présente dans la colonne iFrom de la table de correspondance
    ''' est remplacée par la valeur de la colonne iTo ; les autres restent telles quelles.
    ''' </summary>
    Private Sub CCCTranslate(ByVal iFrom As Integer, ByVal iTo As Integer)
        Dim sText As String = ""
        Dim lOut As New List(Of String)
        Dim htTrans As New Dictionary(Of String, String)
        Dim sCells() As String
        Dim nDone As Integer = 0, nLeft As Integer = 0
        If cccTrans = "" Then
            MsgBox("Mémoriser d'abord la table de correspondance.", MsgBoxStyle.Exclamation, "COPIER-CALCULER-COLLER")
            Exit Sub
        End If
        If Not CCCInput(sText) Then Exit Sub
        For Each sLine As String In Split(cccTrans, vbLf)
            sCells = Split(sLine, vbTab)
            ' Lines with fewer than two cells are ignored, and the first occurrence of a key wins.
            ' The line "chat", tab, "cat" maps chat to cat in direct mode and cat to chat in
            ' inverse mode.
            If sCells.Length > 1 AndAlso Not htTrans.ContainsKey(Trim(sCells(iFrom))) Then htTrans.Add(Trim(sCells(iFrom)), Trim(sCells(iTo)))
        Next
        For Each sLine As String In Split(sText, vbLf)
            sCells = Split(sLine, vbTab)
            For j As Integer = 0 To sCells.Length - 1
                ' Lookups are trimmed. A matched cell is replaced by the trimmed translation; an
                ' unmatched non-empty cell is counted and kept exactly as it was. Tabs are
                ' rejoined, so the table layout is preserved.
                If htTrans.ContainsKey(Trim(sCells(j))) Then
                    sCells(j) = htTrans(Trim(sCells(j)))
                    nDone += 1
                ElseIf Trim(sCells(j)) <> "" Then
                    nLeft += 1
                End If
            Next
            lOut.Add(String.Join(vbTab, sCells))
        Next
        CCCOutput(lOut, SiPl(nDone, "valeur traduite", "valeurs traduites", True) & ", " & SiPl(nLeft, "valeur sans correspondance", "valeurs sans correspondance", True) & ".")
    End Sub

#End Region

End Class
