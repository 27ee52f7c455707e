' Taxon-name text utilities for a taxonomy database, plus three single-use maintenance routines.
' TaxNorm is the core of the utilities. It cleans a name with CharWritable, splits the output of
' Structured on ChrW(182) with ParseDelim, filters and rewrites each piece by its leading level
' digit, then rejoins the pieces and restores placeholder characters. TaxWithoutDesc and
' TaxDescOnly split a name produced with withDesc at its {…} description markers. RefreshDomTom
' rebuilds an overseas-distribution comment for each taxon in a Jet table, QQQCanonicalLatin pairs
' repeated-word names with their two-word names through temporary text files, and
' ConvertUTF8toANSI re-encodes a text export.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Threading

Partial Module ModLib

    '================================================================================
    ' Plug-in ne servant actuellement qu'une seule fois
    Public Sub RefreshDomTom()
        Dim nLig As Integer
        Dim TaxoDOMTOM As String
        Dim CdNom As String
        Dim strSQL As String
        Dim ListeCdNom As New List(Of String)
        Dim ListeDomtom As New List(Of String)

        Dim connS As String
        Dim connexion As OleDb.OleDbConnection
        Dim FR As String
        Dim GF As String
        Dim MAR As String
        Dim GUA As String
        Dim SM As String
        Dim SB As String
        Dim SPM As String
        Dim MAY As String
        Dim EPA As String
        Dim REU As String
        Dim SA As String
        Dim PF As String
        Dim TA As String
        Dim TAAF As String
        Dim CLI As String
        Dim NC As String
        Dim WF As String

        Dim champs As String
        ' The column list only drives the SELECT; each column is still read by name below, so the
        ' list and the reads must name the same columns.
        champs = "CD_NOM,FR,GF,MAR,GUA,SM,SB,SPM,MAY,EPA,REU,SA,PF,TA,TAAF,CLI,NC,WF"

        ' Jet 4.0 OLE DB connection string to a fixed .mdb file, with itemdb supplied as the
        ' database password.
        connS = "Provider = Microsoft.Jet.OLEDB.4.0; " _
        & "Data Source = " _
             & "C:\DATA___MANAGEMENT\_INPN\TAXREF18\TAXREF18b.mdb;" _
              & "Persist Security Info=False;" _
             & "Jet OLEDB:Database Password = " & itemdb

        connexion = New OleDb.OleDbConnection(connS)
        connexion.Open()
        MouseWait()
        Try
            MDIMsg("Calcul des domtoms ... (attendre)", "")

            ' First pass: every row is read into two parallel lists instead of being updated
            ' during the read, because the UPDATE commands reuse this connection and cannot run
            ' while this reader is open.
            Using cnt As New OleDb.OleDbCommand("SELECT " & champs & " FROM TREF18", connexion)
                Using rs As OleDb.OleDbDataReader = cnt.ExecuteReader()
                    nLig = 0
                    While rs.Read
                        CdNom = Trim(LnN(rs("CD_NOM")).ToString)

                        FR = Trim(SnN(rs("FR")))
                        GF = Trim(SnN(rs("GF")))
                        MAR = Trim(SnN(rs("MAR")))
                        GUA = Trim(SnN(rs("GUA")))
                        SM = Trim(SnN(rs("SM")))
                        SB = Trim(SnN(rs("SB")))
                        SPM = Trim(SnN(rs("SPM")))
                        MAY = Trim(SnN(rs("MAY")))
                        EPA = Trim(SnN(rs("EPA")))
                        REU = Trim(SnN(rs("REU")))
                        SA = Trim(SnN(rs("SA")))
                        PF = Trim(SnN(rs("PF")))
                        TA = Trim(SnN(rs("TA")))
                        TAAF = Trim(SnN(rs("TAAF")))
                        CLI = Trim(SnN(rs("CLI")))
                        NC = Trim(SnN(rs("NC")))
                        WF = Trim(SnN(rs("WF")))

                        ' Each non-empty status column adds 'Label (value),' in fixed column
                        ' order, e.g. FR = 'P' and REU = 'I' give 'France (P),La Réunion (I),'. A
                        ' row whose columns are all empty keeps an empty string and is still
                        ' written, which clears TAXO_COMMENT.
                        TaxoDOMTOM = ""
                        If FR <> "" Then TaxoDOMTOM = TaxoDOMTOM & "France (" & FR & "),"
                        If GF <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Guyane F. (" & GF & "),"
                        If MAR <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Martinique (" & MAR & "),"
                        If GUA <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Guadeloupe (" & GUA & "),"
                        If SM <> "" Then TaxoDOMTOM = TaxoDOMTOM & "St Martin (" & SM & "),"
                        If SB <> "" Then TaxoDOMTOM = TaxoDOMTOM & "St Barth. (" & SB & "),"
                        If SPM <> "" Then TaxoDOMTOM = TaxoDOMTOM & "St Pierre & M. (" & SPM & "),"
                        If MAY <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Mayotte (" & MAY & "),"
                        If EPA <> "" Then TaxoDOMTOM = TaxoDOMTOM & "I. Eparses (" & EPA & "),"
                        If REU <> "" Then TaxoDOMTOM = TaxoDOMTOM & "La Réunion (" & REU & "),"
                        If SA <> "" Then TaxoDOMTOM = TaxoDOMTOM & "I. Subantarct. (" & SA & "),"
                        If PF <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Polynésie F. (" & PF & "),"
                        If TA <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Terre Adélie (" & TA & "),"
                        If TAAF <> "" Then TaxoDOMTOM = TaxoDOMTOM & "TAAF (" & TAAF & "),"
                        If CLI <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Clipperton (" & CLI & "),"
                        If NC <> "" Then TaxoDOMTOM = TaxoDOMTOM & "N. Calédonie (" & NC & "),"
                        If WF <> "" Then TaxoDOMTOM = TaxoDOMTOM & "Wallis & F. (" & WF & "),"

                        ' Removes the trailing comma left by the last appended entry, so the
                        ' example becomes 'France (P),La Réunion (I)'.
                        If Len(TaxoDOMTOM) > 1 Then
                            If Mid(TaxoDOMTOM, Len(TaxoDOMTOM), 1) = "," Then TaxoDOMTOM = LastCharOff(TaxoDOMTOM)
                        End If

                        ' ListeCdNom and ListeDomtom stay index-aligned: entry i of each list
                        ' comes from the same row.
                        ListeCdNom.Add(CdNom)
                        ListeDomtom.Add(TaxoDOMTOM)

                        ' Progress shows the collected count once every 10,000 rows.
                        nLig = nLig + 1 : If nLig Mod 10000 = 0 Then MDIMsg(ListeCdNom.Count, "")
                    End While
                End Using
            End Using

            Dim i As Integer
            ' Second pass: one UPDATE per collected row, keyed on CD_NOM. CD_NOM is concatenated
            ' as a bare number, while the comment text goes through SON.
            For i = 0 To ListeCdNom.Count - 1

                CdNom = ListeCdNom(i)
                TaxoDOMTOM = ListeDomtom(i)

                strSQL = "UPDATE TREF18 SET TAXO_COMMENT = " & SON(TaxoDOMTOM, False) & " WHERE CD_NOM = " & CdNom

                Using myCommand As New System.Data.OleDb.OleDbCommand(strSQL, connexion)
                    myCommand.ExecuteNonQuery()
                End Using


            Next
            ' Reports how many rows were processed.
            MsgBox(ListeDomtom.Count, MsgBoxStyle.Information, "INFO")

            connexion.Close()

            MDIMsg("... Calcul terminé", "")
            Application.DoEvents()
            Thread.Sleep(2000)
            MDIMsg("", "")
            MouseBack()

        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs after both success and failure, so the connection is closed even when a read or
            ' an update fails; the Catch only shows the message.
            connexion.Close()
        End Try

    End Sub



    '================================================================================
    ' Plug-in ne servant actuellement qu'une seule fois
    Public Sub QQQCanonicalLatin()
        Dim nLig As Integer
        Dim TaxoLatinC As String
        Dim Latin As String
        Dim Seek As Integer
        Dim TaxoId As Integer
        Dim TaxoIdSuiv As Integer
        Dim tBuf As String

        Dim G1 As String
        Dim G2 As String
        Dim G3 As String
        Dim HLG1 As String
        Dim HLG2 As String
        Dim HLG3 As String

        Dim dt As New DataTable

        Dim msg As String

        Dim myWriter As System.IO.StreamWriter
        Dim mySReader As System.IO.StreamReader
        Dim mySReader2 As System.IO.StreamReader
        Dim myReaderWriter As System.IO.StreamWriter

        ' Loads the id, canonical Latin name, synonym id and validity choice of every taxon into
        ' dt.
        msg = ActionMakeDataTable("JETMDBTAXO", dt, "TAXO_ID,TAXO_LATIN_C,TAXO_SYNONYM_ID,TAXO_VALI_CHOI_ID", "OBVEVIO_TAXO", "", "", 0, False, True)

        HLG1 = ""
        HLG2 = ""
        HLG3 = ""

        myWriter = New System.IO.StreamWriter("C:\temp\qqq.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))

        For nLig = 0 To dt.Rows.Count - 1
            TaxoId = LnN(dt.Rows(nLig).Item("TAXO_ID"))
            TaxoLatinC = SnN(dt.Rows(nLig).Item("TAXO_LATIN_C"))
            ' Seek is non-zero when the raw name contains '(doubl', '(dout' or ' x ', and such
            ' names are skipped below.
            Seek = InStr(TaxoLatinC, "(doubl") + InStr(TaxoLatinC, "(dout") + InStr(TaxoLatinC, " x ")

            ' The canonical form of TaxNorm leaves space-separated name words, with no
            ' descriptions or rank terms.
            TaxoLatinC = TaxNorm(TaxoLatinC, False, True)
            ' A row is kept only if its canonical name is non-empty, it has no synonym link, its
            ' validity choice is not 105, and Seek found no marker.
            If TaxoLatinC <> "" And LnN(dt.Rows(nLig).Item("TAXO_SYNONYM_ID")) = 0 And LnN(dt.Rows(nLig).Item("TAXO_VALI_CHOI_ID")) <> 105 And Seek = 0 Then

                ' Pads the name with spaces to 80 characters, so for names of up to 80 characters
                ' the tab and id start at the same column.
                Latin = StrDup(80 - Len(TaxoLatinC), " ")
                Dim G As String() = Split(TaxoLatinC, " ")
                ' Only two kinds of names are written: names of three or more words whose third
                ' word repeats the second (e.g. 'Abies alba alba'), and two-word names (e.g.
                ' 'Abies alba').
                If G.Length >= 3 Then
                    G1 = G(0)
                    G2 = G(1)
                    G3 = G(2)
                    If G(2) = G(1) Then
                        myWriter.WriteLine(TaxoLatinC & Latin & Chr(9) & TaxoId.ToString)
                    End If
                End If
                If G.Length = 2 Then
                    G1 = G(0)
                    G2 = G(1)
                    G3 = "0"
                    myWriter.WriteLine(TaxoLatinC & Latin & Chr(9) & TaxoId.ToString)
                End If
            End If

        Next
        myWriter.Close()

        mySReader = New System.IO.StreamReader("C:\temp\qqq.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
        mySReader.Close()
        ' The working file is sorted into a second file, and the pairing loop below depends on
        ' that order.
        msg = SortTextFile("C:\temp\qqq.txt", "C:\temp\qqq2.txt", True)

        mySReader2 = New System.IO.StreamReader("C:\temp\qqq2.txt", System.Text.Encoding.GetEncoding("iso-8859-1"))
        myReaderWriter = New System.IO.StreamWriter("C:\temp\qqq3.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        ' Third pass over the sorted lines. G1, G2 and G3 hold the first three words, with '0'
        ' meaning a missing word. A blank line sets all three to '0', so it matches nothing.
        Do While mySReader2.Peek() > -1
            tBuf = mySReader2.ReadLine()
            If tBuf <> "" Then
                Dim H As String()
                Dim G As String() = Split(tBuf, Chr(9))
                TaxoLatinC = Trim(G(0))
                TaxoId = Val(G(1))

                H = Split(TaxoLatinC, " ")
                If H.Length >= 3 Then
                    G1 = H(0)
                    G2 = H(1)
                    G3 = H(2)
                End If
                If H.Length = 2 Then
                    G1 = H(0)
                    G2 = H(1)
                    G3 = "0"
                End If
                If H.Length = 1 Then
                    G1 = H(0)
                    G2 = "0"
                    G3 = "0"
                End If
            Else
                G1 = "0"
                G2 = "0"
                G3 = "0"
            End If
            If G1 <> "0" And G2 <> "0" Then
                ' A repeated-word name becomes the current reference: its words go to HLG1–HLG3
                ' and its id goes to TaxoIdSuiv.
                If G3 <> "0" And G2 = G3 Then
                    HLG1 = G1
                    HLG2 = G2
                    HLG3 = G3
                    TaxoIdSuiv = TaxoId
                End If
                ' A two-word name that matches the reference's first two words writes a pair. For
                ' example, reference 'Abies alba alba' with id 12 and 'Abies alba' with id 7 give
                ' '12<tab>Abies alba alba 7' and then '7<tab>Abies alba 0 !'. A pair is found only
                ' when the reference line comes earlier in the sorted file than its two-word name.
                If G3 = "0" And G1 = HLG1 And G2 = HLG2 Then
                    myReaderWriter.WriteLine(TaxoIdSuiv.ToString & Chr(9) & HLG1 & " " & HLG2 & " " & HLG3 & " " & TaxoId.ToString)
                    myReaderWriter.WriteLine(TaxoId.ToString & Chr(9) & G1 & " " & G2 & " " & G3 & " !")
                End If
            End If
        Loop
        mySReader2.Close()
        myReaderWriter.Close()

        MDIMsg("... Recalcul terminé", "")
        Application.DoEvents()
        Thread.Sleep(2000)
        MDIMsg("", "")
        MouseBack()
    End Sub

    '================================================================================
    ' Plug-in ne servant actuellement qu'une seule fois
    Public Sub ConvertUTF8toANSI()

        Dim mySReader As System.IO.StreamReader
        Dim myReaderWriter As System.IO.StreamWriter
        Dim tBuf As String

        ' Reads a UTF-8 export line by line and rewrites it as ISO-8859-1. Characters outside that
        ' code page are written as the encoder's replacement character, and every line, including
        ' the last, ends with WriteLine's newline.
        mySReader = New System.IO.StreamReader("C:\DATA___MANAGEMENT\_INPN\TAXREF15\TAXREFv15.txt", System.Text.Encoding.UTF8)
        myReaderWriter = New System.IO.StreamWriter("C:\DATA___MANAGEMENT\_INPN\TAXREF15\TAXREFv15ANSI.txt", False, System.Text.Encoding.GetEncoding("iso-8859-1"))
        Do While mySReader.Peek() > -1
            tBuf = mySReader.ReadLine()
            myReaderWriter.WriteLine(tBuf)
        Loop
        mySReader.Close()
        myReaderWriter.Close()

        MDIMsg("... Recalcul terminé", "")
        Application.DoEvents()
        Thread.Sleep(2000)
        MDIMsg("", "")
        MouseBack()
    End Sub

    '================================================================================
    Public Function TaxWithoutDesc(ByVal sVar As String) As String
        Dim TaxoS As String
        Dim m As Integer
        Dim Boucle As Integer
        Dim s1 As String

        ' Copies every character that lies outside braces. A '{' starts skipping and the next '}'
        ' stops it, so braces do not nest and an unclosed '{' drops the rest of the string. E.g.
        ' 'Abies {var. x} alba' gives 'Abies  alba'; Trim only touches the ends, so the inner
        ' double space remains.
        TaxoS = ""
        m = 0
        For Boucle = 1 To Len(sVar)
            s1 = Mid(sVar, Boucle, 1)
            If s1 = "{" Then m = 1
            If s1 = "}" Then m = 0

            If s1 <> "{" And s1 <> "}" And m <> 1 Then TaxoS = TaxoS & s1
        Next Boucle

        TaxWithoutDesc = Trim(TaxoS)

    End Function


    '================================================================================
    Public Function TaxDescOnly(ByVal sVar As String) As String
        Dim TaxoS As String
        Dim m As Integer
        Dim Boucle As Integer
        Dim s1 As String

        ' Mirror of TaxWithoutDesc that keeps only the characters inside braces, so 'Abies {var.
        ' x} alba' gives 'var. x'. Several braced parts are joined with nothing between them.
        TaxoS = ""
        m = 0
        For Boucle = 1 To Len(sVar)
            s1 = Mid(sVar, Boucle, 1)
            If s1 = "{" Then m = 1
            If s1 = "}" Then m = 0

            If s1 <> "{" And s1 <> "}" And m = 1 Then TaxoS = TaxoS & s1
        Next Boucle

        TaxDescOnly = Trim(TaxoS)

    End Function

    '================================================================================
    Public Function CharCount(ByVal sVar As String, ByVal sChar As String) As Integer
        ' Counts by the drop in length after removing sChar, so 'a,b,c' with ',' gives 2. For a
        ' multi-character sChar the result is the number of occurrences times its length.
        CharCount = Len(sVar) - Len(Replace(sVar, sChar, ""))
    End Function

    '================================================================================
    Public Function CharWritable(ByVal sVar As String) As String
        Dim i As Integer
        Dim New1 As String
        Dim s1 As String


        ' Asc code 160 becomes a space and 173 becomes a hyphen, then codes below 32 and code 127
        ' are dropped. The result is trimmed, so a name ending in code 160 loses that character.
        New1 = ""
        For i = 1 To Len(sVar)
            s1 = Mid(sVar, i, 1)
            If Asc(s1) = 160 Then s1 = " "
            If Asc(s1) = 173 Then s1 = "-"
            If Asc(s1) >= 32 And Asc(s1) <> 127 Then New1 = New1 & s1
        Next

        CharWritable = Trim(New1)
    End Function

    '================================================================================
    Sub ParseDelim(ByVal TheLine As String _
   , ByVal TheChars As String _
   , ByRef nValues As Integer _
   , ByRef TheValue() As String)
        ' Splits TheLine on the whole string TheChars into TheValue(1) to TheValue(nValues), each
        ' trimmed. Index 0 is never written, and the caller must size TheValue for every piece.
        ' E.g. 'a; b;' with ';' gives 'a', 'b' and a last empty piece, with nValues = 3.
        Try

            Dim i, intPos As Integer
            nValues = 0
            Dim nlc As Integer
            ' nlc is the delimiter length minus one, used to step past the whole delimiter when
            ' cutting off the remainder.
            nlc = Len(TheChars) - 1

            ' A blank line yields no pieces at all, rather than one empty piece.
            If Trim(TheLine) = "" Then
                nValues = 0
                Exit Sub
            End If

            ' At most 9998 delimiters are consumed; whatever text remains always becomes the final
            ' piece.
            For i = 1 To 9998
                intPos = InStr(TheLine, TheChars)

                If intPos > 0 Then
                    nValues = nValues + 1
                    Dim strTemp As String
                    strTemp = Trim(Mid(TheLine, 1, intPos - 1))
                    TheValue(nValues) = strTemp
                    TheLine = Trim(Mid(TheLine, intPos + nlc + 1, Len(TheLine) - intPos - nlc))
                Else
                    Exit For
                End If
            Next i
            nValues = nValues + 1
            Dim sTemp As String
            sTemp = TheLine
            TheValue(nValues) = Trim(sTemp)

        Catch ex As Exception

            ' A failure, such as TheValue being too small, is shown in a message box, and nValues
            ' keeps the count reached when the error occurred.
            exMsg = ErrExplain("ModLib ParseDelim", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans ParseDelim : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            Exit Sub
        End Try


    End Sub

    '================================================================================
    Public Function TaxNorm(ByVal sVar As String, Optional withDesc As Boolean = False, Optional canonicalForm As Boolean = False) As String
        Dim TaxoS As String
        Dim TaxoS2 As String
        Dim TaxoS3 As String
        Dim TaxoP As String
        Dim Pos1 As Integer
        Dim Pos2 As Integer
        Dim Boucle As Integer
        Dim NumNiveau As String
        Dim Ni As Integer
        Dim nPart As Integer
        Dim Temp() As String

        ' Temp has slots 0 to 99, so this call can hold at most 99 pieces; more than that fails
        ' inside ParseDelim.
        TaxoS2 = ""
        ReDim Temp(99)

        sVar = CharWritable(sVar)

        ' The code below takes the first character of each piece as its level and strips the first
        ' and last characters to get the text.
        TaxoS3 = "0" & Structured(sVar)
        Call ParseDelim(TaxoS3, ChrW(182), nPart, Temp)

        TaxoS = ""
        Ni = 0

        Dim G1, G2, G3 As String
        ' If the second piece is a level-1 parenthesized Latin word, it is merged into the first.
        ' G1 loses its last character, then a space, G2 without its first and last characters, and
        ' '0' are appended; e.g. '0Abies0' and '1(alba)1' give '0Abies (alba)0'. The check Len(G2)
        ' > 4 ensures IsLatin receives at least one character.
        G1 = Temp(1) : G2 = Temp(2) : G3 = ""
        If G2 <> "" And Len(G2) > 4 Then
            If G2 Like "1(*)1" And IsLatin(Mid(G2, 3, Len(G2) - 4)) Then
                Temp(1) = Mid(G1, 1, Len(G1) - 1) & " " & Mid(G2, 2, Len(G2) - 2) & "0"
            End If
        End If

        ' The loop stops at nPart - 1, so the last piece from ParseDelim is never processed.
        ' Level-1 pieces are skipped, and Ni counts every other piece, including pieces blanked
        ' below, so a piece's separator depends on its position rather than on what was kept.
        For Boucle = 1 To nPart - 1
            TaxoS3 = Temp(Boucle)
            NumNiveau = Mid(TaxoS3, 1, 1)

            If InStr("0,2,3,4,5,6,7,8,9", NumNiveau) > 0 Then

                Ni = Ni + 1

                Select Case NumNiveau
                    ' A level-3 piece is kept as it is only in the 'Gp.' form. Otherwise it is
                    ' dropped, or with withDesc it is wrapped in braces so that TaxWithoutDesc and
                    ' TaxDescOnly can separate it.
                    Case "3" ' Espece canonique
                        If Not (TaxoS3 Like "3(* Gp.)3") Then
                            If withDesc = False Then
                                TaxoS3 = ""
                            Else
                                TaxoS3 = NumNiveau & "{" & Mid(TaxoS3, 2, Len(TaxoS3) - 2) & "}" & NumNiveau
                            End If
                        End If
                        ' canonicalForm overrides withDesc and removes every level-3, 4, 6, 7 and
                        ' 9 piece.
                        If canonicalForm Then TaxoS3 = ""
                    Case "4" ' super espece
                        ' Rank words are reduced to fixed abbreviations by their first letter: f
                        ' becomes 'f.', v becomes 'var.', s becomes 'ssp.', and 'convar' also
                        ' becomes 'var.'; any other rank word passes through unchanged.
                        If Mid(TaxoS3, 2, 1) = "f" Then TaxoS3 = "4f.4"
                        If Mid(TaxoS3, 2, 1) = "v" Then TaxoS3 = "4var.4"
                        If Mid(TaxoS3, 2, 1) = "s" Then TaxoS3 = "4ssp.4"
                        If Mid(TaxoS3, 2, 6) = "convar" Then TaxoS3 = "4var.4"
                        If canonicalForm Then TaxoS3 = ""
                    Case "7" ' Infra-espèce
                        ' Same rank mapping as level 4, written with level digit 7.
                        If Mid(TaxoS3, 2, 1) = "f" Then TaxoS3 = "7f.7"
                        If Mid(TaxoS3, 2, 1) = "v" Then TaxoS3 = "7var.7"
                        If Mid(TaxoS3, 2, 1) = "s" Then TaxoS3 = "7ssp.7"
                        If Mid(TaxoS3, 2, 6) = "convar" Then TaxoS3 = "7var.7"
                        If canonicalForm Then TaxoS3 = ""
                    ' Levels 6 and 9 follow the same drop-or-brace rule as level 3, without the
                    ' Gp. exception.
                    Case "6", "9"
                        If withDesc = False Then
                            TaxoS3 = ""
                        Else
                            TaxoS3 = NumNiveau & "{" & Mid(TaxoS3, 2, Len(TaxoS3) - 2) & "}" & NumNiveau
                        End If
                        If canonicalForm Then TaxoS3 = ""
                End Select

                If TaxoS3 <> "" Then
                    ' Strips the level digits from both ends. The first counted piece is followed
                    ' by ChrW(186), the second by ChrW(182) and later ones by a space; with
                    ' canonicalForm, every piece is followed by a space.
                    TaxoS2 = Mid(TaxoS3, 2, Len(TaxoS3) - 2)
                    Select Case Ni
                        Case 1
                            TaxoP = TaxoS2 & ChrW(186)
                            If canonicalForm Then TaxoP = TaxoS2 & " "
                        Case 2 ' infraespecifique
                            TaxoP = TaxoS2 & ChrW(182)
                            If canonicalForm Then TaxoP = TaxoS2 & " "
                        Case Else
                            If TaxoS2 <> "" Then
                                TaxoP = TaxoS2 & " "
                            Else
                                TaxoP = ""
                            End If
                    End Select
                    TaxoS = TaxoS & TaxoP

                End If
            End If
        Next Boucle

        TaxoS = Trim(TaxoS)

        ' Applies when the result contains both markers, ends with ChrW(182), and its middle part
        ' is not quoted. Without withDesc, the middle part is cut off, keeping text up to and
        ' including ChrW(186), unless it is Latin and starts with a lowercase a–z letter.
        If TaxoS Like "*" & ChrW(186) & "*" & ChrW(182) And Not TaxoS Like "*" & ChrW(186) & "'*'" & ChrW(182) And Not TaxoS Like "* #complexe" Then
            Pos1 = InStr(TaxoS, ChrW(186))
            Pos2 = InStr(TaxoS, ChrW(182))
            TaxoS2 = Mid(TaxoS, Pos1 + 1, Pos2 - Pos1 - 1)
            If withDesc = False Then
                If Not IsLatin(TaxoS2) Or InStr("abcdefghijklmnopqrstuvwxyz", Mid(TaxoS2, 1, 1)) = 0 Then TaxoS = Mid(TaxoS, 1, Pos1)
            Else
                TaxoS = Mid(TaxoS, 1, Pos1 + Len(TaxoS2) + 1)
            End If
        End If

        ' '[#]' makes '#' literal in Like. A cleaned input ending in ' #complexe' replaces
        ' everything built above, e.g. 'Rubus fruticosus #complexe' returns 'Rubus fruticosus' &
        ' ChrW(186) & '#complexe', and only the replacements below still apply.
        If sVar Like "* [#]complexe" Then
            Pos1 = InStr(sVar, " #complexe")
            TaxoS = Mid(sVar, 1, Pos1 - 1) & ChrW(186) & "#complexe"
        End If

        ' Restores placeholders: a '+' after author particles such as 'De' or 'Van' becomes a
        ' space, '+&+' becomes ' & ', and any remaining '++' keeps one '+'.
        TaxoS = Replace(TaxoS, "De+", "De ")
        TaxoS = Replace(TaxoS, "Du+", "Du ")
        TaxoS = Replace(TaxoS, "Des+", "Des ")
        TaxoS = Replace(TaxoS, "Von+", "Von ")
        TaxoS = Replace(TaxoS, "Van+", "Van ")
        TaxoS = Replace(TaxoS, "Der+", "Der ")
        TaxoS = Replace(TaxoS, "Della+", "Della ")
        TaxoS = Replace(TaxoS, "Dalla+", "Dalla ")

        TaxoS = Replace(TaxoS, "+&+", " & ")
        TaxoS = Replace(TaxoS, "++", "+ ")

        ' 'xz' becomes 'x ', the '$' in 'sp.$nov.' and 'ncertae$sedis' becomes a space, and the
        ' 'ù' sequences become "c'h", 'saint-' and 'st.-'.
        TaxoS = Replace(TaxoS, "xz", "x ")
        TaxoS = Replace(TaxoS, "sp.$nov.", "sp. nov.")
        TaxoS = Replace(TaxoS, "ncertae$sedis", "ncertae sedis")

        TaxoS = Replace(TaxoS, "cùùùh", "c'h")
        TaxoS = Replace(TaxoS, "saintù", "saint-")
        TaxoS = Replace(TaxoS, "stùù", "st.-")
        ' This is a single pass in which each pair of spaces becomes one, so a run of four spaces
        ' ends as two.
        TaxoS = Replace(TaxoS, "  ", " ")

        TaxNorm = Trim(TaxoS)

        Pos1 = InStr(sVar, "(doublon")

    End Function


End Module
