' Rebuilds the TMP_OGLL table of per-observation coordinates for observations that have no row
' there or whose site has no row in TMP_SGLL, working through OBSE_ID batches of up to 100000
' rows. Each row takes the observation's coordinates, or its site's when the observation has none;
' a grid reference with no coordinates is decoded with DecodeGrid. Decoded LIIEF and L93F points
' are converted in bulk through GDAL using temporary pair files, and other zones row by row with
' MapDirectConvert. Results are inserted row by row, or, for PGSQLW databases whose table started
' empty, written to a tab-separated file that is bulk-copied after all batches. Missing
' coordinates become '999'; the function returns an empty string on success or an error message.
Imports System.IO

Partial Module ModLib

#Region "Recalculs divers"

    ''' <summary>
    ''' Returns "" when everything succeeded (set before any work starts), otherwise a message
    ''' starting with the reason; callers test the string, not an exception.
    ''' </summary>
    Public Function RefreshOGLL() As String

        Dim sr As String                'Retour des appels utilitaires
        Dim m As Integer                'Index de granuralité
        Dim R As Integer                'Index de ligne
        Dim i As Integer                'Id de l'observation traitée
        Dim L As Integer                'Décompte des lignes traitées
        Dim j As Integer                'Compteur de lignes
        Dim NbGrid As Integer           'Nb de paquets à traiter
        Dim Granularity As Integer      'Nb d'observations par paquets si volume important (optimisation)
        Dim NbLignes As Integer         'Nb lignes à traiter (pour paquet du mmt)
        Dim IndLIIEF As Integer         'Décompte des LIIEF
        ' Batch boundaries as OBSE_ID values: batch m covers IDs above IxGrid(m - 1) up to and
        ' including IxGrid(m), with IxGrid(0) = 0 as the lower bound of the first batch.
        Dim IxGrid(99) As Integer       'Bornes des paquets de traitement
        Dim SQL As String
        Dim oLat As String
        Dim oLon As String
        Dim oCar As String
        Dim Zone As String
        Dim LettreZone As String
        Dim Ext25 As String
        Dim Err25 As String
        Dim X25 As Double
        Dim Y25 As Double
        Dim allfields As String
        Dim Indic As String
        Dim myTable As DataTable = New DataTable
        Dim myView1 As DataView

        ' Paired with MouseBack on the success path and on the DecodeGrid error return.
        MouseWait()

        '---Sortie immédiate del'ajrec car bug GDAL/VBNET 
        If gErrorGDAL <> "" Then
            Return "Recalcul des tables géographiques annulé en raison d'une erreur GDAL"
        End If

        Zone = ""
        LettreZone = ""
        Ext25 = ""
        Err25 = ""

        Try
            If dbMain Like "PG*" Then ReOpenNpgsql(gPgSchema) 'Nécessaire

            j = 0
            RefreshOGLL = ""
            Dim DoPostgresCopyfromFile As Boolean = False

            ' An empty TMP_OGLL means no existing row can collide, so the per-row DELETE can be
            ' skipped in favour of one bulk copy from a file.
            SQL = ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_OGLL", "", False)
            If SQL = "0" Then DoPostgresCopyfromFile = True

            '------------------------------------------------------------------------------------------------------
            'Initialisation des données nécéssaires pour les recalculs
            '------------------------------------------------------------------------------------------------------
            Granularity = 100000  'seuil d'enregistrements baesd de recalcul (CPL). Au-delà, on travaille par paquets de 100000 ds XLV (LIIEF TOUJOURS)
            ' Loads every OBSE_ID only to place batch boundaries; the boundaries are taken from
            ' row positions, so they work as ID ranges only when these rows come back in ascending
            ' OBSE_ID order.
            sr = ActionMakeDataTable(dbMain, myTable, "OBSE_ID", "OBVEVIO_OBSE", "", "OBSE_ID", 0, False, True)
            m = 1
            IxGrid(0) = 0
            ' Example with 250000 rows: IxGrid(1) and IxGrid(2) get the IDs of rows 100000 and
            ' 200000, and row 250000 sets IxGrid(3) to the last ID, giving NbGrid = 3. With an
            ' exact multiple such as 200000, IxGrid(2) is the last ID and m still ends at 3, so
            ' the extra batch's range (above the last ID and below 1) selects nothing. An empty
            ' table gives NbGrid = 1 with the range 0 to 0, also empty.
            For R = 1 To myTable.Rows.Count
                If R = myTable.Rows.Count Then
                    IxGrid(m) = CInt(myTable.Rows(R - 1)("OBSE_ID"))
                End If
                If R Mod Granularity = 0 Then
                    IxGrid(m) = CInt(myTable.Rows(R - 1)("OBSE_ID"))
                    m = m + 1
                End If
            Next
            NbGrid = m
            SQL = BackSlashed(appUserFolder) & "tmp_ogll.txt"

            ' Opening the writer creates or truncates the bulk-copy file even when that path is
            ' not used; it stays open across all batches so each batch appends its rows.
            Using sw As StreamWriter = New StreamWriter(SQL, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                For m = 1 To NbGrid

                    SQL = "OBSE_ID,OBSE_LAT,OBSE_LON,OBSE_CAR,SITE_LAT,SITE_LON,SITE_CAR"
                    allfields = "((OBVEVIO_OBSE LEFT JOIN OBVEVIO_SITE ON OBVEVIO_OBSE.OBSE_SITE_ID = OBVEVIO_SITE.SITE_ID)" &
                        " LEFT JOIN TMP_OGLL ON OBVEVIO_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID)" &
                        " LEFT JOIN TMP_SGLL ON OBVEVIO_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID"
                    ' Selects only observations still lacking a TMP_OGLL row or whose site lacks a
                    ' TMP_SGLL row, restricted to the current batch's ID range (upper bound
                    ' inclusive through the + 1).
                    Indic = "(OGLL_OBSE_ID IS NULL OR SGLL_SITE_ID IS NULL)" &
                        " AND (OBSE_ID > " & IxGrid(m - 1) & " AND OBSE_ID < " & IxGrid(m) + 1 & ")"
                    sr = ActionMakeDataTable(dbMain, myTable, SQL, allfields, Indic, "OBSE_ID", 0, False, True)
                    If myTable.Rows.Count > 0 Then

                        MDIMsg("Recalcul des tables géographiques pour " & SiPl(myTable.Rows.Count, "observation ...", "observations ...", True), "")

                        ' Working string columns: O* hold observation values and then the final
                        ' result, S* hold site values and then the decoded grid data waiting for
                        ' conversion.
                        myTable.Columns.Add("OLAT", GetType(String))
                        myTable.Columns.Add("OLON", GetType(String))
                        myTable.Columns.Add("OCAR", GetType(String))
                        myTable.Columns.Add("SLAT", GetType(String))
                        myTable.Columns.Add("SLON", GetType(String))
                        myTable.Columns.Add("SCAR", GetType(String))

                        'Ajout de l'indicateur permettant de savoir si coordonnées obs ou station pour reaffectation finale
                        myTable.Columns.Add("INDI", GetType(String))

                        myView1 = myTable.DefaultView
                        NbLignes = myView1.Count

                        MDIMsg("Révision " & m & " de " & NbGrid & " des tables géographiques pour " & SiPl(NbLignes, "observation", "observations", True), "")

                        '--- Conversion des nulls en vide
                        For R = 0 To NbLignes - 1
                            myView1(R)("OLAT") = IfNotCoordZero(SnN(myView1(R)("OBSE_LAT")))
                            myView1(R)("OLON") = IfNotCoordZero(SnN(myView1(R)("OBSE_LON")))
                            myView1(R)("OCAR") = SnN(myView1(R)("OBSE_CAR"))
                            myView1(R)("SLAT") = IfNotCoordZero(SnN(myView1(R)("SITE_LAT")))
                            myView1(R)("SLON") = IfNotCoordZero(SnN(myView1(R)("SITE_LON")))
                            myView1(R)("SCAR") = SnN(myView1(R)("SITE_CAR"))
                        Next

                        fMDI.ProPCent.Value = 0
                        fMDI.ProPCent.Visible = True
                        fMDI.Refresh()

                        L = 0
                        IndLIIEF = 0
                        For R = 0 To NbLignes - 1

                            '---Recalcul pour observations puis ensuite pour sites
                            oLat = ""
                            oLon = ""
                            oCar = ""

                            ' Observation values win; only when latitude, longitude and grid
                            ' reference are all blank does the row switch to the site's values and
                            ' INDI becomes "S".
                            oLat = SnN(myView1(R)("OLAT"))
                            oLon = SnN(myView1(R)("OLON"))
                            oCar = SnN(myView1(R)("OCAR"))

                            '--- On précise qu'on cherche a stocker l'info réceptionnée des stations (blanche si aucune obs trouvée)
                            myView1(R)("INDI") = "O"

                            '--- Lecture données observations
                            If Trim(oLat & oLon & oCar) = "" Then
                                oLat = SnN(myView1(R)("SLAT"))
                                oLon = SnN(myView1(R)("SLON"))
                                oCar = SnN(myView1(R)("SCAR"))
                                myView1(R)("INDI") = "S"
                            End If

                            '--- Si sX ou sY vides
                            '---------------------
                            If Trim(oLat & oLon) = "" Then

                                '--- On décode la grille et on récupère le X et Y, la grille active de décodage et l'info Zone L93 + lettre Zone + X/Y L2E (extended)
                                '---      ainsi que l'info d'erreur à récupérer et les X et Y des obs avant calculs, valeurs de retour gardées pour permettre recalcul a chaque cycle.
                                sr = DecodeGrid(oCar, Zone, LettreZone, X25, Y25, Ext25)

                                ' The error is returned to the caller after restoring the cursor.
                                ' Rows already inserted for earlier batches stay in TMP_OGLL.
                                If sr <> "" Then
                                    MsgBox("Erreur - RefreshOGLL interrompu : " & sr & vbCrLf &
                                           "A signaler au support - corriger au plus tôt !",
                                           MsgBoxStyle.Exclamation, "ERREUR")
                                    fMDI.ProPCent.Visible = False
                                    fMDI.ProPCent.Refresh()
                                    MouseBack()
                                    Return "Erreur dans RefreshOGLL : " & sr
                                End If

                                '--- Test si LIIEF (prise en charge spécifique avant la boucle de conversion en paires)
                                '-------------------------------------------------------------------------------------
                                If Zone = "LIIEF" Or Zone = "L93F" Then
                                    myView1(R)("SLAT") = EnsureDot(Format(X25 * 1000, "0.0000000000"))
                                    myView1(R)("SLON") = EnsureDot(Format(Y25 * 1000, "0.0000000000"))
                                    myView1(R)("SCAR") = Zone
                                Else
                                    myView1(R)("SLAT") = oCar
                                    myView1(R)("SLON") = ""
                                    myView1(R)("SCAR") = Zone
                                End If

                            Else   'Le site a un x et y simples : 
                                '------------------------------------
                                myView1(R)("OLAT") = oLat
                                myView1(R)("OLON") = oLon
                                IndLIIEF = IndLIIEF + 1

                                myView1(R)("OCAR") = ""
                                myView1(R)("SLAT") = ""
                                myView1(R)("SLON") = ""
                                myView1(R)("SCAR") = ""
                            End If

                            '--- Affichage de la proportion de recalcul déjà effectuée
                            L = L + 1
                            ' L advances once per row in each of seven passes, so the bar tops out
                            ' below 100: with NbLignes = 3, L reaches 21 and 21 / 28 * 100 = 75.
                            fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                            fMDI.ProPCent.Refresh()
                        Next

                        '--- Test si LIIEF (prise en charge spécifique avant la boucle de conversion en paires)
                        '-------------------------------------------------------------------------------------

                        oLat = BackSlashed(appUserFolder) & "temp$pairs_in.txt"
                        Using sw2 As StreamWriter = New StreamWriter(oLat, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                            oLon = BackSlashed(appUserFolder) & "temp$pairs_out.txt"

                            '--- Traitement du site
                            '----------------------
                            IndLIIEF = 0
                            ' Writes one "x y" line per LIIEF row, in row order; the read-back
                            ' loop below depends on this same order and count.
                            For R = 0 To NbLignes - 1
                                Zone = SnN(myView1(R)("SCAR"))
                                If Zone = "LIIEF" Then
                                    SQL = SnN(myView1(R)("SLAT")) & " " & SnN(myView1(R)("SLON"))
                                    IndLIIEF = IndLIIEF + 1
                                    sw2.WriteLine(SQL)
                                End If
                                L = L + 1
                                fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                                fMDI.ProPCent.Refresh()
                            Next
                        End Using

                        ' The text length is used as a Boolean: a non-empty file triggers the GDAL
                        ' conversion, an empty one skips it but still adds NbLignes to L so the
                        ' progress count stays aligned.
                        If File.ReadAllText(oLat).Length Then
                            '--- Recalcul cumulé (GDAL en mode CLI via STA)
                            sr = GDALConvertCoorPairs(gGridEPSG(3), gGridEPSG(0))
                            ' Thrown errors end in the Catch block, which returns the message;
                            ' rows of earlier batches already inserted stay in place.
                            If sr <> "" Then Throw New Exception(sr)

                            Using sr2 As StreamReader = New StreamReader(oLon, System.Text.Encoding.GetEncoding("iso-8859-1"))
                                '--- On applique les résultats de YYYrecCAL90 (GDALTransfo)
                                '---------------------------------------------------------
                                For R = 0 To NbLignes - 1
                                    Zone = SnN(myView1(R)("SCAR"))
                                    If Zone = "LIIEF" Then
                                        ' Reads one output line per LIIEF row, matching by
                                        ' position only; a short output file raises the exception
                                        ' below instead of shifting results.
                                        SQL = sr2.ReadLine
                                        If SQL Is Nothing Then Throw New Exception("Conversion GDAL incomplète : lignes manquantes dans " & oLon)
                                        ' The first field goes to OLON and the second to OLAT,
                                        ' each with a two-character "XD" prefix that the final
                                        ' pass strips off; SCAR is cleared so MapDirectConvert
                                        ' skips the row.
                                        First2of3(SQL, oLat, oLon)
                                        myView1(R)("OLON") = "XD" & oLat
                                        myView1(R)("OLAT") = "XD" & oLon
                                        myView1(R)("SCAR") = ""
                                    End If
                                    L = L + 1
                                    fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                                    fMDI.ProPCent.Refresh()
                                Next
                            End Using
                        Else
                            L = L + NbLignes
                        End If

                        ' Same write, convert and read-back sequence as the LIIEF passes, for L93F
                        ' rows, with gGridEPSG(6) instead of gGridEPSG(3) as the source for
                        ' GDALConvertCoorPairs; the pair files are overwritten.
                        oLat = BackSlashed(appUserFolder) & "temp$pairs_in.txt"
                        Using sw2 As StreamWriter = New StreamWriter(oLat, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                            oLon = BackSlashed(appUserFolder) & "temp$pairs_out.txt"

                            IndLIIEF = 0
                            For R = 0 To NbLignes - 1
                                Zone = SnN(myView1(R)("SCAR"))
                                If Zone = "L93F" Then
                                    SQL = SnN(myView1(R)("SLAT")) & " " & SnN(myView1(R)("SLON"))
                                    IndLIIEF = IndLIIEF + 1
                                    sw2.WriteLine(SQL)
                                End If
                                L = L + 1
                                fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                                fMDI.ProPCent.Refresh()
                            Next
                        End Using
                        '--- Recalcul cumulé (GDAL en mode CLI via STA)

                        If File.ReadAllText(oLat).Length Then
                            sr = GDALConvertCoorPairs(gGridEPSG(6), gGridEPSG(0))
                            If sr <> "" Then Throw New Exception(sr)
                            Using sr3 As StreamReader = New StreamReader(oLon, System.Text.Encoding.GetEncoding("iso-8859-1"))
                                '--- On applique les résultats de YYYrecCAL90 (GDALTransfo)
                                '---------------------------------------------------------
                                For R = 0 To NbLignes - 1
                                    Zone = SnN(myView1(R)("SCAR"))
                                    If Zone = "L93F" Then
                                        SQL = sr3.ReadLine
                                        If SQL Is Nothing Then Throw New Exception("Conversion GDAL incomplète : lignes manquantes dans " & oLon)
                                        First2of3(SQL, oLat, oLon)
                                        myView1(R)("OLON") = "XD" & oLat
                                        myView1(R)("OLAT") = "XD" & oLon
                                        myView1(R)("SCAR") = ""
                                    End If
                                    L = L + 1
                                    fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                                    fMDI.ProPCent.Refresh()
                                Next
                            End Using
                        Else
                            L = L + NbLignes
                        End If

                        IndLIIEF = 0
                        ' Rows whose SCAR is still set at this point are decoded grid references
                        ' from other zones; SLAT holds the raw reference from the decoding pass,
                        ' and a blank one leaves empty coordinates that become 999 below.
                        For R = 0 To NbLignes - 1
                            oLat = ""
                            oLon = ""
                            Zone = SnN(myView1(R)("SCAR"))
                            If Zone <> "" Then   'Le cas des L93, LIIEF...à été traité en amont
                                oCar = SnN(myView1(R)("SLAT"))
                                If oCar <> "" Then
                                    sr = MapDirectConvert(oCar, "TO", oLat, oLon)  ' Algo WGS84 pur tout LXY vers Coordonnées géographiques WGS84
                                    IndLIIEF = IndLIIEF + 1
                                    myView1(R)("OLON") = oLon
                                    myView1(R)("OLAT") = oLat
                                Else
                                    IndLIIEF = IndLIIEF + 1
                                    myView1(R)("OLON") = ""
                                    myView1(R)("OLAT") = ""
                                End If
                            End If
                            L = L + 1
                            fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                            fMDI.ProPCent.Refresh()
                        Next

                        fMDI.Refresh()

                        '------------------------------------------------------------------
                        'Réaffectation des fichiers RXF avec les coordonnées géographiques
                        '------------------------------------------------------------------
                        For R = 0 To NbLignes - 1
                            ' Final pass: Mid(..., 3) drops the first two characters (the "XD"
                            ' prefix added after GDAL), Val parses with a dot decimal, and the
                            ' value is rewritten with ten decimals.
                            i = LnN(myView1(R)("OBSE_ID"))
                            oLat = SnN(myView1(R)("OLAT"))
                            oLon = SnN(myView1(R)("OLON"))
                            oCar = SnN(myView1(R)("INDI"))
                            If Trim(oLat) <> "" Then oLat = EnsureDot(Format(Val(Mid(oLat, 3, 255)), "0.0000000000"))
                            If Trim(oLon) <> "" Then oLon = EnsureDot(Format(Val(Mid(oLon, 3, 255)), "0.0000000000"))
                            ' If either coordinate is blank, both become "999" and the O/S
                            ' indicator is emptied, so no row is stored with half a position.
                            If Trim(oLat) = "" Or Trim(oLon) = "" Then
                                oLat = "999"
                                oLon = "999"
                                oCar = ""
                            End If
                            SQL = i.ToString & ACF(SON(oLat, False)) & ACF(SON(oLon, False)) & ACF(SON(oCar, False))
                            ' Bulk path: tab-separated id, latitude, longitude and indicator lines
                            ' go into the file opened before the batch loop; otherwise each row is
                            ' inserted directly, after deleting any existing row for that
                            ' observation when fPARA is Nothing.
                            If DoPostgresCopyfromFile And dbMain Like "PGSQLW*" Then
                                sw.WriteLine(i.ToString & vbTab & oLat & vbTab & oLon & vbTab & oCar)
                            Else
                                If fPARA Is Nothing Then sr = ActionNonQuery(dbMain, "DELETE FROM TMP_OGLL", "OGLL_OBSE_ID = " & i.ToString, False)
                                sr = ActionNonQuery(dbMain, "INSERT INTO TMP_OGLL VALUES (" & SQL & ")", "", False)
                            End If

                            L = L + 1
                            fMDI.ProPCent.Value = L / (7 * (NbLignes + 1)) * 100
                            fMDI.ProPCent.Refresh()
                        Next
                        fMDI.ProPCent.Visible = False
                        fMDI.ProPCent.Refresh()
                    End If
                    ' Releases the batch table before the next batch, which requests a new one
                    ' through the same variable.
                    myTable.Clear()
                    myTable.Dispose()
                    myTable = Nothing
                    gMemUsage = MemUsage()
                Next
            End Using


            'Copie des fichiers XLV pour PGSQL 11 grâce à un client VPS windows, ne renvoie pas d'erreur si le fichier a crrectement été écrit
            If DoPostgresCopyfromFile And dbMain Like "PGSQLW*" Then

                SQL = myVPSConn
                allfields = BackSlashed(appUserFolder) & "tmp_ogll.txt"
                sr = ServiceInsertByCopy(SQL, gPgSchema & ".tmp_ogll", allfields, "")
                If sr <> "" Then exMsg = ErrExplain("ModLib RefreshOGLL", "ERREUR ServiceInsertByCopy - " & sr, "Notrace", "")

            End If

            j = j + NbLignes
            ' Table-wide cleanup: any row left with a null or empty latitude or longitude gets the
            ' same '999' pair used for missing coordinates above.
            sr = ActionNonQuery(dbMain, "UPDATE TMP_OGLL SET OGLL_LAT = '999', OGLL_LON = '999' ",
                                "OGLL_LAT IS NULL OR OGLL_LON IS NULL OR OGLL_LAT = '' OR OGLL_LON = ''", False)

            MouseBack()

        Catch ex As Exception

            ' The error text returned to the caller adds the stack trace only in debug mode.
            exMsg = ErrExplain("ModLib RefreshOGLL", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans RefreshOGLL : " & exMsg
        End Try
    End Function

#End Region


End Module
