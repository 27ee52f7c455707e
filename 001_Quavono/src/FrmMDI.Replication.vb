Imports System.IO
Imports System.Text

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

#Region "MENU GESTION DES BASES - IDENTIFIANTS"

    ''' <summary>
    ''' Clé de contrôle d'une base enregistrée : "identifiantªtypeªparent" encadré de deux lettres
    ''' tirées au hasard, puis crypté, comme pour une base subordonnée (MnuEmptySlave). Elle est
    ''' déposée au registre des identifiants et, entre chevrons, dans le fichier .cfg de la base.
    ''' </summary>
    Private Function NewBaseKey(ByVal theBaseInfo As String) As String
        Dim tabchars() As String = {"A", "B", "C", "D", "E", "F", "G", "H", "J", "K", "L", "M", "N", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"}
        Randomize()
        Return PC1Crypt(tabchars(CInt(Int(24 * Rnd()))) & theBaseInfo & tabchars(CInt(Int(24 * Rnd()))), "PC1_KEY_PLACEHOLDER")
    End Function

    ''' <summary>
    ''' Identifiant saisi par l'utilisateur, en majuscules, contrôlé (CheckCodeSpelling) ; "" si la
    ''' saisie est abandonnée ou incorrecte (le motif est alors affiché).
    ''' </summary>
    Private Function AskBaseID(ByVal theTitle As String) As String
        Dim sID, sErr As String
        If Not ConnectionIsActive Then
            MsgBox("Vous devez être connecté à Internet pour utiliser cette fonctionnalité !", MsgBoxStyle.Exclamation, "ERREUR")
            Return ""
        End If
        sID = UCase(Trim(InputBox("Identifiant mnémonique (ex. BOISNOIR) :", theTitle, "")))
        If sID = "" Then
            MsgBox("Opération annulée !", vbInformation, "ANNULATION")
            Return ""
        End If
        sErr = CheckCodeSpelling(sID, "BASEID")
        If sErr <> "" Then
            MsgBox(sErr, MsgBoxStyle.Exclamation, "ERREUR")
            Return ""
        End If
        Return sID
    End Function

    ''' <summary>
    ''' Réponse du registre pour l'identifiant : "AVAILABLE" s'il est libre, sinon sa ligne
    ''' (ID¢TYPE¢PARENT¢...) ; "" en cas d'échec (message affiché).
    ''' </summary>
    Private Function BaseIDAnswer(ByVal theID As String) As String
        Dim sAnswer As String = "", sErr As String = ""
        If Not WSvc.BaseIDAvailability(theID, sAnswer, sErr) Or sErr <> "" Then
            MsgBox("Une erreur s'est produite dans le processus de recherche ! " & sErr, vbExclamation, "ERREUR")
            Return ""
        End If
        Return sAnswer
    End Function

    Private Sub MnuBaseIDAvailability_Click(sender As Object, e As EventArgs) Handles MnuBaseIDAvailability.Click
        Dim sID, sAnswer As String

        sID = AskBaseID("DISPONIBILITÉ D'UN IDENTIFIANT")
        If sID = "" Then Exit Sub
        sAnswer = BaseIDAnswer(sID)
        If sAnswer = "" Then Exit Sub
        If sAnswer = "AVAILABLE" Then
            MsgBox("L'identifiant '" & sID & "' est disponible...", vbInformation, "INFO")
        Else
            MsgBox("L'identifiant '" & sID & "' N'EST PAS disponible...", vbInformation, "INFO")
        End If

    End Sub

    ''' <summary>
    ''' Enregistre un nouvel identifiant (base indépendante, maîtresse, ou subordonnée de la base
    ''' ouverte) et donne sa clé de contrôle, copiée dans le presse-papier, à placer dans le fichier
    ''' .cfg de la base concernée. Un identifiant déjà pris est refusé.
    ''' </summary>
    Private Sub MnuBaseIDRegister_Click(sender As Object, e As EventArgs) Handles MnuBaseIDRegister.Click
        Dim sID, sType, sParent, sKey, sConfirm, sErr As String

        Try
            sID = AskBaseID("ENREGISTREMENT D'UN IDENTIFIANT")
            If sID = "" Then Exit Sub
            If BaseIDAnswer(sID) <> "AVAILABLE" Then
                MsgBox("L'identifiant '" & sID & "' existe déjà ! Opération annulée", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            sType = UCase(Trim(InputBox("Type de la base : I (indépendante), M (maîtresse) ou S (subordonnée de la base ouverte " & baseID & ")", "TYPE DE LA BASE", "I")))
            If Not IsAmong(sType, "I,M,S") Then
                MsgBox("Opération annulée !", vbInformation, "ANNULATION")
                Exit Sub
            End If
            sParent = ""
            If sType = "S" Then sParent = baseID
            sKey = NewBaseKey(sID & "ª" & sType & "ª" & sParent)
            sConfirm = "" : sErr = ""
            WSvc.BaseIDRegister(sID & "ª" & sType & "ª" & sParent, winIdentity, sKey, "", sConfirm, sErr)
            If sErr <> "" Then
                MsgBox("Une erreur s'est produite et l'identifiant n'a pas été enregistré... (" & sErr & ")", MsgBoxStyle.Exclamation, "ERREUR")
            ElseIf sConfirm <> "CREATED" Then
                MsgBox("L'identifiant existe déjà...", MsgBoxStyle.Information, "INFO")
            Else
                Clipboard_SetText("<" & sKey & ">")
                MsgBox("L'identifiant " & sID & " a été enregistré. Sa clé de contrôle est la suivante :" & vbCrLf & vbCrLf &
                       "<" & sKey & ">" & vbCrLf & vbCrLf &
                       "Elle se trouve actuellement dans le presse-papier (à placer dans le fichier .cfg de la base)", MsgBoxStyle.Information, "IDENTIFIANT ENREGISTRÉ")
            End If
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI MnuBaseIDRegister_Click", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans MnuBaseIDRegister : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

    ''' <summary>
    ''' Donne à la base ouverte, indépendante et encore anonyme, un identifiant libre : il est
    ''' enregistré (type I) avec sa clé, écrit dans SYS_BASE, et la clé est déposée dans le fichier
    ''' .cfg de la base. Un identifiant déjà pris est refusé.
    ''' </summary>
    Private Sub MnuSetBaseID_Click(sender As Object, e As EventArgs) Handles MnuSetBaseID.Click
        Dim sID, sKey, sConfirm, sErr As String

        Try
            If baseID <> "" Or baseMasterID <> "" Then
                MsgBox("Cette base possède déjà l'identifiant '" & baseID & "' !", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            sID = AskBaseID("IDENTIFIANT DE LA BASE")
            If sID = "" Then Exit Sub
            If BaseIDAnswer(sID) <> "AVAILABLE" Then
                MsgBox("L'identifiant '" & sID & "' est déjà pris ! Choisissez-en un autre.", MsgBoxStyle.Exclamation, "IDENTIFIANT NON DISPONIBLE")
                Exit Sub
            End If
            sKey = NewBaseKey(sID & "ªIª")
            sConfirm = "" : sErr = ""
            WSvc.BaseIDRegister(sID & "ªIª", winIdentity, sKey, "", sConfirm, sErr)
            If sErr <> "" Or sConfirm <> "CREATED" Then
                MsgBox("L'identifiant n'a pas été enregistré... (" & sConfirm & sErr & ")", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            sErr = ActionNonQuery(dbMain, "DELETE FROM SYS_BASE", "", True)
            sErr &= ActionNonQuery(dbMain, "INSERT INTO SYS_BASE (B_ID) VALUES (" & SON(sID, False) & ")", "", True)
            If sErr <> "" Then
                MsgBox(sErr, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            My.Computer.FileSystem.WriteAllText(PathRadical(databasePath) & ".cfg", "<" & sKey & ">", False, System.Text.Encoding.UTF8)
            baseID = sID : baseType = "I"
            ' Identifiant de liaison Serenomad, construit comme au chargement
            gSerenomadLinkID = Replace(Replace(baseID, "-", "z") & "-" & myUserID, "#", "")
            MsgBox("L'identifiant " & sID & " a été attribué à la base et sa clé de contrôle a été déposée dans " & PathRadical(databasePath) & ".cfg", MsgBoxStyle.Information, "IDENTIFIANT DE LA BASE")
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI MnuSetBaseID_Click", ex.Message, ex.StackTrace, "")
            MsgBox("Erreur dans MnuSetBaseID : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try

    End Sub

#End Region

#Region "MENU GESTION DES BASES - RÉPLICATION"

    Private Sub MnuDistrib_Click(sender As Object, e As EventArgs) Handles MnuDistrib.Click

        gEventQuidTag = "REPLICATION"

    End Sub

    ''' <summary>
    ''' Récupération des données communiquées à la base par le TRANSIT (comme au chargement), avec
    ''' le nombre d'enregistrements récupérés ; les listes de choix sont rechargées si reçues.
    ''' </summary>
    Private Sub RecupCommunicated()
        If Not (ConnectionIsActive And WebCommIsActive) Then
            MsgBox("La communication Web entre bases n'est pas active !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MDIMsg("Recherche des données communiquées ...", "")
        gRecupTabRad = ""
        WebRecupProcess(True)
        gRecupTabRad &= ","
        MDIMsg("", "")
        If InStr(gRecupTabRad, ",CHOI,") > 0 Then
            ActionRestoreDataTable("CHOI", ColSeqAll("CHOI"))
        End If
    End Sub

    Private Sub MnuRecupPost_Click(sender As Object, e As EventArgs) Handles MnuRecupPost.Click
        RecupCommunicated()
    End Sub

    Private Sub MnuRecupPostMsg_Click(sender As Object, e As EventArgs) Handles MnuRecupPostMsg.Click
        RecupCommunicated()
    End Sub

    Private Sub MnuContribRecup_Click(sender As Object, e As EventArgs) Handles MnuContribRecup.Click
        RecupCommunicated()
    End Sub

    Private Sub MnuDDbRecup_Click(sender As Object, e As EventArgs) Handles MnuDDbRecup.Click

        MnuDDbRecupClick()

    End Sub

    ''' <summary>
    ''' Dépose dans le TRANSIT, pour chaque base destinataire (les subordonnées d'une base
    ''' maîtresse, la maîtresse d'une base subordonnée), les enregistrements de OBVEVIO_theRad qui
    ''' répondent à theWhere, sous la forme que lit WebRecupProcess (valeurs dans l'ordre de
    ''' ColSeqAll, séparées par foi). Rend le nombre d'enregistrements publiés, -1 en cas d'échec.
    ''' </summary>
    Private Function ReplicPublish(ByVal theRad As String, ByVal theWhere As String) As Integer
        Dim dt As New DataTable
        Dim sDes As New List(Of String)
        Dim sDSet As String = "", sErr As String = "", sRet, sTst, sVal As String
        Dim sCols() As String = Split(ColSeqAll(theRad), ",")
        Dim sRec As New List(Of String)
        Dim sb As New StringBuilder

        If baseType = "M" Then
            If Not WSvc.AnySelectQuery(orbitalDBConn, "SELECT BIDS_ID FROM BASEIDS WHERE BIDS_PARENT = " & SON(baseID, False) & " ORDER BY BIDS_ID", sDSet, sErr) Or sErr <> "" Then
                MsgBox("Liste des bases subordonnées inaccessible : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
                Return -1
            End If
            For Each sVal In Split(sDSet, Chr(165))
                If Trim(sVal) <> "" Then sDes.Add(Trim(sVal))
            Next
        Else
            sDes.Add(baseMasterID)
        End If
        sRet = ActionMakeDataTable(dbMain, dt, Join(sCols, ","), "OBVEVIO_" & theRad, theWhere, theRad & "_ID", 0, False, True)
        If sRet <> "" Then
            MsgBox(sRet, MsgBoxStyle.Exclamation, "ERREUR")
            Return -1
        End If
        If dt.Rows.Count = 0 Or sDes.Count = 0 Then Return 0
        sTst = Now.ToString("yyyyMMddHHmmss")
        For Each row As DataRow In dt.Rows
            sRec.Clear()
            For Each sCol As String In sCols
                If TypeOf row(sCol) Is Date Then sRec.Add(DnN(row(sCol))) Else sRec.Add(SnN(row(sCol)))
            Next
            For Each sVal In sDes
                sb.Append("(" & SON(baseID, False) & "," & SON(sVal, False) & "," & SON(theRad, False) & "," & SnN(row(theRad & "_ID")) & "," & SON(sTst, False) & "," & VON(Join(sRec.ToArray, foi), "M") & ")" & Chr(165))
            Next
        Next
        If Not WSvc.InsertIntoTransit(sb.ToString, sErr) Or sErr <> "" Then
            MsgBox("Échec de la publication vers le TRANSIT : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
            Return -1
        End If
        Return dt.Rows.Count
    End Function

    ''' <summary>
    ''' Publie les tables données, avec un compte rendu ; theWhere porte "{RAD}" pour le radical.
    ''' Rend False en cas d'échec.
    ''' </summary>
    Private Function ReplicPublishTables(ByVal theRads As String, ByVal theWhere As String, ByVal theTitle As String) As Boolean
        Dim n As Integer
        Dim sReport As String = ""
        If Not (ConnectionIsActive And WebCommIsActive) Then
            MsgBox("La communication Web entre bases n'est pas active !", MsgBoxStyle.Exclamation, "ERREUR")
            Return False
        End If
        MouseWait()
        For Each sRad As String In Split(theRads, ",")
            MDIMsg("Publication " & sRad & " ...", "")
            n = ReplicPublish(sRad, Replace(theWhere, "{RAD}", sRad))
            If n < 0 Then
                MouseBack()
                MDIMsg("", "")
                Return False
            End If
            sReport &= vbCrLf & sRad & " : " & n.ToString & " enregistrement(s)"
        Next
        MouseBack()
        MDIMsg("", "")
        MsgBox("Publication pour réplication effectuée :" & sReport, MsgBoxStyle.Information, theTitle)
        Return True
    End Function

    ''' <summary>
    ''' Tout, ou seulement les enregistrements dont les identifiants sont dans le presse-papier.
    ''' </summary>
    Private Sub ReplicExtract(ByVal theRad As String, ByVal theTitle As String)
        Dim sIDs As New List(Of String)
        Dim sWhere As String = ""
        If MsgBox("Exporter tous les enregistrements (Oui) ou seulement ceux dont les identifiants " & theRad & "_ID sont dans le presse-papier (Non) ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, theTitle) = MsgBoxResult.No Then
            Using sr As New StringReader(Clipboard_GetText())
                Do While sr.Peek > -1
                    sIDs.Add(Format(Val(sr.ReadLine), ""))
                Loop
            End Using
            sWhere = theRad & "_ID IN (" & Join(sIDs.ToArray, ",") & ")"
        End If
        ReplicPublishTables(theRad, sWhere, theTitle)
    End Sub

    Private Sub MnuPublishSys_Click(sender As Object, e As EventArgs) Handles MnuPublishSys.Click
        ReplicPublishTables("CHOI", "", "RÉPLICATION DES TABLES SYSTÈMES")
    End Sub

    Private Sub MnuReplicStruct_Click(sender As Object, e As EventArgs) Handles MnuReplicStruct.Click
        ReplicPublishTables("CHOI,HABI,SITE", "", "RÉPLICATION DE LA STRUCTURE")
    End Sub

    Private Sub MnuReplicUpdates_Click(sender As Object, e As EventArgs) Handles MnuReplicUpdates.Click
        Dim sLast As String = FetchParameter(myUserID, "REPLLastPublish", "")
        Dim sNow As String = Now.ToString("yyyy-MM-dd HH:mm:ss")
        Dim sWhere As String = ""
        ' Créations et modifications depuis la précédente publication de ce type (tout la première fois)
        If sLast <> "" Then sWhere = "{RAD}_LMOD_DATH > " & VON(sLast, "D", False, False)
        If ReplicPublishTables("SRCE,SITE,RELV,OBSE", sWhere, "RÉPLICATION DES CRÉATIONS / MODIFICATIONS") Then
            StoreParameter(myUserID, "REPLLastPublish", sNow, "")
        End If
    End Sub

    ''' <summary>
    ''' Publication rétroactive : créations et modifications depuis une date choisie.
    ''' </summary>
    Private Sub MnuPubliRetro_Click(sender As Object, e As EventArgs) Handles MnuPubliRetro.Click
        Dim sDate As String = Trim(InputBox("Date à partir de laquelle les créations / modifications doivent être publiées (aaaa-mm-jj)", "PUBLICATION RÉTROACTIVE", Now.AddMonths(-1).ToString("yyyy-MM-dd")))
        If sDate = "" Then Exit Sub
        If Not sDate Like "####-##-##" Then
            MsgBox("Réponse incorrecte (doit être au format aaaa-mm-jj)!", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        ReplicPublishTables("SRCE,SITE,RELV,OBSE", "{RAD}_LMOD_DATH >= " & VON(sDate, "D", False, False), "PUBLICATION RÉTROACTIVE")
    End Sub

    Private Sub MnuReplicExtractObse_Click(sender As Object, e As EventArgs) Handles MnuReplicExtractObse.Click
        ReplicExtract("OBSE", "RÉPLICATION DES OBSERVATIONS")
    End Sub

    Private Sub MnuReplicExtractRelv_Click(sender As Object, e As EventArgs) Handles MnuReplicExtractRelv.Click
        ReplicExtract("RELV", "RÉPLICATION DES RELEVÉS")
    End Sub

    Private Sub MnuReplicExtractSite_Click(sender As Object, e As EventArgs) Handles MnuReplicExtractSite.Click
        ReplicExtract("SITE", "RÉPLICATION DES SITES")
    End Sub

    Private Sub MnuReplicExtractSrce_Click(sender As Object, e As EventArgs) Handles MnuReplicExtractSrce.Click
        ReplicExtract("SRCE", "RÉPLICATION DES SOURCES")
    End Sub

#End Region

#Region "MENU OUTILS - SUPPORT"

    ''' <summary>
    ''' Identifiants (triés, suivis d'une borne plus grande que tous) lus par theQuery sur la base
    ''' theConn des services Web ; Nothing en cas d'échec (message affiché).
    ''' </summary>
    Private Function WebIDList(ByVal theConn As Object, ByVal theQuery As String) As List(Of Integer)
        Dim sDSet As String = "", sErr As String = ""
        Dim lst As New List(Of Integer)
        If Not WSvc.AnySelectQuery(theConn, theQuery, sDSet, sErr) Or sErr <> "" Then
            MsgBox("Le serveur n'a pas répondu : " & sErr, MsgBoxStyle.Exclamation, "ERREUR")
            Return Nothing
        End If
        For Each sRow As String In Split(sDSet, Chr(165))
            If Trim(sRow) <> "" Then lst.Add(CInt(Val(sRow)))
        Next
        lst.Sort()
        lst.Add(Integer.MaxValue)
        Return lst
    End Function

    ''' <summary>
    ''' Identifiants de theCol lus sur la base locale theDbSys, triés.
    ''' </summary>
    Private Function LocalIDList(ByVal theDbSys As String, ByVal theCol As String, ByVal theTab As String, ByVal theWhere As String) As List(Of Integer)
        Dim dt As New DataTable
        Dim lst As New List(Of Integer)
        ActionMakeDataTable(theDbSys, dt, theCol, theTab, theWhere, theCol, 0, False, True)
        For Each row As DataRow In dt.Rows
            lst.Add(LnN(row(0)))
        Next
        lst.Sort()
        Return lst
    End Function

    ''' <summary>
    ''' Taxons du référentiel maître absents du référentiel local : nombre affiché, identifiants
    ''' TAXO_ID dans le presse-papier.
    ''' </summary>
    Private Sub MnuDBRef_Click(sender As Object, e As EventArgs) Handles MnuDBRef.Click
        Dim lMaster, lLocal, lMissing As List(Of Integer)
        If Not ConnectionIsActive Then
            MsgBox("Vous devez être connecté à Internet pour utiliser cette fonctionnalité !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        lMaster = WebIDList(myCobsConn, "SELECT TAXO_ID FROM OBVEVIO_TAXO")
        lLocal = LocalIDList(dbTaxo, "TAXO_ID", "OBVEVIO_TAXO", "")
        lLocal.Add(Integer.MaxValue)
        MouseBack()
        If lMaster Is Nothing Then Exit Sub
        lMaster.RemoveAt(lMaster.Count - 1)
        lMissing = Nothing
        JoinMissing(lMaster, lLocal, lMissing)
        ExportListToClipboard(lMissing.ConvertAll(Function(i) i.ToString))
        MsgBox(lMissing.Count.ToString & " taxon(s) du référentiel maître absent(s) du référentiel local (" & lLocal.Count - 1 & " taxons)." & vbCrLf & "Leurs identifiants TAXO_ID sont dans le presse-papier.", MsgBoxStyle.Information, "COHÉRENCE DU RÉFÉRENTIEL")
    End Sub

    ''' <summary>
    ''' Observations de la base (hors corbeille, hors données répliquées) absentes de la COBS :
    ''' nombre affiché, identifiants OBSE_ID dans le presse-papier (à expédier ensuite vers la
    ''' COBS par MnuSendCobsClipB).
    ''' </summary>
    Private Sub MnuMissingCOBS_Click(sender As Object, e As EventArgs) Handles MnuMissingCOBS.Click
        Dim lCobs, lLocal, lMissing As List(Of Integer)
        If Not ConnectionIsActive Or baseID = "" Then
            MsgBox("Opération possible seulement pour une base dotée d'un identifiant, et en étant connecté à Internet !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        lCobs = WebIDList(myCobsConn, "SELECT COBS_ID FROM WWW_COBS WHERE COBS_BASEID = " & SON(baseID, False))
        lLocal = LocalIDList(dbMain, "OBSE_ID", "OBVEVIO_OBSE", "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND OBSE_REPL_ORIG IS NULL")
        MouseBack()
        If lCobs Is Nothing Then Exit Sub
        lMissing = Nothing
        JoinMissing(lLocal, lCobs, lMissing)
        ExportListToClipboard(lMissing.ConvertAll(Function(i) i.ToString))
        MsgBox(lMissing.Count.ToString & " observation(s) sur " & lLocal.Count & " absente(s) de la COBS." & vbCrLf & "Leurs identifiants OBSE_ID sont dans le presse-papier.", MsgBoxStyle.Information, "OBSERVATIONS ABSENTES DE LA COBS")
    End Sub

    Private Sub MnuMissingDataSlave_Click(sender As Object, e As EventArgs) Handles MnuMissingDataSlave.Click

        gParamSwitch = "MISSING"
        If Not fPARA Is Nothing Then fPARA.Close()
        fPARA = New FrmPARA
        fPARA.MdiParent = Me
        fPARA.Show()
        fPARA.BringToFront()

    End Sub

    ''' <summary>
    ''' Test du service Web PgService (feuille et jeu de données lus sur la base pgserena, la
    ''' feuille dans le presse-papier) et du débit de téléchargement depuis le serveur.
    ''' </summary>
    Private Sub MnuDownloadTest_Click(sender As Object, e As EventArgs) Handles MnuDownloadTest.Click
        Dim sError As String = ""
        If Not ConnectionIsActive Then
            MsgBox("Vous devez être connecté à Internet pour utiliser cette fonctionnalité !", MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End If
        MouseWait()
        TestPgServicesSheet(sError)
        TestPgServicesDSet()
        OKSilentTest = False
        gDownloadSpeed = ""
        downloading = True
        wcDownload = New Net.WebClient
        AddHandler wcDownload.DownloadProgressChanged, AddressOf Wc_ProgressChanged
        AddHandler wcDownload.DownloadFileCompleted, AddressOf Wc_DownloadDone
        wcDownload.DownloadFileAsync(New Uri(serverHttp & "/util2/T18_PPZentadex.zip"), tempFolder & "temp$DownloadTest.zip", Stopwatch.StartNew())
        Do While downloading
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        MouseBack()
        ' La feuille : la ligne des noms de colonnes puis une ligne par ligne lue
        MsgBox("Service Web PgService : " & (Split(Clipboard_GetText().TrimEnd(ControlChars.Cr, ControlChars.Lf), vbLf).Length - 1).ToString & " ligne(s) lue(s), dans le presse-papier" & vbCrLf & "Téléchargement : " & gDownloadSpeed, MsgBoxStyle.Information, "TEST DU SERVICE WEB")
    End Sub

#End Region

End Class
