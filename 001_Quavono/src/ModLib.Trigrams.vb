Imports System.IO
Imports System.Text

Partial Module ModLib



#Region "Misc. string manipulations"
    ''' <summary>
    ''' Only the first character may be an ASCII capital; every later character must be in sChars.
    ''' An empty string returns True.
    ''' </summary>
    Function IsLatin(sVar As String) As Boolean
        ' teste si les caractères de la string sont tous Latin (y compris diacritiques) ou non
        Dim iBcl, iCpt As Integer
        Dim ch, sChars, sCaps As String

        sChars = "abcdefghijklmnopqrstuvwxyzùëüöïñèé-"
        sCaps = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        IsLatin = True
        iCpt = 0
        For iBcl = 1 To Len(sVar)
            ch = Mid(sVar, iBcl, 1)
            If iBcl = 1 Then
                If InStr(sChars, ch) = 0 And InStr(sCaps, ch) = 0 Then
                    iCpt = iCpt + 1
                End If
            Else
                If InStr(sChars, ch) = 0 Then
                    iCpt = iCpt + 1
                End If
            End If
        Next

        If iCpt > 0 Then
            IsLatin = False
        End If
    End Function

    Function IsCapLatin(sVar As String) As Boolean
        ' teste si le premier caractère  de la string est un caractere latin majuscule
        Dim sFirLe As String
        Dim sCaps As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

        ' With an empty string, InStr returns 1, so the result is True.
        sFirLe = Mid(sVar, 1, 1)
        IsCapLatin = True
        If InStr(sCaps, sFirLe) = 0 Then
            IsCapLatin = False
        End If
    End Function

    Function Structured(sVar As String) As String
        Dim sChar, sAll As String
        Dim cGroup(99) As Integer
        Dim sTyp(99) As String
        Dim iBcl, iLast, iInd, i, iCurr, iTyp, iPrev, iNext, p, s As Integer
        Dim sTmp As String
        Dim sCaps As String
        Dim sVar_ As String

        '##################################################################################################
        ' Comme cette fonction s'applique sur des noms avec une syntaxe bien définie
        ' il n'est pas nécessaire de réaliser un parse récursif.
        ' D'autre part, la clarté de la fonction n'en sera que meilleur.
        '##################################################################################################

        sCaps = "ABCDEFGHIJKLMNOPQRSTUVWXYZÉÈÀÇÙÂÊÎÛÔÄËÜÏÖÆØ["

        ' les types de groupement de mots ont les codes suivants :
        ' première lettre majuscule (éventuellement précédée de parenthèses) = Genre 1
        ' mot latin en minuscule = epithète 2 ; mot supra-generique 1
        ' suivi par exemple de "nov.sp." = variété, espèce ou sous-espèce
        ' donc un epithet suivi par exemple d'un "sp. nov." sera dans le même groupe que "var."
        ' etc...
        '##################################################################################################

        sAll = "_var._[var.]_n-var._cv._convar._t.infr._subvar._subf._subsp._[subsp.]_n-subsp._ssp._race_f.sp._f.ssp._f._fa._fo._gr._subfo._proles_b._ab._" &
            "ß_%_typus_sp.$nov._n-proles_n-fa"

        ' sVar_ keeps the spaced form of the name because Epithet looks for "sp. nov." in it, and
        ' sTmp is about to turn that phrase into "sp.$nov.".
        sTmp = TrimAllSpaces(sVar)
        sVar_ = sTmp

        ' à des fins de simplification du parse, on introduit des marqueurs pour reconnaitre les delimiteurs complexes
        ' puis, on enregistre leur position

        sTmp = Replace(sTmp, " d'", " D'")
        ' A name particle is fused to the next word with "+" and capitalised. The space split then
        ' keeps "De+Candolle" as one token, and the capital and the "+" keep it from passing as an
        ' epithet.
        sTmp = Replace(sTmp, " de ", " De+")
        sTmp = Replace(sTmp, " du ", " Du+")
        sTmp = Replace(sTmp, " des ", " Des+")
        sTmp = Replace(sTmp, " von ", " Von+")
        sTmp = Replace(sTmp, " van ", " Van+")
        sTmp = Replace(sTmp, " der ", " Der+")
        sTmp = Replace(sTmp, " della ", " Della+")
        sTmp = Replace(sTmp, " dalla ", " Dalla+")
        sTmp = Replace(sTmp, " De ", " De+")
        sTmp = Replace(sTmp, " Du ", " Du+")
        sTmp = Replace(sTmp, " Des ", " Des+")
        sTmp = Replace(sTmp, " Von ", " Von+")
        sTmp = Replace(sTmp, " Van ", " Van+")
        sTmp = Replace(sTmp, " Der ", " Der+")
        sTmp = Replace(sTmp, " Della ", " Della+")
        sTmp = Replace(sTmp, " Dalla ", " Dalla+")

        ' The capital A stops "and" from being read as a lowercase epithet between author names.
        sTmp = Replace(sTmp, " and ", " And ")
        sTmp = Replace(sTmp, " & ", "+&+")

        ' The hybrid sign is glued to the following word, so the hybrid epithet stays a single
        ' token.
        sTmp = Replace(sTmp, " x ", " xz")
        sTmp = Replace(sTmp, " x-", " xz")
        sTmp = Replace(sTmp, " X ", " xz")
        sTmp = Replace(sTmp, "+ ", "++")
        ' The phrase becomes one token so it matches the "sp.$nov." entry in sAll. The display
        ' step near the end turns it back.
        sTmp = Replace(sTmp, "sp. nov.", "sp.$nov.")

        ' pour les sous-genres littéraires. ex: Ceratium (Furca) praelongum var. container
        ' ici il faut réaliser la transformation inverse
        sTmp = Replace(sTmp, "ncertae sedis", "ncertae$sedis")

        ' procédure préventive pour les lieux avec "apostrophe", exemple Hostun-Saint-Martin
        ' on remplace la lettre précédant l'apostrophe et l'apostrophe lui même
        sTmp = Replace(sTmp, "c'h", "cùùùh")
        sTmp = Replace(sTmp, "saint-", "saintù")
        sTmp = Replace(sTmp, "st.-", "stùù")

        ' marqueurs spécifiques pour "x moltkiana" fini par "x$moltkiana"
        If Mid(sTmp, 1, 2) = "x " Then
            ' Keeps at most 255 characters after the leading hybrid sign.
            sTmp = "x$" + Trim(Mid(sTmp, 3, 255))
        End If

        If Mid(sTmp, 1, 2) = "X " Then
            sTmp = "x$" + Trim(Mid(sTmp, 3, 255))
        End If

        ' par un parse simple et implacable, on trouve les composants du nom savant
        ParseDelim(sTmp, " ", iTyp, sTyp)

        ' on enregistre au passage les marqueurs pour restitution a la fin
        For iBcl = 1 To iTyp
            ' -1 marks a word not yet placed. cGroup(0) stays 0, which the fill loop below relies
            ' on when p is 0.
            cGroup(iBcl) = -1
        Next iBcl

        ' 4 étapes : 1 = genre, 2 = epithete, 3 = sous - espèce, 4 = variété /(espèce)
        ' Micropucus vasorum, Dicosmocercus laticaudatus var. hyeropterus, Entosiphon ovatum sulcatum
        ' Micropucus vasorum sp.nov., Dicosmocercus laticaudatus var. hyeropterus forma band

        ' 1ère étape : le genre
        For iBcl = 1 To 3
            If iBcl = 1 Then
                cGroup(1) = 0
                iLast = 1
            ElseIf iBcl = 2 Then
                sChar = "!!!"
                ' More than two characters are needed so that removing the parentheses leaves at
                ' least one letter.
                If Len(sTyp(2)) > 2 Then
                    sChar = Mid(sTyp(2), 2, Len(sTyp(2)) - 2)
                End If

                ' A parenthesised capitalised Latin word is a subgenus (code 1) only when the next
                ' word does not start with a capital. The word after it then becomes the epithet
                ' (code 3 step).
                If sTyp(2) Like "(*)" And IsLatin(sChar) And IsCapLatin(sChar) Then
                    sTmp = Mid(sTyp(3), 1, 1)
                    If InStr(sCaps, sTmp) = 0 Then
                        cGroup(2) = 1
                        iLast = 2
                    End If
                Else
                    ' on est dans le cas du nom infrageneriques
                    If IsLatin(sTyp(2)) Then
                        cGroup(2) = 2
                        iLast = 2
                    End If
                End If
            ElseIf iBcl = 3 Then
                If cGroup(2) = 1 Then
                    cGroup(3) = 2
                    iLast = 3
                End If
            End If
        Next iBcl

        ' on positionne la ou les epithetes par rapport au genre
        For i = iLast + 1 To iTyp
            ' Wrapping the token in "_" forces an exact match against a whole entry of sAll. The
            ' first rank marker found gets code 4 and the word after it code 5.
            If InStr(sAll, "_" + sTyp(i) + "_") <> 0 Then
                ' note : au genre suit toujours l'epithete
                ' on verifie s'il n'est pas devenu la race geo ou la f. sp.
                If Not Identified(4, iTyp, cGroup) Then
                    p = i
                    cGroup(i) = 4
                    ' When the marker is the last word, this writes one slot past iTyp.
                    cGroup(i + 1) = 5
                    iLast = i + 1
                    Exit For
                End If
            End If
        Next i

        ' pour les noms tout latin : le pseudo epithete on gere la race geo ou la f. sp.
        For i = iLast + 1 To iTyp
            If InStr(sAll, "_" + sTyp(i) + "_") <> 0 Then
                If Not Identified(6, iTyp, cGroup) Then
                    ' Note : ètape qui suit toujours le pseudo epithete
                    s = i
                    ' A second rank marker after the first gets code 7, and the word after it code
                    ' 8.
                    cGroup(i) = 7
                    cGroup(i + 1) = 8
                    iLast = i + 1
                    Exit For
                End If
            End If
        Next i

        ' 2eme étape : controle positionel des espèces et variétés
        For iBcl = 1 To 2

            ' controle positionel des espèces/variétés
            ' ===============================================================
            ' recup du 1er element parse non encore positionne
            iCurr = 0
            iPrev = 0 ' Previous
            iNext = 0 ' Next

            ' Each of the two passes takes the first unplaced word and marks it -2. The loop below
            ' then claims the run of unplaced words right after it. iNext is the first word of
            ' that run, and iPrev the last, or 0 when the run is empty, so the For loops using
            ' iNext To iPrev do nothing.
            For i = 1 To iTyp
                If cGroup(i) = -1 Then
                    iCurr = i
                    cGroup(i) = -2
                    Exit For
                End If
            Next

            If (iCurr > 0) Then
                iNext = iCurr + 1
                iPrev = 0

                For i = iCurr + 1 To iTyp
                    If cGroup(i) < 0 Then
                        If (i = iCurr + 1) Then
                            iPrev = iCurr + 1
                        Else
                            iPrev += 1
                        End If

                        cGroup(i) = -2
                    Else
                        Exit For
                    End If
                Next
            End If

            ' This word[code] trace is rebuilt after each pass and overwritten before the return.
            ' sVar is ByVal, so the caller's string is unchanged.
            sVar = ""
            For i = 1 To iTyp
                sVar += sTyp(i) + "[" + CStr(cGroup(i)) + "]"
            Next
            sVar = sVar

            If iCurr > 0 Then
                ' sous - espèce voire espèce complète (ex: Dicosmocercus laticaudatus)
                If Not Identified(4, iTyp, cGroup) And Not Identified(7, iTyp, cGroup) Then
                    If Epithet(sTyp(iCurr), sVar_) Then
                        cGroup(iCurr) = 5
                        ' sous-espèce situé auprès de l'espèce
                        If Epithet(sTyp(iNext), sVar_) Then
                            cGroup(iNext) = 8

                            For iInd = (iNext + 1) To iPrev
                                cGroup(iInd) = 9
                            Next
                        Else
                            For iInd = iNext To iPrev
                                cGroup(iInd) = 6
                            Next
                        End If
                    Else
                        ' on n'est pas dans le cas précédent
                        cGroup(iCurr) = 3
                        For iInd = iNext To iPrev
                            cGroup(iInd) = 3
                        Next
                    End If
                Else
                    ' cours supérieur groupe par groupe
                    If Identified(4, iTyp, cGroup) And Identified(7, iTyp, cGroup) Then
                        If iCurr < p Then
                            cGroup(iCurr) = 3
                            For iInd = iNext To iPrev
                                cGroup(iInd) = 3
                            Next
                        End If
                        If iCurr > p And iCurr < s Then
                            cGroup(iCurr) = 6
                            For iInd = iNext To iPrev
                                cGroup(iInd) = 6
                            Next
                        End If
                        If iCurr > s Then
                            cGroup(iCurr) = 9
                            For iInd = iNext To iPrev
                                cGroup(iInd) = 9
                            Next
                        End If
                    Else
                        ' une partie des espèces a déjà été assignée
                        If iCurr < p Then
                            If Epithet(sTyp(iCurr), sVar_) Then
                                cGroup(iCurr) = 5
                                For iInd = iNext To iPrev
                                    cGroup(iInd) = 9999
                                Next
                                cGroup(p) = 7
                                cGroup(p + 1) = 8
                            Else
                                cGroup(iCurr) = 3
                                For iInd = iNext To iPrev
                                    cGroup(iInd) = 3
                                Next
                            End If
                        Else
                            ' la sous-espèce clot, soit une serie, soit une nouvelle sous-espèce
                            If Epithet(sTyp(iCurr), sVar_) Then
                                cGroup(iCurr) = 8
                                For iInd = iNext To iPrev
                                    cGroup(iInd) = 9
                                Next
                            Else
                                ' Words that are not epithets join the author group of the first
                                ' marker, two codes above it.
                                cGroup(iCurr) = cGroup(p) + 2
                                For iInd = iNext To iPrev
                                    cGroup(iInd) = cGroup(p) + 2
                                Next
                            End If
                        End If
                    End If
                End If
            End If

            sVar = ""
            For i = 1 To iTyp
                sVar += sTyp(i) + "[" + CStr(cGroup(i)) + "]"
            Next
            sVar = sVar

        Next iBcl

        ' on complete avec des 9
        iCurr = 0
        iPrev = 0
        iNext = 0

        ' première variété suivant le dernier groupe taxon
        For i = p To iTyp
            If cGroup(i) = -1 Then
                iCurr = i
                cGroup(i) = 9

                Exit For
            End If
        Next i

        If iCurr > 0 Then
            iNext = iCurr + 1
            iPrev = 0

            For i = iCurr + 1 To iTyp
                If cGroup(i) < 0 Then
                    If i = iCurr + 1 Then
                        iPrev = iCurr + 1
                    Else
                        iPrev += 1
                    End If

                    cGroup(i) = 9
                Else
                    Exit For
                End If
            Next
        End If

        ' conrtole que tout groupe est visible
        For i = 2 To iTyp
            ' 9999 flags a word that no rule placed. Adding 1000 flags a code lower than the
            ' previous word's code. Because the raised value is compared next, one drop also
            ' raises the words after it.
            If (cGroup(i) < 0) Then
                cGroup(i) = 9999
            End If

            If (cGroup(i) < cGroup(i - 1)) Then
                cGroup(i) += 1000 ' (affichage rouge)
            End If
        Next

        ' A word is followed by its code, "¶" and the next code only where the code changes.
        ' Example: "Ceratium furca" gives 0 then 2, so the result is "Ceratium0¶2furca2¶".
        sVar = ""
        For i = 2 To iTyp
            If (cGroup(i) <> cGroup(i - 1)) Then
                sVar += sTyp(i - 1) + Format((cGroup(i - 1)), "") + "¶" + Format((cGroup(i)), "")
            Else
                sVar += sTyp(i - 1) + " "
            End If
        Next
        sVar += sTyp(iTyp) + Format((cGroup(iTyp)), "") + "¶"
        ' marqueurs spécifiques pour "x sellowiana" transformé en "x sellowiana" pour affichage
        sVar = Replace(sVar, "x$", "x ")
        sVar = Replace(sVar, "+$", "+ ")
        sVar = Replace(sVar, "sp.$nov.", "sp. nov.")
        sVar = Replace(sVar, "sens$", "sensu")

        Structured = Trim(sVar)
    End Function

    Function Epithet(sVar As String, all As String) As Boolean
        ' teste si la string est un epithete ou non
        Dim iBcl As Integer
        Dim sChar, sTmp As String
        Dim sChars As String = "abcdefghijklmnopqrstuvwxyzéèàçùâêîûôäëüïöæœ-$"

        Epithet = True
        sTmp = TrimAllSpaces(sVar)
        ' Chr uses the system ANSI code page. Under Windows-1252, 146 is the right single
        ' quotation mark, mapped here to a plain apostrophe.
        sTmp = Replace(sTmp, Chr(146), "'") ' pour reconnaitre les noms caères comme d' " ..."
        ' Tokens shorter than three characters are never epithets. A name in single quotes is
        ' accepted without the letter test.
        If Len(sTmp) < 3 Then
            Epithet = False
        Else
            If Mid(sTmp, 1, 1) = "'" And Mid(sTmp, Len(sTmp), 1) = "'" Then
                If InStr(all, "sp. nov.") > 0 Then
                    Epithet = True
                End If
            Else
                For iBcl = 1 To Len(sTmp)
                    sChar = Mid(sTmp, iBcl, 1)
                    If InStr(sChars, sChar) = 0 Then
                        Epithet = False
                        Exit For
                    End If
                Next
                ' These all-lowercase words are citation or name terms, not epithets.
                If UCase(sTmp) = "SENSU" Then
                    Epithet = False
                End If
                If UCase(sTmp) = "AUCT" Then
                    Epithet = False
                End If
                If UCase(sTmp) = "VAN" Then
                    Epithet = False
                End If
                If UCase(sTmp) = "NON" Then
                    Epithet = False
                End If
            End If
        End If
    End Function

    Function Identified(ByRef Index As Integer, ByRef inwords As Integer, ByRef ijtaken() As Integer) As Boolean
        Dim Kbcl As Integer

        ' index = 4 : variete ou sous-espece (pas sous-groupe!) formellement nommés
        ' index = 7 : variete ou sous-espece (pas sous-groupe!) en binomial

        Identified = False
        ' Only reads the arrays; returns True when any of the first inwords slots holds Index.
        For Kbcl = 1 To inwords
            If ijtaken(Kbcl) = Index Then
                Identified = True
                Exit For
            End If
        Next Kbcl
    End Function

    ''' <summary>
    ''' Returns the restricted Damerau-Levenshtein distance (an adjacent swap counts 1), or -1 once
    ''' it would exceed maxDistance. Example: "abcd" and "acbd" give 1.
    ''' </summary>
    Function DamLev(s As String, t As String, Optional maxDistance As Integer = Int32.MaxValue) As Integer
        If String.IsNullOrEmpty(s) Then
            Return If(t Is Nothing, 0, t.Length)
        ElseIf String.IsNullOrEmpty(t) Then
            Return s.Length
        End If

        ' s is always the shorter string, so the rows are as long as t.
        If s.Length > t.Length Then
            Dim temp As String = s
            s = t
            t = temp
        End If

        Dim sLen As Integer = s.Length
        Dim tLen As Integer = t.Length
        ' The common suffix, then the common prefix, cannot change the distance, so both are
        ' dropped. s is not cut down; its remaining part is read at start + j.
        Do While (sLen > 0) AndAlso (s(sLen - 1) = t(tLen - 1))
            sLen -= 1
            tLen -= 1
        Loop
        Dim start As Integer = 0
        ' When s was all suffix, sLen is 0 and the result is the leftover length of t, or -1 when
        ' that exceeds a non-negative maxDistance.
        If (s(0) = t(0)) OrElse (sLen = 0) Then
            Do While (start < sLen) AndAlso (s(start) = t(start))
                start += 1
            Loop
            sLen -= start
            tLen -= start
            If sLen = 0 Then
                Return If(maxDistance < 0 OrElse tLen <= maxDistance, tLen, -1)
            End If
            t = t.Substring(start, tLen)
        End If
        Dim lenDiff As Integer = tLen - sLen
        ' A negative or oversized limit means no limit. Otherwise a length gap larger than the
        ' limit already exceeds it.
        If (maxDistance < 0) OrElse (maxDistance > tLen) Then
            maxDistance = tLen
        ElseIf lenDiff > maxDistance Then
            Return -1
        End If

        Dim v0((tLen - 1)) As Integer
        Dim v2((tLen - 1)) As Integer
        Dim j As Integer = 0
        ' Cells outside the band start at maxDistance + 1, so they can never win a minimum.
        Do While (j < maxDistance)
            v0(j) = j + 1
            j += 1
        Loop
        Do While (j < tLen)
            v0(j) = maxDistance + 1
            j += 1
        Loop
        ' Only columns within maxDistance of the diagonal are computed. jStart and jEnd slide that
        ' band one column per row.
        Dim jStartOffset As Integer = maxDistance - (tLen - sLen)
        Dim haveMax As Boolean = maxDistance < tLen
        Dim jStart As Integer = 0
        Dim jEnd As Integer = maxDistance
        Dim sChar As Char = s(0)
        Dim current As Integer = 0
        j = 0
        Do While (j < sLen)
            Dim prevsChar As Char = sChar
            sChar = s(start + j)
            Dim tChar As Char = t(0)
            Dim left As Integer = j
            current = left + 1
            Dim nextTransCost As Integer = 0
            If (j > jStartOffset) Then
                jStart += 1
            End If
            If (jEnd < tLen) Then
                jEnd += 1
            End If
            Dim i As Integer = jStart
            Do While (i < jEnd)
                Dim above As Integer = current
                Dim thisTransCost As Integer = nextTransCost
                nextTransCost = v2(i)
                v2(i) = InlineAssignHelper(current, left)
                left = v0(i)
                Dim prevtChar As Char = tChar
                tChar = t(i)
                If sChar <> tChar Then
                    If (left < current) Then
                        current = left
                    End If
                    If (above < current) Then
                        current = above
                    End If
                    current += 1
                    ' A swap of two adjacent characters is priced from the cell two rows and two
                    ' columns back, which v2 holds.
                    If (j <> 0) AndAlso (i <> 0) AndAlso (sChar = prevtChar) AndAlso (prevsChar = tChar) Then
                        thisTransCost += 1
                        If (thisTransCost < current) Then
                            current = thisTransCost
                        End If
                    End If
                End If
                v0(i) = current
                i += 1
            Loop
            ' Once the cell on the target diagonal passes the limit, no later row can bring it
            ' back down.
            If haveMax AndAlso (v0(j + lenDiff) > maxDistance) Then
                Return -1
            End If
            j += 1
        Loop

        Return If(current <= maxDistance, current, -1)
    End Function

    Private Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

    Private Function MAX(a As Integer, b As Integer) As Integer
        Return If((a > b), a, b)
    End Function

    Function MaxInt(a As Integer, b As Integer) As Integer
        Return If((a > b), a, b)
    End Function

    Function Capitalize(sVar As String) As String
        ' Renvoie une string TOUTE en capitales ; les caractères diacritiques si frequents en latin/français
        Dim sTmp, sCap As String

        Capitalize = ""
        ' Blank input returns "". Only the listed accents are removed; letters such as Æ or Ø stay
        ' as they are.
        If Trim(sVar) <> "" Then
            sTmp = UCase(sVar)
            sTmp = Replace(sTmp, "À", "A")
            sTmp = Replace(sTmp, "Â", "A")
            sTmp = Replace(sTmp, "Ä", "A")
            sTmp = Replace(sTmp, "Ç", "C")
            sTmp = Replace(sTmp, "È", "E")
            sTmp = Replace(sTmp, "É", "E")
            sTmp = Replace(sTmp, "Ê", "E")
            sTmp = Replace(sTmp, "Ë", "E")
            sTmp = Replace(sTmp, "Î", "I")
            sTmp = Replace(sTmp, "Ï", "I")
            sTmp = Replace(sTmp, "Ô", "O")
            sTmp = Replace(sTmp, "Ö", "O")
            sTmp = Replace(sTmp, "Ù", "U")
            sTmp = Replace(sTmp, "Û", "U")
            sTmp = Replace(sTmp, "Ü", "U")

            sCap = sTmp
            Capitalize = sCap
        End If
    End Function

    ''' <summary>
    ''' Returns the length of the longest common subsequence and writes one such sequence to output.
    ''' Two empty strings give 0 and "".
    ''' </summary>
    Function LCSequence(s1 As String, s2 As String, ByRef output As String) As Integer
        Dim m As Integer = s1.Length
        Dim k As Integer = s2.Length

        ' Two dimensional array; m+1 rows, k+1 columns.
        Dim a(((m + 1) * (k + 1)) - 1) As Integer
        Dim c(m, k) As Integer

        Dim i As Integer = 0
        Dim j As Integer = 0

        For i = 0 To m
            c(i, 0) = a((i * (k + 1)))
        Next

        For i = 1 To m
            For j = 1 To k
                If (s1.Chars((i - 1)) = s2.Chars((j - 1))) Then
                    c(i, j) = (c((i - 1), (j - 1)) + 1)
                Else
                    c(i, j) = MAX(c((i - 1), j), c(i, (j - 1)))
                End If
            Next
        Next

        Dim z As Integer = c(m, k)
        Dim w((z) - 1) As Char

        i = m
        j = k
        Dim pos As Integer = (z - 1)

        ' The backtrack prefers moving up in s2 only when the left cell is strictly larger. Ties
        ' step back in s1, which decides which of several equal sequences is returned.
        Do While (pos >= 0)
            If (s1.Chars((i - 1)) = s2.Chars((j - 1))) Then
                w(pos) = s1.Chars((i - 1))
                i = (i - 1)
                j = (j - 1)
                pos = (pos - 1)
            ElseIf (c(i, (j - 1)) > c((i - 1), j)) Then
                j = (j - 1)
            Else
                i = (i - 1)
            End If
        Loop

        output = New String(w)
        Return CInt(z)
    End Function

    Function RemoveAccents(sVar As String) As String
        'https://en.wikipedia.org/wiki/List_of_Unicode_characters
        'https://fr.wikipedia.org/wiki/Table_des_caract%C3%A8res_Unicode/U0000

        Dim Bytes() As Byte = Encoding.GetEncoding("ISO-8859-8").GetBytes(sVar) '// convertit une chaine de caractere vers un jeu de caractere 
        RemoveAccents = Encoding.UTF8.GetString(Bytes) '// recupere les données encoder et les reconvertie en stringo
    End Function

    Function Fullgrams(sVar As String) As String
        ' découpage par trigramme
        ' enleve les guillemets, remplace les caractères accention (c-cédille à e-accent circonflexe) par les caractères non accentués
        ' et encode dans une string de longueur fixe

        Dim iBcl As Integer
        Dim sChar As String
        Dim sValid As String

        ' Apostrophes, dots and other punctuation are dropped here. Only lowercase ASCII letters,
        ' digits, comma and space survive.
        sValid = "abcdefghijklmnopqrstuvwxyz1234567890, "
        If Trim(sVar) <> "" Then
            Dim sTmp As String = " " + RemoveAccents(sVar).ToLower + " "
            sTmp = sTmp.Replace("ç", "c")
            sTmp = sTmp.Replace("ñ", "n")
            sTmp = sTmp.Replace("œ", "oe")
            sTmp = sTmp.Replace("æ", "ae")
            sTmp = sTmp.Replace("-", " ")
            sTmp = sTmp.Replace("_", " ")
            sTmp = sTmp.Replace("' ", "'")
            ' Two passes reduce any run of up to four spaces to one.
            sTmp = sTmp.Replace("  ", " ")
            sTmp = sTmp.Replace("  ", " ")
            Fullgrams = ""
            For iBcl = 1 To sTmp.Length
                sChar = Mid(sTmp, iBcl, 1)

                If sValid.IndexOf(sChar) > -1 Then
                    Fullgrams = Fullgrams & sChar
                End If
            Next

            Fullgrams = Trim(Fullgrams)
        Else
            ' Blank input yields three spaces, so Trigrams still returns one trigram.
            Fullgrams = "   "
        End If
    End Function

    Function Trigrams(sVar As String) As String
        ' découpage de la chaine en trigrammes
        Dim iBcl As Integer
        Dim sTri, sTmp As String

        If Trim(sVar) <> "" Then
            sTmp = Fullgrams(sVar)
            Trigrams = ""
            ' A string of length n gives n-2 trigrams. Example: "abies alba" (10 characters) gives
            ' 8: "abi", "bie", "ies", "es ", "s a", " al", "alb", "lba".
            For iBcl = 0 To sTmp.Length - 3
                sTri = Mid(sTmp, iBcl + 1, 3)
                Trigrams = Trigrams & sTri & "§"   ' chaque trigramme est délimité du suivant par un séparateur discret  § (167)
            Next
            Trigrams = LastCharOff(Trigrams)                 ' enlève le dernier separateur § en fin de ligne (167)
        Else
            Trigrams = "   "
        End If
    End Function

    ''' <summary>
    ''' Builds an SQL sum that counts how many trigrams of sVar occur in sField. Each term adds 1
    ''' when the trigram is present. For any other dbMain value the expression is empty.
    ''' </summary>
    Function TrigramPositions(sVar As String, sField As String) As String
        Dim iBcl As Integer
        Dim sPos, sTmp As String
        Dim saTrigrams() As String

        sTmp = Trigrams(sVar)
        saTrigrams = Split(sTmp, "§")

        sPos = ""
        For iBcl = 0 To saTrigrams.Length - 1
            Select Case ModStart.dbMain
                Case "JETMDB"
                    ' Fullgrams leaves no quote character, so a trigram cannot end the literal
                    ' early.
                    sPos = sPos + " iif(instr(" + sField + ", '" + saTrigrams(iBcl) + "') > 0, 1, 0) +"
                Case "PGSQLWEB"
                    sPos = sPos + " least(position('" + saTrigrams(iBcl) + "' in " + sField + "), 1) +"
            End Select
        Next iBcl
        ' Removes the "+" that follows the last term.
        TrigramPositions = LastCharOff(sPos)

    End Function

    Sub TrigramSearch2(sVar As String)
        ' recherche par le bas, i.e en lisant le fichier intégralement
        ' difficilement scallable
        ' la recherche Like etant plus stable et efficace

        Dim iBcl, iCpt As Integer
        Dim sTrigrams, sTmp, sLigne1, sLigne2 As String
        Dim l As List(Of String) = New List(Of String)
        Dim asTri() As String
        Dim rdrSrce As StreamReader
        Dim wtr As StreamWriter

        If Trim(sVar) = "" Then
            Exit Sub
        End If

        sTrigrams = Trigrams(sVar)
        ' Drops the first character of the first trigram and the last character of the last one.
        sTrigrams = Mid(sTrigrams, 2, Len(sTrigrams) - 2)
        asTri = Split(sTrigrams, "§")

        rdrSrce = New StreamReader(ModStart.appUserFolder + "VertAllTaxo.txt", System.Text.Encoding.UTF8)
        Do While rdrSrce.Peek > -1
            ' Records in the file are twelve lines long. The fifth line of each record is the name
            ' that is compared and listed.
            For iBcl = 0 To 4
                sLigne2 = rdrSrce.ReadLine()
            Next
            sTmp = Trigrams(sLigne2)
            For iBcl = 0 To 6
                sLigne1 = rdrSrce.ReadLine()
            Next
            iCpt = 0
            For iBcl = 0 To asTri.Count - 1
                ' A match needs a separator on both sides, so the first and last trigram of the
                ' file name never count.
                If InStr(sTmp, "§" + asTri(iBcl) + "§") > 0 Then
                    iCpt += 1
                End If
            Next
            ' Keeps names sharing more than a third of the query's trigrams. The division is not
            ' integer division: with 8 trigrams, 8/3 is about 2.67, so at least 3 must match.
            If iCpt > asTri.Count / 3 Then
                ' The count is padded to three digits so the string sort orders lines by count.
                ' The reverse write below puts the best matches first.
                l.Add(Format(iCpt, "000") + "§" + sLigne2)
            End If
        Loop
        rdrSrce.Close()

        l.Sort()

        wtr = New StreamWriter(ModStart.appUserFolder + "names.txt", False, System.Text.Encoding.UTF8)
        For iBcl = l.Count - 1 To 0 Step -1
            wtr.WriteLine(l(iBcl))
        Next iBcl
        wtr.Close()

    End Sub


#End Region

End Module
