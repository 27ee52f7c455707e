' Turns A1-style cell references into fixed-width row:column keys, merge-joins two key-sorted
' lists of tab-separated rows, applies a one-time downloaded correction to TDAT_NOM names, and
' fills empty OBSE_UUID values in the observation table. RowColNumbers relies on GetColIndex,
' which relies on Base26. JoinXLSX expects both input lists to be sorted already by the numeric
' key before each row's first tab. FillUUID and PopulateUUID share the baseID guard, the name
' 'Zentadex-' & baseID & '-' & OBSE_ID hashed with gGuidSeed, the scratch file temp$uuid.txt in
' appUserFolder and the fMDI progress bar. Both choose their path from dbMain: Access through
' OleDb on odbj, or PostgreSQL, where FillUUID runs one UPDATE and PopulateUUID rebuilds the rows
' through an SSH dump round trip.
Imports System.IO
Imports System.Text
Imports System.Math
Imports Renci.SshNet
Imports Npgsql
Imports ConversApi3
Imports MySql.Data.MySqlClient
Imports System.Data.OleDb
Imports Quavono.ModStart
Imports EO.WebBrowser

Partial Module ModLib
    ''' <summary>
    ''' Splits a reference such as "AB3" at its first digit: the letters give the column and the
    ''' rest gives the row. The result is the row padded to 7 digits, a colon, then the column
    ''' padded to 5, so "AB3" gives "0000003:00028". The fixed widths make plain string order match
    ''' row-then-column order.
    ''' </summary>
    Public Function RowColNumbers(ByVal sA1 As String) As String
        ' Blank or all-space input returns an empty string before any parsing.
        If Trim(sA1) = "" Then Return ""

        Dim x As Int32
        Dim xOrig As Integer = 0
        Dim sAlpha As String = ""
        Dim sNumeric As String = ""
        Dim sChar As String
        ' xOrig ends on the 1-based position of the first digit; everything before it is treated
        ' as the column letters.
        For x = 1 To Len(sA1)
            sChar = Mid(sA1, x, 1)
            If InStr("0123456789", sChar) > 0 Then
                xOrig = x
                Exit For
            End If
        Next
        sAlpha = Mid(sA1, 1, xOrig - 1)
        sNumeric = Mid(sA1, xOrig, Len(sA1) - xOrig + 1)
        Return Format(Val(sNumeric), "0000000") & ":" & Format(GetColIndex(sAlpha), "00000")

    End Function

    ''' <summary>
    ''' Reads column letters as a base-26 number with no zero digit, A=1 through Z=26: the rightmost
    ''' letter weighs 1, the next 26, then 676. For "AB", B gives 2×1 and A gives 1×26, so the
    ''' result is 28; "ZZ" gives 26×26+26 = 702, and an empty string gives 0.
    ''' </summary>
    Public Function GetColIndex(ByVal sColRef As String) As Long

        Dim s As Long
        Dim i As Long
        Dim lColIndex As Long

        i = 0
        lColIndex = 0
        s = Len(sColRef)
        For i = s To 1 Step -1
            ' Mid(sColRef, i) returns the tail from position i, but Base26 reads only its first
            ' character, so each pass values exactly the letter at i. The power is computed as a
            ' Double and the sum is stored back in the Long.
            lColIndex = lColIndex + (Base26(Mid(sColRef, i)) * 26 ^ (s - i))
        Next i
        Return (lColIndex)

    End Function
    ''' <summary>
    ''' Maps a letter to its alphabet position from its character code minus 64: "a" and "A" both
    ''' give 1 and "Z" gives 26. Only the first character of the argument counts, and characters
    ''' outside A–Z give values outside 1–26.
    ''' </summary>
    Public Function Base26(ByVal sLetter As String) As Long

        Return Asc(UCase(sLetter)) - 64

    End Function
    ''' <summary>
    ''' Inner merge join of two lists of tab-separated rows. The key is the text before each row's
    ''' first tab, compared with Val, and both lists must be sorted ascending by it. Each match
    ''' appends the text after the key in listOfv, a tab and the text after the key in listOfvt to
    ''' listResult; unmatched rows are dropped. Returns an empty string on success, or the exception
    ''' message after logging and showing it.
    ''' </summary>
    Public Function JoinXLSX(ByRef listOfv As List(Of String), ByRef listOfvt As List(Of String), ByRef listResult As List(Of String)) As String
        Try
            Dim i As Integer
            Dim iA As Integer = -1
            Dim iB As Integer = -1
            Dim x As Integer
            Dim sA As String
            Dim sB As String
            Dim sRowV As String
            Dim sRowA As String
            Dim sRowB As String
            Dim doA As Boolean
            Dim doB As Boolean
            ' doA and doB say which side steps to its next row on the coming pass; both start by
            ' loading their first row.
            doA = True : doB = True
            sA = "" : sB = "" : sRowV = ""
            For i = 1 To 999999
                If doA Then
                    ' If a side must step but is already on its last row, the join ends; with an
                    ' empty list this happens on the first pass.
                    If iA = listOfv.Count - 1 Then Exit For
                    iA += 1
                    sRowV = listOfv.Item(iA)
                    x = InStr(sRowV, vbTab)
                    sA = Mid(sRowV, 1, x - 1)
                End If
                If doB Then
                    If iB = listOfvt.Count - 1 Then Exit For
                    iB += 1
                    sRowV = listOfvt.Item(iB)
                    x = InStr(sRowV, vbTab)
                    sB = Mid(sRowV, 1, x - 1)
                End If
                ' Val reads only the leading number, so a key like "0000012:00002" compares as 12.
                If Val(sA) = Val(sB) Then
                    sRowV = listOfv.Item(iA)
                    x = InStr(sRowV, vbTab)
                    sRowA = Mid(sRowV, x + 1, Len(sRowV) - x)
                    sRowV = listOfvt.Item(iB)
                    x = InStr(sRowV, vbTab)
                    sRowB = Mid(sRowV, x + 1, Len(sRowV) - x)
                    listResult.Add(sRowA & vbTab & sRowB)
                    ' After a match only A steps, so one listOfvt row joins every following
                    ' listOfv row with the same key. Example: keys A = 1,2,2,5 and B = 2,5 give
                    ' 1<2 (step A), 2=2 (emit, step A), 2=2 (emit, step A), 5>2 (step B), 5=5
                    ' (emit); both sides are then on their last row and the loop ends with three
                    ' results.
                    doA = True : doB = False
                End If
                ' The side with the smaller key steps. The three tests are exclusive, so each pass
                ' leaves exactly one pair of flag values.
                If Val(sA) > Val(sB) Then
                    doA = False : doB = True
                End If
                If Val(sA) < Val(sB) Then
                    doA = True : doB = False
                End If
                ' Once both sides sit on their last rows after the comparison, no further match is
                ' possible. The 999999 bound caps the number of passes.
                If iB = listOfvt.Count - 1 And iA = listOfv.Count - 1 Then Exit For
            Next
            Return ""
        Catch ex As Exception
            ' Errors, including a row with no tab, are logged through ErrExplain into exMsg,
            ' shown, and returned as the message text.
            exMsg = ErrExplain("ModLib JoinXLSX", ex.Message, ex.StackTrace, "")
            JoinXLSX = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Offers, once per database, to download a correction list and prefix matching TDAT_NOM
    ''' values. Each updated row gets TDAT_LMOD_USER_ID = 'OBVEVIO2610', and the count of rows
    ''' already holding that value tells a later call that the correction is in place. Returns an
    ''' empty string unless an exception occurs, in which case its message is returned.
    ''' </summary>
    Public Function NHPCorrection() As String
        Try
            Dim dbx As String = dbTaxo
            Dim sSql, sOu, sT As String
            Dim sA() As String
            Dim sval, swhe, smsg1, smsg2 As String
            Dim qresult As DialogResult
            Dim err As Boolean

            sSql = "SELECT COUNT(*) FROM OBVEVIO_TDAT"
            swhe = "TDAT_LMOD_USER_ID = 'OBVEVIO2610'"
            err = True
            sOu = ActionScalar(dbx, sSql, swhe, err)

            ' An empty reply is treated like a zero count, so the offer is made in that case too.
            If sOu = "" Or sOu = "0" Then

                MDIMsg("Correction oiseaux nicheurs / hivernants / de passage", "")
                ' The question defaults to No (DefaultButton2), so pressing Enter declines.
                qresult = MsgBox("Un correctif est à votre disposition pour distinguer les catégories Nicheurs / Hivernants / De passage pour les protections des oiseaux de métropole (2 minutes environ).", MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Correctif statuts de protection")
                If qresult = DialogResult.Yes Then
                    ' The downloaded text is saved to NHPcorrect.txt and read back with the same
                    ' ISO-8859-1 encoding.
                    sOu = GetWebData(serverHttp & "/util2/NHPcorrect20240107.txt", "")
                    My.Computer.FileSystem.WriteAllText(appUserFolder & "NHPcorrect.txt", sOu, False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    Using oSR As New StreamReader(appUserFolder & "NHPcorrect.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        Do While (oSR.Peek() > -1)
                            sOu = oSR.ReadLine
                            If Trim(sOu) <> "" Then
                                ' Each non-blank line must hold at least three tab-separated
                                ' fields: the start of the name to match, the text to prepend, and
                                ' the TDAT_TAXO_ID as an integer. Fewer fields or a non-numeric id
                                ' raise an exception that ends the loop.
                                sA = Split(sOu, vbTab)
                                smsg1 = sA(0)
                                smsg2 = sA(1)
                                sval = sA(2)
                                ' In Access SQL, & joins text, so the second field is put in front
                                ' of the existing name. The LIKE pattern is the first field plus
                                ' %, which matches names that start with it, and only rows with
                                ' TDAT_CHOI_ID 2009 are touched.
                                sT = "UPDATE OBVEVIO_TDAT SET TDAT_NOM = ? & TDAT_NOM, " & _
                                    "TDAT_LMOD_USER_ID = 'OBVEVIO2610' WHERE TDAT_TAXO_ID = ? " & _
                                    "AND TDAT_CHOI_ID = 2009 AND TDAT_NOM LIKE ?;"
                                Using oCmdT As New System.Data.OleDb.OleDbCommand(sT, odbjTaxo)
                                    ' OleDb binds ? markers by position, not by name, so these
                                    ' three AddWithValue calls must stay in marker order: prefix
                                    ' text, taxon id, LIKE pattern.
                                    oCmdT.Parameters.AddWithValue("@nom", smsg2)
                                    oCmdT.Parameters.AddWithValue("@taxo", CInt(sval))
                                    oCmdT.Parameters.AddWithValue("@like", smsg1 & "%")
                                    oCmdT.ExecuteNonQuery()
                                End Using
                            End If
                        Loop
                        oSR.Close()
                    End Using

                    ' Runs only after every line has been applied, so the regenerated files
                    ' reflect the corrected names.
                    GenerateAllTaxoVertFiles()
                    MsgBox("Correctif oiseaux nicheurs / hivernants / de passage (local) mis en place", MsgBoxStyle.Information, "INFO")
                End If
            Else
                ' A non-zero count means at least one row already carries the marker value, so
                ' nothing is downloaded.
                MsgBox("Correctif local déjà en place", MsgBoxStyle.Information, "INFO")
            End If

            MDIMsg("", "")

            Return ""
        Catch ex As Exception
            exMsg = ErrExplain("ModLib NHPCorrection", ex.Message, ex.StackTrace, "")
            NHPCorrection = ex.Message
            MsgBox(ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Gives an OBSE_UUID to every observation whose UUID is null or empty. Returns an empty string
    ''' on success, a French message when baseID is empty (no database work is done), or "ERREUR!!!
    ''' " plus the logged error. A dbMain value not listed does nothing and returns an empty string.
    ''' </summary>
    Public Function FillUUID() As String
        MouseWait()
        Dim sOu As String = ""
        ' This early return restores the cursor itself because it leaves before the MouseBack at
        ' the end.
        If baseID = "" Then
            sOu = "BASE SANS IDENTIFIANT - Opération impossible"
            MouseBack()
            Return sOu
        End If
        Try
            Dim sA, sB, sD, sE, sF As String
            Dim x As Integer
            Dim iCnt As Integer
            Dim nTotal As Integer
            Dim iMod As Integer
            Select Case dbMain
                Case "JETMDB"
                    ' The id,uuid pairs are buffered in temp$uuid.txt so the data reader is closed
                    ' before any UPDATE runs; an OleDb connection cannot execute another command
                    ' while a reader is open on it.
                    Using oSW As New StreamWriter(appUserFolder & "temp$uuid.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
                        sA = "Select * FROM OBVEVIO_OBSE WHERE OBSE_UUID Is NULL Or OBSE_UUID = '' ORDER BY OBSE_ID"

                        ' The count sets both the progress step size and the percentage scale.
                        Using oCmdC As New System.Data.OleDb.OleDbCommand("SELECT COUNT(*) FROM OBVEVIO_OBSE WHERE OBSE_UUID IS NULL OR OBSE_UUID = ''", odbj)
                            nTotal = oCmdC.ExecuteScalar
                        End Using
                        Dim oCmd As New System.Data.OleDb.OleDbCommand(sA, odbj)
                        Try
                            Dim oDR As System.Data.OleDb.OleDbDataReader
                            oDR = oCmd.ExecuteReader()
                            If oDR.HasRows Then
                                fMDI.ProPCent.Value = 0
                                fMDI.ProPCent.Visible = True
                                ' nTotal / 500 is a Double rounded on assignment, so the bar is
                                ' refreshed about 500 times per pass: with 20000 rows, iMod is 40.
                                ' Max keeps it at 1 or more when there are fewer than 500 rows.
                                iMod = Max(1, nTotal / 500)
                                iCnt = 0
                                Do While oDR.Read()
                                    ' Column 0 of SELECT * is taken as OBSE_ID, and the UPDATE
                                    ' below matches on it as that id.
                                    sF = oDR.GetValue(0).ToString
                                    sD = "Zentadex-" & baseID & "-" & sF
                                    sE = NewNamespaceUuid(gGuidSeed, sD, 5).ToString()
                                    oSW.WriteLine(sF & "," & sE)
                                    iCnt += 1
                                    If iCnt Mod iMod = 0 Then
                                        ' The read pass fills 0–10% of the bar: with nTotal 20000,
                                        ' row 10000 shows 10000×100/20000×0.1 = 5.
                                        fMDI.ProPCent.Value = Min(iCnt * 100 / nTotal * 0.1, 100)
                                        fMDI.ProPCent.Refresh()
                                    End If
                                Loop
                            End If
                            oDR.Close()
                            ' Closing the writer flushes the pairs to disk before the same file is
                            ' opened for reading below.
                            oSW.Close()
                        Finally
                            If oCmd IsNot Nothing Then
                                DirectCast(oCmd, IDisposable).Dispose()
                            End If
                        End Try
                    End Using
                    Using oSR As New StreamReader(appUserFolder & "temp$uuid.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        Do While (oSR.Peek() > -1)
                            sB = Trim(oSR.ReadLine)
                            x = InStr(sB, ",")
                            ' Each line splits at its first comma: the id comes before it and the
                            ' UUID after it.
                            sF = Mid(sB, 1, x - 1)
                            sE = Mid(sB, x + 1, Len(sB) - x)
                            sB = "UPDATE OBVEVIO_OBSE SET OBSE_UUID = ? WHERE OBSE_ID = ?"
                            Using oCmdW As New System.Data.OleDb.OleDbCommand(sB, odbj)
                                oCmdW.Parameters.AddWithValue("@uuid", sE)
                                oCmdW.Parameters.AddWithValue("@id", CInt(sF))
                                oCmdW.ExecuteNonQuery()
                            End Using
                            ' iCnt is not reset, so here it counts up from nTotal, and iCnt −
                            ' nTotal is the number of updates done.
                            iCnt += 1
                            If iCnt Mod iMod = 0 Then
                                ' The update pass covers 10–100%: with nTotal 20000, after 10000
                                ' updates the bar shows 10 + 10000×100/20000×0.9 = 55.
                                fMDI.ProPCent.Value = 10 + Min((iCnt - nTotal) * 100 / nTotal * 0.9, 100)
                                fMDI.ProPCent.Refresh()
                            End If
                        Loop
                        fMDI.ProPCent.Value = 0
                        fMDI.ProPCent.Visible = False
                        fMDI.ProPCent.Refresh()
                        oSR.Close()
                    End Using
                    Application.DoEvents()
                    MDIMsg("Mise à jour des UUID terminée", "")
                ' PostgreSQL computes every missing UUID in one set-based UPDATE, with no scratch
                ' file and no progress bar.
                Case "PGSQLLOC", "PGSQLWEB"
                    ReOpenNpgsql(gPgSchema)
                    sA = "UPDATE OBVEVIO_OBSE SET OBSE_UUID = "
                    ' The name is built as 'Zentadex-' || baseID || '-' || obse_id, the same string
                    ' the Access branch hashes. uuid_generate_v5 comes from the uuid-ossp
                    ' extension, which must be present in the database.
                    sA &= "uuid_generate_v5(CAST(@seed AS uuid), @prefix || obse_id::text)"
                    sA &= " WHERE OBSE_UUID = '' OR OBSE_UUID IS NULL;"
                    Using oCmdW As New Npgsql.NpgsqlCommand(sA, odbpg)
                        ' gGuidSeed is passed as text and cast to uuid inside the SQL. The prefix
                        ' ends with '-' so that appending obse_id gives the full name.
                        oCmdW.Parameters.AddWithValue("seed", gGuidSeed.ToString)
                        oCmdW.Parameters.AddWithValue("prefix", "Zentadex-" & baseID & "-")
                        oCmdW.ExecuteNonQuery()
                    End Using
                    MDIMsg("Mise à jour des UUID terminée", "")


            End Select
        Catch ex As Exception
            exMsg = ErrExplain("ModLib FillUUID", ex.Message, ex.StackTrace, "")
            ' exMsg is set by ErrExplain, and its text, not ex.Message, is returned.
            sOu = "ERREUR!!! " & exMsg
        End Try
        MouseBack()
        Return sOu
    End Function

    ''' <summary>
    ''' Fills empty OBSE_UUID values like FillUUID, hashing the same name. On PostgreSQL it moves
    ''' the affected rows through the server: it marks them with a placeholder, dumps them over SSH,
    ''' swaps in the UUIDs locally, sends the file back, deletes the marked rows and COPYs the
    ''' rewritten ones in. Returns an empty string on success, or a message beginning "ERREUR!!! "
    ''' (or the baseID message).
    ''' </summary>
    Public Function PopulateUUID() As String
        Dim sOU As String = ""
        If baseID = "" Then
            sOU = "BASE SANS IDENTIFIANT - Opération impossible"
            Return sOU
        End If
        Try
            Dim x As Integer
            Dim sSql, sA, sB, sC, sD, sE, sF, listT As String
            Dim nTotal As Integer
            Dim iCnt As Integer
            Dim iMod As Integer
            Dim fname As String

            ' Times the whole run. Only a run that reaches the end shows the elapsed milliseconds;
            ' every GoTo FilledUUIDError skips that display.
            Dim sw As New Stopwatch
            sw.Start()

            Using oSW As New StreamWriter(appUserFolder & "temp$uuid.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))

                Select Case dbMain
                    Case "JETMDB"
                        sC = "Select * FROM OBVEVIO_OBSE WHERE OBSE_UUID Is NULL Or OBSE_UUID = '' ORDER BY OBSE_ID"

                        Using oCmdC As New System.Data.OleDb.OleDbCommand("SELECT COUNT(*) FROM OBVEVIO_OBSE WHERE OBSE_UUID IS NULL OR OBSE_UUID = ''", odbj)
                            nTotal = oCmdC.ExecuteScalar
                        End Using
                        Using oCmd As New System.Data.OleDb.OleDbCommand(sC, odbj)
                            Dim oDR As System.Data.OleDb.OleDbDataReader
                            oDR = oCmd.ExecuteReader()
                            If oDR.HasRows Then
                                fMDI.ProPCent.Value = 0
                                fMDI.ProPCent.Visible = True
                                iMod = Max(1, nTotal / 500)
                                iCnt = 0
                                ' Here sE holds the id and sF the UUID while writing; the read
                                ' loop below uses sF for the id and sE for the UUID. The file line
                                ' is always id,uuid.
                                Do While oDR.Read()
                                    sE = oDR.GetValue(0).ToString
                                    sC = "Zentadex-" & baseID & "-" & sE
                                    sF = NewNamespaceUuid(gGuidSeed, sC, 5).ToString()
                                    oSW.WriteLine(sE & "," & sF)
                                    iCnt += 1
                                    If iCnt Mod iMod = 0 Then
                                        fMDI.ProPCent.Value = Min(iCnt * 100 / nTotal * 0.1, 100)
                                        fMDI.ProPCent.Refresh()
                                    End If
                                Loop
                            End If
                            oDR.Close()
                            oSW.Close()
                        End Using
                        Dim oSR As New StreamReader(appUserFolder & "temp$uuid.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
                        Do While (oSR.Peek() > -1)
                            sD = Trim(oSR.ReadLine)
                            x = InStr(sD, ",")
                            sF = Mid(sD, 1, x - 1)
                            sE = Mid(sD, x + 1, Len(sD) - x)
                            sD = "UPDATE OBVEVIO_OBSE SET OBSE_UUID = ? WHERE OBSE_ID = ?"
                            Using oCmdW As New System.Data.OleDb.OleDbCommand(sD, odbj)
                                oCmdW.Parameters.AddWithValue("@uuid", sE)
                                oCmdW.Parameters.AddWithValue("@id", CInt(sF))
                                oCmdW.ExecuteNonQuery()
                            End Using
                            iCnt += 1
                            If iCnt Mod iMod = 0 Then
                                fMDI.ProPCent.Value = 10 + Min((iCnt - nTotal) * 100 / nTotal * 0.9, 100)
                                fMDI.ProPCent.Refresh()
                            End If
                        Loop
                        fMDI.ProPCent.Value = 0
                        fMDI.ProPCent.Visible = False
                        fMDI.ProPCent.Refresh()
                        oSR.Close()
                        ' With 100000 rows or more the method does not return: it closes the
                        ' connection and the main form, sets the quit flags and ends the process
                        ' with End, so the timing box and Return are never reached.
                        If nTotal < 100000 Then
                            Application.DoEvents()
                            MDIMsg("Mise à jour des UUID terminée", "")
                        Else
                            MsgBox("Opération UUID terminée. Zentadex va se fermer.", MsgBoxStyle.Information, "INFO")
                            odbj.Close()
                            toBeClosed = True : quitIsAllowed = True : quitIsForced = True
                            fMDI.Close() : fMDI = Nothing
                            Application.Exit() : End
                        End If
                    Case "PGSQLLOC", "PGSQLWEB"
                        Dim sDBD As String = ""
                        Dim sIP As String = ""
                        Dim sU As String = ""
                        Dim iPort As Integer
                        Dim sVPSFolder As String
                        Dim sBaseVPS As String = ""
                        Dim sCount As String
                        Dim sErrOut As String = ""

                        '//Récupération des paramètres de la base
                        DecodeSSHConnection(gPGDbConnect, sDBD, sBaseVPS, sIP, sU, iPort, sVPSFolder)
                        Dim sshVps As New PasswordConnectionInfo(sDBD, iPort, sIP, sU) '//sDBD=host, iPort=port, sIP=user, sU=password

                        ReOpenNpgsql(gPgSchema)
                        ' Every row lacking a UUID gets the placeholder 'zzzUUIDzzz', which from
                        ' here on marks the rows to rebuild. Any non-empty reply from
                        ' ActionNonQuery is treated as an error.
                        sB = ActionNonQuery(dbMain, "UPDATE OBVEVIO_OBSE SET OBSE_UUID = 'zzzUUIDzzz'", "OBSE_UUID IS NULL OR OBSE_UUID = ''", True)
                        If sB <> "" Then
                            sA = "Remplissage temporaire UUID incorrect" & vbCrLf & sB
                            MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                            sOU = "ERREUR!!! " & sA
                            GoTo FilledUUIDError
                        End If

                        ' Any row that still holds the placeholder is counted, including rows
                        ' marked by an earlier run that stopped partway. With "0", all SSH work is
                        ' skipped.
                        sCount = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_OBSE", "OBSE_UUID = 'zzzUUIDzzz'", True)
                        If sCount <> "0" Then

                            Using ssh0 = New SshClient(sshVps)
                                ssh0.Connect()

                                '//Création d'un fichier temporaire obse_uuid dans le serveur avec seulement les UUIDzzz
                                '//Le fichier est automatiquement modifié en local (Zentadex version locale) ajout du vrai UUID puis envoyé au serveur et décompressé
                                '//Le fichier est importé dans la table des observations en temporaire (allez savoir... il pourrait y avoir des soucis, auquel cas le fichier resterait dans le dossier /util/tempobse_uuid.txt
                                '//La table temporaire est supprimée si tout c'est bien passé
                                Dim qOBSE As String = "select * from serenabase.obvevio_obse where obse_uuid = 'zzzUUIDzzz' order by obse_id"
                                ' temptz is built with SELECT *, so its dump has the same column order
                                ' as obvevio_obse, and the edited rows can be copied straight back
                                ' into it.
                                sSql = "drop table if exists serenabase.temptz; create table serenabase.temptz as " & qOBSE
                                ' This drop runs only after the rewritten file has been unpacked
                                ' on the server.
                                Dim sqldrop As String = "drop table serenabase.temptz"

                                ' The dump file is written to the util folder under sVPSFolder on
                                ' the server, where the download below fetches it.
                                fname = sVPSFolder & "/util/tempobse_uuid.txt" 'table permanente temporaire servant à générer le dump du group obse+zzzUUIDzzz
                                ' Both steps run as the postgres user: psql builds temptz, then
                                ' pg_dump writes that table to the file. The database name and
                                ' path go through QuoteShellArg, and the SQL is wrapped in double
                                ' quotes.
                                sC = "cd /tmp; sudo -u postgres psql -d " & QuoteShellArg(sBaseVPS) & " -c """ & sSql & """ "
                                sC = sC & "; sudo -u postgres pg_dump -d " & QuoteShellArg(sBaseVPS) & " -t serenabase.temptz > " & QuoteShellArg(fname) & ";"
                                listT = ""
                                Using cmd = ssh0.CreateCommand(sC)
                                    cmd.Execute()
                                    ' Standard-error output from this step is only shown; it does
                                    ' not stop the run or reach sErrOut.
                                    Dim reader As StreamReader = New StreamReader(cmd.ExtendedOutputStream)
                                    listT = reader.ReadToEnd()
                                    If Trim(listT) <> "" Then
                                        listT = "Erreur : " & listT
                                        MDIMsg(listT, "")
                                    End If
                                End Using

                                '//ICI téléchargement + modif des UUID + tèl vers le serveur + et on importe dans la table les lignes modifiées
                                fname = appUserFolder & "tempobse_uuid.txt"
                                ' A non-empty reply from SSHDownloadFile is taken as failure. Up
                                ' to the DELETE below, every error exit leaves the marked rows in
                                ' the table with their placeholder.
                                sB = SSHDownloadFile(myVPSConn, fname, sVPSFolder & "/util")
                                If sB <> "" Then
                                    sA = "Le fichier à importer n'a pas été trouvé !" & vbCrLf & sB
                                    MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                                    sOU = "ERREUR!!! " & sA
                                    GoTo FilledUUIDError
                                End If
                                Dim oSR As New StreamReader(appUserFolder & "tempobse_uuid.txt", System.Text.Encoding.UTF8)
                                ' The dump is read as UTF-8 and written out as one rewritten row
                                ' per line through utf8WithoutBom.
                                Dim oSW2 As New StreamWriter(appUserFolder & "tempobse_uuid2.txt", False, utf8WithoutBom)
                                Do While (oSR.Peek() > -1)
                                    sA = Trim(oSR.ReadLine)
                                    ' Only data rows carry the placeholder, so this keeps the dumped
                                    ' rows and drops the dump's SQL statements and COPY header lines.
                                    ' The text before the first tab is taken as OBSE_ID, which assumes
                                    ' obse_id is the first column of obvevio_obse. The name built from
                                    ' it matches the Access branch, so both branches give the same
                                    ' UUID.
                                    If sA.Contains("zzzUUIDzzz") Then
                                        x = InStr(sA, vbTab)
                                        sF = Mid(sA, 1, x - 1)
                                        sD = "Zentadex-" & baseID & "-" & sF
                                        sE = NewNamespaceUuid(gGuidSeed, sD, 5).ToString()
                                        ' Replace swaps every occurrence of the placeholder on the
                                        ' line for the computed UUID.
                                        sA = Replace(sA, "zzzUUIDzzz", sE)
                                        oSW2.WriteLine(sA)
                                    End If
                                Loop
                                oSW2.Close() : oSR.Close()
                                ' CompressGZip is given the plain path, and the upload sends fname
                                ' & ".gz", so the compressed copy is expected beside the original.
                                fname = appUserFolder & "tempobse_uuid2.txt" : CompressGZip(fname)
                                sB = SSHUploadFile(myVPSConn, fname & ".gz", sVPSFolder & "/util")
                                If sB <> "" Then
                                    sA = "Le fichier à télécharger n'a pas été trouvé !" & vbCrLf & sB
                                    MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                                    sOU = "ERREUR!!! " & sA
                                    GoTo FilledUUIDError
                                End If

                                '//On importe les lignes modifiées dans la base
                                fname = sVPSFolder & "/util/tempobse_uuid2.txt.gz"
                                ' On the server the upload is unpacked to tempobse_uuid2.txt and
                                ' temptz is dropped. Any standard-error output here stops the run
                                ' before the table is changed.
                                sC = "cat " & QuoteShellArg(fname) & " | gunzip -c - > " & QuoteShellArg(sVPSFolder & "/util/tempobse_uuid2.txt")
                                sC = sC & "; cd /tmp; sudo -u postgres psql -d " & QuoteShellArg(sBaseVPS) & " -c """ & sqldrop & """ "
                                listT = ""
                                Using cmd = ssh0.CreateCommand(sC)
                                    cmd.Execute()
                                    Dim reader As StreamReader = New StreamReader(cmd.ExtendedOutputStream)
                                    listT = Trim(reader.ReadToEnd())
                                    If listT <> "" Then
                                        sErrOut &= listT & vbCrLf
                                        MDIMsg(listT, "")
                                    End If
                                End Using
                                If listT <> "" Then
                                    sA = "Le dézippage du dump a échoué !"
                                    MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                                    sOU = "ERREUR!!! " & sA
                                    GoTo FilledUUIDError
                                End If

                                ReOpenNpgsql(gPgSchema)
                                ' The marked rows are deleted before the COPY so the reloaded rows
                                ' do not sit beside their placeholder copies. From this point
                                ' until the COPY succeeds, those rows exist only in the server
                                ' file.
                                sB = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_OBSE", "OBSE_UUID = 'zzzUUIDzzz'", True)
                                If sB <> "" Then
                                    sA = "Suppression temporaire UUID incorrecte" & vbCrLf & sB
                                    MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                                    sOU = "ERREUR!!! " & sA
                                    GoTo FilledUUIDError
                                End If
                                fname = sVPSFolder & "/util/tempobse_uuid2.txt"
                                ' COPY FROM reads a file on the database server, and psql is run
                                ' as postgres for it. The default text format splits on tabs,
                                ' which matches the rows taken from pg_dump's COPY section. Quotes
                                ' in the path are doubled for the SQL literal, then the whole
                                ' statement is shell-quoted.
                                fname = "copy serenabase.obvevio_obse from '" & Replace(fname, "'", "''") & "' ;"
                                sC = "cd /tmp; sudo -u postgres psql -d " & QuoteShellArg(sBaseVPS) & " -c " & QuoteShellArg(fname) & " "
                                listT = ""
                                Using cmd = ssh0.CreateCommand(sC) '//Restauration du dump
                                    cmd.Execute()
                                    Dim reader As StreamReader = New StreamReader(cmd.ExtendedOutputStream)
                                    listT = reader.ReadToEnd()
                                    If Trim(listT) <> "" Then
                                        listT = "Erreur : " & listT
                                        MDIMsg(listT, "")
                                        sErrOut &= listT & vbCrLf
                                    End If
                                End Using

                                ssh0.Disconnect()
                            End Using
                        End If

                        ' sErrOut holds the standard-error text from the unpack and COPY steps.
                        If sErrOut <> "" Then
                            sA = "La restauration du dump a échoué !"
                            MsgBox(sA, MsgBoxStyle.Exclamation, "ERREUR")
                            sOU = "ERREUR!!! " & sA
                            GoTo FilledUUIDError
                        End If

                        ' Counts of 0 and 1 get the singular wording; higher counts get the
                        ' plural.
                        If CDbl(sCount) < 2 Then
                            MDIMsg(sCount & " UUID généré - stocké", "")
                        Else
                            MDIMsg(sCount & " UUIDs générés et stockés", "")
                        End If

                End Select
            End Using
            sw.Stop()
            MessageBox.Show(sw.Elapsed.TotalMilliseconds.ToString())

        Catch ex As Exception
            exMsg = ErrExplain("ModLib PopulateUUID", ex.Message, ex.StackTrace, "")
            sOU = "ERREUR!!! " & exMsg
        End Try
' Reached by every GoTo on failure and by normal fall-through; sOU holds the outcome.
FilledUUIDError:
        Return sOU
    End Function

End Module
