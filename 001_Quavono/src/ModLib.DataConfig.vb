' Builds the per-database Excel configuration workbook for the Serenomad mobile tool, and
' refreshes cached taxon text files. MakeDataConfigFile starts from the tab-separated template
' CoreBook_dataconfig0.txt. It merges first-column and last-column values from an existing
' workbook keyed by the code in column 2, marks fields hit by triggers, and appends choice-list
' rows for five controls. It writes all of this to a temporary text file, then turns that file
' into the xls saved at the same path. RefreshAllTaxoVertFiles either regenerates everything
' through GenerateAllTaxoVertFiles or merges the taxon table with the previous cache
' VertAllTaxo0.txt. Both functions report most failures as returned text.
Imports System.Collections.Generic
Imports System.IO
Imports C1.C1Excel
Imports C1.Win.C1List
Imports ConversApi3
Imports System.Management
Imports System.Data.SQLite
Imports System.Text

Partial Module ModLib

    ''' <summary>
    ''' Returns "" on success. It returns a message when the workbook header is wrong, a code in
    ''' column 2 is unknown, a non-numeric code is repeated, or any exception occurs. SMobile only
    ''' changes the wording of the final information box.
    ''' </summary>
    Public Function MakeDataConfigFile(SMobile As String) As String

        Dim i As Integer, j As Integer, k As Integer, d As Integer, li As Integer, ss As String

        ' First line of the closing message box.
        Dim SMob As String = "Serenomad (appareil mobile Android)"
        ' Controls whose choice lists are appended after the template rows; nr becomes the last
        ' index, 4.
        Dim SOBS() As String = {"CbcDIndiv", "CbcDBiometr", "CbcDDivbiot", "CbcDDivers", "CbcDGest"}
        Dim nr As Integer

        Dim sr As StreamReader, sw As StreamWriter
        Dim s As String, MeAas() As String, s0 As String
        Dim sConf As String

        Dim ok As Boolean

        Dim dj As New C1.C1Excel.C1XLBook
        Dim sh As XLSheet
        Dim dico As New Dictionary(Of String, String)
        Dim dico2 As New Dictionary(Of String, String)
        Dim dico3 As New Dictionary(Of String, String)
        Dim dico4 As New Dictionary(Of String, String)
        Dim Ms0 As String

        ' Every non-numeric code allowed in column 2 of an existing workbook; numeric codes are
        ' choice ids and skip this check.
        Dim ds As String = "SPcole,Relv,Obsv,Date,Time,Site,Habi,Lat,Lon,LocRef,LatVern,Categ,Taxo,Pcole,Nombre,Confid,ZP,Comment,Vent,VentDir,Precip,Nebul,Sol,TptAir,Visib,Eau,EauDir,Abond,Age,AgeUnit,Alt,Caract,Bague,CompDir,Comp,Contact,Contact2,DerangI,DerangO,Detm,Dur,Etat,Methloc,Place,Precis,RefExt,Soci,Stade,Activ,Multicr,Validat"
        ' Codes whose first column is forced to "x" whatever the workbook says.
        Dim dd As String = "SPcole,Relv,Obsv,Date,Time,Site,Habi,Lat,Lon,LocRef,LatVern,Categ,Taxo,Pcole,Nombre,Confid,ZP,Comment"
        ' REP0, REP02 and REP03 are the field list, FROM clause and WHERE clause of one query. It
        ' returns T_TRIGVAL and a field name FLD for OBSE choices whose comment carries #OBLIG#,
        ' united with mandatory trigger targets other than the excluded controls.
        Dim REP0 As String = "T_TRIGVAL, CHOI_ABBR AS FLD"
        Dim REP02 As String = "OBVEVIO_CHOI LEFT JOIN SYS_TRIG ON OBVEVIO_CHOI.CHOI_LIST_ID = SYS_TRIG.T_LIST"
        Dim REP03 As String = "CHOI_COMMENT LIKE '%#OBLIG#%' AND T_FORM = 'OBSE' UNION SELECT T_TRIGVAL, D_FIELD AS FLD FROM SYS_TRIG " &
                                                                                     "LEFT JOIN SYS_DESC ON SYS_TRIG.T_CONTROL = SYS_DESC.D_CONTROL WHERE T_MANDAT IS NOT NULL AND D_FIELD IS NOT NULL AND T_FORM = 'OBSE' " &
                                                                                     "AND D_FORM = 'OBSE' AND NOT T_CONTROL IN ('TxiDate', 'TxiNombre', 'CbcPcole', 'CbcConfid', 'CbcValidat', 'DbuRelv', 'DbuSite', 'DbuTaxo', 'DbuObsv')"

        nr = SOBS.Length - 1

        Dim enTetesFile As String

        Dim Obs() As String

        Dim sCode$, sListCode$
        Dim REP As String, REP2 As String

        ReDim MeAas(8)

        'lecture des codes ZENTADEX
        sr = New StreamReader(appUserFolder & "CoreBook_dataconfig0.txt", Encoding.UTF8)
        ' Only the header line is read here, to validate the workbook's headers.
        enTetesFile = sr.ReadLine
        sr.Close()
        Obs = Split(enTetesFile, vbTab)

        MakeDataConfigFile = ""

        'lecture du DataConfigFile
        Try
            ' The same path is read now and overwritten at the end, so a missing file simply means
            ' defaults are used.
            sConf = appUserFolder & "..\..\Serenomad\" & gSerenomadLinkID & "-Serenomad_DataConfig.xls"

            If File.Exists(sConf) Then

                dj.Load(sConf)
                sh = dj.Sheets(0)

                ok = True
                ' Only the first seven header cells are compared; column 7 holds a
                ' database-specific value and is not checked.
                For i = 0 To 6
                    s0 = sh(0, i).Text
                    If Obs(i) <> s0 Then
                        ok = False
                        Exit For
                    End If
                Next
                If Not ok Then
                    MakeDataConfigFile = "Ligne d'en-têtes incorrecte"
                    Exit Function
                End If

                'PARCOURS du fichier XLS
                k = sh.Rows.Count
                REP2 = ""

                ' Rows are read until the first empty code cell. REP2 accumulates every code seen,
                ' each followed by a comma, to detect repeats. A repeated numeric code is not an
                ' error: only its first row is kept.
                For i = 1 To k - 1

                    sCode = Trim(sh(i, 2).Text)
                    If sCode = "" Then Exit For

                    If Not IsInteger(sCode) Then
                        If Not IsAmong(sCode, ds) Then
                            MakeDataConfigFile = "Fichier de configuration : ce DATID n'existe pas : " & sCode
                            Exit Function

                        Else
                            If IsAmong(sCode, REP2) Then
                                MakeDataConfigFile = "Fichier de configuration : ce DATID existe déjà (doublon) : " & sCode
                                Exit Function

                            End If
                        End If

                    End If

                    If Not IsAmong(sCode, REP2) Then
                        ' dico maps code to the column-0 entry mark, and dico2 maps code to the
                        ' column-7 indicator.
                        dico.Add(sCode, sh(i, 0).Text)
                        dico2.Add(sCode, sh(i, 7).Text)
                    End If

                    REP2 = REP2 & sCode & ","

                Next

            End If

            '********************
            'LISTE DES TRIGGERS (REP) :
            REP = ""
            Dim dt08 As New DataTable
            ' Builds REP, the comma list of trigger target names. A name ending in _CHOI_ID loses
            ' its last three characters, so "X_CHOI_ID" becomes "X_CHOI". Duplicates are then
            ' removed.
            ActionMakeDataTable(dbMain, dt08, REP0, REP02, REP03, "T_TRIGVAL", 0, False, True)
            For i = 0 To dt08.Rows.Count - 1
                sListCode = dt08.Rows(i)("T_TRIGVAL")
                ss = dt08.Rows(i)("FLD")
                If ss Like "*_CHOI_ID" Then
                    ss = Mid(ss, 1, Len(ss) - 3)
                End If
                REP = REP & ss & ","
            Next
            REP = LastCharOff(REP)
            REP = DeduplicatedCsChain(REP)
            '********************

            If File.Exists(appUserFolder & "temp$Book_dataconfig.txt") Then File.Delete(appUserFolder & "temp$Book_dataconfig.txt")
            sw = New StreamWriter(appUserFolder & "temp$Book_dataconfig.txt", False, Encoding.UTF8)

            sr = New StreamReader(appUserFolder & "CoreBook_dataconfig0.txt", Encoding.UTF8)
            d = 0
            ' Each template line is tab-split into columns 0–7; column 2 is the code, and column 4
            ' is the name tested against REP.
            Do While sr.Peek() > -1
                'Parcours des lignes de la 1ère colonne de dataconfig0 (données "sans marque") :
                s = sr.ReadLine

                MeAas = Split(s, vbTab)
                sCode = MeAas(2)

                'si la donnée est spécifiée dans le fichier XLS, on change la feuille dataconfig0 
                '     avec les données de ce fichier XLS
                If dico.Count > 0 And d > 0 Then
                    If dico.ContainsKey(sCode) Then MeAas(0) = dico.Item(sCode)
                    If dico2.ContainsKey(sCode) Then
                        s0 = dico2.Item(sCode)
                        If s0 = "" Then s0 = "z"
                        MeAas(7) = s0
                    End If
                Else
                    REP2 = "SPcole,Relv,Obsv,Site,Habi,LocRef,LatVern,Categ,Pcole,Confid,Vent,Precip,Nebul,Sol,TptAir,Visib"
                    If IsAmong(sCode, REP2) Then
                        MeAas(7) = "REP"
                    End If
                    If sCode = "Nombre" Then
                        MeAas(7) = "DEF/1/"
                    End If
                    If sCode = "Comment" Then
                        MeAas(7) = "DEF/(vide)/"
                    End If
                End If

                ' These overrides come after the workbook merge, so always-entered fields and
                ' trigger targets stay marked "x" even if the workbook cleared them.
                If IsAmong(sCode, dd) Then
                    MeAas(0) = "x"
                End If

                s0 = MeAas(4)
                If IsAmong(s0, REP) Then
                    MeAas(0) = "x"
                End If

                ' The header's last cell, never checked against an existing workbook, is replaced
                ' by the value Radical returns for databasePath.
                If d = 0 Then
                    MeAas(7) = Radical(databasePath)
                End If

                ' Only columns 0–7 are written. A template line with fewer than eight fields
                ' throws, and the outer Catch turns that into an error message.
                s = MeAas(0) & vbTab & MeAas(1) & vbTab & MeAas(2) & vbTab & MeAas(3) & vbTab & MeAas(4) & vbTab & MeAas(5) & vbTab & MeAas(6) & vbTab & MeAas(7)
                sw.WriteLine(s)
                d = d + 1
            Loop
            sr.Close()


            Dim Dt10 As New DataTable, Dt11 As New DataTable
            For i = 0 To nr

                ' Lists attached to this control on the OBSE form, ordered by T_TRIGVAL
                ' descending; empty and "(vide)" entries are skipped below.
                ActionMakeDataTable(dbMain, Dt11, "T_LIST", "SYS_TRIG", "T_FORM = 'OBSE' AND T_CONTROL = " & SON(SOBS(i), False), "T_TRIGVAL DESC", 0, False, True)

                For li = 0 To Dt11.Rows.Count - 1
                    sListCode = Dt11.Rows(li)("T_LIST")
                    If sListCode = "" Or sListCode = "(vide)" Then
                    Else
                        ' Concatenation that makes one string per choice joined by §; PostgreSQL
                        ' connections (dbMain starting with PG) use || instead of &.
                        ss = "CHOI_ID & '§' & CHOI_NOM & '§' & CHOI_ABBR & '§' & CHOI_LIST_ID"
                        If dbMain Like "PG*" Then ss = "CHOI_ID || '§' || CHOI_NOM || '§' || CHOI_ABBR || '§' || CHOI_LIST_ID"

                        ' Choices whose name contains xxx are left out.
                        ActionMakeDataTable(dbMain, Dt10, ss, "OBVEVIO_CHOI", "CHOI_LIST_ID = " & SON(sListCode, False) & " AND NOT CHOI_NOM LIKE '%xxx%'", "", 0, False, True)
                        For j = 0 To Dt10.Rows.Count - 1

                            ' For id 12, name "Nord", abbreviation "N" and list 3, the string
                            ' "§Ps-champs§12§Nord§N§3§§z" splits into "", "Ps-champs", "12",
                            ' "Nord", "N", "3", "", "z". So column 2 is the choice id, matching
                            ' numeric workbook codes, and column 4 is the abbreviation tested
                            ' against REP.
                            s = "§Ps-champs§" & Dt10.Rows(j)(0) & "§§z"
                            s = Replace(s, "§", vbTab)
                            MeAas = Split(s, vbTab)
                            MeAas(0) = ""
                            MeAas(7) = "z"
                            If dico.Count > 0 Then
                                sCode = MeAas(2)
                                If dico.ContainsKey(sCode) Then MeAas(0) = dico.Item(sCode)
                                If dico2.ContainsKey(sCode) Then
                                    s0 = dico2.Item(sCode)
                                    If s0 = "" Then s0 = "z"
                                    MeAas(7) = s0
                                End If
                            End If
                            ' A blank indicator is normalised to "z", as in the template rows.
                            If MeAas(7) = "" Then MeAas(7) = "z"

                            s0 = MeAas(4)
                            If IsAmong(s0, REP) Then
                                MeAas(0) = "x"
                            End If

                            s = MeAas(0) & vbTab & MeAas(1) & vbTab & MeAas(2) & vbTab & MeAas(3) & vbTab & MeAas(4) & vbTab & MeAas(5) & vbTab & MeAas(6) & vbTab & MeAas(7)

                            sw.WriteLine(s)

                        Next

                    End If

                Next

            Next
            sw.Close()

            Dt10.Clear() : Dt10.Dispose() : Dt10 = Nothing
            Dt11.Clear() : Dt11.Dispose() : Dt11 = Nothing

            ' *** CREATION DU FICHIER XLS 
            Dim xlbook As New C1.C1Excel.C1XLBook
            Dim xlsh As XLSheet
            ' Fresh workbook; its first sheet receives the temporary text file line for line.
            xlsh = xlbook.Sheets(0)

            sr = New StreamReader(appUserFolder & "temp$Book_dataconfig.txt", Encoding.UTF8)
            ' Aquamarine style, applied only to row 0, the header.
            Dim xls As XLStyle = New XLStyle(fMDI.Xlb)
            xls.BackColor = Color.Aquamarine

            Dim XitemA() As String
            d = 0
            ' Each text line becomes a row, and each tab field a cell written as a string.
            Do While sr.Peek() > -1

                Ms0 = sr.ReadLine
                XitemA = Split(Ms0, vbTab)

                'PARCOURS des COLONNES
                For k = 0 To XitemA.Length - 1

                    'ECRITURE VALEURS                    
                    xlsh(d, k).Value = XitemA(k)

                    If d = 0 Then
                        xlsh(d, k).Style = xls
                    End If

                Next

                d = d + 1
            Loop
            sr.Close()

            ' Saving overwrites sConf. If the save fails, a message box asks the user to close the
            ' file, and the function returns "" with the temporary file left in place.
            Try
                xlbook.Save(sConf)
            Catch ex As Exception
                MsgBox("Fermez le fichier de configuration s'il est resté ouvert et recommencez !", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Function
            End Try

            ' The temporary file is removed only after a successful save.
            TryToKill(appUserFolder & "temp$Book_dataconfig.txt")

            s0 = ""
            ' The extra location text appears only when SMobile is exactly "Serenomad".
            If SMobile = "Serenomad" Then s0 = " et se trouve dans C:\Serenomad"
            MsgBox(SMob & vbCrLf &
                   "Le tableau de configuration .xls pour la base en cours a été créé ou rafraîchi" & s0 & "." & vbCrLf &
                   "Ne pas oublier de vérifier la première colonne (x pour les données à saisir) et la dernière (indicateurs de répétition, de valeurs par défaut ou obligatoires etc.).",
                   MsgBoxStyle.Information, "INFO")

        Catch ex As Exception
            ' Closes whichever stream is still open so the temporary and template files are
            ' released before the error is returned.
            If sw IsNot Nothing Then sw.Close()
            If sr IsNot Nothing Then sr.Close()
            exMsg = ErrExplain("ModLib MakeDataConfigFile", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans MakeDataConfigFile : " & exMsg
        End Try

    End Function

    ''' <summary>
    ''' Refreshes VertAllTaxo.txt (twelve lines per taxon) and VertAllTaxo2.txt (id and sort key
    ''' pairs) from OBVEVIO_TAXO. Returns "" or an error text.
    ''' </summary>
    Public Function RefreshAllTaxoVertFiles() As String
        Dim bh As Boolean, k As Integer, tid As Integer, i As Integer, SID As Integer, PID As Integer
        Dim Ms As String, VN As String, s As String, ordFam As String, fullid As String, synid As String, s9 As String, Measpl() As String

        RefreshAllTaxoVertFiles = ""

        Try
            ' Full regeneration runs when the cache is missing or firstTimeThisWeek is set;
            ' otherwise the database rows are merged with the existing cache.
            If Not File.Exists(appUserFolder & "VertAllTaxo0.txt") Or firstTimeThisWeek Then
                Application.DoEvents()
                MDIMsg("Recalcul complet du référentiel tampon (1 à 2 minutes ... attendre ...)", "")

                GenerateAllTaxoVertFiles()

            Else

                MouseWait()

                Dim f1 As New StreamReader(appUserFolder & "VertAllTaxo0.txt", Encoding.UTF8)
                Dim f2 As New StreamWriter(appUserFolder & "VertAllTaxoNew.txt", False, Encoding.UTF8)

                ' Ordering by TAXO_ID lets the database rows be merged in one pass with
                ' VertAllTaxo0.txt, whose lines are expected in ascending id order.
                Ms = " SELECT TAXO_ID,TAXO_PARENT_ID,TAXO_SYNONYM_ID,TAXO_CATEG_CHOI_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_ORD_C,TAXO_FAM_C,TAXO_MNHN_ID,TAXO_RAN_CHOI_ID,TAXO_VALI_CHOI_ID FROM OBVEVIO_TAXO ORDER BY TAXO_ID"
                Using Datal As New OleDb.OleDbCommand(Ms, odbjTaxo)
                    ' bh says whether the last cached line was matched. When it was not, the next
                    ' database row is compared with that same line instead of reading a new one.
                    bh = True
                    Dim Rds As OleDb.OleDbDataReader = Datal.ExecuteReader
                    k = 0
                    While Rds.Read
                        tid = LnN(LnN(Rds(0)))
                        If bh And f1.Peek > -1 Then
                            s = f1.ReadLine
                        End If
                        ' A cached line splits on Chr(170) into id, a §-separated order/family
                        ' value, and a synonym id.
                        Measpl = s.Split(Chr(170))
                        SID = CInt(Val(Measpl(0)))
                        ' Cached lines whose id is behind the database are skipped.
                        Do While SID < tid And f1.Peek > -1
                            s = f1.ReadLine
                            Measpl = s.Split(Chr(170))
                            SID = CInt(Val(Measpl(0)))
                        Loop
                        ' A matching cache line supplies ordFam and synid. A database row without
                        ' one gets its own id as ordFam and an empty synonym.
                        If SID = tid Then
                            ordFam = Measpl(1)
                            synid = Measpl(2)
                            bh = True
                        Else
                            ordFam = tid.ToString
                            synid = ""
                            bh = False
                        End If
                        'ID de la table
                        fullid = SnN(LnN(Rds(0)))
                        f2.WriteLine(fullid)
                        'PARENT ID + SYNONYME ID :
                        PID = LnN(Rds(1))
                        SID = LnN(Rds(2))
                        VN = "P"
                        If SID > 0 Then VN = "S"
                        ' Nine-character key: the sum of parent and synonym ids padded to eight
                        ' digits, plus P or S. Parent 1234 with no synonym gives "00001234P";
                        ' synonym 567 with parent 0 gives "00000567S".
                        s9 = (PID + SID).ToString("00000000") & VN
                        f2.WriteLine(s9)
                        'CATEG_CHOI_ID :
                        f2.WriteLine(LnN(Rds(3)).ToString)
                        'TAXO_LATIN_C :
                        f2.WriteLine(SnN(Rds(4)))
                        'TAXO_VERNACUL :
                        f2.WriteLine(SnN(Rds(5)))
                        'TAXO_ORD_C :
                        f2.WriteLine(SnN(Rds(6)))
                        'TAXO_FAM_C :
                        f2.WriteLine(SnN(Rds(7)))
                        'TAXO_MNHN_ID :
                        f2.WriteLine(LnN(Rds(8)).ToString)
                        'TAXO_RAN_CHOI_ID :
                        f2.WriteLine(LnN(Rds(9)).ToString)
                        'TAXO_VALI_CHOI_ID :
                        f2.WriteLine(LnN(Rds(10)).ToString)
                        'champ CATCODE :
                        s9 = Split(ordFam, "§")(0)
                        ' Only the first §-field is written, so "A§B" gives "A".
                        f2.WriteLine(s9)
                        'champ synonyme :
                        f2.WriteLine(synid)
                        ' Each record is twelve lines: id, key, category, Latin name, vernacular
                        ' name, order, family, MNHN id, rank, validity, catcode and synonym.
                        k += 1
                    End While
                    Rds.Close()
                End Using
                f2.Close()
                f1.Close()

                ' The new file replaces VertAllTaxo.txt, which is then reread to build the sort
                ' file.
                FileCopy(appUserFolder & "VertAllTaxoNew.txt", appUserFolder & "VertAllTaxo.txt")
                TryToKill(appUserFolder & "VertAllTaxoNew.txt")
                MouseWait()

                Dim Lmt As New List(Of String)
                Dim f0 As New StreamReader(appUserFolder & "VertAllTaxo.txt", Encoding.UTF8)
                Dim id As String, Sp As String
                ' Reads the id and key of each record and skips its ten other lines. Key and id
                ' are stored concatenated so that sorting orders by key first.
                Do While f0.Peek > -1
                    id = f0.ReadLine
                    Sp = f0.ReadLine
                    Lmt.Add(Sp & id)
                    For i = 1 To 10
                        s = f0.ReadLine
                    Next
                Loop
                f0.Close()

                ' Sorting uses the list's default string comparison on key-then-id strings.
                Lmt.Sort()
                f2 = New StreamWriter(appUserFolder & "VertAllTaxo2.txt", False, Encoding.UTF8)
                For i = 0 To Lmt.Count - 1
                    Sp = Lmt.Item(i)
                    ' Splits the sorted entry back apart: "00001234P42" writes "42" then
                    ' "00001234P". This holds while the key stays nine characters, that is while
                    ' parent plus synonym is below 100000000.
                    f2.WriteLine(Mid(Sp, 10, Len(Sp) - 9))
                    f2.WriteLine(Mid(Sp, 1, 9))
                Next
                Lmt.Clear()
                f2.Close()

            End If

        Catch ex As Exception
            ' Any read, query or file error ends the refresh and is returned as text with the
            ' stack trace in debug mode.
            exMsg = ErrExplain("ModLib RefreshAllTaxoVertFiles", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            Return "Erreur dans GenerateAllTaxoVertFiles : " & exMsg
        End Try

    End Function

End Module
