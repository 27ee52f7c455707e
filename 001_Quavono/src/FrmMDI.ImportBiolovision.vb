' Imports a tab-separated table exported from Biolovision into the OBVEVIO_OBSE observation table.
' DirectImportBiolovision works in a fixed order: it parses the file into a text DataTable, keeps
' the known columns, and resolves taxa, observers, relevés, sites, protocols, confidentiality and
' atlas codes by joins against reference data. It then searches for duplicates inside the file and
' against stored observations, and inserts only after the user confirms. Blocking errors jump
' straight to the label bye; pfat and pwarn record lesser findings that are weighed just before
' insertion. Values that the columns lack come from tags such as OBSV=, SITE= or CFID= in the
' title line.
Imports System.IO
Imports System.IO.File
Imports Quavono.ModStart
Imports Quavono.ModLib
Imports C1.C1Excel
Imports VB = Microsoft.VisualBasic

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    Private Sub DirectImportBiolovision(ByVal thePath As String)
        Dim iLen, tagPos As Integer
        Dim dDate As Date
        Dim iCode As Integer
        Dim i, k, m, nLine, j, p, iPrev, iCur, n, nEmpty, sDiv, iLval, iHidden As Integer
        Dim s, ot, se, smetis, sLine, tplField, sOdat, cbcBiolovision, sInsCols, sfield, sIdCols, dst, sKnown, scol1listleft, sExtraCols, sKnownList, scol1list, scol1listright, scol1str, picto, sPrevOrig, sCurOrig, eostr As String
        Dim ssplit() As String
        Dim lSignPl() As String = New String(1) {}
        Dim zValues(), sslip(), lDedupCols(), lInsFields() As String
        Dim sProto, steste, sDedupFields, sChain, denV, sJoinErr, sName, sList, strTransaction, ppoint, act, impliste, sRet, sObseId As String
        Dim strPath As String = ""
        Dim pmaj, pwarn, pfat As Boolean
        Dim resp As DialogResult
        Dim sAtlasH(199), sAtlasI(199), sAtlasJ(199) As String
        Dim a1str, a2str As String

        ' dtImpTaxo receives every file column as text. dtImpRefer becomes the working table that
        ' all later steps fill through dvImpRaw, which is its DefaultView for most of the
        ' procedure. dtImpLoop2 gathers stored observations plus the imported rows for the
        ' duplicate search near the end.
        Dim dtImpTaxo, dtImpRefer, dtMyCols, dtMyCols2, dtImploop, dtImpRef2, dtImpLoop2 As New DataTable
        Dim drInsert As DataRow
        Dim dvImpRaw, dvObse, dvImpRawAlt, dvOBVEVIOChoi As DataView

        ' UTF-8 reader over the export. It is read line by line in the loop below, where the line
        ' counter alone decides how each line is used.
        Dim eieio As New StreamReader(thePath, System.Text.Encoding.UTF8)

        ' Cleared when a STOC row has neither HP1 nor HP2. Once cleared, the per-point habitat
        ' listing is replaced by a notice, even for rows whose habitats were already computed.
        Dim okHabitatCalc As Boolean = True

        ' Column order of each OBVEVIO_ODAT insert; the four values built for each record follow
        ' it.
        a2str = "ODAT_OBSE_ID,ODAT_C_LIST_ID,ODAT_CHOI_ID,ODAT_NOM"
        strTransaction = ""

        Try

            ' chargement de la liste de toutes les espèces connues dans le fichier VertAllTaxo.txt

            Dim stallTaxo As New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
            ' lallTaxo collects one integer per record of VertAllTaxo.txt, in file order. It is
            ' later passed together with lAllTaxoId to JoinViewListLeftIntInt to fill TAXOCATEGID
            ' for each imported row.
            Dim lallTaxo As New List(Of Integer)

            s = ""
            ' Each record of VertAllTaxo.txt spans twelve lines: two are skipped, the third holds
            ' the number kept here, and nine more are skipped. Val turns a non-numeric third line
            ' into 0 instead of throwing, so a malformed record adds a 0 rather than stopping the
            ' import.
            Do While stallTaxo.Peek() > -1
                s = stallTaxo.ReadLine()
                s = stallTaxo.ReadLine()
                s = stallTaxo.ReadLine()
                lallTaxo.Add(CInt(Val(s)))
                For j = 1 To 9
                    s = stallTaxo.ReadLine()
                Next j
            Loop
            stallTaxo.Close()

            ' CREATION DES LISTES DE LATIN/ID A IMPORTER

            Dim lImpTaxoId As New List(Of Integer)
            Dim lImpTaxoLatin As New List(Of String)
            Dim lImpDedupLatin As New List(Of String)
            Dim nUnused As Integer
            Dim scol As String
            Dim lIdCols(), lExtraCols() As String
            Dim dtBivi, dtJoin, dtGni As DataTable
            Dim dvImpRef, dvImpLoop As DataView
            Dim letsgo As Boolean
            Dim lHab, lHabDistinct As List(Of String)
            Dim st As String
            Dim lDetail() As String

            ' Builds lImpTaxoLatin and lImpTaxoId from the lAllTaxoLatin/lAllTaxoId pair, sorted
            ' by name and then by id. Each key is the name padded to 255 characters followed by
            ' the id as eight digits, so a single string sort orders both. For example, 'Pipa
            ' pipa' with id 1722607 becomes the padded name plus '01722607', and Mid from position
            ' 256 for 8 characters gives back 1722607. This relies on names being no longer than
            ' 255 characters.
            For i = 0 To lAllTaxoId.Count - 1
                lImpDedupLatin.Add(lAllTaxoLatin(i).PadRight(255, " "c) & lAllTaxoId(i).ToString("00000000"))
            Next i
            lImpDedupLatin.Sort()
            For i = 0 To lImpDedupLatin.Count - 1
                lImpTaxoLatin.Add(Trim(Mid(lImpDedupLatin(i), 1, 255)))
                lImpTaxoId.Add(CInt(Val(Mid(lImpDedupLatin(i), 256, 8))))
            Next i

            ' début du nouveau dataset

            cbcBiolovision = ""
            sList = ""

            ' Docks the import panel on the MDI form at a fixed position. The next block then
            ' stretches it to the height of the form.
            With FraImport
                .Parent = fMDI
                .Left = 8
                .Top = 48
            End With

            ' ajuster la taille de la fiche au formulaire

            i = Me.Height - FraImport.Top - FraImport.Height - 68
            FraImport.Height += i
            RtfLog.Height += i
            CmdOpenLog.Top += i
            CmdStop.Top += i

            ' Both buttons stay disabled while the import runs and are enabled again at bye,
            ' whichever way the run ends there.
            CmdOpenLog.Enabled = False
            CmdStop.Enabled = False

            LblLog.Text = "Préparer un import à partir d'un tableau exporté de Biolovision "

            FraImport.Visible = True
            FraImport.Refresh()
            FraImport.BringToFront()

            ' pfat marks errors that let checking continue but forbid insertion. pwarn marks
            ' warnings that only require confirmation. pmaj is only reset here. Both pfat and
            ' pwarn are read just before the insert step.
            pfat = False
            pwarn = False
            pfat = False
            pmaj = False

            nLine = 0

            sfield = ""
            picto = ""
            ssplit = lSignPl
            tplField = ""
            smetis = ""
            sName = ""

            sfield = "OBSE"

            dst = ""
            sKnown = ""
            sExtraCols = ""
            sIdCols = ""
            sKnownList = ""

            Do While eieio.Peek() > -1

                sLine = eieio.ReadLine()
                sLine = Strings.Replace(sLine, vbCrLf, "")
                nLine = nLine + 1

                Select Case nLine

                    Case 3
                        p = InStr(sLine, vbTab)
                        If p = 0 Then
                            importTitle = sLine
                        Else
                            importTitle = Mid(sLine, 1, p - 1)
                        End If
                        ' The log is cleared for a new run before the start message, with the
                        ' timestamp, file path and title, is written.
                        SetLog("$$$Clear$$$", Nothing, False)
                        SetLog(Now.ToString("yyyy-MM-dd HH:mm") & " - Lancement de l'importation du fichier :" & vbNewLine _
                             & "'" & importFilePath & "'" & vbNewLine _
                             & vbNewLine & importTitle, Color.DarkRed, True)

                    Case 4
                        ' Tabs become commas so the header can be checked by the comma-based
                        ' helpers. Trailing commas and spaces are then removed, at most 999
                        ' characters, which drops the empty header cells left by trailing tabs.
                        ' For example, a header made of A, B and two trailing tabs gives 'A,B'.
                        cbcBiolovision = Strings.Replace(sLine, vbTab, ",")
                        For j = 1 To 999
                            If Mid(cbcBiolovision, Len(cbcBiolovision), 1) = "," Or Mid(cbcBiolovision, Len(cbcBiolovision), 1) = " " Then
                                cbcBiolovision = Mid(cbcBiolovision, 1, Len(cbcBiolovision) - 1)
                            Else
                                Exit For
                            End If
                        Next j

                        ssplit = cbcBiolovision.Split(","c)
                        ' Any empty name left inside the header stops the import at the first one
                        ' found, before any column has been created.
                        For j = 0 To ssplit.Length - 1
                            nEmpty = 0
                            If Trim(ssplit(j)) = "" Then nEmpty += 1
                            If nEmpty > 0 Then
                                SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Présence de " & nEmpty.ToString & " colonne(s) vide(s)" & vbNewLine, Nothing, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                GoTo bye
                            End If
                        Next j
                        ' on s'assure qu'il n'y a pas de doublon dans les colonnes
                        s = ModLib.DeduplicatedCsChain(cbcBiolovision)
                        ' DeduplicatedCsChain returns the chain unchanged only when no name
                        ' repeats, so any difference means a repeated column. Columns.Add would
                        ' also reject such a repeat, which is why the check runs first.
                        If s <> cbcBiolovision Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Une ou plusieurs colonne(s) sont répétées" & vbNewLine, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            GoTo bye
                        End If

                        ' Every file column is typed String here. Conversion to numbers happens
                        ' only in the Int32 columns added to dtImpRefer later.
                        For j = 0 To ssplit.Length - 1
                            dtImpTaxo.Columns.Add(ssplit(j), GetType(System.String))
                        Next j

                    ' Data rows. A line made only of tabs is skipped and produces no row, so the
                    ' LIGNE numbers given later follow the order of the non-empty data rows.
                    Case Is > 5

                        s = Strings.Replace(sLine, vbTab, "")
                        ppoint = ""

                        If Trim(s) <> "" Then
                            Try

                                ' Tabs are replaced by 'ª' and trailing separators are stripped,
                                ' so empty cells at the end of a line do not count as extra
                                ' values. For example, X, tab, Y, tab, tab becomes 'XªY'.
                                ' ItemArray then fills the first columns in order and leaves any
                                ' remaining columns empty.
                                ppoint = Strings.Replace(sLine, vbTab, "ª")
                                For j = 1 To 999
                                    If Mid(ppoint, Len(ppoint), 1) = "ª" Then
                                        ppoint = Mid(ppoint, 1, Len(ppoint) - 1)
                                    Else
                                        Exit For
                                    End If
                                Next j

                                drInsert = dtImpTaxo.NewRow
                                drInsert.ItemArray = ppoint.Split("ª"c)
                                dtImpTaxo.Rows.Add(drInsert)

                            Catch ex As Exception
                                exMsg = ErrExplain("FrmMDI DirectImportBiolovision", ex.Message, ex.StackTrace, "")
                                MsgBox("Problème causé par la ligne : " & ppoint, MsgBoxStyle.Exclamation, "ERREUR")
                                Exit Sub
                            End Try
                        End If

                End Select
            Loop
            eieio.Close()

            ' An export with no data row only logs that there is nothing to import, then falls
            ' through to bye.
            If dtImpTaxo.Rows.Count = 0 Then
                SetLog(vbNewLine & vbNewLine & "> FIN DE L'OPERATION - ", Color.Red, False)
                SetLog("Il n'y a rien à importer !" & vbNewLine, Nothing, False)

            Else

                ' sKnown lists every column the import can use. Header names outside it are only
                ' reported; names inside it are copied, in header order, into dtImpRefer.
                sKnown = "ID_SIGHTING,LATIN_SPECIES,DATE,TIMING,SURNAME,NAME,INSEE,TOTAL_COUNT,COORD_LAT,COORD_LON,PLACE,COMMENT,DETAIL,ALTITUDE,MUNICIPALITY,ATLAS_CODE,HIDDEN,OBSE_SITE_ID,OBSE_RELV_ID,OBSE_PCOLE_CHOI"
                sKnown &= ",PROTOCOL,HP1,HP2,HP3A,HP3B,HP4A,HP4B,HS1,HS2,HS3A,HS3B,HS4A,HS4B,CUSTOM_NAME,PASSAGE,POINT_NUMBER,STOC_RAIN,STOC_WIND,STOC_VISIBILITY,STOC_CLOUD,STOC_SNOW,SITE_HABI_!STOC,DBIO_!STOC_Passage,SITE_NO_EPS,OBSE_PRECIP_CHOI,OBSE_VENT_CHOI,OBSE_VISIB_CHOI,OBSE_NEBUL_CHOI,EFFC_!STOC_Nb_25,EFFC_!STOC_Nb_25_100,EFFC_!STOC_Nb_100_200,EFFC_!STOC_Nb_200,EFFC_!STOC_Nb_Vol"
                sKnown = Strings.Replace(sKnown, " ", "")
                sKnownList = sKnown

                scol1list = ""
                scol1listright = ""
                eostr = ""
                nUnused = 0
                ' The first pass collects unused names into scol1listright, each preceded by a
                ' tab. Once the commas become line breaks, the report file has one indented name
                ' per line.
                For j = 0 To ssplit.Length - 1
                    If Not IsAmong(ssplit(j), sKnownList) Then
                        scol1listright = scol1listright & eostr & vbTab & ssplit(j)
                        nUnused += 1
                        eostr = ","
                    End If
                Next j

                eostr = ""
                ' The second pass keeps the known names in their header order. zValues drives the
                ' column copy and the *_CHOI scan below.
                For j = 0 To ssplit.Length - 1
                    If IsAmong(ssplit(j), sKnownList) Then
                        scol1list = scol1list & eostr & ssplit(j)
                        eostr = ","
                    End If
                Next j
                zValues = scol1list.Split(","c)

                ' met dans dtImpRefer toutes les données d'origine utiles (colonne comprise dans la liste des colonnes connues)
                ' on gère le fait que la Datatable 'dtImpTaxo' soit construite avec toutes les colonnes identiques en String

                dtImpRefer = CopyColumnsToDataTable(dtImpTaxo, zValues)

                ' détaille à l'utilisateur les colonnes non utilisées
                If Trim(scol1listright) <> "" Then
                    ' The unused-column report is rewritten on every run, in ISO-8859-1, and only
                    ' a warning is raised for it.
                    s = Strings.Replace(scol1listright, ",", vbCrLf)
                    se = dataUserFolder & "Import_champs_inutilisés.txt"
                    My.Computer.FileSystem.WriteAllText(se, s, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    SetLog(vbNewLine & vbNewLine & "> AVERTISSEMENT - ", Color.Green, False)
                    SetLog(nUnused.ToString & " champs inutilisés : liste dans " & vbNewLine, Nothing, False)
                    SetLog(se, Color.Blue, False)
                    pwarn = True
                End If

                ' Guarantees a closing '#' after the last tag, so that TagParsing, which reads up
                ' to '#', also finds a tag written at the very end. For example, a title ending
                ' with 'CFID=X' becomes '...CFID=X#'.
                If Mid(importTitle, Len(importTitle), 1) <> "#" Then
                    importTitle &= "#"
                End If

                ' scol1listleft keeps the original known header columns for later presence tests.
                ' scol1list, by contrast, is rebuilt from dtImpRefer each time columns are added.
                scol1listleft = scol1list

                ' Ajout des colonnes vides nécessaires en fin de table
                If Not IsAmong("OBSE_RELV_ID", scol1listleft) Then
                    dtImpRefer.Columns.Add("OBSE_RELV_ID", GetType(System.String))
                End If
                If Not IsAmong("OBSE_SITE_ID", scol1listleft) Then
                    dtImpRefer.Columns.Add("OBSE_SITE_ID", GetType(System.String))
                End If
                If Not IsAmong("OBSE_OBSV_ID", scol1listleft) Then
                    dtImpRefer.Columns.Add("OBSE_OBSV_ID", GetType(System.String))
                End If
                If Not IsAmong("OBSE_PCOLE_CHOI", scol1listleft) Then
                    dtImpRefer.Columns.Add("OBSE_PCOLE_CHOI", GetType(System.String))
                End If

                ' The ATLS= tag only decides the target column. Without it, atlas codes go to
                ' OBSE_CARACT_CHOI and its _ID companion added below; with it, they go to the text
                ' column OBSE_MULTICR. The tag's value itself is not read here.
                If IsAmong("ATLAS_CODE", scol1list) Then
                    s = TagParsing(importTitle, "ATLS=", "#", 1, tagPos, False, 0)
                    If s = "" Then
                        se = "OBSE_CARACT_CHOI"
                    Else
                        se = "OBSE_MULTICR"
                    End If
                    dtImpRefer.Columns.Add(se, GetType(System.String))
                End If

                ' Each ID column present is split in two. The text column loses its last three
                ' characters ('_ID') and keeps the label, so OBSE_SITE_ID becomes OBSE_SITE. A new
                ' Int32 column with the original name is then added to receive the resolved key.
                ' The three columns guaranteed above are always renamed; OBSE_HABI_ID,
                ' OBSE_TAXO_ID and OBSE_DETM_ID are not in sKnown, so they never come from the
                ' file.
                sIdCols = "OBSE_RELV_ID,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_TAXO_ID,OBSE_OBSV_ID,OBSE_DETM_ID"
                ssplit = sIdCols.Split(","c)
                scol = ""
                For j = 0 To ssplit.Length - 1
                    s = ssplit(j)
                    If dtImpRefer.Columns(s) IsNot Nothing Then
                        dtImpRefer.Columns(s).ColumnName = Mid(s, 1, Len(s) - 3)
                        scol = scol & s & ","
                    End If
                Next j
                dtImpRefer.AcceptChanges()

                ' LastCharOff drops the trailing comma left by the loop above before the names are
                ' split again.
                scol = LastCharOff(scol)
                lIdCols = scol.Split(","c)
                For j = 0 To lIdCols.Length - 1
                    dtImpRefer.Columns.Add(lIdCols(j), GetType(System.Int32))
                Next j

                ' Every *_CHOI column coming from the file gets a companion Int32 column named
                ' *_CHOI_ID, which receives the resolved choice id.
                For j = 0 To zValues.Length - 1
                    s = zValues(j)
                    If s Like "*_CHOI" Then
                        dtImpRefer.Columns.Add(s & "_ID", GetType(System.Int32))
                    End If
                Next j

                ' A second scan over all columns catches *_CHOI columns added above, such as
                ' OBSE_CARACT_CHOI, without duplicating companions made by the first scan. The
                ' loop bound is fixed when the loop starts, so columns it adds are not revisited.
                With dtImpRefer.Columns
                    For j = 0 To dtImpRefer.Columns.Count - 1
                        s = dtImpRefer.Columns(j).ColumnName
                        If s Like "*_CHOI" And Not .Contains(s & "_ID") Then dtImpRefer.Columns.Add(s & "_ID", GetType(System.Int32))
                    Next j
                End With

                dtImploop = dtImpRefer.Copy
                ' LIGNE numbers the rows from 6, the first data line of the file: row 0 gets 6 and
                ' row 1 gets 7. Later messages use i + 6 on the LIGNE-sorted view, which gives the
                ' same number.
                dtImpRefer.Columns.Add("LIGNE", GetType(System.Int32))

                nLine = 5
                For i = 0 To dtImpRefer.Rows.Count - 1
                    nLine += 1
                    dtImpRefer.Rows(i)("LIGNE") = nLine
                Next i

                ' scol1list now lists every dtImpRefer column, renamed and added ones included. It
                ' is rebuilt again once the extra OBSE columns exist.
                scol1list = ""
                eostr = ""
                For j = 0 To dtImpRefer.Columns.Count - 1
                    scol1list = scol1list & eostr & dtImpRefer.Columns(j).ColumnName
                    eostr = ","
                Next j

                If Array.IndexOf(zValues, "OBSE_NOM") > -1 Then
                    For i = 0 To dtImploop.Rows.Count - 1
                        dtImploop.Rows(i)("OBSE_NOM") = "IDEM"
                    Next i
                End If

                ' In-file duplicate check, run on a throwaway copy. The key joins, with no
                ' separator, the first 32 characters of every column except OBSE_NOM and LIGNE, so
                ' values that differ only beyond 32 characters count as equal. Sorting by key and
                ' then LIGNE puts identical rows side by side in file order.
                dtMyCols2 = dtImpRefer.Copy
                dtMyCols2.Columns.Add("DEDUPCHAIN", GetType(System.String))
                For i = 0 To dtMyCols2.Rows.Count - 1
                    se = ""
                    eostr = ""
                    For j = 0 To dtMyCols2.Columns.Count - 1
                        s = dtMyCols2.Columns(j).ColumnName
                        If s <> "OBSE_NOM" And s <> "LIGNE" Then
                            se = se & eostr & Mid(SnN(dtMyCols2.Rows(i)(s)), 1, 32)
                            eostr = ""
                        End If
                    Next j
                    dtMyCols2.Rows(i)("DEDUPCHAIN") = se
                Next i

                dvImpRaw = dtMyCols2.DefaultView
                dvImpRaw.Sort = "DEDUPCHAIN,LIGNE"

                ot = ""
                se = ""
                eostr = ""

                If dvImpRaw.Count > 0 Then ot = CStr(dvImpRaw(0)("DEDUPCHAIN"))
                ' Each row equal to its predecessor is reported against that predecessor. For
                ' example, three identical rows at LIGNE 6, 9 and 15 give '9 doublon de 6' and '15
                ' doublon de 9'. This only raises a warning.
                For i = 1 To dvImpRaw.Count - 1
                    s = CStr(dvImpRaw(i)("DEDUPCHAIN"))
                    If s = ot Then
                        se = se & eostr & vbTab & "Ligne n° " & dvImpRaw(i)("LIGNE").ToString() & " doublon de la ligne n° " & dvImpRaw(i - 1)("LIGNE").ToString()
                        eostr = vbNewLine
                    End If
                    ot = s
                Next i
                If se <> "" Then
                    SetLog(vbNewLine & vbNewLine & "> AVERTISSEMENT - ", Color.Green, False)
                    SetLog("Lignes dupliquées dans le tableau lui-même : " & vbNewLine, Nothing, False)
                    SetLog(se, Color.Blue, False)
                    pwarn = True
                End If

                dtMyCols2.Clear()
                dtMyCols2 = Nothing

                ' Ajout des champs supplémentaires nécessaires
                sExtraCols = "OBSE_ID,OBSE_NOM,OBSE_TAXO_ID,OBSE_RELV_ID,OBSE_SITE_ID,OBSE_OBSV,OBSE_OBSV_ID,OBSE_DATE,OBSE_NOMBRE,OBSE_PCOLE_CHOI_ID,OBSE_CONFID_CHOI_ID,OBSE_VALIDAT_CHOI_ID,OBSE_TIME,OBSE_DUR,OBSE_LAT,OBSE_LON,OBSE_ALT,OBSE_PLACE,OBSE_COMMENT"
                sExtraCols &= ",SITE_HABI_!STOC,DBIO_!STOC_Passage,SITE_NO_EPS,OBSE_PRECIP_CHOI_ID,OBSE_VENT_CHOI_ID,OBSE_VISIB_CHOI_ID,OBSE_NEBUL_CHOI_ID,EFFC_!STOC_Nb_25,EFFC_!STOC_Nb_25_100,EFFC_!STOC_Nb_100_200,EFFC_!STOC_Nb_200,EFFC_!STOC_Nb_Vol"
                lExtraCols = Split(sExtraCols, ",")
                For j = 0 To lExtraCols.Length - 1
                    s = lExtraCols(j)
                    If Not IsAmong(s, scol1list) Then
                        If s Like "*_ID" Then
                            dtImpRefer.Columns.Add(s, GetType(System.Int32))
                        Else
                            dtImpRefer.Columns.Add(s, GetType(System.String))
                        End If
                    End If
                Next j
                ' TAXOCATEGID and SGROUP hold the taxon category and its abbreviation, which is
                ' later used to choose the protocol list. STOCHABI holds the computed STOC
                ' habitats.
                dtImpRefer.Columns.Add("TAXOCATEGID", GetType(System.Int32))
                dtImpRefer.Columns.Add("SGROUP", GetType(System.String))
                dtImpRefer.Columns.Add("SPCOLE", GetType(System.String))
                dtImpRefer.Columns.Add("STOCHABI", GetType(System.String))

                ' SITEID2 receives the commune site found from the INSEE code. When it is
                ' positive, it later replaces OBSE_SITE_ID.
                If IsAmong("INSEE", scol1listleft) Then
                    dtImpRefer.Columns.Add("SITEID2", GetType(System.Int32))
                End If

                scol1list = ""
                eostr = ""
                For j = 0 To dtImpRefer.Columns.Count - 1
                    scol1list = scol1list & eostr & dtImpRefer.Columns(j).ColumnName
                    eostr = ","
                Next j

                ' From here on every row edit goes through dvImpRaw, the DefaultView of
                ' dtImpRefer. It is sorted by LIGNE, so view index i is the file row with LIGNE i
                ' + 6.
                dvImpRaw = dtImpRefer.DefaultView
                dvImpRaw.Sort = "LIGNE"

                ' 2023-05 TRAITEMENT DES SITES STOC ET CALCUL DES HABITATS
                ' Le principe est que s'il y a des sites STOC, il faut pouvoir les identifier
                sProto = ""
                ' A single STOC_SITES row switches the whole import to STOC mode (sProto set to
                ' 'ZZZ!STOC'). The next checks then require every row to be STOC_SITES and every
                ' STOC column to be present; both are blocking errors.
                If IsAmong("PROTOCOL", scol1list) Then
                    Dim lHabCols(), lStocCols() As String
                    Dim sHabCols, sStocCols As String
                    Dim hp1, hp2, hp3a, hp3b, hp4a, hp4b, hs1, hs2, hs3a, hs3b, hs4a, hs4b As String
                    Dim habdeb, habp2, habp3a, habp3b, habp4a, habp4b, habs1, habs2, habs3a, habs3b, habs4a, habs4b As String

                    For i = 0 To dvImpRaw.Count - 1
                        s = Trim(SnN(dvImpRaw(i)("PROTOCOL")))
                        If s = "STOC_SITES" Then
                            sProto = "ZZZ!STOC"
                            Exit For
                        End If
                    Next i

                    ' Si le protocole STOC_SITES est détecté, vérifier que toutes les observations sont du même protocole sinon, renvoyer un signal d'erreur grave
                    denV = ""
                    If sProto = "ZZZ!STOC" Then
                        For i = 0 To dvImpRaw.Count - 1
                            s = Trim(SnN(dvImpRaw(i)("PROTOCOL")))
                            If s <> "STOC_SITES" Then
                                denV &= "Erreur tableau : mélange données STOC_SITES et autres"
                                Exit For
                            End If
                        Next i
                    End If
                    If denV <> "" Then
                        SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                        SetLog("Erreur données" & vbNewLine, Nothing, False)
                        SetLog(denV, Nothing, False)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                        GoTo bye
                    End If

                    ' Une fois le protocole STOC_SITES détecté, vérifier que toutes les colonnes sont présentes
                    denV = ""
                    If sProto = "ZZZ!STOC" Then
                        SetLog(vbNewLine & vbNewLine & "> INFORMATION : JEU DE DONNEES STOC_SITES ", Color.Green, False)
                        ' Each of these names is in sKnown, and none is added by the code above,
                        ' so only the export header can supply it. Every missing name is listed
                        ' before the import stops.
                        sStocCols = "DETAIL,HP1,HP2,HP3A,HP3B,HP4A,HP4B,HS1,HS2,HS3A,HS3B,HS4A,HS4B,CUSTOM_NAME,PASSAGE,POINT_NUMBER"
                        sStocCols &= ",STOC_RAIN,STOC_WIND,STOC_VISIBILITY,STOC_CLOUD,STOC_SNOW"
                        lStocCols = sStocCols.Split(","c)
                        For j = 0 To lStocCols.Length - 1
                            s = lStocCols(j)
                            If Not IsAmong(s, scol1list) Then
                                denV = denV & "Erreur : la colonne  " & s & " est manquante !"
                            End If
                        Next j
                        If denV <> "" Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Erreur colonnes manquantes :" & vbNewLine, Nothing, False)
                            SetLog(denV, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            GoTo bye
                        End If
                    End If

                    ' CALCUL DES HABITATS
                    sHabCols = "HP1,HP2,HP3A,HP3B,HP4A,HP4B,HS1,HS2,HS3A,HS3B,HS4A,HS4B"
                    lHabCols = sHabCols.Split(","c)
                    ' Habitat codes are built level by level. The first-level result from HP1 (or
                    ' HS1) is appended to the level tag of every deeper lookup, so StocHabi for
                    ' HP2 receives 'H2' followed by that result. Primary (HP) and secondary (HS)
                    ' habitats are computed the same way, and the twelve results are stored
                    ' comma-joined in STOCHABI.
                    If sProto = "ZZZ!STOC" Then
                        For i = 0 To dvImpRaw.Count - 1
                            ' on est forcément en STOC !!
                            s = ""
                            hp1 = Trim(SnN(dvImpRaw(i)("HP1")))
                            hp2 = Trim(SnN(dvImpRaw(i)("HP2")))
                            ' A row with neither HP1 nor HP2 stops the whole calculation. Rows
                            ' before it keep their STOCHABI, but okHabitatCalc then turns the
                            ' listing below into a 'not available' notice.
                            If Trim(hp1 & hp2) = "" Then
                                okHabitatCalc = False
                                Exit For
                            End If
                            hp3a = Trim(SnN(dvImpRaw(i)("HP3A")))
                            hp3b = Trim(SnN(dvImpRaw(i)("HP3B")))
                            hp4a = Trim(SnN(dvImpRaw(i)("HP4A")))
                            hp4b = Trim(SnN(dvImpRaw(i)("HP4B")))
                            hs1 = Trim(SnN(dvImpRaw(i)("HS1")))
                            hs2 = Trim(SnN(dvImpRaw(i)("HS2")))
                            hs3a = Trim(SnN(dvImpRaw(i)("HS3A")))
                            hs3b = Trim(SnN(dvImpRaw(i)("HS3B")))
                            hs4a = Trim(SnN(dvImpRaw(i)("HS4A")))
                            hs4b = Trim(SnN(dvImpRaw(i)("HS4B")))
                            habdeb = StocHabi("H1", hp1)
                            habp2 = StocHabi("H2" & habdeb, hp2)
                            habp3a = StocHabi("H3" & habdeb, hp3a)
                            habp3b = StocHabi("H3" & habdeb, hp3b)
                            habp4a = StocHabi("H4" & habdeb, hp4a)
                            habp4b = StocHabi("H4" & habdeb, hp4b)
                            habs1 = StocHabi("H1", hs1)
                            habs2 = StocHabi("H2" & habs1, hs2)
                            habs3a = StocHabi("H3" & habs1, hs3a)
                            habs3b = StocHabi("H3" & habs1, hs3b)
                            habs4a = StocHabi("H4" & habs1, hs4a)
                            habs4b = StocHabi("H4" & habs1, hs4b)
                            a1str = habdeb & "," & habp2 & "," & habp3a & "," & habp3b & "," & habp4a & "," & habp4b & "," & habs1 & "," & habs2 & "," & habs3a & "," & habs3b & "," & habs4a & "," & habs4b
                            dvImpRaw(i)("STOCHABI") = a1str
                        Next i
                    End If
                End If

                ' liste distincte des habitats par point d'écoute
                If okHabitatCalc And sProto = "ZZZ!STOC" Then
                    lHab = New List(Of String)
                    For i = 0 To dvImpRaw.Count - 1
                        lHab.Add("#" & SnN(dvImpRaw(i)("POINT_NUMBER")) & " >>> " & SnN(dvImpRaw(i)("STOCHABI")))
                    Next i
                    lHabDistinct = lHab.Distinct().ToList()
                    SetLog(vbNewLine & vbNewLine & "> POUR VERIFICATION AVEC MODULE SITES- ", Color.Green, False)
                    SetLog(vbNewLine & "Habitats par point d'écoute ex Faune France : " & vbNewLine, Nothing, False)
                    For i = 0 To lHabDistinct.Count - 1
                        SetLog(lHabDistinct(i) & vbNewLine, Color.Blue, False)
                    Next i
                Else
                    SetLog(vbNewLine & vbNewLine & "> CALCUL DES HABITATS ", Color.Green, False)
                    SetLog(vbNewLine & "Habitats non disponibles - ignorés. " & vbNewLine, Nothing, False)
                End If

                ' on fait les traitements nécessaires sur TAXONS 

                ' chargement de la liste de tous les taxons concernés par cette importation 
                dtBivi = New DataTable
                dtJoin = New DataTable
                dtGni = New DataTable
                dtBivi.Columns.Add("BIVI_LATIN", GetType(System.String))
                dtBivi.Columns.Add("BIVI_SIMIL", GetType(System.String))
                dtBivi.Columns.Add("TSER_LATIN", GetType(System.String))
                dtBivi.Columns.Add("TSER_ID", GetType(System.Int32))
                ' If the reference file is missing, it is created with one tab-separated sample
                ' line in ISO-8859-1, the encoding that is read back below as 'ANSI'.
                s = dataUserFolder & "Zentadex_BiolovisionRef.txt"
                If Not File.Exists(s) Then
                    Using stucat As New StreamWriter(s, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        stucat.WriteLine("Pipa pipa" & vbTab & "100,0" & vbTab & "Pipa pipa (Linnaeus, 1758)" & vbTab & "1722607")
                    End Using
                End If
                sRet = ExportFileToDatatable(s, vbTab, dtBivi, "ANSI", False)

                ' suppression des taxons qui n'existent plus du référentiel enregistré localement 
                ' si taxonID = 0 row supprimé
                For i = dtBivi.Rows.Count - 1 To 0 Step -1
                    If LnN(dtBivi.Rows(i)("TSER_ID")) = 0 Then
                        dtBivi.Rows.Remove(dtBivi.Rows(i))
                    End If
                Next i
                dtBivi.AcceptChanges()

                ' on met à jour et complète ensuite dtBivi à partir de la vue issue du referentiel GNI (VOIR PLUS BAS)
                dvImpRef = New DataView(dtBivi, "", "BIVI_LATIN", DataViewRowState.CurrentRows)

                ' jointure taxonref avec vue importée
                denV = ""
                ' First join by name: LATIN_SPECIES is matched to BIVI_LATIN and TSER_ID is copied
                ' into OBSE_TAXO_ID. A non-empty return reports a join failure. Rows without a
                ' match keep OBSE_TAXO_ID null and are handled just below.
                sRet = ActionJoinViews(dvImpRaw, dvImpRef, "LATIN_SPECIES,OBSE_TAXO_ID", "BIVI_LATIN,TSER_ID")
                If sRet <> "" Then
                    denV = denV & "Erreur jointure : " & sRet & vbNewLine
                End If
                If denV <> "" Then
                    SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                    SetLog("Erreur dans jointure taxons : " & vbNewLine, Nothing, False)
                    SetLog(denV, Nothing, False)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                Else
                    ' construction de la liste des taxons qui n'ont pas été identifés 
                    dtJoin = dvImpRaw.ToTable()
                    dvImpLoop = New DataView(dtJoin, "OBSE_TAXO_ID IS NULL", "LATIN_SPECIES", DataViewRowState.CurrentRows)
                    If dvImpLoop.Count > 0 Then
                        Dim sMissing As String
                        Dim dvSort As DataView

                        s = ""
                        se = ""
                        eostr = ""
                        ' Unresolved names are passed to TaxaFinder as one newline-separated
                        ' block. The match table is then read from Mes_Taxons.txt into the twelve
                        ' columns declared below, of which only MyLatin, Simil, Latin and Id are
                        ' used.
                        For i = 0 To dvImpLoop.Count - 1
                            s = s & eostr & SnN(dvImpLoop(i)("LATIN_SPECIES"))
                            eostr = vbNewLine
                        Next i

                        TaxaFinder(s, se, 3, 90, True, True)

                        With dtGni
                            .Columns.Add("MySeq", GetType(System.Int32))
                            .Columns.Add("MyLatin", GetType(System.String))
                            .Columns.Add("Id", GetType(System.Int32))
                            .Columns.Add("Latin", GetType(System.String))
                            .Columns.Add("Vern", GetType(System.String))
                            .Columns.Add("Categ", GetType(System.String))
                            .Columns.Add("Vali", GetType(System.String))
                            .Columns.Add("Simil", GetType(System.String))
                            .Columns.Add("MyNorm", GetType(System.String))
                            .Columns.Add("IdRef", GetType(System.Int32))
                            .Columns.Add("LatinRef", GetType(System.String))
                            .Columns.Add("CD_NOM", GetType(System.String))
                        End With

                        sRet = ExportFileToDatatable(dataUserFolder & "Mes_Taxons.txt", vbTab, dtGni, "UTF8", True)

                        sMissing = ""
                        For i = 0 To dtGni.Rows.Count - 1
                            ' adaptation de la sortie de la solution GNI !!!
                            s = SnN(dtGni.Rows(i)("MyLatin"))
                            ' Only an exact match is accepted: after EnsureDot, the similarity
                            ' text must begin with '100', and the appended 'xxxx' guarantees there
                            ' is text to test. For example, '100,0' is accepted, while '98,5' or
                            ' an empty value is not. Accepted names are added to dtBivi as new
                            ' reference lines; the others are collected in sMissing.
                            se = EnsureDot(SnN(dtGni.Rows(i)("Simil"))) & "xxxx"
                            If Mid(se, 1, 3) <> "100" Then
                                sMissing = sMissing & s & vbNewLine
                            Else
                                dtBivi.Rows.Add(New Object() {s, SnN(dtGni.Rows(i)("Simil")), SnN(dtGni.Rows(i)("Latin")), LnN(dtGni.Rows(i)("Id"))})
                            End If
                        Next i

                        ' on ré-écrit dans "Zentadex_BiolovisionRef.txt" toutes les transcriptions utiles
                        dvSort = dtBivi.DefaultView
                        dvSort.Sort = "BIVI_LATIN"
                        ' ToTable(True) keeps one copy of any rows identical in all four columns,
                        ' sorted by name, before the file is rewritten. The file is saved before
                        ' the missing-name check, so accepted matches are kept for the next run
                        ' even when this one stops. dvImpRef still views the earlier dtBivi, which
                        ' holds the rows added above, so the second join uses them.
                        dtBivi = dvSort.ToTable(True)
                        sRet = ExportDataTabletoFile(dtBivi, vbTab, False, dataUserFolder & "Zentadex_BiolovisionRef.txt", False, False, "")

                        If sMissing <> "" Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Certains taxons n'ont pas pu être identifiés dans le référentiel de Zentadex :" & vbNewLine, Nothing, False)
                            SetLog(sMissing, Color.Blue, False)
                            SetLog("Il est nécessaire de les y ajouter soi-même (fonction Global Names Index)  " & vbNewLine, Nothing, False)
                            SetLog("ou encore de les faire ajouter par le support de Zentadex. " & vbNewLine, Nothing, False)
                            SetLog("Ne pas hésiter à contacter le support en cas de difficulté. " & vbNewLine, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            GoTo bye
                        End If

                        ' repart à la jointure
                        sRet = ActionJoinViews(dvImpRaw, dvImpRef, "LATIN_SPECIES,OBSE_TAXO_ID", "BIVI_LATIN,TSER_ID")
                        If sRet <> "" Then
                            denV = denV & "Erreur jointure : " & sRet & vbNewLine
                        End If

                        If denV <> "" Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Erreur dans jointure complémentaire taxons : " & vbNewLine, Nothing, False)
                            SetLog(denV, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            GoTo bye
                        End If
                        ' A second pass that still leaves a null taxon stops the import.
                        dtJoin = dvImpRaw.ToTable()
                        dvImpLoop = New DataView(dtJoin, "OBSE_TAXO_ID IS NULL", "LATIN_SPECIES", DataViewRowState.CurrentRows)
                        If dvImpLoop.Count > 0 Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Certains taxons n'ont pas pu être identifiés A NOUVEAU dans le référentiel de Zentadex :" & vbNewLine, Nothing, False)
                            SetLog(sMissing, Color.Blue, False)
                            SetLog("A corriger manuellement dans le référentiel Biolovision (voir aide) " & vbNewLine, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            GoTo bye
                        End If
                    End If

                    ' retour aux jointures ...

                    sRet = JoinViewListLeftIntInt(dvImpRaw, "OBSE_TAXO_ID", lAllTaxoId, "TAXOCATEGID", lallTaxo)
                    If sRet <> "" Then denV = denV & "Erreur jointure : " & sRet & vbNewLine

                    ' Only visible entries of the TAXO choice list are used, meaning CHOI_CACH is
                    ' empty or not 'x'. The join copies CHOI_ID back into TAXOCATEGID and
                    ' CHOI_ABBR into SGROUP, the key used later to pick the allowed protocol list.
                    dvOBVEVIOChoi = New DataView(tAllChoi, "CHOI_LIST_ID = 'TAXO' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') ", "CHOI_ID", DataViewRowState.CurrentRows)
                    sJoinErr = ""
                    JoinViews(dvImpRaw, dvOBVEVIOChoi, "TAXOCATEGID", "CHOI_ID", True, "TAXOCATEGID", "CHOI_ID", sJoinErr, True, "SGROUP", "CHOI_ABBR")
                    If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine
                    sJoinErr = ""
                    If denV <> "" Then
                        SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                        SetLog("Erreur de jointure dans supergroupe / superprotocole: " & vbNewLine, Nothing, False)
                        SetLog(denV, Nothing, False)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                    Else

                        ' on travaille pour cerner OBSE_DATE et OBSE_TIME
                        denV = ""
                        ' Date errors collect every bad value and set pfat instead of stopping, so
                        ' the remaining checks still run and report. TIMING is copied to OBSE_TIME
                        ' unchanged.
                        For i = 0 To dvImpRaw.Count - 1
                            s = SnN(dvImpRaw(i)("DATE"))
                            se = ConvertToDate(s, dDate)
                            If se <> "" Then
                                denV = denV & s & " : " & se & vbNewLine
                            Else
                                ' Stored as yyyyMMdd text. A date that ConvertToDate rejects or
                                ' does not find is reported below, and pfat blocks the insert.
                                dvImpRaw(i)("OBSE_DATE") = Format(dDate, "yyyyMMdd")
                            End If
                            dvImpRaw(i)("OBSE_TIME") = SnN(dvImpRaw(i)("TIMING"))
                        Next i
                        If denV <> "" Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR - ", Color.Red, False)
                            SetLog("Date(s) non valide(s) : " & vbNewLine, Nothing, False)
                            SetLog(denV, Color.Blue, False)
                            pfat = True
                        End If
                        denV = ""

                        ' on travaille pour cerner OBSE_OBSV
                        If IsAmong("SURNAME", scol1listleft) And IsAmong("NAME", scol1listleft) Then
                            For i = 0 To dvImpRaw.Count - 1
                                dvImpRaw(i)("OBSE_OBSV") = SnN(dvImpRaw(i)("NAME")) & " " & SnN(dvImpRaw(i)("SURNAME"))
                            Next i
                        Else
                            s = TagParsing(importTitle, "OBSV=", "#", 1, tagPos, False, 0)
                            For i = 0 To dvImpRaw.Count - 1
                                dvImpRaw(i)("OBSE_OBSV") = s
                            Next i
                        End If

                        ' table des observateurs 
                        s = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ") AS SRCE_LIBEL,SRCE_ID"
                        sRet = ActionMakeDataTable(dbMain, dtMyCols2, s, "OBVEVIO_SRCE", "", "SRCE_ID", 0, False, True)
                        dvImpRawAlt = dtMyCols2.DefaultView
                        sJoinErr = ""
                        ' An exact label match copies SRCE_ID into OBSE_OBSV_ID. An unknown label
                        ' leaves the id empty, which the loop below reports.
                        JoinViews(dvImpRaw, dvImpRawAlt, "OBSE_OBSV", "SRCE_LIBEL", False, "OBSE_OBSV_ID", "SRCE_ID", sJoinErr, False, "", "")
                        If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine
                        If denV <> "" Then
                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                            SetLog("Erreur jointure OBSV : " & vbNewLine, Nothing, False)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                        Else

                            dtMyCols2.Clear()
                            dtMyCols2 = Nothing

                            ' chercher la liste des observateurs non trouvés et le signaler 
                            denV = ""
                            dvImpRaw.Sort = "LIGNE"
                            For i = 0 To dvImpRaw.Count - 1
                                s = Trim(SnN(dvImpRaw(i)("OBSE_OBSV_ID")))
                                ' Only rows with a non-empty observer label and no id are reported
                                ' and set pfat. A row with an empty label passes without a message
                                ' and keeps an empty OBSE_OBSV_ID.
                                If Trim(SnN(dvImpRaw(i)("OBSE_OBSV"))) <> "" Then
                                    If s = "" Then
                                        denV = denV & "Ligne " & (i + 6).ToString & " > " & Trim(SnN(dvImpRaw(i)("OBSE_OBSV"))) & vbNewLine
                                    End If
                                End If
                            Next i
                            If denV <> "" Then
                                SetLog(vbNewLine & vbNewLine & "> ERREUR - ", Color.Red, False)
                                SetLog("Observateur(s) non trouvé(s) dans la base de données : " & vbNewLine, Nothing, False)
                                SetLog(denV, Color.Blue, False)
                                pfat = True
                            End If
                            denV = ""

                            ' on travaille pour cerner OBSE_RELVE
                            If Not IsAmong("OBSE_RELV", scol1listleft) Then
                                s = TagParsing(importTitle, "RELV=", "#", 1, tagPos, False, 0)
                                For i = 0 To dvImpRaw.Count - 1
                                    dvImpRaw(i)("OBSE_RELV") = s
                                Next i
                            End If

                            sRet = ActionMakeDataTable(dbMain, dtMyCols2, "RELV_NOM,RELV_ID", "OBVEVIO_RELV", "", "RELV_ID", 0, False, True)
                            dvImpRawAlt = dtMyCols2.DefaultView
                            sJoinErr = ""
                            JoinViews(dvImpRaw, dvImpRawAlt, "OBSE_RELV", "RELV_NOM", False, "OBSE_RELV_ID", "RELV_ID", sJoinErr, False, "", "")
                            If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine
                            If denV <> "" Then
                                SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Erreur jointure RELV : " & vbNewLine, Nothing, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                            Else

                                dtMyCols2.Clear()
                                dtMyCols2 = Nothing

                                ' chercher la liste des relevés non trouvés et le signaler 
                                denV = ""
                                dvImpRaw.Sort = "LIGNE"
                                For i = 0 To dvImpRaw.Count - 1
                                    s = Trim(SnN(dvImpRaw(i)("OBSE_RELV_ID")))
                                    If s = "" Then
                                        denV = denV & "Ligne " & (i + 6).ToString & " > " & Trim(SnN(dvImpRaw(i)("OBSE_RELV"))) & vbNewLine
                                    End If
                                Next i
                                If denV <> "" Then
                                    SetLog(vbNewLine & vbNewLine & "> ERREUR - ", Color.Red, False)
                                    SetLog("Relevé(s) non trouvé(s) dans la base de données : " & vbNewLine, Nothing, False)
                                    SetLog(denV, Color.Blue, False)
                                    pfat = True
                                End If
                                denV = ""
                                ' STOC sites are looked up by POINT_NUMBER among the sites of
                                ' category 100011, with quotes doubled for SQL; the name returned
                                ' becomes the label joined below. Other data use the OBSE_SITE
                                ' column, or the SITE= tag when that column is absent.
                                If sProto = "ZZZ!STOC" Then
                                    For i = 0 To dvImpRaw.Count - 1
                                        se = SnN(dvImpRaw(i)("POINT_NUMBER"))
                                        s = ActionScalar(dbMain, "SELECT SITE_NOM FROM OBVEVIO_SITE", "SITE_CATEG_CHOI_ID = 100011 AND SITE_NOM = '" & Strings.Replace(se, "'", "''") & "'", True)
                                        dvImpRaw(i)("OBSE_SITE") = s
                                    Next i
                                Else
                                    If Not IsAmong("OBSE_SITE", scol1listleft) Then
                                        s = TagParsing(importTitle, "SITE=", "#", 1, tagPos, False, 0)
                                        For i = 0 To dvImpRaw.Count - 1
                                            dvImpRaw(i)("OBSE_SITE") = s
                                        Next i
                                    End If
                                End If
                                sRet = ActionMakeDataTable(dbMain, dtMyCols2, "SITE_NOM,SITE_ID", "OBVEVIO_SITE", "", "SITE_ID", 0, False, True)
                                dvImpRawAlt = dtMyCols2.DefaultView
                                sJoinErr = ""
                                ' The label is matched exactly on SITE_NOM, and SITE_ID is copied
                                ' into OBSE_SITE_ID. Rows without a match are listed below and set
                                ' pfat.
                                JoinViews(dvImpRaw, dvImpRawAlt, "OBSE_SITE", "SITE_NOM", False, "OBSE_SITE_ID", "SITE_ID", sJoinErr, False, "", "")
                                If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine
                                If denV <> "" Then
                                    SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog("Erreur jointure SITE : " & vbNewLine, Nothing, False)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                Else

                                    dtMyCols2.Clear()
                                    dtMyCols2 = Nothing

                                    ' chercher la liste des sites non trouvés et le signaler 
                                    denV = ""
                                    dvImpRaw.Sort = "LIGNE"
                                    For i = 0 To dvImpRaw.Count - 1
                                        s = Trim(SnN(dvImpRaw(i)("OBSE_SITE_ID")))
                                        If s = "" Then
                                            denV = denV & "Ligne " & (i + 6).ToString & " > " & Trim(SnN(dvImpRaw(i)("OBSE_SITE"))) & vbNewLine
                                        End If
                                    Next i
                                    If denV <> "" Then
                                        SetLog(vbNewLine & vbNewLine & "> ERREUR - ", Color.Red, False)
                                        SetLog("Site(s) non trouvé(s) dans la base de données : " & vbNewLine, Nothing, False)
                                        SetLog(denV, Color.Blue, False)
                                        pfat = True
                                    End If

                                    ' correction de OBSE_SITE_ID par rapport au code INSEE, si existe !!
                                    If IsAmong("INSEE", scol1listleft) Then
                                        sRet = ActionMakeDataTable(dbMain, dtMyCols2, "SITE_ID,SITE_NOM,CHOI_ABBR", "OBVEVIO_SITE LEFT JOIN OBVEVIO_CHOI ON OBVEVIO_SITE.SITE_COMMUNE_CHOI_ID = OBVEVIO_CHOI.CHOI_ID", "SITE_CATEG_CHOI_ID = 1505", "", 0, False, True)
                                        If sRet <> "" Or dtMyCols2.Rows.Count = 0 Then
                                            denV = denV & "Sites du type 'Commune' absents ou non utilisables - " & sRet & vbNewLine
                                        End If

                                        If denV <> "" Then
                                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                            SetLog(denV, Color.Blue, False)
                                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                            GoTo bye
                                        End If

                                        dvImpRawAlt = dtMyCols2.DefaultView
                                        sJoinErr = ""
                                        JoinViews(dvImpRaw, dvImpRawAlt, "INSEE", "CHOI_ABBR", False, "SITEID2", "SITE_ID", sJoinErr, False, "", "")
                                        If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine
                                        If denV <> "" Then
                                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                            SetLog("Erreur jointure INSEE : " & vbNewLine, Nothing, False)
                                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                            GoTo bye
                                        End If
                                        dtMyCols2.Clear()
                                        dtMyCols2 = Nothing

                                        For i = 0 To dvImpRaw.Count - 1
                                            iLval = LnN(dvImpRaw(i)("SITEID2"))
                                            If iLval > 0 Then
                                                dvImpRaw(i)("OBSE_SITE_ID") = iLval
                                            End If
                                        Next i
                                    End If

                                    ' traitement des PCOLE
                                    denV = ""
                                    ' In STOC mode every row gets the single CHOI_ID of list
                                    ' PCOLE_!STOC. If the query returns no numeric text, Val makes
                                    ' that id 0.
                                    If sProto = "ZZZ!STOC" Then
                                        s = ActionScalar(dbMain, "SELECT CHOI_ID FROM OBVEVIO_CHOI", "CHOI_LIST_ID = 'PCOLE_!STOC'", True)
                                        iLval = CInt(Val(s))
                                        For i = 0 To dvImpRaw.Count - 1
                                            dvImpRaw(i)("OBSE_PCOLE_CHOI_ID") = iLval
                                        Next i
                                    Else
                                        If Not IsAmong("OBSE_PCOLE_CHOI", scol1listleft) Then
                                            s = TagParsing(importTitle, "PCOL=", "#", 1, tagPos, False, 0)
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_PCOLE_CHOI") = s
                                            Next i
                                        End If

                                        ' For other data, the protocol label, taken from the
                                        ' column or the PCOL= tag, must belong to the choice list
                                        ' that SYS_TRIG maps to the row's SGROUP for control
                                        ' CbcPcole. ChoiID returning 0 stops the import at the
                                        ' first failing row.
                                        For i = 0 To dvImpRaw.Count - 1
                                            s = CStr(dvImpRaw(i)("OBSE_PCOLE_CHOI"))
                                            steste = SnN(dvImpRaw(i)("SGROUP"))
                                            sList = ActionScalar(dbMain, "SELECT T_LIST FROM SYS_TRIG", "T_CONTROL = 'CbcPcole' AND T_TRIGVAL = " & SON(steste, False), True)
                                            iLval = ChoiID(sList, s)
                                            If iLval = 0 Then
                                                denV = denV & "Ligne " & (i + 6).ToString & " > " & Trim(SnN(dvImpRaw(i)("LATIN_SPECIES"))) & vbNewLine
                                                denV = denV & "Le protocole n'est pas valable pour " & SnN(dvImpRaw(i)("LATIN_SPECIES")) & " !" & vbNewLine
                                                If denV <> "" Then
                                                    SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                                    SetLog("Valeur(s) par défaut (ligne 3 du tableau) problématique(s) : " & vbNewLine, Nothing, False)
                                                    SetLog(denV, Color.Blue, False)
                                                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                                    GoTo bye
                                                End If
                                            End If
                                            dvImpRaw(i)("OBSE_PCOLE_CHOI_ID") = iLval
                                        Next i
                                    End If

                                    denV = ""
                                    iLval = 0
                                    iHidden = 0

                                    ' CFID= is required and must be a CONFID choice. HIDD= is read
                                    ' only when the export has a HIDDEN column and gives the level
                                    ' used for hidden rows. Both are checked before any row is
                                    ' changed.
                                    s = TagParsing(importTitle, "CFID=", "#", 1, tagPos, False, 0)
                                    If s = "" Then
                                        denV &= "Confidentialité introuvable  !" & vbNewLine
                                    Else
                                        iLval = ChoiID("CONFID", s)
                                        If iLval = 0 Then denV = denV & "Confidentialité non valable pour '" & s & "' !" & vbNewLine
                                    End If
                                    If IsAmong("HIDDEN", scol1listleft) Then
                                        s = TagParsing(importTitle, "HIDD=", "#", 1, tagPos, False, 0)
                                        If s <> "" Then
                                            iHidden = ChoiID("CONFID", s)
                                            If iHidden = 0 Then denV = denV & "Confidentialité non valable pour '" & s & "' !" & vbNewLine
                                        End If
                                    End If

                                    If denV <> "" Then
                                        SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                        SetLog("Confidentialité incorrecte : " & vbNewLine, Nothing, False)
                                        SetLog(denV, Color.Blue, False)
                                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                    Else
                                        ' Every row gets the CFID= level. With a valid HIDD=
                                        ' level, rows whose HIDDEN reads 'OUI' or '1', in any
                                        ' letter case, take that level instead; for example, 'oui'
                                        ' becomes 'OUI' and matches.
                                        For i = 0 To dvImpRaw.Count - 1
                                            dvImpRaw(i)("OBSE_CONFID_CHOI_ID") = iLval.ToString
                                            If iHidden > 0 Then
                                                se = UCase(SnN(dvImpRaw(i)("HIDDEN")))
                                                If se = "OUI" Or se = "1" Then
                                                    dvImpRaw(i)("OBSE_CONFID_CHOI_ID") = iHidden.ToString
                                                End If
                                            End If
                                        Next i
                                        denV = ""

                                        ' construction de OBSE_CARACT_CHOI et OBSE_MULTICR à partir de la colonne importée à partir de data lui-même contenant le code ATLAS
                                        If IsAmong("ATLAS_CODE", scol1listleft) Then
                                            s = TagParsing(importTitle, "ATLS=", "#", 1, tagPos, False, 0)
                                            If s = "" Then
                                                sList = "CARACT_OIS"
                                            Else
                                                sList = "MULTICR_OIS"
                                            End If
                                            ' Loads the chosen list and derives a numeric ICODE
                                            ' from each CHOI_NOM. For CARACT_OIS it comes from the
                                            ' first two characters; for MULTICR_OIS it comes from
                                            ' the first two characters after the first ')'. For
                                            ' example, '07 ...' gives 7 and '(A) 12 ...' gives 12,
                                            ' while text that is not a number gives 0 through Val.
                                            sRet = ActionMakeDataTable(dbMain, dtMyCols2, "CHOI_ID,CHOI_NOM", "OBVEVIO_CHOI", "CHOI_LIST_ID = " & SON(sList, False), "", 0, False, True)
                                            If dtMyCols2.Rows.Count = 0 Then
                                                denV = denV & "Liste '" & sList & "' absente - " & sRet & vbNewLine
                                            Else
                                                dtMyCols2.Columns.Add("ICODE", GetType(System.Int32))
                                                For i = 0 To dtMyCols2.Rows.Count - 1
                                                    s = SnN(dtMyCols2.Rows(i)("CHOI_NOM"))
                                                    If sList = "CARACT_OIS" Then
                                                        iCode = CInt(Val(Mid(s, 1, 2)))
                                                    ElseIf sList = "MULTICR_OIS" Then
                                                        p = InStr(s, ")")
                                                        se = Trim(Mid(s, p + 1, 255))
                                                        iCode = CInt(Val(Mid(se, 1, 2)))
                                                    End If
                                                    dtMyCols2.Rows(i)("ICODE") = iCode
                                                Next i
                                                For i = dtMyCols2.Rows.Count - 1 To 0 Step -1
                                                    iCode = LnN(dtMyCols2.Rows(i)("ICODE"))
                                                    ' Because And binds tighter than Or, a row is
                                                    ' dropped when ICODE is below 2, or when it is above
                                                    ' 19 and is not 30, 40, 50 or 99. The kept codes are
                                                    ' therefore 2 to 19, 30, 40, 50 and 99; for example,
                                                    ' 1 and 20 are dropped and 30 is kept.
                                                    If iCode < 2 Or iCode > 19 And iCode <> 30 And iCode <> 40 And iCode <> 50 And iCode <> 99 Then
                                                        dtMyCols2.Rows.Remove(dtMyCols2.Rows(i))
                                                    End If
                                                Next i
                                                dtMyCols2.AcceptChanges()

                                                If dtMyCols2.Rows.Count = 0 Then
                                                    denV = denV & "Liste '" & sList & "' non utilisable pour les codes Atlas" & vbNewLine
                                                Else
                                                    sJoinErr = ""
                                                    dvImpRawAlt = dtMyCols2.DefaultView
                                                    ' ATLAS_CODE is matched to ICODE. With the CARACT
                                                    ' list the CHOI_ID is stored in OBSE_CARACT_CHOI_ID;
                                                    ' with the MULTICR list the choice name itself is
                                                    ' stored in OBSE_MULTICR.
                                                    If sList = "CARACT_OIS" Then
                                                        JoinViews(dvImpRaw, dvImpRawAlt, "ATLAS_CODE", "ICODE", False, "OBSE_CARACT_CHOI_ID", "CHOI_ID", sJoinErr, False, "", "")
                                                    ElseIf sList = "MULTICR_OIS" Then
                                                        JoinViews(dvImpRaw, dvImpRawAlt, "ATLAS_CODE", "ICODE", False, "OBSE_MULTICR", "CHOI_NOM", sJoinErr, False, "", "")
                                                    End If
                                                    If sJoinErr <> "" Then denV = denV & "Erreur jointure : " & sJoinErr & vbNewLine

                                                    If denV <> "" Then
                                                        SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                                        SetLog("Erreur jointure ATLAS_CODE : " & vbNewLine, Nothing, False)
                                                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                                        GoTo bye
                                                    End If
                                                    dtMyCols2.Clear()
                                                    dtMyCols2 = Nothing

                                                    ' MULTICR names are wrapped in underscores, so 'N'
                                                    ' becomes '_N_'. Empty values stay empty.
                                                    If sList = "MULTICR_OIS" Then
                                                        For i = 0 To dvImpRaw.Count - 1
                                                            s = SnN(dvImpRaw(i)("OBSE_MULTICR"))
                                                            If s <> "" Then
                                                                dvImpRaw(i)("OBSE_MULTICR") = "_" & s & "_"
                                                            End If
                                                        Next i
                                                    End If
                                                End If
                                            End If
                                        End If

                                        ' correction du champ OBSE_ALT si présent
                                        If IsAmong("ALTITUDE", scol1listleft) Then
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_ALT") = EnsureDot(SnN(dvImpRaw(i)("ALTITUDE")))
                                            Next i
                                        End If

                                        ' correction du champ OBSE_PLACE
                                        If IsAmong("INSEE", scol1listleft) Then
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_PLACE") = SnN(dvImpRaw(i)("MUNICIPALITY")) & " (" & SnN(dvImpRaw(i)("INSEE")) & ") " & SnN(dvImpRaw(i)("PLACE"))
                                            Next i
                                        Else
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_PLACE") = SnN(dvImpRaw(i)("MUNICIPALITY")) & " " & SnN(dvImpRaw(i)("PLACE"))
                                            Next i
                                        End If

                                        ' correction du champ OBSE_COMMENT par regroupement avec DETAIL
                                        If IsAmong("DETAIL", scol1listleft) And sProto <> "ZZZ!STOC" Then
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_COMMENT") = SnN(dvImpRaw(i)("DETAIL")) & " " & SnN(dvImpRaw(i)("COMMENT"))
                                            Next i
                                        Else
                                            For i = 0 To dvImpRaw.Count - 1
                                                dvImpRaw(i)("OBSE_COMMENT") = SnN(dvImpRaw(i)("COMMENT"))
                                            Next i
                                        End If

                                        ' correction du champ OBSE_LON et OBSE_LAT 
                                        For i = 0 To dvImpRaw.Count - 1
                                            ' Coordinates get the 'XD' prefix before the EnsureDot
                                            ' text, and the duplicate key later skips these two
                                            ' characters. OBSE_NOM keeps the Biolovision sighting
                                            ' as 'BiVi_' plus ID_SIGHTING, and every row starts as
                                            ' 'En cours de validation'.
                                            dvImpRaw(i)("OBSE_LAT") = "XD" & EnsureDot(SnN(dvImpRaw(i)("COORD_LAT")))
                                            dvImpRaw(i)("OBSE_LON") = "XD" & EnsureDot(SnN(dvImpRaw(i)("COORD_LON")))
                                            dvImpRaw(i)("OBSE_NOMBRE") = SnN(dvImpRaw(i)("TOTAL_COUNT"))

                                            dvImpRaw(i)("OBSE_VALIDAT_CHOI_ID") = ChoiID("VALIDAT", "En cours de validation")
                                            dvImpRaw(i)("OBSE_NOM") = "BiVi_" & SnN(dvImpRaw(i)("ID_SIGHTING"))
                                        Next i

                                        denV = ""

                                        ' Traitements particuliers pour les données STOC SITE
                                        If sProto = "ZZZ!STOC" Then
                                            ' DETAIL is split on '/', and each part's count is the
                                            ' text before its first lowercase 'x'; the part's
                                            ' wording picks the band. For example, '3x moins de
                                            ' 25m / 1x en transit' stores '3' in EFFC_!STOC_Nb_25
                                            ' and '1' in EFFC_!STOC_Nb_Vol. A part without 'x'
                                            ' stores an empty count, and a later part of the same
                                            ' band overwrites an earlier one.
                                            For i = 0 To dvImpRaw.Count - 1
                                                s = Trim(SnN(dvImpRaw(i)("DETAIL")))
                                                If s = "" Then
                                                    denV = denV & "Ligne " & (i + 6).ToString & " > Champ DETAIL vide" & vbNewLine
                                                End If
                                                ' traitement de la ligne avec split
                                                lDetail = Split(s, "/")
                                                For j = 0 To lDetail.Length - 1
                                                    se = Trim(lDetail(j))
                                                    p = InStr(se, "x")
                                                    If p > 0 Then
                                                        st = Mid(se, 1, p - 1)
                                                    Else
                                                        st = ""
                                                    End If
                                                    If se Like "*moins de 25*" Then
                                                        dvImpRaw(i)("EFFC_!STOC_Nb_25") = st
                                                    End If
                                                    If se Like "*moins de 100*" Then
                                                        dvImpRaw(i)("EFFC_!STOC_Nb_25_100") = st
                                                    End If
                                                    If se Like "*moins de 200*" Then
                                                        dvImpRaw(i)("EFFC_!STOC_Nb_100_200") = st
                                                    End If
                                                    If se Like "*> 200*" Then
                                                        dvImpRaw(i)("EFFC_!STOC_Nb_200") = st
                                                    End If
                                                    If se Like "*transit*" Then
                                                        dvImpRaw(i)("EFFC_!STOC_Nb_Vol") = st
                                                    End If
                                                Next j
                                                s = Trim(SnN(dvImpRaw(i)("PASSAGE")))
                                                dvImpRaw(i)("DBIO_!STOC_Passage") = s

                                                ' conversion des valeurs en OBSE_XXX pour les colonnes suivantes "STOC_RAIN","STOC_WIND","STOC_VISIBILITY","STOC_CLOUD","STOC_SNOW"
                                                s = Trim(SnN(dvImpRaw(i)("STOC_RAIN")))
                                                iLval = ChoiID("PRECIP_!STOC", s)
                                                dvImpRaw(i)("OBSE_PRECIP_CHOI_ID") = iLval
                                                s = Trim(SnN(dvImpRaw(i)("STOC_SNOW")))
                                                iLval = ChoiID("PRECIP_!STOC", s)
                                                If s <> "Pas de neige" Then
                                                    dvImpRaw(i)("OBSE_PRECIP_CHOI_ID") = iLval
                                                End If
                                                s = Trim(SnN(dvImpRaw(i)("STOC_WIND")))
                                                iLval = ChoiID("VENT_!STOC", s)
                                                dvImpRaw(i)("OBSE_VENT_CHOI_ID") = iLval
                                                s = Trim(SnN(dvImpRaw(i)("STOC_VISIBILITY")))
                                                iLval = ChoiID("VISIB_!STOC", s)
                                                dvImpRaw(i)("OBSE_VISIB_CHOI_ID") = iLval

                                                s = Trim(SnN(dvImpRaw(i)("STOC_CLOUD")))
                                                iLval = ChoiID("NEBUL_!STOC", s)
                                                dvImpRaw(i)("OBSE_NEBUL_CHOI_ID") = iLval
                                            Next i

                                        End If

                                        ' Last taxon check before deduplication: any row still
                                        ' lacking OBSE_TAXO_ID stops the import.
                                        denV = ""
                                        dvImpRaw.Sort = "LIGNE"
                                        For i = 0 To dvImpRaw.Count - 1
                                            s = Trim(SnN(dvImpRaw(i)("OBSE_TAXO_ID")))
                                            If s = "" Then
                                                denV = denV & "Ligne " & (i + 6).ToString & " > " & Trim(SnN(dvImpRaw(i)("LATIN_SPECIES"))) & vbNewLine
                                            End If
                                        Next i
                                        If denV <> "" Then
                                            SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                            SetLog("Champ OBSE_TAXO_ID - Taxons absents du référentiel ou erronés : " & vbNewLine, Nothing, False)
                                            SetLog(denV, Color.Blue, False)
                                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                        Else

                                            ' DEDUPLICATION
                                            ' champs de OBVEVIO_OBSE à renseigner lors de la création
                                            s = "OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI_ID,OBSE_PCOLE_CHOI_ID,OBSE_VALIDAT_CHOI_ID,OBSE_CONFID_CHOI_ID,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT,OBSE_SIG_OBJ_ID,OBSE_STADE_CHOI_ID,OBSE_AGE,OBSE_AGEUNIT_CHOI_ID,OBSE_ABOND_CHOI_ID,OBSE_NOMBRE,OBSE_PRECIS_CHOI_ID,OBSE_SOCI_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_COMPDIR_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_CONTACT2_CHOI_ID,OBSE_ACTIV_CHOI_ID,OBSE_CARACT_CHOI_ID,OBSE_ETAT_CHOI_ID,OBSE_DERANGO_CHOI_ID,OBSE_DERANGI_CHOI_ID,OBSE_NEBUL_CHOI_ID,OBSE_PRECIP_CHOI_ID,OBSE_VENT_CHOI_ID,OBSE_VENTDIR_CHOI_ID,OBSE_VISIB_CHOI_ID,OBSE_SOL_CHOI_ID,OBSE_TPTAIR,OBSE_EAU_CHOI_ID,OBSE_EAUDIR_CHOI_ID,OBSE_MULTICR,OBSE_TAXOREF,OBSE_BAGUE,OBSE_COMMENT"
                                            ' sInsCols keeps the dtImpRefer columns that are
                                            ' allowed in OBVEVIO_OBSE, in dtImpRefer column order.
                                            ' This order drives both the column list and the
                                            ' values of each insert.
                                            Array.Clear(ssplit, 0, ssplit.Length)
                                            ssplit = scol1list.Split(","c)
                                            sInsCols = ""
                                            eostr = ""
                                            For j = 0 To ssplit.Length - 1
                                                If IsAmong(ssplit(j), s) Then
                                                    sInsCols = sInsCols & eostr & ssplit(j)
                                                    eostr = ","
                                                End If
                                            Next j

                                            ModLib.MDIMsg("Début de la recherche de doublons ...", "")

                                            ' Sixteen fields make up the duplicate key. Their
                                            ' order must match the SELECT below, because imported
                                            ' rows are copied into dtImpLoop2 by position.
                                            sDedupFields = "OBSE_TAXO_ID,OBSE_SITE_ID,OBSE_NOMBRE,OBSE_DATE,OBSE_TIME,OBSE_OBSV_ID,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_PCOLE_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_HABI_ID,OBSE_STADE_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_ABOND_CHOI_ID"
                                            sslip = sDedupFields.Split(","c)

                                            ' Module changé pour ne rechercher que les doublons dans les données déjà présentes 
                                            ' de sorte à ne pas trop pénaliser les importations dans une base déjà très remplie
                                            s = ""

                                            ' With an empty condition, every stored observation is
                                            ' loaded with those fields plus OBSE_ID, which
                                            ' therefore sits right after them.
                                            sRet = ActionMakeDataTable(dbMain, dtImpLoop2, sDedupFields & ",OBSE_ID", "OBVEVIO_OBSE", s, "", 0, False, True)
                                            dvObse = dtImpLoop2.DefaultView
                                            dvObse.Sort = "OBSE_ID"

                                            letsgo = True
                                            ' Above 50,000 stored observations the user may skip
                                            ' the search. The dialog defaults to No, and skipping
                                            ' only removes this warning, not the import itself.
                                            If dvObse.Count > 50000 Then
                                                resp = CType(MsgBox("Votre base de données contient " & dvObse.Count.ToString & " observations, et la recherche de doublons dans toute la base peut prendre du temps. Voulez-vous l'effectuer maintenant (Oui), ou l'annuler à ce stade (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "RECHERCHE DE DOUBLONS"), DialogResult)
                                                If resp = DialogResult.No Then
                                                    letsgo = False
                                                End If
                                            End If

                                            If letsgo Then
                                                dvImpRaw = dtImpRefer.DefaultView
                                                Dim drNewRaw As DataRow
                                                ' One slot per dedup field plus a last slot for
                                                ' OBSE_ID. The same array is reused for every
                                                ' imported row.
                                                Dim itemarray(sslip.Length) As Object
                                                ' adjonction des données importantes dans dtImpLoop2 (des indexations de positions identiques dans deux tableaux 
                                                ' différents sont équivalentes : c'est uniquement ça qui est important, pas les noms des variables. )
                                                For i = 0 To dtImpRefer.Rows.Count - 1
                                                    For j = 0 To dtImpRefer.Columns.Count - 1
                                                        s = dtImpRefer.Columns(j).ColumnName
                                                        k = Array.IndexOf(sslip, s)
                                                        If k > -1 And dtImpRefer.Rows(i)(j) IsNot Nothing Then
                                                            itemarray(k) = dtImpRefer.Rows(i)(j)
                                                        End If
                                                        ' définition d'une valeur NEGATIVE pour OBSE_ID comportant le NUMERO DE LIGNE du tableau 
                                                        ' source avec un caractère - qui sera utilisé pour signal les doublons importés dans la fiche finale 
                                                        If s = "OBSE_ID" Then
                                                            ' For example, LIGNE 9 gives OBSE_ID -9, which is
                                                            ' later shown as 'Ligne n° 9'.
                                                            m = LnN(dtImpRefer.Rows(i)("LIGNE")) * -1
                                                            itemarray(sslip.Length) = m
                                                        End If
                                                    Next j
                                                    drNewRaw = dtImpLoop2.NewRow
                                                    drNewRaw.ItemArray = itemarray
                                                    dtImpLoop2.Rows.Add(drNewRaw)
                                                Next i

                                                ' DATORIG labels each row's origin for the messages,
                                                ' and DEDUPCHAIN holds its key. Both are added after
                                                ' the rows, so the positional copy above lines up
                                                ' only with the queried columns.
                                                dtImpLoop2.Columns.Add("DATORIG", GetType(System.String))
                                                dtImpLoop2.Columns.Add("DEDUPCHAIN", GetType(System.String))

                                                ProPCent.Value = 0
                                                ProPCent.Visible = True
                                                n = 0
                                                ' sDiv 4 splits the bar into four passes over the
                                                ' rows, each worth about a quarter. For example,
                                                ' with 3 rows the first pass ends at CInt(3*100/4/4)
                                                ' = 19.
                                                sDiv = 4

                                                For i = 0 To dtImpLoop2.Rows.Count - 1
                                                    m = LnN(dtImpLoop2.Rows(i)("OBSE_ID"))
                                                    If m < 0 Then
                                                        dtImpLoop2.Rows(i)("DATORIG") = "Ligne n° " & (-1 * m).ToString
                                                    Else
                                                        dtImpLoop2.Rows(i)("DATORIG") = "OBSE Id " & m.ToString
                                                    End If
                                                    n += 1
                                                    ProPCent.Value = CInt(n * 100 / sDiv / (dtImpLoop2.Rows.Count + 1))
                                                    ProPCent.Refresh()
                                                Next i

                                                dvImpRaw = dtImpLoop2.DefaultView
                                                dvImpRaw.Sort = "OBSE_ID"

                                                For i = 0 To dvImpRaw.Count - 1
                                                    sChain = ""
                                                    eostr = ""
                                                    For j = 0 To sslip.Length - 1
                                                        s = sslip(j)
                                                        se = SnN(dvImpRaw(i)(s))
                                                        ' Each field is normalised so that equal data
                                                        ' compare equal. A '0' in an _ID field counts as
                                                        ' empty, dates keep their first 15 characters, times
                                                        ' 12 and places 6, and coordinates keep 10
                                                        ' characters starting from the third. Fields are
                                                        ' joined with 'ª' in sslip order, for stored and
                                                        ' imported rows alike.
                                                        If s Like "*_ID" And se = "0" Then
                                                            se = ""
                                                        End If
                                                        ' ici traitement particuliers sur les dates, les heures 
                                                        If s = "OBSE_DATE" Then
                                                            se = Mid(se, 1, 15)
                                                        End If
                                                        If s = "OBSE_TIME" Then
                                                            se = Mid(se, 1, 12)
                                                        End If
                                                        If s = "OBSE_PLACE" Then
                                                            se = Mid(se, 1, 6)
                                                        End If
                                                        If s = "OBSE_LAT" Then
                                                            se = Mid(se, 3, 10)
                                                        End If
                                                        If s = "OBSE_LON" Then
                                                            se = Mid(se, 3, 10)
                                                        End If
                                                        sChain = sChain & eostr & se
                                                        eostr = "ª"
                                                    Next j
                                                    dvImpRaw(i)("DEDUPCHAIN") = sChain
                                                    n += 1
                                                    ProPCent.Value = CInt(n * 100 / sDiv / (dvImpRaw.Count + 1))
                                                    ProPCent.Refresh()
                                                Next i

                                                scol1str = "DATORIG,DEDUPCHAIN"
                                                lDedupCols = scol1str.Split(","c)

                                                ' Only the label and the key are kept, sorted by
                                                ' key, so rows with equal keys become neighbours.
                                                dtImploop = dtImpLoop2.Copy
                                                dtMyCols = CopyColumnsToDataTable(dtImploop, lDedupCols)

                                                dvImpRaw = dtMyCols.DefaultView
                                                dvImpRaw.Sort = "DEDUPCHAIN"

                                                ot = ""
                                                se = ""
                                                eostr = ""

                                                ' The first pass only tells whether any two
                                                ' neighbours share a key. Its list is discarded and
                                                ' rebuilt by the next pass.
                                                For i = 0 To dvImpRaw.Count - 1
                                                    s = SnN(dvImpRaw(i)("DEDUPCHAIN"))
                                                    If s = ot Then
                                                        se = se & eostr & dvImpRaw(i)("DATORIG").ToString()
                                                        eostr = ","
                                                    End If
                                                    ot = s
                                                    n += 1
                                                    ProPCent.Value = CInt(n * 100 / sDiv / (dvImpRaw.Count + 1))
                                                    ProPCent.Refresh()
                                                Next i

                                                If Trim(se) <> "" Then

                                                    se = ""
                                                    eostr = ""
                                                    ot = ""
                                                    For i = 0 To dvImpRaw.Count - 1
                                                        s = CStr(dvImpRaw(i)("DEDUPCHAIN"))
                                                        If s = ot Then
                                                            sPrevOrig = dvImpRaw(i - 1)("DATORIG").ToString
                                                            sCurOrig = dvImpRaw(i)("DATORIG").ToString
                                                            iPrev = InStr(sPrevOrig, "OBSE")
                                                            iCur = InStr(sCurOrig, "OBSE")
                                                            ' A pair is reported only when exactly one side is a
                                                            ' stored observation, that is, its label contains
                                                            ' 'OBSE'. Duplicates within the file were already
                                                            ' warned about, and stored-only pairs are ignored.
                                                            ' Only neighbours are compared: for keys sorted as
                                                            ' 'OBSE Id 5', 'Ligne n° 7', 'Ligne n° 9', only
                                                            ' 'Ligne n° 7 doublon de OBSE Id 5' is reported.
                                                            If iPrev = 0 And iCur > 0 Or iCur = 0 And iPrev > 0 Then
                                                                se = se & eostr & vbTab & " " & sCurOrig & " doublon de " & sPrevOrig
                                                                eostr = vbNewLine
                                                            End If
                                                        End If
                                                        ot = s
                                                        n += 1
                                                        ProPCent.Value = CInt(n * 100 / sDiv / (dvImpRaw.Count + 1))
                                                        ProPCent.Refresh()
                                                    Next i
                                                End If
                                                ProPCent.Value = 0
                                                ProPCent.Visible = False

                                                If Trim(se) <> "" Then
                                                    SetLog(vbNewLine & vbNewLine & "> AVERTISSEMENT - ", Color.Green, False)
                                                    SetLog("Lignes déjà présentes dans les observations : " & vbNewLine, Nothing, False)
                                                    SetLog(se, Color.Blue, False)
                                                    pwarn = True
                                                End If
                                            Else
                                                ' d'après le choix de l'utilisateur, on ne fait pas les comparaisons 
                                                ModLib.MDIMsg("", "")
                                            End If

                                            ' remet le dataview à la source !!
                                            dvImpRaw = dtImpRefer.DefaultView

                                            ' stockage de la datatable complète
                                            ExportDatatableToFileStandard(dtImpRefer)

                                            ' Errors collected in pfat forbid insertion even
                                            ' though all checks ran. Warnings only ask for
                                            ' confirmation, and both confirmation dialogs default
                                            ' to No.
                                            If pfat Then
                                                MsgBox("L'opération d'importation ne peut pas être effectuée en raison de la présence d'erreurs." & vbNewLine & _
                                                       "Corriger les erreurs et recommencer.", MsgBoxStyle.Exclamation, "OPERATION ANNULEE")
                                                SaveI("DirectImport(hasErrors):" & cbcBiolovision)
                                                MouseBack()
                                            Else
                                                If pwarn Then
                                                    resp = CType(MsgBox("Des avertissements ont été émis, il est conseillé de corriger les points signalés. Cependant l'opération peut avoir lieu." & vbNewLine & _
                                                    "Voulez-vous lancer l'opération maintenant (Oui), ou la reporter pour la mettre au point (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CONFIRMATION"), DialogResult)
                                                    If resp = DialogResult.No Then
                                                        MouseBack()
                                                        GoTo bye
                                                    End If
                                                Else
                                                    resp = CType(MsgBox("Tout semble correct. L'opération peut donc avoir lieu." & vbNewLine & _
                                                    "Voulez-vous la lancer dès maintenant (Oui), ou la reporter à un moment plus opportun (Non) ?", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "CONFIRMATION"), DialogResult)
                                                    If resp = DialogResult.No Then
                                                        MouseBack()
                                                        GoTo bye
                                                    End If
                                                End If

                                                SaveI("DirImpAddNew(" & dvImpRaw.Count.ToString & "):" & cbcBiolovision)

                                                ' The column list ends with the four audit columns.
                                                ' Each value list below must follow the same order:
                                                ' the import fields, then the creation date and
                                                ' user, then the modification date and user.
                                                lInsFields = Split(sInsCols, ",")
                                                strTransaction = sInsCols & ACF("OBSE_CREA_DATH,OBSE_CREA_USER_ID,OBSE_LMOD_DATH,OBSE_LMOD_USER_ID")

                                                ' avancer ligne par ligne
                                                ProPCent.Value = 0
                                                ProPCent.Visible = True
                                                n = 0

                                                For i = 0 To dvImpRaw.Count - 1

                                                    ppoint = ""
                                                    eostr = ""
                                                    Dim lOdat() As String
                                                    ' Each value is formatted by VON for its column
                                                    ' type. For a string column the type code gets its
                                                    ' length appended; for example, 'S' with length 50
                                                    ' becomes 'S50'.
                                                    For q As Integer = 0 To lInsFields.Length - 1
                                                        s = SnN(dvImpRaw(i)(lInsFields(q)))
                                                        impliste = TypeOfColumn(lInsFields(q), iLen, "System.String")
                                                        If impliste = "S" Then impliste = "S" & Format(iLen, "")
                                                        ppoint = ppoint & eostr & VON(s, impliste, False, False)
                                                        eostr = foi
                                                    Next q

                                                    ' A single timestamp serves as both the creation
                                                    ' time and the modification time.
                                                    act = System.DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")

                                                    ppoint = ppoint & AFF(VON(act, "D", False, False)) _
                                                      & AFF(SON(myUserID, False)) _
                                                      & AFF(VON(act, "D", False, False)) _
                                                      & AFF(SON(myUserID, False))

                                                    ' ajout d'un enregistrement et récupération de l'identifiant unique créé dans OBVEVIO_OBSE et création des enregistrements associés 
                                                    s = ""
                                                    sObseId = "-1"

                                                    ' Inserts one observation. sObseId starts at '-1'
                                                    ' and is meant to hold the new OBSE_ID afterwards,
                                                    ' which the STOC records use. Each row is a separate
                                                    ' insert, so a failure stops at that row, while
                                                    ' earlier rows stay in the database.
                                                    sRet = ActionInsert(dbMain, "OBVEVIO_OBSE", "OBSE_ID", sObseId, strTransaction, ppoint, s, True)

                                                    If sRet <> "" Then
                                                        SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                                        SetLog("Erreur lors de la création de la ligne n° " & dvImpRaw(i)("LIGNE").ToString() & vbNewLine, Nothing, False)
                                                        SetLog(sRet, Color.Blue, False)
                                                        MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                                        GoTo bye
                                                    End If

                                                    ' création des enregistrements des pseudo-champs STOC associés à l'observation
                                                    If sProto = "ZZZ!STOC" Then
                                                        ' Six OBVEVIO_ODAT records are written per STOC
                                                        ' observation: five counts and the passage. Each
                                                        ' follows the a2str order of observation id, list,
                                                        ' choice id and value. They are joined with cen,
                                                        ' split back, and every insert must succeed or the
                                                        ' import stops.
                                                        sOdat = sObseId & AFF("'O¤EFFC_!STOC'") & AFF("99071") & AFF(SON(SnN(dvImpRaw(i)("EFFC_!STOC_Nb_25")), False)) & cen
                                                        sOdat = sOdat & sObseId & AFF("'O¤EFFC_!STOC'") & AFF("99072") & AFF(SON(SnN(dvImpRaw(i)("EFFC_!STOC_Nb_25_100")), False)) & cen
                                                        sOdat = sOdat & sObseId & AFF("'O¤EFFC_!STOC'") & AFF("99073") & AFF(SON(SnN(dvImpRaw(i)("EFFC_!STOC_Nb_100_200")), False)) & cen
                                                        sOdat = sOdat & sObseId & AFF("'O¤EFFC_!STOC'") & AFF("99075") & AFF(SON(SnN(dvImpRaw(i)("EFFC_!STOC_Nb_200")), False)) & cen
                                                        sOdat = sOdat & sObseId & AFF("'O¤EFFC_!STOC'") & AFF("99070") & AFF(SON(SnN(dvImpRaw(i)("EFFC_!STOC_Nb_Vol")), False)) & cen
                                                        sOdat = sOdat & sObseId & AFF("'O¤DBIO_!STOC'") & AFF("99074") & AFF(SON(SnN(dvImpRaw(i)("DBIO_!STOC_Passage")), False))

                                                        lOdat = Split(sOdat, cen)
                                                        For j = 0 To lOdat.Length - 1
                                                            sRet = ActionInsert(dbMain, "OBVEVIO_ODAT", "", "", a2str, lOdat(j), se, True)
                                                            If sRet <> "" Then
                                                                SetLog(vbNewLine & vbNewLine & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                                                SetLog("Erreur enregistrement pseudo-champ " & tplField & " ligne n° " & dvImpRaw(i)("LIGNE").ToString() & vbNewLine, Nothing, False)
                                                                SetLog(sRet, Color.Blue, False)
                                                                MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                                                GoTo bye
                                                            End If
                                                        Next j
                                                    End If

                                                    n += 1
                                                    ' Here the bar measures inserts only: n rows done
                                                    ' out of dvImpRaw.Count.
                                                    ProPCent.Value = CInt(n * 100 / dvImpRaw.Count)
                                                    ProPCent.Refresh()
                                                Next i

                                                ProPCent.Value = 0
                                                ProPCent.Visible = False

                                                ' SiPl chooses the singular or plural text according
                                                ' to the count.
                                                s = SiPl(dvImpRaw.Count, "observation a été importée", "observations ont été importées", True)
                                                MsgBox("Importation pour création terminée - " & s, MsgBoxStyle.Information, "IMPORTATION POUR CREATION REUSSIE")

                                                ' After a successful import the database is flagged
                                                ' as changed and the geographic tables are
                                                ' refreshed.
                                                DBHasChanged()

                                                ModLib.MDIMsg("Mise à jour des tables géographiques ...", "")
                                                sRet = ModLib.RefreshOGLL()
                                                sRet = ModLib.RefreshSGLL()
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If

' Every stop and the normal end land here. The RTF log is saved to logFileImportPath, the buttons
' are enabled, the progress bar is hidden, the status text is cleared and the cursor is restored.
bye:
            ' écriture du fichier RTF log dans le répertoire data de l'utilisateur
            RtfLog.SaveFile(logFileImportPath)

            CmdOpenLog.Enabled = True
            CmdStop.Enabled = True

            FraImport.Refresh()
            ProPCent.Value = 0
            ProPCent.Visible = False

            ModLib.MDIMsg("", "")
            MouseBack()

            lallTaxo.Clear()
            lallTaxo = Nothing
        Catch ex As Exception
            exMsg = ErrExplain("FrmMDI DirectImportBiolovision 2", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DirectImportBiolovision : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub
End Class
