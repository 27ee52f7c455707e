Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.FileIO
Imports C1.Win.C1List
Imports exDB = Npgsql

Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Imports a tab-separated UTF-8 table of sites into OBVEVIO_SITE, either creating new sites or
    ''' updating existing ones. The file is first read into a string table and then checked in
    ''' stages. Stopping errors jump to FinImport at once. Other errors set blocage_condition and
    ''' warnings set avertissement_condition, so every remaining check still runs and is logged.
    ''' Rows are written only when no error was collected and the user confirms. Each row's outline
    ''' and pseudo-field values follow it, and the in-memory and geographic tables are refreshed at
    ''' the end.
    ''' </summary>
    Private Sub DirectImportSite(ByVal thePath As String)

        ' n receives the declared length of a column from TypeOfColumn. For a string column the
        ' type code "S" then becomes "S" followed by that length, as in "S40", before it is passed
        ' to VON for the length check or the written value.
        Dim n As Integer
        Dim vLong, vAire, vLong2, vAire2 As Double
        Dim k, kf, kp, kt, i_line, i, j, m As Integer
        Dim s, sPrev, r, sArt, sText, sDatum, sCoor, sLine, sField, sHeader, sTableCols, sStage, sHabis, sContent, sMandatory As String
        Dim sDate, sSiteFields, sChoiLists, sAllowed, sFields, sRejCols, sDedupCols, sPattern, sChain As String
        Dim arr() As String
        Dim arrEmpty(1) As String
        Dim sFieldsArr(), dedupColsArr(), colsArr(), pseudoArr() As String
        Dim sFieldId, sPseudoCols, sImportKO, sErrDetail, sLib, sValue, sInsFields, sInsValues, sFieldType, sNow, sErr, sInfo, sPoly, sOrig, sPrevOrig, sResult, sNewId As String
        Dim bOK, isEdit, avertissement_condition, blocage_condition As Boolean
        Dim reponse As DialogResult
        Dim sAddEdit As String = ""
        Dim sChoiId, sChoiIds, sList, sSiteId, sParams As String
        Dim fieldorder(199) As String
        Dim colorder(199) As String
        ' These receive the decoded parts of SITE_CAR from DecodeGrid during the coordinate check.
        ' They carry over from one row to the next, and only DecodeGrid's returned error text is
        ' acted on.
        Dim cXList As String = ""
        Dim cYList As String = ""
        Dim vX As Double = 0
        Dim vY As Double = 0
        Dim vRef As String = ""

        ' dt holds the file as read, with every column a String. dtImp holds the accepted columns
        ' and is the table that every later check and write works on. dh is reused in turn for the
        ' in-file duplicate chain, the SYS_TRIG rows and the habitat lookup. dtSites, dtDedup and
        ' dtAll serve the name comparison with stored sites.
        Dim dt As New DataTable
        Dim dtChoi As New DataTable
        Dim dtImp As New DataTable
        Dim dtDedup As New DataTable
        Dim dh As New DataTable
        Dim dtCopy As New DataTable
        Dim dz As New DataTable
        Dim dtSites As New DataTable
        Dim dtAll As New DataTable

        Dim row As DataRow
        ' dv mostly points at dtImp's default view sorted by LIGNE. During the name comparison it
        ' is pointed at dtSites, dtDedup and dtAll, and it is set back to dtImp before the length
        ' check and the writes.
        Dim dv, dv2, dv3 As DataView

        ' Lecture en TEXTE du fichier tabulé
        Dim fileReader As New System.IO.StreamReader(thePath, System.Text.Encoding.UTF8)

        ' Any exception inside this block goes to the Catch below. The Catch closes the reader and
        ' shows the message, but it does not pass through FinImport.
        Try

            sHeader = ""
            sValue = ""
            Dim cX, cY As Double
            Dim cols As DataColumnCollection
            Dim sNewCols As String

            Dim pnl As Panel
            ' FraImport is placed on fMDI at a fixed offset from its top-left corner before its
            ' height is stretched to the form.
            pnl = FraImport
            pnl.Parent = fMDI
            pnl.Left = 8
            pnl.Top = 48
            ' The frame grows to fill the form minus a 68-pixel margin, and the log and buttons
            ' move down by the same amount. A form 800 high with the frame at top 48 and height
            ' 400 gives k = 284.
            k = Me.Height - FraImport.Top - FraImport.Height - 68
            FraImport.Height = FraImport.Height + k
            RtfLog.Height = RtfLog.Height + k
            CmdOpenLog.Top = CmdOpenLog.Top + k
            CmdStop.Top = CmdStop.Top + k
            ' Both log buttons stay disabled while the import runs, and FinImport enables them
            ' again.
            CmdOpenLog.Enabled = False
            CmdStop.Enabled = False
            LblLog.Text = "Importation d'un tableau de sites "
            FraImport.Visible = True
            FraImport.Refresh()

            ' Traitement des lignes du fichier tabulé
            blocage_condition = False
            ' avertissement_condition gathers warnings, which only lead to a confirmation question
            ' at the end. blocage_condition gathers errors, which refuse the whole import at the
            ' end. Both start False.
            avertissement_condition = False
            blocage_condition = False
            isEdit = False
            i_line = 0
            sStage = ""
            sPattern = ""
            arr = arrEmpty
            sField = ""
            sCoor = ""
            sLib = ""
            ' sStage is the form name matched against D_FORM in SYS_DESC when the list behind each
            ' _CHOI column is looked up.
            sStage = "SITE"
            sMandatory = ""
            sDate = ""
            sSiteFields = ""
            sChoiLists = ""
            sHabis = ""
            sAllowed = ""

            ' The whole file is read before any check runs, so a blocking error is only reported
            ' after the last line has been loaded.
            Do While fileReader.Peek() > -1

                sLine = fileReader.ReadLine

                sLine = Replace(sLine, Chr(13), "")
                sLine = Replace(sLine, Chr(10), "")

                i_line = i_line + 1

                ' Titre du fichier pour le log
                If i_line = 3 Then

                    importTitle = sLine
                    ' Only the text before the first tab is kept, so "My sites<tab>x" gives the
                    ' title "My sites". With no tab the whole line is used.
                    j = InStr(sLine, vbTab)
                    If j > 0 Then importTitle = Mid(sLine, 1, j - 1)
                    SetLog("$$$Clear$$$", Nothing, False)
                    ' The path written to the log comes from importFilePath. thePath is only used
                    ' to open the reader.
                    SetLog(Now.ToString("yyyy-MM-dd HH:mm") & " - Lancement de l'importation du fichier :" & vbCrLf & "'" & importFilePath _
                    & "'" & vbCrLf & vbCrLf & importTitle, Color.DarkRed, True)

                End If

                ' Ligne des noms de champs
                If i_line = 4 Then

                    ' The header's tabs become commas, and trailing commas are stripped so empty
                    ' trailing columns from a spreadsheet export do not become columns.
                    ' "SITE_ID<tab>SITE_NOM<tab><tab>" gives "SITE_ID,SITE_NOM". A repeated header
                    ' name makes Columns.Add throw.
                    sHeader = Replace(sLine, vbTab, ",")
                    For i = 1 To 999
                        ' An empty header line gives Mid a start of 0, which throws, so the Catch
                        ' ends the process. The loop strips at most 999 trailing commas.
                        If Mid(sHeader, Len(sHeader), 1) = "," Then sHeader = Mid(sHeader, 1, Len(sHeader) - 1) Else Exit For
                    Next

                    ' arr keeps these header names until the allowed-column checks below compare
                    ' each of them with sAllowed. Nothing reassigns arr in between.
                    arr = sHeader.Split(","c)

                    For i = 0 To arr.Length - 1
                        dt.Columns.Add(arr(i), GetType(String))
                    Next

                End If

                ' Importation de toutes les lignes suivantes
                If i_line > 5 Then

                    ' Tabs are removed and Trim drops spaces, so a line holding only tabs and
                    ' spaces is skipped and gets no row.
                    s = Replace(sLine, vbTab, "")
                    If Trim(s) <> "" Then
                        row = dt.NewRow
                        ' Trailing empty cells beyond the header columns are dropped first, as for
                        ' the header line.
                        For i = 1 To 999
                            ' A trailing tab is dropped only while the line still splits into more
                            ' cells than there are columns. With three columns,
                            ' "a<tab>b<tab>c<tab><tab>" splits into five, then four, then three,
                            ' and the loop stops. A trailing empty cell that fits within the
                            ' column count is kept.
                            If Mid(sLine, Len(sLine), 1) = vbTab AndAlso sLine.Split(CChar(vbTab)).Length > dt.Columns.Count Then sLine = Mid(sLine, 1, Len(sLine) - 1) Else Exit For
                        Next
                        ' A line with more cells than header columns makes this assignment throw,
                        ' and the Catch ends the process. A line with fewer cells leaves the
                        ' remaining columns empty.
                        row.ItemArray = sLine.Split(CChar(vbTab))
                        ' Rows are added in file order, and LIGNE later numbers them in that
                        ' order.
                        dt.Rows.Add(row)
                    End If

                End If

            Loop

            ' Fermeture du fichier d'entrée
            fileReader.Close()

            ' Vérification de la présence de la colonne SITE_ID
            bOK = False
            ' The name must match exactly, upper case included, because string comparison is
            ' binary by default, so "site_id" would not be found.
            For i = 0 To dt.Columns.Count - 1
                If dt.Columns(i).ColumnName = "SITE_ID" Then
                    bOK = True
                    Exit For
                End If
            Next
            ' With no SITE_ID column nothing else is checked, and control falls through the End If
            ' to FinImport.
            If Not bOK Then
                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                SetLog("Colonne SITE_ID obligatoire mais absente " & vbCrLf, Nothing, False)
                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
            Else

                ' Colonne SITE_ID 'panachée' provoquant l'arrêt du script
                If SnN(dt.Rows(0)("SITE_ID")) = "" Then
                    sAddEdit = "ADDNEW"
                Else
                    sAddEdit = "EDIT"
                    ' Edit mode requires the letter E somewhere in OK_Site. Without it the process
                    ' stops before any check.
                    If InStr(OK_Site, "E") = 0 Then
                        MsgBox("Votre profil utilisateur ne permet pas ces modifications en lot", MsgBoxStyle.Information, "NON AUTORISÉ")
                        GoTo FinImport
                    End If
                End If
                ' Every row must follow the mode of the first row; one mismatch stops the process
                ' before any check.
                For k = 0 To dt.Rows.Count - 1
                    s = SnN(dt.Rows(k)("SITE_ID"))
                    If (sAddEdit = "ADDNEW" And s <> "") Or (sAddEdit = "EDIT" And s = "") Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                        SetLog("Colonne SITE_ID 'panachée' valeurs vides / non vides " & vbCrLf, Nothing, False)
                        MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                        GoTo FinImport
                    End If
                Next

                ' Information sur le nombre de sites à modifier ou importer
                If sAddEdit = "ADDNEW" Then
                    SetLog(vbCrLf & vbCrLf & "> INFORMATION - ", Color.Green, False)
                    SetLog("Vous allez importer " & _
                           SiPl(dt.Rows.Count, "site", "sites", True) & vbCrLf, Nothing, False)
                Else
                    SetLog(vbCrLf & vbCrLf & "> INFORMATION - ", Color.Green, False)
                    SetLog("Vous allez modifier " & _
                           SiPl(dt.Rows.Count, "site existant", "sites existants", True) & vbCrLf, Nothing, False)
                End If

                ' Champs admis
                sSiteFields = "SITE_NOM,SITE_CATEG_CHOI,SITE_PARENT,SITE_METHLOC_CHOI,SITE_HABI_ID,SITE_HABI_OCCUP,SITE_LAT,SITE_LON,SITE_CAR,SITE_ALT,SITE_SUPERFICIE,SITE_CONSERV_CHOI,SITE_COMMUNE_CHOI,SITE_RNFCODE_CHOI,SITE_ZONAGE,SITE_REF_SIG,SITE_SIG_OBJ_ID,SITE_REF_EXT,SITE_CARTE,SITE_COULEUR,SITE_EPAISSEUR,SITE_POLY,SITE_COMMENT,SITE_X,SITE_Y"
                ' Removing spaces keeps each name exact for the IsAmong tests against this list.
                sSiteFields = Replace(sSiteFields, " ", "")
                ' Only choice entries whose list id matches this pattern and that are not hidden
                ' with 'x' are read. Each non-empty CHOI_ABBR becomes an accepted pseudo-field
                ' column name.
                sPattern = "'S¤%'"
                s = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
                r = "CHOI_LIST_ID LIKE " & sPattern & " AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
                ' dtChoi receives the name, hidden flag, list id and abbreviation of each matching
                ' choice, sorted by CHOI_NOM.
                sResult = ActionMakeDataTable(dbMain, dtChoi, s, "OBVEVIO_CHOI", r, "CHOI_NOM", 0, False, True)

                ' Pseudo-champs
                sChoiLists = ""
                If dtChoi.Rows.Count > 0 Then
                    sChain = ""
                    For i = 0 To dtChoi.Rows.Count - 1
                        s = Trim(SnN(dtChoi.Rows(i)("CHOI_ABBR")))
                        If s <> "" Then
                            sChoiLists = sChoiLists & "," & s
                            sChain = ","
                        End If
                    Next
                End If
                ' sChoiLists starts with a comma here, which is dropped before it joins the
                ' allowed names.
                sChoiLists = FirstCharOff(sChoiLists)
                ' sAllowed joins SITE_ID, the site fields and the pseudo-field abbreviations into
                ' one comma list. The header names are tested against this list.
                sAllowed = "SITE_ID," & sSiteFields & "," & sChoiLists

                ' Champs ignorés et champs retenus
                sFields = ""
                sRejCols = ""
                sChain = ""
                ' Columns outside the allowed names are logged as a warning and left out of dtImp.
                ' They do not block. Entries are tab-indented and comma-joined, and the commas
                ' become line breaks for the log.
                For i = 0 To arr.Length - 1
                    If Not IsAmong(arr(i), sAllowed) Then
                        sRejCols = sRejCols & sChain & vbTab & arr(i)
                        sChain = ","
                    End If
                Next
                sChain = ""
                For i = 0 To arr.Length - 1
                    If IsAmong(arr(i), sAllowed) Then
                        sFields = sFields & sChain & arr(i)
                        sChain = ","
                    End If
                Next
                ' sFieldsArr holds the accepted names in header order. It drives the SITE_X,
                ' SITE_Y and SITE_CAR checks and the search for _CHOI columns.
                sFieldsArr = sFields.Split(","c)
                ' dtImp keeps only the accepted columns, in header order.
                dtImp = CopyColumnsToDataTable(dt, sFieldsArr)
                If Trim(sRejCols) <> "" Then
                    s = Replace(sRejCols, ",", vbCrLf)
                    SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green, False)
                    SetLog("Champs inutiles ou erronés (ils seront simplement ignorés) : " & vbCrLf, Nothing, False)
                    SetLog(s, Color.Blue, False)
                    avertissement_condition = True
                End If

                ' Vérification de la présence de champs obligatoires
                sHabis = "SITE_HABI_ID"
                If sAddEdit = "ADDNEW" Then
                    ' In creation SITE_ID must still be present as a column, even though each of
                    ' its cells must be empty as checked above. The habitat, category, name,
                    ' parent, code and commune columns are also required. In edit only SITE_ID is
                    ' needed, so a file may update any subset of columns.
                    sMandatory = "SITE_ID" & ACF(sHabis) & ACF("SITE_CATEG_CHOI,SITE_NOM,SITE_PARENT,SITE_RNFCODE_CHOI,SITE_COMMUNE_CHOI")
                Else
                    sMandatory = "SITE_ID"
                End If
                s = sMandatory
                arr = s.Split(","c)
                r = ""
                sChain = ""
                For i = 0 To arr.Length - 1
                    ' The test is against sFields, the accepted names, so a misspelled mandatory
                    ' column is reported both as ignored and as missing.
                    If Not IsAmong(arr(i), sFields) Then
                        r = r & sChain & vbTab & arr(i)
                        sChain = ","
                    End If
                Next
                If r <> "" Then
                    s = Replace(r, ",", vbCrLf)
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                    SetLog("Champs obligatoires absents : " & vbCrLf, Nothing, False)
                    SetLog(s, Color.Blue, False)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                    GoTo FinImport
                End If

                ' Vérification de SITE_CAR et de SITE_X et SITE_Y
                sDatum = ""
                bOK = True
                ' SITE_X and SITE_Y must come together and with SITE_CAR, because they only reach
                ' the table through SITE_CAR.
                If Array.IndexOf(sFieldsArr, "SITE_X") > -1 And (Array.IndexOf(sFieldsArr, "SITE_Y") = -1 Or Array.IndexOf(sFieldsArr, "SITE_CAR") = -1) Then
                    bOK = False
                End If
                If Array.IndexOf(sFieldsArr, "SITE_Y") > -1 And (Array.IndexOf(sFieldsArr, "SITE_X") = -1 Or Array.IndexOf(sFieldsArr, "SITE_CAR") = -1) Then
                    bOK = False
                End If
                If Not bOK Then
                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                    SetLog("Incohérence dans utilisation de SITE_CAR (voir aide) " & vbCrLf, Nothing, False)
                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                Else

                    ' Conversion de SITE_X et SITE_Y (mètres -> km) dans SITE_CAR
                    Dim arrCoor() As String
                    ' This conversion only runs when both SITE_X and SITE_Y are columns, and
                    ' SITE_CAR is then known to exist too. The first word of SITE_CAR must be a
                    ' code listed in gGrid, otherwise the whole process stops. A SITE_CAR of one
                    ' or two words gets X and Y, divided by 1000 and written with five decimals,
                    ' followed by the datum of that grid. For example, "CODE" with X 652345.6 and
                    ' Y 6862000 becomes "CODE 652.34560 6862.00000 <datum>". Three or four words
                    ' are kept as they are. Five or more words, or an empty SITE_CAR, clear the
                    ' cell. If only one of X and Y is filled, the other converts to 0.
                    If Array.IndexOf(sFieldsArr, "SITE_X") > -1 And Array.IndexOf(sFieldsArr, "SITE_Y") > -1 Then
                        For k = 0 To dtImp.Rows.Count - 1
                            s = ""
                            r = ""
                            sText = SnN(dtImp.Rows(k)("SITE_CAR"))
                            If Trim(sText) <> "" Then
                                sDatum = sText
                                j = InStr(sText, " ")
                                If j > 0 Then sDatum = Trim(Mid(sText, 1, j - 1))
                                ' gGrid and gGridDatum are used as parallel arrays: the index of
                                ' the grid code in gGrid selects its datum in gGridDatum.
                                kt = Array.IndexOf(gGrid, sDatum)
                                If kt > -1 Then
                                    sDatum = gGridDatum(kt)
                                Else
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog("Code projection cartographique inconnu : " & vbCrLf, Nothing, False)
                                    SetLog(sText, Color.Blue, False)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                                arrCoor = Split(sText, " ")
                                ' The case is the number of spaces, so "CODE" is case 0 and "CODE
                                ' A" is case 1. Split on a single space turns each extra space
                                ' into an empty part, so "CODE  A" with two spaces counts as case
                                ' 2 and is kept unchanged.
                                Select Case arrCoor.Length - 1
                                    Case 0, 1
                                        s = SnN(dtImp.Rows(k)("SITE_X"))
                                        r = SnN(dtImp.Rows(k)("SITE_Y"))
                                        If Trim(s & r) <> "" Then
                                            ' Val reads only the leading number, so trailing text
                                            ' in a coordinate cell is dropped.
                                            cX = Val(EnsureDot(s)) / 1000
                                            cY = Val(EnsureDot(r)) / 1000
                                            dtImp.Rows(k)("SITE_CAR") = sText & " " & Format(cX, "0.00000") & " " & Format(cY, "0.00000") & " " & sDatum
                                        Else
                                            ' When both coordinate cells are empty, the whole
                                            ' SITE_CAR cell is cleared, grid code included.
                                            dtImp.Rows(k)("SITE_CAR") = ""
                                        End If
                                    Case 2, 3
                                    Case Else
                                        dtImp.Rows(k)("SITE_CAR") = ""
                                End Select
                            Else
                                dtImp.Rows(k)("SITE_CAR") = ""
                            End If
                        Next
                    End If

                    ' Réserver une copie du tableau
                    dtCopy = dtImp.Copy()

                    ' Ajouter colonne LIGNE
                    dtImp.Columns.Add("LIGNE", GetType(Integer))
                    ' LIGNE numbers kept rows from 6 in file order. It matches the file line
                    ' number only while no skipped blank line comes before the row.
                    i_line = 5 ' Ligne 5 du fichier
                    For k = 0 To dtImp.Rows.Count - 1
                        i_line = i_line + 1
                        dtImp.Rows(k)("LIGNE") = i_line
                    Next

                    ' Recherche des doublons dans le tableau lui-même
                    If sAddEdit = "ADDNEW" Then
                        ' The in-file duplicate search runs only in creation. In edit every row
                        ' carries its own SITE_ID.
                        dh = dtImp.Copy
                        dh.Columns.Add("DEDUPCHAIN", GetType(String))
                        For k = 0 To dh.Rows.Count - 1
                            r = ""
                            sChain = ""
                            For i = 0 To dh.Columns.Count - 1
                                s = dh.Columns(i).ColumnName
                                If s <> "LIGNE" Then
                                    ' The chain joins every column except LIGNE, SITE_ID included,
                                    ' with each cell cut to 32 characters and the cells separated
                                    ' by tabs. Two rows whose cells differ only beyond the 32nd
                                    ' character count as duplicates.
                                    r = r & sChain & Mid(SnN(dh.Rows(k)(s)), 1, 32)
                                    sChain = vbTab
                                End If
                            Next
                            dh.Rows(k)("DEDUPCHAIN") = r
                        Next

                        dv = dh.DefaultView
                        ' Sorting by the chain and then by LIGNE puts equal rows next to each
                        ' other in file order.
                        dv.Sort = "DEDUPCHAIN,LIGNE"
                        sPrev = ""
                        r = ""
                        sChain = ""
                        For k = 0 To dv.Count - 1
                            s = dv(k)("DEDUPCHAIN")
                            If s = sPrev Then
                                r = r & sChain & vbTab & "Ligne n° " & dv(k)("LIGNE").ToString & " doublon de la ligne n° " & dv(k - 1)("LIGNE").ToString
                                sChain = vbCrLf
                            End If
                            sPrev = s
                        Next
                        If r <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green, False)
                            SetLog("Lignes dupliquées dans le tableau lui-même : " & vbCrLf, Nothing, False)
                            SetLog(r, Color.Blue, False)
                            avertissement_condition = True
                        End If

                        ' Libérer la mémoire
                        dh.Clear()
                        dh = Nothing

                    Else
                    End If

                    ' Colonnes à pourvoir en ID
                    arr = sHabis.Split(","c)
                    For i = 0 To arr.Length - 1
                        s = arr(i)
                        ' Dropping the last three characters renames SITE_HABI_ID to SITE_HABI,
                        ' which keeps the file's text. The loop below then adds an empty Integer
                        ' column SITE_HABI_ID to receive the resolved habitat id.
                        If dtImp.Columns(s) IsNot Nothing Then dtImp.Columns(s).ColumnName = Mid(s, 1, Len(s) - 3)
                    Next
                    dtImp.AcceptChanges()
                    For i = 0 To arr.Length - 1
                        dtImp.Columns.Add(arr(i), GetType(Integer))
                    Next
                    If IsAmong("SITE_PARENT", ListOfColumns(dtImp)) Then
                        ' Only the column name changes: the column still holds parent names, now
                        ' under the table's field name SITE_PARENT_ID.
                        dtImp.Columns("SITE_PARENT").ColumnName = "SITE_PARENT_ID"
                        dtImp.AcceptChanges()
                    End If

                    ' Ajouter champ _ID à chaque colonne se terminant par _CHOI
                    For i = 0 To sFieldsArr.Length - 1
                        s = sFieldsArr(i)
                        ' Like treats the underscore literally and the asterisk as any text. So
                        ' SITE_CATEG_CHOI matches and gets an Integer column SITE_CATEG_CHOI_ID.
                        If s Like "*_CHOI" Then
                            dtImp.Columns.Add(s & "_ID", GetType(Integer))
                        End If
                    Next
                    cols = dtImp.Columns
                    For i = 0 To dtImp.Columns.Count - 1
                        s = dtImp.Columns(i).ColumnName
                        ' This second pass adds an _ID column for any column of dtImp ending in
                        ' _CHOI that the first pass missed. Contains keeps a column from being
                        ' added twice, which would throw.
                        If s Like "*_CHOI" And Not cols.Contains(s & "_ID") Then dtImp.Columns.Add(s & "_ID", GetType(Integer))
                    Next

                    ' sFields is rebuilt from the columns as they are now. It includes LIGNE, the
                    ' renamed columns and the new _ID columns, and later checks loop over this
                    ' list.
                    sFields = ""
                    sChain = ""
                    For i = 0 To dtImp.Columns.Count - 1
                        sFields = sFields & sChain & dtImp.Columns(i).ColumnName
                        sChain = ","
                    Next
                    dv = dtImp.DefaultView
                    ' Sorting by LIGNE makes position k in the view the row whose LIGNE is k + 6.
                    ' The messages below rely on this when they print k + 6.
                    dv.Sort = "LIGNE"

                    ' Valeurs obligatoires en création
                    If sAddEdit = "ADDNEW" Then

                        ' In creation these three cells must be filled on every row. Empty ones
                        ' are collected and block the import once all checks have run.
                        r = "SITE_CATEG_CHOI,SITE_NOM,SITE_RNFCODE_CHOI"
                        arr = r.Split(","c)
                        sImportKO = ""
                        ' Trim makes a cell of spaces count as empty. Every missing cell on every
                        ' row is listed on its own line.
                        For k = 0 To dv.Count - 1
                            For i = 0 To arr.Length - 1
                                s = Trim(SnN(dv(k)(arr(i))))
                                If s = "" Then
                                    sImportKO = sImportKO & "Ligne " & (k + 6).ToString & " > Valeur obligatoire absente pour " & arr(i) & vbCrLf
                                End If
                            Next
                        Next
                        If sImportKO <> "" Then
                            SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                            SetLog("Champs obligatoires restés vides : " & vbCrLf, Nothing, False)
                            SetLog(sImportKO, Color.Blue, False)
                            blocage_condition = True
                        End If

                    End If

                    ' PARCOURIR LES CHOI ET LES PSEUDO-CHAMPS
                    arr = sFields.Split(","c)
                    MDIMsg("Examen des choix et des pseudo-champs ...", "")
                    sImportKO = ""
                    ' dh receives the SYS_TRIG rows of the SITE form whose T_TRIGVAL is '-1', with
                    ' their control and list names. The rows are sorted by control and then by
                    ' trigger value in descending order.
                    sResult = ActionMakeDataTable(dbMain, dh, "T_CONTROL,T_LIST,T_TRIGVAL", "SYS_TRIG", "T_FORM = 'SITE' AND T_TRIGVAL = '-1'", "T_CONTROL,T_TRIGVAL DESC", 0, False, True)

                    ' The progress bar tracks the columns examined in the loop below and is hidden
                    ' again after it.
                    ProPCent.Value = 0
                    ProPCent.Visible = True
                    m = 0

                    Dim sPseudoErr As String
                    Dim arrChoix() As String
                    ' The loop covers every column now in dtImp, including LIGNE and the added _ID
                    ' columns. Names ending in _ID do not match "*_CHOI", so only the text columns
                    ' are resolved.
                    For i = 0 To arr.Length - 1

                        sField = arr(i)

                        If sField Like "*_CHOI" Then

                            ' Nom de la liste de valeurs contrôlées
                            s = "D_FORM = '" & sStage & "' AND D_FIELD = '" & sField & "_ID'"
                            ' The list is found in two steps. SYS_DESC gives the control bound to
                            ' the field's _ID column for this form, then the first dh row for that
                            ' control, highest trigger value first, gives T_LIST. If no dh row
                            ' matches, dv2(0) throws and the Catch ends the process.
                            sLib = ActionScalar(dbMain, "SELECT D_CONTROL FROM SYS_DESC", s, True)
                            dv2 = New DataView(dh, "T_CONTROL = '" & sLib & "' ", "T_TRIGVAL DESC", DataViewRowState.CurrentRows)
                            sValue = SnN(dv2(0)("T_LIST"))

                            For k = 0 To dv.Count - 1
                                r = SnN(dv(k)(sField))
                                If Trim(r) <> "" Then
                                    ' A ChoiID result of 0 means the value is not in the list. It
                                    ' is collected as an error that blocks later; otherwise the id
                                    ' goes into field_CHOI_ID.
                                    kp = ChoiID(sValue, r)
                                    If kp = 0 Then
                                        ' Each unknown value adds one line naming the row's LIGNE,
                                        ' the value, the field and the list, so all of them are
                                        ' logged together.
                                        sImportKO = sImportKO & "Ligne " & dv(k)("LIGNE").ToString & " - valeur '" & r & "' du champ " & sField & " absente de la liste " & sValue & vbCrLf
                                    Else
                                        dv(k)(sField & "_ID") = kp
                                    End If
                                End If
                            Next

                        End If

                        If IsAmong(sField, sChoiLists) Then

                            ' Contrôle du pseudo-champ
                            sList = ""
                            ' sList receives the pseudo-field's list name. A comma in sChoiIds
                            ' means the abbreviation gave more than one choice, which stops the
                            ' process below.
                            sChoiIds = ChoiIDsLD(sField, s, sList, "")
                            sChoiId = ""
                            sValue = ""

                            ' Le pseudo-champ doit être unique
                            If InStr(sChoiIds, ",") = 0 Then
                                sChoiId = sChoiIds
                                sValue = sList
                                ' The list named by the pseudo-field must have at least one row in
                                ' tAllTrig. Otherwise the pseudo-field is refused and the process
                                ' stops.
                                dv2 = New DataView(tAllTrig, "T_LIST = " & SON(sValue, False) & " ", "T_LIST", DataViewRowState.CurrentRows)
                                If dv2.Count = 0 Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog(vbCrLf & "Non pertinence du pseudo-champ " & sField, Color.Blue, False)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus. " _
                                        & "Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                            Else
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Non unicité du pseudo-champ " & sField & vbCrLf, Nothing, False)
                                SetLog(sResult, Color.Blue, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus. " _
                                    & "Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If

                            ' Vérifier la valeur de chaque donnée : liste, taxon, habitat, source
                            kp = CInt(Val(sChoiId))
                            ' The choice's name and parameters decide which check applies below. A
                            ' name ending with "?" restricts values to its #LISTE= parameter, and
                            ' names ending with " t>", " h>" or " n>" check a taxon, a habitat or
                            ' a source. Any other name gets no value check.
                            sText = ChoiName(kp)
                            sParams = ChoiParams(kp)
                            ' Every row gets the list§choice§value form, even when its cell is
                            ' empty. An empty cell keeps an empty third part, so at write time the
                            ' stored value for that site and choice is deleted and nothing is
                            ' inserted. In edit mode an empty pseudo-field cell therefore erases
                            ' the existing value.
                            For k = 0 To dv.Count - 1
                                r = SnN(dv(k)(sField))
                                If Trim(r) <> "" Then
                                    sPseudoErr = ""
                                    If IsSuffix(sText, "?") Then
                                        s = LDParameter("#LISTE=", sParams)
                                        If InStr(s, "§") = 0 Then
                                            ' A list with no § is split on commas, otherwise on §,
                                            ' so "#LISTE=a,b,c" allows a, b and c. Contains
                                            ' compares whole strings exactly, and the cell is not
                                            ' trimmed, so "A" or "a " is refused as "Choix non
                                            ' prévu".
                                            arrChoix = Split(s, ",")
                                        Else
                                            arrChoix = Split(s, "§")
                                        End If
                                        If Not arrChoix.Contains(r) Then sPseudoErr = "Choix non prévu"
                                    End If
                                    If sText Like "* t>" Then ' Taxon
                                        ' The id is the leading number of the cell, turned into an
                                        ' Integer, and text with no leading number gives 0.
                                        ' BinarySearch needs lAllTaxoId in ascending order, and a
                                        ' negative result means the id is absent.
                                        kf = lAllTaxoId.BinarySearch(CInt(Val(r)))
                                        If kf < 0 Then sPseudoErr = "Taxon non trouvé"
                                    End If
                                    If sText Like "* h>" Then ' Habitat
                                        ' Find looks up the cell's leading number in the sort key
                                        ' of dAllHabi and returns -1 when no row has it.
                                        kf = dAllHabi.Find(Val(r))
                                        If kf < 0 Then sPseudoErr = "Habitat/syntaxon non trouvé"
                                    End If
                                    If sText Like "* n>" Then ' Source
                                        ' Sort is set on tAllSrce's shared default view, so the
                                        ' order left here is the one any other reader of that view
                                        ' will see.
                                        dv2 = tAllSrce.DefaultView
                                        ' A source is searched by SRCE_ID when the value starts
                                        ' with a number, otherwise by its full name. For example
                                        ' "12abc" gives Val 12 and is looked up as id 12.
                                        If Val(r) = 0 Then
                                            dv2.Sort = "SRCE_COMPNOM_C"
                                            kf = dv2.Find(r)
                                        Else
                                            dv2.Sort = "SRCE_ID"
                                            kf = dv2.Find(Val(r))
                                        End If
                                        If kf < 0 Then sPseudoErr = "Source non trouvée"
                                    End If
                                    ' Unknown _CHOI values are collected and block later, but the
                                    ' first bad pseudo-field value stops the process at once.
                                    If sPseudoErr <> "" Then
                                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                        SetLog("Valeur du pseudo-champ " & sField & " incorrecte" & vbCrLf, Nothing, False)
                                        SetLog("Ligne n° " & dv(k)("LIGNE").ToString & " > " & r & " - " & sPseudoErr, Color.Blue, False)
                                        MsgBox("Cette erreur entraîne l'arrêt du processus. " _
                                            & "Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                        GoTo FinImport
                                    End If
                                End If

                                ' Valeur stockée sous la forme liste§choix§valeur
                                dv(k)(sField) = sValue & "§" & sChoiId & "§" & r
                            Next

                        End If

                        ' Progression
                        m = m + 1
                        ' Dividing by one more than the field count keeps the bar below 100 inside
                        ' the loop: with 9 fields the last value is 90.
                        ProPCent.Value = CInt(m * 100 / (arr.Length + 1))
                        ProPCent.Refresh()

                    Next

                    ProPCent.Value = 0
                    ProPCent.Visible = False
                    ProPCent.Refresh()
                    MDIMsg("", "")

                    If sImportKO <> "" Then
                        SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                        SetLog("Valeurs absentes de la liste ou ne correspondant pas au supergroupe du taxon ou au superprotocole :" & vbCrLf, Nothing, False)
                        SetLog(sImportKO, Color.Blue, False)
                        blocage_condition = True
                    End If

                    ' Libérer la mémoire
                    dh.Clear()
                    dh = Nothing

                    ' Liste des sites existants pour le contrôle des parents
                    s = "SITE_CATEG_CHOI_ID <> " & ChoiID("SITE", recycleBin)
                    sResult = ActionMakeDataTable(dbMain, dtSites, "SITE_NOM,SITE_ID", "OBVEVIO_SITE", s, "", 0, False, True)
                    dv3 = dtSites.DefaultView
                    dv3.Sort = "SITE_NOM"

                    Dim sNames As String
                    Dim bFound As Boolean
                    For i = 0 To arr.Length - 1

                        sField = arr(i)

                        If sField = "SITE_PARENT_ID" Then

                            ' Mid from position 6 for four characters gives "PARE" here, which is
                            ' only used in the message below.
                            sNewCols = Mid(sField, 6, 4)

                            ' Vérifier si mixage des formats dans le champ
                            sContent = ViewColumnContent(dv, sField)
                            If sContent = "MIXED" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Champ SITE_" & sNewCols & "_ID : Panachage ID-libellé interdit !" & vbCrLf, Nothing, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If

                            ' Vérifier si parents présents dans le tableau ou en base
                            sImportKO = ""
                            sNames = ""
                            For k = 0 To dv.Count - 1
                                s = Trim(SnN(dv(k)("SITE_PARENT_ID")))
                                ' sNames grows row by row, so a parent is accepted when it is the
                                ' name on this row or on an earlier one in LIGNE order, or the
                                ' name of a stored site outside the recycle bin. LastCharOff
                                ' removes the foi separator added after the last name before the
                                ' test. Without a SITE_NOM column only stored sites can match.
                                If IsAmong("SITE_NOM", sFields) Then sNames = sNames & Trim(SnN(dv(k)("SITE_NOM"))) & foi
                                bFound = False
                                r = LastCharOff(sNames)
                                If IsAmong(s, r) Then
                                    bFound = True
                                Else
                                    kt = dv3.Find(s)
                                    If kt > -1 Then bFound = True
                                End If
                                If Not bFound And s <> "" Then
                                    ' An empty parent cell is never reported.
                                    sImportKO = sImportKO & "Ligne " & (k + 6).ToString & " > " & s & vbCrLf
                                End If
                            Next
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                                SetLog("Champ SITE_PARENT - Parents absents ou erronés : " & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                            End If

                        ElseIf sField = "SITE_HABI" Then

                            ' Here Mid gives "HABI", so the names built below are SITE_HABI,
                            ' SITE_HABI_ID, HABI_ID and HABI_LIBEL.
                            sNewCols = Mid(sField, 6, 4)

                            ' Jointure sur les habitats
                            s = "trim(" & FnSQLConcat(dbMain, "HABI_CATEG_CHOI_ID,'#',HABI_CODE") & ") AS HABI_LIBEL,HABI_ID"
                            sResult = ActionMakeDataTable(dbMain, dh, s, "OBVEVIO_HABI", "", "HABI_ID", 0, False, True)
                            dv2 = dh.DefaultView
                            ' ViewColumnContent decides how the match is made: "MIXED" stops at
                            ' once, "INTEGER" matches on ids, and any other result matches on
                            ' labels.
                            sContent = ViewColumnContent(dv, sField)

                            ' Vérifier si mixage des formats dans le champ
                            If sContent = "MIXED" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Champ SITE_HABI_ID : Panachage Identifiant-libellé interdit ! " & vbCrLf, Nothing, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If

                            sImportKO = ""
                            If sContent = "INTEGER" Then
                                ' Jointure sur ID
                                For k = 0 To dv.Count - 1
                                    s = Trim(CStr(dv(k)("SITE_" & sNewCols)))
                                    If s <> "" Then
                                        ' The cell's leading number goes into SITE_HABI_ID before
                                        ' the join checks it against HABI_ID.
                                        dv(k)("SITE_" & sNewCols & "_ID") = Val(s)
                                    End If
                                Next
                                sErrDetail = ""
                                JoinViews(dv, dv2, "SITE_" & sNewCols & "_ID", sNewCols & "_ID", True, "SITE_" & sNewCols & "_ID", sNewCols & "_ID", sErrDetail, False, "", "")
                                If sErrDetail <> "" Then
                                    sImportKO = sImportKO & "Erreur jointure : " & sErrDetail & vbCrLf
                                End If
                            Else
                                ' Jointure sur libellé
                                sErrDetail = ""
                                JoinViews(dv, dv2, "SITE_" & sNewCols, sNewCols & "_LIBEL", False, "SITE_" & sNewCols & "_ID", sNewCols & "_ID", sErrDetail, False, "", "")
                                If sErrDetail <> "" Then
                                    sImportKO = sImportKO & "Erreur jointure : " & sErrDetail & vbCrLf
                                End If
                            End If
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Erreur dans jointure HABI : " & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Nothing, False)
                                MsgBox("Cette erreur entraîne l'arrêt du processus de vérification. Corriger et recommencer.", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                GoTo FinImport
                            End If
                            dh.Clear()
                            dh = Nothing

                            ' Habitats non retrouvés
                            sImportKO = ""
                            ' The sort is set again so that k + 6 still matches LIGNE in the
                            ' messages after the join.
                            dv.Sort = "LIGNE"
                            For k = 0 To dv.Count - 1
                                s = Trim(SnN(dv(k)("SITE_HABI_ID")))
                                If Trim(SnN(dv(k)("SITE_HABI"))) <> "" Then
                                    ' A row with text in SITE_HABI but still no SITE_HABI_ID after
                                    ' the join is listed, and the import is refused at the end.
                                    If s = "" Then
                                        sImportKO = sImportKO & "Ligne " & (k + 6).ToString & " > " & Trim(SnN(dv(k)("SITE_HABI"))) & vbCrLf
                                    End If
                                End If
                            Next
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                                SetLog("Champ SITE_HABI_ID - Habitats absents ou erronés : " & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                            End If

                        End If

                    Next

                    dv.Sort = "LIGNE"
                    For i = 0 To arr.Length - 1

                        sField = arr(i)

                        ' A cell naming a .POLY file, in any case, is replaced by the file's UTF-8
                        ' text when the file exists. A path without a folder is looked up from the
                        ' current directory.
                        If sField = "SITE_POLY" Then

                            For k = 0 To dv.Count - 1
                                r = Trim(SnN(dv(k)(sField))) ' Nom d'un fichier .POLY
                                If r <> "" Then
                                    ' The test looks for ".POLY" anywhere in the name, so a name
                                    ' such as "a.polyx" also counts.
                                    If InStr(UCase(r), ".POLY") > 0 Then
                                        If My.Computer.FileSystem.FileExists(r) Then
                                            s = My.Computer.FileSystem.ReadAllText(r, System.Text.Encoding.UTF8)
                                            dv(k)(sField) = s
                                        Else
                                            ' When the file is missing, only the local r is
                                            ' cleared and the cell keeps the file name text.
                                            r = ""
                                        End If
                                    End If
                                End If
                            Next

                        ElseIf sField = "SITE_COMMENT" Then

                            For k = 0 To dv.Count - 1
                                r = Trim(SnN(dv(k)(sField))) ' Contenu d'un champ texte
                                If r <> "" Then
                                    ' OddCharOff is applied to each non-empty comment before it is
                                    ' written.
                                    dv(k)(sField) = OddCharOff(r)
                                End If
                            Next

                        ElseIf sField = "SITE_LAT" OrElse sField = "SITE_LON" Then

                            sImportKO = ""
                            sNewCols = Mid(sField, 6, 4)

                            ' Vérifier le format de la ou des coordonnées
                            For k = 0 To dv.Count - 1
                                ' i_line is reused here to hold the row's LIGNE, so the messages
                                ' give that number rather than the view position.
                                i_line = LnN(dv(k)("LIGNE"))
                                r = Trim(SnN(dv(k)(sField))) ' Coordonnées
                                sErr = ""
                                If r <> "" Then
                                    If sField = "SITE_LAT" Then
                                        ' The bound passed is 90 for latitude and 180 for
                                        ' longitude, the usual ranges in degrees.
                                        Check_Coor_LostF(90, r, sErr)
                                    Else
                                        Check_Coor_LostF(180, r, sErr)
                                    End If
                                    If sErr <> "" Then
                                        If sErr <> "" Then
                                            ' Colons in the message become dashes, so each log
                                            ' line keeps a single " : " between value and message.
                                            sErr = Replace(sErr, ":", "-")
                                            sImportKO = sImportKO & "Ligne " & i_line & " > " & r & " : " & sErr & vbCrLf
                                        End If
                                    End If
                                    If r <> "" And sErr = "" Then
                                        ' Only values that pass the check are replaced by
                                        ' StoredCoor's form. Failing values keep the file text,
                                        ' and any failure blocks the import.
                                        dv(k)(sField) = StoredCoor(r)
                                    End If
                                End If
                            Next
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red, False)
                                SetLog("Le champ SITE_" & sNewCols & " est incorrect" & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                            End If

                        ElseIf sField = "SITE_CAR" Then

                            sImportKO = ""

                            ' Vérifier le format des coordonnées
                            For k = 0 To dv.Count - 1
                                i_line = LnN(dv(k)("LIGNE"))
                                r = Trim(SnN(dv(k)(sField))) ' Coordonnées
                                sErr = ""
                                If r <> "" Then
                                    ' DecodeGrid only validates here; the decoded values are not
                                    ' used and the cell is left as it is.
                                    sErr = DecodeGrid(r, cXList, cYList, vX, vY, vRef)
                                    ' As for latitude and longitude, each SITE_CAR error is
                                    ' collected with its line number and blocks the import at the
                                    ' end.
                                    If sErr <> "" Then
                                        sErr = Replace(sErr, ":", "-")
                                        sImportKO = sImportKO & "Ligne " & i_line & " > " & r & " : " & sErr & vbCrLf
                                    End If
                                End If
                            Next
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR : ", Color.Red, False)
                                SetLog("Le champ SITE_CAR est incorrect" & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                            End If

                        End If

                    Next

                    ' Colonnes de recherche des doublons avec les sites existants
                    dtImp.Columns.Add("DATORIG", GetType(String))
                    dtImp.Columns.Add("DEDUPCHAIN", GetType(String))
                    dv = dtImp.DefaultView
                    dv.Sort = "LIGNE"
                    ' Format with an empty pattern writes LIGNE as plain text, so file rows fit
                    ' the string DATORIG column shared with stored sites.
                    For k = 0 To dv.Count - 1
                        dv(k)("DATORIG") = Format(dv(k)("LIGNE"), "")
                    Next
                    ' Appending these names lets the filters below see the two columns just added,
                    ' though neither name is in the table list or the pseudo-field list.
                    sFields = sFields & ",DATORIG,DEDUPCHAIN"

                    ' Champs de la table des sites
                    s = "SITE_NOM,SITE_CATEG_CHOI_ID,SITE_PARENT_ID,SITE_METHLOC_CHOI_ID,SITE_HABI_ID,SITE_HABI_OCCUP,SITE_LAT,SITE_LON,SITE_CAR,SITE_ALT,SITE_SUPERFICIE,SITE_CONSERV_CHOI_ID,SITE_COMMUNE_CHOI_ID,SITE_RNFCODE_CHOI_ID,SITE_ZONAGE,SITE_REF_SIG,SITE_SIG_OBJ_ID,SITE_REF_EXT,SITE_POLY,SITE_COMMENT"
                    Array.Clear(arr, 0, arr.Length)
                    arr = sFields.Split(","c)
                    sTableCols = ""
                    sChain = ""
                    For i = 0 To arr.Length - 1
                        ' sTableCols keeps dtImp's column order, and the insert and the update
                        ' walk the same list to build their values, so names and values stay
                        ' aligned.
                        If IsAmong(arr(i), s) Then
                            sTableCols = sTableCols & sChain & arr(i)
                            sChain = ","
                        End If
                    Next

                    ' Pseudo-champs présents
                    Array.Clear(arr, 0, arr.Length)
                    arr = sChoiLists.Split(","c)
                    sPseudoCols = ""
                    sChain = ""
                    For i = 0 To arr.Length - 1
                        ' A pseudo-field is written only when its abbreviation is a column of
                        ' dtImp.
                        If IsAmong(arr(i), sFields) Then
                            sPseudoCols = sPseudoCols & sChain & arr(i)
                            sChain = ","
                        End If
                    Next

                    ' Doublons de noms avec les sites existants
                    Dim bDup As Boolean
                    ' File names and names of all existing sites go into one list sorted by
                    ' DEDUPCHAIN. DATORIG holds a line number for file rows and "Site ID=n" for
                    ' stored sites, so the message can tell them apart. Adjacent entries compare
                    ' in upper case, and a pair with the same DATORIG is not reported. The first
                    ' pass only finds out whether any duplicate exists; the second builds the
                    ' readable message. This is a warning and does not block.
                    If InStr(sFields, "SITE_NOM") > 0 Then
                        sFieldId = "SITE_NOM"
                        For k = 0 To dv.Count - 1
                            dv(k)("DEDUPCHAIN") = dv(k)("SITE_NOM")
                        Next
                        s = ""
                        ' No filter is given this time, so every stored site, recycle bin
                        ' included, takes part in the name comparison.
                        sResult = ActionMakeDataTable(dbMain, dtSites, sFieldId & ",SITE_ID", "OBVEVIO_SITE", s, "SITE_ID", 0, False, True)
                        dtSites.Columns.Add("DATORIG", GetType(String))
                        dtSites.Columns.Add("DEDUPCHAIN", GetType(String))
                        For k = 0 To dtSites.Rows.Count - 1
                            dtSites.Rows(k)("DATORIG") = "Site ID=" & SnN(dtSites.Rows(k)("SITE_ID"))
                            dtSites.Rows(k)("DEDUPCHAIN") = SnN(dtSites.Rows(k)("SITE_NOM"))
                        Next
                        dv = dtSites.DefaultView
                        dv.Sort = "DEDUPCHAIN"
                        sDedupCols = "DATORIG,DEDUPCHAIN"
                        dedupColsArr = sDedupCols.Split(","c)
                        dtCopy = dtImp.Copy()
                        dtDedup = CopyColumnsToDataTable(dtCopy, dedupColsArr)
                        dtCopy = dtSites.Copy()
                        dtAll = CopyColumnsToDataTable(dtCopy, dedupColsArr)
                        dv = dtDedup.DefaultView
                        For k = 0 To dv.Count - 1
                            ' dtAll ends up with the stored sites followed by the file rows, both
                            ' reduced to DATORIG and DEDUPCHAIN.
                            dtAll.ImportRow(dv(k).Row)
                        Next
                        dv = dtAll.DefaultView
                        dv.Sort = "DEDUPCHAIN"
                        sPrev = ""
                        sPrevOrig = ""
                        r = ""
                        sChain = ""
                        For k = 0 To dv.Count - 1
                            ' Names are compared in upper case, and the sort also ignores case by
                            ' default, so "Mare" and "MARE" end up adjacent and count as
                            ' duplicates.
                            s = UCase(SnN(dv(k)("DEDUPCHAIN")))
                            sOrig = SnN(dv(k)("DATORIG"))
                            If s = sPrev Then
                                bDup = True
                                If sOrig <> "" And sPrevOrig <> "" Then
                                    If sOrig = sPrevOrig Then bDup = False
                                End If
                                If bDup Then r = r & sChain & SnN(dv(k)("DATORIG")).ToString
                                sChain = ","
                            End If
                            sPrev = s
                            sPrevOrig = sOrig
                        Next
                        If r <> "" Then
                            r = ""
                            sChain = vbCrLf
                            sPrev = ""
                            sPrevOrig = ""
                            For k = 0 To dv.Count - 1
                                s = UCase(SnN(dv(k)("DEDUPCHAIN")))
                                sOrig = SnN(dv(k)("DATORIG"))
                                ' File rows get the "ligne n° " prefix, while stored sites keep
                                ' "Site ID=n", and the article depends on the earlier entry, as in
                                ' "ligne n° 8 doublon du Site ID=42". Three equal names give two
                                ' lines, each against the entry before it. In edit mode, a row
                                ' that keeps a stored site's own name is reported against that
                                ' site.
                                If InStr(sOrig, "Site") = 0 Then sOrig = "ligne n° " & sOrig
                                If s = sPrev Then
                                    bDup = True
                                    If sOrig <> "" And sPrevOrig <> "" Then
                                        If sOrig = sPrevOrig Then bDup = False
                                    End If
                                    If bDup Then
                                        sArt = "de la "
                                        If InStr(sPrevOrig, "Site") > 0 Then sArt = "du "
                                        r = r & sChain & vbTab & sOrig & " doublon " & sArt & sPrevOrig
                                    End If
                                    sChain = vbCrLf
                                End If
                                sPrev = s
                                sPrevOrig = sOrig
                            Next
                            SetLog(vbCrLf & vbCrLf & "> AVERTISSEMENT - ", Color.Green, False)
                            SetLog("Lignes dupliquées dans tous les sites : " & vbCrLf, Nothing, False)
                            SetLog(r, Color.Blue, False)
                            avertissement_condition = True
                        End If
                    End If

                    ' Contrôle de la longueur des valeurs
                    dv = dtImp.DefaultView
                    colsArr = Nothing
                    pseudoArr = Nothing
                    ' colsArr stays Nothing when no table column was accepted, and the sTableCols
                    ' test keeps the loop from reading it.
                    If sTableCols <> "" Then colsArr = Split(sTableCols, ",")
                    If sPseudoCols <> "" Then pseudoArr = Split(sPseudoCols, ",")
                    m = 0
                    For k = 0 To dv.Count - 1
                        If sTableCols <> "" Then
                            For ic As Integer = 0 To colsArr.Length - 1
                                s = SnN(dv(k)(colsArr(ic)))
                                ' VON is called here only for its size check and the converted
                                ' value is dropped. gSizeExceeded is read once the row's columns
                                ' are done and then cleared, so each row with a value that is too
                                ' long gets one message.
                                sFieldType = TypeOfColumn(colsArr(ic), n, "System.String")
                                If sFieldType = "S" Then sFieldType = "S" & Format(n, "")
                                s = VON(s, sFieldType, False, False)
                            Next
                            If gSizeExceeded <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                SetLog("Libellé(s) trop long(s) ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                SetLog("pour des valeurs comme '" & gSizeExceeded & " etc.'", Color.Blue, False)
                                blocage_condition = True
                                gSizeExceeded = ""
                            End If
                        End If
                        ' Each pseudo-field cell should hold the list§choice§value form set
                        ' earlier. A cell without § is reported as a blocking error.
                        If sPseudoCols <> "" Then
                            For i = 0 To pseudoArr.Length - 1
                                sField = pseudoArr(i)
                                sText = SnN(dv(k)(pseudoArr(i)))
                                If InStr(sText, "§") > 0 Then
                                    ' The length check runs through SON on the third part, which
                                    ' is the value itself.
                                    s = SON(Split(sText, "§")(2), False)
                                    If gSizeExceeded <> "" Then
                                        SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                        SetLog("Libellé(s) trop long(s) (pseudo-champs) ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                        SetLog("pour des valeurs comme '" & gSizeExceeded & " etc.'", Color.Blue, False)
                                        blocage_condition = True
                                        gSizeExceeded = ""
                                    End If
                                Else
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog("Erreur empêchant l'insertion du pseudo-champ " & sField & " ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                    SetLog(sResult, Color.Blue, False)
                                    blocage_condition = True
                                End If
                            Next
                        End If
                    Next
                    colsArr = Nothing

                    ' Errors collected without an immediate stop are acted on here: any of them
                    ' refuses the whole import. Warnings only ask for confirmation. Both questions
                    ' default to No.
                    If blocage_condition Then
                        ' With errors nothing is written, and control falls through the End Ifs to
                        ' FinImport.
                        MsgBox("L'opération d'importation ne peut pas être effectuée en raison de la présence d'erreurs." & vbCrLf & "Corriger les erreurs et recommencer l'importation.", MsgBoxStyle.Exclamation, "IMPORTATION ANNULEE")
                        SaveI("DirectImport(hasErrors):" & sHeader)
                        MouseBack()
                    Else
                        If avertissement_condition Then
                            reponse = MsgBox("Des avertissements ont été émis, il est conseillé de corriger les points signalés. Cependant l'importation peut avoir lieu." & vbCrLf & "Voulez-vous lancer l'importation maintenant (Oui), ou la reporter pour la mettre au point (Non) ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "CONFIRMATION D'IMPORTATION")
                            If reponse = DialogResult.No Then
                                MouseBack()
                                GoTo FinImport
                            End If
                        Else
                            reponse = MsgBox("Tout semble correct. L'importation peut donc avoir lieu." & vbCrLf & "Voulez-vous la lancer dès maintenant (Oui), ou la reporter à un moment plus opportun (Non) ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, "CONFIRMATION D'IMPORTATION")
                            If reponse = DialogResult.No Then
                                MouseBack()
                                GoTo FinImport
                            End If
                        End If

                        ' From here on rows are written. Each row is sent on its own, so a stop
                        ' part-way leaves the rows already written in place.
                        MouseWait()
                        dv = dtImp.DefaultView

                        If sAddEdit = "ADDNEW" Then

                            ' Création des sites
                            SaveI("DirectImport(" & dv.Count.ToString & "):" & sHeader)
                            ' colsArr is rebuilt from sTableCols, so the values below follow the
                            ' same order as the names in sInsFields.
                            colsArr = Split(sTableCols, ",")
                            ' The values appended below must follow this order: creation date,
                            ' creating user, modification date, modification id, type. A new GUID
                            ' is drawn for every row.
                            sInsFields = sTableCols & ACF("SITE_CREA_DATH,SITE_CREA_USER_ID,SITE_LMOD_DATH,SITE_LMOD_USER_ID,SITE_TYPE_CHOI_ID")
                            ProPCent.Value = 0
                            ProPCent.Visible = True
                            m = 0
                            For k = 0 To dv.Count - 1
                                sInsValues = ""
                                sChain = ""
                                For ic As Integer = 0 To colsArr.Length - 1
                                    s = SnN(dv(k)(colsArr(ic)))
                                    ' SITE_PARENT_ID still holds the parent's name here. It is
                                    ' resolved by exact SITE_NOM match at the moment the row is
                                    ' written. A parent created by an earlier row of the same file
                                    ' is found, so parents must come before their children in
                                    ' LIGNE order. An unknown name writes NULL and is listed after
                                    ' the loop without stopping the import.
                                    If colsArr(ic) = "SITE_PARENT_ID" And s <> "" Then
                                        ' The name is matched with SQL equality on SITE_NOM, so it
                                        ' must be written exactly as stored.
                                        sResult = ActionScalar(dbMain, "SELECT SITE_ID FROM OBVEVIO_SITE", "SITE_NOM = " & SON(s, False), True)
                                        If sResult = "" Then
                                            sImportKO = sImportKO & "Ligne " & (k + 6).ToString & " > " & s & vbCrLf
                                            s = "NULL"
                                        Else
                                            s = sResult
                                        End If
                                        sInsValues = sInsValues & sChain & s
                                    Else
                                        sFieldType = TypeOfColumn(colsArr(ic), n, "System.String")
                                        If sFieldType = "S" Then sFieldType = "S" & Format(n, "")
                                        sInsValues = sInsValues & sChain & VON(s, sFieldType, False, False)
                                    End If
                                    sChain = foi
                                Next
                                sNow = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                ' Same order as the names added to sInsFields above.
                                sInsValues = sInsValues & AFF(VON(sNow, "D", False, False)) & AFF(SON(myUserID, False)) & AFF(VON(sNow, "D", False, False)) & AFF(SON(myUserID, False)) & AFF("93")
                                sInfo = ""
                                sNewId = "-1"
                                ' The outline and pseudo-field writes below key on sNewId, so they
                                ' rely on this call replacing the -1.
                                sResult = ActionInsert(dbMain, "OBVEVIO_SITE", "SITE_ID", sNewId, sInsFields, sInsValues, sInfo, True)
                                ' A returned error text or an id still at 0 or below stops the
                                ' process at once. Sites created by earlier rows stay in the
                                ' table.
                                If sResult <> "" Or CInt(Val(sNewId)) <= 0 Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog("Erreur lors de la création de la ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                    SetLog(sResult, Color.Blue, False)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If

                                ' Contour ou parcours du site
                                If dtImp.Columns("SITE_POLY") IsNot Nothing Then
                                    Dim sLat As String = ""
                                    Dim sLon As String = ""
                                    Dim sAlt As String = ""
                                    Dim sCar As String = ""
                                    sErr = ""
                                    kp = CInt(Val(sNewId))
                                    ' An empty or blank SITE_POLY cell leaves the site's
                                    ' coordinates as written by the insert.
                                    sPoly = SnN(dv(k)("SITE_POLY"))
                                    If Trim(sPoly) <> "" Then
                                        ' The type letter is the character just after the first §.
                                        ' For "abc§O..." it is "O"; with no § in the text, InStr
                                        ' gives 0 and the first character is taken.
                                        r = Mid(sPoly, InStr(sPoly, "§") + 1, 1)
                                        Select Case r
                                            Case "O", "H"
                                                s = "Contour"
                                            Case "L"
                                                s = "Parcours"
                                        End Select
                                        ' VertexToSITE reads gVertexChain and gVertexTyp, so both
                                        ' must be set before the call.
                                        gVertexChain = sPoly
                                        gVertexTyp = r
                                        ' The values of sLat, sLon, gLineColor, gLineThickness,
                                        ' vLong and vAire after this call are the ones the UPDATE
                                        ' below writes.
                                        VertexToSITE(kp, sLat, sLon, gLineColor, gLineThickness, vLong, vAire, sErr)
                                        ' sCar is never filled in this block, so a site that gets
                                        ' an outline or track also has SITE_CAR set to an empty
                                        ' value. Length is stored with one decimal and area with
                                        ' four.
                                        s = "SET SITE_LAT = " & SON(sLat, False) & ", SITE_LON = " & SON(sLon, False) & ", SITE_CAR = " & SON(sCar, False) _
                                            & ", SITE_COULEUR = " & gLineColor.ToString & ", SITE_EPAISSEUR = " & gLineThickness.ToString _
                                            & ", SITE_LONG_C = " & SON(Format(vLong, "0.0"), False) & ", SITE_AIRE_C = " & SON(Format(vAire, "0.0000"), False)
                                        ' This UPDATE runs after the insert, so its latitude,
                                        ' longitude and cleared SITE_CAR replace what the row's
                                        ' own columns wrote.
                                        sResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE " & s, "SITE_ID = " & kp.ToString, True)
                                    End If
                                End If

                                ' Pseudo-champs
                                If sPseudoCols <> "" Then
                                    pseudoArr = Split(sPseudoCols, ",")
                                    For i = 0 To pseudoArr.Length - 1
                                        sField = pseudoArr(i)
                                        sText = SnN(dv(k)(pseudoArr(i)))
                                        If InStr(sText, "§") > 0 Then
                                            Dim parts() As String = Split(sText, "§")
                                            sValue = parts(0)
                                            sChoiId = parts(1)
                                            ' Only the first three §-separated parts are used, so
                                            ' a value that itself contains § is cut at its first
                                            ' §: "a§b" is stored as "a".
                                            r = parts(2)
                                        Else
                                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                            SetLog("Erreur lors de l'insertion du pseudo-champ " & sField & " ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                            SetLog(sResult, Color.Blue, False)
                                            MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                            GoTo FinImport
                                        End If
                                        ' The INSERT names no columns, so the values must follow
                                        ' OBVEVIO_SDAT's own column order: site id, list name,
                                        ' choice id, value.
                                        sText = sNewId & "," & SON(sValue, False) & "," & sChoiId & "," & SON(r, False)
                                        ' The value stored for this site and choice is removed
                                        ' first, so each write replaces the earlier value instead
                                        ' of adding a second one.
                                        sResult = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_SDAT", "SDAT_SITE_ID = " & sNewId & " AND SDAT_CHOI_ID = " & sChoiId, True)
                                        If r <> "" Then
                                            sResult = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_SDAT VALUES (" & sText & ")", "", True)
                                        End If
                                    Next
                                End If

                                m = m + 1
                                ' Progress is the number of rows written out of the view's row
                                ' count.
                                ProPCent.Value = CInt(m * 100 / dv.Count)
                                ProPCent.Refresh()
                            Next
                            ProPCent.Value = 0
                            ProPCent.Visible = False
                            ' Sites with unresolved parents are still created, so the count shown
                            ' is every row of the table.
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                                SetLog("Champ SITE_PARENT - parents inexistants ou erronés, NON SAISIS : " & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                                MsgBox("Importation terminée avec ERREURS de parents - " & dv.Count.ToString & " sites ont été importés", MsgBoxStyle.Information, "IMPORTATION AVEC ERREURS")
                            Else
                                MsgBox("Importation terminée - " & dv.Count.ToString & " sites ont été importés", MsgBoxStyle.Information, "IMPORTATION REUSSIE")
                            End If

                        Else

                            ' Modification des sites existants
                            SaveI("DirectImport(" & dv.Count.ToString & "):" & sHeader)
                            colsArr = Split(sTableCols, ",")
                            ' The update also rewrites the creation date and user with the current
                            ' ones, along with the modification pair. No type id is written in
                            ' edit mode.
                            sInsFields = sTableCols & ACF("SITE_CREA_DATH,SITE_CREA_USER_ID,SITE_LMOD_DATH,SITE_LMOD_USER_ID")
                            ProPCent.Value = 0
                            ProPCent.Visible = True
                            m = 0
                            For k = 0 To dv.Count - 1
                                sInsValues = ""
                                sChain = ""
                                For ic As Integer = 0 To colsArr.Length - 1
                                    s = SnN(dv(k)(colsArr(ic)))
                                    ' Same parent rule as in creation: the name is looked up at
                                    ' write time, and an unmatched name writes NULL and is
                                    ' reported after the loop.
                                    If colsArr(ic) = "SITE_PARENT_ID" And s <> "" Then
                                        sResult = ActionScalar(dbMain, "SELECT SITE_ID FROM OBVEVIO_SITE", "SITE_NOM = " & SON(s, False), True)
                                        If sResult = "" Then
                                            sImportKO = sImportKO & "Ligne " & (k + 6).ToString & " > " & s & vbCrLf
                                            s = "NULL"
                                        Else
                                            s = sResult
                                        End If
                                        sInsValues = sInsValues & sChain & s
                                    Else
                                        sFieldType = TypeOfColumn(colsArr(ic), n, "System.String")
                                        If sFieldType = "S" Then sFieldType = "S" & Format(n, "")
                                        sInsValues = sInsValues & sChain & VON(s, sFieldType, False, False)
                                    End If
                                    sChain = foi
                                Next
                                sNow = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
                                sInsValues = sInsValues & AFF(VON(sNow, "D", False, False)) & AFF(SON(myUserID, False)) & AFF(VON(sNow, "D", False, False)) & AFF(SON(myUserID, False))
                                sInfo = ""
                                ' If an update fails, the process stops, but the rows written
                                ' before it stay updated because this code rolls nothing back.
                                sSiteId = CStr(LnN(dv(k)("SITE_ID")))
                                sResult = ActionUpdate(dbMain, "OBVEVIO_SITE", "SITE_ID", sSiteId, sInsFields, sInsValues, "", sInfo, True)
                                If sResult <> "" Then
                                    SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                    SetLog("Erreur lors de la modification de la ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                    SetLog(sResult, Color.Blue, False)
                                    MsgBox("Cette erreur entraîne l'arrêt du processus de modification. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                    GoTo FinImport
                                End If
                                ' Stored coordinate rows for the site are deleted when any
                                ' coordinate column is written. RefreshSGLL is called after the
                                ' loop.
                                If InStr(sInsFields, "SITE_LAT") > 0 Or InStr(sInsFields, "SITE_LON") > 0 Or InStr(sInsFields, "SITE_CAR") > 0 Then
                                    sResult = ActionNonQuery(dbMain, "DELETE FROM TMP_SGLL", "SGLL_SITE_ID = " & sSiteId, True)
                                End If

                                ' Contour ou parcours du site
                                If dtImp.Columns("SITE_POLY") IsNot Nothing Then
                                    Dim sLat As String = ""
                                    Dim sLon As String = ""
                                    Dim sAlt As String = ""
                                    Dim sCar As String = ""
                                    sErr = ""
                                    kp = CInt(Val(sSiteId))
                                    sPoly = SnN(dv(k)("SITE_POLY"))
                                    If Trim(sPoly) <> "" Then
                                        r = Mid(sPoly, InStr(sPoly, "§") + 1, 1)
                                        Select Case r
                                            Case "O", "H"
                                                s = "Contour"
                                            Case "L"
                                                s = "Parcours"
                                        End Select
                                        ' The globals must be set before VertexToSITE, as in the
                                        ' creation branch.
                                        gVertexChain = sPoly
                                        gVertexTyp = r
                                        ' vLong2 and vAire2 receive the length and area for this
                                        ' site, and the UPDATE below writes them with one and four
                                        ' decimals.
                                        VertexToSITE(kp, sLat, sLon, gLineColor, gLineThickness, vLong2, vAire2, sErr)
                                        ' As in creation, sCar stays empty, so SITE_CAR is cleared
                                        ' whenever SITE_POLY has content.
                                        s = "SET SITE_LAT = " & SON(sLat, False) & ", SITE_LON = " & SON(sLon, False) & ", SITE_CAR = " & SON(sCar, False) _
                                            & ", SITE_COULEUR = " & gLineColor.ToString & ", SITE_EPAISSEUR = " & gLineThickness.ToString _
                                            & ", SITE_LONG_C = " & SON(Format(vLong2, "0.0"), False) & ", SITE_AIRE_C = " & SON(Format(vAire2, "0.0000"), False)
                                        sResult = ActionNonQuery(dbMain, "UPDATE OBVEVIO_SITE " & s, "SITE_ID = " & kp.ToString, True)
                                    End If
                                End If

                                ' Pseudo-champs
                                If sPseudoCols <> "" Then
                                    pseudoArr = Split(sPseudoCols, ",")
                                    For i = 0 To pseudoArr.Length - 1
                                        sField = pseudoArr(i)
                                        sText = SnN(dv(k)(pseudoArr(i)))
                                        If InStr(sText, "§") > 0 Then
                                            Dim parts() As String = Split(sText, "§")
                                            sValue = parts(0)
                                            sChoiId = parts(1)
                                            r = parts(2)
                                        Else
                                            SetLog(vbCrLf & vbCrLf & "> ERREUR BLOQUANTE - ", Color.Red, False)
                                            SetLog("Erreur lors de l'insertion du pseudo-champ " & sField & " ligne n° " & dv(k)("LIGNE").ToString & vbCrLf, Nothing, False)
                                            SetLog(sResult, Color.Blue, False)
                                            MsgBox("Cette erreur entraîne l'arrêt du processus de création. Demander éventuellement l'avis du support. ", MsgBoxStyle.Critical, "ERREUR BLOQUANTE")
                                            GoTo FinImport
                                        End If
                                        sText = sSiteId & "," & SON(sValue, False) & "," & sChoiId & "," & SON(r, False)
                                        ' Deletion comes before insertion here too, so an edited
                                        ' pseudo-field replaces the stored value.
                                        sResult = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_SDAT", "SDAT_SITE_ID = " & sSiteId & " AND SDAT_CHOI_ID = " & sChoiId, True)
                                        If r <> "" Then
                                            sResult = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_SDAT VALUES (" & sText & ")", "", True)
                                        End If
                                    Next
                                End If

                                m = m + 1
                                ProPCent.Value = CInt(m * 100 / dv.Count)
                                ProPCent.Refresh()
                            Next
                            ProPCent.Value = 0
                            ProPCent.Visible = False
                            If sImportKO <> "" Then
                                SetLog(vbCrLf & vbCrLf & "> ERREUR - ", Color.Red, False)
                                SetLog("Champ SITE_PARENT - parents inexistants ou erronés, NON SAISIS : " & vbCrLf, Nothing, False)
                                SetLog(sImportKO, Color.Blue, False)
                                blocage_condition = True
                                MsgBox("Importation terminée avec ERREURS de parents - " & dv.Count.ToString & " sites ont été importés", MsgBoxStyle.Information, "IMPORTATION AVEC ERREURS")
                            Else
                                ' The count shown is every row of the view, whether or not a
                                ' parent was left unresolved.
                                MsgBox("Importation terminée - " & dv.Count.ToString & " sites ont été importés", MsgBoxStyle.Information, "IMPORTATION REUSSIE")
                            End If

                        End If

                        ' Actualisation des tables en mémoire et des tables géographiques
                        DBHasChanged()
                        sResult = ActionRestoreDataTable("SITE", "SITE_ID,SITE_NOM,SITE_CATEG_CHOI_ID,SITE_TYPE_CHOI_ID,SITE_PARENT_ID,SITE_LMOD_DATH")
                        MDIMsg("Mise à jour des tables géographiques ...", "")
                        sResult = RefreshOGLL()
                        sResult = RefreshSGLL()
                    End If
                End If
            End If

' Every GoTo FinImport ends here: the log is saved and the buttons and progress bar are restored.
FinImport:
            ' The log is saved to logFileImportPath on every path that reaches this label, whether
            ' the import stopped, was refused, was declined or completed. An exception goes to the
            ' Catch instead, so in that case the log is not saved and both log buttons stay
            ' disabled.
            RtfLog.SaveFile(logFileImportPath)
            CmdOpenLog.Enabled = True
            CmdStop.Enabled = True
            FraImport.Refresh()
            ProPCent.Value = 0
            ProPCent.Visible = False
            MDIMsg("", "")
            MouseBack()

        Catch ex As Exception
            ' The reader is closed here as well, because an exception can arrive before the close
            ' that follows the read loop.
            fileReader.Close()
            ' Any exception, including bad input that makes a DataTable call throw, ends the
            ' process here.
            exMsg = ErrExplain("FrmMDI DirectImportSite", ex.Message, ex.StackTrace, "")
            ' In debug mode the stack trace is added to the message shown.
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans DirectImportSite : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            MouseBack()
        End Try
    End Sub

End Class
