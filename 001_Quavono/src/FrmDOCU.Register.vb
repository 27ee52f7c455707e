Partial Public Class FrmDOCU
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Construit les clauses des liens documentaires des fiches en cours des modules
    ''' (gDocuTaxoID, gDocuHabiID, gDocuSiteID, gDocuRelvID, gDocuSrceID, gDocuObseID), comme
    ''' DocuRecordcount, puis recharge la liste.
    ''' </summary>
    Public Sub SetupClauses()
        flag = "EXTRACT"
        If nameField = "" Then nameField = "DDAT_NOM"
        selectClause = ColSeqAll("DDAT")
        fromClause = "OBVEVIO_DDAT"
        whereClause = "(DDAT_TABRAD = 'TAXO' AND DDAT_TAB_ID = " & gDocuTaxoID & ") " &
                      "OR (DDAT_TABRAD = 'HABI' AND DDAT_TAB_ID = " & gDocuHabiID & ") " &
                      "OR (DDAT_TABRAD = 'SITE' AND DDAT_TAB_ID = " & gDocuSiteID & ") " &
                      "OR (DDAT_TABRAD = 'RELV' AND DDAT_TAB_ID = " & gDocuRelvID & ") " &
                      "OR (DDAT_TABRAD = 'SRCE' AND DDAT_TAB_ID = " & gDocuSrceID & ") " &
                      "OR (DDAT_TABRAD = 'OBSE' AND DDAT_TAB_ID = " & gDocuObseID & ")"
        extractClause = ""
        Initialize()
    End Sub

    ''' <summary>
    ''' Lie le fichier sDocuPath (photo choisie dans OBSERVATIONS) à l'observation en cours : copie
    ''' dans le dossier de la documentation, lien OBVEVIO_DDAT (catégorie = extension, commentaire
    ''' = données Exif), puis rechargement de la liste sur ce lien.
    ''' </summary>
    Public Sub DocuRegister(ByVal sDocuPath As String, ByVal sExif As String)
        Dim colHD, sNom, okSql As String
        Dim iTabID As Integer

        Try
            MouseWait()
            iTabID = fOBSE.currentID
            sNom = IO.Path.GetFileName(sDocuPath)
            ' FrmDOCU ouvre les documents depuis gDocuFolder.
            If Not IO.File.Exists(BackSlashed(gDocuFolder) & sNom) Then IO.File.Copy(sDocuPath, BackSlashed(gDocuFolder) & sNom)

            colHD = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM,DDAT_CATEG,DDAT_PATH,DDAT_COMMENT,DDAT_CREA_DATH,DDAT_CREA_USER_ID,DDAT_LMOD_DATH,DDAT_LMOD_USER_ID"
            ' Un lien de même nom pour la même fiche est remplacé.
            okSql = ActionNonQueryP(dbMain, "DELETE FROM OBVEVIO_DDAT WHERE DDAT_TABRAD = 'OBSE' AND DDAT_TAB_ID = ? AND DDAT_NOM = ?", iTabID, sNom)
            ' La catégorie est l'extension en majuscules : "photo.jpg" donne "JPG".
            okSql = ActionNonQueryP(dbMain, "INSERT INTO OBVEVIO_DDAT (" & colHD & ") VALUES ('OBSE',?,?,?,?,?,?,?,?,?)", iTabID, sNom, FirstCharOff(UCase(IO.Path.GetExtension(sNom))),
                                    IO.Path.GetDirectoryName(sDocuPath), sExif, Now, myUserID, Now, myUserID)

            ' Initialize resélectionne ce lien.
            currentTabRad = "OBSE"
            currentID = iTabID
            gDocuObseID = iTabID
            SetupClauses()
            MouseBack()
        Catch ex As Exception
            exMsg = ErrExplain("FrmDOCU DocuRegister", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg + vbCrLf + "DETAILS - " + ex.StackTrace
            MsgBox("Erreur dans DocuRegister : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
