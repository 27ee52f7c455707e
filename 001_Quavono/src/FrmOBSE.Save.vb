' Handles the form's confirm action for observation records, choosing one of three flows from the
' shared flag. EXTRACT turns the form into filter clauses. For a taxon criterion it widens the
' chosen taxa to synonyms and descendants and stores them as SYNDESC marks in SYS_MARQ, and then
' Initialize reruns the query. ADDNEW validates and completes the entry, checks for duplicates,
' inserts the record, can stamp a name-based UUID and readies the next entry. EDIT applies the
' same checks and rewrites the current record. The flows share module-level clauses, selected IDs
' and currentID, and any exception ends in a message box.
Imports System.Data.SqlClient
Imports C1.Win.C1List
Imports LidorSystems.IntegralUI.Lists
Imports Npgsql
Imports System.IO
Imports MySql.Data.MySqlClient
Imports System.Text


Partial Public Class FrmOBSE
    Inherits System.Windows.Forms.Form
    Private Sub CmdNextClick()
        '=======================
        Dim siteid, i, j, k, lID As Integer
        Dim rstSite As DataTable
        Dim Errno As String
        Dim Msg1, Msg2, Msg3, Msg4, Criteria, sLine, SQLSyndesc, CateRec, srceName, syntax, s8 As String
        Dim sList, cTmp0, fileName, t, v As String
        Dim Resp As Integer
        Dim LatC, LonC, currAccu As String
        Dim bestAccu As Double
        Dim s(49) As String
        Dim CanBeLinear As Boolean = False
        Dim sTmp0, sTmp1, sTmp2 As String
        Dim ilSyntax As String = ""
        Dim rstRecord As DataTable
        Dim whereClauseMark, whereClauseExtract As String
        Dim isDifferent As Boolean
        Dim OKLeave As Boolean = False
        Dim r, columnname, columnList As String
        Dim columnIndex, kounter As Integer
        Dim columnFormat, finalNumberValue, numberSum, bestMatchCumul As Double
        Dim tempNumberSum, bestMatchFlag, relativeRank, fullname, rowColor As String
        Dim currValue, bestMatchName As String
        Dim controlIndex, expectedCount, filledInCount, lastRowID As Integer
        Dim criteriaClause As String ' seems not to be used
        Dim pX, pY As Integer
        Dim nonEmptyColMode, ko As Boolean
        Dim detailCrit As String = ""
        Dim fromYear, fromMonth, fromDay, toYear, toMonth, toDay, watchID As Long
        Dim giveR, convertedDate, fromDate, toDate As DateTime
        Dim tmpPlace, selectedTaxo, choosed, message As String
        Dim resp2 As DialogResult
        Dim sngStart, sngEnd, delta, completionPercent As Double
        Dim linkedField, linkedID, sourceFile, updateString, valueString As String
        Dim ixRow As DataRow
        Dim uuidGenerated, metaversion As String
        Dim pkExtractID As Integer
        Dim lockAddedID, lockID As Integer
        Dim lockArgument, locktablename, stringToHash As String
        Dim zpLat, zpLon, zpCar, currentsiente, currentcomp, currentstade, currentcontact, currentabond As String
        Dim rstZP As DataTable
        Dim fileEncoding As UTF8Encoding
        Dim overFile As String
        Dim sb As Text.StringBuilder
        Dim lineID, lineCount As Integer
        Dim lineEntry As String
        Dim docuCriter, docuTaxoCriter As String ' these are not the docu criteria set but the corresponding meta-field in the DOCU record
        Dim docuTaxo As String = "" ' contains the selected Taxo Name when re-taxoing a photo
        Dim namesList, groupList, rowList, rowName, groupName, propertyName As String
        Dim arrayR(), arrayG() As String
        Dim rR, rG, ir, iG As Integer
        Dim gridResult, gridX, gridY, gridCode As String
        Dim gridStepX, gridStepY As Double

        ' The coordinate, accuracy and grid holders start as empty strings. The zone lookups and
        ' DecodeGrid may leave some of them unset, and they are still passed on or displayed
        ' afterwards.
        LatC = ""
        LonC = ""
        currAccu = ""
        gridX = ""
        gridY = ""
        gridCode = ""

        '===============================

        Try

            ' The add and edit buttons are disabled for the whole confirm step, so a second action
            ' cannot start while this one is still running.
            CmdAddNew.Enabled = False
            CmdEdit.Enabled = False

            Msg4 = CbcTptAir.Text
            ' The transport combo may show a hint suffix. It is stripped here so that neither the
            ' saved value nor the extraction criteria contain it. For example, "Avion (voir
            ' infobulle)" becomes "Avion".
            If Msg4 Like "*(voir infobulle)" Then
                CbcTptAir.Text = Replace(Msg4, " (voir infobulle)", "")
            End If

            ' In contributor mode the determiner and validation controls are enabled again before
            ' the validation rules below read or overwrite them.
            If contribMode Then
                DbuDetm.Enabled = True
                CbcValidat.Enabled = True
            End If

            'command response forwarding
            '''''''''''''''''''''''''''
            SQLSyndesc = ""

            'Tratement related to the mandatory values
            ''''''''''''''''''''''''''''''''''''''''''
            Select Case flag
                '###############################################################################################
                Case "EXTRACT"  'Extract Data
                    '##############################################################################################

                    MouseWait()

                    'read from the combo-box, the last choosed extraction mode (even if not chosen by the user)
                    gInternalCommand = TziCommand.Text
                    ' The extraction mode is the key found in the last bracket pair of the combo
                    ' text, as returned by LastBracketPair. The Select Case below branches on that
                    ' key.
                    sList = CboExtract.Text
                    cTmp0 = LastBracketPair(sList)

                    Criteria = ""
                    gObseSynDesc = ""

                    ' For CRIT, the taxon text is blanked while GenerateClauses runs so that it is
                    ' not turned into a plain name filter. It is put back right after, because
                    ' that branch handles the taxon itself through the SYNDESC marks.
                    If cTmp0 = "CRIT" Then
                        sTmp0 = DbuTaxo.Text
                        DbuTaxo.Text = ""
                    End If
                    ' GenerateClauses reads the controls in Fra0 and fills extractClause, the
                    ' column sequence, criterlist and Criteria by reference. Later steps append to
                    ' these shared values, so this call has to come first.
                    OKLeave = GenerateClauses(Me, Fra0, extractClause, "", recordedSelectColSeq, criterlist, Criteria)
                    If cTmp0 = "CRIT" Then DbuTaxo.Text = sTmp0

                    s8 = Trim(TxtZP.Text)
                    If s8 <> "" Then
                        ' A zone value of "*" means "any zone". On PostgreSQL a second clause
                        ' casts the column to text, because LIKE needs a text operand there. Both
                        ' clauses are added, not just one.
                        If s8 = "*" Then
                            extractClause = PlusClause(extractClause, "OBSE_ZP_ID LIKE '%'")
                            If dbMain Like "PGSQL*" Then
                                extractClause = PlusClause(extractClause, "OBSE_ZP_ID::text LIKE '%'")
                            End If
                        Else
                            ' Val keeps only the leading number and it is formatted with the
                            ' invariant culture. For example, " 12abc" gives "OBSE_ZP_ID = 12",
                            ' with no locale-specific separators.
                            extractClause = PlusClause(extractClause, "OBSE_ZP_ID = " & Val(s8).ToString(Globalization.CultureInfo.InvariantCulture))
                        End If
                        s8 = ""
                        ' The zone filter gets a readable label in criterlist. Any earlier entries
                        ' are separated from it by Chr(170).
                        If criterlist <> "" Then s8 = criterlist & Chr(170)
                        criterlist = s8 + "dans zone de présence"
                    End If

                    ' wCriteria combines the where list with the readable criteria.
                    wCriteria = whereList + criterlist

                    ' Any mode key that starts with "[" only shows a notice and leaves the method.
                    ' No clause is run for it.
                    If Mid(cTmp0, 1, 1) = "[" Then
                        MDIMsg("OPTION NON ACTIVÉE - mise en service prévue dans une prochaine version ...", "WAIT")
                        Exit Sub
                    End If

                    s8 = ""
                    ' When ChkDirectLoc is checked, records are dropped only if latitude,
                    ' longitude and the CAR field are all blank or null. A record with only a
                    ' latitude filled in is still kept.
                    If ChkDirectLoc.Checked Then
                        s8 = "NOT ((trim(OBSE_LAT) = '' OR OBSE_LAT IS NULL) AND (trim(OBSE_LON) = '' OR OBSE_LON IS NULL)"
                        s8 += " AND (trim(OBSE_CAR) = '' OR OBSE_CAR IS NULL))"
                    End If
                    ' PlusClause is called even when s8 is empty, so whereClause has to survive an
                    ' empty addition.
                    whereClause = PlusClause(whereClause, s8)

                    Select Case cTmp0
                        Case "TOUT"
                        Case "CRITPRESSP"
                        Case "CRIT"
                            ' SQLBuilder turns the typed taxon text into a condition on
                            ' TAXO_LATIN_C in Msg2. When it reports isDifferent, the extraction
                            ' stops before any marks are written.
                            Msg3 = Trim(DbuTaxo.Text)
                            If Msg3 <> "" Then
                                Msg2 = ""
                                Msg1 = ""
                                SQLBuilder("TAXO_LATIN_C", "TXT", Msg3, Msg2, Msg1, isDifferent)
                                If isDifferent Then
                                    Exit Sub
                                End If

                                'Check for Category ID
                                selectedTaxo = CboTaxo.Text
                                ' The category filter is added only when a real category is
                                ' chosen, meaning neither empty nor the "all categories" entry.
                                If selectedTaxo <> allCategories And selectedTaxo <> "" Then
                                    Msg2 = PlusClause(Msg2, "TAXO_CATEG_CHOI_ID = " & ChoiID("TAXO", selectedTaxo))
                                End If

                                'List of Taxo selected (including synonyms)
                                lIDs = New List(Of Integer)
                                Dim rstTaxo As New DataTable
                                Dim lIDsTemp As New List(Of Integer)
                                ' The first loop keeps the strict list of matched taxon IDs in
                                ' lIDsTemp. This lets the user fall back to an exact match later.
                                Errno = ActionMakeDataTable("JETMDBTAXO", rstTaxo, "TAXO_ID,TAXO_SYNONYM_ID,TAXO_RAN_CHOI_ID", "RNF_TAXO", Msg2, "", 0)
                                If Errno = "" Then
                                    For i = 0 To rstTaxo.Rows.Count - 1
                                        lID = LnN(rstTaxo.Rows(i)("TAXO_ID"))
                                        lIDs.Add(lID)
                                        lIDsTemp.Add(lID)
                                    Next
                                    ' Expansion to synonyms and descendants runs only when fewer
                                    ' than 1000 taxa match. Otherwise the user is told to narrow
                                    ' the criterion, and the search uses just the matched IDs
                                    ' already in lIDs.
                                    If rstTaxo.Rows.Count < 1000 Then
                                        For i = 0 To rstTaxo.Rows.Count - 1
                                            lID = LnN(rstTaxo.Rows(i)("TAXO_ID"))
                                            siteid = LnN(rstTaxo.Rows(i)("TAXO_SYNONYM_ID"))
                                            k = LnN(rstTaxo.Rows(i)("TAXO_RAN_CHOI_ID"))
                                            ' A TAXO_SYNONYM_ID of 0 means the taxon is itself the
                                            ' valid one, so its own ID is used. Only rows whose
                                            ' rank choice ID is below 7 add the valid taxon and
                                            ' walk its children through Childrenwalk, which works
                                            ' on the shared lIDs list.
                                            If siteid = 0 Then siteid = lID ' Pour ici taxo_synonym_id est utilisé pour mémoriser le taxon valide
                                            If k < 7 Then
                                                lID = siteid ' de taxon. Donc rechercher tous les enfants du taxon valide
                                                lIDs.Add(lID)
                                                Childrenwalk(lID)
                                            End If
                                        Next
                                        ' Distinct removes the repeats that come from several
                                        ' synonyms sharing one valid taxon. For example, {5, 9, 5,
                                        ' 12} becomes {5, 9, 12}.
                                        lIDs = lIDs.Distinct.ToList

                                        ' Bloc ajouté le 24/04/2019 pour englober les synonymes des taxons non synonymes passés en critère
                                        If lIDsTemp.Count > 0 Then
                                            ' The question is asked only when expansion actually
                                            ' added IDs. Answering No rebuilds lIDs from the
                                            ' strict list, in its original order.
                                            If lIDs.Count > lIDsTemp.Count Then
                                                resp2 = MsgBox("Certains des taxons répondant au critère 'taxon' (" & Trim(DbuTaxo.Text) & ") sont des synonymes / descendants ou en possèdent eux-mêmes. Voulez-vous englober tous ces synonymes, descendants et valides dans la recherche des observations (Oui) ou préférez-vous un respect strict du critère (Non) ?" _
                                                & vbNewLine & "Répondre 'Oui' vous permettra en particulier de tenir compte des changements de noms valides de taxons dans le référentiel, même de ceux que vous ignorez !", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "TENIR COMPTE DES CHANGEMENTS DES NOMS VALIDES")
                                                If resp2 = MsgBoxResult.No Then
                                                    lIDs.Clear()
                                                    For i = 0 To lIDsTemp.Count - 1
                                                        lIDs.Add(lIDsTemp(i))
                                                    Next
                                                End If
                                            End If
                                        End If

                                    Else ' Bloc ajouté le 16/08/2017
                                        MsgBox("Taxons répondant au critère 'taxon' trop nombreux pour la recherche automatique des synonymes." & "Pour pouvoir l'utiliser vous devez affiner le critère taxon ou ne pas utiliser 'Toutes catégories'.", vbOKOnly + vbInformation, "TENIR COMPTE DES CHANGEMENTS DES NOMS VALIDES")
                                    End If

                                    ' The current user's earlier SYNDESC marks are deleted first.
                                    ' Without this, IDs from a previous extraction would still
                                    ' match. The user ID has its quotes doubled so that it stays
                                    ' inside the SQL literal.
                                    SQLSyndesc = "M_USR = '" + Replace(myUserID, "'", "''") + "' AND M_TAB = 'SYNDESC' "
                                    Errno = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", SQLSyndesc)

                                    sb = New Text.StringBuilder
                                    fileEncoding = New UTF8Encoding(False)
                                    Select Case dbMain
                                        ' For local engines, one INSERT is run per ID. Each row
                                        ' holds the user, "SYNDESC", "><", the taxon ID, its
                                        ' position in the list and "-", with the values joined by
                                        ' ACF.
                                        Case "JETMDB", "JETMDBTAXO", "PGSQLLOC", "PGSQLLOCTAXO"
                                            'Old style : SQL builder update from started SQLSyndesc update in SYS_MARQ table
                                            '''''''''''''''''''''''''''''''''''''''''''''''''
                                            For i = 0 To lIDs.Count - 1
                                                ' For example, with taxon ID 42 at list position 3,
                                                ' the row holds the quoted user, "SYNDESC", "><",
                                                ' 42, 3 and "-".
                                                SQLSyndesc = SON(myUserID) & ACF(SON("SYNDESC")) & ACF(SON("><")) & ACF(lIDs(i).ToString) & ACF(i.ToString) & ACF(SON("-"))
                                                If Trim(lIDs(i).ToString) <> "" Then
                                                    Errno = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & SQLSyndesc & ")", "")
                                                End If
                                            Next

                                        ' For web PostgreSQL, the same rows are written as one
                                        ' line each to a text file and bulk-loaded. This avoids
                                        ' one network round trip per ID.
                                        Case "PGSQLWEB", "PGSQLWEBTAXO"
                                            'New style : SQL builder update from started SQLSyndesc update in csv file and bulk loading in SYS_MARQ table
                                            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                                            lineEntry = ""
                                            ' lineEntry is empty for the first line and a line
                                            ' feed afterwards, so lines are separated without a
                                            ' trailing newline. For example, IDs 7 and 9 produce
                                            ' two lines with one LF between them.
                                            For i = 0 To lIDs.Count - 1
                                                If Trim(lIDs(i).ToString) <> "" Then
                                                    sb.Append(lineEntry & myUserID & ATF("SYNDESC") & ATF("><") & ATF(lIDs(i).ToString) & ATF(i.ToString) & ATF("-"))
                                                End If
                                                lineEntry = vbLf
                                            Next
                                            SQLSyndesc = sb.ToString

                                            ' The file is written only when at least one line was
                                            ' built. Its name includes baseID and the user ID so
                                            ' that concurrent users of other bases do not
                                            ' overwrite each other's file.
                                            If SQLSyndesc <> "" Then
                                                'The csv in converted in UTF8 without BOM and sent to tmp folder in server for loading
                                                fileName = "tempsyndesccopy-" + baseID + "-" + myUserID + ".txt"
                                                overFile = appUserFolder + fileName
                                                Using writer As New System.IO.StreamWriter(overFile, False, fileEncoding)
                                                    writer.Write(SQLSyndesc)
                                                End Using
                                                ' COPY ... FROM a path reads the file on the
                                                ' database server. That is why the file is first
                                                ' uploaded over SSH to the server's /tmp, and why
                                                ' the COPY path must use that same folder and file
                                                ' name.
                                                Errno = SSHUploadFile(gPGDbConnect, overFile, "/tmp")
                                                ' The connection is reopened for gPgSchema so that
                                                ' the unqualified sys_marq in COPY resolves in the
                                                ' right schema.
                                                ReOpenNpgsql(gPgSchema) ' dbMain may be open for another schema here but not for another base : change of schema if necessary
                                                SQLSyndesc = "COPY sys_marq FROM '/tmp/" + fileName + "';"
                                                Using cmd As NpgsqlCommand = New NpgsqlCommand(SQLSyndesc, odbpg)
                                                    cmd.ExecuteNonQuery()
                                                End Using
                                            End If
                                    End Select

                                    ' gObseSynDesc records that SYNDESC marks exist for this user,
                                    ' for the extraction that follows.
                                    gObseSynDesc = "SYNDESC"

                                End If
                            End If

                        ' "Last records" mode sorts by last modification, newest first, with the
                        ' ID as tie-breaker, and caps the result at 500 rows.
                        Case "DERN"
                            orderClause = tabRad & "_LMOD_DATH DESC, " & tabRad & "_ID"
                            iLimit = 500

                        Case "CASC"
                            CascadingExtract()

                        ' The polygon-selection mode replaces fromClause with a chain of joins.
                        ' The INNER JOIN on RNF_ODAT keeps only observations that have a matching
                        ' ODAT row.
                        Case "PSCA"

                            ' show selected polygon

                            fromClause = "(((((((RNF_OBSE LEFT JOIN " + gTaxoe + "RNF_TAXO ON RNF_OBSE.OBSE_TAXO_ID = RNF_TAXO.TAXO_ID) " _
                            + "LEFT JOIN RNF_SITE ON RNF_OBSE.OBSE_SITE_ID = RNF_SITE.SITE_ID) " _
                            + "LEFT JOIN RNF_RELV ON RNF_OBSE.OBSE_RELV_ID = RNF_RELV.RELV_ID) " _
                            + "LEFT JOIN RNF_SRCE AS OBSV ON RNF_OBSE.OBSE_OBSV_ID = OBSV.SRCE_ID) " _
                            + "LEFT JOIN RNF_SRCE AS DETM ON RNF_OBSE.OBSE_DETM_ID = DETM.SRCE_ID) " _
                            + "LEFT JOIN RNF_HABI ON RNF_OBSE.OBSE_HABI_ID = RNF_HABI.HABI_ID) " _
                            + "INNER JOIN RNF_ODAT ON RNF_OBSE.OBSE_ID = RNF_ODAT.ODAT_OBSE_ID) "

                            ' The polygon name comes from the control whose name is held in
                            ' selectedPSCACtlname. SQLBuilder turns it into a condition on
                            ' ODAT_NOM.
                            sList = Fra0.Controls.Item(selectedPSCACtlname).Text
                            Msg2 = ""
                            Msg1 = ""
                            SQLBuilder("RNF_ODAT.ODAT_NOM", "TXT", sList, Msg2, Msg1, isDifferent)

                            ' whereClause is replaced here, not extended, so the direct-location
                            ' filter added above does not apply in this mode.
                            whereClause = "RNF_ODAT.ODAT_CHOI_ID = " + selectedPSCAID.ToString + " AND " + Msg2

                            extractClause = "" ' otherwise may be ignored in Initialize()

                        Case "PSCB"

                    End Select

                    ' Initialize reruns the extraction using the clauses built above. It must run
                    ' after every clause and the SYNDESC marks are in place.
                    Initialize()

                    MouseBack()

                    'Creation mode response
                    '''''''''''''''''''''''
                Case "ADDNEW"


                    ' gObseCreateWatch times the creation. PerformanceRecordStart begins the
                    ' performance log that ends with PerformanceRecord at the end of this branch.
                    gObseCreateWatch = New Stopwatch()
                    gObseCreateWatch.Start()

                    PerformanceRecordStart(2)
                    MDIMsg("")

                    'Requires a non empty name at least
                    If sGroup = "PST" Then ' when transforming an occurence the number might be not given
                        ' A PST group record may have no count, so "x" is put in. This also turns
                        ' off the automatic count split below, which skips "X".
                        TxiNombre.Text = "x"
                    End If

                    ' CheckNames returns an empty string when the names are acceptable. Otherwise
                    ' it returns the message shown to the user.
                    If CheckNames() <> "" Then
                        MsgBox(CheckNames())
                        Exit Sub
                    End If

                    ' Validation status rules, applied in order: an empty status gets the default
                    ' choice; in contributor mode (OK_Obse without "V") the determiner is cleared
                    ' and the status is forced to the default unless it is ChoiName(261); a hidden
                    ' determiner forces the default too.
                    If CbcValidat.Text = "" Then
                        CbcValidat.Text = ChoiName(100374) ' Non validé
                    End If
                    If InStr(OK_Obse, "V") = 0 Then ' Contrib mode
                        DbuDetm.Text = ""
                        If CbcValidat.Text <> ChoiName(261) Then
                            CbcValidat.Text = ChoiName(100374) ' Non validé
                        End If
                        MDIMsg("Validation différée...")
                    End If

                    If DbuDetm.Visible = False Then
                        CbcValidat.Text = ChoiName(100374) ' Non validé
                    End If
                    ' Choosing ChoiName(100373) requires a determiner. The control blinks and the
                    ' record is not saved.
                    If DbuDetm.Text = "" And CbcValidat.Text = ChoiName(100373) Then
                        ' Validé par...
                        MakeItBlink(Me, DbuDetm, "Le choix 'Validé par...' nécessite la saisie non vide d'un déterminateur...")
                        Exit Sub
                    End If

                    ' TxiCar is decoded into grid parts and encoded again, so the grid reference
                    ' is stored in the form EncodeGrid produces. This step comes before the
                    ' duplicate key, which uses TxiCar.
                    gridResult = DecodeGrid(TxiCar.Text, gridX, gridY, gridStepX, gridStepY, gridCode)
                    TxiCar.Text = EncodeGrid(gridX, gridY, gridStepX, gridStepY, gridCode)

                    'Bloc ajouté le 04/08/2022 pour calcul auto de l'effectif dans un bloc saisie simplifiée 
                    'Dernière version avec le bloc de transfert de l'effectif dans une "case à blanc"
                    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
                    Dim tmp As String
                    ' Automatic count split. It runs only when gOKEffc is "TRUE" and the total is
                    ' not "x". One count field ending in "..." is chosen as the blank cell, and it
                    ' absorbs whatever the total leaves after the other count fields are
                    ' subtracted.
                    If UCase(gOKEffc) = "TRUE" And UCase(TxiNombre.Text) <> "X" Then
                        Dim iCTBorigin As Integer = 0 ' Case à blanc originale
                        Dim globalTotal As Integer = 0 ' Nombre total de cases
                        Dim effTotal As Integer = 0
                        Dim iCTBconverted As Integer = 0 ' Case à blanc transférée
                        Dim deltaOBSE As Integer = 0
                        Dim targetControl As String = ""
                        Dim deltaBase As Integer = 0

                        ' Count fields are controls named TxiLD followed by a choice index. The
                        ' text after the first five characters is that index, so "TxiLD812" gives
                        ' 812.
                        For Each cctrl In Fra0.Controls
                            If cctrl.Name Like "TxiLD*" Then
                                i = Val(Mid(cctrl.Name, 6, Len(cctrl.Name) - 5))
                                If UCase(ChoiList(i)) Like "O¤EFFC_*" And IsSuffix(ChoiName(i), "...") Then
                                    k = ChoiSeq(i)
                                    ' Because of operator precedence, this reads as (k = 0 And the
                                    ' total has no "-") Or k = -1. A field with sequence -1 is
                                    ' chosen even when the total is a range. The first field in
                                    ' control order that qualifies wins.
                                    If k = 0 And Not TxiNombre.Text Like "*-*" Or k = -1 Then ' 'k=-1' added 20231123 since numer of reproductor may be specified at the occurence level
                                        iCTBorigin = i
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        If iCTBorigin <> 0 Then
                            For Each cctrl In Fra0.Controls
                                If cctrl.Name Like "TxiLD*" Then
                                    i = Val(Mid(cctrl.Name, 6, Len(cctrl.Name) - 5))
                                    If i <> iCTBorigin Then
                                        If UCase(ChoiList(i)) Like "O¤EFFC_*" And IsSuffix(ChoiName(i), "...") Then
                                            ' All the other count fields ending in "..." are added
                                            ' up through AverageVal. The blank cell's own current
                                            ' value is kept apart in iCTBconverted.
                                            effTotal = effTotal + AverageVal(cctrl.Text)
                                        End If
                                    Else
                                        iCTBconverted = AverageVal(cctrl.Text)
                                        targetControl = cctrl.name
                                    End If
                                End If
                            Next

                            tmp = ""
                            globalTotal = AverageVal(TxiNombre.Text)

                            ' I will now build a message for the case où Effective total < Sum of smallest numbers allocated

                            If globalTotal >= effTotal Then ' Normal case - simulated case not tested yest
                                ' For example, a total of 10, other fields summing to 6 and a
                                ' blank cell holding 1 give deltaOBSE = 3. AddRange is then called
                                ' with the cell's text and 3, and its result replaces the cell.
                                deltaOBSE = globalTotal - effTotal - iCTBconverted
                                Fra0.Controls.Item(targetControl).Text = AddRange(Fra0.Controls.Item(targetControl).Text, deltaOBSE)

                            Else
                                ' When the fields exceed the total, the total is raised instead.
                                ' For example, a total of 5, fields of 6 and a blank cell of 1
                                ' give deltaBase = 7, and AddRange is called with the total's text
                                ' and 2.
                                deltaBase = effTotal + iCTBconverted
                                tmp = AddRange(TxiNombre.Text, deltaBase - globalTotal)
                                message = "Le nombre total a été recalculé !"
                                MakeItBlink(Me, Fra0.Controls.Item("TxiNombre"), message)
                            End If

                            ' tmp stays empty in the normal branch. It is also emptied when it
                            ' evaluates to 0, so TxiNombre changes only when a non-zero
                            ' recalculated total came back.
                            If Val(tmp) = 0 Then
                                tmp = ""
                            End If
                            If tmp <> "" Then
                                TxiNombre.Text = tmp
                            End If
                        End If

                    End If
                    '\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\


                    If gOKStoreVertex = True Then
                        ' With vertex storing on, StoreAutoPolygon saves the zone. The lID it
                        ' leaves behind is used as the zone ID, and the zone's centre and accuracy
                        ' replace the displayed coordinates.
                        StoreAutoPolygon(lID, LatC, LonC, currAccu)
                        currentZPID = lID
                        MsgBox("Zone de présence enregistrée", vbExclamation, "ENREGISTREMENT DE LA LIGNE")
                        TxtZP.Text = lID.ToString
                        TxiLat.Text = DisplayedCoor(LatC, "T", gLatLonFormat)
                        TxiLon.Text = DisplayedCoor(LonC, "G", gLatLonFormat)
                        TxiDatum.Text = ""
                        TxiCar.Text = currAccu
                    Else
                        'Check is polygon exists, and recalculation à la blanc - derived from Rev1.5.8 du 19/05/2017
                        If TxtZP.Text <> "" Then
                            currentZPID = Val(TxtZP.Text)
                            rstZP = New DataTable
                            Errno = ActionMakeDataTable(dbMain, rstZP, "SITE_LAT,SITE_LON,SITE_CAR", "RNF_SITE", "SITE_ID = " & currentZPID.ToString, "", 0)
                            If rstZP.Rows.Count > 0 Then
                                LatC = SnN(rstZP.Rows(0)("SITE_LAT"))
                                LonC = SnN(rstZP.Rows(0)("SITE_LON"))
                                currAccu = SnN(rstZP.Rows(0)("SITE_CAR"))
                                TxiLat.Text = DisplayedCoor(LatC, "T", gLatLonFormat)
                                TxiLon.Text = DisplayedCoor(LonC, "G", gLatLonFormat)
                                TxiDatum.Text = ""
                                TxiCar.Text = currAccu
                            End If
                            rstZP.Clear()
                            rstZP.Dispose()
                            rstZP = Nothing
                        End If
                    End If

                    ' The mandatory check runs after the count and location fields have been
                    ' filled in automatically, so those values count as filled.
                    If Not CheckForMandatory(Me, Fra0) Then
                        Exit Sub
                    End If

                    'Retrieve values (existant ou ajoutés) - version 1.5.2
                    currentsiente = ChoiID(TagGet(CbcPcole, 1), CbcPcole.Text)
                    currentcomp = ChoiID(TagGet(CbcComp, 1), CbcComp.Text)
                    currentstade = ChoiID(TagGet(CbcStade, 1), CbcStade.Text)
                    currentcontact = ChoiID(TagGet(CbcContact, 1), CbcContact.Text)
                    currentabond = ChoiID(TagGet(CbcAbond, 1), CbcAbond.Text)

                    'Builder une séquence de clés primaires et tester si la valeur n'est pas identique à celle de l'enregistrement précédemment créé
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''
                    Msg2 = selectedTaxoID.ToString & "_" & selectedSiteID.ToString & "_" & Trim(TxiNombre.Text) & "_" & Trim(Mid(StoredDate(TxiDate.Text), 1, 15)) & "_"
                    Msg2 += Trim(Mid(StoredTime(TxiTime.Text), 1, 12)) & "_" & selectedObsvID.ToString & "_" & Trim(Mid(TxiPlace.Text, 1, 6)) & "_"
                    Msg2 += Trim(Mid(StoredCoor(TxiLat.Text), 3, 10)) & "_" & Trim(Mid(StoredCoor(TxiLon.Text), 3, 10)) & "_" & Trim(TxiCar.Text) & "_"
                    Msg2 += currentsiente.ToString & "_" & currentcomp.ToString & "_"
                    Msg2 += currentHabiID.ToString & "_" & currentstade.ToString & "_" & currentcontact.ToString & "_"
                    Msg2 += currentabond.ToString
                    ' The key is cut to 192 characters. The same truncated form is compared both
                    ' with the last key and with the database expression below.
                    Msg2 = Mid(Msg2, 1, 192) ' This to avoid the datatype limit while still prevent duplicates
                    ' The key is first compared with the one kept from the previous creation in
                    ' this session. Answering No stops the save.
                    If Msg2 = dupString Then
                        CboCateg.Focus()
                        resp2 = MsgBox("Cette observation semble être une répétition de la dernière observation affichée. Voir 'conseil' pour le traitement des doublons dans l'aide [?]. La maintenez-vous? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical, "ALERTE DOUBLON...")
                        If resp2 = MsgBoxResult.No Then
                            Exit Sub
                        End If
                    End If

                    'Modifié le 11/09/2023 : la réapparition d'un doublon évident doit être visiblement corrigée 
                    dupString = Msg2


                    'AutoCheck for duplicates
                    '''''''''''''''''''''''''
                    If UCase(gOKForDups) = "TRUE" Then
                        Dim secBegined, secDuration As Double
                        Dim chainDEDO As String
                        secBegined = MVT()
                        chainDEDO = FnSQLDedupChain(dbMain)
                        Dim rstMark As New DataTable
                        Msg2 = "(OBSE_VALIDAT_CHOI_ID <> " + recycleBinValidatID.ToString + " OR OBSE_VALIDAT_CHOI_ID IS NULL) AND (" + chainDEDO + " = " + SON(Msg2) + ") "
                        Errno = ActionMakeDataTable(dbMain, rstMark, "OBSE_ID", "RNF_OBSE", Msg2, "OBSE_ID", 0)
                        ' With one match the user confirms keeping the record. With several
                        ' matches the lowest OBSE_ID is shown, because results are ordered by
                        ' OBSE_ID, and the user is advised to deduplicate.
                        If rstMark.Rows.Count > 0 Then
                            lockID = LnN((rstMark.Rows(0)("OBSE_ID")))
                            If rstMark.Rows.Count = 1 Then
                                resp2 = MsgBox("Cette observation semble être un doublon de l'observation d'identifiant " & lockID & ". La maintenez-vous? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical, "ALERTE DOUBLON...")
                                If resp2 = MsgBoxResult.No Then
                                    Exit Sub
                                End If
                            Else
                                MsgBox("Cette observation semble être un doublon de PLUSIEURS OBSERVATIONS, dont celle d'identifiant " & lockID & ". Il est conseillé de dédoublonner cette base au plus tôt. ", MsgBoxStyle.Exclamation, "ERREUR")
                                resp2 = MsgBox("Dans l'intervalle, maintenez-vous cette observation ? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical, "ALERTE DOUBLON...")
                                If resp2 = MsgBoxResult.No Then
                                    Exit Sub
                                End If
                            End If

                            ' The elapsed time is checked only when a duplicate was found. If the
                            ' search took over 5 units of MVT, which the message calls seconds,
                            ' the user can turn the search off for this session by setting
                            ' gOKForDups to "False".
                            secDuration = MVT() - secBegined
                            If secDuration > 5 Then
                                resp2 = MsgBox("Le temps pris à détecter les doublons dans toutes les observations s'élève à " & secDuration & " secondes. Si cette précaution est superflue, voulez-vous renoncer temporairement à cette option (réactivable par le menu Outils / Outils administrateur) ? ", MsgBoxStyle.Information + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "RECHERCHE DES DOUBLONS")
                                If resp2 = MsgBoxResult.Yes Then
                                    gOKForDups = "False" '    updated to avoid this request until the default form has been closed
                                End If
                            End If
                        End If
                    End If

                    ' CmdNext is disabled before the insert so that the same entry cannot be sent
                    ' twice while it is being written.
                    CmdNext.Enabled = False

                    'Make the recording
                    If dvName.Count > 0 Then
                        i = dvName.Item(currentRix)("OBSE_ID")
                    End If

                    ' t lists the key columns and v their values joined by foi. The two lists must
                    ' keep the same order, and ExecuteUpdates adds these to the form fields it
                    ' writes.
                    t = "OBSE_TAXO_ID,OBSE_SITE_ID,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_HABI_ID"
                    v = selectedTaxoID.ToString & foi & selectedSiteID.ToString & foi & selectedRelvID.ToString & foi & selectedObsvID.ToString & foi & selectedDetmID.ToString & foi & selectedHabiID.ToString
                    ' The zone column is added only for a real zone ID, so a new record with no
                    ' zone leaves it unset.
                    If currentZPID > 0 Then
                        t += ",OBSE_ZP_ID" 'changed from OBSE_ZP (deprecated)
                        v += foi & currentZPID.ToString
                    End If

                    ' Msg3 goes in as "-1" and addedID is read from it after the call. If the call
                    ' leaves it unchanged, addedID becomes -1.
                    Msg3 = "-1"
                    ' pubGuid gets a new GUID in the shared field just before the insert, so each
                    ' creation has its own value.
                    pubGuid = Guid.NewGuid.ToString()
                    Errno = ExecuteUpdates(Me, Fra0, flag, "OBSE_ID", Msg3, t, v, SQLSyndesc)
                    If Errno <> "" Then
                        MsgBox("Erreur création : " + Errno, MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                    addedID = Val(Msg3)

                    'Compute the UUID is required
                    '''''''''''''''''''''''''''''
                    If Trim(baseID) <> "" And UCase(gOKUUID) = "TRUE" Then
                        ' Name-based UUID (version 5) from gGuidSeed and "Zentadex-<baseID>-<id>",
                        ' so the same base and ID always give the same UUID, e.g. ID 42 hashes
                        ' "Zentadex-" & baseID & "-42".
                        stringToHash = "Zentadex-" & baseID & "-" & addedID.ToString
                        uuidGenerated = NewNamespaceUuid(gGuidSeed, stringToHash, 5).ToString
                        ' The UUID is written in a separate UPDATE after the insert, because the
                        ' text it is hashed from needs addedID, which exists only once
                        ' ExecuteUpdates has returned.
                        Errno = ActionNonQuery(dbMain, "UPDATE RNF_OBSE SET OBSE_UUID = " & "'" & uuidGenerated & "'", _
                                                "OBSE_ID = " & addedID.ToString)
                    End If

                    MDIMsg("")

                    ' The name, last-modified stamp and category are read back from the database
                    ' with a join to the taxon table, prefixed by gTaxoe. The in-memory state then
                    ' matches what was stored, including values set by the database.
                    Msg1 = " LEFT JOIN " + gTaxoe + "RNF_TAXO ON RNF_OBSE.OBSE_TAXO_ID = RNF_TAXO.TAXO_ID "

                    currentName = ActionScalar(dbMain, "SELECT " & nameField & " FROM RNF_" & tabRad & Msg1, tabRad & "_ID = " & addedID.ToString)
                    currentID = addedID
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM RNF_" & tabRad & Msg1, tabRad & "_ID = " & currentID.ToString)
                    currentCategID = Val(ActionScalar(dbMain, "SELECT TAXO_CATEG_CHOI_ID FROM RNF_" & tabRad & Msg1, tabRad & "_ID = " & addedID.ToString))

                    cTmp0 = LastBracketPair(CboExtract.Text)
                    ' DBHasChanged marks the data as changed. It runs before the form is either
                    ' reloaded or reset for the next entry.
                    DBHasChanged()

                    ' Without auto-create, Initialize reloads the list. With it, the form is
                    ' cleared for another entry instead.
                    If ChkCreateAuto.Checked = False Then
                        Initialize()
                    Else

                        'DEMO VERSION ONLY
                        'Add a demo limit of the number of recordings
                        '''''''''''''''''''''''''''''''''''''''''''''
                        i = 0
                        ' The record count is queried only in demo mode. Otherwise i stays 0, so
                        ' the limit branch is taken only when demoLimit is 0 or below.
                        If demoMode Then
                            i = Val(ActionScalar(dbMain, "SELECT COUNT(*) AS KONT FROM RNF_OBSE", ""))
                        End If

                        'Abort if the limit is reached
                        '#############################
                        If i >= demoLimit Then
                            MsgBox("Nombre d'observations : limite atteinte", MsgBoxStyle.Information, "AVERTISSEMENT")
                            Initialize()
                        Else
                            ' Fra0 is hidden while PrepareForAddNew resets it using the blank-all
                            ' and repeat-all choices, with a short pause first. Focus then goes to
                            ' the taxon field for the next entry.
                            Fra0.Visible = False
                            Threading.Thread.Sleep(250)
                            PrepareForAddNew(Me, Fra0, flag, ChkAllBlank.Checked, ChkRepeatAll.Checked, scaleF)
                            Fra0.Visible = True
                            DbuTaxo.Focus()
                        End If
                    End If

                    ' The last date entered is kept for later entries.
                    gLastDateAdded = TxiDate.Text

                    CateRec = ""
                    ' In single-record mode the confirmation message adds a hint about widening
                    ' the extraction mode.
                    If justOneRecord Then
                        CateRec = vbCrLf & "(en monofiche pour création rapide - si nécessaire sélectionner 'TOUT' ou une autre option)"
                    End If
                    ShowTxtMsg(Me, "Nouvelle observation créée avec l'identifiant " & addedID & "..." & CateRec)

                    TxtID.Text = Format(addedID)
                    LblID2.Text = "ID " & Format(addedID)

                    'Register asynchroniously into DOCU the new created OBSE record in the event there where a photo to be registered
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    If docuToRegister <> "" Then
                        If fDOCU IsNot Nothing Then
                            fDOCU.Close()
                        End If
                        fDOCU = New FrmDOCU
                        fDOCU.MdiParent = fMDI
                        fDOCU.Show()
                        fDOCU.DocuRegister(docuToRegister, docuExif)
                        docuToRegister = ""
                    End If

                    ' The flag asks for the in-memory geographic data to be refreshed, now that a
                    ' located record has been added.
                    needForGeoLLRefresh = True

                    PerformanceRecord("Création retour terminé")

                    'Edit mode response
                    '''''''''''''''''''''

                    'Modify current record as plain SQL inserts
                    '''''''''''''''''''''''''''''''''''''''''''''
                Case "EDIT"

                    'Requires a non empty name at least
                    MDIMsg("")
                    ' Edit runs the same name, count and validation checks as creation. There is
                    ' no timing and no duplicate search here.
                    If sGroup = "PST" Then ' when transforming an occurence the number might be not given
                        TxiNombre.Text = "x"
                    End If

                    If CheckNames() <> "" Then
                        MsgBox(CheckNames())
                        Exit Sub
                    End If


                    If CbcValidat.Text = "" Then
                        CbcValidat.Text = ChoiName(100374) ' Non validé
                    End If
                    If InStr(OK_Obse, "V") = 0 Then ' Contrib mode
                        DbuDetm.Text = ""
                        If CbcValidat.Text <> ChoiName(261) Then
                            CbcValidat.Text = ChoiName(100374) ' Non validé
                        End If
                        MDIMsg("Validation différée...")
                    End If

                    If DbuDetm.Visible = False Then
                        CbcValidat.Text = ChoiName(100374) ' Non validé
                    End If
                    If DbuDetm.Text = "" And CbcValidat.Text = ChoiName(100373) Then
                        ' Validé par...
                        MakeItBlink(Me, DbuDetm, "Le choix 'Validé par...' nécessite la saisie non vide d'un déterminateur...")
                        Exit Sub
                    End If

                    'Bloc ajouté le 04/08/2022 pour calcul auto de l'effectif dans un bloc saisie simplifiée
                    'CODE FROM REV 1.5.8 (19/04/2017)
                    '/////////////////////////////////////////////////////////////////////////////////////////////////////////
                    Dim tmp As String
                    ' The count split works as in creation. The blank cell takes the total minus
                    ' the other count fields, or the total is raised when the fields are larger
                    ' than it.
                    If UCase(gOKEffc) = "TRUE" And UCase(TxiNombre.Text) <> "X" Then
                        Dim iCTBorigin As Integer = 0 ' Case à blanc originale
                        Dim globalTotal As Integer = 0 ' Nombre total de cases
                        Dim effTotal As Integer = 0
                        Dim iCTBconverted As Integer = 0 ' Case à blanc transférée
                        Dim deltaOBSE As Integer = 0
                        Dim targetControl As String = ""
                        Dim deltaBase As Integer = 0

                        For Each cctrl In Fra0.Controls
                            If cctrl.Name Like "TxiLD*" Then
                                i = Val(Mid(cctrl.Name, 6, Len(cctrl.Name) - 5))
                                If UCase(ChoiList(i)) Like "O¤EFFC_*" And IsSuffix(ChoiName(i), "...") Then
                                    k = ChoiSeq(i)
                                    If k = 0 And Not TxiNombre.Text Like "*-*" Or k = -1 Then ' 'k=-1' added 20231123 since numer of reproductor may be specified at the occurence level
                                        iCTBorigin = i
                                        Exit For
                                    End If
                                End If
                            End If
                        Next

                        If iCTBorigin <> 0 Then
                            For Each cctrl In Fra0.Controls
                                If cctrl.Name Like "TxiLD*" Then
                                    i = Val(Mid(cctrl.Name, 6, Len(cctrl.Name) - 5))
                                    If i <> iCTBorigin Then
                                        If UCase(ChoiList(i)) Like "O¤EFFC_*" And IsSuffix(ChoiName(i), "...") Then
                                            effTotal = effTotal + AverageVal(cctrl.Text)
                                        End If
                                    Else
                                        iCTBconverted = AverageVal(cctrl.Text)
                                        targetControl = cctrl.name
                                    End If
                                End If
                            Next

                            tmp = ""
                            globalTotal = AverageVal(TxiNombre.Text)

                            ' I will now build a message for the case où Effective total < Sum of smallest numbers allocated

                            If globalTotal >= effTotal Then ' Normal case - simulated case not tested yest
                                deltaOBSE = globalTotal - effTotal - iCTBconverted
                                Fra0.Controls.Item(targetControl).Text = AddRange(Fra0.Controls.Item(targetControl).Text, deltaOBSE)

                            Else
                                deltaBase = effTotal + iCTBconverted
                                tmp = AddRange(TxiNombre.Text, deltaBase - globalTotal)
                                message = "Le nombre total a été recalculé !"
                                MakeItBlink(Me, Fra0.Controls.Item("TxiNombre"), message)
                            End If

                            If Val(tmp) = 0 Then
                                tmp = ""
                            End If
                            If tmp <> "" Then
                                TxiNombre.Text = tmp
                            End If
                        End If

                    End If
                    '\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\\

                    If currentZPID = 0 Then 'zp not specified because this record is a single observation yet
                        If gOKStoreVertex = True Then
                            StoreAutoPolygon(currentZPID, LatC, LonC, currAccu)
                            TxiNom.Text = ""
                            TxiLat.Text = DisplayedCoor(LatC, "T", gLatLonFormat)
                            TxiLon.Text = DisplayedCoor(LonC, "G", gLatLonFormat)
                            TxiDatum.Text = ""
                            TxiCar.Text = currAccu
                        Else
                            'Check is polygon exists and recalculation à la blanc - derived from Rev1.5.9 du 19/05/2017
                            If TxtZP.Text <> "" Then
                                currentZPID = Val(TxtZP.Text)
                                rstZP = New DataTable
                                Errno = ActionMakeDataTable(dbMain, rstZP, "SITE_LAT,SITE_LON,SITE_CAR", "RNF_SITE", "SITE_ID = " & currentZPID.ToString, "", 0)
                                If rstZP.Rows.Count > 0 Then
                                    LatC = SnN(rstZP.Rows(0)("SITE_LAT"))
                                    LonC = SnN(rstZP.Rows(0)("SITE_LON"))
                                    currAccu = SnN(rstZP.Rows(0)("SITE_CAR"))
                                    TxiLat.Text = DisplayedCoor(LatC, "T", gLatLonFormat)
                                    TxiLon.Text = DisplayedCoor(LonC, "G", gLatLonFormat)
                                    TxiDatum.Text = ""
                                    TxiCar.Text = currAccu
                                End If
                                rstZP.Clear()
                                rstZP.Dispose()
                                rstZP = Nothing
                            End If
                        End If
                    End If

                    If Not CheckForMandatory(Me, Fra0) Then
                        Exit Sub
                    End If

                    'Prepare SQL modify strings, use flag as and indicator
                    If DbuHabi.Text = "" Then
                        Msg3 = "Null"
                    Else
                        Msg3 = selectedHabiID.ToString
                    End If

                    ' Unlike creation, OBSE_ZP_ID is always sent on edit, as Null when there is no
                    ' zone. An existing zone link is therefore rewritten every time.
                    t = "OBSE_TAXO_ID,OBSE_SITE_ID,OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_HABI_ID"
                    v = selectedTaxoID.ToString & foi & selectedSiteID.ToString & foi & selectedRelvID.ToString & foi & selectedObsvID.ToString & foi & selectedDetmID.ToString & foi & Msg3

                    'Bug 20170429 - may be previously forgotton or become considerate, no final consequence ?
                    t += ",OBSE_ZP_ID" 'changed from OBSE_ZP (deprecated)
                    If currentZPID = 0 Then
                        Msg3 = "Null"
                    Else
                        Msg3 = currentZPID.ToString
                    End If
                    v += foi & Msg3

                    'Make the modify and requery of the record.
                    Errno = ExecuteUpdates(Me, Fra0, flag, "OBSE_ID", currentID.ToString, t, v, SQLSyndesc)
                    If Errno <> "" Then
                        MsgBox("Erreur modification : " + Errno)
                        Exit Sub
                    End If

                    ' The name and last-modified stamp are read again so that the displayed record
                    ' matches what was stored.
                    Msg1 = " LEFT JOIN " + gTaxoe + "RNF_TAXO ON RNF_OBSE.OBSE_TAXO_ID = RNF_TAXO.TAXO_ID "

                    currentName = ActionScalar(dbMain, "SELECT " & nameField & " FROM RNF_" & tabRad & Msg1, tabRad & "_ID = " & currentID.ToString)
                    currentLmodDath = ActionScalar(dbMain, "SELECT " & tabRad & "_LMOD_DATH FROM RNF_" & tabRad & Msg1, tabRad & "_ID = " & currentID.ToString)

                    MDIMsg("")

                    'drop memory table for actual observations spatialized if location data modified
                    If currentLocation <> TxiLat.Text & TxiLon.Text & TxiCar.Text Or selectedSiteID <> currentSiteID Then
                        Errno = ActionNonQuery(dbMain, "DELETE FROM TMP_OGLL", "OGLL_OBSE_ID = " & currentID.ToString)
                        needForGeoLLRefresh = True
                    End If
                    currentLocation = ""

                    ' DBHasChanged runs before Initialize so that the reload reflects the change.
                    DBHasChanged()
                    Initialize()

                    ShowTxtMsg(Me, "Observation modifiée ...")

                    'Register asynchroniously into DOCU the new created OBSE record in the event there where a photo to be registered
                    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                    If docuToRegister <> "" Then
                        If fDOCU IsNot Nothing Then
                            fDOCU.Close()
                        End If
                        fDOCU = New FrmDOCU
                        fDOCU.MdiParent = fMDI
                        fDOCU.Show()
                        fDOCU.DocuRegister(docuToRegister, docuExif)
                        docuToRegister = ""
                    End If
            End Select

            ' If the temporary-table form is open for this same table radical, it is refreshed so
            ' that it shows the saved change.
            If Not fTTMP Is Nothing And gTTMPRad = tabRad Then
                CmdTtempClick()
            End If

        Catch ex As Exception
            ' ErrExplain builds the message from the method name, error text and stack trace. In
            ' debug mode the stack trace is added again under a DETAILS label.
            exMsg = ErrExplain("FrmOBSE CmdNextClick", ex.Message, ex.StackTrace)
            If gDebugmode Then
                exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans CmdNextClick : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        End Try
    End Sub

End Class
