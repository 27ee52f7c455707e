Imports System.IO

Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the form, restores the user's last module and extraction choice, sizes the
    ''' thumbnail list, then loads through DocuExtract; blockedEvent stays True until the form is
    ''' shown so that filling the combos triggers no extraction of its own.
    ''' </summary>
    Private Sub FrmDOCU_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            MouseWait()
            ' Les combos remplis ici ne doivent pas lancer d'extraction avant la fin du chargement
            blockedEvent = True

            gEventQuidTag = "DOCU"
            Stt.Font = gAppFont9
            LblPrep.Parent = PicPrep

            ' Placement de la fenêtre
            Top = TileWPosition(iWPosition)
            ' The window steps right twice as far as it steps down, for example a Top of 30 gives
            ' a Left of 60.
            Left = Top * 2

            ' s'assurer que les touches de fonction vont réagir
            KeyPreview = True

            ' These three values are read by Initialize to build its query with
            ' ActionMakeDataTable; nameField is also the column shown in DboName.Text and in the
            ' letters of the scroll knob label.
            selectClause = ColSeqAll("DDAT")
            fromClause = "OBVEVIO_DDAT"
            nameField = "DDAT_NOM"

            '--- module d'origine des liens (fiche en cours de ce module) et type d'extraction
            selectedCateg = FetchParameter(myUserID, "DOCULatestCateg", "OBSE")
            extractSelected = FetchParameter(myUserID, "DOCUExtractSelected", "Documents des fiches en cours des modules (FICHES)")

            ' The six codes match the cases of DocuOwner and CmdNextClick; a code outside this
            ' list would leave currentTabRec Nothing and block creation.
            With CboCateg
                .Items.Add("TAXO")
                .Items.Add("HABI")
                .Items.Add("SITE")
                .Items.Add("RELV")
                .Items.Add("SRCE")
                .Items.Add("OBSE")
            End With

            ' DocuExtract compares LastBracketPair of this text with "TOUT"; any other text, the
            ' FICHES line included, goes to SetupClauses.
            With CboExtract
                .Items.Add("Documents des fiches en cours des modules (FICHES)")
                .Items.Add("Tous les documents de la base (TOUT)")
                .Text = extractSelected
            End With

            ' PicList is measured only after AutoScaleForm, so the cell width and the row count
            ' below follow the scaled control.
            PrepareForLoad(Me, Fra0)
            AutoScaleForm(Me, scaleF, 607, 539)

            '--- liste à vignettes : une ligne par document, vignette 120 x 120 puis libellés
            picW = PicList.Width
            ' Each row is 126 pixels high, the 120 pixel thumbnail plus a margin, and nlines keeps
            ' only whole rows: a list 630 pixels high gives 5, one 700 high also gives 5.
            dalW = picW
            dalH = 126
            picH = dalH
            nlines = PicList.Height \ dalH
            ' The cell and click backgrounds are stretched to one full row; imaOtherdoc is the 120
            ' by 120 picture for documents without a thumbnail.
            imacell = New Bitmap(My.Resources.Images.cell, picW, picH)
            imaclick = New Bitmap(My.Resources.Images.click, picW, picH)
            imaOtherdoc = New Bitmap(My.Resources.Images.AucuneImage, 120, 120)

            ' If this text selects an item, CboCateg_Changed still updates selectedCateg and the
            ' owner record, but stops at blockedEvent, leaving the actual load to DocuExtract.
            CboCateg.Text = selectedCateg
            DocuExtract()

            ' The form is shown before blockedEvent is released, so events raised while it first
            ' paints are still ignored.
            Me.Show()
            MDIMsg("", "")
            SaveI("Docu")
            gEventQuidTag = "DOCU"
            blockedEvent = False
            MouseBack()

        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU DOCULoad", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans DOCULoad : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmDOCU_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing is cancelled whenever ModuleCloseCancelled returns True for the current flag,
        ' which Initialize leaves at READY.
        e.Cancel = ModuleCloseCancelled(flag)
    End Sub

    Private Sub FrmDOCU_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            MouseWait()
            ' Only the module choice is saved here; the extraction choice is read at load but not
            ' written back in this method.
            StoreParameter(myUserID, "DOCULatestCateg", selectedCateg, "")

            ' place libérée pour une autre fenêtre
            wPositionIsFree(iWPosition) = True

            ' tName is cleared and disposed before the reference is dropped, and fDOCU is set to
            ' Nothing so code testing it sees the form as closed.
            If tName IsNot Nothing Then
                tName.Clear()
                tName.Dispose()
                tName = Nothing
            End If

            fDOCU = Nothing

            MDIMsg("", "")
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU FormClosed", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans FormClosed : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub FrmDOCU_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' These keys reach the form because Load sets KeyPreview; F12 calls CmdNextClick directly,
        ' without the blockedEvent and wait cursor that CmdNext_Click adds.
        Select Case e.KeyCode
            Case Keys.F1
                fMDI.TooQuidClick()
            Case Keys.F10
                CmdAddNewClick()
            Case Keys.F12
                CmdNextClick()
        End Select
    End Sub

    Private Sub CboCateg_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboCateg.SelectedIndexChanged
        ' Le module choisi est retenu même pendant le chargement.
        selectedCateg = CboCateg.Text
        ' selectedCateg and DocuOwner run before the blockedEvent test, so the owner record always
        ' follows the combo, even during load.
        DocuOwner()
        If blockedEvent Then Exit Sub

        ' Only Initialize runs here, so whereClause and extractClause stay as the last DocuExtract
        ' left them, while currentTabRad and currentID, just set by DocuOwner, decide which row
        ' Initialize reselects.
        MouseWait()
        blockedEvent = True
        ' Initialize se repositionne sur les documents de la fiche en cours de ce module
        Initialize()
        blockedEvent = False
        MouseBack()
    End Sub

    Private Sub CboExtract_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CboExtract.SelectedIndexChanged
        ' The extraction is rebuilt only on a user change; during load or another handler
        ' blockedEvent stops it.
        If blockedEvent Then Exit Sub

        MouseWait()
        blockedEvent = True
        DocuExtract()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Fiche d'origine des liens créés : la fiche en cours du module choisi dans CboCateg.
    ''' currentTabRec reste vide si ce module n'est pas ouvert.
    ''' </summary>
    Private Sub DocuOwner()
        ' vkeyID names the key column of the module record, for example "SITE" gives "SITE_ID";
        ' CmdAddNewClick and CmdNextClick read the record id through it.
        currentTabRad = selectedCateg
        vkeyID = currentTabRad & "_ID"
        ' currentTabRec stays Nothing when the module form is closed or the code matches no case;
        ' in the latter case currentID also keeps its previous value.
        currentTabRec = Nothing
        Select Case currentTabRad
            Case "TAXO"
                currentID = gDocuTaxoID
                If fTAXO IsNot Nothing Then currentTabRec = fTAXO.currentRec
            Case "HABI"
                currentID = gDocuHabiID
                If fHABI IsNot Nothing Then currentTabRec = fHABI.currentRec
            Case "SITE"
                currentID = gDocuSiteID
                If fSITE IsNot Nothing Then currentTabRec = fSITE.currentRec
            Case "RELV"
                currentID = gDocuRelvID
                If fRELV IsNot Nothing Then currentTabRec = fRELV.currentRec
            Case "SRCE"
                currentID = gDocuSrceID
                If fSRCE IsNot Nothing Then currentTabRec = fSRCE.currentRec
            Case "OBSE"
                currentID = gDocuObseID
                If fOBSE IsNot Nothing Then currentTabRec = fOBSE.currentRec
        End Select
    End Sub

    '=== Extraction : documents des fiches en cours (SetupClauses) ou tous les documents
    Private Sub DocuExtract()
        ' For "TOUT" both clauses are emptied, so Initialize queries every OBVEVIO_DDAT row, still
        ' subject to its lAllDid filter; flag is EXTRACT until Initialize succeeds and sets READY.
        Select Case LastBracketPair(CboExtract.Text)
            Case "TOUT"
                flag = "EXTRACT"
                whereClause = ""
                extractClause = ""
                Initialize()
            Case Else
                SetupClauses()
        End Select
    End Sub

    ''' <summary>
    ''' Mode création ou modification : seuls le chemin, le commentaire (et le nom en création)
    ''' sont saisis ; en modification la liste cède la place aux boutons Ouvrir et Supprimer.
    ''' Initialize remet l'affichage de consultation.
    ''' </summary>
    Private Sub DocuEditControls(ByVal OKAddNew As Boolean)
        ' The module, record and audit fields are locked in both modes; the name is editable only
        ' on creation because the EDIT update uses it, with the module and record id, to find the
        ' row.
        TxiTabRad.Enabled = False
        TxiTabID.Enabled = False
        TxiLibel.Enabled = False
        TxtCreaDatH.Enabled = False
        TxtCreaUser.Enabled = False
        TxtLModDatH.Enabled = False
        TxtLModUser.Enabled = False
        TxtReplDatH.Enabled = False
        TxtReplOrig.Enabled = False
        TxiNom.Enabled = OKAddNew
        ' Yellow marks the fields the user is expected to fill.
        If OKAddNew Then TxiNom.BackColor = niceYellow
        TxiPath.BackColor = niceYellow
        TxiComment.BackColor = niceYellow

        ' The Open and Delete buttons take the list's place at the top left; Initialize hides them
        ' again and shows PicList.
        PicList.Visible = False
        If Not OKAddNew Then
            CmdOpen.Location = New Point(6, 5)
            CmdDelete.Location = New Point(CmdOpen.Right + 8, 5)
            CmdOpen.Visible = True
            CmdDelete.Visible = True
            CmdOpen.BringToFront()
            CmdDelete.BringToFront()
        End If
    End Sub

    Private Sub CmdAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdAddNew.Click
        CmdAddNewClick()
    End Sub
    Private Sub CmdAddNewClick()
        Try
            ' DocuOwner is rerun so the link goes to the record currently open in the chosen
            ' module, not to one read earlier.
            DocuOwner()
            If currentTabRec Is Nothing Then
                MsgBox("Aucune fiche en cours pour le module " & currentTabRad & " : l'ouvrir sur la fiche à documenter ...", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If
            MouseWait()
            blockedEvent = True
            PrepareForAddNew(Me, Fra0, flag, True, False, scaleF)
            TxiTabRad.Text = currentTabRad
            ' The record id comes from the module's current row through vkeyID and is shown as
            ' text; CmdNextClick reads it again from currentTabRec.
            TxiTabID.Text = currentTabRec(vkeyID).ToString
            TxiNom.Text = ""
            TxiPath.Text = ""
            TxiComment.Text = ""
            TxiLibel.Text = ""
            TxtCreaDatH.Text = ""
            TxtCreaUser.Text = ""
            TxtLModDatH.Text = ""
            TxtLModUser.Text = ""
            DocuEditControls(True)
            ShowTxtMsg(Me, "Création d'un lien : choisir le fichier, ou annuler et saisir une adresse web (http...) dans le nom, puis cliquer sur Suite...", False, False)

            ' Le fichier choisi est copié dans le dossier de la documentation par CmdNextClick
            With DiaOpen
                ' A cancelled dialog leaves the name empty so a web address can be typed; a chosen
                ' file such as "C:\docs\photo.jpg" gives name "photo.jpg" and path "C:\docs",
                ' which CmdNextClick joins again.
                .FileName = ""
                .Title = "Choisir le document à lier à la fiche"
                If .ShowDialog() = DialogResult.OK Then
                    TxiNom.Text = Path.GetFileName(.FileName)
                    TxiPath.Text = Path.GetDirectoryName(.FileName)
                End If
            End With
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdAddNew", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdAddNew : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdEdit.Click
        Try
            MouseWait()
            blockedEvent = True
            ' The edit layout is applied after PrepareForEdit, so the locks and yellow fields set
            ' by DocuEditControls are what the user sees.
            PrepareForEdit(Me, Fra0, flag, scaleF)
            DocuEditControls(False)
            blockedEvent = False
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdEdit", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdEdit : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    Private Sub CmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNext.Click
        MouseWait()
        blockedEvent = True
        ' The F12 key in FrmDOCU_KeyDown reaches CmdNextClick without this wrapper.
        CmdNextClick()
        blockedEvent = False
        MouseBack()
    End Sub

    ''' <summary>
    ''' Valide la création (fichier copié dans le dossier de la documentation avec sa vignette, ou
    ''' lien web) ou la modification (chemin et commentaire) du lien OBVEVIO_DDAT.
    ''' </summary>
    Private Sub CmdNextClick()
        Dim sNom, sSource, sCateg, colHD, okSql As String
        Try
            ' Only ADDNEW and EDIT do anything; any other flag, READY or EXTRACT, leaves the
            ' method without a change.
            Select Case flag
                Case "ADDNEW"
                    sNom = Trim(TxiNom.Text)
                    If sNom = "" Then MsgBox("Aucun document choisi !", MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub
                    ' Les documents des fiches en cours comprennent désormais la fiche d'origine du lien
                    currentID = CInt(currentTabRec(vkeyID))
                    Select Case currentTabRad
                        Case "TAXO" : gDocuTaxoID = currentID
                        Case "HABI" : gDocuHabiID = currentID
                        Case "SITE" : gDocuSiteID = currentID
                        Case "RELV" : gDocuRelvID = currentID
                        Case "SRCE" : gDocuSrceID = currentID
                        Case "OBSE" : gDocuObseID = currentID
                    End Select
                    If sNom Like "http*://*" Then
                        CmdNextClickHttp(sNom)
                        DocuExtract()
                        Exit Sub
                    End If
                    sSource = BackSlashed(TxiPath.Text) & sNom
                    ' The copy is made only when no file of that name is already in the
                    ' documentation folder, so an existing file of the same name is kept and not
                    ' overwritten.
                    If Not File.Exists(BackSlashed(gDocuFolder) & sNom) Then File.Copy(sSource, BackSlashed(gDocuFolder) & sNom)
                    ' La catégorie est l'extension en majuscules : "photo.jpg" donne "JPG".
                    sCateg = FirstCharOff(UCase(Path.GetExtension(sNom)))
                    ' The thumbnail is made from the source file, and its name drops the
                    ' extension: "photo.png" gives "Vignettes\thb_photo.jpg".
                    If IsImageFile(sNom) Then DocuThumbnail(sSource, BackSlashed(gDocuFolder) & "Vignettes\thb_" & Path.ChangeExtension(sNom, Nothing) & ".jpg")

                    colHD = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM,DDAT_CATEG,DDAT_PATH,DDAT_COMMENT,DDAT_CREA_DATH,DDAT_CREA_USER_ID,DDAT_LMOD_DATH,DDAT_LMOD_USER_ID"
                    ' Un lien de même nom pour la même fiche est remplacé.
                    okSql = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_DDAT WHERE DDAT_TABRAD = ? AND DDAT_TAB_ID = ? AND DDAT_NOM = ?", currentTabRad, currentID, sNom)
                    ' The ten values follow the colHD order; Now is used for both creation and
                    ' last change, and the same user for both.
                    okSql = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_DDAT (" & colHD & ") VALUES (?,?,?,?,?,?,?,?,?,?)", currentTabRad, currentID, sNom, sCateg, TxiPath.Text,
                                            TxiComment.Text, Now, myUserID, Now, myUserID)
                    If okSql <> "" Then MsgBox("Erreur création : " & okSql, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub

                    DocuExtract()
                    ShowTxtMsg(Me, "Nouveau lien documentaire créé : " & sNom, False, False)

                Case "EDIT"
                    ' The row is found by the module, id and name shown in the form; Val turns the
                    ' id text into a number, giving 0 for an empty field.
                    okSql = ActionNonQueryP(dbMain, "UPDATE OBVEVIO_DDAT SET DDAT_PATH = ?, DDAT_COMMENT = ?, DDAT_LMOD_DATH = ?, DDAT_LMOD_USER_ID = ? WHERE DDAT_TABRAD = ? AND DDAT_TAB_ID = ? AND DDAT_NOM = ?",
                                            TxiPath.Text, TxiComment.Text, Now, myUserID, TxiTabRad.Text, Val(TxiTabID.Text), TxiNom.Text)
                    If okSql <> "" Then MsgBox("Erreur modification : " & okSql, MsgBoxStyle.Exclamation, "ERREUR") : Exit Sub

                    ' currentTabRad and currentID are set so Initialize reselects the edited link;
                    ' the clauses are not rebuilt.
                    currentTabRad = TxiTabRad.Text
                    currentID = CInt(Val(TxiTabID.Text))
                    Initialize()
                    ShowTxtMsg(Me, "Lien documentaire modifié ...", False, False)
            End Select
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdNextClick", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Vignette JPEG 120 x 120 d'une image, lue par PicList_Paint dans le dossier Vignettes ; les
    ''' fichiers sont ouverts en flux, leurs chemins pouvant s'écrire avec des "\".
    ''' </summary>
    Private Sub DocuThumbnail(ByVal sFile As String, ByVal sThumb As String)
        Dim gx, gy, gw, gh As Integer
        ' The source stays open in fIn while the Bitmap n is used, since a Bitmap read from a
        ' stream needs that stream for its lifetime.
        Using fIn As New FileStream(sFile, FileMode.Open, FileAccess.Read), n As New Bitmap(fIn), thumb As New Bitmap(120, 120)
            ' ImageResize computes from the source size the rectangle gx, gy, gw, gh inside the
            ' 120 square that DrawImage uses.
            ImageResize(120, n.Width, n.Height, gx, gy, gw, gh)
            Using graphic As Graphics = Graphics.FromImage(thumb)
                graphic.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                graphic.DrawImage(n, gx, gy, gw, gh)
            End Using
            ' FileMode.Create replaces an existing thumbnail of the same name.
            Using fOut As New FileStream(sThumb, FileMode.Create)
                thumb.Save(fOut, Imaging.ImageFormat.Jpeg)
            End Using
        End Using
    End Sub

    Private Sub CmdDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdDelete.Click
        Dim okSql As String
        Try
            MouseWait()
            ' Bouton offert en modification seulement. Seul le lien est supprimé : le fichier peut
            ' servir à d'autres liens.
            okSql = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_DDAT WHERE DDAT_TABRAD = ? AND DDAT_TAB_ID = ? AND DDAT_NOM = ?", TxiTabRad.Text, Val(TxiTabID.Text), TxiNom.Text)
            If okSql <> "" Then MsgBox("Erreur suppression : " & okSql, MsgBoxStyle.Exclamation, "ERREUR")
            ' Initialize runs even after an error message, so the list and buttons return to the
            ' consultation layout.
            Initialize()
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdDelete", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdDelete : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

    ''' <summary>
    ''' Ouvre le document en cours avec l'application de la machine (comme le double-clic sur la
    ''' vignette) ; un fichier absent du dossier de la documentation est signalé.
    ''' </summary>
    Private Sub CmdOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOpen.Click
        Dim docName, cCateg, sFile, res As String
        Try
            ' The document is read from dvName at currentRix, the row last placed by
            ' DatNameReposition.
            docName = SnN(dvName(currentRix)("DDAT_NOM"))
            cCateg = SnN(dvName(currentRix)("DDAT_CATEG"))
            If cCateg = "WWW" Then
                ' For WWW links the name itself is the web address handed to Process.Start.
                sFile = docName
            ElseIf dbMain Like "PG*" Then
                ' For a PG database the file is downloaded to a temporary copy whose extension is
                ' the category, for example "PDF" gives "temp_fromserver.PDF", so the machine
                ' picks the matching viewer.
                sFile = tempFolder & "temp_fromserver." & cCateg
                res = ActionDownloadFile(serverHttp & "/quavonodocu/" & docName, sFile)
            Else
                sFile = BackSlashed(gDocuFolder) & docName
            End If
            ' The existence check also catches a failed download, since res is not tested.
            If cCateg <> "WWW" And Not File.Exists(sFile) Then
                MsgBox("Le fichier du document est introuvable : " & sFile, MsgBoxStyle.Exclamation, "DOCUMENT ABSENT")
                Exit Sub
            End If
            ' le visualiseur de la machine reçoit un chemin à ses séparateurs
            If cCateg <> "WWW" Then sFile = Replace(sFile, "\", Path.DirectorySeparatorChar)
            ' Process.Start opens a file or an address with its associated program, and any
            ' failure lands in the Catch.
            System.Diagnostics.Process.Start(sFile)
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU CmdOpen", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans CmdOpen : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
