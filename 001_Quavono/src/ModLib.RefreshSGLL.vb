' Rebuilds the TMP_SGLL table of decimal coordinates for sites that have no row in it yet, then
' offers helpers for reading saved query files, image sizing and small parsing tasks. RefreshSGLL
' fills one DataTable with extra working columns and makes seven passes over its rows: it sorts
' the rows by coordinate kind, sends LIIEF and then L93F grid pairs through GDAL using text files
' in appUserFolder, converts other grid codes with MapDirectConvert, and writes the results. On an
' empty TMP_SGLL under a PGSQLW* database, the rows go to a tab-separated file that is bulk-copied
' at the end; otherwise each row gets its own INSERT. OpenRecordedQuery returns the fields of a
' saved query file through its ByRef parameters and returns a status text. The other routines work
' on module globals such as dbMain, fMDI and gSessionInfo, or only on their arguments.
Imports System.Data.OleDb
Imports System.IO
Imports System.Math
Imports ConversApi3
Imports MySql.Data.MySqlClient
Imports Npgsql
Imports System.Management
Imports System.Security.AccessControl
Imports EO.WebBrowser
Imports Ionic.Zip

Partial Module ModLib

    ''' <summary>
    ''' Returns "" on success, or an error text. Only sites without a TMP_SGLL row are handled, so
    ''' running it again only adds sites created since the last run. A site with text lat/lon keeps
    ''' those values. A site with only a grid code in SITE_CAR is converted. A site with neither
    ''' ends up with '999' in both columns through the final UPDATE.
    ''' </summary>
    Public Function RefreshSGLL() As String

        Dim iSGLL As Integer
        Dim iSiteID As Integer
        Dim i As Integer
        Dim j As Integer
        Dim z(99) As Integer
        Dim iTot As Integer
        Dim iMas As Integer
        Dim strSQLS As String
        Dim strSQLF As String
        Dim strSQLW As String
        Dim strReq As String
        Dim strReqFic As String
        Dim strResu As String
        Dim strSret As String
        Dim strX As String
        Dim strY As String
        Dim strI As String
        Dim dv As New DataTable
        Dim iTotSITE As Integer
        Dim iREFRESH_LATLON As Integer
        Dim iIns As Integer
        Dim strOrigin As String
        Dim strOX As String
        Dim strOY As String
        Dim strSX As String
        Dim strSY As String
        Dim dblStart As Double
        Dim dblOffSet As Double
        Dim bIns As Boolean
        Dim tResu As TimeSpan
        Dim iCalcs As Integer
        Dim iToCalc As Integer
        Dim iStart As Integer
        Dim strCRAD As String
        Dim strClip As String
        Dim bTMPSGLL As Boolean
        Dim iMax As Integer

        MouseWait()

        ' A pending GDAL error stops the run before any table or file is touched, because the
        ' LIIEF and L93F passes depend on GDALConvertCoorPairs.
        If gErrorGDAL <> "" Then
            RefreshSGLL = "Recalcul des tables géographiques annulé en raison d'une erreur GDAL"
            Exit Function
        End If

        strX = ""
        strY = ""
        strClip = ""

        Try
            If dbMain Like "PG*" Then
                ReOpenNpgsql(gPgSchema)
            End If

            iREFRESH_LATLON = 0
            RefreshSGLL = ""

            bTMPSGLL = False
            ' bTMPSGLL is True only when TMP_SGLL starts empty. It picks the bulk-file path on
            ' PGSQLW* databases and lets the per-row path skip its DELETE.
            strResu = ActionScalar(dbMain, "SELECT COUNT(*) FROM TMP_SGLL", "", False)
            If strResu = "0" Then bTMPSGLL = True
            iMax = 100000

            strReqFic = ActionMakeDataTable(dbMain, dv, "SITE_ID", "OBVEVIO_SITE", "", "SITE_ID", 0, False, True)

            ' iStart and iMas are both 1, so the outer loop makes a single pass.
            iStart = 1
            z(0) = 0
            iMas = iStart

            strReq = BackSlashed(appUserFolder) & "tmp_sgll.txt"  ' 20221121

            ' tmp_sgll.txt is created or overwritten on every call. Lines are written to it only
            ' on the bulk path, and the file is sent by ServiceInsertByCopy after this block
            ' closes it.
            Using sStm As New StreamWriter(strReq, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

                For iSGLL = iStart To iMas

                    strSQLS = "SITE_ID,SITE_LAT,SITE_LON,SITE_CAR"
                    strSQLF = "OBVEVIO_SITE LEFT JOIN TMP_SGLL ON OBVEVIO_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID"
                    strSQLW = "SGLL_SITE_ID IS NULL"

                    ' The LEFT JOIN with "SGLL_SITE_ID IS NULL" keeps only sites that have no
                    ' TMP_SGLL row yet. When there are none, the loop exits, the bulk copy sends
                    ' an empty file, and only the '999' UPDATE runs.
                    strReqFic = ActionMakeDataTable(dbMain, dv, strSQLS, strSQLF, strSQLW, "SITE_ID", 0, False, True)

                    If dv.Rows.Count = 0 Then Exit For

                    MDIMsg("Recalcul des tables géographiques pour " & SiPl(dv.Rows.Count, "site ...", "sites ...", True), "")

                    ' O* columns hold the final latitude/longitude text, S* columns hold the
                    ' working source values, and INDI is written as the fourth TMP_SGLL value.
                    dv.Columns.Add("OLAT", GetType(String))
                    dv.Columns.Add("OLON", GetType(String))
                    dv.Columns.Add("OCAR", GetType(String))

                    dv.Columns.Add("SLAT", GetType(String))
                    dv.Columns.Add("SLON", GetType(String))
                    dv.Columns.Add("SCAR", GetType(String))

                    dv.Columns.Add("INDI", GetType(String))

                    Dim dvViewSITE As DataView = dv.DefaultView
                    iTot = dvViewSITE.Count

                    MDIMsg("Révision " & CStr(iSGLL) & " de " & iMas & " des tables géographiques pour " & SiPl(iTot, "site", "sites", True), "")

                    ' S* start as copies of the SITE_* values, run through SnN. The classification
                    ' pass below then rewrites them.
                    For j = 0 To iTot - 1
                        dvViewSITE.Item(j)("SLAT") = SnN(dvViewSITE.Item(j)("SITE_LAT"))
                        dvViewSITE.Item(j)("SLON") = SnN(dvViewSITE.Item(j)("SITE_LON"))
                        dvViewSITE.Item(j)("SCAR") = SnN(dvViewSITE.Item(j)("SITE_CAR"))
                    Next


                    With fMDI.ProPCent
                        .Value = 0
                        .Visible = True
                    End With
                    fMDI.Refresh()

                    iIns = 0
                    iREFRESH_LATLON = 0
                    iTotSITE = 0

                    ' Classification pass, the first of seven per-row passes. A site with any
                    ' lat/lon text gets O* copied and S* cleared, so every later pass skips it. A
                    ' site with only SITE_CAR is decoded into S*. A site with neither keeps empty
                    ' O* and S* values.
                    For i = 0 To iTot - 1

                        strOX = ""
                        strOY = ""
                        strOrigin = ""

                        strOX = SnN(dvViewSITE.Item(i)("SLAT"))
                        strOY = SnN(dvViewSITE.Item(i)("SLON"))
                        strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))
                        ' Every row processed here gets INDI "S".
                        dvViewSITE.Item(i)("INDI") = "S"

                        If Trim(strOX & strOY) = "" Then  ' Pas de coordonnées originales
                            If Trim(strOrigin) <> "" Then  ' Une clip ? (Prime)

                                ' DecodeGrid fills strX with the grid kind and dblStart/dblOffSet
                                ' with the decoded numbers. strX, strY and strClip carry over
                                ' between rows, so each call depends on DecodeGrid setting them.
                                strResu = DecodeGrid(strOrigin, strX, strY, dblStart, dblOffSet, strClip)

                                ' The DecodeGrid error is shown in a message box and also returned
                                ' as the function result.
                                If strResu <> "" Then
                                    ' Leaving through GoTo skips the bulk copy and the '999'
                                    ' UPDATE. Sites inserted earlier in this run keep their rows,
                                    ' and the Using block still closes tmp_sgll.txt.
                                    MsgBox("Erreur - RefreshSGLL interrompu : " & strResu & vbCrLf & "A signaler au support - corriger au plus tôt !", MsgBoxStyle.Exclamation, "ERREUR")
                                    RefreshSGLL = "Erreur - RefreshSGLL interrompu : " & strResu
                                    MouseBack()
                                    With fMDI.ProPCent
                                        .Visible = False
                                        .Refresh()
                                    End With
                                    GoTo FinRefreshSGLL
                                End If

                                ' LIIEF and L93F rows get their two numbers scaled by 1000 and
                                ' formatted with ten decimals, ready for the GDAL pair files. For
                                ' example, dblStart 0.6123 gives 612.3 with ten decimal places in
                                ' SLAT. Any other kind keeps the full SITE_CAR text in SLAT for
                                ' MapDirectConvert.
                                If strX = "LIIEF" Or strX = "L93F" Then

                                    dvViewSITE.Item(i)("SLAT") = EnsureDot(Format((dblStart * 1000), "0.0000000000"))
                                    dvViewSITE.Item(i)("SLON") = EnsureDot(Format((dblOffSet * 1000), "0.0000000000"))
                                    dvViewSITE.Item(i)("SCAR") = strX

                                Else
                                    dvViewSITE.Item(i)("SLAT") = strOrigin
                                    dvViewSITE.Item(i)("SLON") = ""
                                    dvViewSITE.Item(i)("SCAR") = strX

                                End If


                            End If

                        Else

                            ' Original coordinates are stored without the "XD" prefix used by the
                            ' GDAL passes. The write pass still drops the first two characters of
                            ' every non-empty O* value.
                            dvViewSITE.Item(i)("OLAT") = strOX
                            dvViewSITE.Item(i)("OLON") = strOY
                            iREFRESH_LATLON += 1

                            dvViewSITE.Item(i)("OCAR") = ""

                            dvViewSITE.Item(i)("SLAT") = ""
                            dvViewSITE.Item(i)("SLON") = ""
                            dvViewSITE.Item(i)("SCAR") = ""

                        End If

                        iTotSITE += 1
                        With fMDI.ProPCent
                            ' Each row advances iTotSITE once in each of the seven passes, so the
                            ' bar is scaled by 7 * (iTot + 1) and stays below 100. For example,
                            ' with iTot = 9 the divisor is 70, and after 63 steps the bar shows
                            ' 90.
                            .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                            .Refresh()
                        End With

                    Next

                    ' The LIIEF input file holds one "SLAT SLON" line for each LIIEF row, in row
                    ' order. After the GDAL call, the converted pairs are read back from
                    ' temp$pairs_out.txt.
                    strReq = BackSlashed(appUserFolder) & "temp$pairs_in.txt"

                    Dim oStRd As StreamWriter = New StreamWriter(strReq, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    Dim strResFile As String = BackSlashed(appUserFolder) & "temp$pairs_out.txt"

                    iIns = 0
                    For i = 0 To iTot - 1
                        strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))
                        If strOrigin = "LIIEF" Then
                            strI = SnN(dvViewSITE.Item(i)("SLAT")) & " " & SnN(dvViewSITE.Item(i)("SLON"))
                            iIns += 1
                            oStRd.WriteLine(strI)
                        End If

                        iTotSITE += 1
                        With fMDI.ProPCent
                            .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                            .Refresh()
                        End With

                    Next

                    oStRd.Close()

                    ' A non-zero file length counts as True. An empty file means no LIIEF rows, so
                    ' GDAL is not called and the read pass is counted as a whole with iTot.
                    If File.ReadAllText(strReq).Length Then

                        ' The output file is read one line per LIIEF row, in the same row order
                        ' used to write the input, so GDAL must return exactly one line per input
                        ' pair and in order. A GDAL error or a missing line ends the run.
                        strResu = GDALConvertCoorPairs(gGridEPSG(3), gGridEPSG(0))
                        ' A GDAL error goes to the Catch block, which returns the message. Rows
                        ' already inserted in this run stay.
                        If strResu <> "" Then Throw New Exception("GDALConvertCoorPairs - " & strResu)
                        Using sCpsGisement As StreamReader = New StreamReader(strResFile, System.Text.Encoding.GetEncoding("iso-8859-1"))

                            For i = 0 To iTot - 1
                                strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))
                                If strOrigin = "LIIEF" Then
                                    strI = sCpsGisement.ReadLine()
                                    If strI Is Nothing Then Throw New Exception("Sortie GDAL incomplète : " & strResFile)
                                    ' First2of3 splits the output line into strX and strY. The
                                    ' "XD" prefix marks these values, and the write pass strips it
                                    ' with Mid(..., 3). Clearing SCAR stops the MapDirectConvert
                                    ' pass from handling the row again.
                                    First2of3(strI, strX, strY)
                                    dvViewSITE.Item(i)("OLON") = "XD" & strX
                                    dvViewSITE.Item(i)("OLAT") = "XD" & strY
                                    dvViewSITE.Item(i)("SCAR") = ""
                                End If

                                iTotSITE += 1
                                With fMDI.ProPCent
                                    .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                                    .Refresh()
                                End With

                            Next
                        End Using
                    Else
                        iTotSITE += iTot
                    End If

                    ' L93F pass: it works the same way as the LIIEF pass, overwrites the same two
                    ' temp files, and uses gGridEPSG(6) as the source instead of gGridEPSG(3).
                    strReq = BackSlashed(appUserFolder) & "temp$pairs_in.txt"

                    oStRd = New StreamWriter(strReq, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    strResFile = BackSlashed(appUserFolder) & "temp$pairs_out.txt"

                    iIns = 0
                    For i = 0 To iTot - 1
                        strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))
                        If strOrigin = "L93F" Then
                            strI = SnN(dvViewSITE.Item(i)("SLAT")) & " " & SnN(dvViewSITE.Item(i)("SLON"))
                            iIns += 1
                            oStRd.WriteLine(strI)
                        End If

                        iTotSITE += 1
                        With fMDI.ProPCent
                            .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                            .Refresh()
                        End With

                    Next

                    oStRd.Close()

                    If File.ReadAllText(strReq).Length Then

                        strResu = GDALConvertCoorPairs(gGridEPSG(6), gGridEPSG(0))
                        If strResu <> "" Then Throw New Exception("GDALConvertCoorPairs - " & strResu)
                        Using sCpsGeneral As StreamReader = New StreamReader(strResFile, System.Text.Encoding.GetEncoding("iso-8859-1"))

                            For i = 0 To iTot - 1
                                strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))
                                If strOrigin = "L93F" Then
                                    strI = sCpsGeneral.ReadLine()   '  compléter site originals lat/lon
                                    If strI Is Nothing Then Throw New Exception("Sortie GDAL incomplète : " & strResFile)
                                    First2of3(strI, strX, strY)
                                    dvViewSITE.Item(i)("OLON") = "XD" & strX
                                    dvViewSITE.Item(i)("OLAT") = "XD" & strY
                                    dvViewSITE.Item(i)("SCAR") = ""
                                End If

                                iTotSITE += 1
                                With fMDI.ProPCent
                                    .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                                    .Refresh()
                                End With

                            Next
                        End Using
                    Else
                        iTotSITE += iTot
                    End If

                    iIns = 0

                    ' The only rows with a non-empty SCAR left here are grid codes other than
                    ' LIIEF and L93F. Their SLAT holds the original SITE_CAR text. A row with SCAR
                    ' set but an empty SLAT gets empty O* values.
                    For i = 0 To iTot - 1

                        strX = ""
                        strY = ""

                        strOrigin = SnN(dvViewSITE.Item(i)("SCAR"))

                        If strOrigin <> "" Then

                            strI = SnN(dvViewSITE.Item(i)("SLAT"))  ' Lat texte

                            If strI <> "" Then

                                ' MapDirectConvert returns its two values in strX and strY. strX
                                ' goes to OLAT and strY goes to OLON.
                                strResu = MapDirectConvert(strI, "TO", strX, strY)

                                iIns = iIns + 1
                                dvViewSITE.Item(i)("OLON") = strY
                                dvViewSITE.Item(i)("OLAT") = strX

                            Else
                                iIns = iIns + 1
                                dvViewSITE.Item(i)("OLON") = ""
                                dvViewSITE.Item(i)("OLAT") = ""

                            End If

                        End If

                        iTotSITE += 1
                        With fMDI.ProPCent
                            .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                            .Refresh()
                        End With
                    Next

                    fMDI.Refresh()

                    ' Write pass: it builds one TMP_SGLL row per site from OLAT, OLON and INDI.
                    For i = 0 To iTot - 1

                        iSiteID = LnN(dvViewSITE.Item(i)("SITE_ID"))
                        strX = SnN(dvViewSITE.Item(i)("OLAT")) 'On a Oi dans SGLL !?!
                        strY = SnN(dvViewSITE.Item(i)("OLON")) 'On a Ox dans SGLL !?!
                        strI = SnN(dvViewSITE.Item(i)("INDI"))

                        ' Any non-empty value loses its first two characters before Val and
                        ' Format. For example, "XD2.3522" becomes "2.3522", then 2.3522 as a
                        ' number, and 2.3522 with ten decimals after EnsureDot.
                        If Trim(strX) <> "" Then strX = EnsureDot(Format(Val(Mid(strX, 3, 255)), "0.0000000000"))
                        If Trim(strY) <> "" Then strY = EnsureDot(Format(Val(Mid(strY, 3, 255)), "0.0000000000"))

                        ' strReq is the VALUES list for the per-row INSERT: the site ID followed
                        ' by lat, lon and INDI.
                        strReq = CStr(iSiteID) & ACF(SON(strX, False)) & ACF(SON(strY, False)) & ACF(SON(strI, False))

                        ' On an empty table under PGSQLW*, the row only goes to the tab-separated
                        ' file (ID, lat, lon, INDI). Otherwise, any existing row for the site is
                        ' deleted first, unless the table started empty, and then the row is
                        ' inserted.
                        If bTMPSGLL And dbMain Like "PGSQLW*" Then
                            sStm.WriteLine(CStr(iSiteID) & vbTab & strX & vbTab & strY & vbTab & strI)
                        Else
                            If Not bTMPSGLL Then  ' Sauf insertion initiale sous PGSDLW, les pointages sont supprimés à toutes fins utiles
                                strResu = ActionNonQuery(dbMain, "DELETE FROM TMP_SGLL", "SGLL_SITE_ID = " & CStr(iSiteID), False)
                            End If
                            strResu = ActionNonQuery(dbMain, "INSERT INTO TMP_SGLL VALUES (" & strReq & ")", "", False)
                        End If

                        iTotSITE += 1
                        With fMDI.ProPCent
                            .Value = CInt(iTotSITE / (7 * (iTot + 1)) * 100)
                            .Refresh()
                        End With


                    Next

                    With fMDI.ProPCent
                        .Visible = False
                        .Refresh()
                    End With

                    ' The DataTable and its view are released after the pass, and gMemUsage is
                    ' refreshed.
                    dv.Clear()
                    dv.Dispose()
                    dv = Nothing
                    dvViewSITE.Dispose()

                    gMemUsage = MemUsage()

                Next

            End Using

            ' 20221121 - Insertion pure des données par \copy pour PGSQLW*
            If bTMPSGLL And dbMain Like "PGSQLW*" Then

                ' A copy error is stored in the return value but not thrown, so the '999' UPDATE
                ' below still runs.
                strResu = ServiceInsertByCopy(myVPSConn, gPgSchema & ".tmp_sgll", BackSlashed(appUserFolder) & "tmp_sgll.txt", "") ' 20221121

                If strResu <> "" Then exMsg = ErrExplain("ModLib RefreshSGLL", "ERREUR ServiceInsertByCopy - " & strResu, "Notrace", "")
                If strResu <> "" Then RefreshSGLL = "Erreur dans RefreshSGLL : " & exMsg

            End If

            iCalcs = iCalcs + iTot

            ' Any row still missing a latitude or longitude gets '999' in both columns. This
            ' covers sites with neither coordinates nor a grid code.
            strResu = ActionNonQuery(dbMain, "UPDATE TMP_SGLL SET SGLL_LAT = '999', SGLL_LON = '999' ", "SGLL_LAT IS NULL OR SGLL_LON IS NULL OR SGLL_LAT = '' OR SGLL_LON = ''", False)

            MouseBack()

        Catch ex As Exception

            ' Any exception after setup ends here. The message goes through ErrExplain, and the
            ' stack trace is added in debug mode.
            exMsg = ErrExplain("ModLib RefreshSGLL", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            RefreshSGLL = "Erreur dans RefreshSGLL : " & exMsg

        End Try

FinRefreshSGLL:

    End Function

    ''' <summary>
    ''' Shows an open dialog in gReqFolder and loads a saved query of type "SQL" or "SQL2" into the
    ''' ByRef parameters. It returns "" on success, or a status text. theSQLS is ByVal, so whatever
    ''' is read into it stays local. The TABRAD line must match theTabRad, otherwise nothing more is
    ''' read.
    ''' </summary>
    Public Function OpenRecordedQuery(ByRef theTabRad As String,
                                      ByRef theFile As String,
                                      ByRef theBlurb As String,
                                      ByRef theWCriteria As String,
                                      theSQLS As String,
                                      ByRef theSQLF As String,
                                      ByRef theSQLW As String,
                                      ByRef theSQLR As String,
                                      ByRef theColSeq As String,
                                      ByRef theColSort As String,
                                      ByRef theColWidths As String,
                                      ByRef theMarqs As String) As String

        Dim strP As String
        Dim strReq As String
        Dim strStat As String
        Dim strCols As String

        Dim iRet As Integer
        Dim mydiaopen As OpenFileDialog
        Dim FilPhyH As StreamReader
        Dim tStrin As String
        Dim iInd As Integer

        strP = ""
        strStat = ""
        theBlurb = ""

        Try

            mydiaopen = fMDI.DiaOpen
            ' Changing Environment.CurrentDirectory affects the whole process. gReqFolder is then
            ' set to the chosen file's folder, so the next dialog opens there.
            Environment.CurrentDirectory = gReqFolder
            mydiaopen.InitialDirectory = Environment.CurrentDirectory
            mydiaopen.FileName = ""
            mydiaopen.Title = "Ouvrir une requête enregistrée"
            mydiaopen.DefaultExt = ".txt"
            mydiaopen.Filter = "Fichiers texte (*.txt)|*.txt"
            mydiaopen.FilterIndex = 1
            ' ShowDialog's DialogResult becomes an integer, and 1 is OK. Any other result, cancel
            ' included, returns "Fichier introuvable ! ".
            iRet = CInt(mydiaopen.ShowDialog)

            If iRet = 1 Then

                strP = mydiaopen.FileName
                gReqFolder = System.IO.Path.GetDirectoryName(mydiaopen.FileName)

                FilPhyH = New StreamReader(strP, System.Text.Encoding.GetEncoding("iso-8859-1"))

                strReq = FilPhyH.ReadLine

                ' Type 1 layout: "SQL", TABRAD, criteria, SQLS, SQLF, SQLW, an optional "µ..."
                ' marks line followed by SQLR, one line that is skipped, a header line, column
                ' names up to ")", sort, widths, and a last line that replaces the widths unless
                ' it starts with "FI".
                If strReq = "SQL" Then  ' Enregistré depuis Zentadex 1 avec SQL et rien d'autre

                    MsgBox("Il s'agit d'une requête enregistrée type Zentadex 1, que Zentadex 2 va tenter d'interpréter", MsgBoxStyle.Information, "TYPE DE REQUETE ENREGISTREE")

                    strReq = FilPhyH.ReadLine 'TABRAD
                    If strReq <> theTabRad Then
                        strStat = "Ne correspond pas au module ! "
                        FilPhyH.Close()
                        GoTo FinOpenRecordedQuery
                    End If

                    theWCriteria = FilPhyH.ReadLine

                    theSQLS = FilPhyH.ReadLine
                    theSQLF = FilPhyH.ReadLine
                    theSQLW = FilPhyH.ReadLine

                    strReq = FilPhyH.ReadLine
                    If strReq Like "µ*" Then
                        theMarqs = strReq
                        theSQLR = FilPhyH.ReadLine
                    Else
                        theSQLR = strReq
                    End If

                    tStrin = FilPhyH.ReadLine ' Fin éventuelle des SQLR complémentaires   20140107
                    strReq = FilPhyH.ReadLine
                    strCols = ""
                    ' Column names are joined with a leading comma, which Mid then removes. For
                    ' example, "A", "B", ")" gives ",A,B" and then "A,B". If there is no column
                    ' before ")", Len - 1 is -1, Mid raises an error, and the Catch block reports
                    ' it.
                    For iInd = 1 To 999
                        tStrin = FilPhyH.ReadLine
                        If tStrin = ")" Then Exit For
                        strCols = strCols & "," & tStrin
                    Next
                    theColSeq = Mid(strCols, 2, Len(strCols) - 1)

                    theColSort = FilPhyH.ReadLine
                    theColWidths = FilPhyH.ReadLine

                    strReq = FilPhyH.ReadLine
                    If strReq Like "FI*" Then
                        ' no op
                    Else
                        theColWidths = strReq
                    End If


                    theFile = strP
                    ' Only SQLF and SQLW are kept from a Zentadex 1 file. SQLS and SQLR are cleared.
                    theSQLS = ""

                    ' "*" wildcards saved in the criteria become SQL LIKE "%" wildcards.
                    theSQLW = Replace(theSQLW, "*", "%")

                    theSQLR = ""

                    FilPhyH.Close()

                ElseIf strReq = "SQL2" Then    ' Enregistré depuis Zentadex 2 avec SQL et rien d'autre

                FilPhyH.Close()

                ' The file is re-read only to count its lines. A Zentadex 2 file must have exactly
                ' 12.
                Dim readText() = File.ReadAllLines(strP)

                    If readText.Length = 12 Then

                        ' Type 2 line order after "SQL2": TABRAD, blurb, criteria, SQLS, SQLF,
                        ' SQLW, SQLR, column order, sort, widths, marks. A marks value of "0"
                        ' means no marks.
                        FilPhyH = New StreamReader(strP, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        Using FilPhyH
                            strReq = FilPhyH.ReadLine ' SQL2
                            strReq = FilPhyH.ReadLine 'TABRAD
                            If strReq <> theTabRad Then
                                strStat = "Ne correspond pas au module ! "
                                ' Jumping out of the Using block still closes the reader.
                                GoTo FinOpenRecordedQuery
                            End If
                            theBlurb = FilPhyH.ReadLine
                            theWCriteria = FilPhyH.ReadLine
                            theSQLS = FilPhyH.ReadLine
                            theSQLF = FilPhyH.ReadLine
                            theSQLW = FilPhyH.ReadLine
                            theSQLR = FilPhyH.ReadLine
                            theColSeq = FilPhyH.ReadLine
                            theColSort = FilPhyH.ReadLine
                            theColWidths = FilPhyH.ReadLine
                            theMarqs = FilPhyH.ReadLine
                            If theMarqs = "0" Then theMarqs = ""
                            strReq = FilPhyH.ReadLine

                            theFile = strP

                            ' Only SQLW is returned from a type 2 file. SQLS, SQLF and SQLR are
                            ' cleared.
                            theSQLS = ""
                            theSQLF = ""

                            If theSQLW <> "" Then
                                theSQLW = Replace(theSQLW, "*", "%")
                            End If

                            theSQLR = ""

                        End Using

                    Else
                        strStat = "Nombre de lignes incorrect (devrait être de 12) !"
                        GoTo FinOpenRecordedQuery

                    End If

                Else

                    strStat = "Ceci n'est pas une requête enregistrée ! "
                    FilPhyH.Close()
                    GoTo FinOpenRecordedQuery
                End If


            Else

                strStat = "Fichier introuvable ! "

            End If

            mydiaopen = Nothing

        Catch ex As Exception

            exMsg = ErrExplain("ModLib OpenRecordedQuery", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans OpenRecordedQuery : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            strStat = "Erreur dans OpenRecordedQuery : " & exMsg
            ' The reader is closed here in case the exception happened while a file was open.
            If FilPhyH IsNot Nothing Then FilPhyH.Close()

        End Try

FinOpenRecordedQuery:

        Return strStat

    End Function

    ''' <summary>
    ''' Looks up sName in the Quavono.Images resources of the assembly containing fMDI. GetObject
    ''' returns Nothing for an unknown name.
    ''' </summary>
    Public Function ImageResource(ByVal sName As String) As System.Drawing.Image

        Dim rm As System.Resources.ResourceManager
        ' A new ResourceManager is created on each call.
        rm = New System.Resources.ResourceManager("Quavono.Images", fMDI.GetType().Assembly)
        Return CType(rm.GetObject(sName), System.Drawing.Image)

    End Function

    ''' <summary>
    ''' Appends sVar to gSessionInfo, followed by "§" as a separator.
    ''' </summary>
    Public Sub SaveI(sVar As String)

        gSessionInfo.Append(sVar & "§")

    End Sub

    ''' <summary>
    ''' Returns the average of the sSep-separated values, rounded by CInt, or -1 for a blank string.
    ''' Val turns non-numeric parts into 0, and they still count in the divisor. For example, "2;3"
    ''' gives 2.5 and CInt rounds it to 2, while "3;4" gives 3.5 and rounds to 4.
    ''' </summary>
    Public Function AverageInt(sVar As String, sSep As String) As Integer

        Dim iRet As Integer
        Dim sSplit() As String
        Dim i As Integer
        Dim cTot As Double
        Dim cIte As Double

        If Trim(sVar) = "" Then
            AverageInt = -1
            Exit Function
        End If

        sSplit = Split(sVar, sSep)
        cTot = 0
        For i = 0 To sSplit.Length - 1
            cTot += Val(sSplit(i))
        Next
        cIte = sSplit.Length
        cTot = cTot / cIte
        iRet = CInt(cTot)

        AverageInt = iRet

    End Function

    ''' <summary>
    ''' Puts up to three sort column names, with brackets and " DESC" removed, into s1, s2 and s3.
    ''' For example, "[NAME],[DATE]" gives "NAME" and "DATE". The return value is always "", and
    ''' columns after the third are dropped.
    ''' </summary>
    Public Function DecodeSort(ByRef sSort As String, ByRef s1 As String, ByRef s2 As String, Optional ByRef s3 As String = "") As String

        Dim strOrderBy As String
        Dim strToSplit As String

        strOrderBy = ""

        s1 = ""
        s2 = ""
        s3 = ""

        If Trim(sSort) = "" Then Return strOrderBy

        strToSplit = TrimAllSpaces(sSort)
        strToSplit = Replace(strToSplit, "[", "")
        strToSplit = Replace(strToSplit, "]", "")
        strToSplit = Replace(strToSplit, " DESC", "")

        Dim values As String() = strToSplit.Split(","c)

        s1 = values(0)  ' D'abord colonne 1 qui est dans la conditions WHERE de la requette principale
        If values.Length > 1 Then
            s2 = values(1)  ' Parfois colonne colonne 2 non visible, qu'il faudra ajouter à la requete principale
        End If
        If values.Length > 2 Then
            s3 = values(2)  ' Parfois colonne colonne 3 non visible, qu'il faudra ajouter à la requete principale (pour l'instant voir avec Lat+Lon/ Ox+Oy dans SITE
        End If

        Return strOrderBy

    End Function

    ''' <summary>
    ''' Fits an iWidth by iHeight image inside a square of side iSquare, keeping its ratio and
    ''' centring it. The result is returned in iLeft, iTop, iZW and iZh. For example, square 100
    ''' with 50x200 gives iZh 100, iZW 25 and iLeft 37.5, which rounds to 38. If both sizes are 0,
    ''' 0/0 gives NaN and CInt raises an OverflowException.
    ''' </summary>
    Public Sub ImageResize(ByRef iSquare As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer, ByRef iLeft As Integer, ByRef iTop As Integer, ByRef iZW As Integer, ByRef iZh As Integer)

        Dim dSquare As Double
        Dim dWidth As Double
        Dim dHeight As Double

        Dim dLeft As Double
        Dim dTop As Double
        Dim dZW As Double
        Dim dZh As Double

        dSquare = iSquare
        dWidth = iWidth
        dHeight = iHeight

        ' A portrait image fills the height, and a landscape or square image fills the width.
        If iWidth < iHeight Then
            dTop = 0
            dZh = dSquare
            dZW = dZh * dWidth / dHeight
            dLeft = (dSquare - dZW) / 2
        Else
            dLeft = 0
            dZW = dSquare
            dZh = dZW * dHeight / dWidth
            dTop = (dSquare - dZh) / 2
        End If

        iTop = CInt(Round(dTop, 0, MidpointRounding.AwayFromZero))
        iLeft = CInt(Round(dLeft, 0, MidpointRounding.AwayFromZero))
        iZW = CInt(Round(dZW, 0, MidpointRounding.AwayFromZero))
        iZh = CInt(Round(dZh, 0, MidpointRounding.AwayFromZero))

    End Sub

    ''' <summary>
    ''' Scales the image so that it covers the whole square and centres it, so the offsets for the
    ''' overflow are zero or negative. For example, square 100 with 200x100 gives iZW 200, iZh 100
    ''' and iLeft -50. A zero width with a non-zero height gives an infinite height, and CInt then
    ''' raises an OverflowException.
    ''' </summary>
    Public Sub ImageResizeCrop(ByRef iSquare As Integer, ByRef iWidth As Integer, ByRef iHeight As Integer, ByRef iLeft As Integer, ByRef iTop As Integer, ByRef iZW As Integer, ByRef iZh As Integer)

        Dim dSquare As Double
        Dim dWidth As Double
        Dim dHeight As Double

        Dim dLeft As Double
        Dim dTop As Double
        Dim dZW As Double
        Dim dZh As Double

        dSquare = iSquare
        dWidth = iWidth
        dHeight = iHeight

        If iWidth < iHeight Then
            dZW = dSquare
            dZh = dZW * dHeight / dWidth
            dLeft = 0
            dTop = -(dZh - dSquare) / 2
        Else
            dZh = dSquare
            dZW = dZh * dWidth / dHeight
            dTop = 0
            dLeft = -(dZW - dSquare) / 2
        End If

        iTop = CInt(Round(dTop, 0, MidpointRounding.AwayFromZero))
        iLeft = CInt(Round(dLeft, 0, MidpointRounding.AwayFromZero))
        iZW = CInt(Round(dZW, 0, MidpointRounding.AwayFromZero))
        iZh = CInt(Round(dZh, 0, MidpointRounding.AwayFromZero))

    End Sub

    ''' <summary>
    ''' Counts OBVEVIO_DDAT rows attached to any of the six current record IDs, one per table code.
    ''' Val turns a non-numeric scalar result into 0.
    ''' </summary>
    Public Function DocuRecordcount() As Integer

        Return CInt(Val(ActionScalar(dbMain, "SELECT count(*) FROM OBVEVIO_DDAT", "(DDAT_TABRAD = 'TAXO' AND DDAT_TAB_ID = " & gDocuTaxoID & ") " &
                                                                             "OR (DDAT_TABRAD = 'HABI' AND DDAT_TAB_ID = " & gDocuHabiID & ") " &
                                                                             "OR (DDAT_TABRAD = 'SITE' AND DDAT_TAB_ID = " & gDocuSiteID & ") " &
                                                                             "OR (DDAT_TABRAD = 'RELV' AND DDAT_TAB_ID = " & gDocuRelvID & ") " &
                                                                             "OR (DDAT_TABRAD = 'SRCE' AND DDAT_TAB_ID = " & gDocuSrceID & ") " &
                                                                             "OR (DDAT_TABRAD = 'OBSE' AND DDAT_TAB_ID = " & gDocuObseID & ")", True)))

    End Function

    ''' <summary>
    ''' Returns True when rectangle D and rectangle C overlap. Rectangles that only touch along an
    ''' edge do not count. For example, D at x 0 with width 10 and C at x 10 gives False.
    ''' </summary>
    Public Function DSeenFromC(xD As Integer, yD As Integer, wD As Integer, hD As Integer,
                               xC As Integer, yC As Integer, wC As Integer, hC As Integer) As Boolean

        If xD + wD <= xC Or
           xC + wC <= xD Or
           yD + hD <= yC Or
           yC + hC <= yD Then

            Return False

        End If

        Return True

    End Function


End Module
