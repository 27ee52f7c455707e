' Looks up a block of taxon names, one per line, in the OBVEVIO_TAXO table and reports how closely
' each one matched. TaxaFinder first fills the cached normalized names in TAXO_TEMP2 and loads a
' column of ids from VertAllTaxo.txt. It then splits the input into a DataTable sorted by name, so
' repeated lines reuse the previous answer. A quick pass narrows candidates with a LIKE prefix
' through ReadThroughRef, or sends vernacular input to ReadThroughRefVern; an optional slower pass
' scores the weak rows against every cached name through ReadThroughRefFast. Each match is then
' resolved to its reference id through the parallel lAllTaxo* lists, the table is exported back in
' input order, and a joined list is returned in outputTaxa.
Imports System.Data.OleDb
Imports System.IO


Partial Public Class FrmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Matches each input line against OBVEVIO_TAXO, writes the table to Mes_Taxons.txt and returns
    ''' the names in outputTaxa. nCorrect is the prefix length used in LIKE, and minFactor is the
    ''' similarity threshold. onePass skips the exhaustive pass, and silentmode skips the input
    ''' checks and the final message.
    ''' </summary>
    Sub TaxaFinder(ByRef inputTaxa As String,
                   ByRef outputTaxa As String,
                   ByVal nCorrect As Integer,
                   ByVal minFactor As Double,
                   ByVal onePass As Boolean,
                   Optional ByRef silentmode As Boolean = False)


        ' VertAllTaxo.txt is read as fixed blocks of twelve lines: the eighth line of each block
        ' is kept and the other eleven are skipped. lVertIdArch is later indexed by positions
        ' found in lAllTaxoId, so its order must match that list block for block.
        Dim sr As New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
        Dim lVertIdArch = New List(Of Integer)
        Dim vBuf As String = ""
        Dim TaxoNorm As String
        Dim j As Integer
        While sr.Peek > -1
            For j = 1 To 8
                vBuf = sr.ReadLine
            Next j
            ' Val reads only the leading number of the line, so a non-numeric eighth line is
            ' stored as 0.
            lVertIdArch.Add(Val(vBuf))
            For j = 1 To 4
                vBuf = sr.ReadLine
            Next j
        End While
        sr.Close()

        Dim dtTaxo = New DataTable
        ' Only rows whose TAXO_TEMP2 is still empty are fetched, so each record's normalized key
        ' is computed once and then reused by both passes below; every row is written back by its
        ' own UPDATE.
        ActionMakeDataTable("JETMDBTAXO", dtTaxo, "TAXO_ID,TAXO_LATIN_C", "OBVEVIO_TAXO", "TAXO_TEMP2 IS NULL OR TAXO_TEMP2 = ''", "", 0, False, True)
        If dtTaxo.Rows.Count > 0 Then
            For i As Integer = 0 To dtTaxo.Rows.Count - 1
                vBuf = SnN(dtTaxo.Rows(i)("TAXO_LATIN_C"))
                TaxoNorm = TaxNorm(vBuf, True, False) ' Lecture du nom, et sortie de la version normalisée du taxon
                ' Ecriture
                ActionNonQuery("JETMDBTAXO",
                        "UPDATE OBVEVIO_TAXO SET TAXO_TEMP2 = " & SON(TaxoNorm, False),
                        "TAXO_ID = " & LnN(dtTaxo.Rows(i)("TAXO_ID")),
                        True)
            Next i
        End If


        ' The cache refresh above runs even when the checks below then stop the call; in silent
        ' mode, empty or tab-bearing input is not rejected here.
        If Not silentmode Then
            vBuf = UCase(Trim(inputTaxa))
            If vBuf = "" Then
                MsgBox("La liste de noms de taxons est vide ...")
                Exit Sub
            Else
                ' Any tab in the list stops the run before the database connection is opened.
                If InStr(vBuf, vbTab) > 0 Then
                    MsgBox("Présence de tabulation dans " & vBuf & "...")
                    Exit Sub

                End If
            End If
        End If

        Try

            Dim result As String

            Dim LatRef As String
            Dim LatWork As String
            Dim TaxoSQL As String

            Dim table As New DataTable
            Dim dvTable As DataView
            Dim k As Integer
            Dim l As Integer
            Dim vInstr As Integer
            Dim vInstr2 As Integer
            Dim vInstr3 As Integer
            Dim vOmega As Double
            Dim vSelect As String
            Dim vFields As String
            Dim vPredicate As String
            Dim vTaxoLatin As String
            Dim vTaxoCateg As String
            Dim vTaxoVernac As String
            Dim vTaxoSimil As String
            Dim vModeSelect As Integer
            Dim vOriginalId As Integer
            Dim vParentId As Integer

            Dim vLatinNum As String
            Dim vLatinNumWork As String
            Dim vConn As String
            Dim vLowStart As Boolean
            Dim vLatinHigher As String
            Dim vAscRemark As String
            Dim vLatinVern As String

            Dim vLowVers As String

            ' NOTE LE 29/01/2019 13:28 => ON UTILISE TAXO_TEMP2 pour faire une passe rapide en stockant la version normalisée

            Dim FastAnswer As DialogResult
            Dim dtFast As DataTable
            Dim FastTaxoId() As Integer
            Dim FastNormName() As String
            Dim NbFastBookmark As Integer
            Dim GenusToTest As String


            vModeSelect = 0
            vLatinNum = ""
            vLatinHigher = ""
            vOriginalId = 0
            vParentId = 0
            vTaxoCateg = ""
            vTaxoLatin = ""
            vTaxoVernac = ""
            vTaxoSimil = ""

            ' One row per input line: MySeq keeps the input position, MyLatin the cleaned line and
            ' MyNorm the normalized key; the other columns receive the match, and IdRef, LatinRef
            ' and CD_NOM receive the resolution done after the search.
            With table.Columns
                .Add("MySeq", GetType(Integer))
                .Add("MyLatin", GetType(String))
                .Add("Id", GetType(Integer))
                .Add("Latin", GetType(String))
                .Add("Vern", GetType(String))
                .Add("Categ", GetType(String))
                .Add("Vali", GetType(String))
                .Add("Simil", GetType(String))
                .Add("MyNorm", GetType(String))
                .Add("IdRef", GetType(Integer))
                .Add("LatinRef", GetType(String))
                .Add("CD_NOM", GetType(String))
            End With


            ' Décomposition des n Taxons

            Dim myRow As DataRow


            Dim firstPass As Boolean

            Using lineInput As New StringReader(inputTaxa)
                firstPass = True
                k = 0
                While lineInput.Peek > -1
                    LatRef = lineInput.ReadLine
                    LatWork = TrimAllSpaces(LatRef)
                    k += 1
                    myRow = table.NewRow
                    myRow("MySeq") = k
                    myRow("MyLatin") = LatWork
                    ' MyLatin is stored before a trailing " sp." is cut, so "Carex sp." is shown
                    ' as typed but searched as "Carex" (length 9 minus 4 leaves 5 characters).
                    If LatWork Like "* sp." Then LatWork = Mid(LatWork, 1, Len(LatWork) - 4)
                    ' Brackets and braces are removed before normalization, so any "{" later seen
                    ' in MyNorm comes from TaxNorm and not from the input.
                    LatWork = Replace(LatWork, "[", "")
                    LatWork = Replace(LatWork, "]", "")
                    LatWork = Replace(LatWork, "{", "")
                    LatWork = Replace(LatWork, "}", "")
                    TaxoNorm = TaxNorm(LatWork, True, False)
                    If InStr(TaxoNorm, "{") > 0 Then firstPass = False
                    myRow("MyNorm") = TaxoNorm
                    table.Rows.Add(myRow)

                End While
            End Using

            ' Avec Minuscule, met les espèces avant les genres
            dvTable = table.DefaultView

            ' Sorting the view by MyLatin places identical lines next to each other, which the
            ' vPreviousTaxo check relies on; rows are reached through dvTable(i), so writes land
            ' on the underlying table rows.
            dvTable.Sort = "MyLatin"

            ' l is the row count and serves as the progress-bar denominator in both passes, until
            ' it is reused as a search index further down.
            l = dvTable.Count
            LatWork = " taxons à traiter ..."
            If l = 1 Then LatWork = " taxon à traiter ..."
            MDIMsg(l.ToString + LatWork, "")


            vFields = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_TEMP2,TAXO_CATEG_CHOI_ID,TAXO_VALI_CHOI_ID"

            vConn = "Provider = Microsoft.Jet.OLEDB.4.0; Data Source = " & dataUserFolder & "PPZentadex.mdb;Persist Security Info=False;Jet OLEDB:Database Password = " & itemdb

            ' cnnRef is opened here and closed after both passes or in the Catch block; the
            ' exhaustive pass reads through it.
            cnnRef = New OleDbConnection(vConn)
            cnnRef.Open()


            MouseWait()

            ProPCent.Value = 0
            ProPCent.Visible = True

            ' Cleared so that an Escape pressed before this run does not cancel it.
            gEscapeKeyPressed = False



            ' Remplissage des taxons trouvés
            ' Les taxons identiques sont traités par ligne. Pour cela le nom des derniers taxons utilisés est comparés au taxons actuellement traité.
            Dim vPreviousTaxo As String
            Dim vLatinLine As String
            vPreviousTaxo = ""
            Dim vCoreLine As Integer
            Dim vSimil As String

            ' Quick pass: each distinct name is looked up once, with the candidates narrowed by a
            ' LIKE prefix of nCorrect characters.
            For i As Integer = 0 To dvTable.Count - 1


                vCoreLine = 5

                vLatinLine = Trim(SnN(dvTable(i)("MyLatin")))

                ' A line equal to the previous one copies the result still held in the v*
                ' variables instead of querying again. Vali becomes "Syn." only when vParentId is
                ' nonzero and differs from the matched id; otherwise it is "Val.".
                If vLatinLine = vPreviousTaxo Then
                    dvTable(i)("Id") = vOriginalId
                    dvTable(i)("Categ") = vTaxoCateg
                    dvTable(i)("Latin") = vTaxoLatin
                    dvTable(i)("Vern") = vTaxoVernac
                    vSimil = "Val."
                    If vParentId Then
                        If vParentId <> vOriginalId Then
                            vSimil = "Syn."
                        End If
                    End If
                    dvTable(i)("Vali") = vSimil
                    dvTable(i)("Simil") = vTaxoSimil

                    Continue For

                End If

                ' A row that already carries a similarity is not searched again; it only becomes
                ' the reference name for the duplicate check.
                If SnN(dvTable(i)("Simil")) <> "" Then

                    vPreviousTaxo = vLatinLine
                    Continue For

                End If

                ' The results are reset before each lookup, so a failed search leaves Id 0 and
                ' empty text rather than the previous taxon.
                vOriginalId = 0
                vTaxoCateg = ""
                vTaxoLatin = ""
                vTaxoVernac = ""
                vTaxoSimil = ""
                vParentId = 0
                vOmega = 0.0

                vLatinVern = VernFromLatin(vLatinLine)


                ' When VernFromLatin returns something other than the line itself, the line goes
                ' down the vernacular path; otherwise it is parsed as a normalized Latin key.
                If vLatinVern <> vLatinLine Then

                    GenusToTest = ""

                    ReadThroughRefVern(vLatinVern, GenusToTest, vCoreLine, vOriginalId, vTaxoCateg, vTaxoLatin, vTaxoVernac, vTaxoSimil, vParentId, vOmega, minFactor)

                Else

                    LatRef = SnN(dvTable(i)("MyNorm"))
                    ' Chr(176) is turned into Chr(186), so that only one separator character has
                    ' to be searched for below.
                    LatRef = Replace(LatRef, Chr(176), Chr(186))
                    vLowStart = True
                    ' A "{" in the key sets vLowStart to False, and its position relative to "¶"
                    ' decides below how the text around "¶" is split.
                    vInstr = InStr(LatRef, "{")
                    If vInstr > 0 Then
                        vLowStart = False
                    End If
                    vInstr2 = InStr(LatRef, Chr(186)) ' on garde ici le séparateur normalement normalisé par TaxNorm
                    vInstr3 = InStr(LatRef, "¶")
                    vModeSelect = 1
                    ' The key must contain Chr(186). When it does not, vInstr2 is 0 and Mid is
                    ' called with length -1, which raises and ends the run in the Catch block.
                    vLatinNum = Mid(LatRef, 1, vInstr2 - 1)
                    vLatinHigher = ""
                    ' Mode 1 matches on the first nCorrect characters only; with nCorrect 3, a key
                    ' starting "ABCD" gives the pattern "ABC%".
                    vLowVers = Mid(LatRef, 1, nCorrect) & "%"
                    If vInstr3 > 0 Then


                        ' Mode 2 applies when "¶" is present and no "{" comes before it. For a key
                        ' such as "ABCDºEFGH¶XYZ" with nCorrect 3, vInstr2 is 5 and vInstr3 is 10,
                        ' so vLatinNum is "ABCD EFGH", vLatinHigher is "XYZ" and the pattern is
                        ' "ABC%ºEFG%".
                        If vInstr = 0 Or vInstr > vInstr3 Then
                            vModeSelect = 2
                            vLatinNum = vLatinNum & " " & Mid(LatRef, vInstr2 + 1, vInstr3 - vInstr2 - 1)
                            vLatinHigher = Mid(LatRef, vInstr3 + 1, Len(LatRef) - vInstr3)
                            vLowVers = Mid(LatRef, 1, nCorrect) & "%" & Chr(186) & Mid(LatRef, vInstr2 + 1, nCorrect) & "%"
                        Else
                            ' When a "{" comes before "¶", mode 1 is kept and only the text
                            ' between the two separators becomes vLatinHigher.
                            vLatinHigher = Mid(LatRef, vInstr2 + 1, vInstr3 - vInstr2 - 1)
                        End If
                    End If


                    ' The pattern goes through EnsureOkSql because it is spliced directly into the
                    ' SQL text.
                    vLowVers = EnsureOkSql(vLowVers)

                    ' The exhaustive pass reuses vFields and reads TAXO_SYNONYM_ID from its rows;
                    ' only this assignment puts that column in the list.
                    vFields = "TAXO_ID,TAXO_LATIN_C,TAXO_VERNACUL,TAXO_TEMP2,TAXO_CATEG_CHOI_ID,TAXO_SYNONYM_ID"
                    vInstr2 = Len(LatRef)

                    ' Records whose Latin name contains "doublo" are left out of every candidate
                    ' query.
                    vPredicate = " TAXO_TEMP2 LIKE '" & vLowVers & "' AND NOT TAXO_LATIN_C LIKE '%doublo%'"

                    TaxoSQL = "SELECT " & vFields & " FROM OBVEVIO_TAXO WHERE " & vPredicate & " ORDER BY TAXO_LATIN_C"


                    ' ReadThroughRef receives the parsed parts, the query and minFactor. The row
                    ' is then filled from whatever it leaves in vOriginalId, vTaxoCateg,
                    ' vTaxoLatin, vTaxoVernac, vTaxoSimil, vParentId and vOmega.
                    ReadThroughRef(vLowStart, vLatinNum, vLatinHigher, vModeSelect, TaxoSQL, vCoreLine, vOriginalId, vTaxoCateg, vTaxoLatin, vTaxoVernac, vTaxoSimil, vParentId, vOmega, minFactor)

                End If


                dvTable(i)("Id") = vOriginalId
                dvTable(i)("Categ") = vTaxoCateg
                dvTable(i)("Latin") = vTaxoLatin
                dvTable(i)("Vern") = vTaxoVernac
                vSimil = "Val."
                If vParentId Then
                    If vParentId <> vOriginalId Then
                        vSimil = "Syn."
                    End If
                End If

                dvTable(i)("Vali") = vSimil

                dvTable(i)("Simil") = vTaxoSimil

                ' Progress is i/l, so it reaches at most (l-1)/l; for 4 rows it shows 0, 25, 50
                ' and 75.
                ProPCent.Value = CInt((i / l) * 100)
                ProPCent.Refresh()
                ' DoEvents lets the Escape handler set gEscapeKeyPressed. On interruption the
                ' remaining rows keep an empty Simil and are counted as not found below.
                Application.DoEvents()
                MouseWait()

                If gEscapeKeyPressed Then
                    MDIMsg("Opération interrompue par l'utilisateur", "SCROLL")
                    Exit For
                End If
                System.Windows.Forms.Application.DoEvents()

                ' Only lines that were actually processed become the reference for the next
                ' duplicate check.
                vPreviousTaxo = vLatinLine

            Next i

            ProPCent.Visible = False
            MouseBack()


            Dim vNotFound As Integer
            vNotFound = 0

            For i As Integer = 0 To dvTable.Count - 1
                vSimil = SnN(dvTable(i)("Simil"))
                ' Val treats only "." as the decimal point, hence EnsureDot. A row counts as not
                ' found when its Simil is empty or below minFactor, for example "087.5" with
                ' minFactor 90.
                If vSimil = "" Or Val(EnsureDot(vSimil)) < minFactor Then
                    vNotFound = vNotFound + 1
                End If
            Next i


            ' The exhaustive pass runs only when some row was not found, onePass is False and the
            ' user answers Yes; the dialog defaults to No.
            If vNotFound > 0 And Not onePass Then
                FastAnswer = MsgBox(vNotFound & " taxons n'ont pas pu être identifiés en passage rapide, un nouvel examen exhaustif plus lent peut être pratiqué pour ces taxons. Voulez-vous le lancer (Oui) ou revoir ces taxons pour les corriger éventuellement (Non) ?", MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo + MsgBoxStyle.Information, "TAXONS NON TROUVES")
                If FastAnswer = Windows.Forms.DialogResult.Yes Then
                    MouseWait()
                    ' The arrays hold indices 0 to 999999, so at most 1,000,000 cached names; a
                    ' larger table makes the read loop raise and end in the Catch block.
                    ' NbFastBookmark ends as the last filled index, or -1 if nothing was read.
                    ReDim FastTaxoId(999999)
                    ReDim FastNormName(999999)
                    dtFast = Nothing
                    NbFastBookmark = -1
                    vPredicate = " NOT TAXO_LATIN_C LIKE '%doublo%'"
                    vSelect = "SELECT " & vFields & " FROM OBVEVIO_TAXO WHERE " & vPredicate
                    ' Every record except the "doublo" ones is read once into memory, so that each
                    ' weak row can be scored against all of them without further queries.
                    Using myCmd = New OleDbCommand(vSelect, cnnRef)
                        Using myConnect = myCmd.ExecuteReader()
                            While myConnect.Read
                                NbFastBookmark += 1
                                FastTaxoId(NbFastBookmark) = LnN(myConnect("TAXO_ID"))
                                FastNormName(NbFastBookmark) = Trim(SnN(myConnect("TAXO_TEMP2")))
                            End While
                        End Using

                    End Using


                    ProPCent.Value = 0
                    ProPCent.Visible = True

                    gEscapeKeyPressed = False

                    vPreviousTaxo = ""

                    For h As Integer = 0 To dvTable.Count - 1


                        vCoreLine = 5

                        vSimil = SnN(dvTable(h)("Simil"))
                        ' This retry threshold is at least 70 and never below minFactor, so
                        ' every row counted as not found is retried.
                        If vSimil = "" Or Val(EnsureDot(vSimil)) < Math.Max(70, minFactor) Then

                            vLatinLine = SnN(dvTable(h)("MyLatin"))

                            If vLatinLine = vPreviousTaxo Then
                                dvTable(h)("Id") = vOriginalId
                                dvTable(h)("Categ") = vTaxoCateg
                                dvTable(h)("Latin") = vTaxoLatin
                                dvTable(h)("Vern") = vTaxoVernac
                                vSimil = "Val."
                                If vParentId Then
                                    If vParentId <> vOriginalId Then
                                        vSimil = "Syn."
                                    End If
                                End If
                                dvTable(h)("Vali") = vSimil
                                dvTable(h)("Simil") = vTaxoSimil

                                Continue For

                            End If


                            MDIMsg("Examen de " & vLatinLine, "")

                            vOriginalId = 0
                            vTaxoCateg = ""
                            vTaxoLatin = ""
                            vTaxoVernac = ""
                            ' "Non " is the Simil left on a row when no record is loaded for it;
                            ' Val later reads it as 0, so the line gets the "!!!" mark.
                            vTaxoSimil = "Non "
                            vParentId = 0
                            vOmega = 0.0

                            LatRef = SnN(dvTable(h)("MyNorm"))
                            LatRef = Replace(LatRef, Chr(176), Chr(186))


                            vLowStart = True
                            vInstr = InStr(LatRef, "{")
                            If vInstr > 0 Then
                                vLowStart = False
                            End If
                            vInstr2 = InStr(LatRef, Chr(186)) ' on garde ici le séparateur normalement normalisé par TaxNorm
                            vInstr3 = InStr(LatRef, "¶")
                            vModeSelect = 1
                            vLatinNum = Mid(LatRef, 1, vInstr2 - 1)
                            vLatinHigher = ""
                            vLowVers = Mid(LatRef, 1, 2) & "%"

                            If vInstr3 > 0 Then


                                If vInstr = 0 Or vInstr > vInstr3 Then
                                    vModeSelect = 2
                                    vLatinNum = vLatinNum & " " & Mid(LatRef, vInstr2 + 1, vInstr3 - vInstr2 - 1)
                                    vLatinHigher = Mid(LatRef, vInstr3 + 1, Len(LatRef) - vInstr3)
                                    vLowVers = Mid(LatRef, 1, nCorrect) & "%" & Chr(186) & Mid(LatRef, vInstr2 + 1, nCorrect) & "%"
                                Else
                                    vLatinHigher = Mid(LatRef, vInstr2 + 1, vInstr3 - vInstr2 - 1)
                                End If

                            End If

                            vInstr2 = Len(LatRef)

                            vPredicate = " NOT TAXO_LATIN_C LIKE '%doublo%'"
                            vSelect = "SELECT " & vFields & " FROM OBVEVIO_TAXO WHERE " & vPredicate

                            ' ReadThroughRefFast works only on the in-memory ids and normalized
                            ' names. The code reads the chosen id and score back from vOriginalId
                            ' and vOmega, then fetches the full record by id.
                            ReadThroughRefFast(vLowStart, vLatinNum, vLatinHigher, vModeSelect, 5, NbFastBookmark, FastTaxoId, FastNormName, vOriginalId, vOmega)

                            ' Lecture de la base
                            ActionMakeDataTable("JETMDBTAXO", dtFast, vFields, "OBVEVIO_TAXO", "TAXO_ID = " & vOriginalId, "", 0, False, True)

                            ' When no row has the returned id, the reset values stay in place,
                            ' including the Simil "Non ".
                            If dtFast.Rows.Count > 0 Then
                                vOriginalId = LnN(dtFast.Rows(0)("TAXO_ID"))
                                vCoreLine = LnN(dtFast.Rows(0)("TAXO_CATEG_CHOI_ID"))
                                vTaxoCateg = ChoiName(vCoreLine)
                                vTaxoLatin = SnN(dtFast.Rows(0)("TAXO_LATIN_C"))
                                vTaxoVernac = SnN(dtFast.Rows(0)("TAXO_VERNACUL"))
                                ' The score is stored with three integer digits and one decimal,
                                ' so 87.5 becomes "087.5" and 100 becomes "100.0".
                                vTaxoSimil = Format(vOmega, "000.0")
                                vParentId = LnN(dtFast.Rows(0)("TAXO_SYNONYM_ID"))
                            End If


                            dvTable(h)("Id") = vOriginalId
                            dvTable(h)("Categ") = vTaxoCateg
                            dvTable(h)("Latin") = vTaxoLatin
                            dvTable(h)("Vern") = vTaxoVernac
                            vSimil = "Val."
                            If vParentId Then
                                If vParentId <> vOriginalId Then
                                    vSimil = "Syn."
                                End If
                            End If
                            dvTable(h)("Vali") = vSimil
                            dvTable(h)("Simil") = vTaxoSimil

                            ProPCent.Value = CInt((h / l) * 100)
                            ProPCent.Refresh()
                            Application.DoEvents()
                            MouseWait()


                            If gEscapeKeyPressed Then
                                MDIMsg("Opération interrompue par l'utilisateur", "SCROLL")
                                Exit For
                            End If

                            System.Windows.Forms.Application.DoEvents()

                            vPreviousTaxo = vLatinLine
                        End If

                    Next h

                    ProPCent.Visible = False
                    MouseBack()

                End If

            End If

            ' The connection is no longer needed, because the steps below work only on the
            ' in-memory lists and the table.
            cnnRef.Close()

            ' Supprime la ligne temporaire et on réindexe la datasource par sécurité (reconstruction)
            table.Columns.Remove("MyNorm")
            ' After MyNorm is dropped, the view is sorted again by MySeq, so the export and
            ' outputTaxa follow the input order.
            dvTable = table.DefaultView

            dvTable.Sort = "MySeq"


            ' Boucle pour construire les correspondances de synonymes
            Dim vRefLatin As String
            Dim vSearchId As Integer


            For i As Integer = 0 To dvTable.Count - 1

                vRefLatin = ""
                vSearchId = LnN(dvTable(i)("Id"))
                ' List.BinarySearch needs lAllTaxoId sorted in ascending order. lAllTaxoAsc,
                ' lAllTaxoLatin and lVertIdArch are read at the same positions, so all four must
                ' stay parallel. A row whose Id is not in the list leaves IdRef, LatinRef and
                ' CD_NOM empty.
                k = lAllTaxoId.BinarySearch(vSearchId)

                If k > -1 Then
                    ' Pas de taxon synonyme pour commencer

                    ' Comme pas de valeur pour l'instant, on met comme racine l'ID initial
                    ' Si une valeur d'ID et trouvée, on la met comme racine

                    vAscRemark = lAllTaxoAsc(k)
                    ' A remark ending in "S" redirects the lookup: its first eight characters are
                    ' read as the id to resolve to, so "00001234" followed by more text and a
                    ' final "S" gives 1234. Otherwise the row resolves to its own id.
                    If vAscRemark Like "*S" Then
                        vSearchId = Val(Mid(vAscRemark, 1, 8))
                    End If

                    l = lAllTaxoId.BinarySearch(vSearchId)

                    If l > -1 Then
                        ' IMPOSSIBLE DE NE PAS TROUVER SYNONYME LA RECORD DANS AllTaxoLatin
                        vRefLatin = lAllTaxoLatin(l)
                        ' l is reused here as an index. lVertIdArch must have at least l+1
                        ' entries, and its Integer is converted to text for CD_NOM.
                        vLatinNumWork = lVertIdArch(l)
                    Else
                        vRefLatin = "ERROR - NOT FOUND"
                        vLatinNumWork = "ERROR - NOT FOUND"
                    End If


                    dvTable(i)("IdRef") = vSearchId
                    dvTable(i)("LatinRef") = vRefLatin
                    dvTable(i)("CD_NOM") = vLatinNumWork

                End If

            Next i

            ' Résultat dans presse-papier
            result = ExportDataTabletoFile(dvTable.ToTable, vbTab, True, dataUserFolder & "Mes_Taxons.txt", True, False, "")
            ' The export file is written in every mode; only outside silent mode is its content
            ' copied to the clipboard and announced.
            If Not silentmode Then
                Clipboard_SetText(File.ReadAllText(dataUserFolder & "Mes_Taxons.txt"))
                MsgBox("Le résultat du trouve-taxon a été déposé dans le presse-papier ...", MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, "TROUVE-TAXONS")
            End If
            MDIMsg("", "")


            ' Nettoyage du résultat

            Dim vTaxaLi As String
            Dim vSepar As String

            vTaxaLi = ""
            vSepar = ""

            For i As Integer = 0 To dvTable.Count - 1

                ' Only a similarity above 99.9 returns the database name; anything else returns
                ' the typed line prefixed with "!!!". So "100.0" gives the matched Latin name,
                ' while "087.5" or "Non " gives "!!!" plus MyLatin.
                If Val(SnN(dvTable(i)("Simil"))) > 99.9 Then
                    vTaxaLi = vTaxaLi & vSepar & SnN(dvTable(i)("Latin"))
                Else
                    vTaxaLi = vTaxaLi & vSepar & "!!!" & SnN(dvTable(i)("MyLatin"))
                End If
                ' Names are joined with "ª". The separator is set only after the first item, so
                ' the list has no leading separator.
                vSepar = "ª"
            Next i

            ' outputTaxa is assigned only on success; after an early exit or an exception it keeps
            ' what the caller passed in.
            outputTaxa = vTaxaLi


        Catch ex As Exception
            ' The connection is closed here too because an exception can occur while it is open.
            ' Exceptions raised before the Try, such as from the file read or the cache refresh,
            ' are not caught here.
            If cnnRef IsNot Nothing Then cnnRef.Close()
            exMsg = ErrExplain("FrmMDI TaxaFinder", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TaxaFinder : " & exMsg, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "ERREUR")
        End Try


    End Sub

End Class
