Imports System.IO
Imports System.Text
Imports System.Math
Imports Quavono.ModStart
Imports Quavono.ModLib

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Importation d'un tableau d'observations
    ''' </summary>
    ''' <param name="thePath">Path of import file</param>
    ''' <param name="OKAskme">False to have no user interaction</param>
    Private Sub DirectImportObse(thePath As String, Optional OKAskme As Boolean = True)
        ' The file is read and checked in full before anything is written. Blocking errors jump to
        ' FinImport. Non-blocking errors set OKErrImport and cancel the write after all checks,
        ' and warnings set flgWarning, which only asks for confirmation.
        Dim OK_Long As Integer
        ' Receives the vernacular names that GuessLatinTaxa reports for checking. It is read only
        ' when flgExpl is set, and any non-empty content produces a warning, not an error.
        Dim vernacularNames As String, SelectOldQuery As String
        ' OKPertinent is computed only when the protocol and group key changes, and is then reused
        ' for every following row of that group. OKDump is passed to DumpQueryToFileSpecialOBSE
        ' during the database-wide duplicate search.
        Dim OKPertinent As Boolean, OKDump As Boolean
        ' Holds the polygon id returned by StoreAutoPolygon for the current row. It is copied into
        ' LastZpID so that the next row can reuse it when its zone chain is identical.
        Dim ZpID As String
        Dim kOut, IdChoi, iGrid, k, itemp, i, j, pos, posOld, posNew, nDone, nEmpty, t1, rowInGroup, GroupSize, nRowsTreated, nLines, nRowsTot, min1, max1, Choix1 As Integer
        Dim flgExpl As Boolean = False
        ' champs is a general scratch string that is overwritten at almost every step. Any read of
        ' it must come right after the assignment that gives it the intended value.
        Dim champs, prevChain, exCh0, Choi, exCh1, CSVLine, champ, headerLine, staticFieldList, OngletName, idFieldList, contentType, obseIdStr As String
        ' pseudoList holds the abbreviations of the pseudo-fields allowed for observations.
        ' ImportFieldList first holds the accepted header columns, and later every column of
        ' dtTmp.
        Dim codeValues, listIds, SelectAxis, ImportFieldListAdd, pseudoList, importFieldListNew, ImportFieldList, importFieldListEXCL, selectC, paramString, ChaineDate, zpValue, comma As String
        Dim CSVCellArr As String()
        ' The two-element array serves only as the initial value of CSVCellArr before the header
        ' line is split.
        Dim importFields(1) As String
        ' importFieldsOK keeps the accepted header names in header order. The X/Y/CAR consistency
        ' check and the creation of *_CHOI_ID columns read it.
        Dim importFieldsOK As String(), staticFields As String(), dynamicFields As String()
        ' TgrList is the list that a choice or pseudo-field value must belong to. It is cached
        ' across rows of one group and also written as the first part of every pseudo-field cell.
        Dim curPcole, curGroup, dynamicFieldList, dupLabel, dupKey, TOT, ctrlName, TrigVal, choiCode, TgrList, insertFields, exAddNew, colType, nowString As String
        ' odatLines collects the pseudo-field tuples of the current insert group. It is emptied
        ' after each group is written.
        Dim champ4, OBSEOneDataline, retMsg, exItem, prevLabel, prevKey, exQuery, odatLines, obseStruc, ID As String
        ' Stays empty until the first data row decides between "ADDNEW" and "EDIT". Every later
        ' branch compares against those two literals.
        Dim importOperation As String = ""
        ' OKErrImport collects non-blocking errors and makes the run stop just before writing.
        ' flgWarning changes only the wording of the final confirmation.
        Dim OKKheck As Boolean, flgWarning As Boolean, OKErrImport As Boolean
        Dim reponse As DialogResult
        ' lCarString receives the grid code, either from DecodeGrid or from the WKT POINT branch.
        ' There, an empty value signals that no grid range matched.
        Dim lCarString As String = ""
        Dim lGridLam As String = ""
        ' lGridDatum is not reset for each row in the WKT branch. If neither grid range matches,
        ' lCarString stays empty and the row is reported, whatever datum is left here.
        Dim lGridDatum As String = ""
        Dim duration As Double
        Dim gridDat As Double = 0
        Dim gridLam As Double = 0
        ' dtImp holds every header column as a string, with one row per data line that is not
        ' blank. Rows keep the order in which the file lists them.
        Dim dtImp As New DataTable
        Dim dtChoi As New DataTable
        ' dtTmp is the working table: accepted columns only, plus renamed, resolved-id and helper
        ' columns. Every check and every write reads it through VC.
        Dim dtTmp As New DataTable
        ' A scratch table reused for the duplicate chain and for each lookup of records, sites,
        ' habitats, sources and triggers. It is cleared and set to Nothing after each use.
        Dim dtCH As New DataTable
        ' dtO is a copy of dtTmp taken before LIGNE is added. In ADDNEW its OBSE_NOM cells are all
        ' set to "IDEM".
        Dim dtO As New DataTable
        Dim newOne As DataRow
        ' VC is the main view over dtTmp, and its Sort changes several times. A message may print
        ' kOut + 6 as the line number only while VC is sorted by LIGNE; elsewhere the LIGNE value
        ' is read directly.
        Dim VC As DataView, srceView As DataView, dvSys As DataView, BDDView As DataView
        ' The reader is opened before the Try, so a missing or locked file raises to the caller,
        ' not to the handler below.
        Dim objStreamReader As New StreamReader(thePath, Encoding.UTF8)

        ' The value stays at -1 unless an ADDNEW import completes, when it receives the number of
        ' rows. EDIT never sets it.
        gImportAddNewSuccessKont = -1 ' will be set to valid value after AddNew operation
        ' The pseudo-field tuples built in both modes follow this order: observation id, list,
        ' choice id, value. The EDIT insert also writes them with no column list.
        obseStruc = "ODAT_OBSE_ID,ODAT_C_LIST_ID,ODAT_CHOI_ID,ODAT_NOM"

        ' Any exception below, including a failed lookup such as Item(0) on an empty trigger view,
        ' is caught at the end. The handler shows the message and closes the import file.
        Try
            ' VertAllTaxo.txt is read from appUserFolder. If it is missing, the handler at the end
            ' reports the error before anything else is shown.
            Dim oStreamReader As New StreamReader(appUserFolder & "VertAllTaxo.txt", Encoding.UTF8)
            Dim oRawListTaxoCategID As New List(Of Integer)
            champs = ""
            ' Peek is checked only at the start of each 12-line record, so the record layout must
            ' hold to the end of the file.
            While oStreamReader.Peek() > -1
                ' The first two lines of each record are read and discarded, so only the third
                ' line's value is kept.
                champs = oStreamReader.ReadLine()
                champs = oStreamReader.ReadLine()
                champs = oStreamReader.ReadLine()
                ' Each record of the file is 12 lines long, and the third line holds the taxon
                ' category id. The list is used position by position against lAllTaxoId, so the
                ' records must be in the same order as lAllTaxoId.
                oRawListTaxoCategID.Add(CInt(Val(champs)))
                ' Skips the remaining nine lines of the record, so the next iteration starts on
                ' the next record's first line.
                For i = 1 To 9
                    champs = oStreamReader.ReadLine()
                Next
            End While
            oStreamReader.Close()

            ' lNewListTaxoLatin and lNewListTaxoId are rebuilt in sorted name order and stay
            ' aligned by index. Name-based taxon matching reads them.
            Dim lNewListTaxoId As New List(Of Integer)
            Dim lNewListTaxoLatin As New List(Of String)
            Dim lListeOfAll As New List(Of String)
            ' Despite their names, these hold X/1000 and Y/1000 from the OBSE_X and OBSE_Y
            ' columns. They are formatted into OBSE_CAR.
            Dim lLatVal1 As Double, lLonVal1 As Double
            Dim renamedCols As String
            Dim renamedArr As String()
            Dim ColCollection As DataColumnCollection
            ' Together with prevValue and prevList, it caches the last ChoiID result so that runs
            ' of identical values skip the lookup.
            Dim prevChoiId As Integer
            Dim groupKey, prevGroup, prevValue, prevList, tableCode As String
            Dim OKDupSearch As Boolean
            ' LastZpExcel is the previous row's OBSE_ZP_ID in LIGNE order. LastZpID is the polygon
            ' id stored for it.
            Dim LastZpExcel, LastZpID, newIdList As String
            Dim newIds As String()
            Dim CarParts As String()
            Dim otherCols As String, OKOtherColumn As Boolean
            Dim dtObse As DataTable, TaxoView As DataView
            Dim dtObsePcole As DataTable, PcoleView As DataView
            Dim listArr As String(), codeArr As String(), listValues As String()
            Dim errValue As String
            Dim groupList, pcoleList, mandatList, trigValue, fieldName, trigList, rowGroup, rowPcole, rowKey As String
            Dim mandatFields As String()
            Dim flgMissing As Boolean, OKOpr2 As Boolean
            Dim nErr As Integer
            Dim missingName, insFields, insValues As String
            Dim missingList As List(Of String), distinctList As List(Of String)
            ' Passed to Check_Coor_LostF as the absolute limit: 90 for OBSE_LAT and 180 for
            ' OBSE_LON.
            Dim lLatMax As Double
            Dim lLatVal As Double, lLonVal As Double
            Dim valueParts As String()

            ' Builds the name-sorted copy of the taxon lists used for Latin name matching.
            ' lAllTaxoLatin and lAllTaxoId must have the same count and be aligned.
            For kOut = 0 To lAllTaxoId.Count - 1
                ' Each entry is the Latin name padded to 255 characters followed by an 8-digit id.
                ' For example, id 12345 becomes "00012345" at positions 256 to 263. Names must not
                ' exceed 255 characters and ids must fit in 8 digits, or the split below misreads
                ' them.
                lListeOfAll.Add(lAllTaxoLatin(kOut).PadRight(255, " ") & lAllTaxoId(kOut).ToString("00000000"))
            Next
            ' The padded name comes first and the id last, so equal names sort by id. For example,
            ' two entries named X with ids 7 and 3 sort as "X…00000003" before "X…00000007".
            lListeOfAll.Sort()
            ' Starts at 1 because each entry is compared with the one before it.
            For kOut = 1 To lListeOfAll.Count - 1
                ' When a name spelled with "ë" is directly followed by the same name spelled with
                ' "e", the two are swapped so the plain-e spelling comes first. The swap moves an
                ' entry by one position only.
                If Trim(Mid(lListeOfAll.Item(kOut), 1, 255)) = Replace(Trim(Mid(lListeOfAll.Item(kOut - 1), 1, 255)), "ë", "e") Then
                    champs = lListeOfAll.Item(kOut)
                    lListeOfAll.Item(kOut) = lListeOfAll.Item(kOut - 1)
                    lListeOfAll.Item(kOut - 1) = champs
                End If
            Next
            ' Splits each entry back, taking the trimmed first 255 characters as the name and the
            ' 8 digits at position 256 as the id.
            For kOut = 0 To lListeOfAll.Count - 1
                lNewListTaxoLatin.Add(Trim(Mid(lListeOfAll.Item(kOut), 1, 255)))
                lNewListTaxoId.Add(CInt(Val(Mid(lListeOfAll.Item(kOut), 256, 8))))
            Next

            headerLine = ""
            TgrList = ""
            ' Docks the import frame into fMDI at a fixed position and clears the log, then sizes
            ' it to the form.
            With FraImport : .Parent = fMDI : .Left = 8 : .Top = 48 : End With
            SetLog("$$$Clear$$$")
            ' DeltaH is the space left below the frame, minus 68 pixels. The frame and log box
            ' grow by it, and the two buttons move down by the same amount.
            Dim DeltaH% = (Me.Height - FraImport.Top - FraImport.Height - 68)
            FraImport.Height = FraImport.Height + DeltaH : RtfLog.Height = RtfLog.Height + DeltaH
            CmdOpenLog.Top = CmdOpenLog.Top + DeltaH : CmdStop.Top = CmdStop.Top + DeltaH
            ' Both buttons stay disabled while the import runs and are enabled again at FinImport.
            CmdOpenLog.Enabled = False : CmdStop.Enabled = False
            LblLog.Text = "Importation d'un tableau d'observations "
            FraImport.Visible = True : FraImport.Refresh() : FraImport.BringToFront()

            ' Both flags start false for every call, because the checks only ever set them.
            OKErrImport = False : flgWarning = False

            ' CSVCellArr gets a non-null array before the header replaces it. OngletName is set to
            ' "OBSE" on the next line and later used in the SYS_DESC lookup.
            itemp = 0 : OngletName = "" : selectC = "" : CSVCellArr = importFields : champ = "" : ctrlName = ""
            OngletName = "OBSE" : SelectAxis = "" : ImportFieldListAdd = "" : pseudoList = "" : idFieldList = "" : importFieldListNew = ""
            ' First pass: display and detect errors
            While objStreamReader.Peek() > -1
                CSVLine = objStreamReader.ReadLine()
                CSVLine = Replace(CSVLine, vbCrLf, "")
                itemp = itemp + 1

                If itemp = 3 Then
                    pos = InStr(CSVLine, vbTab)
                    If pos = 0 Then
                        importTitle = CSVLine
                    Else
                        importTitle = Mid(CSVLine, 1, pos - 1)
                    End If
                    SetLog("$$$Clear$$$")
                    SetLog(Now.ToString("yyyy-MM-dd HH:mm") & " - Lancement de l'importation du fichier :" & vbCrLf &
                           "'" & importFilePath & "'" & vbCrLf & vbCrLf &
                           importTitle, Color.DarkRed, True)
                    ' The check is case-insensitive and accepts both spellings. When it matches,
                    ' flgExpl is set.
                    If InStr(UCase(CSVLine), "AVEC TROUVE-TAXON") > 0 Or InStr(UCase(CSVLine), "AVEC TROUVE TAXON") > 0 Then flgExpl = True
                End If
                ' column names from line 4
                If itemp = 4 Then
                    'change separator
                    headerLine = Replace(CSVLine, vbTab, ",")
                    ' At most 999 trailing characters can be trimmed.
                    For i = 1 To 999
                        ' Trailing commas and spaces are removed so empty trailing spreadsheet
                        ' cells do not become columns. A column name containing a comma would be
                        ' split.
                        If Mid(headerLine, Len(headerLine), 1) = "," Or Mid(headerLine, Len(headerLine), 1) = " " Then
                            headerLine = Mid(headerLine, 1, Len(headerLine) - 1)
                        Else
                            Exit For
                        End If
                    Next i
                    ' Splitting on commas after the tab replacement means a header cell that
                    ' contains a comma becomes two columns.
                    CSVCellArr = headerLine.Split(New Char() {","c})
                    ' A single empty header cell, as in "A,,B", stops the import before any data
                    ' row is read.
                    For i = 0 To CSVCellArr.Length - 1
                        nEmpty = 0
                        If Trim(CSVCellArr(i)) = "" Then nEmpty = nEmpty + 1
                        If nEmpty > 0 Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Présence de " & nEmpty.ToString & " colonne(s) vide(s)" & vbCrLf)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                    Next
                    ' Repeated names are rejected here because Columns.Add would throw on a
                    ' duplicate name.
                    champs = DeduplicatedCsChain(headerLine)
                    If champs <> headerLine Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Une ou plusieurs colonne(s) sont répétées" & vbCrLf)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    ' Every column is a string column, so ids, dates and numbers are kept as typed
                    ' until the checks below convert them.
                    For i = 0 To CSVCellArr.Length - 1
                        dtImp.Columns.Add(CSVCellArr(i), GetType(System.String))
                    Next i
                End If
                'data lines
                If itemp > 5 Then
                    ' A line made only of tabs has no content and is skipped without becoming a
                    ' row.
                    champs = Replace(CSVLine, vbTab, "")
                    exAddNew = ""
                    If Trim(champs) <> "" Then
                        Try
                            ' Tabs are replaced by "ª" and trailing separators are dropped. A cell
                            ' containing "ª" would split into an extra value. A row with more
                            ' values than header columns makes ItemArray throw and stops the
                            ' method.
                            exAddNew = Replace(CSVLine, vbTab, "ª")
                            For i = 1 To 999
                                If Mid(exAddNew, Len(exAddNew), 1) = "ª" Then
                                    exAddNew = Mid(exAddNew, 1, Len(exAddNew) - 1)
                                Else
                                    Exit For
                                End If
                            Next i
                            ' A new row takes its cells by position. A line with fewer values
                            ' leaves the remaining columns null, which SnN reads later.
                            newOne = dtImp.NewRow
                            newOne.ItemArray = exAddNew.Split(New Char() {"ª"c})
                            dtImp.Rows.Add(newOne)
                        Catch ex As Exception
                            exMsg = ErrExplain("FrmMDI DirectImportOBSE", ex.Message, ex.StackTrace)
                            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
                            MsgBox("Problème causé par la ligne : " & exAddNew, MsgBoxStyle.Exclamation, "ERREUR")
                            objStreamReader.Close()
                            Exit Sub
                        End Try
                    End If
                End If
            End While
            objStreamReader.Close()

            ' A file with a header but no non-blank data line ends the method here, with no error.
            If dtImp.Rows.Count = 0 Then
                SetLog(vbCrLf & vbCrLf & "> FIN DE L'OPERATION - ", Color.Red)
                SetLog("Il n'y a rien à importer !" & vbCrLf)
                GoTo FinImport
            End If

            ' Saved for the size estimate that decides whether the database-wide duplicate search
            ' is proposed.
            nRowsTot = dtImp.Rows.Count

            ' The OBSE_ID column name must match exactly, in case too.
            OKKheck = False
            For i = 0 To dtImp.Columns.Count - 1
                If dtImp.Columns.Item(i).ColumnName = "OBSE_ID" Then OKKheck = True : Exit For
            Next
            If OKKheck = False Then
                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                SetLog("Colonne OBSE_ID obligatoire mais absente " & vbCrLf)
                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                GoTo FinImport
            End If
            ' The first row's OBSE_ID decides the mode: empty for ADDNEW, filled for EDIT. EDIT
            ' needs the "E" right, and every row must follow the same rule.
            If SnN(dtImp.Rows(0).Item("OBSE_ID")) = "" Then
                'this indicates AddNew semantic !
                importOperation = "ADDNEW"
            Else
                importOperation = "EDIT"
                ' The user's observation rights string OK_Obse must contain "E" for batch edits.
                ' ADDNEW is not checked here.
                If InStr(OK_Obse, "E") = 0 Then
                    MsgBox("Votre profil utilisateur ne permet pas ces modifications en lot", MsgBoxStyle.Information, "NON AUTORISÉ")
                    GoTo FinImport
                End If
            End If
            ' Every row is checked against the mode chosen from row 0. One filled OBSE_ID in an
            ' ADDNEW table, or one empty OBSE_ID in an EDIT table, is blocking.
            For kOut = 0 To dtImp.Rows.Count - 1
                champs = SnN(dtImp.Rows(kOut).Item("OBSE_ID"))
                If (importOperation = "ADDNEW" And champs <> "") Or (importOperation = "EDIT" And champs = "") Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("Colonne OBSE_ID 'panachée' valeurs vides / non vides " & vbCrLf)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                    GoTo FinImport
                End If
            Next
            If importOperation = "ADDNEW" Then
                SetLog(vbCrLf & vbCrLf & "> INFORMATION - ", Color.Green)
                SetLog("Vous allez importer " & SiPl(dtImp.Rows.Count, "observation", "observations", True) & vbCrLf)
            Else
                SetLog(vbCrLf & vbCrLf & "> INFORMATION - ", Color.Green)
                SetLog("Vous allez modifier " & SiPl(dtImp.Rows.Count, "observation existante", "observations existantes", True) & vbCrLf)
            End If

            ' These are the columns accepted in either mode, besides OBSE_ID and the
            ' pseudo-fields.
            ImportFieldListAdd = "OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI,OBSE_PCOLE_CHOI,OBSE_VALIDAT_CHOI,OBSE_CONFID_CHOI,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT,OBSE_SIG_OBJ_ID,OBSE_STADE_CHOI,OBSE_AGE,OBSE_AGEUNIT_CHOI,OBSE_ABOND_CHOI,OBSE_NOMBRE,OBSE_PRECIS_CHOI,OBSE_SOCI_CHOI,OBSE_COMP_CHOI,OBSE_COMPDIR_CHOI,OBSE_CONTACT_CHOI,OBSE_CONTACT2_CHOI,OBSE_ACTIV_CHOI, OBSE_CARACT_CHOI, OBSE_ETAT_CHOI, OBSE_DERANGO_CHOI, OBSE_DERANGI_CHOI,OBSE_NEBUL_CHOI, OBSE_PRECIP_CHOI, OBSE_VENT_CHOI, OBSE_VENTDIR_CHOI, OBSE_VISIB_CHOI, OBSE_SOL_CHOI,OBSE_TPTAIR,OBSE_EAU_CHOI,OBSE_EAUDIR_CHOI,OBSE_MULTICR,OBSE_BAGUE,OBSE_TAXOREF,OBSE_COMMENT,OBSE_X,OBSE_Y,OBSE_ZP_ID"
            ' Spaces after some commas are removed so that names match exactly in IsAmong.
            ImportFieldListAdd = Replace(ImportFieldListAdd, " ", "")
            ' idSINPOccTax is accepted only when the header contains it.
            If IsAmong("idSINPOccTax", headerLine) Then ImportFieldListAdd &= ",idSINPOccTax"

            ' selectC is used as a SQL LIKE pattern on CHOI_LIST_ID.
            selectC = "'O¤%'"
            champs = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
            ' Pseudo-fields are the abbreviations of the non-hidden choices whose list id starts
            ' with the prefix in selectC.
            exCh0 = "CHOI_LIST_ID LIKE " & selectC & " AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
            ' Loads the matching choices from OBVEVIO_CHOI, ordered by CHOI_NOM, so pseudoList
            ' follows that order.
            retMsg = ActionMakeDataTable(dbMain, dtChoi, champs, "OBVEVIO_CHOI", exCh0, "CHOI_NOM", 0, False, True)
            pseudoList = ""
            ' Empty abbreviations are skipped. For example, "A", "" and "B" give ",A,B", and
            ' FirstCharOff then drops the leading comma to give "A,B".
            If dtChoi.Rows.Count > 0 Then
                comma = ""
                For i = 0 To dtChoi.Rows.Count - 1
                    champs = Trim(SnN(dtChoi.Rows(i).Item("CHOI_ABBR")))
                    If champs <> "" Then
                        pseudoList &= "," & champs
                        comma = ","
                    End If
                Next
            End If
            pseudoList = FirstCharOff(pseudoList)

            ' OBSE_ID, the static columns and the pseudo-fields form the full set of recognised
            ' header names.
            importFieldListNew = "OBSE_ID," & ImportFieldListAdd & "," & pseudoList

            ImportFieldList = "" : importFieldListEXCL = "" : comma = ""
            ' Unknown columns are only warned about; dtTmp keeps the accepted columns in header
            ' order.
            For i = 0 To CSVCellArr.Length - 1 ' used to check for useless fields in the file, unexpected columns
                ' The first pass only gathers rejected header names for the warning. They take no
                ' part in the checks.
                If Not IsAmong(CSVCellArr(i), importFieldListNew) Then
                    importFieldListEXCL = importFieldListEXCL & comma & vbTab & CSVCellArr(i)
                    comma = ","
                End If
            Next
            comma = ""
            ' The second pass keeps the recognised names in header order. CopyColumnsToDataTable
            ' then copies only those columns into dtTmp.
            For i = 0 To CSVCellArr.Length - 1 ' used to create the exclusive real array to be used
                If IsAmong(CSVCellArr(i), importFieldListNew) Then
                    ImportFieldList = ImportFieldList & comma & CSVCellArr(i)
                    comma = ","
                End If
            Next
            importFieldsOK = ImportFieldList.Split(New Char() {","c})
            dtTmp = CopyColumnsToDataTable(dtImp, importFieldsOK)

            If Trim(importFieldListEXCL) <> "" Then
                champs = Replace(importFieldListEXCL, ",", vbCrLf)
                SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green)
                SetLog("Champs inutiles ou erronés (ils seront simplement ignorés) : " & vbCrLf)
                SetLog(champs, Color.Blue)
                flgWarning = True
            End If

            ' These six columns may hold either a numeric id or a label. They are renamed and
            ' resolved to ids further down.
            idFieldList = "OBSE_RELV_ID,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_TAXO_ID,OBSE_OBSV_ID,OBSE_DETM_ID"
            If importOperation = "ADDNEW" Then
                'invariant obligatory fields
                SelectAxis = "OBSE_ID" & ACF(idFieldList) & ACF("OBSE_NOM") & ACF("OBSE_DATE,OBSE_NOMBRE,OBSE_PCOLE_CHOI,OBSE_CONFID_CHOI,OBSE_VALIDAT_CHOI")
            Else
                ' EDIT requires only OBSE_ID. Every other column is optional, and only the columns
                ' present are updated.
                SelectAxis = "OBSE_ID"
            End If
            champs = SelectAxis
            ' Each required name missing from the accepted header is collected, so the log lists
            ' all of them at once.
            CSVCellArr = champs.Split(New Char() {","c})
            exCh0 = "" : comma = ""
            For i = 0 To CSVCellArr.Length - 1
                If Not IsAmong(CSVCellArr(i), ImportFieldList) Then
                    exCh0 = exCh0 & comma & vbTab & CSVCellArr(i)
                    comma = ","
                End If
            Next
            If exCh0 <> "" Then
                champs = Replace(exCh0, ",", vbCrLf)
                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                SetLog("Champs obligatoires absents : " & vbCrLf)
                SetLog(champs, Color.Blue)
                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                GoTo FinImport
            End If
            ' OBSE_X and OBSE_Y need each other and OBSE_CAR
            exCh1 = ""
            OKKheck = True
            ' X and Y need each other and OBSE_CAR. OBSE_CAR may be used alone.
            If Array.IndexOf(importFieldsOK, "OBSE_X") > -1 And (Array.IndexOf(importFieldsOK, "OBSE_Y") = -1 Or Array.IndexOf(importFieldsOK, "OBSE_CAR") = -1) Then OKKheck = False
            If Array.IndexOf(importFieldsOK, "OBSE_Y") > -1 And (Array.IndexOf(importFieldsOK, "OBSE_X") = -1 Or Array.IndexOf(importFieldsOK, "OBSE_CAR") = -1) Then OKKheck = False
            If OKKheck = False Then
                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                SetLog("Incohérence dans utilisation de OBSE_CAR en présence de OBSE_X ou OBSE_Y (voir aide) " & vbCrLf)
                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                GoTo FinImport
            End If

            ' The conversion runs only when both X and Y are present, and the check above then
            ' guarantees OBSE_CAR is present too.
            If Array.IndexOf(importFieldsOK, "OBSE_X") > -1 And Array.IndexOf(importFieldsOK, "OBSE_Y") > -1 Then
                For kOut = 0 To dtTmp.Rows.Count - 1
                    ' A row whose OBSE_CAR is empty gets OBSE_CAR cleared, whatever X and Y hold.
                    champs = "" : exCh0 = "" : Choi = SnN(dtTmp.Rows(kOut).Item("OBSE_CAR"))
                    If Trim(Choi) <> "" Then
                        exCh1 = Choi
                        ' The projection code is the text before the first space. For example,
                        ' "L93F 652 6862" gives "L93F".
                        pos = InStr(Choi, " ")
                        If pos > 0 Then exCh1 = Trim(Mid(Choi, 1, pos - 1))
                        ' The first word of OBSE_CAR must be a known projection code, and the
                        ' datum is taken from gGridDatum at the same index.
                        iGrid = Array.IndexOf(gGrid, exCh1)
                        If iGrid > -1 Then
                            exCh1 = gGridDatum(iGrid)
                        Else
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Code projection cartographique inconnu : " & vbCrLf)
                            SetLog(Choi, Color.Blue)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                        ' Splitting on single spaces counts words, so two spaces in a row add an
                        ' empty word and change the case chosen below.
                        CarParts = Split(Choi, " ")
                        Select Case CarParts.Length - 1
                            ' When OBSE_CAR holds only a code, or a code and one more word, X and
                            ' Y are divided by 1000 and appended with the datum. For example, X
                            ' 652000 and Y 6862000 give "code 652.00000 6862.00000 datum",
                            ' formatted with the current culture. Three or four words are kept as
                            ' they are, and longer values are cleared.
                            Case 0, 1
                                champs = SnN(dtTmp.Rows(kOut).Item("OBSE_X"))
                                exCh0 = SnN(dtTmp.Rows(kOut).Item("OBSE_Y"))
                                If Trim(champs & exCh0) <> "" Then
                                    ' Val only accepts "." as the decimal separator, so the value
                                    ' goes through EnsureDot first.
                                    lLatVal1 = Val(EnsureDot(champs)) / 1000
                                    lLonVal1 = Val(EnsureDot(exCh0)) / 1000
                                    dtTmp.Rows(kOut).Item("OBSE_CAR") = Choi & " " & Format(lLatVal1, "0.00000") & " " & Format(lLonVal1, "0.00000") & " " & exCh1
                                Else
                                    ' When X and Y are both empty, OBSE_CAR is cleared rather than
                                    ' left as a bare code.
                                    dtTmp.Rows(kOut).Item("OBSE_CAR") = ""
                                End If
                            Case 2, 3
                                'nothing to do
                            Case Else
                                dtTmp.Rows(kOut).Item("OBSE_CAR") = ""
                        End Select
                    Else
                        dtTmp.Rows(kOut).Item("OBSE_CAR") = ""
                    End If
                Next
            End If
            dtO = dtTmp.Copy
            ' LIGNE is added after the copy, so dtO has no LIGNE column.
            dtTmp.Columns.Add("LIGNE", GetType(Integer))
            ' LIGNE starts at 6, the line of the first data row. It counts kept rows, so blank
            ' data lines skipped in the first pass are not counted. It serves both as the sort key
            ' and as the line number shown in messages.
            itemp = 5
            For kOut = 0 To dtTmp.Rows.Count - 1
                itemp = itemp + 1
                ' For example, three kept rows get LIGNE 6, 7 and 8.
                dtTmp.Rows(kOut).Item("LIGNE") = itemp
            Next
            If importOperation = "ADDNEW" Then
                If Array.IndexOf(importFieldsOK, "OBSE_NOM") > -1 Then
                    For kOut = 0 To dtO.Rows.Count - 1
                        dtO.Rows(kOut).Item("OBSE_NOM") = "IDEM"
                    Next
                End If
                ' duplicated lines inside the table itself
                dtCH = dtTmp.Copy
                ' DEDUPCHAIN exists only in this copy. The chain from each row is stored here and
                ' then sorted.
                dtCH.Columns.Add("DEDUPCHAIN", GetType(String))
                For kOut = 0 To dtCH.Rows.Count - 1
                    exCh0 = "" : comma = ""
                    ' Every column of dtCH except OBSE_NOM and LIGNE takes part, including
                    ' OBSE_CAR rewritten above, so rows that differ only in name are duplicates.
                    For i = 0 To dtCH.Columns.Count - 1
                        champs = dtCH.Columns(i).ColumnName
                        If champs <> "OBSE_NOM" And champs <> "LIGNE" Then
                            ' Only the first 32 characters of each value take part, so rows that
                            ' differ beyond that in every column are reported as duplicates.
                            ' OBSE_NOM and LIGNE are excluded.
                            exCh0 = exCh0 & comma & Mid(SnN(dtCH.Rows(kOut).Item(champs)), 1, 32)
                            comma = "ª"
                        End If
                    Next
                    ' Values are joined with "ª", which keeps "a,b" and "a" "b" apart unless a
                    ' value itself contains "ª".
                    dtCH.Rows(kOut).Item("DEDUPCHAIN") = exCh0
                Next
                ' Sorting by chain and then LIGNE makes identical rows adjacent, with the earlier
                ' line first.
                VC = dtCH.DefaultView : VC.Sort = "DEDUPCHAIN,LIGNE"
                ' Row 0 becomes the first reference, and the loop compares from row 1. A table
                ' with a single row reports nothing.
                prevChain = VC.Item(0).Item("DEDUPCHAIN")
                exCh0 = "" : comma = ""
                For kOut = 1 To VC.Count - 1
                    champs = VC.Item(kOut).Item("DEDUPCHAIN")
                    If kOut = 0 Then prevChain = champs
                    If champs = prevChain Then
                        exCh0 = exCh0 & comma & vbTab & "Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " doublon de la ligne n° " & VC.Item(kOut - 1).Item("LIGNE").ToString
                        comma = vbCrLf
                    End If
                    prevChain = champs
                Next
                ' Duplicates inside the file are only a warning and do not stop the import.
                If exCh0 <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green)
                    SetLog("Lignes dupliquées dans le tableau lui-même : " & vbCrLf)
                    SetLog(exCh0, Color.Blue)
                    flgWarning = True
                End If
                dtCH.Clear() : dtCH = Nothing
            Else
                ' In EDIT, the stored taxon is fetched only when OBSE_TAXO_ID is absent and at
                ' least one column outside otherCols needs taxon-based checks.
                OKKheck = False
                For i = 0 To dtTmp.Columns.Count - 1
                    If dtTmp.Columns.Item(i).ColumnName = "OBSE_TAXO_ID" Then OKKheck = True : Exit For
                Next
                If OKKheck = False Then
                    ' These columns need no taxon or protocol group. An EDIT that touches only
                    ' them skips the fetch.
                    otherCols = "OBSE_ID,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT,OBSE_RELV_ID,OBSE_SITE_ID,LIGNE"
                    OKOtherColumn = False ' will be True if a column is not in the acceptable list above
                    For i = 0 To dtTmp.Columns.Count - 1
                        champs = dtTmp.Columns(i).ColumnName
                        If Not IsAmong(champs, otherCols) Then OKOtherColumn = True : Exit For
                    Next
                    If OKOtherColumn Then
                        ' In EDIT without a taxon column, the stored taxon and protocol are
                        ' fetched so the group checks still apply. TID receives the stored taxon
                        ' id and OBSE_TAXO_ID the name from lAllTaxoLatin. The renaming below
                        ' turns that column into OBSE_TAXO, which is then resolved back to an id
                        ' like an imported name.
                        dtTmp.Columns.Add("OBSE_TAXO_ID", GetType(String)) : dtTmp.Columns.Add("TID", GetType(Integer))
                        ' OBSEID is an integer copy of OBSE_ID, so the join key has the same type
                        ' as the database ids.
                        dtTmp.Columns.Add("OBSEID", GetType(Integer))
                        ' The starting minimum must be larger than any real id so that the first
                        ' row replaces it. The maximum starts at 0.
                        min1 = 1000000000 : max1 = 0
                        For kOut = 0 To dtTmp.Rows.Count - 1
                            Choix1 = CInt(Val(SnN(dtTmp.Rows(kOut).Item("OBSE_ID"))))
                            dtTmp.Rows(kOut).Item("OBSEID") = Choix1
                            If Choix1 < min1 Then min1 = Choix1
                            If Choix1 > max1 Then max1 = Choix1
                        Next
                        ' All observations between the smallest and largest OBSE_ID are fetched,
                        ' including ids not in the file. For example, ids 120, 455 and 300 read
                        ' every row from 120 to 455. A non-numeric id counts as 0 through Val.
                        ID = "(OBSE_ID >= " & min1.ToString & " AND OBSE_ID <= " & max1.ToString & ")"
                        ' Both views are sorted on their join keys before JoinViews runs.
                        VC = dtTmp.DefaultView : VC.Sort = "LIGNE"
                        ' +obse_taxo_id
                        dtObse = New DataTable
                        ' Only OBSE_ID and OBSE_TAXO_ID are loaded, for the id range built above.
                        retMsg = ActionMakeDataTable(dbMain, dtObse, "OBSE_ID,OBSE_TAXO_ID", "OBVEVIO_OBSE", ID, "OBSE_ID", 0, False, True)
                        TaxoView = dtObse.DefaultView : TaxoView.Sort = "OBSE_ID"
                        JoinViews(VC, TaxoView, "OBSEID", "OBSE_ID", True, "TID", "OBSE_TAXO_ID", SelectOldQuery)
                        retMsg = JoinViewListLeftIntStr(VC, "TID", lAllTaxoId, "OBSE_TAXO_ID", lAllTaxoLatin)
                        ' +obse_pcole_choi
                        OKKheck = False
                        ' If the file already has OBSE_PCOLE_CHOI, the user's value is kept and
                        ' the stored protocol is not fetched.
                        For i = 0 To dtTmp.Columns.Count - 1
                            If dtTmp.Columns.Item(i).ColumnName = "OBSE_PCOLE_CHOI" Then OKKheck = True : Exit For
                        Next
                        If Not OKKheck Then
                            dtTmp.Columns.Add("OBSE_PCOLE_CHOI", GetType(String))
                            VC = dtTmp.DefaultView : VC.Sort = "LIGNE"
                            dtObsePcole = New DataTable
                            ' The LEFT JOIN keeps observations without a protocol, so they get an
                            ' empty CHOI_NOM and thus an empty protocol.
                            champs = "OBVEVIO_OBSE LEFT JOIN OBVEVIO_CHOI On OBVEVIO_OBSE.OBSE_PCOLE_CHOI_ID = OBVEVIO_CHOI.CHOI_ID"
                            retMsg = ActionMakeDataTable(dbMain, dtObsePcole, "OBSE_ID,CHOI_NOM", champs, ID, "", 0, False, True)
                            PcoleView = dtObsePcole.DefaultView : PcoleView.Sort = "OBSE_ID"
                            JoinViews(VC, PcoleView, "OBSEID", "OBSE_ID", True, "OBSE_PCOLE_CHOI", "CHOI_NOM", SelectOldQuery)
                        End If
                    End If
                End If
            End If

            ' Only the id columns present in dtTmp are renamed. renamedCols keeps their original
            ' names, each followed by a comma.
            CSVCellArr = idFieldList.Split(New Char() {","c})
            renamedCols = ""
            For i = 0 To CSVCellArr.Length - 1
                champs = CSVCellArr(i)
                If dtTmp.Columns(champs) IsNot Nothing Then
                    ' The id columns lose their "_ID" suffix, so OBSE_RELV_ID becomes OBSE_RELV.
                    ' The raw cell, which may be an id or a label, stays under the short name, and
                    ' a new integer column with the original name receives the resolved id.
                    dtTmp.Columns(champs).ColumnName = Mid(champs, 1, Len(champs) - 3)
                    renamedCols = renamedCols & champs & ","
                End If
            Next
            ' AcceptChanges commits the column renames before new columns with the old names are
            ' added.
            dtTmp.AcceptChanges()
            renamedCols = LastCharOff(renamedCols)
            renamedArr = renamedCols.Split(New Char() {","c})
            For i = 0 To renamedArr.Length - 1
                ' Each original id name comes back as an integer column. For example, OBSE_SITE
                ' holds the raw text and OBSE_SITE_ID the resolved id.
                dtTmp.Columns.Add(renamedArr(i), GetType(Integer))
            Next
            ' Every imported *_CHOI column gets an integer *_CHOI_ID column. The choice check
            ' fills it and the write reads it.
            For i = 0 To importFieldsOK.Length - 1
                champs = importFieldsOK(i)
                If champs Like "*_CHOI" Then dtTmp.Columns.Add(champs & "_ID", GetType(Integer))
            Next
            ColCollection = dtTmp.Columns
            ' This second pass covers *_CHOI columns that are not in importFieldsOK, such as the
            ' OBSE_PCOLE_CHOI column added above for EDIT.
            For i = 0 To dtTmp.Columns.Count - 1 ' to set a column *_CHOI_ID in the temporary datatable
                champs = dtTmp.Columns.Item(i).ColumnName
                If (champs Like "*_CHOI") And (Not ColCollection.Contains(champs & "_ID")) Then dtTmp.Columns.Add(champs & "_ID", GetType(Integer))
            Next
            ' TAXOCATEGID, SGROUP and SPCOLE are filled by the taxon joins. Every group-dependent
            ' check reads them.
            dtTmp.Columns.Add("TAXOCATEGID", GetType(Integer))
            dtTmp.Columns.Add("SGROUP", GetType(String))
            dtTmp.Columns.Add("SPCOLE", GetType(String))
            If flgExpl Then dtTmp.Columns.Add("LATIN", GetType(String))
            ' OBSE_UUID receives the idSINPOccTax values just before writing.
            If IsAmong("idSINPOccTax", ImportFieldList) Then dtTmp.Columns.Add("OBSE_UUID", GetType(String))

            ' The list is rebuilt from every column of dtTmp, so the later loops also see the
            ' renamed, helper and added columns.
            ImportFieldList = "" : comma = ""
            For i = 0 To dtTmp.Columns.Count - 1
                ImportFieldList = ImportFieldList & comma & dtTmp.Columns.Item(i).ColumnName
                comma = ","
            Next
            ' Sorting by LIGNE makes kOut + 6 equal to LIGNE in the messages below.
            VC = dtTmp.DefaultView : VC.Sort = "LIGNE"
            If importOperation = "ADDNEW" Then ' ---------------- traitement pour AddNew ---------------------
                ' These are the renamed names, so the check reads the raw cells (for example
                ' OBSE_TAXO, not OBSE_TAXO_ID).
                exCh0 = "OBSE_TAXO,OBSE_RELV,OBSE_SITE,OBSE_OBSV,OBSE_DATE,OBSE_NOMBRE,OBSE_PCOLE_CHOI,OBSE_CONFID_CHOI,OBSE_VALIDAT_CHOI"
                CSVCellArr = exCh0.Split(New Char() {","c})
                TOT = ""
                For kOut = 0 To VC.Count - 1
                    ' Every empty required cell is listed, with the line and the field. The result
                    ' is a non-blocking error.
                    For i = 0 To CSVCellArr.Length - 1
                        champs = Trim(SnN(VC.Item(kOut).Item(CSVCellArr(i))))
                        If champs = "" Then
                            ' The line number kOut + 6 is valid because VC is sorted by LIGNE.
                            TOT = TOT & "Ligne " & (kOut + 6).ToString & " > Valeur obligatoire absente pour " & CSVCellArr(i) & vbCrLf
                        End If
                    Next
                Next
                If TOT <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                    SetLog("Champs obligatoires restés vides : " & vbCrLf)
                    SetLog(TOT, Color.Blue)
                    OKErrImport = True
                End If
            End If

            ' LATIN gets the raw taxon text so that GuessLatinTaxa can work on it. TOT is reset
            ' first because that call fills it.
            If flgExpl Then
                TOT = ""
                For kOut = 0 To VC.Count - 1
                    VC.Item(kOut).Item("LATIN") = SnN(VC.Item(kOut).Item("OBSE_TAXO"))
                Next
                GuessLatinTaxa(VC, TOT, vernacularNames)
                ' Only a "Manquant" result with names left after the prefix stops the import; an
                ' "Attention" result is a warning.
                If TOT <> "" And TOT Like "Manquant*" Then
                    ' The prefix is removed so that a report listing no names does not block.
                    TOT = Trim(Replace(TOT, "Manquants ->", ""))
                    If TOT <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Taxons non identifiés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                End If
                If TOT <> "" And TOT Like "Attention*" Then
                    SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green)
                    SetLog(TOT, Color.Blue)
                    flgWarning = True
                End If
                If vernacularNames <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green)
                    SetLog("Noms vernaculaires qu'il est conseillé de vérifier : " & vbCrLf)
                    SetLog(vernacularNames, Color.Blue)
                    flgWarning = True
                End If
            End If

            ' In EDIT, OBSE_TAXO exists either from the file or from the stored taxon fetched
            ' above, so both cases are resolved here.
            If importOperation = "ADDNEW" Or (importOperation = "EDIT" And IsAmong("OBSE_TAXO", ImportFieldList)) Then
                ' A column that mixes ids and names is refused. For all-integer content the id is
                ' checked; otherwise the name is matched.
                contentType = ViewColumnContent(VC, "OBSE_TAXO")
                If contentType = "MIXED" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("Champ OBSE_TAXO_ID : Panachage Identifiant-libellé interdit ! " & vbCrLf)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                    GoTo FinImport
                End If
                TOT = ""
                ' An all-integer column is validated against the taxon ids, and any other content
                ' is matched by Latin name against the ordered list built above.
                If contentType = "INTEGER" Then
                    ' The numeric text is put in OBSE_TAXO_ID, and the join against lAllTaxoId
                    ' then confirms the id exists.
                    For kOut = 0 To VC.Count - 1
                        champs = Trim(SnN(VC.Item(kOut).Item("OBSE_TAXO")))
                        VC.Item(kOut).Item("OBSE_TAXO_ID") = Val(champs)
                    Next
                    retMsg = JoinViewListLeftIntInt(VC, "OBSE_TAXO_ID", lAllTaxoId, "OBSE_TAXO_ID", lAllTaxoId)
                    If retMsg <> "" Then TOT = TOT & "Erreur jointure : " & retMsg & vbCrLf
                Else
                    ' The match uses the name-sorted lists built at the start, so they must stay
                    ' aligned.
                    retMsg = JoinViewListLeftStrInt(VC, "OBSE_TAXO", lNewListTaxoLatin, "OBSE_TAXO_ID", lNewListTaxoId)
                    If retMsg <> "" Then TOT = TOT & "Erreur jointure : " & retMsg & vbCrLf
                End If
                If TOT <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("Erreur dans jointure taxons : " & vbCrLf)
                    SetLog(TOT)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                    GoTo FinImport
                End If
                ' A row whose taxon id is still empty after the join names an unknown taxon. All
                ' such rows are blocking.
                TOT = "" : VC.Sort = "LIGNE"
                For kOut = 0 To VC.Count - 1
                    champs = Trim(SnN(VC.Item(kOut).Item("OBSE_TAXO_ID")))
                    If champs = "" Then
                        TOT = TOT & "Ligne " & (kOut + 6).ToString & " > " & Trim(SnN(VC.Item(kOut).Item("OBSE_TAXO"))) & vbCrLf
                    End If
                Next
                If TOT <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("Champ OBSE_TAXO_ID - Taxons absents du référentiel ou erronés : " & vbCrLf)
                    SetLog(TOT, Color.Blue)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                    ' The hint about adding "(AVEC TROUVE-TAXON)" is shown only when that mode is
                    ' not already on.
                    If Not flgExpl Then
                        MsgBox("Vous pouvez également insérer le texte '(AVEC TROUVE-TAXON)' dans le titre de la 3ème ligne du tableau, ce qui remplacera vos noms latins incomplets par les noms 'officiels' de TAXREF, permettant ainsi l'importation (voir l'aide en fin de chapitre 'IMPORTATION D’OBSERVATIONS PAR TABLEAU').", vbCritical, "ERREUR BLOQUANTE")
                    End If
                    GoTo FinImport
                End If
                ' taxon category, then supergroup and superprotocol
                retMsg = JoinViewListLeftIntInt(VC, "OBSE_TAXO_ID", lAllTaxoId, "TAXOCATEGID", oRawListTaxoCategID)
                If retMsg <> "" Then TOT = TOT & "Erreur jointure : " & retMsg & vbCrLf
                ' SGROUP
                BDDView = New DataView(tAllChoi, "CHOI_LIST_ID = 'TAXO' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') ", "CHOI_ID", DataViewRowState.CurrentRows)
                SelectOldQuery = ""
                ' SGROUP is the abbreviation of the TAXO choice whose CHOI_ID equals the taxon
                ' category. Every later group-dependent check reads SGROUP.
                JoinViews(VC, BDDView, "TAXOCATEGID", "CHOI_ID", True, "TAXOCATEGID", "CHOI_ID", SelectOldQuery, True, "SGROUP", "CHOI_ABBR")
                If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                ' SPCOLE
                If importOperation = "ADDNEW" Or (importOperation = "EDIT" And IsAmong("OBSE_PCOLE_CHOI", ImportFieldList)) Then
                    ' SPCOLE is set only when the protocol name matches a non-hidden PCOLE_ choice
                    ' whose abbreviation starts with ZZZ. Other protocols leave SPCOLE empty, and
                    ' the rows then fall back to their SGROUP.
                    BDDView = New DataView(tAllChoi, "CHOI_LIST_ID LIKE 'PCOLE_%' AND CHOI_ABBR LIKE 'ZZZ%' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x') ", "CHOI_ID", DataViewRowState.CurrentRows)
                    SelectOldQuery = ""
                    JoinViews(VC, BDDView, "OBSE_PCOLE_CHOI", "CHOI_NOM", False, "OBSE_PCOLE_CHOI_ID", "CHOI_ID", SelectOldQuery, True, "SPCOLE", "CHOI_ABBR")
                    If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                End If
                ' Cleared so that a join message from this step does not carry into later joins.
                SelectOldQuery = ""
                If TOT <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("Erreur de jointure dans supergroupe / superprotocole: " & vbCrLf)
                    SetLog(TOT)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                    GoTo FinImport
                End If
            End If

            MDIMsg("Examen des taxons, des choix et des pseudo-champs ...")
            ' The group lookups below are repeated only when the protocol and group key changes,
            ' so this sort keeps them to about one per group.
            VC.Sort = "SPCOLE,SGROUP"
            ' CSVCellArr now lists every column of dtTmp, helper columns included. Each column is
            ' examined once, and the branches below act only on taxon, choice and pseudo-field
            ' columns.
            CSVCellArr = ImportFieldList.Split(New Char() {","c}) : TOT = "" : choiCode = ""
            ' The bar advances once per column, not per row.
            ProPCent.Value = 0 : ProPCent.Visible = True : nDone = 0
            For i = 0 To CSVCellArr.Length - 1
                champ = CSVCellArr(i)
                ' OBSE_TAXO_ID exists as a column whenever a taxon was imported or fetched.
                If champ = "OBSE_TAXO_ID" Then
                    For kOut = 0 To VC.Count - 1
                        curGroup = SnN(VC.Item(kOut).Item("SGROUP"))
                        If Trim(curGroup) = "" Then
                            ' Every row must have a supergroup, because the choice and
                            ' pseudo-field checks depend on it.
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog(vbCrLf & "Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " > Non pertinence du champ taxon " & champ, Color.Blue)
                            MsgBox("Cette erreur entraîne l'arrêt du processus. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                    Next
                End If
                ' choice fields: the value must belong to the list triggered by the group of the taxon
                If champ Like "*_CHOI" Then
                    ' The caches are reset for each column, so the first non-empty row of every
                    ' choice column always loads its triggers.
                    prevGroup = "" : prevValue = "" : prevList = "" : prevChoiId = 0
                    For kOut = 0 To VC.Count - 1
                        ' Empty choice cells are skipped. They keep an empty *_CHOI_ID and do not
                        ' change the cached group.
                        exCh0 = SnN(VC.Item(kOut).Item(champ))
                        If Trim(exCh0) <> "" Then
                            curPcole = SnN(VC.Item(kOut).Item("SPCOLE"))
                            curGroup = SnN(VC.Item(kOut).Item("SGROUP"))
                            ' The key joins the protocol and the supergroup. For example, no
                            ' protocol and group "G" give "G", while protocol "P" and group "G"
                            ' give "P G".
                            groupKey = Trim(curPcole & " " & curGroup)
                            ' At the 1st occurrence or when group has changed, we get a new list id
                            If groupKey <> prevGroup Then
                                ' Loads the OBSE trigger rows whose value is -1, the row's
                                ' supergroup or its protocol, ordered so that the most specific
                                ' value is tried first for each control.
                                retMsg = ActionMakeDataTable(dbMain, dtCH, "T_CONTROL,T_LIST,T_TRIGVAL", "SYS_TRIG", "T_FORM = 'OBSE' AND T_TRIGVAL IN('-1','" & curGroup & "','" & curPcole & "')", "T_CONTROL,T_TRIGVAL DESC", 0, False, True)
                                champs = "D_FORM = '" & OngletName & "' AND D_FIELD = '" & champ & "_ID'"
                                ' Finds the form control bound to this choice column, so that only
                                ' that control's trigger rows are used.
                                ctrlName = ActionScalar(dbMain, "SELECT D_CONTROL FROM SYS_DESC", champs, True)
                                ' The trigger row that sorts first in descending T_TRIGVAL order
                                ' decides the list. If no trigger row exists for the control,
                                ' Item(0) raises and the outer handler ends the import.
                                dvSys = New DataView(dtCH, "T_CONTROL = '" & ctrlName & "' ", "T_TRIGVAL DESC", DataViewRowState.CurrentRows)
                                TrigVal = SnN(dvSys.Item(0).Item("T_TRIGVAL"))
                                TgrList = SnN(dvSys.Item(0).Item("T_LIST"))
                            End If
                            ' Consecutive rows with the same list and value reuse the previous
                            ' choice id instead of calling ChoiID again.
                            If TgrList = prevList And exCh0 = prevValue Then
                                IdChoi = prevChoiId
                            Else
                                ' ChoiID looks up the value in the triggered list. The value is
                                ' passed exactly as typed.
                                IdChoi = ChoiID(TgrList, exCh0)
                            End If
                            ' An id of 0 means the value is not in the list. It is collected as a
                            ' non-blocking error and reported after all columns are checked.
                            If IdChoi = 0 Then
                                TOT = TOT & "Ligne " & VC.Item(kOut).Item("LIGNE").ToString & " - valeur '" & exCh0 & "' du champ " & champ & " absente de la liste " & TgrList & vbCrLf
                            Else
                                VC.Item(kOut).Item(champ & "_ID") = IdChoi
                            End If
                            ' The cache keys are updated only after a non-empty value, so an empty
                            ' cell does not break a run of identical values.
                            prevGroup = groupKey : prevValue = exCh0 : prevList = TgrList : prevChoiId = IdChoi
                        End If
                    Next kOut
                End If
                ' pseudo-fields
                If IsAmong(champ, pseudoList) Then
                    ' TrigVal is reset for each pseudo-field column. OKPertinent is not reset
                    ' here, but every row sets it the first time its group key differs.
                    prevGroup = "" : TrigVal = ""
                    For kOut = 0 To VC.Count - 1
                        exCh0 = SnN(VC.Item(kOut).Item(champ))
                        curPcole = SnN(VC.Item(kOut).Item("SPCOLE"))
                        curGroup = SnN(VC.Item(kOut).Item("SGROUP"))
                        groupKey = Trim(curPcole & " " & curGroup)
                        ' At the 1st occurrence or when group has changed, we get a new list id
                        If groupKey <> prevGroup Then
                            listIds = ""
                            ' ChoiIDsLD returns the code values and the lists that hold the
                            ' pseudo-field, separated by commas when there are several. Pertinence
                            ' is computed only when the group key changes and then reused for the
                            ' following rows of that group.
                            codeValues = ChoiIDsLD(champ, champs, listIds, "")
                            ' The per-group results are cleared before being recomputed, so no
                            ' value from the previous group is kept.
                            choiCode = "" : TgrList = "" : paramString = ""
                            If InStr(codeValues, ",") = 0 Then
                                ' one code value and one list
                                choiCode = codeValues
                                TgrList = listIds
                                ' A pseudo-field whose list has no trigger row at all cannot apply
                                ' to any taxon, so the import stops.
                                dvSys = New DataView(tAllTrig, "T_LIST = " & SON(TgrList) & " ", "T_LIST", DataViewRowState.CurrentRows)
                                If dvSys.Count = 0 Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                    SetLog(vbCrLf & "Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " > Non pertinence du pseudo-champ " & champ, Color.Blue)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                                ' The loop stops at the first trigger row that matches.
                                OKPertinent = False
                                For k = 0 To dvSys.Count - 1
                                    TrigVal = SnN(dvSys.Item(k).Item("T_TRIGVAL"))
                                    ' A trigger value of -1 applies to every taxon. Otherwise it
                                    ' must match the row's protocol or supergroup, or only the
                                    ' supergroup when the row has no protocol.
                                    If TrigVal = "-1" Then
                                        OKPertinent = True
                                    Else
                                        If curPcole = "" Then
                                            ' TrigVal corresponds to the SGROUP
                                            If TrigVal = curGroup Then OKPertinent = True
                                        Else
                                            ' TrigVal corresponds to either the spcole or the sgroup
                                            If TrigVal = curPcole Or TrigVal = curGroup Then OKPertinent = True
                                        End If
                                    End If
                                    If OKPertinent Then Exit For
                                Next
                            Else
                                ' With several candidate lists, listArr and codeArr come from the
                                ' same call and are read by the same index.
                                listArr = Split(listIds, ",")
                                codeArr = Split(codeValues, ",")
                                comma = ""
                                champs = ""
                                For k = 0 To listArr.Length - 1
                                    champs = champs & comma & SON(listArr(k))
                                    comma = ","
                                Next
                                ' All trigger rows of the candidate lists are gathered, sorted by
                                ' list, so the first pertinent list in that order wins.
                                dvSys = New DataView(tAllTrig, "T_LIST IN (" & champs & ") ", "T_LIST", DataViewRowState.CurrentRows)
                                If dvSys.Count = 0 Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                    SetLog(vbCrLf & "Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " > Non pertinence du pseudo-champ " & champ, Color.Blue)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                                OKPertinent = False
                                For k = 0 To dvSys.Count - 1
                                    TrigVal = SnN(dvSys.Item(k).Item("T_TRIGVAL"))
                                    If TrigVal = "-1" Then
                                        OKPertinent = True
                                    Else
                                        If curPcole = "" Then
                                            If TrigVal = curGroup Then OKPertinent = True
                                        Else
                                            If TrigVal = curPcole Or TrigVal = curGroup Then OKPertinent = True
                                        End If
                                    End If
                                    ' With several candidate lists, the first pertinent trigger
                                    ' row selects both the list and its code. codeArr and listArr
                                    ' are aligned by index.
                                    If OKPertinent Then
                                        TgrList = SnN(dvSys.Item(k).Item("T_LIST"))
                                        j = Array.IndexOf(listArr, TgrList)
                                        ' j comes from listArr, so codeArr(j) is the code that
                                        ' goes with the list chosen.
                                        choiCode = codeArr(j)
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' Only non-empty values are checked. An empty value in a non-pertinent
                        ' group is not an error.
                        If Trim(exCh0) <> "" Then
                            If Not OKPertinent Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog(vbCrLf & "Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " > Non pertinence du pseudo-champ " & champ, Color.Blue)
                                SetLog(vbCrLf & "Le pseudo-champ " & TrigVal & " ne correspond pas au taxon (" & curGroup & ")", Color.Blue)
                                MsgBox("Cette erreur entraîne l'arrêt du processus. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                            errValue = ""
                            ' The code from ChoiIDsLD is converted to the choice id whose name and
                            ' parameters decide the checks below.
                            IdChoi = CInt(Val(choiCode))
                            Choi = ChoiName(IdChoi)
                            paramString = ChoiParams(IdChoi)
                            ' Choice names ending in "?" take their allowed values from the
                            ' #LISTE= parameter. The values are split on "§" if present, otherwise
                            ' on commas, and are trimmed only when the list contains a space.
                            If IsSuffix(Choi, "?") Then ' values freely chosen in a list
                                ' Reads the allowed values of the choice from its #LISTE=
                                ' parameter.
                                champs = LDParameter("#LISTE=", paramString)
                                If InStr(champs, "§") = 0 Then
                                    listValues = Split(champs, ",")
                                Else
                                    listValues = Split(champs, "§")
                                End If
                                If InStr(champs, " ") > 0 Then
                                    For j = 0 To listValues.Length - 1
                                        listValues(j) = Trim(listValues(j))
                                    Next
                                End If
                                ' After the optional trim the comparison is exact, so case and
                                ' inner spacing must match a listed value.
                                If Not listValues.Contains(exCh0) Then errValue = "Choix non prévu"
                            End If

                            ' A choice name ending in " t>" marks a taxon value. Names ending in "
                            ' h>" or " n>" below mark habitat and source values.
                            If Choi Like "* t>" Then
                                If IsInteger(exCh0) Then
                                    ' BinarySearch requires lAllTaxoId to be sorted in ascending
                                    ' order.
                                    k = lAllTaxoId.BinarySearch(CInt(Val(exCh0)))
                                    If k < 0 Then errValue = "Taxon non trouvé"
                                Else
                                    If flgExpl Then
                                        ' In TROUVE-TAXON mode the typed name is replaced by the
                                        ' name TaxaFinder returns before the exact search.
                                        TaxaFinder(exCh0, exCh1, 3, 90, True, True)
                                        exCh0 = exCh1
                                    End If
                                    ' The search ignores case. For example, "parus major" matches
                                    ' "Parus major" and is replaced by that taxon's id.
                                    For j = 0 To lAllTaxoLatin.Count - 1 ' search for the exact latin name
                                        ' A matching Latin name is replaced by its id, so the
                                        ' stored pseudo-field value is always an id. A name left
                                        ' unmatched fails the IsInteger test.
                                        If UCase(lAllTaxoLatin(j)) = UCase(exCh0) Then exCh0 = lAllTaxoId(j).ToString : Exit For
                                    Next
                                    If Not IsInteger(exCh0) Then errValue = "Taxon non trouvé"
                                End If
                            End If
                            If Choi Like "* h>" Then
                                ' Find requires dAllHabi to be sorted on the habitat id.
                                k = dAllHabi.Find(Val(exCh0))
                                If k < 0 Then errValue = "Habitat/syntaxon non trouvé"
                            End If
                            If Choi Like "* n>" Then
                                srceView = tAllSrce.DefaultView
                                ' A value whose Val is 0 is looked up as a compound source name,
                                ' and any other value as an id, so "12abc" is looked up as id 12.
                                ' This changes the sort of the shared default view of tAllSrce.
                                If Val(exCh0) = 0 Then
                                    srceView.Sort = "SRCE_COMPNOM_C"
                                    k = srceView.Find(exCh0)
                                Else
                                    srceView.Sort = "SRCE_ID"
                                    k = srceView.Find(Val(exCh0))
                                End If
                                If k < 0 Then errValue = "Source non trouvée"
                            End If
                            ' Any pseudo-field value error stops the import at the first row that
                            ' fails.
                            If errValue <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog("Valeur du pseudo-champ " & champ & " incorrecte" & vbCrLf)
                                SetLog("Ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & " > " & exCh0 & " - " & errValue, Color.Blue)
                                MsgBox("Cette erreur entraîne l'arrêt du processus. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                        End If
                        ' Every row is rewritten as list, code and value joined by "§", even when
                        ' the value is empty. For example, list L, code 57 and value 3 give
                        ' "L§57§3", and an empty value gives "L§57§". The writers split on "§" and
                        ' the mandatory check treats a trailing "§" as empty.
                        VC.Item(kOut).Item(champ) = TgrList & "§" & choiCode & "§" & exCh0
                        ' prevGroup is updated for every row, empty or not, so the next row only
                        ' recomputes pertinence when its group key differs.
                        prevGroup = groupKey
                    Next
                End If
                nDone = nDone + 1
                ' Dividing by the column count plus one keeps the bar below 100 until the loop
                ' ends.
                ProPCent.Value = CInt(nDone * 100 / (CSVCellArr.Length + 1))
                ProPCent.Refresh()
            Next
            ' Resets the bar and the status message once all columns are examined.
            ProPCent.Value = 0 : ProPCent.Visible = False : ProPCent.Refresh() : MDIMsg("")

            ' TOT here holds only the choice list errors from the loop above. They are collected
            ' without stopping and are non-blocking.
            If TOT <> "" Then
                SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                SetLog("Valeurs absentes de la liste ou ne correspondant pas au supergroupe du taxon ou au superprotocole :" & vbCrLf)
                SetLog(TOT, Color.Blue)
                OKErrImport = True
            End If

            If importOperation = "ADDNEW" Then
                ' mandatory fields set on pseudo-fields (triggered by a list)
                Dim dtMandat As New DataTable
                ' The invariant controls excluded here are already enforced by the column and
                ' value checks earlier.
                retMsg = ActionMakeDataTable(dbMain, dtMandat, "T_TRIGVAL, CHOI_ABBR AS FLD", "OBVEVIO_CHOI LEFT JOIN SYS_TRIG ON OBVEVIO_CHOI.CHOI_LIST_ID = SYS_TRIG.T_LIST", "CHOI_COMMENT LIKE '%#OBLIG#%' AND T_FORM = 'OBSE' UNION SELECT T_TRIGVAL, D_FIELD AS FLD FROM SYS_TRIG LEFT JOIN SYS_DESC ON SYS_TRIG.T_CONTROL = SYS_DESC.D_CONTROL WHERE (T_MANDAT IS NOT NULL AND T_MANDAT <> '') AND D_FIELD IS NOT NULL AND T_FORM = 'OBSE' AND D_FORM = 'OBSE' AND NOT T_CONTROL IN ('TxiDate', 'TxiNombre', 'CbcPcole', 'CbcConfid', 'CbcValidat', 'DbuRelv', 'DbuSite', 'DbuTaxo', 'DbuObsv')", "T_TRIGVAL", 0, False, True)
                ' The distinct pairs of supergroup and protocol present in the table decide which
                ' mandatory rules apply.
                Dim dtGroups As DataTable = VC.ToTable(True, "SGROUP", "SPCOLE")
                groupList = "" : pcoleList = ""
                For kOut = 0 To dtGroups.Rows.Count - 1
                    ' Each value ends with "§", and LastCharOff removes the last separator. For
                    ' example, groups G1 and G2 give "G1§G2".
                    groupList = groupList & dtGroups.Rows(kOut).Item("SGROUP") & "§"
                    pcoleList = pcoleList & dtGroups.Rows(kOut).Item("SPCOLE") & "§"
                Next
                groupList = LastCharOff(groupList) : pcoleList = LastCharOff(pcoleList)
                mandatList = ""
                For kOut = 0 To dtMandat.Rows.Count - 1
                    ' The first part of the query yields pseudo-field abbreviations; the second
                    ' yields form field names from SYS_DESC.
                    trigValue = dtMandat.Rows(kOut).Item("T_TRIGVAL")
                    fieldName = dtMandat.Rows(kOut).Item("FLD")
                    ' Field names from the descriptions are mapped to the dtTmp column names, for
                    ' example OBSE_STADE_CHOI_ID to OBSE_STADE_CHOI.
                    If fieldName Like "OBSV_LIBEL,*" Then fieldName = "OBSE_OBSV"
                    If fieldName Like "DETM_LIBEL,*" Then fieldName = "OBSE_DETM"
                    ' Removing the last three characters turns OBSE_STADE_CHOI_ID into
                    ' OBSE_STADE_CHOI, the name of the column in dtTmp.
                    If fieldName Like "*_CHOI_ID" Then fieldName = Mid(fieldName, 1, Len(fieldName) - 3)
                    ' The mapped name is written back, so the later per-field search over dtMandat
                    ' compares the same names.
                    dtMandat.Rows(kOut).Item("FLD") = fieldName
                    ' A mandatory rule applies when its trigger is -1, when it is a ZZZ protocol
                    ' present in the table, or when it is another value matching a supergroup
                    ' present in the table.
                    If trigValue = "-1" Or (trigValue Like "ZZZ*" And IsAmong(trigValue, pcoleList)) Or (Not trigValue Like "ZZZ*" And IsAmong(trigValue, groupList)) Then
                        mandatList = mandatList & fieldName & "§"
                    End If
                Next
                ' The list is converted to commas for DeduplicatedCsChain and then back to "§", so
                ' each mandatory field is checked once.
                mandatList = LastCharOff(mandatList)
                champs = Replace(mandatList, "§", ",")
                champs = DeduplicatedCsChain(champs)
                mandatList = Replace(champs, ",", "§")
                mandatFields = Split(champs, ",")
                If mandatList <> "" Then
                    ' mandatory fields absent from the table
                    For kOut = 0 To mandatFields.Length - 1
                        fieldName = mandatFields(kOut)
                        ' A mandatory field that is not a column at all is blocking, even if no
                        ' row would need it.
                        If Not IsAmong(fieldName, ImportFieldList) Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Le champ " & fieldName & " a été rendu obligatoire, mais il est absent du tableau !" & vbCrLf)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                        ' Gathers every trigger value that makes this field mandatory.
                        trigList = ""
                        For k = 0 To dtMandat.Rows.Count - 1
                            If dtMandat.Rows(k).Item("FLD") = fieldName Then
                                trigList = trigList & dtMandat.Rows(k).Item("T_TRIGVAL") & "§"
                            End If
                        Next k
                        trigList = LastCharOff(trigList)
                        ' A trigger of -1 makes the field mandatory for every row, so the list
                        ' collapses to "-1".
                        If IsAmong("-1", trigList) Then trigList = "-1"
                        ' the field is present, but may be empty where the pseudo-field does not require it
                        flgMissing = False : OKOpr2 = False
                        For k = 0 To VC.Count - 1
                            rowGroup = SnN(VC.Item(k).Item("SGROUP"))
                            rowPcole = SnN(VC.Item(k).Item("SPCOLE"))
                            ' rowKey starts as the supergroup and is replaced by the protocol when
                            ' the row has one.
                            rowKey = rowGroup
                            ' The row key is the protocol when there is one, otherwise the
                            ' supergroup, so a row with a protocol is checked only against
                            ' protocol-keyed rules.
                            If rowPcole <> "" Then rowKey = rowPcole
                            exCh0 = SnN(VC.Item(k).Item(fieldName))
                            OKOpr2 = False
                            If trigList = "-1" Then OKOpr2 = True
                            If IsAmong(rowKey, trigList) Then OKOpr2 = True
                            ' A trailing "§" is an empty pseudo-field value as written above.
                            If OKOpr2 And (exCh0 = "" Or exCh0 Like "*§") Then flgMissing = True : Exit For
                        Next
                        If flgMissing Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Le champ " & fieldName & " a été rendu obligatoire, il est bien présent " & vbCrLf)
                            SetLog("... mais certaines valeurs manquent dans le tableau !" & vbCrLf)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                    Next
                End If
                ' The helper tables exist only in the ADDNEW branch and are disposed there.
                dtGroups.Clear() : dtGroups.Dispose() : dtGroups = Nothing
                dtMandat.Clear() : dtMandat.Dispose() : dtMandat = Nothing
            End If
            ' dtCH is released here so the lookups below start from a fresh table.
            dtCH.Clear() : dtCH = Nothing

            ' A second pass over all columns resolves the record, site, habitat, observer and
            ' determiner columns to ids.
            For i = 0 To CSVCellArr.Length - 1
                champ = CSVCellArr(i)
                ' Records and sites are matched by id or by their _NOM column, and the table, id
                ' and name columns come from tableCode.
                If champ = "OBSE_RELV" OrElse champ = "OBSE_SITE" Then
                    ' The four characters after "OBSE_" give the table code, for example "RELV"
                    ' from "OBSE_RELV", which names the table, id and label columns.
                    tableCode = Mid(champ, 6, 4)
                    ' Every row of the table is loaded with its id and name, ordered by id.
                    retMsg = ActionMakeDataTable(dbMain, dtCH, tableCode & "_ID," & tableCode & "_NOM", "OBVEVIO_" & tableCode, "", tableCode & "_ID", 0, False, True)
                    dvSys = dtCH.DefaultView
                    contentType = ViewColumnContent(VC, champ)
                    If contentType = "MIXED" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Champ OBSE_" & tableCode & "_ID : Panachage ID-libellé interdit !" & vbCrLf)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    TOT = ""
                    If contentType = "INTEGER" Then
                        ' Only non-empty cells get a numeric id. The join below then keeps the ids
                        ' that exist.
                        For kOut = 0 To VC.Count - 1
                            champs = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode)))
                            If champs <> "" Then VC.Item(kOut).Item("OBSE_" & tableCode & "_ID") = Val(champs)
                        Next
                        SelectOldQuery = ""
                        JoinViews(VC, dvSys, "OBSE_" & tableCode & "_ID", tableCode & "_ID", True, "OBSE_" & tableCode & "_ID", tableCode & "_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    Else
                        SelectOldQuery = ""
                        ' Labels are matched exactly against the _NOM column of the table.
                        JoinViews(VC, dvSys, "OBSE_" & tableCode, tableCode & "_NOM", False, "OBSE_" & tableCode & "_ID", tableCode & "_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    End If
                    If TOT <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE : ", Color.Red)
                        SetLog("Erreur de jointure " & tableCode & " : " & vbCrLf)
                        SetLog(TOT)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    dtCH.Clear() : dtCH = Nothing
                    TOT = "" : VC.Sort = "LIGNE"
                    ' missingList keeps every unresolved name, so distinctList can offer to create
                    ' each one once.
                    missingList = New List(Of String)
                    distinctList = New List(Of String)
                    ' Unlike the habitat and source checks, an empty cell here is also listed,
                    ' since its id stays empty.
                    For kOut = 0 To VC.Count - 1
                        champs = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode & "_ID")))
                        If champs = "" Then
                            missingName = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode)))
                            TOT = TOT & "Ligne " & (kOut + 6).ToString & " > " & missingName & vbCrLf
                            missingList.Add(missingName)
                        End If
                    Next
                    If TOT <> "" And tableCode = "RELV" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                        SetLog("Champ OBSE_RELV_ID - Relevés absents ou erronés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        OKErrImport = True
                        ' Missing records or sites are created only if gAutoRelvSite allows it,
                        ' the user has the "A" right and answers Yes. OKErrImport is already set,
                        ' so the import is still cancelled and must be run again.
                        If missingList.Count > 0 And gAutoRelvSite Like "*R*" And InStr(OK_Relv, "A") > 0 Then
                            ' Distinct removes repeats, so a name that appears on several lines
                            ' creates a single record.
                            distinctList = missingList.Distinct().ToList()
                            ' DefaultButton2 makes "No" the default answer.
                            reponse = MsgBox("Voulez-vous créer ces relevés manquants, ce qui permettra ensuite de réaliser directement l'importation ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "CREATION DES RELEVES MANQUANTS")
                            If reponse = DialogResult.Yes Then
                                ' nErr counts failed inserts. The loop goes on after a failure, so
                                ' the other records are still created.
                                nErr = 0
                                OBSEOneDataline = ""
                                For kOut = 0 To distinctList.Count - 1
                                    champs = distinctList(kOut)
                                    insFields = "RELV_CATEG_CHOI_ID,RELV_NOM,RELV_CREA_DATH,RELV_CREA_USER_ID,RELV_LMOD_DATH,RELV_LMOD_USER_ID"
                                    insValues = "100008," & SON(champs) & "," & VON(Now, "D") & "," & SON(myUserID) & "," & VON(Now, "D") & "," & SON(myUserID)
                                    exCh0 = "-1"
                                    retMsg = ActionInsert(dbMain, "OBVEVIO_RELV", "RELV_ID", exCh0, insFields, insValues, OBSEOneDataline, False)
                                    If retMsg <> "" Then nErr = nErr + 1
                                Next
                                If nErr = 0 Then
                                    MsgBox(distinctList.Count & " relevé(s) créé(s)." & vbCrLf & "ATTENTION : l'importation va être annulée, n'oubliez pas de la relancer !", MsgBoxStyle.Information, "CREATION")
                                Else
                                    MsgBox(nErr & " erreur(s) dans la création des relevés", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                            End If
                        End If
                    End If
                    If TOT <> "" And tableCode = "SITE" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                        SetLog("Champ OBSE_SITE_ID - Sites absents ou erronés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        OKErrImport = True
                        ' Sites use the same flow as records, but need "S" in gAutoRelvSite and
                        ' "A" in OK_Site.
                        If missingList.Count > 0 And gAutoRelvSite Like "*S*" And InStr(OK_Site, "A") > 0 Then
                            distinctList = missingList.Distinct().ToList()
                            reponse = MsgBox("Voulez-vous créer ces sites manquants, ce qui permettra ensuite de réaliser directement l'importation ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "CREATION DES SITES MANQUANTS")
                            If reponse = DialogResult.Yes Then
                                nErr = 0
                                OBSEOneDataline = ""
                                For kOut = 0 To distinctList.Count - 1
                                    champs = distinctList(kOut)
                                    insFields = "SITE_CATEG_CHOI_ID,SITE_NOM,SITE_RNFCODE_CHOI_ID,SITE_CREA_DATH,SITE_CREA_USER_ID,SITE_LMOD_DATH,SITE_LMOD_USER_ID"
                                    insValues = "100007," & SON(champs) & ",100572," & VON(Now, "D") & "," & SON(myUserID) & "," & VON(Now, "D") & "," & SON(myUserID)
                                    exCh0 = "-1"
                                    retMsg = ActionInsert(dbMain, "OBVEVIO_SITE", "SITE_ID", exCh0, insFields, insValues, OBSEOneDataline, False)
                                    If retMsg <> "" Then nErr = nErr + 1
                                Next
                                If nErr = 0 Then
                                    MsgBox(distinctList.Count & " site(s) créé(s)." & vbCrLf & "ATTENTION : l'importation va être annulée, n'oubliez pas de la relancer !" & vbCrLf & "Et n'oubliez pas de compléter vos nouveaux sites (hiérarchie etc.)", MsgBoxStyle.Information, "CREATION")
                                Else
                                    MsgBox(nErr & " erreur(s) dans la création des sites", MsgBoxStyle.Exclamation, "ERREUR")
                                End If
                            End If
                        End If
                    End If
                ElseIf champ = "OBSE_HABI" Then
                    tableCode = Mid(champ, 6, 4)
                    ' Habitat labels are the category id, "#" and the habitat code, so a label
                    ' cell must use that exact form.
                    champs = "trim(" & FnSQLConcat(dbMain, "HABI_CATEG_CHOI_ID,'#',HABI_CODE") & ") AS HABI_LIBEL,HABI_ID"
                    ' Loads the habitat label and id for every habitat, ordered by id.
                    retMsg = ActionMakeDataTable(dbMain, dtCH, champs, "OBVEVIO_HABI", "", "HABI_ID", 0, False, True)
                    dvSys = dtCH.DefaultView
                    contentType = ViewColumnContent(VC, champ)
                    If contentType = "MIXED" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Champ OBSE_HABI_ID : Panachage Identifiant-libellé interdit ! " & vbCrLf)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    TOT = ""
                    If contentType = "INTEGER" Then
                        For kOut = 0 To VC.Count - 1
                            champs = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode)))
                            If champs <> "" Then VC.Item(kOut).Item("OBSE_" & tableCode & "_ID") = Val(champs)
                        Next
                        SelectOldQuery = ""
                        JoinViews(VC, dvSys, "OBSE_" & tableCode & "_ID", tableCode & "_ID", True, "OBSE_" & tableCode & "_ID", tableCode & "_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    Else
                        SelectOldQuery = ""
                        ' Labels are matched against the category id, "#" and code form built in
                        ' the query.
                        JoinViews(VC, dvSys, "OBSE_" & tableCode, tableCode & "_LIBEL", False, "OBSE_" & tableCode & "_ID", tableCode & "_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    End If
                    If TOT <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Erreur dans jointure HABI : " & vbCrLf)
                        SetLog(TOT)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    dtCH.Clear() : dtCH = Nothing
                    TOT = "" : VC.Sort = "LIGNE"
                    ' Empty habitat cells are allowed. Only a non-empty cell that did not resolve
                    ' is reported.
                    For kOut = 0 To VC.Count - 1
                        champs = Trim(SnN(VC.Item(kOut).Item("OBSE_HABI_ID")))
                        If Trim(SnN(VC.Item(kOut).Item("OBSE_HABI"))) <> "" Then
                            If champs = "" Then TOT = TOT & "Ligne " & (kOut + 6).ToString & " > " & Trim(SnN(VC.Item(kOut).Item("OBSE_HABI"))) & vbCrLf
                        End If
                    Next
                    If TOT <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                        SetLog("Champ OBSE_HABI_ID - Habitats absents ou erronés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        OKErrImport = True
                    End If
                ElseIf champ = "OBSE_OBSV" OrElse champ = "OBSE_DETM" Then
                    tableCode = Mid(champ, 6, 4)
                    ' Source labels are the compound name, a space and the reference.
                    champs = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ") AS SRCE_LIBEL,SRCE_ID"
                    ' Observers and determiners are both matched against OBVEVIO_SRCE, so the same
                    ' label form applies to both columns.
                    retMsg = ActionMakeDataTable(dbMain, dtCH, champs, "OBVEVIO_SRCE", "", "SRCE_ID", 0, False, True)
                    dvSys = dtCH.DefaultView
                    contentType = ViewColumnContent(VC, champ)
                    If contentType = "MIXED" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Champ OBSE_OBSV, OBSE_DETM : Panachage Identifiant-libellé source interdit ! " & vbCrLf)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    TOT = ""
                    If contentType = "INTEGER" Then
                        For kOut = 0 To VC.Count - 1
                            champs = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode)))
                            If champs <> "" Then VC.Item(kOut).Item("OBSE_" & tableCode & "_ID") = Val(champs)
                        Next
                        SelectOldQuery = ""
                        JoinViews(VC, dvSys, "OBSE_" & tableCode & "_ID", "SRCE_ID", True, "OBSE_" & tableCode & "_ID", "SRCE_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    Else
                        SelectOldQuery = ""
                        ' Label matching compares the cell with the compound name, a space and the
                        ' reference, all trimmed together.
                        JoinViews(VC, dvSys, "OBSE_" & tableCode, "SRCE_LIBEL", False, "OBSE_" & tableCode & "_ID", "SRCE_ID", SelectOldQuery)
                        If SelectOldQuery <> "" Then TOT = TOT & "Erreur jointure : " & SelectOldQuery & vbCrLf
                    End If
                    If TOT <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Erreur jointure " & tableCode & " : " & vbCrLf)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    dtCH.Clear() : dtCH = Nothing
                    TOT = "" : VC.Sort = "LIGNE"
                    ' Empty source cells are allowed here. Observers are still required in ADDNEW
                    ' through the earlier mandatory check.
                    For kOut = 0 To VC.Count - 1
                        champs = Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode & "_ID")))
                        If Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode))) <> "" Then
                            If champs = "" Then TOT = TOT & "Ligne " & (kOut + 6).ToString & " > " & Trim(SnN(VC.Item(kOut).Item("OBSE_" & tableCode))) & vbCrLf
                        End If
                    Next
                    If TOT <> "" And tableCode = "OBSV" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                        SetLog("Champ OBSE_OBSV_ID - Observateurs absents ou erronés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        OKErrImport = True
                    End If
                    If TOT <> "" And tableCode = "DETM" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                        SetLog("Champ OBSE_DETM_ID - Déterminateurs absents ou erronés : " & vbCrLf)
                        SetLog(TOT, Color.Blue)
                        OKErrImport = True
                    End If
                End If
            Next

            ' Sorting by LIGNE keeps the value checks and their messages in file order.
            VC.Sort = "LIGNE"
            For i = 0 To CSVCellArr.Length - 1
                champ = CSVCellArr(i)
                ' Each case runs only when that column is present in dtTmp.
                Select Case champ
                    Case "OBSE_COMMENT"
                        For kOut = 0 To VC.Count - 1
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            ' OddCharOff runs only on non-empty comments, and the result replaces
                            ' the cell.
                            If exCh0 <> "" Then VC.Item(kOut).Item(champ) = OddCharOff(exCh0)
                        Next
                    Case "OBSE_NOMBRE" ' ----------------------------------------------------------------
                        TOT = ""
                        For kOut = 0 To VC.Count - 1
                            itemp = LnN(VC.Item(kOut).Item("LIGNE"))
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            champ4 = ""
                            ' Check_Nombre_LostF returns any problem as a message in champ4. An
                            ' empty count is reported separately as absent.
                            Check_Nombre_LostF(exCh0, champ4)
                            If exCh0 = "" Then TOT = TOT & "Ligne " & itemp & " > valeur absente" & vbCrLf
                            If champ4 <> "" Then
                                ' Colons in the message are replaced by dashes before the message
                                ' is appended to the line report.
                                champ4 = Replace(champ4, ":", "-")
                                TOT = TOT & "Ligne " & itemp & " > " & exCh0 & " : " & champ4 & vbCrLf
                            End If
                        Next
                        If TOT <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red)
                            SetLog("Le champ OBSE_NOMBRE est vide ou non conforme" & vbCrLf)
                            SetLog(TOT, Color.Blue)
                            OKErrImport = True
                        End If
                    Case "OBSE_DATE", "OBSE_TIME" ' ----------------------------------------------------------
                        TOT = ""
                        ' tableCode here is just the four letters after "OBSE_", used in the log
                        ' title.
                        tableCode = Mid(champ, 6, 4)
                        For kOut = 0 To VC.Count - 1
                            itemp = LnN(VC.Item(kOut).Item("LIGNE"))
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            If champ = "OBSE_DATE" Then
                                ' The date part ends at the first "#" or, failing that, at the
                                ' first space. The rest is kept in ChaineDate and appended after
                                ' conversion.
                                pos = InStr(exCh0, "#")
                                If pos = 0 Then pos = InStr(exCh0, " ")
                                If pos = 0 Then
                                    ChaineDate = ""
                                Else
                                    ChaineDate = Trim(Mid(exCh0, pos + 1, 255))
                                    exCh0 = Trim(Mid(exCh0, 1, pos - 1))
                                End If
                                ' Compact dates are expanded before checking: yyyyMMdd becomes
                                ' dd/MM/yyyy, yyyyMM becomes MM/yyyy, and yyyy stays as is. Any
                                ' text after the first "#" or space is kept and appended again.
                                If exCh0 Like "[0-9][0-9][0-9][0-9][0-9][0-9][0-9][0-9]" Or
                                   exCh0 Like "[0-9][0-9][0-9][0-9][0-9][0-9]" Or
                                   exCh0 Like "[0-9][0-9][0-9][0-9]" Then ' yyyyMMdd, yyyyMM or yyyy
                                    Select Case exCh0.Length
                                        Case 8 : exCh0 = Mid(exCh0, 7, 2) & "/" & Mid(exCh0, 5, 2) & "/" & Mid(exCh0, 1, 4)
                                        Case 6 : exCh0 = Mid(exCh0, 5, 2) & "/" & Mid(exCh0, 1, 4)
                                        Case 4 : exCh0 = Mid(exCh0, 1, 4)
                                        Case Else : TOT = TOT & "Ligne " & itemp & " > date incorrecte" & vbCrLf
                                    End Select
                                    exCh0 = Trim(Trim(exCh0) & " " & ChaineDate)
                                Else
                                    ' Other date forms only have "#" turned into spaces before the
                                    ' rest is appended again.
                                    exCh0 = Trim(Replace(exCh0, "#", " ")) & " " & ChaineDate
                                End If
                                champ4 = ""
                                Check_Datt_LostF(exCh0, "ADDNEW", champ4)
                                ' An empty date is reported as absent, even in EDIT.
                                If exCh0 = "" Then TOT = TOT & "Ligne " & itemp & " > valeur absente" & vbCrLf
                                If champ4 <> "" Then
                                    champ4 = Replace(champ4, ":", "-")
                                    TOT = TOT & "Ligne " & itemp & " > " & exCh0 & " : " & champ4 & vbCrLf
                                End If
                                If exCh0 <> "" And champ4 = "" Then
                                    ' The stored form replaces the cell only when the date passed
                                    ' the check.
                                    champs = StoredDate(exCh0) : VC.Item(kOut).Item(champ) = champs
                                End If
                            Else
                                ' A time may be empty. Only a non-empty time is checked and
                                ' stored.
                                exCh0 = Trim(Replace(exCh0, "#", " "))
                                If exCh0 <> "" Then
                                    champ4 = ""
                                    Check_Time_LostF(exCh0, champ4)
                                    If champ4 <> "" Then
                                        champ4 = Replace(champ4, ":", "-")
                                        TOT = TOT & "Ligne " & itemp & " > " & exCh0 & " : " & champ4 & vbCrLf
                                    End If
                                    ' StoredTime replaces the cell only when the check returned no
                                    ' message.
                                    If exCh0 <> "" And champ4 = "" Then VC.Item(kOut).Item(champ) = StoredTime(exCh0)
                                End If
                            End If
                        Next kOut
                        If TOT <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red)
                            SetLog("Le champ OBSE_" & tableCode & " est incorrect" & vbCrLf)
                            SetLog(TOT, Color.Blue)
                            OKErrImport = True
                        End If
                    Case "OBSE_LAT", "OBSE_LON" ' -------------------------------------------
                        TOT = ""
                        tableCode = Mid(champ, 6, 4)
                        For kOut = 0 To VC.Count - 1
                            itemp = LnN(VC.Item(kOut).Item("LIGNE"))
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            champ4 = ""
                            If exCh0 <> "" Then
                                If champ = "OBSE_LAT" Then
                                    ' Latitudes are checked against 90 and longitudes against 180
                                    ' by the same routine.
                                    lLatMax = 90 : Check_Coor_LostF(lLatMax, exCh0, champ4)
                                Else
                                    lLatMax = 180 : Check_Coor_LostF(lLatMax, exCh0, champ4)
                                End If
                                If champ4 <> "" Then
                                    If champ4 <> "" Then
                                        champ4 = Replace(champ4, ":", "-")
                                        TOT = TOT & "Ligne " & itemp & " > " & exCh0 & " : " & champ4 & vbCrLf
                                    End If
                                End If
                                ' StoredCoor replaces the cell only when the check returned no
                                ' message.
                                If exCh0 <> "" And champ4 = "" Then VC.Item(kOut).Item(champ) = StoredCoor(exCh0)
                            End If
                        Next kOut
                        If TOT <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red)
                            SetLog("Le champ OBSE_" & tableCode & " est incorrect" & vbCrLf)
                            SetLog(TOT, Color.Blue)
                            OKErrImport = True
                        End If
                    Case "OBSE_CAR" ' ----------------------------------------------------------
                        TOT = ""
                        For kOut = 0 To VC.Count - 1
                            itemp = LnN(VC.Item(kOut).Item("LIGNE"))
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            champ4 = ""
                            If exCh0 <> "" Then
                                ' The text is upper-cased so that "point (" and "POINT (" are both
                                ' recognised.
                                Choi = UCase(exCh0)
                                If Mid(Choi, 1, 6) = "POINT " Then
                                    ' WKT POINT
                                    pos = InStr(8, Choi, " ") ' space after the first coordinate
                                    ' The values are read after "POINT (", split at the next
                                    ' space, and divided by 1000 when they do not fit longitude
                                    ' and latitude. For
                                    ' example, "POINT (652000 6862000)" gives 652 and 6862. The
                                    ' first value is below 1100 and the second lies between 6000
                                    ' and 7200, so the result is L93F with RGF93.
                                    lLatVal = Val(Mid(Choi, 8, pos - 8))
                                    lLonVal = Val(Mid(Choi, pos + 1, Len(Choi) - pos - 1))
                                    lCarString = ""
                                    ' Small values are taken as longitude then latitude, so
                                    ' OBSE_LAT gets the second number and OBSE_LON the first, each
                                    ' with ten decimals and the "XD" prefix. OBSE_CAR is then
                                    ' cleared.
                                    If Abs(lLatVal) < 181 And Abs(lLonVal) < 91 Then
                                        ' this is LATLON format ...
                                        VC.Item(kOut).Item("OBSE_LAT") = "XD" & EnsureDot(Format(lLonVal, "#.0000000000"))
                                        VC.Item(kOut).Item("OBSE_LON") = "XD" & EnsureDot(Format(lLatVal, "#.0000000000"))
                                        VC.Item(kOut).Item(champ) = ""
                                        lCarString = "LATLON"
                                    Else
                                        ' Values too large for degrees are divided by 1000 before
                                        ' the grid ranges are tested.
                                        lLatVal = lLatVal / 1000 : lLonVal = lLonVal / 1000
                                        If lLatVal < 1100 And (lLonVal > 6000 And lLonVal < 7200) Then lCarString = "L93F" : lGridDatum = "RGF93"
                                        ' A second value between 2000 and 2999 selects LIIEF with
                                        ' NTF. If both ranges fail, lCarString stays empty.
                                        If lLatVal < 1100 And (lLonVal > 2000 And lLonVal < 2999) Then lCarString = "LIIEF" : lGridDatum = "NTF"
                                        ' The grid form of OBSE_CAR is code, X, Y and datum,
                                        ' separated by spaces, with ten decimals.
                                        Choi = lCarString & " " & EnsureDot(Format(lLatVal, "0.0000000000")) & " " & EnsureDot(Format(lLonVal, "0.0000000000")) & " " & lGridDatum
                                        VC.Item(kOut).Item(champ) = Choi
                                        VC.Item(kOut).Item("OBSE_LAT") = ""
                                        VC.Item(kOut).Item("OBSE_LON") = ""
                                    End If
                                    ' Points that fit neither lat/lon nor the two grid ranges
                                    ' leave lCarString empty and are reported.
                                    If lCarString = "" Then TOT = TOT & "Ligne " & itemp & " > ERREUR calcul champ WKT POINT" & vbCrLf
                                Else
                                    ' X Y + Datum
                                    champ4 = DecodeGrid(exCh0, lCarString, lGridLam, gridDat, gridLam, lGridDatum)
                                    If champ4 <> "" Then
                                        champ4 = Replace(champ4, ":", "-")
                                        TOT = TOT & "Ligne " & itemp & " > " & exCh0 & " : " & champ4 & vbCrLf
                                    End If
                                End If
                            End If
                        Next kOut
                        If TOT <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red)
                            SetLog("Le champ OBSE_CAR ou le calcul WKT est incorrect" & vbCrLf)
                            SetLog(TOT, Color.Blue)
                            OKErrImport = True
                        End If
                    ' These columns are written as read; only the optional size check applies.
                    Case "OBSE_DUR", "OBSE_ALT", "OBSE_AGE"
                    Case "OBSE_TPTAIR"
                    Case "OBSE_MULTICR"
                    Case "OBSE_SIG_OBJ_ID"
                    ' idSINPOccTax values are trimmed so that no spaces reach OBSE_UUID.
                    Case "idSINPOccTax"
                        For kOut = 0 To VC.Count - 1
                            exCh0 = Trim(SnN(VC.Item(kOut).Item(champ)))
                            If exCh0 <> "" Then VC.Item(kOut).Item(champ) = Trim(exCh0)
                        Next
                End Select
            Next
            ' DATORIG stores LIGNE as text. DEDUPCHAIN is added empty for the write stage.
            dtTmp.Columns.Add("DATORIG", GetType(String))
            dtTmp.Columns.Add("DEDUPCHAIN", GetType(String))
            VC = dtTmp.DefaultView : VC.Sort = "LIGNE"
            For kOut = 0 To VC.Count - 1
                ' Format with no pattern gives the plain text of the line number.
                VC.Item(kOut).Item("DATORIG") = Format(VC.Item(kOut).Item("LIGNE"))
            Next
            ' The two new columns are added to ImportFieldList so the static field selection can
            ' see them.
            ImportFieldList = ImportFieldList & ",DATORIG,DEDUPCHAIN"

            ' ----------------- static fields and pseudo-fields to be written -----------------
            champs = "OBSE_NOM,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI_ID,OBSE_PCOLE_CHOI_ID,OBSE_VALIDAT_CHOI_ID,OBSE_CONFID_CHOI_ID,OBSE_PLACE,OBSE_LAT,OBSE_LON,OBSE_CAR,OBSE_ALT,OBSE_SIG_OBJ_ID,OBSE_STADE_CHOI_ID,OBSE_AGE,OBSE_AGEUNIT_CHOI_ID,OBSE_ABOND_CHOI_ID,OBSE_NOMBRE,OBSE_PRECIS_CHOI_ID,OBSE_SOCI_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_COMPDIR_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_CONTACT2_CHOI_ID,OBSE_ACTIV_CHOI_ID,OBSE_CARACT_CHOI_ID,OBSE_ETAT_CHOI_ID,OBSE_DERANGO_CHOI_ID,OBSE_DERANGI_CHOI_ID,OBSE_NEBUL_CHOI_ID,OBSE_PRECIP_CHOI_ID,OBSE_VENT_CHOI_ID,OBSE_VENTDIR_CHOI_ID,OBSE_VISIB_CHOI_ID,OBSE_SOL_CHOI_ID,OBSE_TPTAIR,OBSE_EAU_CHOI_ID,OBSE_EAUDIR_CHOI_ID,OBSE_MULTICR,OBSE_TAXOREF,OBSE_BAGUE,OBSE_COMMENT,OBSE_ZP_ID"
            champs &= ",idSINPOccTax"
            Array.Clear(CSVCellArr, 0, CSVCellArr.Length)
            CSVCellArr = ImportFieldList.Split(New Char() {","c})
            staticFieldList = "" : comma = ""
            ' staticFieldList follows dtTmp column order, and the insert values are built in the
            ' same order.
            For i = 0 To CSVCellArr.Length - 1
                If IsAmong(CSVCellArr(i), champs) Then
                    staticFieldList = staticFieldList & comma & CSVCellArr(i)
                    comma = ","
                End If
            Next
            Array.Clear(CSVCellArr, 0, CSVCellArr.Length)
            ' dynamicFieldList keeps the pseudo-fields that are columns of dtTmp, in pseudoList
            ' order.
            CSVCellArr = pseudoList.Split(New Char() {","c})
            dynamicFieldList = "" : comma = ""
            For i = 0 To CSVCellArr.Length - 1
                If IsAmong(CSVCellArr(i), ImportFieldList) Then
                    dynamicFieldList = dynamicFieldList & comma & CSVCellArr(i)
                    comma = ","
                End If
            Next
            MDIMsg("Début de la recherche dans la base de doublons suspectés ...")

            ' Observations whose validation id is recycleBinValidatID are left out of the count
            ' and of the duplicate search.
            champs = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS null) "
            exCh0 = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE ", champs, True)
            OKDupSearch = True
            ' The database-wide search runs only when OKAskme is set and, when the database count
            ' plus the imported rows exceeds 10000, the user answers Yes.
            If Not OKAskme Then
                OKDupSearch = False
            Else
                ' For example, 9500 stored observations plus 600 imported rows exceed 10000 and
                ' trigger the question.
                If nRowsTot + Val(exCh0) > 10000 Then
                    reponse = MsgBox("Votre base de données contient " & exCh0 & " observations, et la recherche de doublons dans toute la base peut prendre du temps. Voulez-vous l'effectuer maintenant (Oui), ou l'annuler à ce stade (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "RECHERCHE DE DOUBLONS SUSPECTÉS")
                    If reponse = DialogResult.No Then OKDupSearch = False
                Else
                    OKDupSearch = True
                End If
            End If
            If OKDupSearch Then
                Choi = ""
                ' Only the JETMDB and PostgreSQL engines build a key. Any other value of dbMain
                ' leaves Choi empty.
                Select Case dbMain
                    Case "JETMDB"
                        ' The key must contain the same parts, in the same order, as the key built
                        ' from the file rows below, and be truncated to 192 characters. Only then
                        ' do database rows and imported rows sort next to each other.
                        Choi &= "Mid((OBSE_TAXO_ID & '_' & OBSE_SITE_ID & '_' & OBSE_NOMBRE & '_' & Mid(OBSE_DATE, 1, 15) & '_' & "
                        Choi &= "Mid(OBSE_TIME, 1, 12) & '_'  & Val(OBSE_OBSV_ID & '') & '_'  & Mid(OBSE_PLACE, 1, 6) & '_' & "
                        Choi &= "Mid(OBSE_LAT, 3, 10) & '_'  & Mid(OBSE_LON, 3, 10) & '_'  & OBSE_CAR & '_' & "
                        Choi &= "Val(OBSE_PCOLE_CHOI_ID & '') & '_'  & Val(OBSE_COMP_CHOI_ID & '') & '_'  & "
                        Choi &= "Val(OBSE_HABI_ID & '') & '_' & Val(OBSE_STADE_CHOI_ID & '') & '_' & Val(OBSE_CONTACT_CHOI_ID & '') & '_' & "
                        Choi &= "Val(OBSE_ABOND_CHOI_ID & '')), 1, 192) "
                    Case "PGSQLLOC", "PGSQLWEB"
                        ' coalesce turns NULL into "" or "0", the same values that empty cells
                        ' give on the file side, so the two keys can be equal.
                        Choi &= "substring((OBSE_TAXO_ID || '_' || OBSE_SITE_ID || '_' || OBSE_NOMBRE || '_' || substring(OBSE_DATE from 1 for 15) || '_' || "
                        Choi &= "coalesce(substring(OBSE_TIME from 1 for 12),'') || '_'  || coalesce(OBSE_OBSV_ID,'0') || '_'  || coalesce(substring(OBSE_PLACE from 1 for 6),'') || '_' || "
                        Choi &= "coalesce(substring(OBSE_LAT from 3 for 10),'') || '_'  || coalesce(substring(OBSE_LON from 3 for 10),'') || '_'  || coalesce(OBSE_CAR,'') || '_' || "
                        Choi &= "coalesce(OBSE_PCOLE_CHOI_ID,'0') || '_'  || coalesce(OBSE_COMP_CHOI_ID,'0') || '_'  || "
                        Choi &= "coalesce(OBSE_HABI_ID,'0') || '_' || coalesce(OBSE_STADE_CHOI_ID,'0') || '_' || coalesce(OBSE_CONTACT_CHOI_ID,'0') || '_' || "
                        Choi &= "coalesce(OBSE_ABOND_CHOI_ID,'0')) from 1 for 192) "
                End Select
                champs = "(OBSE_VALIDAT_CHOI_ID <> " & recycleBinValidatID & " OR OBSE_VALIDAT_CHOI_ID IS null) "
                ' The query returns OBSE_ID and the key for every observation outside the recycle
                ' bin.
                OBSEOneDataline = "SELECT OBSE_ID, " & Choi & " FROM OBVEVIO_OBSE WHERE " & champs
                retMsg = DumpQueryToFileSpecialOBSE(OBSEOneDataline, "temp$obseall.txt", "OBSE", "OBSE Id ", OKDump)

                ' The dump file is reopened in append mode, so the file rows follow the database
                ' rows before sorting.
                Dim DumpSpecial As New StreamWriter(appUserFolder & "temp$obseall.txt", True, Encoding.GetEncoding("iso-8859-1"))
                ' In EDIT no file rows are appended. Every line then comes from the database, and
                ' no pair can be reported.
                If importOperation = "ADDNEW" Then
                    For kOut = 0 To dtTmp.Rows.Count - 1
                        Choi = ""
                        ' SnNValue reads the same columns as the database key, in the same order
                        ' and with the same truncations.
                        Choi = Choi & SnNValue(dtTmp, kOut, "OBSE_TAXO_ID") & "_" & SnNValue(dtTmp, kOut, "OBSE_SITE_ID") & "_" & SnNValue(dtTmp, kOut, "OBSE_NOMBRE") & "_" & Mid(SnNValue(dtTmp, kOut, "OBSE_DATE"), 1, 15) & "_"
                        Choi = Choi & Mid(SnNValue(dtTmp, kOut, "OBSE_TIME"), 1, 12) & "_" & SnNValue(dtTmp, kOut, "OBSE_OBSV_ID") & "_" & Mid(SnNValue(dtTmp, kOut, "OBSE_PLACE"), 1, 6) & "_"
                        ' Characters from position 3 are used for OBSE_LAT and OBSE_LON on both
                        ' sides, which skips the two-character prefix such as the "XD" written for
                        ' WKT points.
                        Choi = Choi & Mid(SnNValue(dtTmp, kOut, "OBSE_LAT"), 3, 10) & "_" & Mid(SnNValue(dtTmp, kOut, "OBSE_LON"), 3, 10) & "_" & SnNValue(dtTmp, kOut, "OBSE_CAR") & "_"
                        Choi = Choi & SnNValue(dtTmp, kOut, "OBSE_PCOLE_CHOI_ID") & "_" & SnNValue(dtTmp, kOut, "OBSE_COMP_CHOI_ID") & "_"
                        Choi = Choi & SnNValue(dtTmp, kOut, "OBSE_HABI_ID") & "_" & SnNValue(dtTmp, kOut, "OBSE_STADE_CHOI_ID") & "_" & SnNValue(dtTmp, kOut, "OBSE_CONTACT_CHOI_ID") & "_"
                        Choi &= SnNValue(dtTmp, kOut, "OBSE_ABOND_CHOI_ID")
                        ' The label after the key holds "Ligne n°" and the line, which contains no
                        ' "OBSE", so it is told apart from database labels.
                        Choi = Mid(Choi, 1, 192) & AFF("Ligne n° " & SnNValue(dtTmp, kOut, "LIGNE"))
                        ' Line breaks inside values are removed so every record stays on one line
                        ' of the sorted file.
                        champs = Replace(Choi, vbLf, "<br>")
                        Choi = Replace(champs, vbCr, "")
                        DumpSpecial.WriteLine(Choi)
                    Next
                End If
                DumpSpecial.Close()
                ' The merged file is sorted into temp$obseallSorted.txt, so equal keys become
                ' adjacent.
                retMsg = SortTextFile(appUserFolder & "temp$obseall.txt", appUserFolder & "temp$obseallSorted.txt", False)
                Dim DumpIn As New StreamReader(appUserFolder & "temp$obseallSorted.txt", Encoding.GetEncoding("iso-8859-1"))
                ' A first read only counts lines for the progress percentage.
                nLines = 0
                While DumpIn.Peek() > -1
                    champs = DumpIn.ReadLine()
                    nLines = nLines + 1
                End While
                DumpIn.Close()
                Dim DumpSorted As New StreamReader(appUserFolder & "temp$obseallSorted.txt", Encoding.GetEncoding("iso-8859-1"))
                prevKey = "" : prevLabel = ""
                exCh0 = "" : comma = ""
                ' The progress bar is refreshed about 500 times whatever the file size. The lines
                ' are counted in a first pass so the percentage can be computed.
                t1 = 1 : nDone = 0 : nRowsTreated = CInt(Max(1, nLines / 500))
                ProPCent.Value = 0 : ProPCent.Visible = True
                While DumpSorted.Peek() > -1
                    CSVLine = DumpSorted.ReadLine()
                    pos = InStr(CSVLine, "ª")
                    ' Each sorted line holds the key up to the first "ª" and the label after it.
                    dupKey = Mid(CSVLine, 1, pos - 1)
                    dupLabel = Mid(CSVLine, pos + 1, Len(CSVLine) - pos)
                    If dupKey = prevKey Then
                        posOld = InStr(prevLabel, "OBSE")
                        posNew = InStr(dupLabel, "OBSE")
                        ' Only adjacent lines with equal keys are compared, and a pair is reported
                        ' only when exactly one label contains "OBSE", meaning one side comes from
                        ' the database. Two file rows or two database rows with the same key are
                        ' not reported here. Three equal keys give the pairs 1-2 and 2-3.
                        If (posOld = 0 And posNew > 0) Or (posNew = 0 And posOld > 0) Then
                            exCh0 = exCh0 & comma & vbTab & " " & prevLabel & " doublon suspecté de " & dupLabel
                            comma = vbCrLf
                        End If
                    End If
                    ' The current line becomes the reference for the next comparison, whether or
                    ' not a pair was reported.
                    prevKey = dupKey : prevLabel = dupLabel
                    nDone = nDone + 1
                    If (nDone Mod nRowsTreated) = 0 Then
                        ' Min caps the bar at 100.
                        ProPCent.Value = CInt(Min(nDone * 100 / t1 / nLines, 100))
                        ProPCent.Refresh()
                    End If
                End While
                ProPCent.Value = 0 : ProPCent.Visible = False : ProPCent.Refresh()
                DumpSorted.Close()

                ' Likely duplicates are only a warning and do not block the import.
                If Trim(exCh0) <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green)
                    SetLog("Lignes apparemment déjà présentes dans les observations : " & vbCrLf)
                    SetLog(exCh0, Color.Blue)
                    flgWarning = True
                Else
                    SetLog(vbCrLf & vbCrLf & "> RESULTAT - ", Color.Green)
                    SetLog("Aucune ligne détectée comme déjà présente dans les observations" & vbCrLf)
                End If
            Else
                MDIMsg("")
            End If
            MDIMsg("")

            ' This is the same default view sorted by LIGNE above, so row order is kept.
            VC = dtTmp.DefaultView
            ' Without OKAskme the answer stays No, so the size check is skipped in silent runs.
            reponse = DialogResult.No
            If OKAskme Then reponse = MsgBox("Vous pouvez maintenant vérifier les dépassements éventuels de capacité de champs. Cette vérification prendra du temps, et peut ne pas être utile." & vbCrLf &
                             "Voulez-vous néanmoins l'effectuer (Oui), ou l'annuler (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "Vérification capacité des champs ?")
            If reponse = DialogResult.Yes Then
                staticFields = Nothing
                dynamicFields = Nothing
                If staticFieldList <> "" Then staticFields = Split(staticFieldList, ",")
                If dynamicFieldList <> "" Then dynamicFields = Split(dynamicFieldList, ",")
                nDone = 0
                For kOut = 0 To VC.Count - 1
                    If staticFieldList <> "" Then
                        For iField As Integer = 0 To staticFields.Length - 1
                            champs = SnN(VC.Item(kOut).Item(staticFields(iField)))
                            colType = TypeOfColumn(staticFields(iField), OK_Long, "System.String")
                            ' When the type code is "S", the length from OK_Long is appended. For
                            ' example, "S" with 50 gives "S50".
                            If colType = "S" Then colType = "S" & Format(OK_Long)
                            ' VON is called here only for its length check; gSizeExceeded is read
                            ' afterwards and cleared, and each offending row is reported once.
                            champs = VON(champs, colType) ' colType holds the field length
                        Next
                        If gSizeExceeded <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Libellé(s) trop long(s) ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                            SetLog("pour des valeurs comme '" & gSizeExceeded & " etc.'", Color.Blue)
                            OKErrImport = True
                            gSizeExceeded = ""
                        End If
                    End If
                    ' Pseudo-field cells are expected in the list§code§value form written during
                    ' the pertinence check.
                    If dynamicFieldList <> "" Then
                        For i = 0 To dynamicFields.Length - 1
                            champ = dynamicFields(i)
                            Choi = SnN(VC.Item(kOut).Item(dynamicFields(i)))
                            If InStr(Choi, "§") > 0 Then
                                valueParts = Split(Choi, "§")
                                ' Only the value part of the pseudo-field is checked for size.
                                champs = SON(valueParts(2))
                                If gSizeExceeded <> "" Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                    SetLog("Libellé(s) trop long(s) (pseudo-champs) ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                    SetLog("pour des valeurs comme '" & gSizeExceeded & " etc.'", Color.Blue)
                                    OKErrImport = True
                                    gSizeExceeded = ""
                                End If
                            Else
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog("Erreur empêchant l'insertion du pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                SetLog(retMsg, Color.Blue)
                                OKErrImport = True
                            End If
                        Next
                    End If
                Next
                staticFields = Nothing
            End If

            ' OKImportDone stays false unless one of the two write branches finishes.
            OKImportDone = False
            ' Apart from records or sites created on request, nothing has been written at this
            ' point.
            If OKErrImport Then
                ' Silent runs log the cancellation instead of showing a message box.
                If OKAskme Then
                    MsgBox("L'opération d'importation ne peut pas être effectuée en raison de la présence d'erreurs." & vbCrLf &
                           "Corriger les erreurs et recommencer.", MsgBoxStyle.Exclamation, "OPERATION ANNULEE")
                Else
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                    SetLog("L'opération d'importation ne peut pas être effectuée en raison de la présence d'erreurs." & vbCrLf)
                End If
                ' SaveI records the cancelled run together with the header line.
                SaveI("DirectImport(hasErrors):" & headerLine)
                MouseBack()
                GoTo FinImport
            End If

            ' Silent runs skip both confirmations and write at once.
            If OKAskme Then
                If flgWarning Then
                    reponse = MsgBox("Des avertissements ont été émis, il est conseillé de corriger les points signalés. Cependant l'opération d'importation réelle peut avoir lieu." & vbCrLf &
                                     "Voulez-vous lancer l'importation maintenant (Oui), ou la reporter pour la mettre au point (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "CONFIRMATION")
                    If reponse = DialogResult.No Then
                        MouseBack()
                        GoTo FinImport
                    End If
                Else
                    reponse = MsgBox("Tout semble correct. L'opération peut donc avoir lieu." & vbCrLf &
                                     "Voulez-vous la lancer dès maintenant (Oui), ou la reporter à un moment plus opportun (Non) ?", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "CONFIRMATION")
                    If reponse = DialogResult.No Then
                        MouseBack()
                        GoTo FinImport
                    End If
                End If
            End If
            If IsAmong("idSINPOccTax", ImportFieldList) Then
                For kOut = 0 To VC.Count - 1
                    champs = SnN(VC.Item(kOut).Item("idSINPOccTax"))
                    ' Only non-empty values are copied, each prefixed with "/".
                    If champs <> "" Then VC.Item(kOut).Item("OBSE_UUID") = "/" & champs
                Next
                ' idSINPOccTax values go to OBSE_UUID with a leading "/", and the static list
                ' names that column so the insert writes it.
                staticFieldList = Replace(staticFieldList, "idSINPOccTax", "OBSE_UUID")
            End If
            ' Each slot holds a zone-of-presence update and its WHERE clause for the row at that
            ' position in the current group.
            Dim affect(199) As String, temp(199) As String
            ' The timer starts after all checks, so the shown duration covers only the writes.
            start = MVT()
            If importOperation = "ADDNEW" Then
                ' ------------------- NOUVELLES INSERTIONS --------------------
                SaveI("DirImpAddNew(" & VC.Count.ToString & "):" & headerLine)
                staticFields = Split(staticFieldList, ",")
                ' The four audit values appended below must follow this field order: creation
                ' date, creation user, modification date, modification user.
                insertFields = staticFieldList & ACF("OBSE_CREA_DATH,OBSE_CREA_USER_ID,OBSE_LMOD_DATH,OBSE_LMOD_USER_ID")
                dynamicFields = Nothing
                ProPCent.Value = 0 : ProPCent.Visible = True : nDone = 0
                VC.Sort = "LIGNE"
                LastZpExcel = "" : LastZpID = "" : newIdList = ""
                ' The group size decides how many rows share one INSERT and how many id
                ' placeholders are live at once.
                GroupSize = 1 ' number of observations inserted at once
                ' PostgreSQL receives 40 observations per INSERT; the other engines receive one.
                If dbMain Like "PGSQL*" Then GroupSize = 40
                exQuery = "" : odatLines = "" : rowInGroup = 0
                For i = 0 To 198
                    affect(i) = "" : temp(i) = ""
                Next
                ' Rows are written in LIGNE order, so the ids returned follow the file order
                ' within each group.
                For kOut = 0 To VC.Count - 1
                    ' rowInGroup is 1-based and matches the n in the µµµnµµµ placeholders.
                    rowInGroup = rowInGroup + 1
                    curPcole = SnN(VC.Item(kOut).Item("SPCOLE"))
                    curGroup = SnN(VC.Item(kOut).Item("SGROUP"))
                    exAddNew = "" : comma = ""
                    ' Values follow staticFields order, each formatted by VON for its column type
                    ' and separated by foi.
                    For iField As Integer = 0 To staticFields.Length - 1
                        champs = SnN(VC.Item(kOut).Item(staticFields(iField)))
                        colType = TypeOfColumn(staticFields(iField), OK_Long, "System.String")
                        If colType = "S" Then colType = "S" & Format(OK_Long)
                        exAddNew = exAddNew & comma & VON(champs, colType)
                        comma = foi
                    Next
                    ' One timestamp serves as both creation and modification date for the row.
                    nowString = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                    exAddNew = exAddNew & AFF(VON(nowString, "D")) & AFF(SON(myUserID)) & AFF(VON(nowString, "D")) & AFF(SON(myUserID))
                    OBSEOneDataline = ""
                    ' Each tuple is wrapped in parentheses and followed by cen, so the group can
                    ' be sent as one list.
                    exQuery = exQuery & "(" & exAddNew & ")" & cen
                    ' pseudo-fields
                    If dynamicFieldList <> "" Then
                        dynamicFields = Split(dynamicFieldList, ",")
                        For i = 0 To dynamicFields.Length - 1
                            champ = dynamicFields(i)
                            Choi = SnN(VC.Item(kOut).Item(dynamicFields(i)))
                            If InStr(Choi, "§") > 0 Then
                                valueParts = Split(Choi, "§")
                                ' The value part is trimmed before the empty test, so a value made
                                ' only of spaces writes nothing.
                                TgrList = valueParts(0) : choiCode = valueParts(1) : exCh0 = Trim(valueParts(2))
                            Else
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog("Erreur lors de l'insertion du pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                SetLog(retMsg, Color.Blue)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                            If exCh0 <> "" Then
                                ' The observation id is not known yet, so the row's 1-based
                                ' position in the current group is written as a µµµn µµµ
                                ' placeholder. After the group's INSERT returns its ids it is
                                ' replaced by the nth id. Empty values produce no tuple.
                                Choi = "µµµ" & rowInGroup.ToString & "µµµ," & SON(TgrList) & "," & choiCode & "," & SON(exCh0)
                                odatLines = odatLines & "(" & Choi & ")" & cen
                            End If
                        Next
                    End If
                    If IsAmong("OBSE_ZP_ID", insertFields) Then
                        zpValue = SnN(VC.Item(kOut).Item("OBSE_ZP_ID"))
                        ' The previous row in LIGNE order gives the chain to compare with.
                        If kOut > 0 Then LastZpExcel = SnN(VC.Item(kOut - 1).Item("OBSE_ZP_ID"))
                        If Trim(zpValue) <> "" Then
                            Dim lLatString As String = ""
                            Dim lLonString As String = ""
                            Dim zpLen As String = ""
                            Dim zpArea As String = ""
                            Dim zpWire As String = ""
                            ' Computes the centroid and other figures from the chain. The centroid
                            ' becomes the observation's OBSE_LAT and OBSE_LON.
                            retMsg = CentroidLenAreaLLWire(zpValue, lLatString, lLonString, zpLen, zpArea, zpWire)
                            ' A polygon is stored only when the chain differs from the previous
                            ' row in LIGNE order, and that row's id is reused otherwise. Only
                            ' consecutive identical rows share a polygon: rows 6 and 7 equal and
                            ' row 8 different store two polygons.
                            If zpValue = LastZpExcel Then
                                ZpID = LastZpID
                            Else
                                ' StoreAutoPolygon reads these two globals, so they are set just
                                ' before the call.
                                gOKStoreVertex = True
                                gVertexChain = zpValue
                                StoreAutoPolygon(ZpID, lLatString, lLonString, exCh0)
                            End If
                            retMsg = ""
                            ' The UPDATE for the zone of presence is kept in the row's slot until
                            ' the group's ids are known. The slots are sized for 200 rows, which
                            ' covers GroupSize 40.
                            affect(rowInGroup - 1) = "UPDATE OBVEVIO_OBSE SET OBSE_LAT = " & SON(lLatString) &
                                ", OBSE_LON = " & SON(lLonString) & ", OBSE_ZP_ID = " & ZpID
                            temp(rowInGroup - 1) = "OBSE_ID = µµµ" & rowInGroup.ToString & "µµµ"
                            LastZpID = ZpID
                        End If
                    End If

                    ' A group is flushed every GroupSize rows and at the last row. For example, 95
                    ' rows with GroupSize 40 give inserts of 40, 40 and 15. This method does not
                    ' undo groups already written if a later group fails.
                    If (kOut + 1) Mod GroupSize = 0 Or kOut = VC.Count - 1 Then
                        ' INSERT of the group of observations
                        champs = LastCharOff(exQuery)
                        ' One tuple is passed without its outer parentheses; several tuples are
                        ' passed as a parenthesised list separated by cen.
                        If GroupSize = 1 Or InStr(champs, cen) = 0 Then champs = Mid(champs, 2, Len(champs) - 2)
                        exItem = "-1"
                        ' After the call, exItem holds the new ids as a comma-separated list in
                        ' tuple order, which the placeholders below depend on.
                        retMsg = ActionInsert(dbMain, "OBVEVIO_OBSE", "OBSE_ID", exItem, insertFields, champs, OBSEOneDataline, True)
                        ' A failing group stops the run. Earlier groups and their pseudo-fields
                        ' are already written.
                        If retMsg <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                            SetLog("Erreur lors de la création de la ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                            SetLog(retMsg, Color.Blue)
                            MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                            GoTo FinImport
                        End If
                        newIdList = exItem
                        newIds = Split(newIdList, ",")
                        ' pseudo-fields of the group
                        If odatLines <> "" Then
                            odatLines = LastCharOff(odatLines)
                            ' With GroupSize 1, each group has one row, so every placeholder is
                            ' µµµ1µµµ.
                            If GroupSize = 1 Then
                                ' With one row per group the only placeholder is µµµ1µµµ, so the
                                ' new id replaces it and each pseudo-field tuple is inserted on
                                ' its own.
                                champs = Replace(odatLines, "µµµ1µµµ", newIdList)
                                Dim segments As String() = Split(champs, cen)
                                For j = 0 To segments.Length - 1
                                    champs = Trim(segments(j))
                                    ' Each tuple loses its outer parentheses before being passed
                                    ' on its own.
                                    champs = Mid(champs, 2, Len(champs) - 2)
                                    retMsg = ActionInsert(dbMain, "OBVEVIO_ODAT", "", "", obseStruc, champs, OBSEOneDataline, True)
                                    If retMsg <> "" Then
                                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                        SetLog("Erreur enregistrement pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                        SetLog(retMsg, Color.Blue)
                                        MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                        GoTo FinImport
                                    End If
                                Next
                            Else
                                Choi = odatLines
                                ' The closing µµµ makes each placeholder unique, so replacing
                                ' µµµ1µµµ does not touch µµµ11µµµ.
                                For i = 0 To newIds.Length - 1
                                    ' gives back its new ID to each pseudo-field of the group
                                    Choi = Replace(Choi, "µµµ" & (i + 1).ToString & "µµµ", newIds(i))
                                Next
                                ' A single tuple is passed without its parentheses, as for the
                                ' observation insert.
                                If InStr(Choi, cen) = 0 Then Choi = Mid(Choi, 2, Len(Choi) - 2)
                                retMsg = ActionInsert(dbMain, "OBVEVIO_ODAT", "", "", obseStruc, Choi, OBSEOneDataline, True)
                                If retMsg <> "" Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                    SetLog("Erreur enregistrement pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                    SetLog(retMsg, Color.Blue)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                            End If
                        End If

                        If IsAmong("OBSE_ZP_ID", insertFields) Then
                            ' Only slots with a stored update are run, each with its placeholder
                            ' replaced by the matching new id.
                            For i = 0 To newIds.Length - 1
                                champs = affect(i)
                                exCh0 = Replace(temp(i), "µµµ" & (i + 1).ToString & "µµµ", newIds(i))
                                If champs <> "" Then
                                    retMsg = ActionNonQuery(dbMain, champs, exCh0, True)
                                    If retMsg <> "" Then
                                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                        SetLog("Erreur lors de la création de la zone de présence " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                        SetLog(retMsg, Color.Blue)
                                        MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                        GoTo FinImport
                                    End If
                                End If
                            Next
                        End If
                        ' reinit the variables for next group
                        exQuery = "" : odatLines = "" : rowInGroup = 0
                        For i = 0 To 198
                            affect(i) = "" : temp(i) = ""
                        Next
                    End If
                    nDone = nDone + 1
                    ' The bar advances per row, although rows are written only when their group is
                    ' flushed.
                    ProPCent.Value = CInt(nDone * 100 / VC.Count)
                    ProPCent.Refresh()
                Next
                ProPCent.Value = 0 : ProPCent.Visible = False
                champs = SiPl(VC.Count, "observation a été importée", "observations ont été importées", True)
                ' MVT is read again, and the difference from start is the elapsed time shown in
                ' seconds.
                duration = MVT() - start
                exCh0 = Format(duration, "0.0")
                i = CInt(duration)
                Choi = SiPl(i, " seconde - ", " secondes - ", False)
                If OKAskme Then
                    MsgBox("Importation pour création terminée en (temps après mises au point) " & exCh0 & Choi & champs, MsgBoxStyle.Information, "IMPORTATION POUR CREATION REUSSIE")
                Else
                    SetLog(vbCrLf & vbCrLf & "> RESULTAT - ", Color.Green)
                    SetLog(champs & vbCrLf)
                End If
                OKImportDone = True
                ' The global count is set only here, after every group succeeded.
                gImportAddNewSuccessKont = VC.Count
            Else
                ' ------------------- MISES A JOUR PAR EDIT ---------------------
                SaveI("DirImpEdit(" & VC.Count.ToString & "):" & headerLine)
                staticFields = Split(staticFieldList, ",")
                ' EDIT writes only the modification date and user after the imported columns.
                ' Creation fields are left unchanged.
                insertFields = staticFieldList & ACF("OBSE_LMOD_DATH,OBSE_LMOD_USER_ID")
                dynamicFields = Nothing
                ProPCent.Value = 0 : ProPCent.Visible = True : nDone = 0
                For kOut = 0 To VC.Count - 1
                    exAddNew = "" : comma = ""
                    For iField As Integer = 0 To staticFields.Length - 1
                        champs = SnN(VC.Item(kOut).Item(staticFields(iField)))
                        colType = TypeOfColumn(staticFields(iField), OK_Long, "System.String")
                        If colType = "S" Then colType = "S" & Format(OK_Long)
                        exAddNew = exAddNew & comma & VON(champs, colType)
                        comma = foi
                    Next
                    nowString = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                    exAddNew = exAddNew & AFF(VON(nowString, "D")) & AFF(SON(myUserID))
                    OBSEOneDataline = ""
                    ' LnN reads OBSE_ID as a number, which becomes the key of the update.
                    obseIdStr = LnN(VC.Item(kOut).Item("OBSE_ID"))
                    ' Each row is updated on its own, so a failure leaves earlier rows already
                    ' changed.
                    retMsg = ActionUpdate(dbMain, "OBVEVIO_OBSE", "OBSE_ID", obseIdStr, insertFields, exAddNew, "", OBSEOneDataline, True)
                    If retMsg <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                        SetLog("Erreur lors de la modification de la ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                        SetLog(retMsg, Color.Blue)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de modification. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                    ' coordinates changed: the geographic cache of the observation is cleared
                    If InStr(insertFields, "OBSE_LAT") > 0 Or InStr(insertFields, "OBSE_LON") > 0 Or InStr(insertFields, "OBSE_CAR") > 0 Then
                        ' The observation's rows in TMP_OGLL are deleted, and RefreshOGLL below
                        ' rebuilds the table.
                        retMsg = ActionNonQuery(dbMain, "DELETE FROM TMP_OGLL", "OGLL_OBSE_ID = " & obseIdStr, True)
                    End If

                    If dynamicFieldList <> "" Then
                        dynamicFields = Split(dynamicFieldList, ",")
                        For i = 0 To dynamicFields.Length - 1 ' for each pseudo-field
                            champ = dynamicFields(i)
                            Choi = SnN(VC.Item(kOut).Item(dynamicFields(i)))
                            If InStr(Choi, "§") > 0 Then
                                valueParts = Split(Choi, "§")
                                TgrList = valueParts(0) : choiCode = valueParts(1) : exCh0 = valueParts(2)
                            Else
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog("Erreur lors de l'insertion du pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                SetLog(retMsg, Color.Blue)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                            ' Builds the tuple in the observation, list, choice, value order.
                            Choi = obseIdStr & "," & SON(TgrList) & "," & choiCode & "," & SON(exCh0)
                            ' delete then insert
                            retMsg = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_ODAT", "ODAT_OBSE_ID = " & obseIdStr & " AND ODAT_CHOI_ID = " & choiCode, True)
                            ' The INSERT gives no column list, so OBVEVIO_ODAT must have exactly
                            ' these four columns in this order.
                            If retMsg = "" And exCh0 <> "" Then retMsg = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_ODAT VALUES (" & Choi & ")", "", True)
                            If retMsg <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red)
                                SetLog("Erreur enregistrement pseudo-champ " & champ & " ligne n° " & VC.Item(kOut).Item("LIGNE").ToString & vbCrLf)
                                SetLog(retMsg, Color.Blue)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de modification. Demander éventuellement l'avis du support. ", vbCritical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                        Next
                    End If
                    nDone = nDone + 1
                    ProPCent.Value = CInt(nDone * 100 / VC.Count)
                    ProPCent.Refresh()
                Next
                ProPCent.Value = 0 : ProPCent.Visible = False
                champs = SiPl(VC.Count, "observation a été modifiée", "observations ont été modifiées", True)
                ' The EDIT duration is divided by 60 and shown in minutes; ADDNEW shows seconds.
                duration = (MVT() - start) / 60
                exCh0 = Format(duration, "#.00")
                i = CInt(duration)
                Choi = SiPl(i, " minute - ", " minutes - ", False)
                MsgBox("Importation pour modification terminée en (temps après mises au point) " & exCh0 & Choi & champs, MsgBoxStyle.Information, "IMPORTATION POUR MODIFICATION REUSSIE")
                OKImportDone = True
            End If
            ' DBHasChanged runs once after either write branch.
            DBHasChanged()

            MDIMsg("Mise à jour des tables géographiques ...")
            ' Geographic tables are refreshed after both ADDNEW and EDIT. Their return messages
            ' are not logged.
            retMsg = RefreshOGLL()
            retMsg = RefreshSGLL()

            MDIMsg("Mise à jour des UUIDs ...")
            ' UUIDs are filled only when baseID is set and gOKUUID is "TRUE".
            If Trim(baseID) <> "" And UCase(gOKUUID) = "TRUE" Then
                retMsg = FillUUID()
                If retMsg <> "" Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red)
                    SetLog("Echec remplissage UUIDs : " & vbCrLf)
                    SetLog(retMsg, Color.Blue)
                End If
            End If

' Every blocking error and every successful run ends here, and the log is saved to
' logFileImportPath.
FinImport:
            ' Closing again is harmless for runs that stopped early, since the reader was already
            ' closed after the first pass.
            objStreamReader.Close()
            ' The log is saved even for blocking errors, so each run leaves a log file at
            ' logFileImportPath.
            RtfLog.SaveFile(logFileImportPath)
            CmdOpenLog.Enabled = True : CmdStop.Enabled = True
            FraImport.Refresh() : ProPCent.Value = 0 : ProPCent.Visible = False
            MDIMsg("")
            MouseBack()

            ' Releases the category list read from VertAllTaxo.txt at the start.
            oRawListTaxoCategID.Clear() : oRawListTaxoCategID = Nothing

        Catch ex As Exception
            ' ErrExplain builds the message, with the stack trace added in debug mode. The log is
            ' not saved on this path.
            exMsg = ErrExplain("FrmMDI DirectImportObse end", ex.Message, ex.StackTrace)
            If gDebugmode Then exMsg &= vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DirectImportObse : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            objStreamReader.Close()
        End Try
    End Sub

End Class
