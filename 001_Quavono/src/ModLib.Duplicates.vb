' Finds observation records that are exact duplicates of each other and marks them for the current
' user in SYS_MARQ, doing the comparison in text files in the user folder rather than in SQL.
' DumpQueryToFileSpecialOBSE writes each query row as its compared values, a "ª" and its
' zero-padded id. SortTextFile brings equal value strings next to each other, and Deduplicate
' numbers each run of equal lines as a group. DetectTrueDuplicates runs this pipeline twice; the
' second time each record carries its OBVEVIO_ODAT attribute values, so records stay duplicates
' only if their attributes also match. SortTextFile2, SortCompID and SortedAlphaTeam are separate
' ordering helpers for files and space-separated id lists.
Imports System.Data.OleDb
Imports System.IO

Partial Module ModLib

    ''' <summary>
    ''' Returns "" when it completes, and "ERREUR" when the outer handler or the first merge handler
    ''' catches an error; the results themselves go to SYS_MARQ and the observation grid.
    ''' sFromClause and sWhereClause are put into the SQL text as given, and an empty sWhereClause
    ''' means no WHERE.
    ''' </summary>
    Public Function DetectTrueDuplicates(sFromClause As String, sWhereClause As String) As String

        ' tableau : troupeau de phases
        ' 0: N° item, 1: Fichier de purge, 2: Fichier trié de purge, 3: Fichier dedupliqué, 4: Table de  marquage
        Dim sPhase(66) As String

        ' Inits
        Dim OK4Field As Boolean = True ' Attention, ne semble pas tres bien marcher, meme sur d'autres mecaniques
        Dim OKList As Boolean = False
        ' Deduplicate fills these: nbtot is the number of records that belong to some duplicate
        ' group, and nbdup is the number of groups. The second Deduplicate call overwrites both,
        ' so the final message reports the pass that includes attributes.
        Dim nbtot As Integer, nbdup As Integer
        Dim sResult As String, sWhereClause2 As String, sSQL1 As String, sLigneSAV As String

        '--------------------------------- INITIALISATIONS ---------------------------------

        Call MDIMsg("Préparation de la recherche de doublons 'vrais'", "")
        sLigneSAV = ""

        Try

            ' Analyse du critere d'extraction OBSE
            ' ************************************

            DetectTrueDuplicates = ""
            If sWhereClause = "" Then sWhereClause2 = "" Else sWhereClause2 = " WHERE " & sWhereClause

            ' Selection de variables a prendre en compte dans l'analyse
            sLigneSAV = "OBSE_RELV_ID,OBSE_OBSV_ID,OBSE_DETM_ID,OBSE_TAXO_ID,OBSE_DATE,OBSE_TIME,OBSE_DUR,OBSE_SITE_ID,OBSE_HABI_ID,OBSE_METHLOC_CHOI_ID,OBSE_PCOLE_CHOI_ID,OBSE_VALIDAT_CHOI_ID,OBSE_CONFID_CHOI_ID,OBSE_PLACE,OBSE_ALT,OBSE_SEX_CHOI_ID,OBSE_STADE_CHOI_ID,OBSE_AGE,OBSE_AGEUNIT_CHOI_ID,OBSE_ABOND_CHOI_ID,OBSE_NOMBRE,OBSE_PRECIS_CHOI_ID,OBSE_SOCI_CHOI_ID,OBSE_COMP_CHOI_ID,OBSE_COMPDIR_CHOI_ID,OBSE_CONTACT_CHOI_ID,OBSE_CONTACT2_CHOI_ID, OBSE_ACTIV_CHOI_ID, OBSE_CARACT_CHOI_ID, OBSE_ETAT_CHOI_ID, OBSE_DERANGO_CHOI_ID, OBSE_DERANGI_CHOI_ID,OBSE_TAXOREF, OBSE_NEBUL_CHOI_ID, OBSE_PRECIP_CHOI_ID, OBSE_VENT_CHOI_ID, OBSE_VENTDIR_CHOI_ID, OBSE_VISIB_CHOI_ID, OBSE_SOL_CHOI_ID,OBSE_TPTAIR, OBSE_EAU_CHOI_ID, OBSE_EAUDIR_CHOI_ID, OBSE_MULTICR, OBSE_BAGUE,OBSE_COMMENT,OBSE_ZP_ID,"
            ' The last key column joins characters 3 to 12 of latitude and longitude with
            ' OBSE_CAR, so coordinates are compared without their first two characters and without
            ' anything past those ten.
            Select Case dbMain
                Case "JETMDB"
                    sLigneSAV &= "Mid(OBSE_LAT, 3, 10) & '_'  & Mid(OBSE_LON, 3, 10) & '_' & OBSE_CAR"
                Case "PGSQLLOC", "PGSQLWEB"
                    ' coalesce turns a NULL part into '', because in PostgreSQL one NULL operand
                    ' would make the whole concatenation NULL and hide the other values.
                    sLigneSAV &= "coalesce(substring(OBSE_LAT from 3 for 10),'') || '_' || coalesce(substring(OBSE_LON from 3 for 10),'') || '_' || coalesce(OBSE_CAR,'')"
            End Select
            ' OBSE_ID comes first so that DumpQueryToFileSpecialOBSE leaves it out of the compared
            ' values and appends it, padded, as the line label. The progress-bar row count is only
            ' taken when the text after FROM starts with "OBVEVIO" or "(".
            sSQL1 = "SELECT OBSE_ID," & sLigneSAV & " FROM " & sFromClause & sWhereClause2

            ' Dump de la requete dans un fichier temporaire
            sResult = DumpQueryToFileSpecialOBSE(sSQL1, "temp$obse2dump.txt", "OBSE", "", OK4Field)

            ' Tri alphabetique du fichier de purge
            sResult = SortTextFile(appUserFolder & "temp$obse2dump.txt", appUserFolder & "temp$obse2sorted.txt")

            ' Deduplication "hors pseudo-champs" du fichier de purge
            Call MDIMsg("Déduplication des doublons 'vrais' hors pseudo-champs", "")
            ' Deduplicate needs the sorted file because it compares only adjacent lines. For
            ' example, sorted lines "kª00000005", "kª00000009" and "mª00000012" give
            ' "00000005ª000001-01ªk" and "00000009ª000001-02ªk", with nbtot = 2 and nbdup = 1.
            sResult = Deduplicate(appUserFolder & "temp$obse2sorted.txt", appUserFolder & "temp$obse2dupfld.txt", nbtot, nbdup)
            ' When the first pass finds no duplicate, nothing below runs: earlier SYS_MARQ markers
            ' stay in place and the grid is not reloaded.
            If nbtot > 0 Then

                ' Prise en compte des "pseudo-champs"
                Call MDIMsg("Prise en compte des pseudo-champs", "")
                Dim sLine0 As String, sLine1 As String, ArrLineNEW() As String, sOBSE_ID As String, iCompt As Integer, iForcéeSortie As Integer, sOBSE_ID_ini2 As String
                Dim sChpSup As String, sChpSup0 As String, ArrOdats() As String, iForcéeSortie2 As Integer
                Select Case dbMain
                    Case "JETMDB"
                        ' Each attribute row is written as "ODAT_CHOI_ID-ODAT_NOM", then "ª" and
                        ' the padded observation id. OOID is the id column, so the dump leaves it
                        ' out of the value part. The numeric ORDER BY gives the same order as the
                        ' string comparisons in the merge below for ids of up to eight digits.
                        sLigneSAV = "SELECT Format(ODAT_OBSE_ID) AS OOID, ODAT_CHOI_ID & '-' & ODAT_NOM FROM OBVEVIO_ODAT ORDER BY ODAT_OBSE_ID,ODAT_CHOI_ID"
                    Case "PGSQLLOC", "PGSQLWEB"
                        sLigneSAV = "select cast(odat_obse_id as text), odat_choi_id || '-' || odat_nom from " & gPgSchema & ".obvevio_odat order by odat_obse_id,odat_choi_id"
                End Select
                ' OK4Field is overwritten here and becomes False when the attribute query returns
                ' no row. In that case the branch without attributes rebuilds the keys.
                sResult = DumpQueryToFileSpecialOBSE(sLigneSAV, "temp$odatBYID.txt", "ODAT", "", OK4Field)
                ' Each first-pass output line starts with the padded id, so sorting it gives id
                ' order, the same ascending order as the attribute file. The merge below depends
                ' on both files sharing this order.
                sResult = SortTextFile(appUserFolder & "temp$obse2dupfld.txt", appUserFolder & "temp$obse2dupfldBYID.txt")
                '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                Call MDIMsg("Déduplication des doublons 'vrais' avec pseudo-champs", "")

                ' istrm0 yields "idªgroup-indexªkey" lines, istrm1 yields "valueªid" lines, and
                ' ostrm1 receives "key plus attributesªid" lines for the second sort.
                Dim istrm0 As New StreamReader(appUserFolder & "temp$obse2dupfldBYID.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                Dim istrm1 As New StreamReader(appUserFolder & "temp$odatBYID.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                Dim ostrm1 As New StreamWriter(appUserFolder & "temp$obse2dupfldNEWtosort.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                Dim ostrm1Q As New StreamWriter(appUserFolder & "temp$obse2dupfldNEWTEST.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                ' Starts at -1 and becomes 1 once the attribute file is exhausted; after that the
                ' inner loop reads nothing more.
                iForcéeSortie2 = -1 ' Rien a charger
                If OK4Field Then
                    Try
                        sChpSup0 = ""
                        sLine1 = ""
                        iCompt = 0
                        ' Merge join of two id-ordered files. For each duplicate record, every
                        ' attribute line with the same id is added to sChpSup as a "ù"-prefixed
                        ' value. sChpSup0 keeps one look-ahead attribute line whose id was greater
                        ' than the previous record's, because a StreamReader cannot step back.
                        While istrm0.Peek() > -1
                            iCompt += 1
                            sLine0 = istrm0.ReadLine()
                            ArrLineNEW = Split(sLine0, "ª")
                            sOBSE_ID = ArrLineNEW(0)
                            sChpSup = ""

                            ' Positionnement possible des le loop
                            ' Il faut pouvoir revenir en arriere si dupliqué 1 et 2 absents de l'odat
                            If sChpSup0 = "" Then
                            Else
                                ' Example: records 00000005 and 00000009, attribute lines for ids
                                ' 5, 7 and 9. While record 5 is handled, the line for 7 is read
                                ' and held here. At record 9 it does not match, and because 7 <= 9
                                ' it is cleared, so the inner loop goes on and picks up the line
                                ' for 9.
                                sLine1 = sChpSup0
                                If sLine1 <> "" Then
                                    ArrOdats = Split(sLine1, "ª")
                                    sOBSE_ID_ini2 = ArrOdats(1)
                                    If sOBSE_ID_ini2 = sOBSE_ID Then
                                        sChpSup = sChpSup & "ù" & ArrOdats(0)
                                    End If
                                    ' A look-ahead with a greater id is kept for a later record.
                                    ' One with an equal or smaller id has been used or passed
                                    ' over, so clearing it lets the loop below read on.
                                    If sOBSE_ID_ini2 <= sOBSE_ID Then sChpSup0 = ""
                                End If
                            End If

                            ' Balayer le fichier ODATBYID dans la seclusion pour l'obse actele
                            iForcéeSortie = 1
                            ' Reads attribute lines until one has a greater id, the file ends, or
                            ' 3,000,000 lines have been read for this record. Attribute lines
                            ' whose id matches no duplicate record are passed over here.
                            Do While sChpSup0 = "" And iForcéeSortie2 <> 1 And iForcéeSortie <= 3000000
                                sLine1 = istrm1.ReadLine()
                                ' Peek = -1 right after a read means the last attribute line was
                                ' just consumed. iForcéeSortie2 is then set to 1, so no further
                                ' line is read for the remaining records.
                                If istrm1.Peek() = -1 Then
                                    iForcéeSortie2 = 1
                                End If

                                ' Lines without "ª" are skipped, including the Nothing that
                                ' ReadLine returns when it is called at end of file, for which
                                ' InStr gives 0.
                                If InStr(sLine1, "ª") <> 0 Then ' Lire un odat
                                    ArrOdats = Split(sLine1, "ª")
                                    sOBSE_ID_ini2 = ArrOdats(1)
                                    If sOBSE_ID_ini2 = sOBSE_ID Then
                                        sChpSup = sChpSup & "ù" & ArrOdats(0)
                                    End If
                                    ' This is a string comparison of padded ids: "00000012" >
                                    ' "00000009" holds just as 12 > 9 does, while the unpadded
                                    ' "12" > "9" would be false.
                                    If sOBSE_ID_ini2 > sOBSE_ID Then
                                        sChpSup0 = sLine1
                                        Exit Do
                                    End If
                                End If
                                iForcéeSortie += 1
                            Loop
                            ' The key goes first so that the next sort groups records by values
                            ' plus attributes. For example, key "k" with attributes 3-a and 4-b
                            ' becomes "kù3-aù4-bª00000005". Values are appended in query order, so
                            ' records with the same attributes get the same suffix.
                            ostrm1.WriteLine(ArrLineNEW(2) & sChpSup & "ª" & ArrLineNEW(0))
                            ' Emergency break
                            If iForcéeSortie2 = 0 Then Exit While
                        End While
                        istrm0.Close()
                        istrm1.Close()
                        ostrm1.Close()
                        ostrm1Q.Close()
                    Catch ex As Exception
                        ' The streams are closed and the function returns before any marking, so
                        ' SYS_MARQ keeps its previous content.
                        exMsg = ErrExplain("ModLib DetectTrueDuplicates 1", ex.Message, ex.StackTrace, "")
                        istrm0.Close()
                        istrm1.Close()
                        ostrm1.Close()
                        ostrm1Q.Close()
                        Return "ERREUR"
                    End Try
                Else
                    ' With no attribute rows, each line keeps only its first-pass key and id, so
                    ' the second pass finds the same groups as the first.
                    Try
                        sChpSup0 = ""
                        iCompt = 0
                        While istrm0.Peek() > -1
                            iCompt += 1
                            sLine0 = istrm0.ReadLine()
                            ArrLineNEW = Split(sLine0, "ª")
                            ostrm1.WriteLine(ArrLineNEW(2) & "ª" & ArrLineNEW(0))
                        End While
                        istrm0.Close()
                        istrm1.Close()
                        ostrm1.Close()
                        ostrm1Q.Close()

                    Catch ex As Exception
                        ' Unlike the first handler, this one only logs the error; the function
                        ' then sorts and deduplicates whatever was written.
                        exMsg = ErrExplain("ModLib DetectTrueDuplicates 2", ex.Message, ex.StackTrace, "")
                    End Try
                End If
                '------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------------
                ' Retri des pseudo-champs
                sResult = SortTextFile(appUserFolder & "temp$obse2dupfldNEWtosort.txt", appUserFolder & "temp$obse2dupfldNEWsorted.txt")
                ' Recherche de doublons purs sur les pseudo-champs
                sResult = Deduplicate(appUserFolder & "temp$obse2dupfldNEWsorted.txt", appUserFolder & "temp$obse2dupfldNEWdupfld.txt", nbtot, nbdup)

                ' Effacement des marqueurs precedents
                Call MDIMsg("Marquage des doublons 'vrais'", "")
                ' By this point the second sort and Deduplicate have written
                ' temp$obse2dupfldNEWdupfld.txt as "idªgroup-indexªkey" lines. Only this user's
                ' OBSE markers are deleted, and only after that pass has run.
                sResult = ActionNonQuery(dbMain, "DELETE FROM SYS_MARQ", "M_USR = " & SON(myUserID, False) & " AND M_TAB = 'OBSE'", True)

                ' Marquage des obs en doublons
                Dim sOBSEID2 As String, istrm3 As StreamReader, sLine3 As String
                Dim ostrm3 As StreamWriter, sPath3 As String

                ' Each line becomes one SYS_MARQ row: user, 'OBSE', '><', the id, 0 and the group
                ' label such as "000001-02". Rows from one group share the six-digit prefix.
                istrm3 = New StreamReader(appUserFolder & "temp$obse2dupfldNEWdupfld.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                sPath3 = appUserFolder & "sys_marq2.txt"
                ostrm3 = New StreamWriter(sPath3, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

                While istrm3.Peek() > -1
                    sLine3 = istrm3.ReadLine()
                    ArrOdats = Split(sLine3, "ª")
                    ' Val drops the zero padding, so "00000005" becomes "5", the plain numeric id.
                    sOBSEID2 = Val(ArrOdats(0)).ToString
                    ' Marquage dans la table sys_marq
                    Select Case dbMain
                        Case "JETMDB", "PGSQLLOC"
                            ' The INSERT has no column list, so the values must follow the column
                            ' order of SYS_MARQ.
                            sWhereClause2 = SON(myUserID, False) & ACF(SON("OBSE", False)) & ACF(SON("><", False)) & ACF(sOBSEID2) & ACF("0") & ACF(SON(ArrOdats(1), False))
                            sResult = ActionNonQuery(dbMain, "INSERT INTO SYS_MARQ VALUES (" & sWhereClause2 & ")", "", True)
                        ' Rows are collected in sys_marq2.txt and loaded in one
                        ' ServiceInsertByCopy call at 191, instead of one INSERT per record as
                        ' with Jet and local PostgreSQL.
                        Case "PGSQLWEB"
                            ostrm3.WriteLine(myUserID & ATF("OBSE") & ATF("><") & ATF(sOBSEID2) & ATF("0") & ATF(ArrOdats(1)))
                    End Select
                End While
                istrm3.Close()
                ostrm3.Close()
                If dbMain = "PGSQLWEB" Then
                    ' The text of the file at databasePath is read as UTF-8 and passed as the
                    ' first argument of ServiceInsertByCopy, together with the schema-qualified
                    ' table and the file written above. A non-empty result is logged, and the
                    ' function continues.
                    sWhereClause2 = My.Computer.FileSystem.ReadAllText(databasePath, System.Text.Encoding.UTF8)
                    sResult = ServiceInsertByCopy(sWhereClause2, gPgSchema & ".sys_marq", sPath3, "")
                    If sResult <> "" Then exMsg = ErrExplain("ModLib DetectTrueDuplicates(", "ERREUR ServiceInsertByCopy - " & sResult, "Notrace", "")
                End If

                Call MDIMsg("Extraction des doublons 'vrais'", "")
                ' Rafraichir la grille
                fOBSE.Initialize()

            End If

            ' Arret
            ' *****
            Call MDIMsg("Suppression des fichiers temporaires", "")
            ' nbtot is 0 either when the first pass found nothing or when no duplicates remained
            ' once attributes were added. Otherwise the message reports nbtot records in nbdup
            ' groups.
            If nbtot = 0 Then
                Call MDIMsg("AUCUN doublon 'vrai' n'a été détecté", "")
            Else
                Call MDIMsg(nbtot.ToString & " doublons 'vrais' (" & nbdup.ToString & " après déduplication) ont été détectés (voir vue en tableau)", "")
            End If

        Catch ex As Exception

            ' Errors from the marking steps also land here. Markers inserted before the error stay
            ' in SYS_MARQ.
            exMsg = ErrExplain("ModLib DetectTrueDuplicates 3", ex.Message, ex.StackTrace, "")
            DetectTrueDuplicates = "ERREUR"

        End Try

    End Function

    ''' <summary>
    ''' Reads a sorted file of "keyªlabel" lines and writes "labelªgroup-indexªkey" for each line
    ''' whose key equals that of a neighbouring line; lines with a unique key are dropped. nbTotal
    ''' receives the number of lines written and nbDuplic the number of groups. Returns "" or
    ''' "ERREUR!!!".
    ''' </summary>
    Public Function Deduplicate(sPatha As String, sPathb As String, ByRef nbTotal As Integer, ByRef nbDuplic As Integer) As String

        Deduplicate = ""

        Dim sLine As String, n As Integer, nbl As Integer, nb0 As Integer, sVarUniq As String, sLabel As String, sLabelUniq As String

        Dim sObjectUniq As String

        Try

            Dim istrm As New StreamReader(sPatha, System.Text.Encoding.GetEncoding("iso-8859-1"))
            Dim ostrm As New StreamWriter(sPathb, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

            sVarUniq = ""
            sObjectUniq = ""
            sLabel = ""
            nbl = 0
            nb0 = 0
            nbTotal = 0
            While istrm.Peek() > -1

                sLine = istrm.ReadLine()

                ' Ecriture dans le fichier de dedup : nlignes dans le cas de plusieurs libelles par objet
                n = InStr(sLine, "ª")
                ' The split is at the first "ª", so the label may contain further "ª" characters
                ' but the key may not.
                sObjectUniq = Mid(sLine, 1, n - 1)
                sLabelUniq = Mid(sLine, n + 1, Len(sLine) - n)
                ' Dans le patch par defaut
                If sObjectUniq = sVarUniq Then
                    ' A match while nb0 is still 0 starts a new group, so nbl advances exactly
                    ' once per group.
                    If nb0 = 0 Then nbl += 1
                    nb0 += 1
                    nbTotal += 1
                    ' D6 and D2 set minimum widths only: a 100th member prints as "000001-100".
                    ostrm.WriteLine(sLabel & "ª" & nbl.ToString("D6") & "-" & nb0.ToString("D2") & "ª" & sVarUniq)
                Else
                    ' A key change after a run writes the run's last member, which has no
                    ' following match of its own.
                    If nb0 > 0 Then
                        nb0 += 1
                        nbTotal += 1
                        ostrm.WriteLine(sLabel & "ª" & nbl.ToString("D6") & "-" & nb0.ToString("D2") & "ª" & sVarUniq)
                    End If
                    nb0 = 0
                End If
                sVarUniq = sObjectUniq
                sLabel = sLabelUniq

            End While
            ' If the file ends inside a run, its last member has not been written yet and is
            ' flushed here.
            If nb0 > 0 Then
                nb0 += 1
                nbTotal += 1
                ostrm.WriteLine(sLabel & "ª" & nbl.ToString("D6") & "-" & nb0.ToString("D2") & "ª" & sVarUniq)
            End If

            istrm.Close()
            ostrm.Close()
            ' nbDuplic is set only when no error occurred. nbTotal was reset at the start, so it
            ' holds whatever was counted before any failure.
            nbDuplic = nbl

        Catch ex As Exception
            exMsg = ErrExplain("ModLib Deduplicate", ex.Message, ex.StackTrace, "")
            Deduplicate = "ERREUR!!!"
        End Try

    End Function

    ''' <summary>
    ''' Runs sSQL on the main database, Jet through OLE DB or PostgreSQL through Npgsql, and writes
    ''' one ISO-8859-1 line per row to sFile in appUserFolder. OKHasRows ends False only when the
    ''' query returns no row; it stays True on error. Returns "" or "ERREUR!!!".
    ''' </summary>
    Public Function DumpQueryToFileSpecialOBSE(sSQL As String, sFile As String, sMode As String, sLabel As String, ByRef OKHasRows As Boolean) As String

        DumpQueryToFileSpecialOBSE = ""
        OKHasRows = True
        Dim nbLus As Integer, nb10Pcent As Integer, nb1Pcent As Integer, n As Integer

        Dim sLine As String, i As Integer, sVar As String, sSep As String, vSep As String, sListe As String, sConnectionString As String
        ' The values of all other columns are joined with "_" in select order. For example,
        ' OBSE_ID=1234, A=x, B=y gives the line "x_yª00001234".
        sSep = "_"

        Try

            Using ostrm As New StreamWriter(appUserFolder & sFile, False, System.Text.Encoding.GetEncoding("iso-8859-1"))

                Select Case dbMain

                    Case "JETMDB"
                        sConnectionString = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & databasePath & ";Persist Security Info=False;Jet OLEDB:Database Password = "

                        Using oConnix As OleDbConnection = New OleDbConnection(sConnectionString)
                            oConnix.Open()

                            ' Prevision du nb de lignes et progress bar
                            ' *****************************************

                            ' Choix du nombre de lignes total
                            nbLus = 1000000

                            ' Counts rows from the text after "FROM OBVEVIO" or "FROM (" for the
                            ' progress bar. Otherwise it keeps the estimate of 1,000,000.
                            i = InStr(UCase(sSQL), "FROM OBVEVIO")
                            If i = 0 Then i = InStr(UCase(sSQL), "FROM (")
                            ' The count query reuses everything from FROM onward, including any
                            ' WHERE. For example, "SELECT a FROM OBVEVIO_ODAT ORDER BY b" becomes
                            ' "select count(*) FROM OBVEVIO_ODAT ", with the ORDER BY cut away.
                            If i > 0 Then

                                sListe = "select count(*) " & Mid(sSQL, i, Len(sSQL) - i + 1)

                                n = InStr(UCase(sListe), "ORDER BY")
                                If n > 0 Then sListe = Mid(sListe, 1, n - 1)

                                Using oOleDbCommand As OleDbCommand = New OleDbCommand(sListe, oConnix)

                                    nbLus = CInt(oOleDbCommand.ExecuteScalar)

                                End Using

                            End If

                            Using oOleDbCommand As OleDbCommand = New OleDbCommand(sSQL, oConnix)

                                Using oOleDbReader As OleDbDataReader = oOleDbCommand.ExecuteReader()

                                    If oOleDbReader.HasRows Then

                                        OKHasRows = True
                                        Dim sBuilder(oOleDbReader.FieldCount) As String

                                        ' Initialisation progress bar
                                        ' ***************************
                                        fMDI.ProPCent.Value = 0
                                        fMDI.ProPCent.Visible = True
                                        ' The bar updates every nbLus/500 rows and at least every
                                        ' row; with the 1,000,000 estimate that is every 2,000
                                        ' rows. Its value is capped at 100 when the real row count
                                        ' exceeds the estimate.
                                        nb10Pcent = CInt(Math.Max(1, nbLus / 500))
                                        nb1Pcent = 0

                                        ' A presumer connu 'il faudra trier sur VALEUR en 2iem clef pour trier dans le fichier texte
                                        While oOleDbReader.Read()
                                            sLine = ""
                                            vSep = ""
                                            For i = 0 To oOleDbReader.FieldCount - 1
                                                sVar = UCase(oOleDbReader.GetName(i))
                                                ' Sauf si RNCA
                                                If sVar <> "OBSE_ID" And sVar <> "ODAT_OBSE_ID" And sVar <> "OOID" Then
                                                    sLine &= vSep & oOleDbReader.GetValue(i).ToString
                                                    vSep = sSep
                                                End If
                                            Next i

                                            ' Line breaks inside values become "<br>" or are
                                            ' removed, so each row stays on one line for SORT and
                                            ' the line-based readers.
                                            sLine = Replace(sLine, Chr(10), "<br>")
                                            sLine = Replace(sLine, Chr(13), "")
                                            ' The label always comes from column 0, whether or not
                                            ' that column was left out of the value part.
                                            sVar = oOleDbReader.GetValue(0).ToString
                                            ' Sauf si RNCA
                                            If sLabel = "" Then sVar = sVar.PadLeft(8, "0"c)
                                            sLine &= "ª" & sLabel & sVar
                                            ' "ONEFIELD" replaces the whole line with the raw
                                            ' value of the first column.
                                            If sLabel = "ONEFIELD" Then sLine = oOleDbReader.GetValue(0).ToString

                                            ostrm.WriteLine(sLine)
                                            nb1Pcent += 1
                                            If nb1Pcent Mod nb10Pcent = 0 Then

                                                fMDI.ProPCent.Value = CInt(Math.Min(nb1Pcent * 100 / nbLus, 100))
                                                fMDI.ProPCent.Refresh()

                                            End If

                                        End While

                                        fMDI.ProPCent.Value = 0
                                        fMDI.ProPCent.Visible = False
                                        fMDI.ProPCent.Refresh()

                                    Else

                                        OKHasRows = False

                                    End If
                                    oOleDbReader.Close()
                                End Using

                            End Using

                        End Using

                    Case "PGSQLLOC", "PGSQLWEB"

                        ' ReOpenNpgsql(gPgSchema) is called before both commands below run on
                        ' odbpg.
                        ReOpenNpgsql(gPgSchema)

                        ' Prevision du nb de lignes et progress bar
                        ' *****************************************

                        ' Choix du nombre de lignes total
                        nbLus = 1000000

                        i = InStr(UCase(sSQL), "FROM OBVEVIO")
                        If i = 0 Then i = InStr(UCase(sSQL), "FROM (")
                        ' A query that names a schema, such as "from schema.obvevio_odat", does
                        ' not contain "FROM OBVEVIO", so the 1,000,000 estimate is kept.
                        If i > 0 Then

                            sListe = "select count(*) " & Mid(sSQL, i, Len(sSQL) - i + 1)

                            Using oOleDbCommand As Npgsql.NpgsqlCommand = New Npgsql.NpgsqlCommand(sListe, odbpg)

                                nbLus = CInt(oOleDbCommand.ExecuteScalar)

                            End Using

                        End If

                        Using oOleDbCommand As Npgsql.NpgsqlCommand = New Npgsql.NpgsqlCommand(sSQL, odbpg)

                            Using oOleDbReader As Npgsql.NpgsqlDataReader = oOleDbCommand.ExecuteReader(CommandBehavior.Default)

                                If oOleDbReader.HasRows Then

                                    OKHasRows = True
                                    Dim sBuilder(oOleDbReader.FieldCount) As String

                                    ' Initialisation progress bar
                                    ' ***************************
                                    fMDI.ProPCent.Value = 0
                                    fMDI.ProPCent.Visible = True
                                    nb10Pcent = CInt(Math.Max(1, nbLus / 500))
                                    nb1Pcent = 0

                                    ' A presumer connu 'il faudra trier sur VALEUR en 2iem clef pour trier dans le fichier texte
                                    While oOleDbReader.Read()

                                        sVar = oOleDbReader.GetValue(0).ToString

                                        sLine = ""
                                        vSep = ""

                                        ' Rows are formatted as in the Jet branch, so keys from
                                        ' either database are compared the same way.
                                        For i = 0 To oOleDbReader.FieldCount - 1
                                            sVar = UCase(oOleDbReader.GetName(i))
                                            ' Sauf si RNCA
                                            If sVar <> "OBSE_ID" And sVar <> "ODAT_OBSE_ID" And sVar <> "OOID" Then
                                                sLine &= vSep & oOleDbReader.GetValue(i).ToString
                                                vSep = sSep
                                            End If
                                        Next i

                                        sLine = Replace(sLine, Chr(10), "<br>")
                                        sLine = Replace(sLine, Chr(13), "")
                                        sVar = oOleDbReader.GetValue(0).ToString
                                        ' Sauf si RNCA
                                        If sLabel = "" Then sVar = sVar.PadLeft(8, "0"c)
                                        sLine &= "ª" & sLabel & sVar
                                        If sLabel = "ONEFIELD" Then sLine = oOleDbReader.GetValue(0).ToString

                                        ostrm.WriteLine(sLine)
                                        nb1Pcent += 1
                                        If nb1Pcent Mod nb10Pcent = 0 Then
                                            fMDI.ProPCent.Value = CInt(Math.Min(nb1Pcent * 100 / nbLus, 100))
                                            fMDI.ProPCent.Refresh()
                                        End If

                                    End While

                                    ' Fermeture barre de progression
                                    fMDI.ProPCent.Value = 0
                                    fMDI.ProPCent.Visible = False
                                    fMDI.ProPCent.Refresh()

                                Else

                                    OKHasRows = False

                                End If
                                oOleDbReader.Close()
                            End Using

                        End Using

                End Select

                ostrm.Close()
            End Using

        Catch ex As Exception

            exMsg = ErrExplain("ModLib DumpQueryToFileSpecialOBSE", ex.Message, ex.StackTrace, "")
            DumpQueryToFileSpecialOBSE = "ERREUR!!!"
        End Try

    End Function

    ''' <summary>
    ''' Sorts through the Windows SORT command in a hidden cmd.exe; OKDesc adds /R for reverse
    ''' order. Returns "ERREUR!!!" only when the process cannot be started.
    ''' </summary>
    Public Function SortTextFile(sTosortFilePath As String, sSortedFilePath As String, Optional ByRef OKDesc As Boolean = False) As String

        SortTextFile = ""

        Try

            Dim sDesc As String = ""
            If OKDesc = True Then sDesc = "/R "

            Dim cmd As New Process()
            cmd.StartInfo.FileName = "cmd.exe"
            ' Both paths are quoted so they may contain spaces; for example, the arguments become
            ' /c SORT /R "in.txt" /O "out.txt".
            cmd.StartInfo.Arguments = "/c SORT " & sDesc & """" & sTosortFilePath & """ /O """ & sSortedFilePath & """"
            cmd.StartInfo.WindowStyle = ProcessWindowStyle.Hidden

            cmd.Start()
            ' Waits until SORT ends. The return value does not reflect SORT's exit
            ' code.
            cmd.WaitForExit()

        Catch ex As Exception

            exMsg = ErrExplain("ModLib SortTextFile", ex.Message, ex.StackTrace, "")
            Return "ERREUR!!!"

        End Try

    End Function

    ''' <summary>
    ''' Produces the same kind of output file as SortTextFile, but it loads every line into memory
    ''' and sorts with List.Sort. That uses the default culture-sensitive string comparer, so its
    ''' order can differ from SORT's.
    ''' </summary>
    Public Function SortTextFile2(sTosortFilePath As String, sSortedFilePath As String, Optional ByRef OKDesc As Boolean = False) As String

        SortTextFile2 = ""

        Try

            Dim ligne As String, n As Integer

            Dim l As New List(Of String)

            ' Charger le fichier a trier
            Dim istrm As New StreamReader(sTosortFilePath, System.Text.Encoding.GetEncoding("iso-8859-1"))
            While istrm.Peek() > -1
                ligne = istrm.ReadLine()
                l.Add(ligne)
            End While
            istrm.Close()
            l.Sort()

            ' Ecrire le fichier trie 
            Dim ostrm As New StreamWriter(sSortedFilePath, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
            For n = 0 To l.Count - 1
                ostrm.WriteLine(l.Item(n))
            Next
            ostrm.Close()


        Catch ex As Exception

            exMsg = ErrExplain("ModLib SortTextFile2", ex.Message, ex.StackTrace, "")
            Return "ERREUR!!!"

        End Try

    End Function

    ''' <summary>
    ''' Sorts space-separated tokens as strings and rejoins them with single spaces, so "9 10 2"
    ''' becomes "10 2 9". Empty tokens from repeated spaces sort first and are trimmed away. Empty
    ''' input returns "".
    ''' </summary>
    Public Function SortCompID(sVar As String) As String

        SortCompID = ""

        Dim i As Integer, arrVar() As String
        If sVar = "" Then Exit Function
        Try

            arrVar = Split(sVar)
            Array.Sort(arrVar)
            SortCompID = ""
            For i = 0 To arrVar.Length - 1
                SortCompID &= arrVar(i) & " "
            Next i
            SortCompID = Trim(SortCompID)

        Catch ex As Exception

            exMsg = ErrExplain("ModLib SortCompID", ex.Message, ex.StackTrace, "")
            Return "ERREUR!!!"

        End Try

    End Function

    ''' <summary>
    ''' Returns the numeric ids in sCompID as a space-separated list in the row order of the
    ''' OBVEVIO_SRCE query. Returns "" for empty input or when no token is numeric, and "ERREUR!!!"
    ''' on error.
    ''' </summary>
    Public Function SortedAlphaTeam(sCompID As String) As String

        Dim sWork As String, sCRITERIA As String, sResult As String
        Dim Dt As DataTable
        Dim i As Integer

        Dt = New DataTable

        SortedAlphaTeam = ""
        If sCompID = "" Then Exit Function
        Try

            ' Seuls des identifiants numeriques entrent dans le critere
            Dim sIDs As String = ""
            Dim lID As Long
            For Each sTok As String In Split(sCompID, " ")
                ' TryParse keeps only numeric tokens and normalizes them, so "007" becomes "7".
                ' Other tokens, and the empty ones made by repeated spaces, are dropped.
                If Long.TryParse(sTok, lID) Then
                    If sIDs <> "" Then sIDs &= ","
                    sIDs &= lID.ToString
                End If
            Next
            If sIDs = "" Then Exit Function

            sCRITERIA = "SRCE_ID IN (" & sIDs & ")"
            ' The IN list is built only from parsed Long values.
            sResult = ActionMakeDataTable(dbMain, Dt, "SRCE_ID,SRCE_COMPNOM_C", "OBVEVIO_SRCE", sCRITERIA, "SRCE_COMPNOM_C", 0, False, True)

            sWork = ""
            ' The result holds only ids found in OBVEVIO_SRCE. An id repeated in the input comes
            ' back once, since IN matches each row once.
            For i = 0 To Dt.Rows.Count - 1
                sWork &= SnN(Dt.Rows(i).Item("SRCE_ID")) & " "
            Next
            SortedAlphaTeam = Trim(sWork)
        Catch ex As Exception

            exMsg = ErrExplain("ModLib SortedAlphaTeam", ex.Message, ex.StackTrace, "")
            Return "ERREUR!!!"

        End Try

    End Function


End Module
