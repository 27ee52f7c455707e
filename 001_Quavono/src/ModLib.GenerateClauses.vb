Imports C1.C1Excel
Imports System.Web
Imports C1.Win.C1List
Imports System.Data.OleDb
Imports LidorSystems.IntegralUI.Lists.TreeView
Imports Ionic.Zlib
Imports Ionic.Zip
Imports NpgsqlTypes
Imports Npgsql
Imports System.Windows.Forms
Imports System.Web.Mail
Imports Renci.SshNet
Imports System.DirectoryServices.AccountManagement
Imports EO.WebBrowser

Imports ImageMagick
Imports System.Drawing.Drawing2D
Imports C1.Win.C1SuperTooltip
Imports System.Management

Partial Module ModLib

    ''' <summary>
    ''' Strips every "&gt; " marker from sChain, splits it on "_", and drops any value that occurs
    ''' exactly twice. It also strips a leading "&gt; " from each vchoix item. Each remaining value
    ''' that exactly matches a vchoix item is then marked with "&gt; " in place. Example: sChain
    ''' "b_a_b_c" with vchoix {"a", "&gt; b", "c"} gives vchoix {"&gt; a", "b", "&gt; c"} and
    ''' returns "_a_c_". An empty sChain returns "" at once and leaves vchoix untouched.
    ''' </summary>
    Public Function MulticrCase(ByRef sChain As String, ByRef vchoix() As String) As String
        'Dans vchoix, renvoie les choix sous la forme "> mot1", "> mot2" à partir du moment où mot1 et mot2 existent dans sChain

        Dim i, iPos As Integer
        Dim sc, sv, sOut As String
        Dim aBuild() As String

        Dim lEleme As New List(Of String)

        sc = sChain
        If sc = "" Then Return sc

        sc = sc.Replace("> ", "")
        If sc = "_" Then sc = ""

        ' Leading and trailing underscores are cut so Split yields no empty items at the ends. A
        ' lone "_" was already turned into "" just above.
        If Mid(sc, 1, 1) = "_" Then sc = Mid(sc, 2, sc.Length - 1)
        If sc <> "" AndAlso Mid(sc, sc.Length, 1) = "_" Then sc = Mid(sc, 1, sc.Length - 1)
        aBuild = Split(sc, "_")

        'Ajouter les elements et les trier
        For i = 0 To aBuild.Length - 1
            lEleme.Add(aBuild(i))
        Next
        ' Sorting puts equal values side by side, which the duplicate pass below depends on.
        lEleme.Sort()

        'Supprimer les doublons ce qui signifie que le test n'est pas en multicr
        For i = 0 To lEleme.Count - 1
            sc = lEleme(i)
            ' Both members of an adjacent equal pair are blanked, so a value present twice
            ' vanishes. Blanks are skipped when vchoix is filled.
            If i > 0 Then
                If sc = lEleme(i - 1) Then
                    lEleme(i - 1) = ""
                    lEleme(i) = ""
                End If
            End If
        Next

        'Pré-traiter vchoix() car il peut arriver que certains éléments contiennent deja "> "
        For i = 0 To vchoix.Length - 1
            sc = vchoix(i)
            If Mid(sc, 1, 2) = "> " Then
                sc = Mid(sc, 3, sc.Length - 2)
                vchoix(i) = sc
            End If
        Next

        ' Each match appends "value_" to the leading "_". If sOut is still "_" afterwards, nothing
        ' matched and "" is returned.
        sOut = "_"
        'Remplir vchoix()
        For i = 0 To lEleme.Count - 1
            sc = Trim(lEleme(i))
            If sc = "" Then Continue For
            'Tester cette chaine dans le tableau des choix
            sv = "> " + sc
            ' Array.IndexOf compares whole strings case-sensitively and marks only the first
            ' matching item.
            iPos = Array.IndexOf(vchoix, sc)
            If iPos > -1 Then
                vchoix(iPos) = sv
                sOut = sOut + sc + "_"
            End If
        Next

        If sOut = "_" Then sOut = ""

        Return sOut

    End Function


    ''' <summary>
    ''' Builds an AND-joined extraction clause from three sources in turn. First come the panel
    ''' controls described in tAllDesc for the form's radical. Next, the CboLD/TxiLD controls are
    ''' kept apart in gPscaClause as an OR list. Last come the lines and "+SQL" text of
    ''' gInternalCommand. Each applied criterion is also appended to CriterList as "&lt;br&gt;label
    ''' == value" for the report footer.
    ''' </summary>
    Public Function GenerateClauses(ByRef TheForm As Form, ByRef theFra0 As Panel, ByRef ExtractClause As String,
                                    ByRef OrderClause As String, ByRef RecordedSelectColSeq As String,
                                    ByRef CriterList As String, ByRef otherParams As String) As Boolean

        'ExtractClause : gère les critères qui supportent des extraits SEULEMENT par un AND
        'CriterList : pour le footer du rapport excel

        Dim nl As Integer
        Dim bError As Boolean
        Dim num5, lSearch, i, ilen, iPos As Integer
        Dim sCritere, sSQL, sOneInt, sfields, sf As String
        Dim sform, sval, sValue, salias, srefer, sSQL1 As String
        Dim bOkOneElem As Boolean
        Dim sInternalCrit As String
        Dim aSplit(999) As String
        Dim bLocilisationSiteFound, bLocilisationTermFound As Boolean
        Dim CritLocali As System.Data.DataTable = New System.Data.DataTable() : CritLocali = Nothing

        Try

            sCritere = "" : sSQL = "" : sOneInt = ""
            bLocilisationSiteFound = False
            bLocilisationTermFound = False

            ExtractClause = ""

            Dim dvAllDesc, dvLoca As DataView
            Dim nChoi As Integer
            Dim sChoiLabel, sPscaCrit, sOr As String

            sform = TableRadical(TheForm.Name)  'Table de radical
            sval = ""

            'Module lié à la table des critères de descriptifs par Form (tAllDesc)
            gPscaCritCount = ""
            ' gPscaCritCount is cleared first so a stale count cannot survive. The CboLD/TxiLD
            ' pass further down runs only if sval is non-empty after this call.
            sCritere = ColSeqLists("", sform, sSQL, sval, "")

            ' Rows are ordered by D_CONTROL, so conditions join in control-name order. Rows whose
            ' control is not on theFra0 are skipped.
            dvAllDesc = New DataView(tAllDesc, "D_FORM = '" + sform + "' ", "D_CONTROL", DataViewRowState.CurrentRows)

            CriterList = ""
            For num5 = 0 To dvAllDesc.Count - 1
                Dim ctrlIdent As Control = theFra0.Controls.Item(dvAllDesc(num5).Item("D_CONTROL"))

                If ctrlIdent IsNot Nothing Then
                    Dim sFixtech As String = UCase(SnN(dvAllDesc(num5).Item("D_EXTRACT")))
                    Dim nKindOfProcess As String = UCase(SnN(dvAllDesc(num5).Item("D_PROCESS")))
                    Dim sTablField As String = SubField(SnN(dvAllDesc(num5).Item("D_FIELD")), 0)
                    Dim sRefusLibel As String = SubField(SnN(dvAllDesc(num5).Item("D_FIELD")), 1)
                    sSQL1 = ""

                    ' Only rows flagged "X" in D_EXTRACT and having a field take part. srefer is
                    ' the second part of D_FIELD when present, else the first, cut at the first
                    ' "&".
                    If sTablField <> "" And sFixtech = "X" Then
                        srefer = sRefusLibel
                        If srefer = "" Then srefer = sTablField
                        If InStr(srefer, "&") <> 0 Then srefer = Trim(Mid(srefer, 1, InStr(srefer, "&") - 1))

                        sSQL1 = Trim(ctrlIdent.Text)
                        ' For a choice list bound to its own field, the shown label is turned into
                        ' its choice number through tag slot 1. A leading "<>" is kept so the
                        ' condition becomes an exclusion.
                        If nKindOfProcess = "CHOI" And sSQL1 <> "" And srefer = sTablField Then
                            sSQL = TagGet(ctrlIdent, 1)
                            If Mid(sSQL1, 1, 2) <> "<>" Then ' "<>" utilisé pour l'extraction des lignes qui ne répondent pas au critère
                                sSQL1 = ChoiID(sSQL, sSQL1).ToString
                            Else
                                Dim usSqlDiff As String = "<>"
                                sSQL1 = usSqlDiff + ChoiID(sSQL, Trim(Mid(sSQL1, 3, 100))).ToString
                            End If
                        End If

                        If sSQL1 <> "" Then
                            sSQL = srefer
                            ilen = Len(sSQL)
                            iPos = InStr(sSQL, ".")
                            If iPos <> 0 Then sSQL = Trim(Mid(sSQL, 1, iPos - 1) + "__" + Mid(sSQL, iPos + 1, 255))
                            If ilen > 7 Then
                                If Mid(sSQL, ilen - 7, 8) = "_CHOI_ID" Then sSQL = Mid(sSQL, 1, ilen - 3)
                            End If
                        End If

                        sValue = sSQL1
                        If sValue <> "" Then
                            salias = ""
                            Select Case nKindOfProcess

                                ' "10-20" holds only allowed characters plus a "-", so it is built
                                ' as a value range (VAL). "abc" stays TXT, and so does "12",
                                ' because it has no "-". A value with ".<." or ".>." and no "*" or
                                ' "?" is also VAL.
                                Case "AN", "COOR", "MULT" : salias = "TXT"
                                    If InStr(sValue, "*") + InStr(sValue, "?") = 0 And (InStr(sValue, ".<.") + InStr(sValue, ".>.")) > 0 Then salias = "VAL" 'Extraction par valeurs
                                    bOkOneElem = True
                                    For i = 1 To Len(sValue)
                                        sf = Mid(sValue, i, 1)
                                        If InStr("0123456789 -,>./", sf) = 0 Then bOkOneElem = False : Exit For
                                    Next
                                    If InStr(sValue, "-") = 0 Then bOkOneElem = False
                                    If bOkOneElem = True Then salias = "VAL"
                                Case "VAL" : salias = "VAL"
                                Case "NUM" : salias = "NUM"

                                ' "¤ Toutes catégories" means no filter, so the value is emptied.
                                ' For a list bound to its own field, the number is wrapped as ".=.
                                ' n" or ".non. .=. n" for SQLBuilder. Otherwise the label field is
                                ' matched as text.
                                Case "CHOI"
                                    If sValue = "¤ Toutes catégories" Then
                                        sValue = ""
                                    Else
                                        If srefer = sTablField Then
                                            salias = "NUM"
                                            If Mid(sValue, 1, 2) = "<>" Then
                                                sValue = ".non. .=. " + Trim(Mid(sValue, 3, 100))
                                            Else
                                                sValue = ".=. " + sValue
                                            End If
                                        Else
                                            salias = "TXT"
                                        End If
                                    End If

                                Case "DATE" : salias = "DATT"
                                Case "DUSR", "CUSR" : salias = "TXT"

                                Case "CDAT", "DDAT" : salias = "DATH"

                            End Select

                            sfields = srefer
                            ' The condition comes back in sCritere, a sort part in sOneInt and the
                            ' failure flag in bError.
                            SQLBuilder(srefer, salias, sValue, sCritere, sOneInt, bError)

                            ' For COBS, the latin-name condition is replaced by a taxon ID looked
                            ' up with an equality test on the control text. A "*" or "?" pattern
                            ' is therefore not matched as a pattern, hence the warning.
                            If sform = "COBS" And srefer = "TAXO_LATIN_C" Then
                                'COBS : Traitement du critère d'extrait pour Taxon
                                ' => Extrait:  AND TAXO_LATIN_C = '@valeur@'  =>  AND COBS_TAXO_ID = @TAXO_ID|Taxon@
                                If InStr(sValue, "*") = 0 And InStr(sValue, "?") = 0 Then

                                Else
                                    MsgBox("Avec des jokers, cet extrait ne fonctionne pas pour certains taxons ...", MsgBoxStyle.Information, "AVERTISSEMENT")
                                End If
                                Dim RequeteID As String = "JETMDBTAXO"
                                sSQL = ActionScalar(RequeteID, "SELECT TAXO_ID FROM RNF_TAXO", "TAXO_LATIN_C = " + SON(ctrlIdent.Text, False), True)
                                sCritere = "(COBS_TAXO_ID = " + sSQL + ")"
                            End If

                            ' A rejected criterion is reported by its shown value, or by the
                            ' choice label for CHOI. Both sSQL1 and sCritere are then cleared, so
                            ' it reaches neither the clause nor the footer.
                            If bError = True Then
                                'La requete SQL n'a pas été construite et déclarée incorrecte par la Function SQLBuilder 
                                sCritere = sSQL1
                                If nKindOfProcess = "CHOI" Then
                                    sCritere = ChoiName(CInt(Val(sCritere))) 'Recuperer le libellé du choix à partir du n° de choix
                                End If
                                MsgBox("Le critère '" + sCritere + "' n'est pas compréhensible par le logiciel, et va être retiré...", MsgBoxStyle.Exclamation, "ERREUR")
                                sSQL1 = "" : sCritere = ""
                            Else
                                ' The name is looked up in tAllSite's default view, and the
                                ' SITE_NOM sort stays on that shared view. When found, the
                                ' condition matches any SITE_ASCEND_C containing "_<id>_", with
                                ' brackets making "_" literal in LIKE. Example: ID 12 gives
                                ' '%[_]12[_]%'. When not found, the SQLBuilder condition is kept.
                                If ctrlIdent.Name = "DbuSite" And sSQL1 <> "" Then
                                    'Le site et ses descendants
                                    dvLoca = tAllSite.DefaultView
                                    dvLoca.Sort = "SITE_NOM"
                                    sSQL = Trim(ctrlIdent.Text)
                                    lSearch = dvLoca.Find(sSQL)
                                    If lSearch > -1 Then
                                        bLocilisationSiteFound = True
                                        sCritere = "(SITE_ASCEND_C LIKE '%[_]" + Format(dvLoca(lSearch).Item("SITE_ID"), "") + "[_]%') "
                                    End If
                                End If
                                If ctrlIdent.Name = "DbuTaxo" And sSQL1 <> "" Then
                                    ' With SYNDESC the taxon stays out of the clause but is still
                                    ' listed in the footer.
                                    If otherParams = "SYNDESC" Then sCritere = ""
                                End If
                            End If

                            If Trim(sCritere) = "" Or Trim(sCritere) = "()" Then 'Le dernier = "()" testé pour eviter (SITE_ID = ); car Il peut y avoir erreur de saisie de critere !

                            Else
                                If ExtractClause = "" Then ExtractClause = sCritere Else ExtractClause = ExtractClause + " AND " + sCritere
                            End If

                            ' OrderClause is never reset here, so a value passed in by the caller
                            ' wins. Otherwise the first non-empty sort part is taken and later
                            ' ones are ignored.
                            If Trim(sOneInt) <> "" Then
                                If OrderClause = "" Then OrderClause = sOneInt
                            End If
                        End If
                    End If

                    ' Tag slot 7 records the value applied, or "" when the control adds nothing.
                    TagSet(ctrlIdent, 7, sSQL1)
                    If sSQL1 <> "" Then
                        ' The footer label comes from D_DEFI, falling back to the field name. The
                        ' site label shows whether the descendant match was used.
                        sCritere = Trim0000(SnN(dvAllDesc(num5).Item("D_DEFI")))
                        sSQL = sSQL1
                        TagSet(ctrlIdent, 7, sSQL)
                        If sCritere = "" Then sCritere = sTablField
                        If ctrlIdent.Name = "DbuSite" Then
                            If bLocilisationSiteFound = True Then
                                sCritere = "Site (et ses descendants)"
                            Else
                                sCritere = "Libellé du site"
                            End If
                        End If
                        If nKindOfProcess = "CHOI" And srefer = sTablField Then 'Recuperer le libellé du choix à partir du n° de choix
                            If Mid(sSQL, 1, 2) = "<>" Then
                                sSQL = "<>" + ChoiName(CInt(Val(Mid(sSQL, 3))))
                            Else
                                sSQL = ChoiName(CInt(Val(sSQL)))
                            End If
                        End If
                        CriterList = CriterList + "<br>" + sCritere + " == " + sSQL
                    End If
                End If
            Next

            ' Criteria from these controls are built on the field "<sval>_NOM". Each one is paired
            ' with its choice number, and the pairs are OR-joined into gPscaClause rather than
            ' ExtractClause.
            If sval <> "" Then
                srefer = sval + "_NOM"

                'Parcours "sur mesure" des contrôles présents sur theFra0
                gPscaClause = "" : sOr = "" : lSearch = 0
                For Each oneControl As Control In theFra0.Controls

                    With oneControl
                        If .Name Like "CboLD*" Or .Name Like "TxiLD*" Then
                            sSQL1 = Trim(oneControl.Text)
                            sValue = oneControl.Text
                            sPscaCrit = ""
                            If sValue <> "" Then
                                'Discriminer les textes et les nombres
                                nChoi = Val(Mid(.Name, 6, Len(.Name) - 5))
                                sChoiLabel = ChoiName(nChoi)
                                salias = "TXT"
                                If IsSuffix(sChoiLabel, "...") Then salias = "VAL"

                                If InStr(sValue, "*") + InStr(sValue, "?") = 0 And (InStr(sValue, ".<.") + InStr(sValue, ".>.")) > 0 Then salias = "VAL" 'Extraction par valeurs 

                                sfields = srefer
                                SQLBuilder(srefer, salias, sValue, sPscaCrit, sOneInt, bError)
                                If bError Then
                                    'La requete SQL n'a pas été construite et déclarée incorrecte par la Function SQLBuilder 
                                    sCritere = sSQL1
                                    MsgBox("Le critère '" + sCritere + "' n'est pas compréhensible par le logiciel, et va être retiré...", MsgBoxStyle.Exclamation, "ERREUR")
                                    sSQL1 = "" : sCritere = ""
                                End If
                                If Trim(sPscaCrit) = "" Or Trim(sPscaCrit) = "()" Then

                                Else
                                    ' Example: sval "X", choice 123 and condition "c" give
                                    ' "(X_CHOI_ID = 123 AND c)". Later pairs are prefixed with "
                                    ' OR ".
                                    gPscaClause = gPscaClause + sOr + "(" + sval + "_CHOI_ID = " + nChoi.ToString + " AND " + sPscaCrit + ")"
                                    sOr = " OR " : lSearch = lSearch + 1
                                End If
                                'CriterList
                                CriterList = CriterList + "<br>" + sChoiLabel + " == " + sSQL1
                            End If
                        End If
                    End With
                Next
                ' The count of pairs added is kept as text, with "" instead of "0".
                gPscaCritCount = lSearch.ToString
                If gPscaCritCount = "0" Then gPscaCritCount = ""

            End If

            sInternalCrit = ""

            'Criteres des modeles automatiques (gInternalCommand contenant "==")
            If InStr(gInternalCommand, "==") > 0 Then
                ParseDelim(gInternalCommand, vbCrLf, nl, aSplit) 'Eclate gInternalCommand ligne par ligne
                For i = 1 To nl
                    sSQL = aSplit(i)
                    iPos = InStr(sSQL, "==")
                    If iPos > 0 Then
                        srefer = Trim(Mid(sSQL, 1, iPos - 1))
                        If srefer = "PROTECT_LIST" Then srefer = "TAXO_TEMP1"

                        salias = "TXT"
                        If Mid(srefer, Len(srefer) - 2, 3) = "_ID" Then salias = "NUM"

                        sValue = Trim(Mid(sSQL, iPos + 2, Len(sSQL)))
                        sInternalCrit = sInternalCrit + "<br>" + srefer + " == " + sValue

                        SQLBuilder(srefer, salias, sValue, sCritere, sOneInt, bError)
                        If bError Then
                            MsgBox("Critère erroné - Commande interne " + sSQL + " non exécutée...", MsgBoxStyle.Exclamation, "ERREUR")
                        Else
                            If Trim(sCritere) = "" Or Trim(sCritere) = "()" Then

                            Else
                                If ExtractClause = "" Then ExtractClause = sCritere Else ExtractClause = ExtractClause + " AND " + sCritere
                            End If
                            MsgBox("Commande interne " + sSQL + " exécutée...", MsgBoxStyle.Information, "INFORMATION")
                        End If
                    End If
                Next
            End If

            ' A "+SQL " command is appended as raw SQL through PlusClause unless it contains
            ' DELETE in any case. Inside quoted literals, "*" and "?" become "%" and "_", while
            ' literal "%" and "_" are bracketed. nguill flips between 0 and 1 at each quote.
            ' Example: "+SQL NOM LIKE 'a*_b'" becomes "NOM LIKE 'a%[_]b'".
            If gInternalCommand Like "+SQL *" And (UCase(gInternalCommand) Like "*DELETE*") = False Then
                ' Starting at position 5 drops "+SQL", and Trim removes the following space.
                sSQL = Trim(Mid(gInternalCommand, 5, Len(gInternalCommand) - 4))
                'Guillemets
                Dim nguill As Int32 = 0
                Dim sQuoted As String = ""
                For num5 = 1 To Len(sSQL)
                    sf = Mid(sSQL, num5, 1)
                    If sf = "'" Then
                        nguill += 1
                        If nguill = 2 Then nguill = 0
                        sQuoted += sf
                    ElseIf sf = "%" OrElse sf = "_" Then
                        If nguill = 1 Then sQuoted = sQuoted + "[" + sf + "]" Else sQuoted += sf
                    ElseIf sf = "*" Then
                        If nguill = 1 Then sQuoted += "%" Else sQuoted += sf
                    ElseIf sf = "?" Then
                        If nguill = 1 Then sQuoted += "_" Else sQuoted += sf
                    Else
                        sQuoted += sf
                    End If
                Next
                sSQL = sQuoted

                ExtractClause = PlusClause(ExtractClause, sSQL)
                sInternalCrit = sInternalCrit + "<br>+SQL : " + sSQL
                MsgBox("Commande interne (+SQL : " + sSQL + ") exécutée...", MsgBoxStyle.Information, "INFORMATION")
            End If

            CriterList = CriterList + sInternalCrit
            CriterList = Replace(CriterList, "TAXO_TEMP1", "PROTECT_LIST")

            ' "§§§" becomes "#" in the clause for every form except FrmCobs.
            If TheForm.Name <> "FrmCobs" Then ExtractClause = Replace(ExtractClause, "§§§", "#")

            GenerateClauses = True
            ' The result reads bError only as it stands after all passes, not a count of rejected
            ' criteria.
            If bError = True Then GenerateClauses = False

        Catch Ex As Exception
            ' On an exception False is returned, and the ByRef outputs keep whatever was built
            ' before the failure.
            exMsg = ErrExplain("ModLib GenerateClauses", Ex.Message, Ex.StackTrace, "")
            If gDebugmode = True Then exMsg = exMsg + vbCrLf + "DETAILS - " + Ex.StackTrace
            MsgBox("Erreur dans GenerateClauses : " + exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            GenerateClauses = False
        End Try

    End Function

End Module
