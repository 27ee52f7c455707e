' Synchronises a local JETMDB base with a PostgreSQL server schema, one table at a time. RECUP
' pulls server rows into the local base and PUBLISH pushes local rows to the server.
' ActionSyncTable rebuilds a few reference tables whole. For the record tables it walks the server
' and local lists of ids and modification dates in one merged ascending pass, and for each id it
' decides whether to copy, replace or push the row and the rows of its dependent table. Every row
' it writes is turned into a VALUES list by RowValues, which switches the shared dbMain global to
' the target engine for the duration of the call and then restores it.
Imports System.Data.OleDb
Imports LidorSystems.IntegralUI.Lists
Imports System.Math
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports Npgsql
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Renci.SshNet.Sftp
Imports Renci.SshNet
Imports Ionic.Zip
Imports System.Web.Mail
Imports System.Net.Mail
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports C1.C1Excel
Imports System.Runtime.InteropServices
Imports System.DirectoryServices.AccountManagement
Imports System.Data.Odbc

Partial Module ModLib

    ''' <summary>
    ''' Returns an empty string on success, when nothing applies, or when the user declines the
    ''' RNF_OBSE prompt. Otherwise it returns an error text that starts with "Erreur". For the
    ''' merged tables, kont comes back with the number of rows copied or pushed, or with the
    ''' pre-count when the prompt is declined.
    ''' </summary>
    Public Function ActionSyncTable(ByVal sMode As String, ByVal sTab As String, ByRef kont As Integer) As String

        ' PARAMETRES
        ' sMode: "RECUP" -> lit dans le serveur et met à jour la base locale
        '        "PUBLISH" -> pousse vers le serveur

        Dim sOut As String

        ' i only caps the merge loops; idr indexes the rows of the dependent table.
        Dim i, idr As Integer

        ' Server id and modification date of every row in ascending id order, plus the sentinel
        ' row added after the read.
        Dim tTabSer As New DataTable
        ' Local id and modification date for ids up to 9000000, plus the same sentinel row.
        Dim tTabLoc As New DataTable
        ' Rows of the dependent table sTabDel that are linked to the id being processed.
        Dim tTabDel As New DataTable
        ' One full row, with every column of sColsLocDel, read from whichever side is the source.
        Dim tTabRad As New DataTable

        ' sIDN is the table name without its four-character prefix and is the stem of every column
        ' name used, e.g. OBSE gives OBSE_ID and OBSE_LMOD_DATH. sIdr and sIdrSer carry an id as
        ' text into WHERE clauses.
        Dim sIDN, sSql, sCols, sColsLoc, sColsLocDel, sIdrTrackerSer, sVal, sIdr, sIdrSer, sRowVal As String
        ' Receives the id that the server assigns to a row pushed with RETURNING.
        Dim sIDNewR As String

        Dim sTabDel As String
        ' Number of RNF_OBSE rows to fetch above which the user must confirm the RECUP.
        Dim minthres As Integer

        ' The callers name the tables OBVEVIO_*; what follows reads them under their RNF_* names.
        sTab = Replace(sTab, "OBVEVIO_", "RNF_")

        ' Only a JETMDB local base is synchronised. With any other value the function returns an
        ' empty string, which is the same result as a sync with nothing to report.
        If dbMain <> "JETMDB" Then
            ActionSyncTable = ""
            Exit Function
        End If

        minthres = 2000

        ' sSql is cleared first because the Catch block shows its last value in debug mode.
        ' sColsLoc and sTabDel start empty, so they stay empty unless ColSeqLists sets them.
        sSql = ""
        sOut = ""
        sColsLoc = ""
        sTabDel = ""

        Try

            ActionSyncTable = ""

            ' Drops the four-character prefix, so RNF_OBSE gives OBSE and SYS_TRIG gives TRIG. A
            ' name shorter than four characters throws and ends in the Catch block.
            sIDN = sTab.Remove(0, 4)

            ' A non-empty sColsLoc after this call turns on every step below that handles the
            ' dependent table sTabDel. sColsLoc is also the stem that ColSeqAll expands into that
            ' table's column list.
            sCols = ColSeqLists("ALL", sIDN, sOut, sColsLoc, sTabDel)

            ' liste compléte (y compris les clefs primaires) des champs
            ' de la table à resynchroniser 
            sColsLocDel = ColSeqAll(sIDN)

            Select Case sTab

                ' Reference tables are rebuilt whole and only in RECUP mode; in PUBLISH mode they
                ' are left untouched.
                Case "RNF_LIST", "RNF_PCOL", "SYS_DESC", "SYS_TRIG", "RNF_USER"

                    If sMode = "RECUP" Then  ' on restaure TOUT

                        ' OPTION efface tout 

                        ' The local rows are deleted only once the server answers for this table.
                        sOut = ActionSyncQ("NONQUERY", "set schema '" & ModStart.gPgSchema & "';SELECT 1 FROM " & sTab & " LIMIT 0", sTab, Nothing, "")
                        If sOut <> "" Then ActionSyncTable = "Erreur : " & SecureStr(sOut) : Exit Function

                        sOut = ActionNonQuery(ModStart.dbMain, "DELETE FROM " & sTab, "", True)


                        ' The local rows are already deleted at this point, so a server read
                        ' that still fails returns with the local table empty.
                        sSql = "SELECT " & sColsLocDel & " FROM " & sTab
                        ' Every server statement carries this prefix, so it runs in the gPgSchema
                        ' schema with standard_conforming_strings on, where backslashes in
                        ' ordinary string literals are taken literally.
                        sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                        ' This function inserts nothing on this path, so refilling the emptied
                        ' local table rests on the FILLTABLE mode of ActionSyncQ, which is given
                        ' the table name.
                        sOut = ActionSyncQ("FILLTABLE", sSql, sTab, Nothing, "")

                        If sOut <> "" Then
                            ActionSyncTable = "Erreur : " & SecureStr(sOut)
                            tTabLoc.Clear()
                            tTabLoc.Dispose()
                            tTabLoc = Nothing
                            tTabSer.Clear()
                            tTabSer.Dispose()
                            tTabSer = Nothing
                            Exit Function
                        End If

                    End If

                ' Record tables are reconciled by id: both sides are read as id and date lists and
                ' walked together, so each id is visited once.
                Case "RNF_CHOI", "RNF_HABI", "RNF_SITE", "RNF_OBSE", "RNF_RELV", "RNF_SRCE"

                    ' Only the id and the last-modification date are read for the comparison; full
                    ' rows are fetched one at a time when they are needed.
                    sVal = sIDN & "_ID," & sIDN & "_LMOD_DATH"

                    ' Local ids above 9000000 are left out, which keeps the 9999999 sentinel
                    ' larger than every local id.
                    sOut = ActionMakeDataTable(ModStart.dbMain, tTabLoc, sVal, sTab, sIDN & "_ID <= 9000000", sIDN & "_ID", 0, False, False)

                    ' Name of the column in sTabDel that points to the parent id: with sIDN OBSE
                    ' it is sColsLoc followed by _OBSE_ID.
                    sIdrTrackerSer = sColsLoc & "_" & sIDN & "_ID"

                    ' ORDER BY gives the ascending id order that the merge walk depends on; the
                    ' local list must be in the same order.
                    sSql = "SELECT " & sVal & " FROM " & sTab & " ORDER BY " & sIDN & "_ID"
                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                    tTabSer = New DataTable

                    sOut = ActionSyncQ("DATATABLE", sSql, "", tTabSer, "")

                    If sOut <> "" Then
                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                        tTabLoc.Clear()
                        tTabLoc.Dispose()
                        tTabLoc = Nothing
                        tTabSer.Clear()
                        tTabSer.Dispose()
                        tTabSer = Nothing
                        Exit Function
                    End If

                    ' Both lists end with the sentinel id 9999999. Once one side runs out, its
                    ' index stays clamped on the sentinel, so every id left on the other side
                    ' compares smaller and is handled. The walk stops when both sides show
                    ' 9999999.
                    tTabSer.Rows.Add(9999999, "2050-12-31")
                    tTabLoc.Rows.Add(9999999, "2050-12-31")


                    Dim sListSuppLoc As New List(Of String)

                    Dim sListSuppRem As New List(Of String)

                    ' Si on demande à rapatrier des données vers la base locale,
                    ' il faut vérifier dans la foulée s'il y a des observations à effacer en
                    ' local

                    ' il y a trois possibilités:
                    ' 1) une même observation existe dans les deux, on vérifie
                    ' 2) L'observation à pousser est plus 'ancienne' que celle qui existe sur le serveur, rien à faire 
                    ' 3) Si l'observation à pousser est plus récente que celle qui existe sur le serveur 
                    '    - on détruit celle qui existe !so.
                    '    - on la remplace par la nouvelle !so. 

                    ' on examine tab client par tab client, toutes les observations, puis on passe à la table suivante 

                    Dim idx, idy As Integer
                    ' falseIX and falseIY tell each pass whether to move to the next row of
                    ' tTabSer and of tTabLoc. clcli holds the current tTabSer id and clsrv the
                    ' current tTabLoc id.
                    Dim falseIX, falseIY As Boolean
                    Dim clcli, clsrv As Integer

                    ' Dry run of the merge below, for RNF_OBSE only. It counts the ids that RECUP
                    ' would fetch, so a large transfer can be refused before anything is written.
                    If sMode = "RECUP" And sTab = "RNF_OBSE" Then

                        idx = -1
                        idy = -1
                        falseIX = True
                        falseIY = True
                        clcli = 0
                        clsrv = 0

                        kont = 0

                        ' The upper bound only caps the walk; the normal exit is the sentinel
                        ' test.
                        For i = 1 To 1999999

                            If falseIX Then
                                idx = idx + 1
                                ' Clamping keeps idx on the last row, which is the sentinel, once
                                ' the list is exhausted.
                                If idx > tTabSer.Rows.Count - 1 Then idx = tTabSer.Rows.Count - 1
                                clcli = LnN(tTabSer.Rows(idx)(sIDN & "_ID"))
                            End If

                            If falseIY Then
                                idy = idy + 1
                                If idy > tTabLoc.Rows.Count - 1 Then idy = tTabLoc.Rows.Count - 1
                                clsrv = LnN(tTabLoc.Rows(idy)(sIDN & "_ID"))
                            End If

                            ' Both sentinels reached means every id on both sides has been
                            ' handled.
                            If clsrv = 9999999 And clcli = 9999999 Then Exit For

                            ' A matching id counts only when the server copy is newer. Both
                            ' indexes then advance.
                            If clcli = clsrv Then
                                If DnN(tTabSer.Rows(idx)(sIDN & "_LMOD_DATH")) > DnN(tTabLoc.Rows(idy)(sIDN & "_LMOD_DATH")) Then
                                    kont = kont + 1
                                End If
                                falseIX = True
                                falseIY = True
                            End If

                            ' tTabSer is ahead, so the current tTabLoc id is missing on the
                            ' server. It is not counted, because RECUP leaves local-only rows
                            ' alone; only the local index advances.
                            If clcli > clsrv Then
                                falseIX = False
                                falseIY = True
                            End If

                            If clcli < clsrv Then  ' cette ligne existe dans le serveur et pas dans le client
                                ' A server-only id always counts, since RECUP would copy it.
                                kont = kont + 1

                                falseIX = True
                                falseIY = False
                            End If

                        Next

                        ' on detecte à partir de combien d'observations on pose la 
                        ' question, qui est liée à l'ampleur de la synchronisation, ... 

                        If kont > minthres Then
                            ' DefaultButton2 makes No the default answer. Choosing No returns an
                            ' empty string, with kont still holding the count.
                            Dim Response As DialogResult = MsgBox(kont.ToString & " observations doivent être récupérées à partir du serveur, ce qui peut prendre du temps. Acceptez-vous l'opération ? ", MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "DETECTION DE SURCHARGE")
                            If Response = DialogResult.No Then
                                tTabLoc.Clear()
                                tTabLoc.Dispose()
                                tTabLoc = Nothing
                                tTabSer.Clear()
                                tTabSer.Dispose()
                                tTabSer = Nothing
                                Exit Function
                            End If
                        End If

                    End If


                    ' The real pass restarts the walk and kont from zero. Trace with server ids 1,
                    ' 3 and local ids 1, 2: 1 = 1 compares the dates and advances both sides; 3 >
                    ' 2 handles local-only id 2 and advances the local side; 3 < 9999999 handles
                    ' server-only id 3 and advances the server side; both sides then read 9999999
                    ' and the loop exits.
                    idx = -1
                    idy = -1
                    falseIX = True
                    falseIY = True
                    clcli = 0
                    clsrv = 0

                    kont = 0

                    For i = 1 To 999999

                        If falseIX Then
                            idx = idx + 1
                            If idx > tTabSer.Rows.Count - 1 Then idx = tTabSer.Rows.Count - 1
                            clcli = LnN(tTabSer.Rows(idx)(sIDN & "_ID"))
                        End If

                        If falseIY Then
                            idy = idy + 1
                            If idy > tTabLoc.Rows.Count - 1 Then idy = tTabLoc.Rows.Count - 1
                            clsrv = LnN(tTabLoc.Rows(idy)(sIDN & "_ID"))
                        End If

                        If clsrv = 9999999 And clcli = 9999999 Then Exit For

                        If clcli = clsrv Then
                            ' The id is the same on both sides, so either value serves as sIdr.
                            sIdr = clsrv.ToString

                            If sMode = "RECUP" Then   ' on recupere des données serveur vers client 

                                If DnN(tTabSer.Rows(idx)(sIDN & "_LMOD_DATH")) > DnN(tTabLoc.Rows(idy)(sIDN & "_LMOD_DATH")) Then  ' ne pas utiliser dat function !
                                    ' The local row and its dependent rows are deleted before the
                                    ' server copy is read. An error at the read or at the insert
                                    ' therefore returns with this id gone from the local base.
                                    sOut = ActionNonQuery(ModStart.dbMain, "DELETE FROM " & sTab, sIDN & "_ID = " & sIdr, True)

                                    If sColsLoc <> "" Then
                                        sOut = ActionNonQuery(ModStart.dbMain, "DELETE FROM " & sTabDel, sIdrTrackerSer & " = " & sIdr, True)
                                    End If

                                    ' recupere les coordonnées du tableau distant 
                                    sSql = "SELECT " & sColsLocDel & " FROM RNF_" & sIDN & " WHERE " & sIDN & "_ID = " & sIdr
                                    ' Reads from the server the full row for this id, with every
                                    ' column in sColsLocDel.
                                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql
                                    tTabRad = New DataTable
                                    sOut = ActionSyncQ("DATATABLE", sSql, "", tTabRad, "")
                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If

                                    ' Values are formatted for the local engine named by dbMain,
                                    ' taken from row 0 of the single-row result.
                                    sRowVal = RowValues(dbMain, "", gPgSchema, sTab, tTabRad, 0)

                                    ' The INSERT has no column list, so the column order of
                                    ' sColsLocDel must match the column order of the local table.
                                    sOut = ActionNonQuery(ModStart.dbMain, "INSERT INTO " & sTab & " VALUES (" & sRowVal & ");", "", True)
                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If
                                    ' kont counts the rows applied, not the ids visited.
                                    kont = kont + 1

                                    If sColsLoc <> "" Then

                                        ' Dependent rows for this id are copied from the server
                                        ' after the parent row is in place.
                                        sSql = "SELECT " & ColSeqAll(sColsLoc) & " FROM " & sTabDel & " WHERE " & sIdrTrackerSer & " = " & sIdr
                                        sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                                        tTabDel = New DataTable
                                        sOut = ActionSyncQ("DATATABLE", sSql, "", tTabDel, "")

                                        If sOut <> "" Then
                                            ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                            tTabLoc.Clear()
                                            tTabLoc.Dispose()
                                            tTabLoc = Nothing
                                            tTabSer.Clear()
                                            tTabSer.Dispose()
                                            tTabSer = Nothing
                                            Exit Function
                                        End If

                                        If tTabDel.Rows.Count > 0 Then
                                            For idr = 0 To tTabDel.Rows.Count - 1
                                                sRowVal = RowValues(ModStart.dbMain, "", "", sTabDel, tTabDel, idr)
                                                sOut = ActionNonQuery(ModStart.dbMain, "INSERT INTO " & sTabDel & " VALUES (" & sRowVal & ");", "", True)
                                                If sOut <> "" Then
                                                    ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                                    tTabLoc.Clear()
                                                    tTabLoc.Dispose()
                                                    tTabLoc = Nothing
                                                    tTabSer.Clear()
                                                    tTabSer.Dispose()
                                                    tTabSer = Nothing
                                                    Exit Function
                                                End If
                                            Next
                                        End If

                                    End If

                                End If

                            Else                  ' on pousse des données client vers le serveur

                                ' When the dates are equal, or the server copy is newer, PUBLISH
                                ' leaves the id alone.
                                If DnN(tTabSer.Rows(idx)(sIDN & "_LMOD_DATH")) < DnN(tTabLoc.Rows(idy)(sIDN & "_LMOD_DATH")) Then   ' la donnée locale est plus récente

                                    ' The server row is replaced rather than updated. The server
                                    ' row and its dependent rows are deleted, then the local row
                                    ' and its dependent rows are inserted again.
                                    sSql = "DELETE FROM " & sTab & " WHERE " & sIDN & "_ID = " & sIdr
                                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql
                                    sOut = ActionSyncQ("NONQUERY", sSql, "", Nothing, "")
                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If

                                    If sColsLoc <> "" Then
                                        sSql = "DELETE FROM " & sTabDel & " WHERE " & sIdrTrackerSer & " = " & sIdr
                                        sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql
                                        sOut = ActionSyncQ("NONQUERY", sSql, "", Nothing, "")
                                        If sOut <> "" Then
                                            ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                            tTabLoc.Clear()
                                            tTabLoc.Dispose()
                                            tTabLoc = Nothing
                                            tTabSer.Clear()
                                            tTabSer.Dispose()
                                            tTabSer = Nothing
                                            Exit Function
                                        End If
                                    End If

                                    tTabRad = New DataTable
                                    ' The full local row for this id is read, and RowValues
                                    ' formats it for PostgreSQL through the PGSQLWEB engine name.
                                    sOut = ActionMakeDataTable(ModStart.dbMain, tTabRad, sColsLocDel, sTab, sIDN & "_ID = " & sIdr, "", 0, False, True)

                                    sRowVal = RowValues("PGSQLWEB", "", gPgSchema, sTab, tTabRad, 0)
                                    sSql = "INSERT INTO " & sTab & " VALUES (" & sRowVal & ");"
                                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                                    sOut = ActionSyncQ("NONQUERY", sSql, "", Nothing, "")
                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If

                                    kont = kont + 1


                                    ' s'il existe une table d'effacement ...

                                    If sColsLoc <> "" Then
                                        ' reconstruit la table de suppression dans le serveur
                                        tTabDel = New DataTable
                                        ' Dependent rows are read from the local base and inserted
                                        ' on the server one by one. An error stops the function
                                        ' after the parent row has already been rewritten.
                                        sOut = ActionMakeDataTable(ModStart.dbMain, tTabDel, ColSeqAll(sColsLoc), sTabDel, sIdrTrackerSer & " = " & sIdr, "", 0, False, True)

                                        If tTabDel.Rows.Count > 0 Then

                                            For idr = 0 To tTabDel.Rows.Count - 1
                                                sRowVal = RowValues("PGSQLWEB", "", gPgSchema, sTabDel, tTabDel, idr)
                                                sSql = "INSERT INTO " & sTabDel & " VALUES (" & sRowVal & ");"
                                                sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql
                                                sOut = ActionSyncQ("NONQUERY", sSql, "", Nothing, "")
                                                If sOut <> "" Then
                                                    ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                                    tTabLoc.Clear()
                                                    tTabLoc.Dispose()
                                                    tTabLoc = Nothing
                                                    tTabSer.Clear()
                                                    tTabSer.Dispose()
                                                    tTabSer = Nothing
                                                    Exit Function
                                                End If

                                            Next
                                        End If
                                    End If

                                End If

                            End If

                            ' After a match, both sides advance in either mode, whether or not a
                            ' row was written.
                            falseIX = True
                            falseIY = True

                        End If

                        If clcli > clsrv Then     ' cette ligne existe dans le client et pas dans le serveur

                            ' Only PUBLISH acts on local-only ids; RECUP leaves them in the local
                            ' base.
                            If sMode = "PUBLISH" Then

                                ' on ne pousse que si l'observation n'est pas une copie

                                If IsAmong(sTab, "RNF_OBSE,RNF_RELV,RNF_SRCE,RNF_SITE") Then

                                    ' The local id is held in clsrv, since clcli holds the
                                    ' server-side id.
                                    sIdr = clsrv.ToString

                                    tTabRad = New DataTable
                                    sOut = ActionMakeDataTable(ModStart.dbMain, tTabRad, sColsLocDel, sTab, sIDN & "_ID = " & sIdr, "", 0, False, True)

                                    ' AUTO makes RowValues replace the first value with a
                                    ' next-value expression, so the server assigns a fresh id
                                    ' instead of reusing the local one. RETURNING hands that id
                                    ' back through sIDNewR.
                                    sRowVal = RowValues("PGSQLWEB", "AUTO", gPgSchema, sTab, tTabRad, 0)
                                    sSql = "INSERT INTO " & sTab & " VALUES (" & sRowVal & ") RETURNING " & sIDN & "_ID;"
                                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                                    sOut = ActionSyncQ("RETURNING", sSql, "", Nothing, sIDNewR)
                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If

                                    ' 05/01/2022 ... effacer l'entrée temporaire en client 

                                    ' supprime l'entrée fais chez le client 
                                    sOut = ActionNonQuery(ModStart.dbMain, "DELETE FROM " & sTab, sIDN & "_ID = " & sIdr, True)

                                    ' The local parent row has just been deleted, so on a later
                                    ' RECUP this row comes back under its server id as a
                                    ' server-only id. Its dependent rows are pushed under the new
                                    ' id.
                                    If sColsLoc <> "" Then
                                        tTabDel = New DataTable
                                        sOut = ActionMakeDataTable(ModStart.dbMain, tTabDel, ColSeqAll(sColsLoc), sTabDel, sIdrTrackerSer & " = " & sIdr, "", 0, False, True)

                                        If tTabDel.Rows.Count > 0 Then

                                            For idr = 0 To tTabDel.Rows.Count - 1

                                                ' Column 0 of each dependent row is overwritten with
                                                ' the server-assigned id, so the first column of
                                                ' sTabDel must be its link column.
                                                tTabDel.Rows(idr)(0) = sIDNewR

                                                sRowVal = RowValues("PGSQLWEB", "", gPgSchema, sTabDel, tTabDel, idr)
                                                sSql = "INSERT INTO " & sTabDel & " VALUES (" & sRowVal & ");"
                                                sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                                                sOut = ActionSyncQ("NONQUERY", sSql, "", Nothing, "")
                                                If sOut <> "" Then
                                                    ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                                    tTabLoc.Clear()
                                                    tTabLoc.Dispose()
                                                    tTabLoc = Nothing
                                                    tTabSer.Clear()
                                                    tTabSer.Dispose()
                                                    tTabSer = Nothing
                                                    Exit Function
                                                End If

                                            Next

                                            ' Every insert in the loop is tested. The local
                                            ' sTabDel rows are deleted unless the last result
                                            ' contains "!!!ERROR".
                                            If sOut Like "*!!!ERROR*" = False Then
                                                ' supprime l'entrée fais chez le client 
                                                sOut = ActionNonQuery(ModStart.dbMain, "DELETE FROM " & sTabDel, sIdrTrackerSer & " = " & sIdr, True)
                                            End If

                                        End If

                                    End If

                                    ' Counted once per pushed parent row, whatever the number of
                                    ' dependent rows.
                                    kont = kont + 1

                                End If

                            End If

                            ' Only the local index advances; the server id stays current for the
                            ' next comparison.
                            falseIX = False
                            falseIY = True

                        End If

                        ' A server id that is missing locally. In RECUP mode the full row and its
                        ' dependent rows are copied into the local base; in PUBLISH mode the id is
                        ' skipped.
                        If clcli < clsrv Then
                            ' ligne dans le serveur pas dans le client
                            If sMode = "RECUP" Then

                                ' The server id is held in clcli.
                                sIdrSer = clcli.ToString
                                sSql = "SELECT " & sColsLocDel & " FROM " & sTab & " WHERE " & sIDN & "_ID = " & sIdrSer
                                sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql
                                tTabRad = New DataTable
                                sOut = ActionSyncQ("DATATABLE", sSql, "", tTabRad, "")

                                If sOut <> "" Then
                                    ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                    tTabLoc.Clear()
                                    tTabLoc.Dispose()
                                    tTabLoc = Nothing
                                    tTabSer.Clear()
                                    tTabSer.Dispose()
                                    tTabSer = Nothing
                                    Exit Function
                                End If

                                sRowVal = RowValues(dbMain, "", "", sTab, tTabRad, 0)
                                sOut = ActionNonQuery(ModStart.dbMain, "INSERT INTO " & sTab & " VALUES (" & sRowVal & ");", "", True)
                                kont = kont + 1

                                If sColsLoc <> "" Then
                                    sSql = "SELECT " & ColSeqAll(sColsLoc) & " FROM " & sTabDel & " WHERE " & sIdrTrackerSer & " = " & sIdrSer
                                    sSql = "set standard_conforming_strings = on; set schema '" & ModStart.gPgSchema & "';" & sSql

                                    tTabDel = New DataTable
                                    sOut = ActionSyncQ("DATATABLE", sSql, "", tTabDel, "")

                                    If sOut <> "" Then
                                        ActionSyncTable = "Erreur : " & SecureStr(sOut)
                                        tTabLoc.Clear()
                                        tTabLoc.Dispose()
                                        tTabLoc = Nothing
                                        tTabSer.Clear()
                                        tTabSer.Dispose()
                                        tTabSer = Nothing
                                        Exit Function
                                    End If

                                    If tTabDel.Rows.Count > 0 Then
                                        For idr = 0 To tTabDel.Rows.Count - 1
                                            sRowVal = RowValues(ModStart.dbMain, "", "", sTabDel, tTabDel, idr)
                                            sOut = ActionNonQuery(ModStart.dbMain, "INSERT INTO " & sTabDel & " VALUES (" & sRowVal & ");", "", True)
                                        Next
                                    End If

                                End If

                            End If

                            ' Only the server index advances; the local id stays current for the
                            ' next comparison.
                            falseIX = True
                            falseIY = False

                        End If

                    Next

                ' Any other table name does nothing, and the function returns an empty string.
                Case Else


            End Select

            ' On a normal exit both id and date lists are released; each error exit above does the
            ' same before returning.
            tTabLoc.Clear()
            tTabLoc.Dispose()
            tTabLoc = Nothing

            tTabSer.Clear()
            tTabSer.Dispose()
            tTabSer = Nothing

        Catch ex As Exception

            ' The last statement in sSql is added to the message only in debug mode. The returned
            ' text always ends with the stack trace.
            exMsg = ErrExplain("ModLib ActionSyncTable", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg += vbCrLf & "DETAILS - #" & sSql & "# " & ex.StackTrace
            ActionSyncTable = "Erreur dans ActionSyncTable : " & exMsg & vbCrLf & ex.StackTrace

        End Try

    End Function


    ''' <summary>
    ''' Builds the comma-separated VALUES list for row rowIndex of tTabRad. It gives one value per
    ''' column, in column order, formatted by VON for the engine named in dbSys.
    ''' </summary>
    Public Function RowValues(ByVal dbSys As String, ByVal mode As String, ByVal schema As String, ByVal sTab As String, ByRef tTabRad As DataTable, ByRef rowIndex As Integer) As String

        ' mode est le plus souvent égal à ""
        ' si le mode est AUTO, de premier champ est automatiquement numéroté

        Dim wrdb As String

        RowValues = ""
        Dim sCol, sType, sSep As String
        Dim bNeverNull, bSipe As Boolean

        bSipe = False

        ' The caller's dbMain is kept in wrdb and restored in Finally even when a column throws.
        ' With no Catch, the exception still reaches the caller, e.g. the Catch block of
        ' ActionSyncTable.
        wrdb = dbMain
        dbMain = dbSys ' pour calculer la valeur sql avec le bon format de date 

        Try

            sSep = ""

            ' Each column adds one value. Column 0 is handled differently when mode is AUTO, the
            ' target matches PGSQL*, and the table is OBSE, RELV, SITE, SRCE or CHOI. It becomes
            ' the FnSQLNextVal expression for the table under its OBVEVIO_ name, e.g. RNF_SITE
            ' gives OBVEVIO_SITE.
            For i As Integer = 0 To tTabRad.Columns.Count - 1

                bNeverNull = False
                sCol = tTabRad.Columns(i).ColumnName
                sType = TypeOfColumn(sCol, 50, "System.String")

                ' Columns listed in gListOfNeverNulls, compared in upper case, are flagged for VON
                ' through bNeverNull.
                If IsAmong(UCase(sCol), gListOfNeverNulls) Then
                    bNeverNull = True
                End If

                ' si i = 0 et que le mode est AUTO, et que c'est une table avec séquence 

                If i = 0 And mode = "AUTO" And dbSys Like "PGSQL*" And IsAmong(UCase(sTab), "RNF_OBSE,RNF_RELV,RNF_SITE,RNF_SRCE,RNF_CHOI") Then

                    ' on mets le nextval 
                    RowValues = FnSQLNextVal(Replace(sTab, "RNF_", "OBVEVIO_"), schema)

                Else

                    ' bSipe is reset for each column and is set only for SYS_TRIG.
                    bSipe = False

                    ' cas ./. de la table SYS_TRIG
                    ' il n'y a pas de colonne INSERT_SQL_DESC 
                    If sTab = "SYS_TRIG" Then bSipe = True

                    ' If tTabRad has no row at rowIndex, this throws, and the exception passes
                    ' through Finally to the caller.
                    RowValues = RowValues & sSep & VON(tTabRad.Rows(rowIndex).Item(sCol), sType, bNeverNull, bSipe)

                End If

                ' The separator is set after the first column, so the list has no leading comma.
                sSep = ","

            Next

        Finally
            dbMain = wrdb
        End Try

    End Function

End Module
