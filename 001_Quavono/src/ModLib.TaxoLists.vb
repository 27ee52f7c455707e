' Builds text caches of the taxonomy and of sources from the database, and loads the taxonomy
' caches back into module-level lists. GenerateAllTaxoVertFiles walks each taxon's
' parent-or-synonym chain and attaches the protection statuses found along it. It then writes
' VertAllTaxo0.txt, the 12-line-per-taxon VertAllTaxo.txt, and the sorted two-line-per-taxon
' VertAllTaxo2.txt derived from it. LoadAllTaxoLists and LoadAllTaxoLists2 read those files, so
' they depend on the generator having run. MakeAllSrceFiles writes two line-aligned source files,
' and FindIndexes returns every position of a value in a sorted list.
Imports Quavono.ModStart

Imports System.Data.OleDb
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices


Imports ConversApi3
Imports Ionic.Zip
Imports Renci.SshNet


Partial Module ModLib


#Region "LISTES_VERNACULAIRES_RENFORCEE"


    ''' <summary>
    ''' Returns an empty string on success and an error message otherwise, since every exception is
    ''' caught inside rather than thrown to the caller.
    ''' </summary>
    Public Function GenerateAllTaxoVertFiles() As String
        Dim lIt As Integer
        Dim lStep As Integer
        Dim lItBas As Integer
        Dim lParentId As Integer
        Dim sTmp As String
        Dim sTmp2 As String
        Dim sSql As String
        Dim dt As New DataTable
        Dim dtProt As New DataTable
        Dim dv As New DataTable
        Dim dvTaxo As DataView
        Dim dvProt As DataView
        Dim ssw As StreamWriter
        Dim sMsg As String
        Dim sRet As String
        Dim sTmpId As String
        Dim sUPIDs As String
        Dim sProtLst As String
        Dim lValue As Integer
        Dim lMaxValue As Integer = 0
        Dim iBasId As Integer
        Dim iBasProt As Integer
        Dim iPid As Integer
        Dim sProt As String
        Dim sNom As String
        Dim sRanChoi As String
        Dim iFrst As Integer

        sUPIDs = ""
        sMsg = ""
        MouseWait()

        Try


            ' A. CREATION DE LA CLOSURE DANS VertAllTaxo.txt
            ' ----------------------------------------------

            ' 1. CHARGEMENT DE LA LIBRAIRIE
            ' -----------------------------
            MemUsage()
            dt = New DataTable
            ' Only the four linking columns are loaded here; the two added string columns hold
            ' per-taxon results computed below and exist only in this in-memory table.
            sSql = "SELECT TAXO_ID,TAXO_PARENT_ID,TAXO_SYNONYM_ID,TAXO_RAN_CHOI_ID " _
                & "FROM OBVEVIO_TAXO " _
                & "ORDER BY TAXO_ID"
            Using da = New OleDbDataAdapter(sSql, odbjTaxo)
                da.Fill(dt)
            End Using
            dt.Columns.Add("UPIDS", GetType(String))
            dt.Columns.Add("PROTLST", GetType(String))
            ' dvIDLib, dvSynLib and dvParentLib are module-level views over this one table, sorted
            ' so Find can look up a row by id, synonym or parent; dvTaxo is the same view as
            ' dvIDLib, so a row index from one is valid in the other.
            dvIDLib = New DataView(dt, "", "TAXO_ID", DataViewRowState.CurrentRows)
            dvTaxo = dvIDLib
            dvSynLib = New DataView(dt, "", "TAXO_SYNONYM_ID", DataViewRowState.CurrentRows)
            dvParentLib = New DataView(dt, "", "TAXO_PARENT_ID", DataViewRowState.CurrentRows)

            ' 2. GENERATION DES CLOSURES
            ' -------------------------------------------------------------
            ' 2.1. Ajouter le parent aux TAXO_SYNONYM_ID et aux TAXO_PARENT_ID
            ' -----------------------------------------------------------------

            MouseWait()
            ' The bar is scaled to four passes over the N taxa (chain, protection lists,
            ' VertAllTaxo.txt, VertAllTaxo2.txt), so lValue keeps growing across all four; the +1
            ' avoids a division by zero on an empty table, Math.Min caps it at 100, and it
            ' refreshes every 5000 rows.
            lValue = 0
            lMaxValue = dvIDLib.Count
            fMdi.ProPCent.Value = 0
            fMdi.ProPCent.Visible = True
            For lIt = 0 To dvIDLib.Count - 1
                ' Column 0 is TAXO_ID; the chain starts with the taxon itself, and iFrst stays on
                ' it when no qualifying ancestor is met.
                iBasId = LnN(dvIDLib.Item(lIt)(0))
                iPid = lIt
                sUPIDs = CStr(iBasId) & ","
                iFrst = iBasId
                ' At most 100 links are followed, which also ends the walk if the data ever links
                ' back onto itself.
                For lStep = 0 To 99
                    ' The next link is found by the sum of parent and synonym ids, so a row with
                    ' only one of them set jumps to that id; when both are zero the key is 0 and
                    ' the walk stops unless a taxon with id 0 exists. Example: taxon 10 with
                    ' parent 5, and 5 with parent 1 and nothing above, gives the chain 10,5,1.
                    iPid = dvTaxo.Find(LnN(dvIDLib.Item(iPid).Item("TAXO_PARENT_ID")) + LnN(dvIDLib.Item(iPid).Item("TAXO_SYNONYM_ID")))
                    If iPid > -1 Then
                        iBasId = dvTaxo.Item(iPid)(0)
                        sRanChoi = LnN(dvTaxo.Item(iPid).Item("TAXO_RAN_CHOI_ID"))
                        ' Because the walk goes upward, each later match overwrites iFrst, so it
                        ' ends as the highest non-synonym ancestor whose TAXO_RAN_CHOI_ID is 3.
                        If sRanChoi = 3 And LnN(dvIDLib.Item(iPid).Item("TAXO_SYNONYM_ID")) = 0 Then iFrst = iBasId
                        sUPIDs = sUPIDs & CStr(iBasId) & ","
                    Else
                        Exit For
                    End If
                Next
                ' UPIDS takes the form "iFrst§chain", for example "1§10,5,1" when taxon 1
                ' qualifies; the chain is built with a trailing comma and passed through
                ' LastCharOff. The part after § is read back in section 3 and the part before § is
                ' written to VertAllTaxo.txt.
                dvIDLib.Item(lIt).Item("UPIDS") = CStr(iFrst) & "§" & LastCharOff(sUPIDs)
                lValue = lValue + 1
                If lValue Mod 5000 = 0 Then
                    fMdi.ProPCent.Value = Math.Min(lValue * 100 / (4 * lMaxValue + 1), 100)
                    fMdi.ProPCent.Refresh()
                End If
            Next

            ' 3. MAINTENANT CREER LA LISTE DES PROTS ASSOCIES AUX TAXOS PARENT
            ' ----------------------------------------------------------------
            sSql = gTaxoe & "OBVEVIO_TDAT LEFT JOIN OBVEVIO_CHOI " _
                & "ON OBVEVIO_TDAT.TDAT_CHOI_ID = OBVEVIO_CHOI.CHOI_ID"
            ' Keeps only TDAT rows of the protection list that have an abbreviation; the selection
            ' returns ID, PROT and NOM, ordered by taxon and choice.
            sNom = "TDAT_C_LIST_ID = 'T¤PROT' AND CHOI_ABBR IS NOT NULL"
            sRet = ActionMakeDataTable(dbMain, dtProt, "TDAT_TAXO_ID AS ID," _
                & "CHOI_ABBR AS PROT,TDAT_NOM AS NOM", sSql, sNom, "TDAT_TAXO_ID,TDAT_CHOI_ID", 0, False, True)

            For lIt = 0 To dtProt.Rows.Count - 1
                sProt = SnN(dtProt.Rows(lIt).Item("PROT"))
                sNom = SnN(dtProt.Rows(lIt).Item("NOM"))
                sTmp = sProt
                ' For abbreviations starting with LR and a NOM longer than two characters, the
                ' first word of NOM is added in parentheses: PROT "LR" with NOM "AB CD" becomes
                ' "LR(AB)", and a one-word NOM is taken whole.
                If sProt Like "LR*" And Len(sNom) > 2 Then
                    iBasProt = InStr(sNom, " ")
                    If iBasProt = 0 Then iBasProt = Len(sNom) + 1
                    sTmp = sProt & "(" & Mid(sNom, 1, iBasProt - 1) & ")"
                End If
                ' Each status is tagged with the taxon id it belongs to, e.g. "LR(AB)§42", so its
                ' origin stays visible once statuses are merged up the chain.
                dtProt.Rows(lIt).Item("PROT") = sTmp & "§" & dtProt.Rows(lIt).Item("ID").ToString
            Next
            ' Statuses are grouped per ID into dv, and dvProt is sorted on ID so Find(taxon id)
            ' returns that taxon's merged statuses.
            sRet = ActionGroupConcat(dtProt, dv, "ID", "PROT", True)
            dvProt = New DataView(dv, "", "ID", DataViewRowState.CurrentRows)
            MouseWait()
            For lIt = 0 To dvIDLib.Count - 1
                iBasId = LnN(dvIDLib.Item(lIt).Item("TAXO_ID"))
                sTmpId = SnN(dvIDLib.Item(lIt).Item("UPIDS"))
                ' Element 1 is the chain, which includes the taxon itself, so PROTLST gathers the
                ' statuses of the taxon and of the ancestors on its chain, in chain order and
                ' comma-separated; if none are found it is an empty string.
                sTmpId = Split(sTmpId, "§")(1)
                If sTmpId <> "" Then
                    Dim vTmpId() As String = Split(sTmpId, ",")
                    sProtLst = ""
                    For lItBas = 0 To vTmpId.Length - 1
                        iBasId = Val(vTmpId(lItBas))
                        iPid = dvProt.Find(iBasId)
                        If iPid > -1 Then sProtLst = sProtLst & dvProt.Item(iPid).Item("PROT") & ","
                    Next lItBas
                    sProtLst = LastCharOff(sProtLst)
                    dvIDLib(lIt).Item("PROTLST") = sProtLst
                End If
                lValue = lValue + 1
                If lValue Mod 5000 = 0 Then
                    fMdi.ProPCent.Value = Math.Min(lValue * 100 / (4 * lMaxValue + 1), 100)
                    fMdi.ProPCent.Refresh()
                End If
            Next
            ' The protection tables are no longer needed once PROTLST is filled, so they are
            ' released before the files are written.
            dv.Clear()
            dv.Dispose()
            dv = Nothing
            dtProt.Clear()
            dtProt.Dispose()
            dtProt = Nothing

            ' 4. SAUVEGARDE DES CLOSURES TRIEES SUR LE TAXO_ID
            ' ------------------------------------------------
            MouseWait()
            dvTaxo = New DataView(dt, "", "TAXO_ID", DataViewRowState.CurrentRows)
            ' VertAllTaxo0.txt holds one line per taxon: TAXO_ID, UPIDS and PROTLST separated by
            ' "ª".
            Using sw As New StreamWriter(appUserFolder & "VertAllTaxo0.txt", False, System.Text.Encoding.UTF8)
                For lIt = 0 To dvTaxo.Count - 1
                    sw.WriteLine(SnN(dvTaxo(lIt).Item("TAXO_ID")) _
                         & "ª" & SnN(dvTaxo(lIt).Item("UPIDS")) _
                         & "ª" & SnN(dvTaxo(lIt).Item("PROTLST")))
                Next
            End Using

            MouseWait()
            ' VertAllTaxo.txt holds a fixed 12-line record per taxon, in the order
            ' LoadAllTaxoLists and part B read it back: id, ascendant key, category, TAXO_LATIN_C,
            ' TAXO_VERNACUL, TAXO_ORD_C, TAXO_FAM_C, TAXO_MNHN_ID, rank choice, validity choice,
            ' the UPIDS part before § and PROTLST.
            ssw = New StreamWriter(appUserFolder & "VertAllTaxo.txt", False, System.Text.Encoding.UTF8)
            sSql = " SELECT TAXO_ID,TAXO_PARENT_ID,TAXO_SYNONYM_ID,TAXO_CATEG_CHOI_ID," _
                & "TAXO_LATIN_C,TAXO_VERNACUL,TAXO_ORD_C,TAXO_FAM_C,TAXO_MNHN_ID,TAXO_RAN_CHOI_ID," _
                & "TAXO_VALI_CHOI_ID FROM OBVEVIO_TAXO ORDER BY TAXO_ID"
            Using Ocmd As New OleDbCommand(sSql, odbjTaxo)
                Dim rsSql As OleDbDataReader = Ocmd.ExecuteReader
                lIt = 0
                Do While rsSql.Read()
                    iPid = LnN(rsSql.Item(1))
                    lParentId = LnN(rsSql.Item(2))
                    sProt = "P"
                    ' When a synonym id is set, the parent is dropped and the key points to the
                    ' synonym id with suffix S; otherwise it points to the parent with suffix P.
                    If lParentId > 0 Then
                        sProt = "S"
                        iPid = 0
                    End If
                    ' Example: parent 1234 and no synonym gives "00001234P"; synonym id 56 gives
                    ' "00000056S". Part B slices this key at a fixed 9 characters, so it relies on
                    ' ids fitting in 8 digits.
                    sTmp = (iPid + lParentId).ToString("00000000") & sProt
                    ssw.WriteLine(SnN(LnN(rsSql.Item(0))))
                    ssw.WriteLine(sTmp)
                    ssw.WriteLine(LnN(rsSql.Item(3)).ToString)
                    ssw.WriteLine(SnN(rsSql.Item(4)))
                    ssw.WriteLine(SnN(rsSql.Item(5)))
                    ssw.WriteLine(SnN(rsSql.Item(6)))
                    ssw.WriteLine(SnN(rsSql.Item(7)))
                    ssw.WriteLine(LnN(rsSql.Item(8)).ToString)
                    ssw.WriteLine(LnN(rsSql.Item(9)).ToString)
                    ssw.WriteLine(LnN(rsSql.Item(10)).ToString)
                    ' This relies on the reader and dvTaxo both being ordered by TAXO_ID over the
                    ' same rows, so reader row lIt and view row lIt are the same taxon. If
                    ' OBVEVIO_TAXO changes between the two queries, the UPIDS and PROTLST values
                    ' land on the wrong taxon.
                    sProt = Split(SnN(dvTaxo.Item(lIt).Item("UPIDS")), "§")(0)
                    ' Only iFrst is written here; the full chain is kept in VertAllTaxo0.txt.
                    ssw.WriteLine(sProt)
                    ssw.WriteLine(SnN(dvTaxo.Item(lIt).Item("PROTLST")))
                    lValue = lValue + 1
                    If lValue Mod 5000 = 0 Then
                        fMdi.ProPCent.Value = Math.Min(lValue * 100 / (4 * lMaxValue + 1), 100)
                        fMdi.ProPCent.Refresh()
                    End If
                    lIt = lIt + 1
                Loop
                rsSql.Close()
            End Using
            ' The writer must be closed here because part B reopens the same file for reading.
            ssw.Close()
            dt.Clear()
            dt.Dispose()
            dt = Nothing

            ' B. CREATION DE VertAllTaxo2.txt
            ' ------------------------------
            MouseWait()
            ' Each record's ascendant key and id are joined, key first, so sorting the strings
            ' groups taxa by the id they point to, with P before S for the same id; ids within a
            ' group sort as text, so "10" comes before "9".
            Dim lAllTaxoKey As New List(Of String)
            Dim sr = New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
            Do While sr.Peek() > -1
                sTmp = sr.ReadLine()
                sTmp2 = sr.ReadLine()
                lAllTaxoKey.Add(sTmp2 & sTmp)
                ' Skips the remaining 10 lines of the 12-line record.
                For lStep = 1 To 10
                    sProt = sr.ReadLine()
                Next
            Loop
            sr.Close()
            lAllTaxoKey.Sort()
            ' Resauvegarde
            ssw = New StreamWriter(appUserFolder & "VertAllTaxo2.txt", False, System.Text.Encoding.UTF8)

            For lIt = 0 To lAllTaxoKey.Count - 1
                sTmpId = lAllTaxoKey(lIt)
                ' Splits the joined string back: characters from position 10 onward are the taxon
                ' id and the first 9 are the key, so "00001234P77" writes "77" and then
                ' "00001234P".
                ssw.WriteLine(Mid(sTmpId, 10, Len(sTmpId) - 9))
                ssw.WriteLine(Mid(sTmpId, 1, 9))
                lValue = lValue + 1
                If lValue Mod 5000 = 0 Then
                    fMdi.ProPCent.Value = Math.Min(lValue * 100 / (4 * lMaxValue + 1), 100)
                    fMdi.ProPCent.Refresh()
                End If
            Next

            ' The bar is reset only on the success path.
            fMdi.ProPCent.Value = 0
            fMdi.ProPCent.Visible = False
            fMdi.ProPCent.Refresh()
            ssw.Close()
            lAllTaxoKey.Clear()

        Catch ex As Exception
            ' The error text is returned rather than shown, and the memory display below is still
            ' refreshed.
            exMsg = ErrExplain("ModLib GenerateAllTaxoVertFiles", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            sMsg = "Erreur dans GenerateAllTaxoVertFiles : " & exMsg
        End Try

        MemUsage()
        My.Forms.FrmMDI.LblMem.Refresh()
        Return sMsg

    End Function


    ''' <summary>
    ''' Loads four parallel lists from VertAllTaxo.txt, one entry per taxon in TAXO_ID order, so
    ''' index i in each list refers to the same taxon. It follows the 12-line record written by
    ''' GenerateAllTaxoVertFiles: the third line and the last seven are read only to skip them.
    ''' </summary>
    Public Sub LoadAllTaxoLists()
        Dim sTmp As String
        Dim sr = New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)

        lAllTaxoId = New List(Of Integer)
        lAllTaxoAsc = New List(Of String)
        lAllTaxoLatin = New List(Of String)
        lAllTaxoVernacul = New List(Of String)

        Do While sr.Peek() > -1
            sTmp = sr.ReadLine()
            ' Val turns the id line into a number, giving 0 for a line that does not start with
            ' digits.
            lAllTaxoId.Add(Val(sTmp))
            sTmp = sr.ReadLine()
            lAllTaxoAsc.Add(sTmp)
            sTmp = sr.ReadLine()
            sTmp = sr.ReadLine()
            lAllTaxoLatin.Add(sTmp)
            sTmp = sr.ReadLine()
            lAllTaxoVernacul.Add(sTmp)
            For lIt As Integer = 1 To 7
                sTmp = sr.ReadLine()
            Next
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' Loads VertAllTaxo2.txt into two parallel lists in the sorted order written by part B of
    ''' GenerateAllTaxoVertFiles, so entry i of both lists is the same taxon.
    ''' </summary>
    Public Sub LoadAllTaxoLists2()
        Dim sTmp As String
        Dim sr = New StreamReader(appUserFolder & "VertAllTaxo2.txt", System.Text.Encoding.UTF8)

        lAllTaxoId2 = New List(Of Integer)
        lAllTaxoAsc2 = New List(Of String)

        Do While sr.Peek() > -1
            sTmp = sr.ReadLine()
            lAllTaxoId2.Add(Val(sTmp))
            sTmp = sr.ReadLine()
            lAllTaxoAsc2.Add(sTmp)
        Loop

        sr.Close()
    End Sub


    ''' <summary>
    ''' Writes CoreAllSrceId.txt and CoreAllSrceNameOrga.txt with one line per source in SRCE_ID
    ''' order, so line i of each file describes the same source. Each name line is
    ''' "display§names§mails§institutions", the last three being comma-separated lists.
    ''' </summary>
    Public Sub MakeAllSrceFiles()
        Dim iBasId As Integer
        Dim iIt As Integer
        Dim iSrce As Integer
        Dim iItBas As Integer
        Dim iOrga As Integer
        Dim iItParent As Integer
        Dim iPOrga As Integer
        Dim sTmp As String
        Dim sInstit As String
        Dim sCompNomInst As String
        Dim sNomInit As String
        Dim sMail As String
        Dim sNom As String
        Dim sSql As String = " SELECT SRCE_ID,SRCE_COMPID,SRCE_NOM,SRCE_PRENOM,SRCE_INIT,SRCE_ORGA_ID," _
               & "SRCE_EMAIL,SRCE_COMPNOM_C FROM OBVEVIO_SRCE ORDER BY SRCE_ID"
        Dim sCompNom As String
        Dim sMsg As String
        Dim sNomLst As String
        Dim sMailLst As String
        Dim sInstitLst As String
        Dim swId = New StreamWriter(appUserFolder & "CoreAllSrceId.txt", False, System.Text.Encoding.UTF8)
        Dim swCompNom = New StreamWriter(appUserFolder & "CoreAllSrceNameOrga.txt", False, System.Text.Encoding.UTF8)
        Dim lSrceId As New List(Of Integer)
        Dim lOrgaId As New List(Of Integer)
        Dim sCompId As New List(Of String)
        Dim sNomIx As New List(Of String)
        Dim sCompNomIx As New List(Of String)
        Dim sInitIx As New List(Of String)
        Dim sMailIx As New List(Of String)
        Dim sInstitIx As New List(Of String)

        Try

            ' Ensures the placeholder sources 998 and 999 exist: if no row has the expected name,
            ' any row holding that id is deleted first so the insert cannot collide with it.
            sTmp = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SRCE", "SRCE_NOM = 'Anonyme'", True)
            If sTmp = "0" Then
                sMsg = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_SRCE", "SRCE_ID = 998", True)
                sInstit = VON("2020-04-20 18:27:00", "D", False, False)
                ' The VALUES list is positional and must match the column order of OBVEVIO_SRCE.
                sTmp = "998,'Anonyme','','',998,'Anonyme','',Null,0,100005,Null,Null,Null,Null,Null," _
                    & "Null,Null," & sInstit & ",'OBVEVIO2482'," & sInstit & ",'OBVEVIO2482',Null,Null"
                sMsg = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_SRCE VALUES(" & sTmp & ")", "", True)
            End If
            sTmp = ActionScalar(dbMain, "SELECT COUNT(*) FROM OBVEVIO_SRCE", "SRCE_NOM = 'Indépendant'", True)
            If sTmp = "0" Then
                sMsg = ActionNonQuery(dbMain, "DELETE FROM OBVEVIO_SRCE", "SRCE_ID = 999", True)
                sInstit = VON("2020-04-19 14:17:44", "D", False, False)
                sTmp = "999,'Indépendant','','',999,'Indépendant','',Null,0,100005,Null,Null,Null,Null,Null," _
                    & "Null,Null," & sInstit & ",'OBVEVIO2482'," & sInstit & ",'OBVEVIO2482',Null,Null"
                sMsg = ActionNonQuery(dbMain, "INSERT INTO OBVEVIO_SRCE VALUES(" & sTmp & ")", "", True)
            End If

            ' Charger la liste des id
            Select Case dbMain
                Case "JETMDB"
                    Using oCmd As New OleDbCommand(sSql, odbj)
                        Dim oRs As OleDbDataReader = oCmd.ExecuteReader()
                        Do While oRs.Read()
                            lSrceId.Add(oRs.Item(0))
                            sCompId.Add(SnN(oRs.Item(1)))
                            ' The display name is the upper-cased SRCE_NOM followed by
                            ' SRCE_PRENOM; case C rebuilds names in this form so they can match.
                            sCompNomIx.Add(TrimAllSpaces(UCase(SnN(oRs.Item(2))) & " " & SnN(oRs.Item(3))))
                            sInitIx.Add(SnN(oRs.Item(4)))
                            lOrgaId.Add(LnN(oRs.Item(5)))
                            sMailIx.Add(SnN(oRs.Item(6)))
                            sInstitIx.Add(SnN(oRs.Item(7)))
                        Loop
                        oRs.Close()
                    End Using
                Case "PGSQLLOC", "PGSQLWEB"
                    ReOpenNpgsql(gPgSchema)
                    Using oCmd As New Npgsql.NpgsqlCommand(sSql, odbpg)
                        Dim oRs As Npgsql.NpgsqlDataReader = oCmd.ExecuteReader
                        Do While oRs.Read()
                            lSrceId.Add(oRs.Item(0))
                            sCompId.Add(SnN(oRs.Item(1)))
                            sCompNomIx.Add(TrimAllSpaces(UCase(SnN(oRs.Item(2))) & " " & SnN(oRs.Item(3))))
                            sInitIx.Add(SnN(oRs.Item(4)))
                            lOrgaId.Add(LnN(oRs.Item(5)))
                            sMailIx.Add(SnN(oRs.Item(6)))
                            sInstitIx.Add(SnN(oRs.Item(7)))
                        Loop
                        oRs.Close()
                    End Using
            End Select

            ' Creer les deux fichiers
            For iBasId = 0 To lSrceId.Count - 1
                swId.WriteLine(lSrceId(iBasId).ToString)
            Next

            For iBasId = 0 To lSrceId.Count - 1
                ' SRCE_COMPID chooses the case: if it equals the source's own id and the name has
                ' no &, the source stands alone; if it equals the display name, its
                ' space-separated tokens are source ids; otherwise SRCE_COMPNOM_C is read as a
                ' list of names.
                sTmp = Format(lSrceId(iBasId), "")
                sCompNomInst = sCompId(iBasId)
                sNomInit = sCompNomIx(iBasId)
                sNom = sInstitIx(iBasId)
                If sCompNomInst = sTmp And InStr(sNomInit, "&") = 0 Then
                    'A. L'orga est une personne ou une orga Il y a 1 siteIndividuellement
                    sMail = sMailIx(iBasId)
                    iOrga = lOrgaId(iBasId)
                    ' The organisation is found by id in the sorted id list; its SRCE_INIT is
                    ' preferred, then its display name, then "Inconnu". Example: display name "X
                    ' Y" with an organisation whose SRCE_INIT is "ABC" gives "X Y (ABC)".
                    iItParent = lSrceId.BinarySearch(iOrga)
                    ' Trouver le siteou l'inst de la personne
                    sInstit = ""
                    If iItParent > -1 Then
                        sInstit = sInitIx(iItParent)
                        If sInstit = "" Then sInstit = sCompNomIx(iItParent)
                    End If
                    If sInstit = "" Then sInstit = "Inconnu"
                    sCompNom = sNomInit & " (" & sInstit & ")"
                    sNomLst = sNomInit
                    sMailLst = sMail
                    sInstitLst = sInstit
                Else
                    If sCompNomInst = sNomInit Then
                        'B. L'orga est une personne dont le siteest lui même (séparés par des " ")
                        Dim vSites() As String = Split(sCompNomInst, " ")
                        sCompNom = ""
                        sNomLst = ""
                        sMailLst = ""
                        sInstitLst = ""
                        For iIt = 0 To vSites.Length - 1
                            iSrce = Val(vSites(iIt))
                            iItBas = lSrceId.BinarySearch(iSrce)
                            sNomInit = ""
                            sInstit = ""
                            sMail = ""
                            If iItBas > -1 Then
                                ' Chercher le sn nom inst de la pers du site
                                sNomInit = sCompNomIx(iItBas)
                                sMail = sMailIx(iItBas)
                                iOrga = lOrgaId(iItBas)
                                iItParent = lSrceId.BinarySearch(iOrga)
                                If iItParent > -1 Then
                                    ' Chercher le sn nom inst de l'orga du site
                                    sInstit = sInitIx(iItParent)
                                    If sInstit = "" Then sInstit = sCompNomIx(iItParent)
                                End If
                                If sInstit = "" Then sInstit = "Indép."
                                sCompNom = sCompNom & sNomInit & " (" & sInstit & "),"
                                sNomLst = sNomLst & sNomInit & ","
                                sMailLst = sMailLst & sMail & ","
                                sInstitLst = sInstitLst & sInstit & ","
                            End If
                        Next
                        sCompNom = LastCharOff(sCompNom)
                        sNomLst = LastCharOff(sNomLst)
                        sMailLst = LastCharOff(sMailLst)
                        sInstitLst = LastCharOff(sInstitLst)
                    Else
                        'C. L'orga est un collectif de pers dont les compNom sont dans liste  (séparés par des "&")
                        sNom = Replace(sNom, "&", ",")
                        Dim vNoms() As String = Split(sNom, ",")
                        sCompNom = ""
                        sNomLst = ""
                        sMailLst = ""
                        sInstitLst = ""
                        For iIt = 0 To vNoms.Length - 1
                            sTmp = Trim(vNoms(iIt))
                            iPOrga = InStr(sTmp, " ")
                            If iPOrga = 0 Then sTmp = UCase(sTmp) Else sTmp = UCase(Mid(sTmp, 1, iPOrga - 1)) & Mid(sTmp, iPOrga, Len(sTmp) - iPOrga + 1)
                            sNomInit = ""
                            sInstit = ""
                            sMail = ""
                            iItBas = -1
                            For iItBas2 As Integer = 0 To sCompNomIx.Count - 1
                                If sCompNomIx(iItBas2) = sTmp Then
                                    iItBas = iItBas2
                                    Exit For
                                End If
                            Next iItBas2
                            If iItBas > -1 Then
                                ' Chercher le sn nom inst de la pers
                                sNomInit = sCompNomIx(iItBas)
                                sMail = sMailIx(iItBas)
                                iOrga = lOrgaId(iItBas)
                                iItParent = lSrceId.BinarySearch(iOrga)
                                If iItParent > -1 Then
                                    ' Chercher le sn nom inst de l'orga ( le site)
                                    sInstit = sInitIx(iItParent)
                                    If sInstit = "" Then sInstit = sCompNomIx(iItParent)
                                End If
                                If sInstit = "" Then sInstit = "Indép."
                                sCompNom = sCompNom & sNomInit & " (" & sInstit & "),"
                                sNomLst = sNomLst & sNomInit & ","
                                sMailLst = sMailLst & sMail & ","
                                sInstitLst = sInstitLst & sInstit & ","
                            End If
                        Next
                        sCompNom = LastCharOff(sCompNom)
                        sNomLst = LastCharOff(sNomLst)
                        sMailLst = LastCharOff(sMailLst)
                        sInstitLst = LastCharOff(sInstitLst)
                    End If
                End If
                sCompNomInst = sCompNom & "§" & sNomLst & "§" & sMailLst & "§" & sInstitLst
                ' CR and LF are removed so every source stays on exactly one line and the two
                ' files keep the same line count.
                sCompNomInst = Replace(sCompNomInst, vbCr, "")
                sCompNomInst = Replace(sCompNomInst, vbLf, "")
                swCompNom.WriteLine(sCompNomInst)
            Next
            swId.Close()
            swCompNom.Close()

        Catch ex As Exception
            exMsg = ErrExplain("ModLib MakeAllSrceFiles", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans MakeAllSrceFiles : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
        Finally
            ' Finally releases both files even when an error stops the loop midway, which leaves
            ' them partly written.
            swId.Close()
            swCompNom.Close()
        End Try
    End Sub


    ''' <summary>
    ''' Adds to lIndex every position where sItem occurs in lAll, which must be sorted with the
    ''' default comparer, as List.Sort leaves it, for BinarySearch to be valid. BinarySearch lands
    ''' on any one match, then the loops extend left and right while neighbours are equal. Indexes
    ''' are appended without clearing lIndex, in the order found: matches at 4, 5 and 6 with a first
    ''' hit at 5 give 5, 4, 6. If sItem is not found, lIndex is unchanged.
    ''' </summary>
    Public Sub FindIndexes(ByRef lAll As List(Of String), ByRef sItem As String, ByRef lIndex As List(Of Integer))
        Dim lItA As Integer
        Dim lIt As Integer = lAll.BinarySearch(sItem)

        ' BinarySearch returns a negative value when the item is missing, so any value above -1 is
        ' a found index.
        If lIt > -1 Then
            lIndex.Add(lIt)
            If lIt > 0 Then
                For lItA = lIt - 1 To 0 Step -1
                    If lAll(lItA) = sItem Then
                        lIndex.Add(lItA)
                    Else
                        Exit For
                    End If
                Next
            End If
            If lIt < lAll.Count - 1 Then
                For lItA = lIt + 1 To lAll.Count - 1
                    If lAll(lItA) = sItem Then
                        lIndex.Add(lItA)
                    Else
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub


#End Region


End Module
