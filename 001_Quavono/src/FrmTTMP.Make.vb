Imports System.ComponentModel
Imports System.IO
Imports System.Text

Partial Public Class FrmTTMP
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds tTTMP for page jPage and fills the grid and field lists, or exports the rows when
    ''' gOKAutoExport is set. Page 1 recomputes the page boundaries in vIDEndPage and nPages. Any
    ''' later page depends on those values being left by an earlier page-1 call.
    ''' </summary>
    Public Sub TTMPMake(ByRef jPage As Integer)
        Dim i, j, n, a, b, c, jtB, cro, crow, kop, pos, pos2, idVal, idRef, nOf, ts, tIdx As Integer
        Dim v, x, y, s, s1, as1, ax, ay, bx, by, cb, cx, do2, dv_Id, dx, ei, ek, el As String
        Dim eq, er, es, et, eu, ev, v1, v2, v3, x1 As String
        Dim wSimpSeq, format2, taxoTable, pagIDs, vfact, s3, sKeys, sMissing, sType, sOrder As String
        Dim codeList, tc, tb, tp, tq, tt, tu, vh, v4, s2w, s3w, wChoi As String
        Dim nm, no, np As String
        Dim myLon, myLat, vLat, vLon As Double
        Dim ok1, OKfirst As Boolean
        Dim encode9 As System.Text.Encoding
        Dim comma(), delcol(), td(), tn(), sa(), nn(), og(), oh(), oi(), pa(), ps(), tcw() As String
        ' repcol(i) holds the column code of comma(i) as a one-character string. The two arrays
        ' must stay index-aligned through every filtering step below.
        Dim repcol(499) As String
        Dim dv, dv2, dv3, dv4, dvj, dvSrce As DataView
        Dim kv, dtExp As DataTable
        Dim nq As List(Of String)
        Dim qk As List(Of Integer)
        Dim ql As List(Of String)
        Dim swr As StreamWriter
        Dim srd As StreamReader

        ' The first call clears the status area before the new message is shown.
        MDIMsg("", "")
        MDIMsg("Calcul de la vue en tableau", "")

        ' Each record of this file spans twelve lines. Field 1 or 2 gives the reference ID, field
        ' 6 feeds VertsList, field 7 VertsLBTN, field 9 VertsTaxoId, field 11 VertsRefID and field
        ' 12 VertRang. These lists are later used as values looked up by position in lAllTaxoId,
        ' so the file must hold one record per entry of lAllTaxoId, in the same order.
        Dim myrdr3 As New StreamReader(appUserFolder & "VertAllTaxo.txt", System.Text.Encoding.UTF8)
        ' Index a of each of these lists comes from the a-th twelve-line record, so all six lists
        ' stay parallel.
        Dim VertsTaxoId, VertsRefID, VerTaxoRefID As New List(Of Integer)
        Dim VertsLBTN, VertsList, VertRang As New List(Of String)
        v = ""
        ' Each pass consumes exactly twelve lines. A record with a line missing would shift every
        ' later record and misalign all six lists.
        Do While myrdr3.Peek() > -1
            x = myrdr3.ReadLine()
            v = myrdr3.ReadLine()
            ' When the second line contains an "S", its first eight characters replace the first
            ' line as the reference ID.
            If InStr(v, "S") > 0 Then x = Mid(v, 1, 8)
            ' Val reads only the leading numeric part. A non-numeric line becomes 0 instead of
            ' failing.
            VerTaxoRefID.Add(CInt(Val(x)))
            For i = 1 To 4
                v = myrdr3.ReadLine()
            Next
            VertsList.Add(v)
            v = myrdr3.ReadLine()
            VertsLBTN.Add(v)
            v = myrdr3.ReadLine()
            ' The eighth line is skipped, and the ninth becomes the VertsTaxoId entry.
            v = myrdr3.ReadLine()
            VertsTaxoId.Add(CInt(Val(v)))
            ' The tenth line is skipped, and the eleventh becomes the VertsRefID entry.
            v = myrdr3.ReadLine()
            v = myrdr3.ReadLine()
            VertsRefID.Add(CInt(Val(v)))
            v = myrdr3.ReadLine()
            VertRang.Add(v)
        Loop
        myrdr3.Close()
        er = ""
        es = ""
        et = ""
        wSimpSeq = ""
        ' These three controls stay hidden while the build runs. They are shown again only after a
        ' successful build, near the end.
        CboPages.Visible = False
        LblLinCol.Visible = False
        DgvTTMP.Visible = False

        Try
            MouseWait()
            v = "Construction de la vue en tableau ... (attendre)"
            ' Later pages name the page and the total, which page 1 stored in nPages.
            If jPage > 1 Then v = "Construction de la vue en tableau - page " & jPage.ToString & " de " & nPages.ToString & " (attendre)"
            MDIMsg(v, "")
            ' The progress bar reaches 10 once the main query has run. The column pass then
            ' spreads the remaining 90 over the columns.
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = True
            htColInfo = Nothing
            cb = ""
            cx = ""
            tLD = Nothing
            ' A copy, so the coded-list labels added below do not alter htDerivInfo.
            ' Hashtable.Clone is shallow, but keys and values here are strings.
            htColInfo = CType(htDerivInfo.Clone(), Hashtable)

            'DT LD des référentiels (codes, booleens) ET niveau taxo
            v = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
            x = "CHOI_LIST_ID Like '" & vert & "¤%' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
            ' eq receives any error text from the call. It is not tested here, so a failed query
            ' shows up later as missing coded-list columns.
            eq = ActionMakeDataTable(dbMain, tLD, v, "RNF_CHOI", x, "CHOI_NOM", 0, False, True)

            ' wLDTSeq collects, comma-separated, the abbreviations of coded lists that can be
            ' shown as columns. A selected name found here gets code 4.
            wLDTSeq = ""
            If tLD.Rows.Count > 0 Then
                by = ""
                For i = 0 To tLD.Rows.Count - 1
                    v = SnN(tLD.Rows(i)("CHOI_ABBR"))      'CHOI_ABBR
                    x = tLD.Rows(i)("CHOI_NOM")            'CHOI_NOM
                    ' The label stored in htColInfo is the list's name from htLIST, then " - ",
                    ' then the choice name.
                    x = htLIST(SnN(tLD.Rows(i)("CHOI_LIST_ID"))) & " - " & x
                    ' Keeps wLDTSeq free of repeats and keeps Hashtable.Add from throwing on a key
                    ' already present.
                    If Not IsAmong(v, wLDTSeq) Then
                        wLDTSeq = wLDTSeq & by & v
                        by = ","
                        htColInfo.Add(v, x)
                    End If
                Next
            End If

            ' OBSE also offers the R, S and U coded lists. Their values are read through the
            ' relevé, site or taxon of each observation.
            If tabRad = "OBSE" Then
                'DT LD des référentiels au niveau données
                v = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
                x = "(CHOI_LIST_ID LIKE 'R¤%' OR CHOI_LIST_ID LIKE 'S¤%' OR CHOI_LIST_ID LIKE 'U¤%') AND " &
                    "(CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
                eq = ActionMakeDataTable(dbMain, tLD2, v, "RNF_CHOI", x, "CHOI_NOM", 0, False, True)

                If tLD2.Rows.Count > 0 Then
                    ' by starts empty only when wLDTSeq is still empty, so the list never begins
                    ' with a comma.
                    If wLDTSeq = "" Then
                        by = ""
                    Else
                        by = ","
                    End If

                    For i = 0 To tLD2.Rows.Count - 1
                        v = SnN(tLD2.Rows(i)("CHOI_ABBR"))      'CHOI_ABBR
                        x = tLD2.Rows(i)("CHOI_NOM")            'CHOI_NOM
                        x = htLIST(SnN(tLD2.Rows(i)("CHOI_LIST_ID"))) & " - " & x
                        If Not IsAmong(v, wLDTSeq) Then
                            wLDTSeq = wLDTSeq & by & v
                            by = ","
                            htColInfo.Add(v, x)
                        End If
                    Next
                End If
            End If

            ' G lists belong to sources. RELV reaches them through the data owner, and OBSE
            ' through the observer and the determiner.
            If tabRad = "RELV" Or tabRad = "OBSE" Then
                'LD des observateurs, déterminateurs, propriétaires
                v = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
                x = "(CHOI_LIST_ID LIKE 'G¤%') AND " &
                "(CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
                eq = ActionMakeDataTable(dbMain, tLD2, v, "RNF_CHOI", x, "CHOI_NOM", 0, False, True)

                If tLD2.Rows.Count > 0 Then
                    If wLDTSeq = "" Then
                        by = ""
                    Else
                        by = ","
                    End If

                    For i = 0 To tLD2.Rows.Count - 1
                        v = SnN(tLD2.Rows(i)("CHOI_ABBR"))      'CHOI_ABBR
                        x = tLD2.Rows(i)("CHOI_NOM")            'CHOI_NOM
                        y = htLIST(SnN(tLD2.Rows(i)("CHOI_LIST_ID")))
                        ' For OBSE, each OBSV- name is added together with its DETM- twin, so
                        ' testing OBSV- alone is enough to skip both. This also keeps
                        ' Hashtable.Add from seeing the same key twice.
                        If IsAmong("PROP-" & v, wLDTSeq) Or IsAmong("OBSV-" & v, wLDTSeq) Then Continue For
                        If tabRad = "RELV" Then
                            ' The four-letter prefix followed by "-" is what later code tests with
                            ' Mid(dx, 5, 1) = "-". PROP, OBSV and DETM must stay exactly four
                            ' letters.
                            v1 = "PROP-" & v
                            x1 = y & " - Propriétaire des données - " & x
                            wLDTSeq = wLDTSeq & by & v1
                            by = ","
                            htColInfo.Add(v1, x1)
                        End If
                        If tabRad = "OBSE" Then
                            v1 = "OBSV-" & v
                            x1 = y & " - Observateur - " & x
                            wLDTSeq = wLDTSeq & by & v1
                            by = ","
                            htColInfo.Add(v1, x1)
                            v1 = "DETM-" & v
                            x1 = y & " - Déterminateur - " & x
                            wLDTSeq = wLDTSeq & by & v1
                            by = ","
                            htColInfo.Add(v1, x1)
                        End If
                    Next
                End If
            End If

            'libellés de colonnes pour le niveau taxo
            If tabRad = "TAXO" Or tabRad = "OBSE" Or tabRad = "COBS" Then
                ' T lists feed wLDTSeq2, whose names get code 5. Their values are read per taxon
                ' from the taxonomic base.
                v = "CHOI_NOM,CHOI_CACH,CHOI_LIST_ID,CHOI_ABBR"
                x = "CHOI_LIST_ID LIKE 'T¤%' AND (CHOI_CACH IS NULL OR CHOI_CACH <> 'x')"
                eq = ActionMakeDataTable(dbMain, tLD2, v, "RNF_CHOI", x, "CHOI_NOM", 0, False, True)
                ' wLDTSeq2 is rebuilt on every call, so a module without T lists leaves it empty.
                wLDTSeq2 = ""
                If tLD2.Rows.Count > 0 Then
                    by = ""
                    For i = 0 To tLD2.Rows.Count - 1
                        v = SnN(tLD2.Rows(i)("CHOI_ABBR"))      'CHOI_ABBR
                        x = tLD2.Rows(i)("CHOI_NOM")            'CHOI_NOM
                        x = htLIST(SnN(tLD2.Rows(i)("CHOI_LIST_ID"))) & " - " & x
                        ' Unlike the earlier passes, names are added to wLDTSeq2 without a
                        ' duplicate test. Only the htColInfo insertion is guarded.
                        wLDTSeq2 = wLDTSeq2 & by & v
                        by = ","
                        ' T-list abbreviations can already be present from the first pass, so Add
                        ' is guarded here.
                        If Not htColInfo.ContainsKey(v) Then
                            htColInfo.Add(v, x)
                        End If
                    Next
                End If
            End If

            ' An empty wTTMPSeqbefore means no export columns were appended in this build.
            wTTMPSeqbefore = ""
            ' The extra columns are added only when the export form is open and its OptTyp4 option
            ' is checked.
            If fEXPO IsNot Nothing Then
                If tabRad = "OBSE" And fEXPO.OptTyp4.Checked Then
                    ' wTTMPSeqbefore keeps the user's own sequence before the export ID and
                    ' coordinate columns are appended.
                    wTTMPSeqbefore = wTTMPSeq
                    wTTMPSeq = wTTMPSeq & ACF("OBSE_ID") & ACF("SITE_ID")
                    wTTMPSeq = wTTMPSeq & ACF("OBSE_ZP_ID") & ACF("OGLAT") & ACF("OGLON") & ACF("OGORIG")
                    ' Removing repeats matters: a name present twice would make the final column
                    ' count differ from the table and stop the build.
                    wTTMPSeq = DeduplicatedCsChain(wTTMPSeq)
                End If
                If tabRad = "SITE" And fEXPO.OptTyp4.Checked Then
                    wTTMPSeqbefore = wTTMPSeq
                    wTTMPSeq = wTTMPSeq & ACF("SITE_ID")
                    wTTMPSeq = wTTMPSeq & ACF("SGLAT") & ACF("SGLON") & ACF("SITE_POLY")
                    wTTMPSeq = DeduplicatedCsChain(wTTMPSeq)
                End If
            End If

            ' A trailing comma lets each "NAME," replacement also remove the last entry. It is
            ' stripped again just below.
            v = wTTMPSeq & ","

            ' These six SRCE columns never reach the table, even when they are saved in the user's
            ' sequence.
            If tabRad = "SRCE" Then
                v = Replace(v, "SRCE_ADRESSE,", "")
                v = Replace(v, "SRCE_TEL,", "")
                v = Replace(v, "SRCE_GSM,", "")
                v = Replace(v, "SRCE_FAX,", "")
                v = Replace(v, "SRCE_EMAIL,", "")
                v = Replace(v, "SRCE_COMMENT,", "")
            End If

            ' LastCharOff removes the trailing comma added above.
            wTTMPSeq = LastCharOff(v)
            v = ""
            ' wJoinTSeq lists the columns readable straight from the query. ATLAS uses the OBSE
            ' column list.
            wJoinTSeq = ColSeqLists("TALL", tabRad, v, "", "")
            ' ATLAS has no column list of its own, so its directly readable columns are the OBSE
            ' ones.
            If tabRad = "ATLAS" Then wJoinTSeq = ColSeqLists("TALL", "OBSE", v, "", "")
            ' The four modification dates are added so that, when selected, they get code 1 and
            ' are read straight from the query.
            wJoinTSeq = wJoinTSeq & ACF("RELV_LMOD_DATH") & ACF("SITE_LMOD_DATH") & ACF("OBSV_LMOD_DATH") & ACF("DETM_LMOD_DATH")

            'ajout des champs clé (F/C, F/G) s'ils n'existent pas déjà
            comma = Split(wTTMPSeq, ",")
            sKeys = ""
            For i = 0 To comma.Length - 1
                dx = comma(i)
                ' A column X/C or X/G needs its base X in the query. The base is appended when
                ' absent and removed again before display.
                If dx Like "*/C" Or dx Like "*/G" Then
                    v = Mid(dx, 1, Len(dx) - 2)
                    ' Example: with OBSE_ETAT/C selected and OBSE_ETAT not selected, OBSE_ETAT is
                    ' added to sKeys so that its values can be fetched and split.
                    If Not IsAmong(v, wTTMPSeq) Then sKeys = sKeys & v & ","
                End If
            Next
            sKeys = LastCharOff(sKeys)
            If sKeys <> "" Then
                ' s1 keeps the user's own sequence, without the key columns. The sequence is put
                ' back from it after the column pass.
                s1 = wTTMPSeq
                wTTMPSeq = wTTMPSeq & "," & sKeys
            End If

            ' comma is re-split so the appended key columns are classified and processed like the
            ' others.
            comma = Split(wTTMPSeq, ",")

            ' Column codes are: 0 unknown, 1 plain column read from the query, 2 choice column
            ' read as its _ID and named through dAllChoi, 3 derived, 4 coded list value, 5
            ' taxonomic list, 6 DEE column. Later tests override earlier ones. A joined column
            ' beats 3, 4 and 5. A DEE name wins for OBSE, and a /C or /G suffix always forces 4.
            For i = 0 To comma.Length - 1
                dx = comma(i)
                v = "0"
                If wDerivTSeq <> "" Then
                    ' Split and Contains compare whole names, so a prefix such as SITE_X does not
                    ' match SITE_X2.
                    If wDerivTSeq.Split(",").Contains(dx) Then v = "3"
                End If
                If wLDTSeq <> "" Then
                    If wLDTSeq.Split(",").Contains(dx) Then v = "4"
                End If
                If wLDTSeq2 <> "" Then
                    If wLDTSeq2.Split(",").Contains(dx) Then v = "5"
                End If

                ' A directly readable name ending in _CHOI is a choice column. It is fetched by
                ' its _ID and shown through the choice table.
                If wJoinTSeq.Split(",").Contains(dx) Then
                    v = "1"
                    If dx Like "*_CHOI" Then v = "2"
                End If
                ' For OBSE, a DEE name takes code 6 even when the same name appears in the
                ' joinable list.
                If tabRad = "OBSE" And IsAmong(dx, wDEESeq) Then v = "6"

                ' A /C or /G suffix forces code 4 whatever came before, since such names appear in
                ' no list.
                If dx Like "*/C" Or dx Like "*/G" Then
                    v = "4"
                End If
                ' repcol and repcol2 hold 500 entries, so a sequence longer than 500 columns
                ' raises an index error, which the outer Catch reports.
                repcol(i) = v
            Next

            'complétude des colonnes clés complexe
            sMissing = ""
            ' sMissing collects every name that still has code 0 after classification.
            For i = 0 To comma.Length - 1
                dx = comma(i)
                ' Columns that no rule recognises get code 0. They are reported and dropped, and
                ' repcol is compacted so it stays aligned with comma.
                If repcol(i) = "0" Then
                    v = dx
                    sMissing = sMissing & v & ","
                End If
            Next

            sMissing = LastCharOff(sMissing)

            If Trim(sMissing) <> "" Then
                ' A leading comma can be left by an empty first name, and it is removed before
                ' deduplication.
                If Mid(sMissing, 1, 1) = "," Then sMissing = FirstCharOff(sMissing)
                sMissing = DeduplicatedCsChain(sMissing)

                If Trim(sMissing) <> "" Then
                    MsgBox("Colonnes manquantes ou mal définies : " & sMissing & vbCrLf & "Ces colonnes vont être supprimées de la liste.", MsgBoxStyle.Information, "ERREUR")
                    Dim repcol2(499) As String
                    ' j counts the kept columns from -1, so repcol2(j) is filled from index 0.
                    j = -1
                    wTTMPSeq = ""
                    For i = 0 To comma.Length - 1
                        If repcol(i) <> "0" Then
                            j = j + 1
                            wTTMPSeq = wTTMPSeq & comma(i) & ","
                            repcol2(j) = repcol(i)
                        End If
                    Next
                    wTTMPSeq = LastCharOff(wTTMPSeq)
                    comma = Nothing
                    comma = Split(wTTMPSeq, ",")

                    ' Only the first comma.Length entries are copied back. Older codes further on
                    ' are left in place, and no loop reads them because every loop stops at
                    ' comma.Length.
                    For j = 0 To comma.Length - 1
                        repcol(j) = repcol2(j)
                    Next
                End If
            End If

            'Colonnes simples
            wSimpSeq = ""
            ' Code 1 names go first into wSimpSeq, then code 2 names as _ID columns, so the select
            ' list is ordered plain columns, then choice IDs.
            For i = 0 To comma.Length - 1
                If repcol(i) = "1" Then wSimpSeq = wSimpSeq & comma(i) & ","
            Next

            For i = 0 To comma.Length - 1
                dx = comma(i)
                If repcol(i) = "2" Then
                    ' A choice column is fetched by its _ID. The displayed name is joined from
                    ' dAllChoi later.
                    wSimpSeq = wSimpSeq & comma(i) & "_ID,"
                End If
            Next

            wSimpSeq = LastCharOff(wSimpSeq)

            'colonnes nécessaires aux dérivées
            s = ""
            ' Key columns needed by the derived calculations are fetched whatever the user
            ' selected. The final column pass removes them.
            Select Case tabRad
                Case "TAXO"
                    s = "TAXO_ID,TAXO_SYNONYM_ID,TAXO_TEMP1"
                Case "OBSE"
                    s = "OBSE_ID,TAXO_ID,TAXO_SYNONYM_ID,RELV_PROP_ID,TAXO_TEMP1"
                Case "RELV"
                    s = "RELV_ID,RELV_CATEG_CHOI_ID,RELV_LMOD_DATH"
                Case "SITE"
                    s = "SITE_ID,SITE_CATEG_CHOI_ID"
                Case "COBS"
                    s = "COBS_ID,COBS_BASEID,TAXO_ID,TAXO_SYNONYM_ID"
                Case "HABI"
                    s = "HABI_ID,HABI_CATEG_CHOI_ID"
            End Select

            ' The MJOUR and DERN extracts need the module's last-modification date in the result.
            If gTTMPSel = "MJOUR" Or gTTMPSel = "DERN" Then s = s & ACF(tabRad & "_LMOD_DATH")

            For i = 0 To comma.Length - 1
                dx = comma(i)
                If repcol(i) = "3" Then
                    ' ColForCalcDeriv gives the query columns a derived column is computed from,
                    ' so each derived name brings its sources into the select list.
                    s = s & ACF(ColForCalcDeriv(dx))
                    If dx = "REPLORIG" Then s = s & ACF(tabRad & "_REPL_ORIG")
                End If
                If repcol(i) = "4" Or repcol(i) = "5" Then
                    ' er holds the base name without the suffix. er is also shown in the error
                    ' message, which helps identify the column being processed.
                    er = dx : If dx Like "*/C" Or dx Like "*/G" Then er = Mid(dx, 1, Len(dx) - 2)

                    ' ChoiIDLD also writes a description into ydefi(i). That entry is reset and
                    ' refilled in the column pass.
                    idVal = ChoiIDLD(er, ydefi(i), v)
                    ' v comes back holding the list ID. Its first letter picks the table that
                    ' stores the coded values, and therefore the foreign ID to fetch.
                    cb = Mid(v, 1, 1)
                    ' When the list belongs to another table, the row's foreign key to that table
                    ' must be fetched. Example: in OBSE, an S list needs OBSE_SITE_ID.
                    If cb <> vert Then
                        do2 = ""
                        Select Case cb
                            Case "O"
                                do2 = "OBSE"
                            Case "S"
                                do2 = "SITE"
                            Case "R"
                                do2 = "RELV"
                            Case "G"
                                do2 = "SRCE"
                            Case "T"
                                do2 = "TAXO"
                            Case "U"
                                do2 = "TAXO"
                        End Select
                        v = tabRad & "_" & do2 & "_ID"
                        ' No foreign key is added when the list belongs to the module itself. The
                        ' row's own ID serves as the join key instead.
                        If tabRad <> do2 Then s = s & ACF(v)
                    End If

                    ' A PROP-, OBSV- or DETM- column is joined on the matching source ID, which
                    ' must therefore be in the query.
                    If Mid(dx, 5, 1) = "-" Then
                        v = Mid(dx, 1, 4)
                        Select Case v
                            Case "PROP" : s = s & ACF("RELV_PROP_ID")
                            Case "OBSV" : s = s & ACF("OBSE_OBSV_ID")
                            Case "DETM" : s = s & ACF("OBSE_DETM_ID")
                        End Select
                    End If
                End If
                If repcol(i) = "6" Then
                    ' ColForDEEFillCol names the source column that DEEFillCol needs for this DEE
                    ' field.
                    s = s & ACF(ColForDEEFillCol(dx))
                End If
            Next
            ' The first ACF call leaves a leading comma on s, which is removed here.
            If Mid(s, 1, 1) = "," Then s = FirstCharOff(s)

            ' Wrapping the list in commas lets ",name," replacements match whole names at either
            ' end.
            wSimpSeq = DeduplicatedCsChain(wSimpSeq & ACF(s))

            'ajout de , en début et fin de l'expression pour les remplacements dans la query
            wSimpSeq = "," & wSimpSeq & ","

            'elimination des virgules doubles
            wSimpSeq = Replace(wSimpSeq, ",,", ",")

            'ajout des observateurs et determinateurs
            If tabRad = "OBSE" Or tabRad = "ATLAS" Then
                ' Observer and determiner fields are rewritten as expressions on the OBSV and DETM
                ' aliases of the source table. The join test further down depends on those alias
                ' names.
                For i = 0 To comma.Length - 1
                    dx = comma(i)
                    ' y is the four-letter table alias and x the five-character column prefix.
                    ' Example: OBSV_COMPNOM_C gives y = "OBSV" and x = "OBSV_".
                    y = Mid(dx, 1, 4)
                    x = Mid(dx, 1, 5)

                    ' The two LISTORG columns are derived in the column pass from files, so they
                    ' are not rewritten into SQL here.
                    If Len(dx) > 5 And Not IsAmong(dx, "DETM_LISTORG,OBSV_LISTORG") Then
                        If x = "OBSV_" Or x = "DETM_" Then
                            If dx = x & "LIBEL" Or dx = x & "LISTE" Or dx = x & "PPAL" Or dx = x & "PPORG" Then
                                ' LIBEL, LISTE, PPAL and PPORG all read the same concatenated
                                ' label, OBSV_LIBEL or DETM_LIBEL. LISTE and PPAL are derived from
                                ' it later.
                                dx = x & "LIBEL"
                                ' FnSQLConcat builds a concatenation in the syntax of dbMain's
                                ' database. trim removes the separating space when either part is
                                ' empty.
                                format2 = "trim(" & FnSQLConcat(dbMain, y & ".SRCE_COMPNOM_C,' '," & y & ".SRCE_REFERENCE") & ")"
                                ' The plain name is removed first and the aliased expression is
                                ' then prepended, so the name never appears twice in the select
                                ' list.
                                wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                                ' The expression is prepended with a leading comma, so the list
                                ' stays wrapped and later ",name," replacements still match.
                                wSimpSeq = "," & format2 & " AS " & dx & wSimpSeq
                            Else
                                If dx Like "*_CHOI" Then
                                    er = dx & "_ID"
                                    wSimpSeq = Replace(wSimpSeq, "," & er & ",", ",")
                                    ' Drops the five-character prefix to reach the source column.
                                    ' Example: OBSV_CATEG_CHOI becomes "OBSV.SRCE_CATEG_CHOI_ID AS
                                    ' OBSV_CATEG_CHOI_ID".
                                    wSimpSeq = "," & y & ".SRCE_" & Mid(er, 6, Len(er) - 5) & " AS " & er & wSimpSeq
                                Else
                                    wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                                    ' Example: OBSV_COMPNOM_C becomes "OBSV.SRCE_COMPNOM_C AS
                                    ' OBSV_COMPNOM_C". The alias keeps the name the grid expects.
                                    wSimpSeq = "," & y & ".SRCE_" & Mid(dx, 6, Len(dx) - 5) & " AS " & dx & wSimpSeq
                                End If
                            End If
                        End If
                    End If
                    ' statutSource is served by the observer's SRCE_REFERENCE under the alias
                    ' OBSVREFERENCE.
                    If dx = "statutSource" Then
                        format2 = "OBSV.SRCE_REFERENCE"
                        dx = "OBSVREFERENCE"
                        wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                        wSimpSeq = "," & format2 & " AS " & dx & wSimpSeq
                    End If
                Next
            End If

            'ajout SRCE_LIBEL
            If tabRad = "SRCE" Then
                ' For SRCE, the SRCE_LIBEL expression is always prepended. The final column pass
                ' drops it when the user has not selected it.
                dx = "SRCE_LIBEL"
                format2 = "trim(" & FnSQLConcat(dbMain, "SRCE_COMPNOM_C,' ',SRCE_REFERENCE") & ")"
                wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                wSimpSeq = "," & format2 & " AS " & dx & wSimpSeq
            End If

            'ajout des propriétaires pour RELV
            If tabRad = "RELV" Then
                ' RELV owner fields follow the same rewrite under the PROP alias, with the same
                ' LIBEL, _CHOI and plain-column cases as for observers.
                For i = 0 To comma.Length - 1
                    dx = comma(i)
                    y = Mid(dx, 1, 4)
                    x = Mid(dx, 1, 5)

                    If Len(dx) > 5 Then
                        If x = "PROP_" Then
                            If dx = x & "LIBEL" Then
                                format2 = "trim(" & FnSQLConcat(dbMain, y & ".SRCE_COMPNOM_C,' '," & y & ".SRCE_REFERENCE") & ")"
                                wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                                wSimpSeq = "," & format2 & " AS " & dx & wSimpSeq
                            Else
                                If dx Like "*_CHOI" Then
                                    er = dx & "_ID"
                                    wSimpSeq = Replace(wSimpSeq, "," & er & ",", ",")
                                    wSimpSeq = "," & y & ".SRCE_" & Mid(er, 6, Len(er) - 5) & " AS " & er & wSimpSeq
                                Else
                                    wSimpSeq = Replace(wSimpSeq, "," & dx & ",", ",")
                                    wSimpSeq = "," & y & ".SRCE_" & Mid(dx, 6, Len(dx) - 5) & " AS " & dx & wSimpSeq
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            ' This removes the leading comma of the wrapped list.
            wSimpSeq = FirstCharOff(wSimpSeq)
            ' A leading comma can remain when nothing was prepended to the wrapped list.
            If Mid(wSimpSeq, 1, 1) = "," Then wSimpSeq = FirstCharOff(wSimpSeq)
            ' This removes the trailing comma of the wrapped list.
            wSimpSeq = LastCharOff(wSimpSeq)

            ' x is a working copy, so joins removed here stay in vFromSQL and are considered again
            ' on the next call.
            x = vFromSQL
            'mise à jour de la partie from : si le champ n'est pas utilisé on enlève la jointure
            If tabRad = "OBSE" Or tabRad = "ATLAS" Then
                ' A join is removed when neither the select list nor the WHERE clause mentions its
                ' prefix. This is a substring test, so any name containing SITE_, such as
                ' OBSE_SITE_ID, keeps the join.
                If InStr(wSimpSeq & " " & vWhereSQL, "SITE_") = 0 Then
                    ' The text must match vFromSQL exactly, or the join stays. FirstBracketOff
                    ' then drops the opening parenthesis paired with the removed ")".
                    x = Replace(x, "LEFT JOIN RNF_SITE ON RNF_OBSE.OBSE_SITE_ID = RNF_SITE.SITE_ID)", "")
                    x = FirstBracketOff(x)
                End If
                ' The same rule applies to the relevé join, which stays whenever "RELV_" occurs in
                ' the select list or in the WHERE clause.
                If InStr(wSimpSeq & " " & vWhereSQL, "RELV_") = 0 Then
                    x = Replace(x, "LEFT JOIN RNF_RELV ON RNF_OBSE.OBSE_RELV_ID = RNF_RELV.RELV_ID)", "")
                    x = FirstBracketOff(x)
                End If
                ' OBSV and DETM are tested without an underscore because their columns appear as
                ' "OBSV." or "DETM." expressions.
                If InStr(wSimpSeq & " " & vWhereSQL, "OBSV") = 0 Then
                    x = Replace(x, "LEFT JOIN RNF_SRCE AS OBSV ON RNF_OBSE.OBSE_OBSV_ID = OBSV.SRCE_ID)", "")
                    x = FirstBracketOff(x)
                End If
                If InStr(wSimpSeq & " " & vWhereSQL, "DETM") = 0 Then
                    x = Replace(x, "LEFT JOIN RNF_SRCE AS DETM ON RNF_OBSE.OBSE_DETM_ID = DETM.SRCE_ID)", "")
                    x = FirstBracketOff(x)
                End If
                If InStr(wSimpSeq & " " & vWhereSQL, "HABI_") = 0 Then
                    x = Replace(x, "LEFT JOIN RNF_HABI ON RNF_OBSE.OBSE_HABI_ID = RNF_HABI.HABI_ID)", "")
                    x = FirstBracketOff(x)
                End If

                ' These derived coordinate columns read OGLL_LAT, OGLL_LON and OGLL_NOM from
                ' TMP_OGLL. The join is added only once.
                If IsAmong("OGLAT", wTTMPSeq) Or
                   IsAmong("OGLON", wTTMPSeq) Or
                   IsAmong("OGORIG", wTTMPSeq) Or
                   IsAmong("OBSE_MGRS1", wTTMPSeq) Or
                   IsAmong("OBSE_MGRS2", wTTMPSeq) Or
                   IsAmong("OBSE_L93F1", wTTMPSeq) Or
                   IsAmong("OBSE_L93F5", wTTMPSeq) Or
                   IsAmong("OBSE_L93F10", wTTMPSeq) Or
                   IsAmong("OGCOMMUNE", wTTMPSeq) Or
                   IsAmong("OGINSEE", wTTMPSeq) Or
                   IsAmong("OGL93F_X", wTTMPSeq) Or
                   IsAmong("OGL93F_Y", wTTMPSeq) Then
                    ' The join is added only if absent, since the FROM clause may already carry
                    ' it.
                    If InStr(x, "JOIN TMP_OGLL") = 0 Then
                        x = PlusJoinClause(x, "LEFT JOIN TMP_OGLL ON RNF_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID")
                    End If
                    ' The raw coordinates and origin name are fetched. The derived columns are
                    ' computed from them in the column pass.
                    wSimpSeq = wSimpSeq & ACF("OGLL_LAT") & ACF("OGLL_LON") & ACF("OGLL_NOM")
                End If
                If IsAmong("SGLAT", wTTMPSeq) Or
                   IsAmong("SGLON", wTTMPSeq) Or
                   IsAmong("SITE_MGRS1", wTTMPSeq) Or
                   IsAmong("SITE_MGRS2", wTTMPSeq) Then
                    If InStr(x, "JOIN TMP_SGLL") = 0 Then
                        x = PlusJoinClause(x, "LEFT JOIN TMP_SGLL ON RNF_OBSE.OBSE_SITE_ID = TMP_SGLL.SGLL_SITE_ID")
                    End If
                    ' Site coordinates are fetched for SGLAT, SGLON and the two site MGRS columns.
                    wSimpSeq = wSimpSeq & ACF("SGLL_LAT") & ACF("SGLL_LON")
                End If
                'tri doublon
                If IsAmong("TRIDOUBL", wTTMPSeq) Then
                    ' TRIDOUBL reads M_NOM from the SYS_MARQ row whose M_ID is the observation ID,
                    ' joined under the alias MOBSE.
                    If InStr(x, "JOIN SYS_MARQ AS MOBSE") = 0 Then
                        x = PlusJoinClause(x, " LEFT JOIN SYS_MARQ AS MOBSE ON RNF_OBSE.OBSE_ID = MOBSE.M_ID")
                    End If
                    wSimpSeq = wSimpSeq & ACF("M_NOM")
                End If
            End If
            ' The SITE module drops its habitat join under the same substring rule as OBSE.
            If tabRad = "SITE" Then
                If InStr(wSimpSeq & " " & vWhereSQL, "HABI_") = 0 Then
                    x = Replace(x, "LEFT JOIN RNF_HABI ON RNF_SITE.SITE_HABI_ID = RNF_HABI.HABI_ID)", "")
                    x = FirstBracketOff(x)
                End If

                If IsAmong("SGLAT", wTTMPSeq) Or
                   IsAmong("SGLON", wTTMPSeq) Or
                   IsAmong("SITE_MGRS1", wTTMPSeq) Or
                   IsAmong("SITE_MGRS2", wTTMPSeq) Then
                    If InStr(x, "JOIN TMP_SGLL") = 0 Then
                        ' In SITE, TMP_SGLL is joined on the site's own ID, not through an
                        ' observation.
                        x = PlusJoinClause(x, "LEFT JOIN TMP_SGLL ON RNF_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID")
                    End If
                    wSimpSeq = wSimpSeq & ACF("SGLL_LAT") & ACF("SGLL_LON")
                End If
            End If

            ' Deduplication is needed because OGLL and SGLL names may already be present, for
            ' example when they were selected directly.
            wSimpSeq = DeduplicatedCsChain(wSimpSeq)
            ' SRCE_LIBEL is a computed alias placed at the front of the select list, so the order
            ' is given by column position.
            If vOrderSQL = "SRCE_LIBEL,SRCE_ID" Then vOrderSQL = "1,2"
            ' "NN," at the start of a TAXO order is replaced by the Latin name column.
            If tabRad = "TAXO" And vOrderSQL Like "NN,*" Then vOrderSQL = Replace(vOrderSQL, "NN,", "TAXO_LATIN_C,")

            'gestion du OGLL_LAT / SGLL_LAT
            If (tabRad = "OBSE" Or tabRad = "ATLAS") And (IsAmong("OGLL_LAT", wSimpSeq) Or IsAmong("OGLL_LON", wSimpSeq)) Then
                If InStr(x, "JOIN TMP_OGLL") = 0 Then
                    x = PlusJoinClause(x, "LEFT JOIN TMP_OGLL ON RNF_OBSE.OBSE_ID = TMP_OGLL.OGLL_OBSE_ID")
                End If
            End If
            If (tabRad = "OBSE" Or tabRad = "ATLAS") And (IsAmong("SGLL_LAT", wSimpSeq) Or IsAmong("SGLL_LON", wSimpSeq)) Then
                If InStr(x, "JOIN TMP_SGLL") = 0 Then
                    x = PlusJoinClause(x, "LEFT JOIN TMP_SGLL ON RNF_OBSE.OBSE_SITE_ID = TMP_SGLL.SGLL_SITE_ID")
                End If
            End If
            If tabRad = "SITE" And (IsAmong("SGLL_LAT", wSimpSeq) Or IsAmong("SGLL_LON", wSimpSeq)) Then
                If InStr(x, "JOIN TMP_SGLL") = 0 Then
                    x = PlusJoinClause(x, "LEFT JOIN TMP_SGLL ON RNF_SITE.SITE_ID = TMP_SGLL.SGLL_SITE_ID")
                End If
            End If

            ' taxoTable names the database used for the page count and the main query.
            taxoTable = dbMain
            ' TAXO queries run against JETMDBTAXO unless the FROM clause involves PPZentadex or a
            ' DAT join.
            If tabRad = "TAXO" And InStr(x, "PPZentadex") = 0 And InStr(x, "DAT ON") = 0 Then taxoTable = "JETMDBTAXO"

            'élaboration du nombre d'enregs par page
            If jPage = 1 Then
                nperpage = 0
                ' SRCE, CHOI and ATLAS never page, so nperpage stays 0 and pagIDs stays empty.
                If IsAmong(tabRad, "TAXO,OBSE,RELV,SITE,COBS,HABI") Then
                    Select Case tabRad
                        Case "TAXO"
                            nrec = fTAXO.tName.Rows.Count
                        Case "OBSE"
                            ' When fOBSE is closed, nrecOBSE holds the count saved before its
                            ' table was released during an auto-export.
                            If fOBSE Is Nothing Then
                                nrec = nrecOBSE
                            Else
                                nrec = fOBSE.tName.Rows.Count
                            End If
                        Case "RELV"
                            nrec = fRELV.tName.Rows.Count
                        Case "SITE"
                            nrec = fSITE.tName.Rows.Count
                        Case "COBS"
                            nrec = fCOBS.tName.Rows.Count
                        Case "HABI"
                            nrec = fHABI.tName.Rows.Count
                    End Select

                    If gTTMPPagin <> "" Then
                        ' Val turns non-numeric text into 0, which leaves paging off.
                        nperpage = CInt(Val(gTTMPPagin))
                    End If
                    ' Paging is switched off when one page would already hold every record.
                    If nperpage > nrec Then nperpage = 0
                    If nperpage > 0 Then
                        kv = New DataTable
                        v = tabRad & "_ID"
                        If optPrefilter Then
                            ' With a prefilter, gClipboard is put back on the clipboard before the
                            ' query. An INSEE-prefixed list also needs the commune column.
                            Clipboard.Clear()
                            Clipboard_SetText(gClipboard)
                            If v = "OBSE_ID" And gClipboard Like "INSEE*" Then
                                v = "OBSE_ID,SITE_COMMUNE_CHOI_ID"
                            End If
                        End If
                        ' kv receives only the ID column, with the same FROM and WHERE and ordered
                        ' by ID. Its row order defines the page boundaries.
                        eq = ActionMakeDataTable(taxoTable, kv, v, x, vWhereSQL, tabRad & "_ID", 0, optPrefilter, True)
                        nPages = 0
                        ' Page 1 starts above "0", so the page ranges assume positive IDs.
                        vIDEndPage(0) = "0"
                        ' Every nperpage-th ID, in ID order, closes a page. Page k covers IDs
                        ' greater than vIDEndPage(k-1) and up to vIDEndPage(k). Example: 2500 IDs
                        ' with nperpage 1000 put boundaries at rows 999 and 1999. The last ID then
                        ' closes page 3, so nPages = 3.
                        If kv.Rows.Count > nperpage Then
                            For a = 0 To kv.Rows.Count - 1
                                If (a + 1) Mod nperpage = 0 Then
                                    nPages = nPages + 1
                                    vIDEndPage(nPages) = LnN(kv.Rows(a).Item(0)).ToString
                                End If
                            Next
                        End If
                        ' This adds the last, partial page or the only page. Example: 2000 IDs
                        ' with nperpage 1000 give two boundaries and 2000 mod 1000 = 0, so no page
                        ' is added.
                        If nPages = 0 Or kv.Rows.Count Mod nperpage <> 0 Then
                            nPages = nPages + 1
                            vIDEndPage(nPages) = LnN(kv.Rows(kv.Rows.Count - 1).Item(0)).ToString
                        End If

                        ' Pages are ID ranges, so the query must be ordered by ID for each page to
                        ' hold a contiguous block.
                        vOrderSQL = tabRad & "_ID"
                    End If
                    ' The combo lists "page 1" to "page nPages". It stays empty when paging is
                    ' off, because nPages is then not rebuilt.
                    CboPages.Items.Clear()
                    For kop = 1 To nPages
                        CboPages.Items.Add("page " & kop.ToString)
                    Next
                    ' blockedEvent brackets the programmatic selection of page 1.
                    blockedEvent = True
                    CboPages.Text = "page 1"
                    blockedEvent = False
                End If
                pagIDs = ""
                ' Example: with boundaries "0", "1520" and "3044", page 2 gives "OBSE_ID > 1520
                ' AND OBSE_ID <= 3044".
                If nperpage > 0 Then pagIDs = tabRad & "_ID > " & vIDEndPage(jPage - 1) & " AND " & tabRad & "_ID <= " & vIDEndPage(jPage)
            Else
                ' Pages after the first rely on vIDEndPage and nPages left by an earlier page-1
                ' call in this session.
                pagIDs = tabRad & "_ID > " & vIDEndPage(jPage - 1) & " AND " & tabRad & "_ID <= " & vIDEndPage(jPage)
            End If

            ' PlusClause adds the condition to vWhereSQL itself, not to a copy, so ATLAS's stored
            ' WHERE clause carries it from this build on.
            If tabRad = "ATLAS" Then vWhereSQL = PlusClause(vWhereSQL, "OBSE_NOMBRE <> '0'")

            ' ei is the WHERE clause of the main query: the module's filter plus the page range,
            ' when there is one.
            ei = PlusClause(vWhereSQL, pagIDs)

            ax = wSimpSeq
            ' An inner join on a data table can repeat a row once per matching value, so DISTINCT
            ' is used.
            If optPrefilter And x Like "*INNER JOIN RNF_?DAT On*" Then
                ax = "DISTINCT " & wSimpSeq
            End If

            ' The clipboard is loaded again with gClipboard just before the main query when a
            ' prefilter is active.
            If optPrefilter Then Clipboard_SetText(gClipboard)

            v = "" : If jPage > 1 Then v = " (page " & jPage.ToString & ")"
            MDIMsg("Nouvelle requête pour obtenir tous les champs voulus" & v, "")

            If gOKAutoExport Then
                ' In auto-export the OBSE form's row table is released before the main query runs.
                If Not fOBSE Is Nothing Then
                    If Not fOBSE.tName Is Nothing Then
                        ' The row count is kept in nrecOBSE before the table is released, for
                        ' later page-1 counts.
                        nrecOBSE = fOBSE.tName.Rows.Count
                        fOBSE.tName.Clear()
                        fOBSE.tName.Dispose()
                        fOBSE.tName = Nothing
                    End If
                End If
            End If

            ' jtB is 0 unless the extract code is DERN, and it is passed to ActionMakeDataTable
            ' with the main query.
            jtB = 0
            Select Case tabRad
                Case "TAXO"
                    v = LastBracketPair(fTAXO.CboExtract.Text)
                Case "OBSE"
                    v = LastBracketPair(fOBSE.CboExtract.Text)
                Case "RELV"
                    v = LastBracketPair(fRELV.CboExtract.Text)
                Case "SITE"
                    v = LastBracketPair(fSITE.CboExtract.Text)
                Case "COBS"
                    v = LastBracketPair(fCOBS.CboExtract.Text)
                Case "HABI"
                    v = LastBracketPair(fHABI.CboExtract.Text)
            End Select
            ' The extraction code in the last bracket pair of the owning form's combo decides jtB.
            If v = "DERN" Then jtB = 500
            ' An order on TAXO_ID is dropped, so the main query is sent with no order for it.
            If vOrderSQL = "TAXO_ID" Then vOrderSQL = ""

            ' tTTMP receives the select list ax from FROM x under WHERE ei. Derived and joined
            ' columns are added to this table afterwards.
            eq = ActionMakeDataTable(taxoTable, tTTMP, ax, x, ei, vOrderSQL, jtB, optPrefilter, True)

            ' On a query error the build stops here with the grid, row label and page list still
            ' hidden.
            If eq <> "" Then
                MsgBox("Une erreur est survenue dans la création de la vue en tableau, un (plusieurs) de ces champs est (sont) incorrect(s) : " & vbCrLf & wSimpSeq & vbCrLf & "Merci de transmettre ce message au support." & vbCrLf & "Détails : " & eq, MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If

            'ajout des colonnes dérivées
            n = 0
            ' sType receives the .NET type name for each derived column, through TypeOfColumn or
            ' the DEE rule below.
            sType = ""
            For i = 0 To comma.Length - 1
                dx = comma(i)
                ' Derived columns are created empty with a type from TypeOfColumn. Only the
                ' numeric DEE names listed here are typed Int32.
                If tTTMP.Columns(dx) Is Nothing Then
                    If repcol(i) = "6" Then
                        If IsAmong(dx, "altitudeMoyenne,anneeRefCommune,anneeRefDepartement,denombrementMax,denombrementMin") Then
                            sType = "System.Int32"
                        Else
                            sType = "System.String"
                        End If
                    Else
                        v = TypeOfColumn(dx, n, sType)
                    End If

                    ' Type.GetType needs the full type name, such as "System.String".
                    tTTMP.Columns.Add(dx, Type.GetType(sType))
                End If
            Next

            ' ID is added after the query, so it never collides with a selected column and never
            ' reaches the select list.
            tTTMP.Columns.Add("ID", GetType(System.Int32))
            For a = 0 To tTTMP.Rows.Count - 1
                ' ID copies the key column as Int32. It is the sort key of dv3 and the join key
                ' for lists of the table's own type.
                tTTMP.Rows(a)("ID") = tTTMP.Rows(a)(vcolkey)
            Next

            'colonnes relatives aux taxons de référence
            If tabRad = "TAXO" Or tabRad = "OBSE" Or tabRad = "COBS" Or tabRad = "ATLAS" Then
                ' TRID is filled only for these four modules, and case-5 joins rely on it.
                tTTMP.Columns.Add("TRID", GetType(System.Int32))
                dv = tTTMP.DefaultView
                ' TRID and TREF are looked up by position in lAllTaxoId, which depends on the file
                ' record order matching that list.
                eq = JoinViewListLeftIntInt(dv, "TAXO_ID", lAllTaxoId, "TRID", VertsRefID)

                tTTMP.Columns.Add("TREF", GetType(System.Int32))
                dv = tTTMP.DefaultView
                ' TREF takes VerTaxoRefID at the position of TAXO_ID in lAllTaxoId. It is one of
                ' the join keys of coded T lists when taxon extension is on.
                eq = JoinViewListLeftIntInt(dv, "TAXO_ID", lAllTaxoId, "TREF", VerTaxoRefID)
            End If

            ' This block runs only for OBSE when a PS determination code is configured and the
            ' determination preference is PSDETM.
            If tabRad = "OBSE" And gDEEPSDetermin <> "" And gDEEPrefDetermin = "PSDETM" Then
                x = "RNF_CHOI"
                If dbMain Like "PG*" Then x = gPgSchema & ".RNF_CHOI"

                ' The schema prefix is needed on PostgreSQL databases.
                wChoi = ActionScalar(dbMain, "SELECT CHOI_ID FROM " & x, "CHOI_LIST_ID = 'O¤GEST' AND CHOI_ABBR = " & SON(gDEEPSDetermin, False), True)
                Dim odat_tLD As New DataTable
                Dim odat_lobses, odat_lvals As New List(Of Integer)

                ' DTMIID receives, for each observation, the number stored in its ODAT row for
                ' that choice.
                tTTMP.Columns.Add("DTMIID", GetType(System.Int32))
                dv = tTTMP.DefaultView

                v = "RNF_OBSE LEFT JOIN RNF_ODAT ON RNF_OBSE.OBSE_ID = RNF_ODAT.ODAT_OBSE_ID"
                ' Every ODAT row with that choice is read, not only this page's observations.
                eq = ActionMakeDataTable(dbMain, odat_tLD, "OBSE_ID,ODAT_NOM", v, "ODAT_CHOI_ID = " & wChoi, "OBSE_ID", 0, False, True)
                If odat_tLD.Rows.Count > 0 Then
                    For a = 0 To odat_tLD.Rows.Count - 1
                        odat_lobses.Add(LnN(odat_tLD.Rows(a)("OBSE_ID")))
                        ' A non-numeric ODAT_NOM becomes 0.
                        odat_lvals.Add(CInt(Val(SnN(odat_tLD.Rows(a)("ODAT_NOM")))))
                    Next
                    ' Observations without such a row keep DTMIID empty.
                    eq = JoinViewListLeftIntInt(dv, "OBSE_ID", odat_lobses, "DTMIID", odat_lvals)
                End If
                'effacer les listes
                odat_lobses.Clear() : odat_lvals.Clear()
                ' The temporary lists and table are cleared once DTMIID is filled.
                odat_tLD.Clear() : odat_tLD = Nothing
            End If

            If tabRad = "OBSE" Then
                ' obsvline and detmline are added empty and are not filled in this method. The
                ' final pass removes them unless they are selected.
                tTTMP.Columns.Add("obsvline", GetType(String))
                tTTMP.Columns.Add("detmline", GetType(String))
            End If

            'Les joins et autres opérations pour ajout d'info dans le tTTMP
            dv = tTTMP.DefaultView
            ' dv2 is the choice view used for code 2 columns, joined on CHOI_ID to give CHOI_NOM.
            dv2 = dAllChoi

            ' DataTable.DefaultView always returns the same DataView, so dv and dv3 are one view.
            ' Sorting dv3 by ID also sorts every later pass over dv.
            dv3 = tTTMP.DefaultView
            dv3.Sort = "ID"

            cro = 0
            crow = 0
            ' With no rows, cro and crow stay 0, so any OBSE-bounded coded query covers only ID 0.
            If tabRad = "OBSE" And dv3.Count > 0 Then
                ' Lowest and highest ID of this page. With dv3 sorted by ID, these bound the OBSE
                ' data queries in the coded-list pass.
                cro = dv3(0)("ID")
                crow = dv3(dv3.Count - 1)("ID")
            End If

            SetProgressBarText(ProgressBarTextLocation.Centered)
            vfact = ""
            ' 10 marks the end of the query stage. The column loop below takes the bar from 10 to
            ' 100.
            fMDI.ProPCent.Value = 10

            'liste des champs jointés pour éviter les doublons
            s3 = ""
            For i = 0 To comma.Length - 1
                dx = comma(i)
                ' ydefi(i) is rebuilt here with the description of comma(i). The array is handed
                ' to dgvDefi after the pass.
                ydefi(i) = ""
                Select Case repcol(i)
                    Case "1"
                        MDIMsg(dx, "")
                        ' gcolAllDesc and ginfoAllDesc are parallel arrays, name and description
                        ' at the same index.
                        a = Array.IndexOf(gcolAllDesc, dx)
                        If a > -1 Then ydefi(i) = ginfoAllDesc(a)

                    Case "2"
                        MDIMsg(dx, "")
                        sOrder = ""
                        ' dx_ID is matched against CHOI_ID, and CHOI_NOM is written into dx, so
                        ' the grid shows the choice name rather than its number.
                        JoinViews(dv, dv2, dx & "_ID", "CHOI_ID", True, dx & "_ID", "CHOI_ID", sOrder, True, dx, "CHOI_NOM")
                        ' A choice column is described by its _ID entry, since the _CHOI name
                        ' itself is not in gcolAllDesc.
                        a = Array.IndexOf(gcolAllDesc, dx & "_ID")
                        If a > -1 Then ydefi(i) = ginfoAllDesc(a)

                    Case "3"
                        MDIMsg(dx, "")
                        ' Derived columns take their description from htColInfo, the copy of
                        ' htDerivInfo made at the start.
                        ydefi(i) = htColInfo(dx)

                        Select Case dx
                            Case "TAXO_PARENT"
                                ' The parent ID is looked up by position in lAllTaxoId, and the
                                ' Latin name at the same position becomes TAXO_PARENT.
                                eq = JoinViewListLeftIntStr(dv, "TAXO_PARENT_ID", lAllTaxoId, dx, lAllTaxoLatin)

                            Case "RPROP_LIBEL"
                                dvj = tAllSrce.DefaultView
                                ' ActionJoinViews takes "key,target" for dv and "key,source" for
                                ' dvj. Here RELV_PROP_ID is matched with SRCE_ID, and RPROP_LIBEL
                                ' is filled from SRCE_COMPNOM_C.
                                eq = ActionJoinViews(dv, dvj, "RELV_PROP_ID,RPROP_LIBEL", "SRCE_ID,SRCE_COMPNOM_C")

                            Case "TAXO_LATIN_NODESC"
                                For a = 0 To dv.Count - 1
                                    ' TaxNorm normalises the Latin name first, and the "º" and "¶"
                                    ' markers are then turned into spaces.
                                    v = SnN(dv(a)("TAXO_LATIN_C"))
                                    v = TaxNorm(v, False, False)
                                    v = Replace(v, "º", " ")
                                    v = Replace(v, "¶", " ")
                                    pos = InStr(v, "{")
                                    pos2 = InStr(v, "}")
                                    If pos > 0 And pos2 > 0 Then
                                        ' Removes the {...} part. Example: "Genus species {desc}
                                        ' var" becomes "Genus species var". At most 40 characters
                                        ' after the brace are kept.
                                        v = Mid(v, 1, pos - 1) & " " & Mid(v, pos2 + 1, 40)
                                        v = Trim(v)
                                    End If
                                    ' An empty result leaves the cell as it was.
                                    If v <> "" Then dv(a)("TAXO_LATIN_NODESC") = v
                                Next

                            Case "TAXO_REF"
                                ' The synonym's reference Latin name is joined by position in
                                ' lAllTaxoId.
                                eq = JoinViewListLeftIntStr(dv, "TAXO_SYNONYM_ID", lAllTaxoId, dx, lAllTaxoLatin)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXO_REF"))
                                    ' Without a synonym, the taxon's own name stands as its
                                    ' reference.
                                    If v = "" Then dv(a)("TAXO_REF") = SnN(dv(a)("TAXO_LATIN_C"))
                                Next

                            Case "TAXO_REF_NODESC"
                                ' The reference name, or the own name when there is no reference,
                                ' gets the same {…} removal as TAXO_LATIN_NODESC.
                                eq = JoinViewListLeftIntStr(dv, "TAXO_SYNONYM_ID", lAllTaxoId, dx, lAllTaxoLatin)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXO_REF_NODESC"))
                                    If v = "" Then v = SnN(dv(a)("TAXO_LATIN_C"))
                                    v = TaxNorm(v, False, False)
                                    v = Replace(v, "º", " ")
                                    v = Replace(v, "¶", " ")
                                    pos = InStr(v, "{")
                                    pos2 = InStr(v, "}")
                                    If pos > 0 And pos2 > 0 Then
                                        v = Mid(v, 1, pos - 1) & " " & Mid(v, pos2 + 1, 40)
                                        v = Trim(v)
                                    End If
                                    If v <> "" Then dv(a)("TAXO_REF_NODESC") = v
                                Next

                            Case "TAXFAM_REF"
                                ' The family comes from VertsLBTN at the synonym's position. It
                                ' falls back to the row's own TAXO_FAM_C when none is found.
                                eq = JoinViewListLeftIntStr(dv, "TAXO_SYNONYM_ID", lAllTaxoId, dx, VertsLBTN)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXFAM_REF"))
                                    If v = "" Then dv(a)("TAXFAM_REF") = SnN(dv(a)("TAXO_FAM_C"))
                                Next

                            Case "TAXORD_REF"
                                ' The order comes from VertsList at the synonym's position, with
                                ' TAXO_ORD_C as the fallback.
                                eq = JoinViewListLeftIntStr(dv, "TAXO_SYNONYM_ID", lAllTaxoId, dx, VertsList)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXORD_REF"))
                                    If v = "" Then dv(a)("TAXORD_REF") = SnN(dv(a)("TAXO_ORD_C"))
                                Next

                            Case "TAXO_REFESP"
                                dtExp = dv.ToTable()
                                ExportDatatableToFileStandard(dtExp)
                                ' The reference species name is looked up through TRID and falls
                                ' back to the row's own Latin name.
                                eq = JoinViewListLeftIntStr(dv, "TRID", lAllTaxoId, dx, lAllTaxoLatin)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXO_REFESP"))
                                    If v = "" Then dv(a)("TAXO_REFESP") = SnN(dv(a)("TAXO_LATIN_C"))
                                Next

                            Case "TAXO_REFESP_ID"
                                ' The lookup returns the matched ID itself. Example: TRID 40 found
                                ' in lAllTaxoId gives 40, and a TRID not found leaves it empty, so
                                ' TAXO_ID is used.
                                eq = JoinViewListLeftIntInt(dv, "TRID", lAllTaxoId, dx, lAllTaxoId)
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("TAXO_REFESP_ID"))
                                    If v = "" Then dv(a)("TAXO_REFESP_ID") = SnN(dv(a)("TAXO_ID"))
                                Next

                            Case "SITE_PARENT"
                                dvj = dAllSite
                                ' The parent site ID is matched against SITE_ID in dAllSite to
                                ' give SITE_NOM.
                                eq = ActionJoinViews(dv, dvj, "SITE_PARENT_ID,SITE_PARENT", "SITE_ID,SITE_NOM")

                            Case "OBSE_ZP"
                                dvj = dAllSite
                                ' The ZP column shows the name of the site whose ID is OBSE_ZP_ID.
                                eq = ActionJoinViews(dv, dvj, "OBSE_ZP_ID,OBSE_ZP", "SITE_ID,SITE_NOM")

                            Case "SRCE_ORGA"
                                dvj = tAllSrce.DefaultView
                                ' The organisation ID is matched against SRCE_ID, and the
                                ' organisation's composite name is shown.
                                eq = ActionJoinViews(dv, dvj, "SRCE_ORGA_ID,SRCE_ORGA", "SRCE_ID,SRCE_COMPNOM_C")

                            Case "HABI_PARENT"
                                For a = 0 To dv.Count - 1
                                    ' The parent and synonym columns show the ID as text, not a
                                    ' name.
                                    dv(a)("HABI_PARENT") = SnN(dv(a)("HABI_PARENT_ID"))
                                Next

                            Case "HABI_SYNONYM"
                                For a = 0 To dv.Count - 1
                                    dv(a)("HABI_SYNONYM") = SnN(dv(a)("HABI_SYNONYM_ID"))
                                Next

                            Case "SITE_COMMUNE_INSEE"
                                dvj = dAllChoi
                                ' The INSEE value is the commune choice's CHOI_ABBR.
                                eq = ActionJoinViews(dv, dvj, "SITE_COMMUNE_CHOI_ID,SITE_COMMUNE_INSEE", "CHOI_ID,CHOI_ABBR")

                            Case "SITE_COMMUNE_SEULE"
                                dvj = dAllChoi
                                eq = ActionJoinViews(dv, dvj, "SITE_COMMUNE_CHOI_ID,SITE_COMMUNE_SEULE", "CHOI_ID,CHOI_NOM")
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("SITE_COMMUNE_SEULE"))
                                    If v <> "" Then
                                        ' Cuts the name at the last "(".
                                        pos = InStrRev(v, "(")
                                        ' Example: "Name (xx)" becomes "Name". Only the last
                                        ' bracket is cut, so any earlier one stays.
                                        If pos > 0 Then dv(a)("SITE_COMMUNE_SEULE") = Trim(Mid(v, 1, pos - 1))
                                    End If
                                Next

                            Case "SITE_DEPTMT"
                                dvj = dAllChoi
                                eq = ActionJoinViews(dv, dvj, "SITE_COMMUNE_CHOI_ID,SITE_DEPTMT", "CHOI_ID,CHOI_DETAIL")
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("SITE_DEPTMT"))
                                    ' CHOI_DETAIL holds the department before the first comma and
                                    ' the region after it.
                                    If v <> "" And InStr(v, ",") > 0 Then dv(a)("SITE_DEPTMT") = Mid(v, 1, InStr(v, ",") - 1)
                                Next

                            Case "SITE_REGION"
                                dvj = dAllChoi
                                eq = ActionJoinViews(dv, dvj, "SITE_COMMUNE_CHOI_ID,SITE_REGION", "CHOI_ID,CHOI_DETAIL")
                                For a = 0 To dv.Count - 1
                                    v = SnN(dv(a)("SITE_REGION"))
                                    ' The text after the first comma is kept, up to 255
                                    ' characters. Example: "Dept,Region" gives "Region".
                                    If v <> "" And InStr(v, ",") > 0 Then dv(a)("SITE_REGION") = Mid(v, InStr(v, ",") + 1, 255)
                                Next

                            Case "STATUTS_LIST"
                                nq = New List(Of String)
                                ' VertRang entries are comma lists of name§id. A name whose ID
                                ' differs from the taxon gets "#". Example: taxon 12 with
                                ' "PN§12,LR§40" gives "PN,LR#". Parts without "§" are dropped.
                                For a = 0 To lAllTaxoId.Count - 1
                                    ' nq is built in lAllTaxoId order, one entry per taxon, so the
                                    ' join below can look values up by position.
                                    idVal = lAllTaxoId(a)
                                    nm = VertRang(a)
                                    np = ""
                                    If nm <> "" Then
                                        nn = Split(nm, ",")
                                        For j = 0 To nn.Length - 1
                                            v = nn(j)
                                            no = ""
                                            pos = InStr(v, "§")
                                            If pos > 0 Then
                                                no = Mid(v, 1, pos - 1)
                                                ' Val reads the number after "§". A non-numeric part
                                                ' gives 0, which differs from any real ID and so
                                                ' marks the name with "#".
                                                idRef = CInt(Val(Mid(v, pos + 1, Len(v) - pos)))
                                                If idRef <> idVal Then no = no & "#"
                                                np = np & no & ","
                                            End If
                                        Next
                                        ' StringDistinct removes repeated names. Example:
                                        ' "PN,PN,LR#" becomes "PN,LR#".
                                        np = StringDistinct(LastCharOff(np), ",")
                                    End If
                                    nq.Add(np)
                                Next
                                eq = JoinViewListLeftIntStr(dv, "TAXO_ID", lAllTaxoId, dx, nq)

                            Case "OGLAT"
                                For a = 0 To dv.Count - 1
                                    x = SnN(dv(a)("OGLL_LAT"))
                                    If tabRad = "ATLAS" Then
                                        ' ATLAS output uses a dot decimal, while the grid uses a
                                        ' comma decimal.
                                        dv(a)("OGLAT") = EnsureDot(x)
                                    Else
                                        dv(a)("OGLAT") = EnsureComma(x)
                                    End If
                                Next

                            Case "OGLON"
                                For a = 0 To dv.Count - 1
                                    x = SnN(dv(a)("OGLL_LON"))
                                    If tabRad = "ATLAS" Then
                                        dv(a)("OGLON") = EnsureDot(x)
                                    Else
                                        dv(a)("OGLON") = EnsureComma(x)
                                    End If
                                Next

                            Case "SGLAT"
                                For a = 0 To dv.Count - 1
                                    x = SnN(dv(a)("SGLL_LAT"))
                                    If tabRad = "ATLAS" Then
                                        dv(a)("SGLAT") = EnsureDot(x)
                                    Else
                                        dv(a)("SGLAT") = EnsureComma(x)
                                    End If
                                Next

                            Case "SGLON"
                                For a = 0 To dv.Count - 1
                                    x = SnN(dv(a)("SGLL_LON"))
                                    If tabRad = "ATLAS" Then
                                        dv(a)("SGLON") = EnsureDot(x)
                                    Else
                                        dv(a)("SGLON") = EnsureComma(x)
                                    End If
                                Next

                            Case "OGORIG"
                                For a = 0 To dv.Count - 1
                                    ' OGORIG shows the origin name stored with the observation's
                                    ' coordinates.
                                    dv(a)("OGORIG") = SnN(dv(a)("OGLL_NOM"))
                                Next

                            Case "OGCOMMUNE"
                                ' The three arrays are indexed like dv rows. GetPolyFast fills
                                ' oi(a) for the point og(a), oh(a).
                                nOf = dv.Count
                                ' New String(nOf) {} has nOf + 1 elements, since VB arrays take an
                                ' upper bound.
                                og = New String(nOf) {}
                                oh = New String(nOf) {}
                                oi = New String(nOf) {}
                                For a = 0 To dv.Count - 1
                                    og(a) = EnsureComma(SnN(dv(a)("OGLL_LAT")))
                                    oh(a) = EnsureComma(SnN(dv(a)("OGLL_LON")))
                                Next
                                ' GetPolyFast returns error text, and an empty string means
                                ' success. The last argument empty asks for the commune name,
                                ' "CODE" below for its code.
                                eq = CStr(GetPolyFast("COMMUNE", nOf, og, oh, oi, ""))
                                If eq <> "" Then
                                    ' On error the column is left empty for every row.
                                    MsgBox(eq, MsgBoxStyle.Exclamation, "ERREUR")
                                Else
                                    For a = 0 To dv.Count - 1
                                        dv(a)("OGCOMMUNE") = oi(a)
                                    Next
                                End If

                            Case "OGINSEE"
                                nOf = dv.Count
                                og = New String(nOf) {}
                                oh = New String(nOf) {}
                                oi = New String(nOf) {}
                                For a = 0 To dv.Count - 1
                                    og(a) = EnsureComma(SnN(dv(a)("OGLL_LAT")))
                                    oh(a) = EnsureComma(SnN(dv(a)("OGLL_LON")))
                                Next
                                eq = CStr(GetPolyFast("COMMUNE", nOf, og, oh, oi, "CODE"))
                                If eq <> "" Then
                                    MsgBox(eq, MsgBoxStyle.Exclamation, "ERREUR")
                                Else
                                    For a = 0 To dv.Count - 1
                                        dv(a)("OGINSEE") = oi(a)
                                    Next
                                End If

                            Case "OGL93F_X", "OGL93F_Y"
                                ' The input file is overwritten on each use. It holds one
                                ' coordinate pair per line.
                                swr = New StreamWriter(appUserFolder & "temp$pairs_in.txt", False, Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("OGLL_LON")))
                                    ' The converter input is longitude first, then latitude, with
                                    ' a dot decimal and ten decimals.
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then swr.WriteLine(EnsureDot(Format(vLon, "0.0000000000")) & " " & EnsureDot(Format(vLat, "0.0000000000")))
                                Next
                                swr.Close()
                                ' The conversion runs from gGridEPSG(0) to gGridEPSG(6) and is
                                ' expected to write temp$pairs_out.txt in the same folder.
                                eq = GDALConvertCoorPairs(gGridEPSG(0), gGridEPSG(6))
                                ' Polls once per second, up to 601 times, for the converter's
                                ' output file. This blocks the calling thread for up to about ten
                                ' minutes.
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    ' The wait ends as soon as the output file exists, even if it
                                    ' is still being written.
                                    If File.Exists(appUserFolder & "temp$pairs_out.txt") Then Exit For
                                Next
                                ' If the file never appeared, opening it throws, and the outer
                                ' Catch reports the error.
                                srd = New StreamReader(appUserFolder & "temp$pairs_out.txt", Encoding.GetEncoding("iso-8859-1"))
                                Try
                                    For a = 0 To dv.Count - 1
                                        vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                        vLon = Val(SnN(dv(a)("OGLL_LON")))
                                        x = ""
                                        ' Rows outside ±900 were not written to the input file. The
                                        ' same test here skips them, so each line read belongs to the
                                        ' right row. Both loops must keep the same filter and the same
                                        ' row order.
                                        If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then
                                            v = srd.ReadLine()
                                            pa = Split(v, " ")
                                            If dx = "OGL93F_X" Then
                                                ' Rounds half away from zero to whole units of the
                                                ' target system.
                                                x = Format(Math.Round(Val(pa(0)), 0, MidpointRounding.AwayFromZero), "")
                                            Else
                                                x = Format(Math.Round(Val(pa(1)), 0, MidpointRounding.AwayFromZero), "")
                                            End If
                                        End If
                                        ' Rows skipped by the range test get an empty value.
                                        dv(a)(dx) = x
                                    Next
                                Finally
                                    srd.Close()
                                End Try

                            Case "OBSE_MGRS1", "OBSE_MGRS2"
                                ' The MGRS conversion uses its own pair of temporary files,
                                ' separate from the GDAL ones.
                                swr = New StreamWriter(appUserFolder & "temp$649227.txt", False, Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("OGLL_LON")))
                                    ' The MGRS converter input is latitude first, unlike the GDAL
                                    ' input.
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then swr.WriteLine(EnsureDot(Format(vLat, "0.0000000000")) & " " & EnsureDot(Format(vLon, "0.0000000000")))
                                Next
                                swr.Close()
                                ' GeoConvertCoorPairs reads temp$649227.txt and is expected to
                                ' write temp$649228.txt.
                                GeoConvertCoorPairs("LATLON", "MGRS")
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    If File.Exists(appUserFolder & "temp$649228.txt") Then Exit For
                                Next
                                srd = New StreamReader(appUserFolder & "temp$649228.txt", Encoding.GetEncoding("iso-8859-1"))
                                ' Rows are read back with the same ±900 filter and in the same
                                ' order as they were written.
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("OGLL_LON")))
                                    x = ""
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then
                                        v = srd.ReadLine()
                                        If dx = "OBSE_MGRS1" Then
                                            ' This assumes a two-digit zone and five-digit easting
                                            ' and northing. Example: "31UDQ4825111932" gives
                                            ' "DQ41" here (10 km square) and "DQ4811" for the
                                            ' second form (1 km square).
                                            x = Mid(v, 4, 2) & Mid(v, 6, 1) & Mid(v, 11, 1)
                                        Else
                                            x = Mid(v, 4, 2) & Mid(v, 6, 2) & Mid(v, 11, 2)
                                        End If
                                    End If
                                    dv(a)(dx) = x
                                Next
                                srd.Close()

                            Case "OBSE_L93F1", "OBSE_L93F5", "OBSE_L93F10"
                                ' The three grid columns share this path. Each one reruns both
                                ' conversions when selected.
                                swr = New StreamWriter(appUserFolder & "temp$pairs_in.txt", False, Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("OGLL_LON")))
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then swr.WriteLine(EnsureDot(Format(vLon, "0.0000000000")) & " " & EnsureDot(Format(vLat, "0.0000000000")))
                                Next
                                swr.Close()
                                ' The first conversion runs from code 4326 to code 2154.
                                eq = GDALConvertCoorPairs("4326", "2154")
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    If File.Exists(appUserFolder & "temp$pairs_out.txt") Then Exit For
                                Next
                                ' The output of this second conversion is what the loop below
                                ' reads.
                                eq = GDALConvertCoorPairs(gGridEPSG(0), gGridEPSG(6))
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    If File.Exists(appUserFolder & "temp$pairs_out.txt") Then Exit For
                                Next
                                srd = New StreamReader(appUserFolder & "temp$pairs_out.txt", Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("OGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("OGLL_LON")))
                                    x = ""
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then
                                        v = srd.ReadLine()
                                        ps = Split(v, " ")
                                        ' The first field is the converted X and the second the Y,
                                        ' since the pairs were written longitude first.
                                        myLon = Val(ps(0))
                                        myLat = Val(ps(1))
                                        Select Case dx
                                            Case "OBSE_L93F1"
                                                ' Example: x = 652345, y = 6862789 gives
                                                ' "01km652_6862", "05km650_6860" and "10km65_686".
                                                ' The 5 km form is in kilometres, the 10 km form in
                                                ' tens of kilometres. Fix truncates toward zero.
                                                x = "01km" & Fix(myLon / 1000).ToString() & "_" & Fix(myLat / 1000).ToString()
                                            Case "OBSE_L93F5"
                                                x = "05km" & (Fix(myLon / 5000) * 5).ToString() & "_" & (Fix(myLat / 5000) * 5).ToString()
                                            Case "OBSE_L93F10"
                                                x = "10km" & Fix(myLon / 10000).ToString() & "_" & Fix(myLat / 10000).ToString()
                                        End Select
                                    End If
                                    dv(a)(dx) = x
                                Next
                                srd.Close()

                            Case "SITE_MGRS1", "SITE_MGRS2"
                                ' Same as the observation MGRS path, with the site's SGLL
                                ' coordinates instead.
                                swr = New StreamWriter(appUserFolder & "temp$649227.txt", False, Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("SGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("SGLL_LON")))
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then swr.WriteLine(EnsureDot(Format(vLat, "0.0000000000")) & " " & EnsureDot(Format(vLon, "0.0000000000")))
                                Next
                                swr.Close()
                                GeoConvertCoorPairs("LATLON", "MGRS")
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    If File.Exists(appUserFolder & "temp$649228.txt") Then Exit For
                                Next
                                srd = New StreamReader(appUserFolder & "temp$649228.txt", Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = Val(SnN(dv(a)("SGLL_LAT")))
                                    vLon = Val(SnN(dv(a)("SGLL_LON")))
                                    x = ""
                                    If Math.Abs(vLat) < 900 And Math.Abs(vLon) < 900 Then
                                        v = srd.ReadLine()
                                        If dx = "SITE_MGRS1" Then
                                            x = Mid(v, 4, 2) & Mid(v, 6, 1) & Mid(v, 11, 1)
                                        Else
                                            x = Mid(v, 4, 2) & Mid(v, 6, 2) & Mid(v, 11, 2)
                                        End If
                                    End If
                                    dv(a)(dx) = x
                                Next
                                srd.Close()

                            Case "COBS_MGRS1", "COBS_MGRS2"
                                ' Every row is written, with "0.0000000000 0.0000000000" when both
                                ' values are empty.
                                swr = New StreamWriter(appUserFolder & "temp$649227.txt", False, Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    vLat = 0
                                    vLon = 0
                                    eu = SnN(dv(a)("COBS_LAT"))
                                    ev = SnN(dv(a)("COBS_LON"))
                                    If Trim(eu & ev) <> "" Then
                                        ' The first two characters of COBS_LAT and COBS_LON are
                                        ' not part of the number.
                                        vLat = Val(EnsureDot(Mid(eu, 3, 255)))
                                        vLon = Val(EnsureDot(Mid(ev, 3, 255)))
                                    End If
                                    swr.WriteLine(EnsureDot(Format(vLat, "0.0000000000")) & " " & EnsureDot(Format(vLon, "0.0000000000")))
                                Next
                                swr.Close()
                                GeoConvertCoorPairs("LATLON", "MGRS")
                                For a = 0 To 600
                                    Threading.Thread.Sleep(1000)
                                    If File.Exists(appUserFolder & "temp$649228.txt") Then Exit For
                                Next
                                srd = New StreamReader(appUserFolder & "temp$649228.txt", Encoding.GetEncoding("iso-8859-1"))
                                For a = 0 To dv.Count - 1
                                    eu = SnN(dv(a)("COBS_LAT"))
                                    ev = SnN(dv(a)("COBS_LON"))
                                    x = ""
                                    If Trim(eu & ev) <> "" Then
                                        v = srd.ReadLine()
                                        If dx = "COBS_MGRS1" Then
                                            x = Mid(v, 4, 2) & Mid(v, 6, 1) & Mid(v, 11, 1)
                                        Else
                                            x = Mid(v, 4, 2) & Mid(v, 6, 2) & Mid(v, 11, 2)
                                        End If
                                    End If
                                    dv(a)(dx) = x
                                Next
                                srd.Close()

                            Case "COBS_ESPROT_NOM"
                                ' The protected-species code COBS_ESPROT is matched with CHOI_ABBR
                                ' of the RNFCODE list to give its name.
                                dvj = New DataView(tAllChoi, "CHOI_LIST_ID = 'RNFCODE'", "", DataViewRowState.CurrentRows)
                                eq = ActionJoinViews(dv, dvj, "COBS_ESPROT,COBS_ESPROT_NOM", "CHOI_ABBR,CHOI_NOM")

                            Case "COBS_COMMUNE_NOM"
                                ' The commune code is matched with CHOI_ABBR of the COMMUNE list.
                                dvj = New DataView(tAllChoi, "CHOI_LIST_ID = 'COMMUNE'", "", DataViewRowState.CurrentRows)
                                eq = ActionJoinViews(dv, dvj, "COBS_COMMUNE,COBS_COMMUNE_NOM", "CHOI_ABBR,CHOI_NOM")

                            Case "OBSV_LISTORG", "DETM_LISTORG"
                                qk = New List(Of Integer)
                                ql = New List(Of String)
                                ' The two files are read into parallel lists: line n of the ID
                                ' file pairs with line n of the names file.
                                Using rdrIds As New StreamReader(appUserFolder & "CoreAllSrceId.txt", System.Text.Encoding.UTF8)
                                    Do While rdrIds.Peek() > -1
                                        v = rdrIds.ReadLine()
                                        qk.Add(CInt(Val(v)))
                                    Loop
                                End Using
                                Using rdrNames As New StreamReader(appUserFolder & "CoreAllSrceNameOrga.txt", System.Text.Encoding.UTF8)
                                    Do While rdrNames.Peek() > -1
                                        v = rdrNames.ReadLine()
                                        ql.Add(v)
                                    Loop
                                End Using
                                If dx = "OBSV_LISTORG" Then
                                    ' Observers are joined through OBSE_OBSV_ID, and determiners
                                    ' through OBSE_DETM_ID.
                                    eq = JoinViewListLeftIntStr(dv, "OBSE_OBSV_ID", qk, dx, ql)
                                Else
                                    eq = JoinViewListLeftIntStr(dv, "OBSE_DETM_ID", qk, dx, ql)
                                End If
                                For a = 0 To dv.Count - 1
                                    eu = SnN(dv(a)(dx))
                                    pos = InStr(eu, "§")
                                    If pos > 0 Then
                                        ' Only the text before "§" is kept. PPORG further keeps
                                        ' the first comma-separated item.
                                        x = Mid(eu, 1, pos - 1)
                                        dv(a)(dx) = x
                                    End If
                                Next

                            Case "OBSV_PPORG"
                                qk = New List(Of Integer)
                                ql = New List(Of String)
                                Using rdrIds As New StreamReader(appUserFolder & "CoreAllSrceId.txt", System.Text.Encoding.UTF8)
                                    Do While rdrIds.Peek() > -1
                                        v = rdrIds.ReadLine()
                                        qk.Add(CInt(Val(v)))
                                    Loop
                                End Using
                                Using rdrNames As New StreamReader(appUserFolder & "CoreAllSrceNameOrga.txt", System.Text.Encoding.UTF8)
                                    Do While rdrNames.Peek() > -1
                                        v = rdrNames.ReadLine()
                                        ql.Add(v)
                                    Loop
                                End Using
                                ' PPORG applies to the observer only.
                                eq = JoinViewListLeftIntStr(dv, "OBSE_OBSV_ID", qk, dx, ql)
                                For a = 0 To dv.Count - 1
                                    eu = SnN(dv(a)(dx))
                                    pos = InStr(eu, "§")
                                    If pos > 0 Then
                                        x = Mid(eu, 1, pos - 1)
                                        pos2 = InStr(x, ",")
                                        If pos2 > 0 Then x = Mid(x, 1, pos2 - 1)
                                        dv(a)(dx) = x
                                    End If
                                Next

                            Case "TRIDOUBL"
                                For a = 0 To dv.Count - 1
                                    ' TRIDOUBL copies M_NOM from the mark table joined for that
                                    ' purpose.
                                    dv(a)("TRIDOUBL") = SnN(dv(a)("M_NOM"))
                                Next

                            Case Else
                                ' Each remaining derived column is computed row by row from fields
                                ' already in the row. Names without a case below get an empty
                                ' value.
                                MDIMsg(dx, "")
                                For a = 0 To dv.Count - 1
                                    Select Case dx
                                        Case "SITE_NO_EPS"
                                            x = SnN(dv(a)("SITE_NOM"))
                                            y = ""
                                            pos = InStr(x, "#")
                                            If pos > 0 Then
                                                ' Takes the text after the first "#" up to the next
                                                ' space. Example: "Bois #A12 nord" gives "A12".
                                                y = Mid(x, pos + 1, Len(x) - pos)
                                                pos = InStr(y, " ")
                                                If pos > 0 Then y = Mid(y, 1, pos - 1)
                                            End If
                                            x = y
                                        Case "SITE_HABI_!STOC"
                                            ' The !STOC habitat code is SITE_REF_EXT as stored.
                                            x = SnN(dv(a)("SITE_REF_EXT"))
                                        Case "TAXO_CODE_!STOC"
                                            x = SnN(dv(a)("TAXO_LATIN_C"))
                                            idVal = LnN(dv(a)("TAXO_ID"))
                                            pos = InStr(x, " ")
                                            If pos > 0 And Len(x) > 7 Then
                                                ' First three letters of the genus and of the next
                                                ' word. Example: "Parus major" gives "PARMAJ".
                                                ' Esp33, indexed 1 to nEsp33, overrides this by
                                                ' taxon ID. Names without a space or of seven
                                                ' characters or fewer are kept whole.
                                                y = UCase(Mid(x, 1, 3) & Mid(x, pos + 1, 3))
                                                'si la liste contient l'ID du taxon, utiliser ce code
                                                For j = 1 To nEsp33
                                                    ' The last matching entry wins, since the loop does
                                                    ' not stop at the first match.
                                                    If idVal = ID33(j) Then y = Esp33(j)
                                                Next
                                                x = y
                                            End If
                                        Case "OBSE_NBRMOY"
                                            ' "x" stands for a count without a number, so the
                                            ' average is empty.
                                            x = SnN(dv(a)("OBSE_NOMBRE"))
                                            If x = "x" Then
                                                x = ""
                                            Else
                                                x = Format(AverageVal(x), "")
                                            End If
                                        Case "OBSE_NBRMINI"
                                            x = SnN(dv(a)("OBSE_NOMBRE"))
                                            pos = InStr(x, "-")
                                            If pos > 0 Then
                                                ' EnsureDot lets Val read a decimal comma. Example:
                                                ' "2,5-4" gives a minimum of 2.5.
                                                x = Format(Val(EnsureDot(Mid(x, 1, pos - 1))), "")
                                            Else
                                                ' "x" counts as a minimum of 1 and leaves the
                                                ' maximum empty. Example: "3-7" gives 3 and 7.
                                                If x = "x" Then x = "1"
                                            End If
                                        Case "OBSE_NBRMAXI"
                                            x = SnN(dv(a)("OBSE_NOMBRE"))
                                            pos = InStr(x, "-")
                                            If pos > 0 Then
                                                ' The maximum is the text after the first "-". A
                                                ' single number stays as it is.
                                                x = Format(Val(EnsureDot(Mid(x, pos + 1, Len(x) - pos))), "")
                                            Else
                                                If x = "x" Then x = ""
                                            End If
                                        Case "SITE_X", "SITE_Y"
                                            x = SnN(dv(a)("SITE_CAR"))
                                            If x <> "" Then
                                                ' DecodeGrid decodes SITE_CAR into myLon and myLat.
                                                ' It also overwrites er, es and et, and eq receives
                                                ' its result.
                                                eq = DecodeGrid(x, er, es, myLon, myLat, et)
                                                If dx = "SITE_X" Then
                                                    ' Grid units times 1000. CLng rounds halves to even.
                                                    x = Format(CLng(myLon * 1000), "")
                                                Else
                                                    x = Format(CLng(myLat * 1000), "")
                                                End If
                                            End If
                                        Case "OBSE_TIME2"    'codage heure HH:mm seulement
                                            ' The start time is taken from OBSE_TIME and must
                                            ' begin with two digits and a colon.
                                            y = SnN(dv(a)("OBSE_TIME"))
                                            If Not (y Like "??:*") Then
                                                x = ""
                                            Else
                                                pos = InStr(y, " ")
                                                If pos > 0 Then y = Mid(y, 1, pos - 1)
                                                ' OBSE_DUR is read as whole minutes, and non-numeric
                                                ' text gives 0, which leaves the start time
                                                ' unchanged.
                                                j = CInt(Val(SnN(dv(a)("OBSE_DUR"))))
                                                Try
                                                    ' The fixed dummy date means only HH:mm matters, so
                                                    ' the time wraps past midnight. Example: "23:50"
                                                    ' plus 20 minutes gives "00:10". The start time
                                                    ' needs a two-digit hour.
                                                    x = Format(DateAdd("n", j, "31-Jan-95 " & y & ":00"), "HH:mm")
                                                Catch exTime As Exception
                                                    x = "Erreur pour " & y & " et " & j.ToString
                                                    MsgBox(x)
                                                End Try
                                            End If
                                        Case "OBSE_X", "OBSE_Y"
                                            x = SnN(dv(a)("OBSE_CAR"))
                                            If x <> "" Then
                                                eq = DecodeGrid(x, er, es, myLon, myLat, et)
                                                If dx = "OBSE_X" Then
                                                    x = Format(CLng(myLon * 1000), "")
                                                Else
                                                    x = Format(CLng(myLat * 1000), "")
                                                End If
                                            End If
                                        Case "OBSE_CREA_USER"
                                            x = SnN(dv(a)("OBSE_CREA_USER_ID"))
                                        Case "OBSE_LMOD_USER"
                                            x = SnN(dv(a)("OBSE_LMOD_USER_ID"))
                                        Case "OBSE_DATE_J"
                                            ' DisplayedDate formats OBSE_DATE, and the whole
                                            ' result, date and time, is kept.
                                            x = DisplayedDate(SnN(dv(a)("OBSE_DATE")))
                                        Case "OBSE_DATE_I"
                                            ' Only the text before the first space of the raw
                                            ' value is kept, which drops the time.
                                            x = Trim(SnN(dv(a)("OBSE_DATE")))
                                            pos = InStr(x, " ")
                                            If pos <> 0 Then x = Trim(Mid(x, 1, pos - 1))
                                        Case "OBSE_DATE_C"
                                            y = DisplayedDate(SnN(dv(a)("OBSE_DATE")))
                                            pos = InStr(y, " ")
                                            x = ""
                                            ' The time part is what follows the first space. A
                                            ' date without a time gives an empty value.
                                            If pos <> 0 Then x = Trim(Mid(y, pos + 1, 255))
                                        Case "OBSE_IMPORTDATE"
                                            x = DisplayedDate(SnN(dv(a)("OBSE_DATE")))
                                            pos = InStr(x, " ")
                                            If pos <> 0 Then
                                                ' Date and time are joined with "#". A value without
                                                ' a time still ends in "#".
                                                x = Trim(Mid(x, 1, pos - 1)) & "#" & Trim(Mid(x, pos + 1, 255))
                                            Else
                                                x = x & "#"
                                            End If
                                        Case "OBSE_IMPORTID"
                                            ' The import ID is the observation's own ID as text.
                                            x = LnN(dv(a)("OBSE_ID")).ToString
                                        Case "OBSE_IMPORTHABI"
                                            x = Format(LnN(dv(a)("HABI_CATEG_CHOI_ID")), "") & "#" & SnN(dv(a)("HABI_CODE"))
                                            ' Neither a category nor a code yields "0#", which is
                                            ' blanked.
                                            If Trim(x) = "0#" Then x = ""
                                        Case "COMPTE_OBSE"
                                            ' The observation-account column always shows this
                                            ' fixed text.
                                            x = "(non activé)"
                                        Case "OBSV_LISTE"
                                            v = SnN(dv(a)("OBSV_LIBEL"))
                                            ' " & " and ", " both become a bare comma. Example: "A
                                            ' & B, C" gives "A,B,C".
                                            x = Replace(v, " & ", ", ")
                                            x = Replace(x, ", ", ",")
                                        Case "DETM_LISTE"
                                            v = SnN(dv(a)("DETM_LIBEL"))
                                            x = Replace(v, " & ", ", ")
                                            x = Replace(x, ", ", ",")
                                        Case "OBSV_PPAL"
                                            v = SnN(dv(a)("OBSV_LIBEL"))
                                            x = Replace(v, " & ", ", ")
                                            x = Replace(x, ", ", ",")
                                            sa = Split(x, ",")
                                            ' OBSV_PPAL keeps the first observer of the normalised
                                            ' list.
                                            x = sa(0)
                                        Case "PROTECT_LIST"
                                            ' PROTECT_LIST shows TAXO_TEMP1, which the key-column
                                            ' step fetches for TAXO and OBSE.
                                            x = SnN(dv(a)("TAXO_TEMP1"))
                                        Case "BASEID"
                                            ' BASEID and BASEDATH repeat, on every row, a value
                                            ' held by the application.
                                            x = baseID
                                        Case "TAXO_REFERID"
                                            x = gTAXREFVersion
                                        Case "REPLORIG"
                                            x = ""
                                            If tabRad <> "" Then
                                                es = SnN(dv(a)(tabRad & "_REPL_ORIG"))
                                                pos = InStr(es, "¶")
                                                ' Keeps the text before "¶" in tabRad_REPL_ORIG.
                                                ' That column was added to the query when REPLORIG
                                                ' was selected.
                                                If pos > 0 Then x = Mid(es, 1, pos - 1)
                                            End If
                                        Case "BASEDATH"
                                            x = baseDatH
                                        Case "COBS_DATE_J"
                                            x = DisplayedDate(SnN(dv(a)("COBS_DATE")))
                                            pos = InStr(x, " ")
                                            If pos <> 0 Then x = Mid(x, 1, pos - 1)
                                        Case "COBS_DATE_C"
                                            y = DisplayedDate(SnN(dv(a)("COBS_DATE")))
                                            pos = InStr(y, " ")
                                            x = ""
                                            If pos <> 0 Then x = Trim(Mid(y, pos + 1, 255))
                                        Case Else
                                            x = ""
                                    End Select
                                    ' The value is stored for each row, and an unknown name stores
                                    ' an empty string.
                                    dv(a)(dx) = x
                                Next
                        End Select

                    Case "4" 'champs de codes définis en LDT
                        MDIMsg(dx, "")
                        ' From here on dx is the base name, shared by X, X/C and X/G.
                        If dx Like "*/C" Or dx Like "*/G" Then dx = Mid(dx, 1, Len(dx) - 2)
                        ' X, X/C and X/G share one query and join. s3 records the base name so the
                        ' join runs only once.
                        If Not IsAmong(dx, s3) Then
                            ' ChoiIDsLD returns in ay the choice ID or IDs of the list,
                            ' comma-separated when there are several. It returns the list ID in v
                            ' and the code table of the list in codeList.
                            ay = ChoiIDsLD(dx, ydefi(i), v, codeList)
                            'Le type est dans le premier char
                            cb = Mid(v, 1, 1)
                            ' cx names the data table of the list. Example: an O list reads
                            ' RNF_ODAT, whose columns start with ODAT_.
                            cx = cb & "DAT"
                            do2 = ""
                            Select Case cb
                                Case "O" : do2 = "OBSE"
                                Case "S" : do2 = "SITE"
                                Case "R" : do2 = "RELV"
                                Case "G" : do2 = "SRCE"
                                Case "T" : do2 = "TAXO"
                                Case "U" : do2 = "TAXO"
                            End Select
                            ' dv_Id is the key in the data table pointing to the owning record.
                            ' Example: ODAT_OBSE_ID or SDAT_SITE_ID.
                            dv_Id = cx & "_" & do2 & "_ID"
                            ' ek is the LIKE pattern that restricts rows to lists of that letter.
                            ek = "'" & cb & "¤%'"
                            ' T lists are read from JETMDBTAXO and all the others from dbMain.
                            x = dbMain : If cb = "T" Then x = "JETMDBTAXO"
                            sOrder = ""
                            'champ de jointure au niveau de la table principale
                            If cb = vert Then
                                el = "ID"
                            ElseIf Mid(dx, 5, 1) = "-" Then
                                el = tabRad & "_" & Mid(dx, 1, 4) & "_ID"
                            Else
                                el = tabRad & "_" & do2 & "_ID"
                            End If
                            If InStr(ay, ",") = 0 Then
                                ' Example with a single choice: "ODAT_C_LIST_ID LIKE 'O¤%' AND
                                ' ODAT_CHOI_ID = 12". Several IDs use IN instead.
                                as1 = cx & "_C_LIST_ID LIKE " & ek & " AND " & cx & "_CHOI_ID = " & ay
                            Else
                                as1 = cx & "_C_LIST_ID LIKE " & ek & " AND " & cx & "_CHOI_ID IN (" & ay & ")"
                            End If

                            'limitation aux observations de la page si table = OBSE
                            v = ""
                            If do2 = "OBSE" Then
                                ' Limits the coded-value query to the observation ID range of the
                                ' current page, so the data table stays page-sized.
                                v = cx & "_OBSE_ID >= " & cro.ToString & " AND " & cx & "_OBSE_ID <= " & crow.ToString
                            End If
                            as1 = PlusClause(as1, v)

                            ' tLD receives the owner key and the stored value, ordered by the
                            ' owner key.
                            eq = ActionMakeDataTable(x, tLD, dv_Id & "," & cx & "_NOM", "RNF_" & cx, as1, dv_Id, 0, False, True)
                            dv4 = tLD.DefaultView
                            ' Without gOKTaxoExtend, all three calls below use the same el. With
                            ' it, a T list is matched again on TREF and then on TRID.
                            JoinViews(dv3, dv4, el, dv_Id, True, el, dv_Id, sOrder, True, dx, cx & "_NOM")
                            If do2 = "TAXO" And UCase(gOKTaxoExtend) = "TRUE" Then el = "TREF"
                            JoinViews(dv3, dv4, el, dv_Id, True, el, dv_Id, sOrder, True, dx, cx & "_NOM")
                            If do2 = "TAXO" And UCase(gOKTaxoExtend) = "TRUE" Then el = "TRID"
                            JoinViewsNoCancel(dv3, dv4, el, dv_Id, True, el, dv_Id, sOrder, True, dx, cx & "_NOM")

                            If IsSuffix(ydefi(i), ":") Then
                                For c = 0 To dv3.Count - 1
                                    x = SnN(dv3(c)(dx))
                                Next
                            End If
                            ' These suffixes mark values stored as an ID: "t>" a taxon ID, "h>" a
                            ' habitat ID, "n>" a source ID or name.
                            If IsSuffix(ydefi(i), "t>") Or IsSuffix(ydefi(i), "h>") Or IsSuffix(ydefi(i), "n>") Then
                                For c = 0 To dv3.Count - 1
                                    x = SnN(dv3(c)(dx))
                                    If x <> "" Then
                                        If ydefi(i) Like "* t>" Then
                                            ' BinarySearch requires lAllTaxoId to be sorted
                                            ' ascending. lAllTaxoLatin and lAllTaxoVernacul must
                                            ' stay index-aligned with it.
                                            b = lAllTaxoId.BinarySearch(CInt(Val(x)))
                                            If b > -1 Then
                                                ' An empty vernacular name leaves "{}", which is
                                                ' removed. Example: "Parus major {}" becomes "Parus
                                                ' major".
                                                v = lAllTaxoLatin(b) & " {" & lAllTaxoVernacul(b) & "}"
                                                dv3(c)(dx) = Trim(Replace(v, "{}", ""))
                                            Else
                                                ' An ID missing from lAllTaxoId is shown as
                                                ' ERREUR!!! instead of being left blank.
                                                dv3(c)(dx) = "ERREUR!!!"
                                            End If
                                        End If
                                        If ydefi(i) Like "* h>" Then
                                            ' DataView.Find searches on the view's sort key, so
                                            ' dAllHabi must be sorted by habitat ID.
                                            b = dAllHabi.Find(Val(x))
                                            If b > -1 Then
                                                dv3(c)(dx) = SnN(dAllHabi(b)("HABI_CODE")) & " " & SnN(dAllHabi(b)("HABI_NOM"))
                                            Else
                                                dv3(c)(dx) = "ERREUR!!!"
                                            End If
                                        End If
                                        If ydefi(i) Like "* n>" Then
                                            dvSrce = tAllSrce.DefaultView
                                            ' A value that does not parse as a number is looked up
                                            ' by source name rather than by SRCE_ID.
                                            If Val(x) = 0 Then
                                                ' Sorting here changes tAllSrce.DefaultView itself,
                                                ' the same view used by the source joins above.
                                                dvSrce.Sort = "SRCE_COMPNOM_C"
                                                b = dvSrce.Find(x)
                                            Else
                                                dvSrce.Sort = "SRCE_ID"
                                                b = dvSrce.Find(Val(x))
                                            End If
                                            If b > -1 Then
                                                dv3(c)(dx) = SnN(dvSrce(b)("SRCE_COMPNOM_C"))
                                            Else
                                                dv3(c)(dx) = "ERREUR!!!"
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            If IsSuffix(ydefi(i), "?") And InStr(codeList, "|") > 0 Then
                                ' codeList entries are separated by "§" and have the form
                                ' code|label or code|label|group. A value matches on the code or
                                ' on the whole entry. X receives the whole entry, X/C the code,
                                ' and X/G the third field when the first entry has two bars.
                                td = Split(codeList, "§")
                                For c = 0 To dv3.Count - 1
                                    tb = SnN(dv3(c)(dx))
                                    If tb <> "" Then
                                        x = tb
                                        For j = 0 To td.Length - 1
                                            pos = InStr(td(j), "|")
                                            If pos = 0 Then
                                                tc = td(j)
                                            Else
                                                tc = Mid(td(j), 1, pos - 1)
                                            End If
                                            ' A value matches when it equals the code before the
                                            ' first "|" or the whole entry.
                                            If tb = tc Or tb = td(j) Then
                                                x = td(j)
                                                Exit For
                                            End If
                                        Next
                                        ' After a loop with no match, j equals td.Length, so the
                                        ' code form falls back to the raw value.
                                        If j = td.Length Then tc = tb
                                        ' Each form is written only when it is in the sequence.
                                        ' X/C and X/G exist as columns only when they were
                                        ' selected.
                                        If IsAmong(dx, wTTMPSeq) Then dv3(c)(dx) = x
                                        If IsAmong(dx & "/C", wTTMPSeq) Then dv3(c)(dx & "/C") = tc
                                        If td(0) Like "*|*|*" Then
                                            If IsAmong(dx & "/G", wTTMPSeq) Then
                                                tn = Split(x, "|")
                                                ' Only entries with a third field fill X/G.
                                                If tn.Length > 2 Then dv3(c)(dx & "/G") = tn(2)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            ' Only the base and /C names are recorded, because any X/G has already
                            ' been reduced to its base by the time it is tested.
                            s3 = s3 & dx & "," & dx & "/C,"
                        End If

                    Case "5" 'listes taxonomiques
                        MDIMsg(dx, "")
                        ' idVal is the single choice ID of the taxonomic list, and v receives the
                        ' list ID.
                        idVal = ChoiIDLD(dx, ydefi(i), v)
                        cb = "T"
                        cx = cb & "DAT"
                        dv_Id = cx & "_TAXO_ID"
                        ' Only rows of this choice are read, ordered by TDAT_TAXO_ID, which the
                        ' merge below depends on.
                        v = cx & "_C_LIST_ID LIKE 'T¤%' AND " & cx & "_CHOI_ID = " & idVal.ToString
                        eq = ActionMakeDataTable("JETMDBTAXO", tLD, dv_Id & "," & cx & "_NOM", "RNF_" & cx, v, dv_Id, 0, False, True)
                        If tLD.Rows.Count > 0 Then
                            'regroupement des valeurs d'un même taxon
                            ts = LnN(tLD.Rows(tLD.Rows.Count - 1)("TDAT_TAXO_ID"))
                            tt = SnN(tLD.Rows(tLD.Rows.Count - 1)("TDAT_NOM"))
                            ' Walks backwards so that consecutive rows of one taxon merge into the
                            ' first. Example: (5,"A"),(5,"B"),(7,"C") becomes (5,"A,B"),(7,"C").
                            ' This relies on the query ordering rows by TDAT_TAXO_ID.
                            For a = tLD.Rows.Count - 2 To 0 Step -1
                                idVal = LnN(tLD.Rows(a)("TDAT_TAXO_ID"))
                                bx = SnN(tLD.Rows(a)("TDAT_NOM"))
                                If idVal = ts Then
                                    tLD.Rows(a)("TDAT_NOM") = bx & "," & tt
                                    ' The later row is emptied once its value has moved into the
                                    ' earlier row of the same taxon.
                                    tLD.Rows(a + 1)("TDAT_NOM") = ""
                                End If
                                ' ts and tt now hold the current row, which may already include
                                ' merged values, so runs longer than two collapse fully.
                                ts = LnN(tLD.Rows(a)("TDAT_TAXO_ID"))
                                tt = SnN(tLD.Rows(a)("TDAT_NOM"))
                            Next
                            For a = 0 To tLD.Rows.Count - 1
                                ' Rows emptied by the merge are dropped, and AcceptChanges then
                                ' commits the deletions.
                                If SnN(tLD.Rows(a)("TDAT_NOM")) = "" Then tLD.Rows(a).Delete()
                            Next
                            tLD.AcceptChanges()
                            dv4 = tLD.DefaultView
                            sOrder = ""
                            If tabRad = "TAXO" Then
                                ' Values are matched through TRID, the row's reference taxon, in
                                ' both branches.
                                JoinViews(dv3, dv4, "TRID", dv_Id, True, "TRID", dv_Id, sOrder, True, dx, cx & "_NOM")
                            Else
                                JoinViews(dv3, dv4, "TRID", dv_Id, True, "TRID", dv_Id, sOrder, True, dx, cx & "_NOM")
                            End If
                            For c = 0 To dv3.Count - 1
                                x = SnN(dv3(c)(dx))
                                If x <> "" Then
                                    tp = SnN(dv3(c)("TRID"))
                                    ' The value came from the reference taxon rather than the
                                    ' row's own taxon, so the reference name is appended. Example:
                                    ' "LR (via Parus major)".
                                    If tp <> SnN(dv3(c)("TAXO_ID")) Then
                                        tIdx = lAllTaxoId.BinarySearch(CInt(Val(tp)))
                                        If tIdx > -1 Then
                                            v = lAllTaxoLatin(tIdx)
                                            tq = " (via " & SmartTruncate(v, 24) & ")"
                                            dv3(c)(dx) = x & tq
                                        End If
                                    End If
                                End If
                            Next
                            sOrder = ""
                            ' tu names the row's own taxon key, TAXO_ID for TAXO and OBSE_TAXO_ID
                            ' for OBSE. Other modules skip the second join.
                            Select Case tabRad
                                Case "TAXO"
                                    tu = "TAXO_ID"
                                Case "OBSE"
                                    tu = "OBSE_TAXO_ID"
                                Case Else
                                    tu = ""
                            End Select
                            If tu <> "" Then
                                ' This second join matches values on the row's own taxon, after
                                ' the TRID join above has run.
                                JoinViews(dv3, dv4, tu, dv_Id, True, tu, dv_Id, sOrder, True, dx, cx & "_NOM")
                                For c = 0 To dv3.Count - 1
                                    x = SnN(dv3(c)(dx))
                                    If x <> "" Then
                                        tp = SnN(dv3(c)(tu))
                                        If tp <> SnN(dv3(c)(tu)) Then
                                            tIdx = lAllTaxoId.BinarySearch(CInt(Val(tp)))
                                            If tIdx > -1 Then
                                                v = lAllTaxoLatin(tIdx)
                                                tq = " (via " & SmartTruncate(v, 24) & ")"
                                                dv3(c)(dx) = x & tq
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If

                    Case "6"
                        MDIMsg(dx, "")
                        ' The "DEE  " prefix marks DEE fields in the descriptions passed to the
                        ' grid.
                        ydefi(i) = "DEE  " & htColInfo(dx)
                        ' vfact collects the DEE code groups already filled. One DEEFillCol call
                        ' can fill several columns of the same group, and later columns of that
                        ' group are skipped.
                        If Not IsAmong(htDEECodeName(dx), vfact) Then eq = DEEFillCol(dv, dx, wTTMPSeq, vfact)
                End Select
                ' Example: after the 5th of 10 columns the bar shows 10 + 90 × 5/10 = 55.
                fMDI.ProPCent.Value = CInt(10 + 90 * ((i + 1) / comma.Length))
            Next

            'suppression des deux premiers caractères dans les lat/lon
            For i = 0 To comma.Length - 1
                dx = comma(i)
                For a = 0 To dv.Count - 1
                    ' Only the six lat/lon columns are changed. Example: a value whose first two
                    ' characters are not numeric is cut to the number, written with a comma
                    ' decimal.
                    If IsAmong(dx, "OBSE_LAT,OBSE_LON,SITE_LAT,SITE_LON,COBS_LAT,COBS_LON") Then
                        x = SnN(dv(a)(dx))
                        dv(a)(dx) = EnsureComma(Mid(x, 3, 255))
                    End If
                Next
            Next
            ' dgvDefi receives the descriptions indexed like comma before the key columns are
            ' removed.
            dgvDefi = ydefi

            'retour à la séquence sans les colonnes clés ajoutées
            If sKeys <> "" Then
                wTTMPSeq = s1
                comma = Split(wTTMPSeq, ",")
            End If

            'Suppression des colonnes en trop
            v = ""
            ' Every tTTMP column whose name is not in comma is marked for removal.
            For i = 0 To tTTMP.Columns.Count - 1
                x = tTTMP.Columns(i).ColumnName
                If Array.IndexOf(comma, x) = -1 Then v = v & x & ","
            Next

            v = LastCharOff(v)
            delcol = Split(v, ",")

            ' ID is always added to tTTMP and is never in comma, so v is never empty and no blank
            ' column name reaches Remove. Helper columns such as ID, TRID, OGLL_LAT and the key
            ' columns are dropped here.
            For i = 0 To delcol.Length - 1
                tTTMP.Columns.Remove(delcol(i))
            Next

            ' A repeated name in wTTMPSeq or a column that failed to appear makes the counts
            ' differ. The build then stops before reordering.
            If comma.Length <> tTTMP.Columns.Count Then
                MsgBox("Nombre de colonnes non cohérent : " & comma.Length.ToString & " voulues, " & tTTMP.Columns.Count.ToString & " restantes", MsgBoxStyle.Exclamation, "ERREUR")
                Exit Sub
            End If

            ' SetOrdinal in increasing i leaves the columns exactly in sequence order.
            For i = 0 To comma.Length - 1
                v = comma(i)
                tTTMP.Columns(v).SetOrdinal(i)
            Next

            ' dvTTMP is the table's default view, the same object used as dv and dv3 above, so its
            ' sort is replaced here.
            dvTTMP = tTTMP.DefaultView

            Select Case gTTMPSel
                Case "DTAXSIT", "PTAXSIT"
                    ' The DTAXSIT and PTAXSIT extracts sort by site then taxon, but only when both
                    ' columns are present.
                    If wTTMPSeq.Split(",").Contains("SITE_NOM") And wTTMPSeq.Split(",").Contains("TAXO_LATIN_C") Then
                        dvTTMP.Sort = "SITE_NOM,TAXO_LATIN_C"
                    End If
                Case Else
                    'vérifier que les champs de tri sont bien dans wTTMPSeq, sinon abandon du tri
                    v = wTTMPSort
                    If wTTMPSort <> "" Then
                        v1 = "" : v2 = "" : v3 = ""
                        ' DecodeSort splits a sort expression into up to three column names.
                        DecodeSort(wTTMPSort, v1, v2, v3)
                        ok1 = True
                        ' A saved sort is checked on its first column only. If that column is
                        ' missing, the view keeps its order.
                        If v1 <> "" And Not wTTMPSeq.Split(",").Contains(v1) Then ok1 = False
                        If ok1 Then dvTTMP.Sort = wTTMPSort
                    Else
                        v1 = "" : v2 = "" : v3 = ""
                        DecodeSort(vOrderSQL, v1, v2, v3)
                        ok1 = True
                        If v1 <> "" And Not wTTMPSeq.Split(",").Contains(v1) Then ok1 = False
                        If v2 <> "" And Not wTTMPSeq.Split(",").Contains(v2) Then ok1 = False
                        If v3 <> "" And Not wTTMPSeq.Split(",").Contains(v3) Then ok1 = False
                        ' The module's ORDER is applied only when all of its columns are present.
                        If ok1 Then dvTTMP.Sort = vOrderSQL
                    End If
            End Select

            If Not gOKAutoExport Then
                ' Clearing DataSource first makes the grid rebuild its columns for the new view.
                DgvTTMP.DataSource = Nothing
                ' In normal mode the view is displayed. In auto-export mode it is written out or
                ' handed to the export form.
                DgvTTMP.DataSource = dvTTMP
            Else
                If tabRad = "ATLAS" Then
                    v4 = appUserFolder & "temp_" & baseID & "_Atlas.txt"
                    If File.Exists(v4) Then File.Delete(v4)
                    If tabRad = "ATLAS" Then
                        ' The atlas file is tab-separated UTF-8 without a byte-order mark.
                        encode9 = utf8WithoutBom
                        vh = vbTab
                    End If
                    OKfirst = False
                    If jPage = 1 Then OKfirst = True
                    ' OKfirst is true only for page 1.
                    eq = ExportDataViewToFile(dvTTMP, v4, CChar(vh), encode9, gExportNull, gExportAdded, OKfirst)
                    If eq <> "" Then
                        MsgBox("Une erreur est survenue dans l'écriture du fichier. Merci de transmettre ce message au support." & vbCrLf & "Détails : " & eq, MsgBoxStyle.Exclamation, "ERREUR")
                        Exit Sub
                    End If
                Else
                    ' For other modules, auto-export opens the export form as an MDI child, or
                    ' brings it forward if it is already open.
                    If fEXPO Is Nothing Then
                        fEXPO = New FrmExpo With {
                            .MdiParent = fMDI
                        }
                        fEXPO.Show()
                    Else
                        fEXPO.BringToFront()
                    End If
                End If
            End If

            s2w = ""
            s3w = ""
            ' s2w is the full list of directly readable columns, used to describe every field the
            ' user can pick.
            s2w = ColSeqLists("TALL", tabRad, s3w, "", "")
            v = s2w
            If tabRad = "SRCE" Then
                ' Unlike the select list, this removal needs the six columns to appear together
                ' and in this order.
                v = Replace(v, "SRCE_ADRESSE,SRCE_TEL,SRCE_GSM,SRCE_FAX,SRCE_EMAIL,SRCE_COMMENT,", "")
            End If
            s2w = v

            ' The same extra date columns as in wJoinTSeq, so the field list matches what can be
            ' selected.
            s2w = s2w & ACF("RELV_LMOD_DATH") & ACF("SITE_LMOD_DATH") & ACF("OBSV_LMOD_DATH") & ACF("DETM_LMOD_DATH")
            ycol = s2w.Split(",")

            For i = 0 To ycol.Length - 1
                v = ycol(i)
                x = ""
                ' A choice column is described by its _ID entry, as in the column pass.
                If v Like "*_CHOI" Then
                    a = Array.IndexOf(gcolAllDesc, v & "_ID")
                    If a > -1 Then x = ginfoAllDesc(a)
                Else
                    a = Array.IndexOf(gcolAllDesc, v)
                    If a > -1 Then x = ginfoAllDesc(a)
                End If

                ' Descriptions already present, such as coded-list labels, are kept.
                If Not htColInfo.ContainsKey(v) Then
                    htColInfo.Add(v, x)
                End If
            Next

            ' The field list combines readable, derived, coded, taxonomic and DEE names.
            s2w = s2w & ACF(wDerivTSeq) & ACF(wLDTSeq) & ACF(wLDTSeq2) & ACF(wDEESeq)
            ycol = Nothing
            ycol = s2w.Split(",")

            'affichage des colonnes EEE et SEEE
            For a = 0 To ycol.Length - 1 'ALL
                ' The "ΔEE  " prefix groups DEE fields together in the sort. It is five characters
                ' long and is stripped for the htColInfo lookup.
                If IsAmong(ycol(a), wDEESeq) Then ycol(a) = "ΔEE  " & ycol(a)
            Next

            Array.Sort(ycol)
            ' Surplus rows are removed from the end so the remaining indexes stay valid.
            For a = LstAllF.Rows.Count - 1 To ycol.Length Step -1
                LstAllF.Rows.RemoveAt(a)
            Next
            For a = 0 To ycol.Length - 1 'ALL
                ' Rows are added as needed and surplus rows are removed above, so LstAllF
                ' matches ycol.
                If LstAllF.Rows.Count < ycol.Length Then LstAllF.Rows.Add()
                v = ycol(a)
                ' The five-character prefix is removed before the description lookup.
                If v Like "ΔEE *" Then v = Mid(v, 6, Len(v) - 5)
                x = ""
                If IsAmong(v, wDEESeq) Then x = "ΔEE  "
                LstAllF(0, a).Value = x & v
                ' The Hashtable indexer returns Nothing for an unknown key, which leaves the
                ' description cell empty.
                LstAllF(1, a).Value = x & htColInfo(v)
            Next
            LstAllF.ClearSelection()

            v = wTTMPSeq
            ycol = Nothing
            ycol = v.Split(",")

            ' LstMyF is emptied and rebuilt from the user's sequence on every build.
            For a = LstMyF.Rows.Count - 1 To 0 Step -1
                LstMyF.Rows.RemoveAt(a)
            Next

            For a = 0 To ycol.Length - 1 'MINE
                LstMyF.Rows.Add()
            Next

            For a = 0 To ycol.Length - 1 'MINE
                v = ycol(a)
                LstMyF(0, a).Value = v
                LstMyF(1, a).Value = htColInfo(v)
            Next
            LstMyF.ClearSelection()

            If Not gOKAutoExport Then
                If wTTMPWidths <> "" Then
                    tcw = Split(wTTMPWidths, ",")
                    ' Saved widths apply only when they match the current column count, and are
                    ' discarded otherwise.
                    If tcw.Length = DgvTTMP.Columns.Count Then
                        For i = 0 To tcw.Length - 1
                            ' Val turns a non-numeric saved width into 0.
                            DgvTTMP.Columns(i).Width = CInt(Val(tcw(i)))
                        Next
                    Else
                        wTTMPWidths = ""
                    End If
                End If

                v = wTTMPSort
                If v <> "" Then
                    ok1 = True
                    ' Brackets and " DESC" are stripped to leave bare names. Example:
                    ' "[TAXO_LATIN_C] DESC" becomes "TAXO_LATIN_C".
                    v = Replace(v, "[", "")
                    v = Replace(v, "]", "")
                    v = Replace(v, " DESC", "")
                    v = Trim(v)
                    ' comma is reused here for the sort names. The column sequence is no longer
                    ' needed.
                    comma = Split(v, ",")
                    For i = 0 To comma.Length - 1
                        If Not IsAmong(comma(i), wTTMPSeq) Then
                            ok1 = False
                            Exit For
                        End If
                    Next
                    ' The grid sort is applied only when wTTMPSort names a single column, since v
                    ' must then match one column name.
                    If ok1 And DgvTTMP.Columns.Contains(v) Then
                        If InStr(wTTMPSort, "DESC") > 0 Then
                            DgvTTMP.Sort(DgvTTMP.Columns(v), System.ComponentModel.ListSortDirection.Descending)
                        Else
                            DgvTTMP.Sort(DgvTTMP.Columns(v), System.ComponentModel.ListSortDirection.Ascending)
                        End If
                    End If
                End If
            End If

            ' The labels show how many fields are available and how many are selected.
            LblAllFCount.Text = LstAllF.Rows.Count
            LblMyFCount.Text = LstMyF.Rows.Count

            MDIMsg("", "")
            MDIMsg("Tableau terminé", "")
            fMDI.ProPCent.Value = 0
            fMDI.ProPCent.Visible = False

            ' The counts are read from the grid after binding.
            LblLinCol.Text = DgvTTMP.Rows.Count.ToString & " lignes, " & DgvTTMP.Columns.Count.ToString & " colonnes"

            MouseBack()

            ' The page list is shown only when paging is active. All three controls stay hidden
            ' when the build fails.
            If nperpage > 0 Then CboPages.Visible = True
            LblLinCol.Visible = True
            DgvTTMP.Visible = True

            'effacer les listes
            VertsTaxoId.Clear() : VertsTaxoId = Nothing
            VertsLBTN.Clear() : VertsLBTN = Nothing
            VertsList.Clear() : VertsList = Nothing

            If tabRad = "ATLAS" Then
                ' For ATLAS, AtlasUpdate runs after each page is exported.
                AtlasUpdate()
            End If

        Catch ex As Exception
            ' ErrExplain builds the message text from the error and its stack trace.
            exMsg = ErrExplain("FrmTTMP TTMPMake", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            ' i, er and v show the column being processed when the error occurred.
            MsgBox(i.ToString & ">>>" & er & "---" & v & "===Erreur dans TTMPMake : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            MouseBack()
        End Try

    End Sub

End Class
