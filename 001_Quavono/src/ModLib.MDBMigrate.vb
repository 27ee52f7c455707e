Imports System.IO

Partial Module ModLib

    '----------------------------------------------------------------------------------------------------------------
    '   *****  MODULE RUNTIME LIB - PARTIE 21/56 - DBMS REVERSE ENGIN/UPDT/MIGR, CONVERT 20 FORMAT GPS ET COORD  *****
    '----------------------------------------------------------------------------------------------------------------

#Region "DBMS - REVERSE ENGINEERING, UPDT AND MIGR"

    ''' <summary>
    ''' Migrates a v1 database at sBase into a new v2 file. The original file is only read: every
    ''' v1-side UPDATE below targets the "_CopieV1" copy. appUserFolder and dataUserFolder are
    ''' joined to file names by plain concatenation, so both must end with a path separator. The
    ''' same MDBpassword opens both the new file and the copy.
    ''' </summary>
    Public Sub MDBMigrate(ByVal sBase As String)

        '-------------------------------------------------
        ' Migration fichier "CoreInit_Vide.mdb.txt" vide
        '-------------------------------------------------
        Dim i, j, z, nSITE_ID, nTAB_ID, nPOL_SEQ, nCouleurAlphaRouge, nSITE_COULEUR As Integer
        Dim sSQL_SELECT, sSQL_WHERE, sSQL_ORDERBY As String
        Dim bSimpl As Boolean
        Dim sBaseName, sFileNameMain, sErr, sDBinstall, sChamps, sLidDef, sDetail, sCOMMENT, sCOMMENT_NEW, LayoutString, sINS_ONGLET, sINS_W, sVirg, sNomChoi As String
        Dim dLonEaster, dLatNorther As Double
        Dim oRep As DialogResult
        Dim dtChoi As New DataTable
        Dim nPOL_SEQ_UNUSED As Integer
        Dim sPOL_OBSE_ID, sSYNT_AUTR_S, sSYNT_AUTR_P, sPOL_LAT_DMS, sPOL_REF, sTemp, sPOL_CAR, sNOM, sAND, sLATLON, sSEP, sSQL_FROM As String
        Dim dtPolygons As New DataTable
        Dim dtDonneesSdat As New DataTable
        Dim dtImagesDdat As New DataTable

        sSYNT_AUTR_S = ""
        sPOL_REF = ""
        sVirg = ""
        sCOMMENT_NEW = ""
        bSimpl = False
        sSQL_SELECT = ""
        sSQL_WHERE = ""
        sSQL_ORDERBY = ""
        sDBinstall = ""

        Try
            sFileNameMain = sBase
            sBaseName = Path.ChangeExtension(sFileNameMain, Nothing)
            Dim objView As DataView
            Dim objReader As StreamReader
            Dim sw As StreamWriter
            ' Example: "C:\data\base.mdb" gives "C:\data\base_CopieV1.mdb", in the same folder as
            ' the source. The copy is overwritten if it already exists.
            Dim sFileNameCopy As String = Path.ChangeExtension(sFileNameMain, Nothing) & "_CopieV1" & ".mdb"

            '----------------------------
            ' Copie base V1 avant tripotage
            '----------------------------
            File_Copy(sBase, sFileNameCopy, True)

            '----------------
            ' Crée la nouvelle BASE V2
            '----------------
            sBaseName = ModStart.dataUserFolder & Path.GetFileNameWithoutExtension(sBase)
            ' Unlike the copy, the v2 file goes to dataUserFolder. Example: "base.mdb" gives
            ' dataUserFolder & "base_V2.mdb". The template copy overwrites any earlier attempt
            ' with that name.
            Dim sFileNameNew As String = sBaseName & "_V2.mdb"
            File_Copy(ModStart.appUserFolder & "CoreInit_Vide.mdb.txt", sFileNameNew, True)

            ' Both connections are closed so that odbj can be repointed at the new v2 file. odbja
            ' uses it later to read and write OBVEVIO_CHOI.
            ModStart.odbj.Close()
            ModStart.odbjTaxo.Close()

            ModStart.odbj.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sFileNameNew & ";Persist Security Info=False;Jet OLEDB:Database Password = " & ModStart.MDBpassword
            ModStart.odbj.Open()

            '-----------------------------------------------------------
            ' Remonte le script de mise à jour pour une base MSACCESS 
            ' à jour par rapport à la dernière version zentadex publiée
            ' Script "CoreInit_LOC_MSACCESS.txt" préparé au "Build" du projet
            '------------------------------------------------------------
            sDBinstall = My.Computer.FileSystem.ReadAllText(ModStart.appUserFolder & "CoreInit_LOC_MSACCESS.txt", System.Text.Encoding.UTF8)
            ' The install script is run on the empty template before any data arrives, so every
            ' INSERT below targets the current v2 table layout.
            Dim oBuildCmd As OleDb.OleDbCommandBuilder
            Dim DtT As DataTable
            Dim sModes As String()
            Dim sLID, sLID_NEW As String
            ' Execution des opérations dans la nouvelle base
            '------------------------------------------------------------
            sErr = ActionMultipleNonQuery("JETMDB", sDBinstall, True)

            '=========================================================================================================================================
            ' PASSAGE ALIMENTATION NON NORMALES - PAS DE PROBLEME DE COMPATIBILITE ENTRE VERSIONS DES TABLES
            '=========================================================================================================================================
            ' TRANSFERT DES DONNEES DES CHOIX - TABLEAU CHOI
            '=========================================================================================================================================
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_CHOI SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_CHOI", "", True)
            ' The "[;DATABASE=path ;].TABLE" form is Jet syntax for reading a table in another
            ' .mdb file through the open connection. SELECT * relies on the v1 and v2 layouts of
            ' these tables being identical. If the template changes one of them, switch to an
            ' explicit column list, as is done for SRCE and OBSE.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_PCOL SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_PCOL", "", True)

            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_COBS SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_COBS", "", True)
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_HABI SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_HABI", "", True)
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_LIST SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_LIST", "", True)
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_ODAT SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_ODAT", "", True)
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_RELV SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_RELV", "", True)
            ' Remplacement des valeurs nulles des contributeurs par des chaînes vides
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SRCE SET SRCE_NOM = ''", "SRCE_NOM IS NULL", True)
            ' These Null-to-empty rewrites are applied to the copy before the SRCE insert. The new
            ' table therefore receives '' rather than Null in the four contributor name columns.
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SRCE SET SRCE_PRENOM = ''", "SRCE_PRENOM IS NULL", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SRCE SET SRCE_INIT = ''", "SRCE_INIT IS NULL", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SRCE SET SRCE_REFERENCE = ''", "SRCE_REFERENCE IS NULL", True)
            ' The same ColSeqAll list names the target columns, so the select list must keep the
            ' same count and order.
            sChamps = "(" & ColSeqAll("SRCE") & ")"
            ' Champ orga déplacé coté contributeurs
            sSQL_SELECT = Replace(ColSeqAll("SRCE"), "SRCE_ORGA_ID", "SRCE_TYPE_CHOI_ID")
            ' SRCE_TYPE_CHOI_ID is read into the SRCE_ORGA_ID position so that the column counts
            ' match. The next line clears SRCE_ORGA_ID in every row, so no v1 value survives
            ' there.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_SRCE " & sChamps & " SELECT " & sSQL_SELECT & "  FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SRCE", "", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE OBVEVIO_SRCE SET SRCE_ORGA_ID = Null ", "", True)

            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_UDAT SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_UDAT", "", True)

            '-----------------------------------------------
            ' TRANSFERT DES DONNEES DES SYSTEMES - TABLEAU SYS
            '-----------------------------------------------
            sErr = ActionNonQuery("JETMDB", "INSERT INTO SYS_BASE SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].SYS_BASE", "", True)
            sErr = ActionNonQuery("JETMDB", "INSERT INTO SYS_TRIG SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].SYS_TRIG", "", True)
            ' The SYS_VERS rows copied here are deleted and replaced with a single current-version
            ' row near the end.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO SYS_VERS SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].SYS_VERS", "", True)

            '=========================================================================================================================================
            '                         MIGRATION DES DONNEES CHAMPS COMPLEXES
            '=========================================================================================================================================
            ' Migration des polygones GPS SDAT vers SITE
            '=========================================================================================================================================
            ModStart.odbk.ConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & sFileNameCopy & ";Persist Security Info=False;Jet OLEDB:Database Password = " & ModStart.MDBpassword
            ' odbk is opened on the copy, not on the v2 file. The rebuilt outlines are written
            ' into the copy's SITE_TEMP1 and only reach v2 when OBVEVIO_SITE is transferred.
            ModStart.odbk.Open()

            sSQL_FROM = "[;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SDAT"
            ' SDAT rows with no list id are outline points. This filter and the NOT(...) filter on
            ' the later SDAT insert split the rows exactly: outline points become SITE_POLY and
            ' all other rows are copied as they are.
            sSQL_WHERE = "SDAT_C_LIST_ID IS NULL OR SDAT_C_LIST_ID = ''"
            sErr = ActionMakeDataTable(ModStart.dbMain, dtPolygons, "DISTINCT SDAT_SITE_ID", sSQL_FROM, sSQL_WHERE, "", 0, False, True)
            Dim oCmd As OleDb.OleDbCommand
            For i = 0 To dtPolygons.Rows.Count - 1
                nSITE_ID = LnN(dtPolygons.Rows(i).Item("SDAT_SITE_ID"))

                '------------------------------------------------------------------------------
                ' On boucle sur les éventuels multipolygones d'un même site
                '------------------------------------------------------------------------------
                sSQL_SELECT = ColSeqAll("SDAT") & ",SDAT_POL_SEQ,SDAT_POL_LAT,SDAT_POL_LON,SDAT_POL_DUM,SDAT_POL_CAR"
                sSQL_WHERE = "SDAT_SITE_ID = " & nSITE_ID.ToString & " AND (SDAT_C_LIST_ID IS NULL OR SDAT_C_LIST_ID = '')"
                sSQL_ORDERBY = "SDAT_POL_SEQ"
                sErr = ActionMakeDataTable(ModStart.dbMain, dtDonneesSdat, sSQL_SELECT, sSQL_FROM, sSQL_WHERE, sSQL_ORDERBY, 0, False, True)
                objView = dtDonneesSdat.DefaultView
                ' Point order defines the outline, so the view is sorted by sequence even though
                ' the query already orders it.
                objView.Sort = "SDAT_POL_SEQ"

                ' sSEP starts as "LATLON" and gains one "§O," part per closed ring and one "§L,"
                ' part per open line. A site with a single point keeps just "LATLON".
                sAND = ""
                sSEP = "LATLON"
                sLATLON = ""
                sTemp = ""

                '------------------------------------------------------------------------------
                ' On boucle sur les polygones d'un même site en les concaténant en une seule
                '------------------------------------------------------------------------------
                For j = 0 To objView.Count - 1
                    nPOL_SEQ = LnN(objView.Item(j).Item("SDAT_POL_SEQ"))
                    ' sSYNT_AUTR_P receives the latitude column and sPOL_LAT_DMS the longitude
                    ' column. Both are passed to ConvertLatLonCar in that order.
                    sSYNT_AUTR_P = SnN(objView.Item(j).Item("SDAT_POL_LAT"))
                    sPOL_LAT_DMS = SnN(objView.Item(j).Item("SDAT_POL_LON"))
                    sPOL_CAR = SnN(objView.Item(j).Item("SDAT_POL_CAR"))
                    sNOM = SnN(objView.Item(j).Item("SDAT_NOM"))
                    ' Formatage GPS
                    sErr = ConvertLatLonCar("LATLON", sSYNT_AUTR_P, sPOL_LAT_DMS, sPOL_CAR, dLonEaster, dLatNorther, sFileNameMain)
                    ' Format "#.0000000000" always gives ten decimals and no leading zero for
                    ' fractions: 0.25 gives ".2500000000". Each point is written as "lat lon",
                    ' latitude first.
                    sPOL_REF = EnsureDot(Format(dLonEaster, "#.0000000000"))
                    sSYNT_AUTR_S = EnsureDot(Format(dLatNorther, "#.0000000000"))
                    sPOL_OBSE_ID = sSYNT_AUTR_S & " " & sPOL_REF

                    sLATLON &= sAND & sPOL_OBSE_ID
                    sAND = ","
                    If j = 0 Or (sTemp = "" And j < objView.Count - 1) Then
                        sTemp = sPOL_OBSE_ID
                    Else
                        ' A part is closed when the point carries a name, is the last point, or
                        ' repeats the part's first point. Example: points A, B, A give
                        ' "LATLON§O,A,B,A"; points A, B, C give "LATLON§L,A,B,C".
                        If sNOM <> "" Or j = objView.Count - 1 Or sPOL_OBSE_ID = sTemp Then
                            sAND = "§"
                            sVirg = "O,"
                            If sPOL_OBSE_ID <> sTemp Then sVirg = "L,"
                            sSEP &= sAND & sVirg & sLATLON
                            sAND = ""
                            sLATLON = ""
                            sTemp = ""
                        End If
                    End If
                Next

                '--------------------------------------------------------------
                ' Mise à jour de la ligne correspondante dans la table OBVEVIO_SITE
                '--------------------------------------------------------------
                If Trim(sSEP) <> "" Then
                    ' This UPDATE runs through odbk, so it writes to the copy's OBVEVIO_SITE.
                    oCmd = New OleDb.OleDbCommand("UPDATE OBVEVIO_SITE SET SITE_TEMP1 = " & SON(sSEP, False) & " WHERE SITE_ID = " & nSITE_ID.ToString, ModStart.odbk)
                    oCmd.ExecuteNonQuery()
                    oCmd.Dispose()
                End If
            Next
            ModStart.odbk.Close()

            ' OBSE_MARQ_L in the copy is reset and then filled from OBSE_TEMP4. Rows with a Null
            ' OBSE_TEMP4 keep Null. The value later becomes OBSE_ZP_ID in v2.
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_OBSE SET OBSE_MARQ_L = NULL", "", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_OBSE SET OBSE_MARQ_L = val(OBSE_TEMP4)", "OBSE_TEMP4 IS NOT NULL", True)

            '--------------------------------------------------------------
            ' Transfert des descriptifs SYS_DESC
            '--------------------------------------------------------------
            sFileNameMain = ColSeqAll("DESC")
            sErr = ActionNonQuery("JETMDB", "INSERT INTO SYS_DESC SELECT " & sFileNameMain & " FROM [;DATABASE=" & sFileNameCopy & " ;].SYS_DESC", "", True)

            '--------------------------------------------------------------
            ' Transfert des données base de la table SDAT (polygones et linéraires)
            '--------------------------------------------------------------
            sFileNameMain = ColSeqAll("SDAT")
            ' This NOT (...) filter is the exact complement of the outline filter used above,
            ' including Null list ids.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_SDAT SELECT " & sFileNameMain & " FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SDAT", "NOT (SDAT_C_LIST_ID IS NULL OR SDAT_C_LIST_ID = '')", True)

            '--------------------------------------------------------------
            ' Transfert des sites avec les polygones reconstitués
            '--------------------------------------------------------------
            sErr = ActionNonQuery("JETMDB", "ALTER TABLE OBVEVIO_SITE ADD COLUMN SITE_TEMP1 MEMO", "", True)
            ' SITE_TEMP1 has to exist in v2 before this insert so that the copied outline has a
            ' column to land in. It is moved into SITE_POLY and then dropped.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_SITE SELECT * FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SITE", "", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE OBVEVIO_SITE SET SITE_POLY = SITE_TEMP1", "", True)
            sErr = ActionNonQuery("JETMDB", "ALTER TABLE OBVEVIO_SITE DROP COLUMN SITE_TEMP1", "", True)

            '--------------------------------------------------------------
            ' Retraitement spécifique de cette table qui a été modifiée en interne avant diffusion 2.0.0
            '--------------------------------------------------------------
            'ATTENTION : les champs zone_precis et soumis_zentadex ont été changés en coord_gps et zone_prospectee et inversés en cours
            '            d'année pour des raisons purement pratiques
            '            Donc leur contenu est inversé entre v1 et v2, bien que dans le fond c'est la même chose
            sErr = ActionNonQuery("JETMDB", "ALTER TABLE OBVEVIO_OBSE ADD COLUMN OBSE_MARQ_L LONG", "", True)
            ' Each Replace pattern includes the trailing comma, so it only matches when that
            ' column is not last in the ColSeqAll list. Jet appends by field name: OBSE_MARQ_L is
            ' selected instead of OBSE_ZP_ID, and the v1 OBSE_TEMP6 and OBSE_TEMP5 are read into
            ' OBSE_SINP and OBSE_UUID.
            sFileNameMain = ColSeqAll("OBSE")
            sFileNameMain = Replace(sFileNameMain, "OBSE_ZP_ID,", "OBSE_MARQ_L,")
            sFileNameMain = Replace(sFileNameMain, "OBSE_SINP,", "OBSE_TEMP6 AS OBSE_SINP,")
            sFileNameMain = Replace(sFileNameMain, "OBSE_UUID,", "OBSE_TEMP5 AS OBSE_UUID,")
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_OBSE SELECT " & sFileNameMain & " FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_OBSE", "", True)
            sErr = ActionNonQuery("JETMDB", "UPDATE OBVEVIO_OBSE SET OBSE_ZP_ID = OBSE_MARQ_L", "", True)
            sErr = ActionNonQuery("JETMDB", "ALTER TABLE OBVEVIO_OBSE DROP COLUMN OBSE_MARQ_L", "", True)

            '---------------------------------------------------------------------------------------------------------------
            ' Création de la colonne catégorie = extension majuscule à partir du nom dans la nouvelle table depuis l'ancienne
            '---------------------------------------------------------------------------------------------------------------
            sFileNameMain = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM,DDAT_PATH,DDAT_VOLUME,DDAT_COMMENT,DDAT_LMOD_DATH"
            ' DDAT_CATEG is left out of this list and is filled by the loop below.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_DDAT SELECT " & sFileNameMain & " FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_DDAT", "", True)

            '----------------------------------------------------------------------------
            ' Enregistrements de la base contenant la catégorie de chaque image
            '----------------------------------------------------------------------------
            sErr = ActionMakeDataTable(ModStart.dbMain, dtImagesDdat, "DDAT_TABRAD,DDAT_TAB_ID,DDAT_CATEG,DDAT_NOM", "OBVEVIO_DDAT", "", "", 0, False, True)
            For i = 0 To dtImagesDdat.Rows.Count - 1
                sBaseName = dtImagesDdat.Rows(i).Item("DDAT_NOM")
                ' Example: "photo.jpg" gives ".jpg", which upper-cases to ".JPG" before
                ' FirstCharOff. A name with no extension gives an empty extension.
                sBaseName = FirstCharOff(UCase(Path.GetExtension(sBaseName)))
                sFileNameMain = SnN(dtImagesDdat.Rows(i).Item("DDAT_TABRAD"))
                nTAB_ID = dtImagesDdat.Rows(i).Item("DDAT_TAB_ID")
                sErr = ActionNonQuery("JETMDB", "UPDATE OBVEVIO_DDAT SET DDAT_CATEG = " & SON(sBaseName, False), "DDAT_TABRAD = " & SON(sFileNameMain, False) & " AND DDAT_TAB_ID = " & nTAB_ID.ToString, True)
            Next

            '-------------------------------------------------------------------------------------------
            ' NORMALISATION DES TEMPLATES STANDARDS DU TABLEAU CHOI POUR USAGE CHOIX PARAMETRE DU LOGI
            ' (ESPACE COMMENTAIRE DISTINCT PAR LE CARACTERE "SPECIAL #" REMPLACANT LE "|", et les "," des templates par "§" chars)
            '-------------------------------------------------------------------------------------------
            sChamps = ColSeqAll("CHOI")
            ' AddWithKey loads the primary key, which the command builder needs to generate the
            ' UPDATE run by odbja.Update. All edited rows are written in one call after the loop.
            ModStart.odbja = New OleDb.OleDbDataAdapter("SELECT " & sChamps & " FROM OBVEVIO_CHOI", ModStart.odbj)
            oBuildCmd = New OleDb.OleDbCommandBuilder(ModStart.odbja)
            ModStart.odbja.MissingSchemaAction = MissingSchemaAction.AddWithKey
            ModStart.odbja.Fill(dtChoi)
            For i = 0 To dtChoi.Rows.Count - 1
                sBaseName = SnN(dtChoi.Rows(i).Item("CHOI_LIST_ID"))
                ' Only rows whose list id has "¤" as its second character are touched, for example
                ' "T¤PROT".
                If Mid(sBaseName, 2, 1) = "¤" Then
                    sNomChoi = SnN(dtChoi.Rows(i).Item("CHOI_NOM"))
                    sDetail = SnN(dtChoi.Rows(i).Item("CHOI_DETAIL"))
                    sCOMMENT = SnN(dtChoi.Rows(i).Item("CHOI_COMMENT"))
                    ' In Like, "?" is a wildcard, so "[?]" matches a literal question mark; "+" is
                    ' literal. Example: detail "a,b,c" and comment "x" give "x#a§b§c". A detail
                    ' that already contains "§" is appended unchanged.
                    If sDetail <> "" And (sNomChoi Like "*[?]" Or sNomChoi Like "*++") Then
                        ' Séparateur changé de , à § pour les templates standards (mais pas pour les templates spécifiques de base par sécurité)
                        If InStr(sDetail, "§") = 0 Then sDetail = Replace(sDetail, ",", "§")
                        sCOMMENT &= "#" & sDetail
                    End If

                    ' Si un commentaire généré automatiquement, renvoyé depuis la fonction comme paramètre
                    If sCOMMENT <> "" Then
                        ' CHOI_COMMENT is replaced with whatever LDParameterMigrate leaves in
                        ' sCOMMENT_NEW. Rows with an empty comment are not changed.
                        LDParameterMigrate(sCOMMENT, sCOMMENT_NEW)
                        dtChoi.Rows(i).Item("CHOI_COMMENT") = sCOMMENT_NEW
                    End If
                End If
            Next
            ModStart.odbja.Update(dtChoi)
            ModStart.odbja.Dispose()

            '-------------------------------------------------------------------------------------------
            ' SUPPRESSION DES CANEVAS D'OBSERVATIONS SIMPLIFIE / COMPLET 
            ' (ET DES "CFG_LDI"/"cfg_manquant" EVENTUELS) PERMET HERITAGE DES CANEVAS GLOBAUX
            '-------------------------------------------------------------------------------------------
            If bSimpl Then
                ' Ne rien faire
            Else
                ' DefaultButton2 makes "Non" the default answer, which keeps the full "OBSE"
                ' canvases. "Oui" switches every group below to "OBSS".
                oRep = MsgBox("Par défaut, Zentadex 2 offre pour les observations un formulaire simplifié (voir l'aide) " &
                      "qui ne présente en première page que les champs essentiels, les autres étant repoussés" &
                      "en deuxième page à droite." & vbCrLf &
                    "Voulez-vous cette nouvelle présentation (Oui) ou préférez-vous le formulaire complet type Zentadex 1 (Non) ?" & vbCrLf &
                    "(vous pourrez changer de toutes façons par la suite)", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CHOIX DU FORMULAIRE - SIMPLIFIE OU COMPLET")
                sBaseName = "OBSE"
                If oRep = DialogResult.Yes Then sBaseName = "OBSS"
                ' !!! La fonction traite les overides "CFG_LDI"/"cfg_manquant" des modes simplifiés dans le même UPDATE
                BackToDefaultCanvas(sBaseName, "-1", False)
                BackToDefaultCanvas(sBaseName, "AMP", False)
                BackToDefaultCanvas(sBaseName, "CHA", False)
                BackToDefaultCanvas(sBaseName, "INS", False)
                BackToDefaultCanvas(sBaseName, "INV", False)
                BackToDefaultCanvas(sBaseName, "MAM", False)
                BackToDefaultCanvas(sBaseName, "OIS", False)
                BackToDefaultCanvas(sBaseName, "PLA", False)
                BackToDefaultCanvas(sBaseName, "POI", False)
                BackToDefaultCanvas(sBaseName, "REP", False)
                BackToDefaultCanvas("RELV", "-1", False)
                BackToDefaultCanvas("SITE", "-1", False)
                BackToDefaultCanvas("SRCE", "-1", False)
                BackToDefaultCanvas("TAXO", "-1", False)
            End If

            '-------------------------------------------------------------------------------------------
            ' MODIFICATION VALEUR DE GROUPE ZC ET CREATION SOUS-GROUPE ZC1/ZC2/ZC3 EN POSITION 78
            '-------------------------------------------------------------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 78", True)
            ' Delete-then-insert by CHOI_ID replaces any existing row with this id. The VALUES
            ' list has no column names, so it must follow OBVEVIO_CHOI's column order exactly.
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (78,'Cultivar',Null,'RANG','Car','CAR',Null,0,'Std',Null,Null,'19/11/2013','OBVEVIO1804','19/11/2013','OBVEVIO1804')", "", True)

            '-------------------------------------------------------------------------------------------
            ' MODIFICATION VALEUR DE MULTI-LIGNE TYPES DE SITE POUR LES HERITAGES EN V8RS2
            '-------------------------------------------------------------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 97", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (97,'Multi-ligne',Null,'TYPESITE','MU',Null,'0',Null,'Std',Null,Null,'28/12/2013','OBVEVIO1805','28/12/2013','OBVEVIO1805')", "", True)

            '-------------------------------------------------------------------------------------------
            ' MODIFICATION VALEUR DE CONTRIBUTEUR PWSS EN V8RS2 - LE RETABLIT DANS LA LISTE DE BASE
            '-------------------------------------------------------------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 99901", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (99901,'Contributeur PWSS',Null,'SRCE',Null,Null,'0',Null,'OBVEVIO',Null,Null,'31/05/2013','OBVEVIO1800','31/05/2013','OBVEVIO1800')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 99902", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (99902,'Contributeur Zentadex',Null,'SRCE',Null,Null,'0',Null,'OBVEVIO',Null,Null,'31/05/2013','OBVEVIO1800','31/05/2013','OBVEVIO1800')", "", True)

            '-------------------------------------------------------------------------------------------
            ' CREATION DES NOUVELLES LISTES DE PROTECTION UICN FRANCE ET DOM-TOM 2015
            '-------------------------------------------------------------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1600", True)
            ' Each list entry is replaced by id, so running this block again leaves one row per
            ' id.
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1600,'Liste rouge UICN/INPN Monde',Null,'T¤PROT','LR_WRLD','WRLD',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1601", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1601,'Liste rouge UICN/INPN Europe espèces présentes en France',Null,'T¤PROT','LR_EUR','EUR',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1602", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1602,'Liste rouge UICN/INPN France métropolitaine',Null,'T¤PROT','LR_FRM','FRM',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1603", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1603,'Liste rouge UICN/INPN Guadeloupe',Null,'T¤PROT','LR_GUA','GUA',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1604", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1604,'Liste rouge UICN/INPN Martinique',Null,'T¤PROT','LR_MAR','MAR',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1605", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1605,'Liste rouge UICN/INPN Mayotte',Null,'T¤PROT','LR_MAY','MAY',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1606", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1606,'Liste rouge UICN/INPN La Réunion',Null,'T¤PROT','LR_REU','REU',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ID = 1607", True)
            sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO OBVEVIO_CHOI VALUES (1607,'Liste rouge UICN/INPN T.A.A.F.',Null,'T¤PROT','LR_TAAF','TAAF',Null,0,'Std',Null,Null,'2015-10-16','OBVEVIO2000','2015-10-16','OBVEVIO2000')", "", True)

            ' Remplit les champs ABBR des protections (préfixe PROT_ remplacé par PN)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_ABBR = 'PN' & mid(CHOI_ABBR, 5,255)", "CHOI_LIST_ID = 'T¤PROT' AND CHOI_ABBR LIKE 'PROT[_]%'", True)

            '-------------------------------------------------------------------------------------------
            ' Conversion des couleurs des sites de la v1 vers la v2
            '-------------------------------------------------------------------------------------------
            DtT = Nothing
            ' Colours are read from the copy and written to v2 by SITE_ID, so sites must already
            ' be in v2 at this point.
            sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "SITE_ID,SITE_COULEUR", "[;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_SITE", "", "", 0, False, True)
            Dim nSumR, nSumG, nSumB As Integer
            For i = 0 To DtT.Rows.Count - 1
                nSITE_ID = LnN(DtT.Rows(i).Item("SITE_ID"))
                ' The v1 value is read as red + green*256 + blue*65536. Example: 4227327 gives
                ' R=255, G=128, B=64, which are passed to ColorFromArgbToArgb. This decomposition
                ' assumes the value fits in 24 bits.
                nCouleurAlphaRouge = LnN(DtT.Rows(i).Item("SITE_COULEUR"))

                'Réécriture règles v2 des couleurs alphas
                nSumR = Int(nCouleurAlphaRouge Mod 256)
                nSumG = Int((nCouleurAlphaRouge Mod 65536) / 256)
                nSumB = Int(nCouleurAlphaRouge / 65536)
                nSITE_COULEUR = ColorFromArgbToArgb(nSumR, nSumG, nSumB)

                sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_SITE SET SITE_COULEUR = " & nSITE_COULEUR, "SITE_ID = " & nSITE_ID.ToString, True)
            Next

            '-------------------------------------------------------------------------------------------
            ' Transfert des utilisateurs
            '-------------------------------------------------------------------------------------------
            sBaseName = "USER_ID,USER_SRCE_ID,USER_AUTH_CART,USER_AUTH_CHOI,USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE,USER_AUTH_TAXO,USER_AUTH_CONF,USER_COMMENT,USER_MARQ_L,USER_CREA_DATH,USER_CREA_USER_ID,USER_LMOD_DATH,USER_LMOD_USER_ID"
            ' USER_PASS is not copied here. Passwords are rewritten one by one below from the
            ' copy's values.
            sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_USER SELECT " & sBaseName & " FROM [;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_USER", "", True)
            If sErr <> "" Then MsgBox(sErr, MsgBoxStyle.Exclamation, "ERREUR")

            DtT = Nothing
            ' DtT keeps the v1 USER_ID/USER_PASS pairs for the password loop below. An empty table
            ' means that loop does nothing.
            sBaseName = ActionMakeDataTable(ModStart.dbMain, DtT, "USER_ID,USER_PASS", "[;DATABASE=" & sFileNameCopy & " ;].OBVEVIO_USER", "", "", 0, False, True)
            If sErr <> "" Or DtT.Rows.Count = 0 Then
                MsgBox("Un problème est survenu pendant la migration de la table des utilisateurs. Une nouvelle tentative va avoir lieu, mais en se limitant à 'admin' sans mot de passe.", MsgBoxStyle.Information, "NOUVEL ESSAI DE MIGRATION DE OBVEVIO_USER")
                sBaseName = "USER_ID,USER_AUTH_CART,USER_AUTH_CHOI,USER_AUTH_OBSE,USER_AUTH_RELV,USER_AUTH_SITE,USER_AUTH_SRCE,USER_AUTH_TAXO,USER_CREA_DATH,USER_CREA_USER_ID,USER_LMOD_DATH,USER_LMOD_USER_ID"
                sFileNameMain = VON(Now.ToString("yyyy-MM-dd HH:mm:ss"), "D", False, False)
                ' The values follow the column list one to one: 'admin', then the seven
                ' USER_AUTH_* rights ('EAV' goes to USER_AUTH_OBSE), then the creation and
                ' modification dates and user ids.
                sFileNameMain = "'admin','EA','EA','EAV','EA','EA','EA','EA'," & sFileNameMain & ",'OBVEVIO2000'," & sFileNameMain & ",'OBVEVIO2000'"
                sErr = ActionNonQuery("JETMDB", "INSERT INTO OBVEVIO_USER (" & sBaseName & ") VALUES (" & sFileNameMain & ")", "", True)
                sBaseName = ActionScalar(ModStart.dbMain, "SELECT COUNT(*) FROM OBVEVIO_USER", "", True)
                ' Success here means exactly one row in OBVEVIO_USER.
                If sErr <> "" Or sBaseName <> "1" Then MsgBox("Nouvel échec. Signaler ce problème au support.", MsgBoxStyle.Exclamation, "ERREUR")
            End If

            '------------------------------------
            ' Changement des mots de passe v1 vers v2 avec règles définitives
            ' Logins v1 compatibles v2.
            '------------------------------------
            For i = 0 To DtT.Rows.Count - 1
                sBaseName = SnN(DtT.Rows(i).Item("USER_ID"))
                sFileNameMain = SnN(DtT.Rows(i).Item("USER_PASS"))
                ' The stored v2 password is the Cypher("password", ...) output passed through
                ' CypherPC1("CRYPT", ...), in that order. Empty v1 passwords go through the same
                ' chain. Rows are matched by USER_ID.
                sFileNameMain = Cypher("password", sFileNameMain)
                sFileNameMain = CypherPC1("CRYPT", sFileNameMain)
                sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_USER SET USER_PASS = " & SON(sFileNameMain, False), "USER_ID = " & SON(sBaseName, False), True)
            Next

            '-------------------------------------------------------------------------------------------
            ' EVOLUTION TABLE TRIG ET FORMUL EN LISTE ET SUITE AVEC MULTI-CANEVAS
            '-------------------------------------------------------------------------------------------
            ' suprime l'option toggle "passage en formulaire simple" de zentadex V1 (gestion auto en V2)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_TRIG", "T_TRIGVAL = 'ZZZ!SIMPL'", True)

            ' Each processed mode is looked up through its FORMUL choice with abbreviation "ZZZ" &
            ' mode, for example "ZZZLEPIDO".
            sModes = New String() {"LEPIDO", "LIMIC", "STOC", "ROZO"}
            Dim nMode As Integer
            For nMode = 0 To UBound(sModes)
                sBaseName = sModes(nMode)
                sSQL_SELECT = "0"
                ' If no FORMUL choice exists, the count stays "0" and the delete branch runs.
                ' Those DELETEs then simply match nothing in OBVEVIO_CHOI. When observations do
                ' use the protocol, it is kept but renamed with a "!" everywhere it appears.
                sFileNameMain = ActionScalar(ModStart.dbMain, "SELECT CHOI_ID FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'FORMUL' AND CHOI_ABBR = 'ZZZ" & sBaseName & "'", True)

                ' Nombre d'observations utilisant ce protocole (s'il existe)
                If sFileNameMain <> "" Then sSQL_SELECT = ActionScalar(ModStart.dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_PCOLE_CHOI_ID = " & sFileNameMain, True)

                '-----------------------------------------------------------
                ' Si pas d'observations dans la base pour ce type de protocole
                '-----------------------------------------------------------
                If sSQL_SELECT = "0" Then
                    ' Suppression des options zentadex 1 devenues inutiles
                    sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_TRIG", "T_TRIGVAL = 'ZZZ" & sBaseName & "'", True)
                    ' Suppression du protocole
                    sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_CHOI", "CHOI_ABBR = 'ZZZ" & sBaseName & "'", True)

                    '-----------------------------------------------------------------------------
                    ' Si présence de données d'observations dans la base pour ce type de protocole
                    ' Conservation du protocole mais ajout de ! en ZZZ d'abréviation pour le rendre inactif
                    '-----------------------------------------------------------------------------
                Else
                    ' Transfert des options du super-protocole zentadex 1 (inactifs) vers le mode formulaire V2 (actifs)
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_TRIGVAL = 'ZZZ!" & sBaseName & "'", "T_TRIGVAL = 'ZZZ" & sBaseName & "'", True)
                    ' Blocage du protocole zentadex 1 par ajout d'un ! en ZZZ de l'ID
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_PCOL SET PCOL_FORMUL = '!" & sBaseName & "'", "PCOL_FORMUL = '" & sBaseName & "'", True)

                    ' Ajout des ! dans les tables dépendantes en ajoutant un ! avant le protocole existant "_ZZZ" => "_!ZZZ"
                    sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "LIST_ID", "OBVEVIO_LIST", "LIST_ID LIKE '%[_]" & sBaseName & "'", "", 0, False, True)
                    ' Example: "OBSE_LEPIDO" becomes "OBSE_!LEPIDO". Replace changes every "_" &
                    ' mode occurrence in the id, not only the final one.
                    For i = 0 To DtT.Rows.Count - 1
                        sLID = SnN(DtT.Rows(i).Item("LIST_ID"))
                        sLID_NEW = Replace(sLID, "_" & sBaseName, "_!" & sBaseName)
                        sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_LIST SET LIST_ID = " & SON(sLID_NEW, False), "LIST_ID = " & SON(sLID, False), True)
                    Next i
                    ' List names get the "!" after the space: "Liste LEPIDO" becomes "Liste
                    ' !LEPIDO".
                    sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "LIST_NOM", "OBVEVIO_LIST", "LIST_NOM LIKE '% " & sBaseName & "'", "", 0, False, True)
                    For i = 0 To DtT.Rows.Count - 1
                        sLID = SnN(DtT.Rows(i).Item("LIST_NOM"))
                        sLID_NEW = Replace(sLID, " " & sBaseName, " !" & sBaseName)
                        sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_LIST SET LIST_NOM = " & SON(sLID_NEW, False), "LIST_NOM = " & SON(sLID, False), True)
                    Next i
                    ' This rename has to come before the CHOI_LIST_ID update that filters on
                    ' CHOI_ABBR = 'ZZZ!' & mode.
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_ABBR = 'ZZZ!" & sBaseName & "'", "CHOI_ABBR = 'ZZZ" & sBaseName & "'", True)

                    sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "CHOI_LIST_ID", "OBVEVIO_CHOI", "CHOI_LIST_ID LIKE '%[_]" & sBaseName & "'", "", 0, False, True)
                    For i = 0 To DtT.Rows.Count - 1
                        sLID = SnN(DtT.Rows(i).Item("CHOI_LIST_ID"))
                        sLID_NEW = Replace(sLID, "_" & sBaseName, "_!" & sBaseName)
                        sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_LIST_ID = " & SON(sLID_NEW, False), "CHOI_LIST_ID = " & SON(sLID, False), True)
                    Next i
                    ' This pattern matches the mode anywhere in CHOI_NOM, and every occurrence in
                    ' a matching name gets a "!".
                    sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "CHOI_NOM", "OBVEVIO_CHOI", "CHOI_NOM LIKE '%" & sBaseName & "%'", "", 0, False, True)
                    For i = 0 To DtT.Rows.Count - 1
                        sLID = SnN(DtT.Rows(i).Item("CHOI_NOM"))
                        sLID_NEW = Replace(sLID, sBaseName, "!" & sBaseName)
                        sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_NOM = " & SON(sLID_NEW, False), "CHOI_NOM = " & SON(sLID, False), True)
                    Next i

                    ' Ajoute un ! aux listes inactives dans "sys_trig"
                    sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "T_LIST", "SYS_TRIG", "T_FORM = 'OBSE' AND T_LIST LIKE '%[_]" & sBaseName & "'", "", 0, False, True)
                    For i = 0 To DtT.Rows.Count - 1
                        sLID = SnN(DtT.Rows(i).Item("T_LIST"))
                        sLID_NEW = Replace(sLID, "_" & sBaseName, "_!" & sBaseName)
                        sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_LIST = " & SON(sLID_NEW, False), "T_LIST = " & SON(sLID, False), True)
                    Next i

                    ' Prépare supression de la ligne vers le formulaire
                    sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_TRIG", "T_TRIGVAL = 'ZZZ!" & sBaseName & "' AND T_INVIS = 'x'", True)
                    ' The T_TRIGVAL rename to "ZZZ!" & mode, done earlier in this branch, must
                    ' precede this line and the next, which select on the new value.
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_CHOI SET CHOI_LIST_ID = 'PCOLE_!" & sBaseName & "'", "CHOI_ABBR = 'ZZZ!" & sBaseName & "' AND CHOI_LIST_ID = 'FORMUL'", True)
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_LIST = 'PCOLE_!" & sBaseName & "'", "T_CONTROL = 'CbcPcole' AND T_TRIGVAL = 'ZZZ!" & sBaseName & "'", True)

                    '-----------------------------------------------------------------------------
                    ' Si un canevas spécial existe pour ce protocole
                    '-----------------------------------------------------------------------------
                    sFileNameMain = ModStart.appUserFolder & "CoreZentadexCanvOBSE!" & sBaseName & ".txt"
                    If My.Computer.FileSystem.FileExists(sFileNameMain) Then
                        ' Only CR+LF pairs become "<br>" and tabs become "<tab>", so the layout
                        ' fits in a single T_LAYOUT text value.
                        LayoutString = My.Computer.FileSystem.ReadAllText(sFileNameMain, System.Text.Encoding.UTF8) ' Tout le fichier en un champ texte
                        LayoutString = Replace(LayoutString, vbTab, "<tab>")
                        LayoutString = Replace(LayoutString, vbCrLf, "<br>")
                        sSQL_SELECT = "SELECT COUNT(*) FROM SYS_TRIG "
                        sSQL_WHERE = "T_FORM = 'OBSE' AND T_CONTROL = '_Canevas' AND T_TRIGVAL = 'ZZZ!" & sBaseName & "';"
                        ' i is reused here as a row count. This is valid because no For i loop is
                        ' active at this point.
                        i = CInt(Val(ActionScalar(ModStart.dbMain, sSQL_SELECT, sSQL_WHERE, True)))

                        ' There is at most one "_Canevas" row per protocol: it is inserted when
                        ' missing and updated otherwise.
                        If i = 0 Then
                            sINS_ONGLET = "T_FORM,T_CONTROL,T_TRIGVAL"
                            sINS_W = SON("OBSE", False) & AFF(SON("_Canevas", False)) & AFF(SON("ZZZ!" & sBaseName, False))
                            sErr = ActionInsertOld(ModStart.dbMain, "SYS_TRIG", sINS_ONGLET, sINS_W, "T_LAYOUT", VON(LayoutString, "M", False, True), sBaseName, True)
                        Else
                            sINS_ONGLET = "T_FORM,T_CONTROL,T_TRIGVAL"
                            sINS_W = SON("OBSE", False) & AFF(SON("_Canevas", False)) & AFF(SON("ZZZ!" & sBaseName, False))
                            sErr = ActionUpdate(ModStart.dbMain, "SYS_TRIG", sINS_ONGLET, sINS_W, "T_LAYOUT", VON(LayoutString, "M", False, True), "", sBaseName, True)
                        End If
                    End If
                End If
            Next nMode

            '------------------------------------
            ' Suppression éventuelle de tous les habitats de catég=0 (zones humides trop nombreuses pour intéresser les utilisateur en les voyant flotter dans la liste)
            '------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM OBVEVIO_HABI", "HABI_CATEG_CHOI_ID = 0", True)

            '------------------------------------
            ' Ajustement des autres options communes zentadex1 pour les faire coller à quavono
            '------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_PROCESS = 'RDAT' ", "D_CONTROL = 'TxtReplDath' ", True)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_PROCESS = 'AN' ", "D_CONTROL = 'TxtReplOrig' ", True)
            sBaseName = "PROP_LIBEL, PROP.SRCE_COMPNOM_C & ''  '' & PROP.SRCE_REFERENCE"
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_FIELD = " & SON(sBaseName, False) & " ", "D_FORM = 'RELV' AND D_CONTROL = 'TxtProp' ", True)
            ' Normalise le champ srce_id du formulaire taxo avec le champ srce_id de base
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_FIELD = 'TAXO_SRCE_ID' ", "D_FORM = 'TAXO' AND D_CONTROL = 'TxtSource' ", True)

            '----------------------------
            ' Suppression des descriptifs complexes habi, site et taxo incorrects dans la table standard ZENTADEX 1
            '----------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_DESC", "D_FORM = 'OBSE' AND D_CONTROL IN ('CboTaxo','CboHabi','CboSite') ", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_DESC", "D_FORM = 'SRCE' AND D_FIELD LIKE '%[_]LIBEL[_]C' ", True)

            '------------------------------------
            ' CORRECTIONS DIVERSES : LIBELLES ET PROCESS
            '------------------------------------
            sBaseName = "Taxons - identifiant de l'ascendant (parent)"
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_DEFI = " & SON(sBaseName, False) & " ", "D_FIELD = 'TAXO_PARENT_ID' ", True)
            ' Corrige la definition de RNFCODE_CHOI_ID des sites
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_FIELD = 'SITE_RNFCODE_CHOI_ID' ", "D_FIELD = 'SITE_RNFCODE_CHOI_ID,CHOI_NOM' ", True)

            '*** Dbu qu'on met à rien
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_UPDATE = NULL ", "D_CONTROL LIKE 'Dbu%' ", True)

            '*** non dbu mais inutiles
            sBaseName = "'CbcDBiometr','CbcDDivbiot','CbcDDivers','CbcDIndiv','CbcDTax1','CbcDTax2','CboCategParent','CboHabi','CboHabi','CboSite','CboTaxo','CboType','DboWaypoint','DbuSynonym','TxiDatum','TxtDep','TxtNbrSyn','TxtNomSite','TxtPageA','TxtPageB','TxtPageC','TxtReg','TxtTemp1','TxtTemp2','TxtTemp3','TxtTemp4','TxtTemp5','TxtTemp6'"
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_DESC", "D_CONTROL IN (" & sBaseName & ")", True)

            sBaseName = "'CboHabi','CboSite','CboTaxo','CmdCoor','CmdFromDetm','CmdFromObsv','CmdFromRelv','CmdFromSite','CmdFromTaxo','CmdHabi','LblAbbr','LblDescript','LblDetail','LblFact','LblNbrSyn','LblProg','TxiAbbr','LblRang','TxiCode','TxiDatum','TxiDescript','TxiDetail','TxiFact','TxiSeq','TxtCommentList','TxtList','TxtNomSite','TxtPageA','TxtPageB','TxtPageC','TxtProg','TxtSite','TxtSynonym','TxtTemp1','TxtTemp2','TxtTemp3','TxtTemp4','TxtTemp5','TxtTemp6'"
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_TRIG", "T_CONTROL IN (" & sBaseName & ")", True)

            '------------------------------------
            ' Correction libellés de lblAltSIG, lblAbond, lblPrecis, lblCoor et lblPlace dans Sys_TRIG
            '------------------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_CAPTION = 'Altitude/ID obj.SIG' ", "T_CONTROL = 'LblAltSIG' ", True)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_CAPTION = 'Abondance/dom.' ", "T_CONTROL = 'LblAbond' ", True)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_CAPTION = 'Précis. comptage' ", "T_CONTROL = 'LblPrecis' ", True)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_CAPTION = 'LatLon/XY' ", "T_CONTROL = 'LblCoor' AND T_FORM = 'OBSE'", True)

            ' Libellé "Lieu précis"
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_TRIG SET T_CAPTION = 'Lieu précis' ", "T_CONTROL = 'LblPlace' ", True)

            ' Sites : le parent est désormais référencé par SITE_PARENT_ID
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_UPDATE = NULL", "D_FORM = 'SITE' AND D_CONTROL = 'DbuParent'", True)
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_DESC", "D_FIELD = 'SITE_PARENT_ID' AND NOT (D_CONTROL IN ('TxtParent','DbuParent'))", True)
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_PROCESS = 'AN'", "D_FIELD = 'SITE_PARENT_ID' AND D_CONTROL IN ('TxtParent','DbuParent')", True)

            ' Process AN pour les champs parent et synonyme des taxons
            sErr = ActionNonQuery(ModStart.dbMain, "UPDATE SYS_DESC SET D_PROCESS = 'AN'", "D_FIELD IN ('TAXO_PARENT_ID','TAXO_SYNONYM_ID')", True)

            '----------------------------
            ' CORRECTIONS STANDARDISE LISTE DE CHOIX AVEC UNE DEFINITION
            '----------------------------
            sErr = ActionMakeDataTable(ModStart.dbMain, DtT, "LIST_ID,LIST_NOM,LIST_COMMENT", "OBVEVIO_LIST", "", "", 0, False, True)
            For i = 0 To DtT.Rows.Count - 1
                sBaseName = SnN(DtT.Rows(i).Item("LIST_COMMENT"))
                ' Not applies to the whole Like test. Comments that already start with "LISTE DE"
                ' are kept, and since "LISTE DES ..." also matches, running this again changes
                ' nothing.
                If Not sBaseName Like "LISTE DE*" Then
                    sFileNameMain = "LISTE DE CHOIX"
                    ' Later tests override earlier ones, so the last matching rule wins. For
                    ' example, "RNFCODE" gives "LISTE DES ESPACES NATURELS".
                    sLidDef = SnN(DtT.Rows(i).Item("LIST_ID"))
                    If sLidDef Like "COMMUN*" Then sFileNameMain = "LISTE DES COMMUNES"
                    If sLidDef = "FORMUL" Then sFileNameMain = "LISTE DES SUPERPROTOCOLES"
                    If sLidDef Like "G¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS SOURCES"
                    If sLidDef Like "O¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS OBSERVATIONS"
                    If sLidDef Like "R¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS RELEVES"
                    If sLidDef Like "S¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS SITES"
                    If sLidDef Like "T¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS TAXONS"
                    If sLidDef Like "U¤*" Then sFileNameMain = "LISTE DE PSEUDO-CHAMPS TAXONS"
                    If sLidDef Like "COMMUN*" Then sFileNameMain = "LISTE DES COMMUNES"
                    If sLidDef = "RANG" Then sFileNameMain = "LISTE DES RANGS TAXONOMIQUES"
                    If sLidDef = "TAXO" Then sFileNameMain = "LISTE DES GROUPES TAXONOMIQUES"
                    If sLidDef = "TYPESITE" Then sFileNameMain = "LISTE DES TYPES DE SITES"
                    If sLidDef Like "RNFCOD*" Then sFileNameMain = "LISTE DES ESPACES NATURELS"
                    ' Colle la nouvelle définition
                    sErr = ActionNonQuery(ModStart.dbMain, "UPDATE OBVEVIO_LIST SET LIST_COMMENT = " & SON(sFileNameMain, False), "LIST_ID = " & SON(sLidDef, False), True)
                End If
            Next i

            '----------------------------
            ' Migration de fin de sys_vers
            '----------------------------
            sErr = ActionNonQuery(ModStart.dbMain, "DELETE FROM SYS_VERS", "", True)
            sBaseName = TrimmedVersion(ModStart.gCurrentVersion)
            ' For a dbMain matching "PGSQLW*", SYS_VERS is left empty after the delete above.
            If Not ModStart.dbMain Like "PGSQLW*" Then sErr = ActionNonQuery(ModStart.dbMain, "INSERT INTO SYS_VERS VALUES (1, " & SON(sBaseName, False) & ", NULL, " & VON(Now(), "D", False, False) & ", " & SON(ModStart.myUserID, False) & ");", "", True)

            '----------------------------
            ' IMPORT DES TABLES BASE : données de tables embarquées pour usage standard
            '----------------------------
            sErr = ImportTables(ModStart.dbMain, ModStart.appUserFolder & "CoreMigr_DataEmbryon.txt", "")
            ' The second embryo file is imported only when SYS_TRIG has no "CbcDTax%" control
            ' after the first import.
            sBaseName = ActionScalar(ModStart.dbMain, "SELECT COUNT(*) FROM SYS_TRIG", "T_CONTROL LIKE 'CbcDTax%'", True)
            ' 2eme passe : données de tables embarquées complémentaires
            If sBaseName = "0" Then sErr = ImportTables(ModStart.dbMain, ModStart.appUserFolder & "CoreMigr2_DataEmbryon.txt", "")

            ' sErr holds only the result of the last ImportTables call.
            If sErr <> "" Then MsgBox(sErr)

            '----------------------------
            ' RECUPERATION DE LA PRE-CLE DE CONTROLE
            '----------------------------
            sBaseName = Path.ChangeExtension(sBase, "cfg")
            ' The control-key file sits beside the v1 base with a .cfg extension. A copy is placed
            ' beside the v2 file with the same base name.
            If File.Exists(sBaseName) Then
                sSQL_WHERE = Path.ChangeExtension(sFileNameNew, "cfg")
                File_Copy(sBaseName, sSQL_WHERE, True)

                objReader = New StreamReader(sSQL_WHERE, System.Text.Encoding.GetEncoding("iso-8859-1"))
                ' Only the first line is read, in ISO-8859-1. Example: "ABC" is rewritten as
                ' "<ABC>". An empty file yields "<>".
                sBaseName = objReader.ReadLine()
                objReader.Close()
                If Not sBaseName Like "<*>" Then sBaseName = "<" & sBaseName & ">"

                ' The file is overwritten in UTF-8 with only that one line; any further lines are
                ' dropped. Encoding.UTF8 makes StreamWriter write a byte-order mark.
                sw = New StreamWriter(sSQL_WHERE, False, System.Text.Encoding.UTF8)
                sw.WriteLine(sBaseName)
                sw.Close()
                MsgBox("Le fichier de la clé de contrôle a été récupéré sous le même nom que la nouvelle base v2 avec l'extension .cfg (en UTF-8)." &
                       " Ne pas oublier de renommer ce fichier plus tard si vous renommez le fichier de votre base v2 ...", MsgBoxStyle.Information, "RECUPERATION DU FICHIER DE CONTROLE")
            End If

            ModStart.odbj.Close()
            ModStart.odbjTaxo.Close()
        Catch ex As Exception
            ' Any exception stops the migration at that step. The copy and the partially filled v2
            ' file stay on disk, and the original base is unchanged.
            ModStart.odbk.Close()
            ModStart.exMsg = ErrExplain("ModLib MDBMigrate", ex.Message, ex.StackTrace, "")
            If ModStart.gDebugmode Then ModStart.exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MDBMigrate : " & ModStart.exMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ERREUR")
        End Try
    End Sub

#End Region

End Module
