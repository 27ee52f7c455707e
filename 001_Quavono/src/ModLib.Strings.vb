' Text helpers shared by the rest of the program: they build SQL fragments, give null-safe reads
' of database values, split file paths, handle separator lists, write log files and walk the site
' tree. The SQL helpers are meant to be chained, for example PlusClause or OrClause to combine
' conditions and AddWhere or AddOrderBy to add the keyword only when a fragment is not empty.
' EnsureOkSql hands its result to OddCharOff, and TreeAscend reads every numeric cell through LnN.
' IsAmong and RemoveFromSeq pick the same separator from the list's content, so they agree on how
' a list is split.
Imports System.IO

Partial Module ModLib

    ''' <summary>
    ''' Passes "ALL" and empty strings for the other three arguments to ColSeqLists.
    ''' </summary>
    Public Function ColSeqAll(ByRef sTabRad As String) As String
        ColSeqAll = ColSeqLists("ALL", sTabRad, "", "", "")
    End Function

    ''' <summary>
    ''' Returns the comma-separated key columns for a table radical. Composite keys are listed
    ''' explicitly, and any other radical falls back to a single column built from it, so "SITE"
    ''' gives "SITE_ID". An empty radical gives "_ID".
    ''' </summary>
    Public Function ColKeySeqAll(ByRef sTabRad As String) As String
        ColKeySeqAll = ""
        Select Case sTabRad
            Case "COBS"
                ColKeySeqAll = "COBS_BASEID,COBS_ID"
            Case "DDAT"
                ColKeySeqAll = "DDAT_TABRAD,DDAT_TAB_ID,DDAT_NOM"
            Case "GDAT"
                ColKeySeqAll = "GDAT_SRCE_ID,GDAT_CHOI_ID"
            Case "ODAT"
                ColKeySeqAll = "ODAT_OBSE_ID,ODAT_CHOI_ID"
            Case "PCOL"
                ColKeySeqAll = "PCOL_FORMUL,PCOL_TAXO_ID"
            Case "RDAT"
                ColKeySeqAll = "RDAT_RELV_ID,RDAT_CHOI_ID"
            Case "SDAT"
                ColKeySeqAll = "SDAT_SITE_ID,SDAT_CHOI_ID"
            Case "TDAT"
                ColKeySeqAll = "TDAT_TAXO_ID,TDAT_CHOI_ID"
            Case "UDAT"
                ColKeySeqAll = "UDAT_TAXO_ID,UDAT_CHOI_ID"
            Case "DESC"
                ColKeySeqAll = "D_FORM,D_CONTROL"
            Case "TRIG"
                ColKeySeqAll = "T_FORM,T_CONTROL,T_TRIGVAL"
            Case Else
                ColKeySeqAll = sTabRad & "_ID"
        End Select
    End Function

    Public Function TreeAscend(ID As Integer, iopt As Integer, ByRef CommuneChain As String) As String
        '---------------------------------------------------------
        'Ascendance dans la "table d'arbre" TREE de SITE 
        'Entrée : ID = valeur de départ   iopt=0 : chaine ascendante
        '                                      =1 : champ cible
        '                                      =2 : champ rnfcode
        ' Sortie : TreeAscend = Chaine ascendante ou cible à partir de ID
        '           CommuneChain = cumul des "communes SIG" au long du chemin ascendant
        '           ne remonte pas plus loin dès qu'il trouve une valeur de rebond
        '           = 0 (1er niveau sans bornage)
        ' + dans iopt=2 : 0 si SITE_RNFCODE_CHOI_ID = 100572 = "a tester"
        ' + idem iopt=1
        '---------------------------------------------------------

        Dim RowsCount As Integer
        Dim ParentID As Integer
        Dim idx As Integer
        Dim LvL As Integer
        Dim ForCible As Integer
        Dim ForCibleStamp As Integer
        Dim ObvevioStamp As Integer
        Dim CibleStart As Integer
        Dim ObvevioStart As Integer
        Dim sRet As String
        Dim sChoix As String
        Dim sMsg As String
        ' Receives the SITE rows that the walk below reads, filled by ActionMakeDataTable.
        Dim foo As System.Data.DataTable = New System.Data.DataTable()

        Try

            TreeAscend = ""

            '-----Chargement de la table
            sChoix = "SITE_ID,SITE_PARENT_ID,SITE_ASCEND_C,SITE_TEMP6,SITE_COMMUNE_CHOI_ID,SITE_RNFCODE_CHOI_ID,SITE_LMOD_DATH,SITE_LMOD_USER_ID"
            sMsg = ActionMakeDataTable(dbMain, foo, sChoix, "OBVEVIO_SITE", "", "", 0, False, True)

            Dim dview As DataView
            dview = foo.DefaultView
            ' The sort on SITE_ID is required, because DataView.Find searches the sort key and
            ' looks up each ID in the loop by it.
            dview.Sort = "SITE_ID"
            RowsCount = dview.Count
            If RowsCount = 0 Then
                TreeAscend = ""
                Exit Function
            End If

            '-----Boucle de parcours dans l'arbre, de bas en haut
            sRet = "_"
            ' Here sChoix is reused to collect the per-level values that end up in CommuneChain.
            sChoix = "_"
            ForCibleStamp = 0
            ObvevioStamp = 0
            CommuneChain = ""
            LvL = 1

            ' Walks from ID up through SITE_PARENT_ID, one row per level. For a site 12 whose
            ' parent is 5, whose parent is 1 with parent 0, sRet becomes "_12_5_1_".
            Do
                idx = dview.Find(ID)
                If idx = -1 Then
                    ' An unknown ID shows an error and returns the "" set above. CommuneChain
                    ' keeps whatever the loop has built so far.
                    MsgBox(ID & " : ID inconnu...", MsgBoxStyle.Critical, "ERREUR")
                    Exit Function
                End If
                If LvL = 1 Then
                    If ObvevioStart = 100572 Then
                        ObvevioStart = 0
                    End If
                End If
                sRet = sRet & Format(LnN(dview(idx)("SITE_ID")), "") & "_"
                Select Case iopt
                    Case 0
                        '-Pas besoin d'autre chose
                    Case 1
                        '-Reblon sur champ cible non vide2
                        ForCible = LnN(dview(idx)("SITE_COMMUNE_CHOI_ID"))
                    Case 2
                        '-Rebond sur champ cible non vide2 et rnfcode non vide
                        ForCible = LnN(dview(idx)("SITE_RNFCODE_CHOI_ID"))
                ' Modif pour bricolage temporaire sur bords de régions : 
                '   si le parent SITE_RNFCODE_CHOI_ID = 100572=Latéralisé, on rend 0 puis on prend le premier rnfcode parent non vide
                        If ForCible = 100572 Then ForCible = 0
                End Select

                ' With iopt = 0 ForCible is never assigned, so it stays 0 and the chain for the
                ' example above reads "_0_0_0_".
                sChoix = sChoix & Format(ForCible, "") & "_"
                ' Only the first positive value met while climbing is kept, so the nearest
                ' ancestor with a value wins over higher levels.
                If iopt = 1 And ForCible > 0 And ForCibleStamp = 0 Then
                    ForCibleStamp = ForCible
                End If
                If iopt = 2 And ForCible > 0 And ObvevioStamp = 0 Then
                    ObvevioStamp = ForCible
                    ' Modif pour bricolage temporaire sur bords de régions : 
                    '   si le parent SITE_RNFCODE_CHOI_ID = 100572=Latéralisé, on rend 0 et on empile bien le premier rnfcode parent non vide

                    'certaines communes "latéralisées" ont la valeur 100572 dans SITE_RNFCODE_CHOI_ID : on bricole donc pour sortir une valeur nulle...
                    If ObvevioStamp = 100572 Then ObvevioStamp = 0

                End If

                '--- On cumule les valeurs qui nous intéressent (dans les "commune" SIG
                ParentID = LnN(dview(idx)("SITE_PARENT_ID"))     ' Parent ID
                ' A parent of 0, or a row that points to itself, ends the climb at the root.
                If (ParentID = 0) Or (ParentID = ID) Then
                    Exit Do                                      ' Fin de remontée à la racine
                End If
                ID = ParentID
                LvL = LvL + 1
                ' Caps the climb at 1000 levels so that a cycle between several rows cannot loop
                ' forever.
                If LvL > 1000 Then
                    Exit Do
                End If
            Loop

            '-----Actions
            Select Case iopt
                Case 0
                    TreeAscend = sRet
                    CommuneChain = sChoix
                Case 1
                    TreeAscend = ""
                    'certaines communes "latéralisées" ont la valeur 100572 dans SITE_RNFCODE_CHOI_ID : on bricole donc pour sortir une valeur denulle...
                    If ForCibleStamp <> CibleStart Then TreeAscend = Format(ForCibleStamp, "")
                Case 2
                    TreeAscend = ""
                    ' Because 100572 was turned into 0 in both places, such levels are skipped and
                    ' the first other positive code above them is returned.
                    If ObvevioStamp <> ObvevioStart Then TreeAscend = Format(ObvevioStamp, "")
            End Select

        Catch ex As Exception
            MouseBack()
            ' Any failure while loading or walking shows a message and returns "". The DEBUG stack
            ' trace is added only when gDebugmode is on.
            exMsg = ErrExplain("ModLib TreeAscend", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans TreeAscend : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            TreeAscend = ""
        End Try

    End Function

    ''' <summary>
    ''' Joins two conditions with AND, wrapping each in parentheses so their own OR terms keep their
    ''' meaning. If either side is blank, the other is returned unwrapped, so "A=1" and "" gives
    ''' "A=1".
    ''' </summary>
    Public Function PlusClause(ByVal theWhereClause As String, ByVal theNewClause As String) As String
        PlusClause = "(" & theWhereClause & ") AND (" & theNewClause & ")"
        If Trim(theWhereClause) = "" Then PlusClause = theNewClause
        If Trim(theNewClause) = "" Then PlusClause = theWhereClause
    End Function

    ''' <summary>
    ''' Adds a join to a FROM clause. A blank input returns the "$$$ERREUR$$$" marker instead of
    ''' SQL. A FROM clause that already contains a space, such as an earlier join, is parenthesised
    ''' first: "T1 JOIN T2 ON x" and "JOIN T3 ON y" gives "(T1 JOIN T2 ON x) JOIN T3 ON y".
    ''' </summary>
    Public Function PlusJoinClause(ByVal theFromClause As String, ByVal theNewJoinClause As String) As String
        If Trim(theFromClause) = "" Or Trim(theNewJoinClause) = "" Then
            Return "$$$ERREUR$$$"
        Else
            If InStr(theFromClause, " ") = 0 Then
                Return theFromClause & " " & theNewJoinClause
            Else
                Return "(" & theFromClause & ") " & theNewJoinClause
            End If
        End If
    End Function

    Public Function OrClause(ByVal theWhereClause As String, ByVal theNewClause As String) As String
        OrClause = "(" & theWhereClause & ") OR (" & theNewClause & ")"
        ' Unlike PlusClause, a lone new clause is still wrapped in parentheses, while a lone
        ' existing clause is returned as it is.
        If Trim(theWhereClause) = "" Then OrClause = "(" & theNewClause & ")"
        If Trim(theNewClause) = "" Then OrClause = theWhereClause
    End Function

    Public Function AddWhere(ByRef sVar As String) As String
        AddWhere = ""
        If Trim(sVar) <> "" Then AddWhere = " WHERE " & sVar
    End Function

    Public Function AddOrderBy(ByRef sVar As String) As String
        AddOrderBy = ""
        If Trim(sVar) <> "" Then AddOrderBy = " ORDER BY " & sVar
    End Function

    Public Function Bracketed(ByRef sVar As String) As String
        Bracketed = sVar
        ' Any space marks the text as an expression that needs parentheses. A single token is
        ' returned unchanged.
        If InStr(sVar, " ") > 0 Then Bracketed = "(" & sVar & ")"
    End Function

    ''' <summary>
    ''' Keeps the last length characters, so "abcdef" with 3 gives "def". A negative length is
    ''' raised to 0 and gives "".
    ''' </summary>
    Public Function TruncRight(ByVal sVar As String, ByVal length As Integer) As String
        length = Math.Max(length, 0)
        If sVar.Length > length Then
            Return sVar.Substring(sVar.Length - length, length)
        End If
        Return sVar
    End Function

    Public Function IntPosPart(ByVal a As Double) As Integer
        ' Fix truncates toward zero, so 3.9 gives 3 and -2.7 gives -2, which is then raised to 0.
        ' Values outside the Integer range make CInt throw OverflowException.
        IntPosPart = CInt(Fix(a))
        If IntPosPart < 0 Then IntPosPart = 0
    End Function

    Public Function SmartTruncate(ByVal sVar As String, sSize As Integer) As String
        Dim sVarStart As String = Mid(sVar, 1, sSize)
        SmartTruncate = sVarStart
        ' The prefix compares lower than the full text only when characters were cut. "abcdef"
        ' with size 3 gives "abc ...", while a size at or above the length gives the text
        ' unchanged.
        If sVarStart < sVar Then SmartTruncate = SmartTruncate & " ..."
    End Function

    Public Sub ShowTxtMsg(ByRef theForm As Form, ByRef sVar As String, Optional ByRef scrollIt As Boolean = False, Optional ByRef toAppend As Boolean = False)
        '' ATTENTION : pour le préalable de cette procédure : prévoir un txt nommé txtMsg dans le Form

        Dim MsgLenAdd As String
        Dim MsgLenEnd As String
        Dim txt As TextBox = New TextBox
        Dim i As Integer
        Dim sVarLen As Integer
        Dim zsiz As System.Drawing.SizeF = New System.Drawing.SizeF()
        Dim dh As Integer

        theForm.Refresh()
        ' The control is looked up by the key "TxtMsg" among the form's direct controls.
        txt = theForm.Controls("TxtMsg")

        With txt
            ' An empty message with no append leaves the box untouched.
            If sVar = "" And Not toAppend Then Exit Sub

            MsgLenAdd = ""
            If toAppend Then MsgLenAdd = .Text & vbCrLf
            .Text = MsgLenAdd & sVar

            ' The box is grown to the measured text height plus 14 pixels while the message is
            ' shown, and set back to its old height at the end.
            zsiz = TextRenderer.MeasureText(.Text, .Font, .ClientRectangle.Size, TextFormatFlags.Default)
            dh = .Height
            .Height = zsiz.Height + 14
            .Refresh()
            .BringToFront()

            If scrollIt Then
                MsgLenEnd = .Text
                sVarLen = Len(MsgLenEnd)
                ' Only the newly added part is typed out, one character every 25 ms, starting
                ' after the earlier text and its line break.
                For i = Len(MsgLenAdd) + 1 To sVarLen
                    ' Affichage msg avec défilement ...
                    .Text = Mid(MsgLenEnd, 1, i)
                    .Refresh()
                    System.Threading.Thread.Sleep(25)
                Next
            End If

            .Height = dh
            ' Puts the caret after the new text and scrolls to it, so the latest message stays in
            ' view.
            .SelectionStart = Len(MsgLenAdd & sVar)
            .ScrollToCaret()
        End With

    End Sub

    Public Sub LogToFile(ByVal sText As String, ByVal sPath As String, Optional OKMsg As Boolean = False)
        ' File.AppendText creates the file if it does not exist. The optional message box repeats
        ' the logged text after it is written.
        Using sw As StreamWriter = File.AppendText(sPath)
            sw.WriteLine(sText)
            If OKMsg Then MsgBox(sText, MsgBoxStyle.Exclamation, "ERREUR ENREGISTREE DANS FICHIER JOURNAL")
        End Using
    End Sub

    ''' <summary>
    ''' Rebuilds the log with the newest entry first. It writes a temporary file holding a fixed
    ''' header line, the new text, and then the old file minus its first line, so the old header is
    ''' dropped rather than repeated. It then replaces the old file with the temporary one. It
    ''' returns "" on success or the exception message on failure.
    ''' </summary>
    Public Function LogToFileReverse(ByVal sText As String, ByVal sPath As String) As String
        LogToFileReverse = ""
        Try
            Dim TempFileName = appUserFolder & "Temp" & FullTimeStamp(Now) & ".txt"

            Using sw As StreamWriter = New StreamWriter(File.Open(TempFileName, FileMode.Create), System.Text.Encoding.GetEncoding("iso-8859-1"))

                sw.WriteLine("Attention : ce fichier log se lit de bas en haut, les lignes les plus récentes sont donc au début ...")
                sw.WriteLine(sText)
                If File.Exists(sPath) Then
                    Dim CRPos As Integer
                    Dim OldLogs As String = File.ReadAllText(sPath, System.Text.Encoding.GetEncoding("iso-8859-1"))
                    CRPos = InStr(OldLogs, vbCrLf)
                    ' Skips the old header and its CR LF. For "H" followed by CR LF and then "X",
                    ' CRPos is 2 and Mid starts at 4 for one character, giving "X".
                    OldLogs = Mid(OldLogs, CRPos + 2, Len(OldLogs) - CRPos - 1)
                    sw.Write(OldLogs)
                End If
            End Using
            If File.Exists(sPath) Then
                Kill(sPath)
            End If
            Rename(TempFileName, sPath)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib LogToFileReverse", ex.Message, ex.StackTrace, "")
            LogToFileReverse = ex.Message
        End Try
    End Function

    Public Function SnN(ByVal sVar As Object) As String
        If IsDBNull(sVar) Then
            SnN = ""
        Else
            SnN = Trim(sVar)
        End If
    End Function

    ''' <summary>
    ''' A missing column or a DBNull cell gives "0" for column names ending in "_ID" and ""
    ''' otherwise. Any exception, such as a row index out of range, is swallowed and leaves "".
    ''' </summary>
    Public Function SnNValue(ByRef dTable As System.Data.DataTable, iRow As Integer, sColumnName As String) As String
        '-----------------------------------------------------------------------------
        ' Getting the content of of a dataTable's cell without checking its status for null values
        '-----------------------------------------------------------------------------
        SnNValue = ""
        Try
            If dTable.Columns.Contains(sColumnName) Then
                Dim val As Object
                val = dTable.Rows(iRow).Item(sColumnName)
                If Not IsDBNull(val) Then
                    SnNValue = Trim(val.ToString)
                Else
                    If sColumnName Like "*_ID" Then SnNValue = "0"
                End If
            Else
                If sColumnName Like "*_ID" Then SnNValue = "0"
            End If
        Catch ex As Exception
        End Try
    End Function

    Public Function LnN(ByVal LVar As Object) As Integer
        If IsDBNull(LVar) Then
            LnN = 0
        Else
            ' The implicit conversion throws for a value that cannot be turned into an Integer.
            ' Only DBNull is mapped to 0.
            LnN = LVar
        End If
    End Function

    Public Function DnN(ByVal sVar As Object) As String
        If IsDBNull(sVar) Then
            DnN = ""
        Else
            ' Non-null values are formatted as "yyyy-MM-dd HH:mm:ss", with a 24-hour clock.
            DnN = Format(sVar, "yyyy-MM-dd HH:mm:ss")
        End If
    End Function

    Public Function FirstCharOff(ByVal sVar As String) As String
        If sVar = "" Then
            FirstCharOff = ""
        Else
            FirstCharOff = Mid(sVar, 2, Len(sVar) - 1)
        End If
    End Function

    Public Function LastCharOff(ByVal sVar As String) As String
        If sVar = "" Then
            LastCharOff = ""
        Else
            LastCharOff = Mid(sVar, 1, Len(sVar) - 1)
        End If
    End Function

    Public Function FirstBracketOff(sVar As String) As String
        If sVar = "" Then
            FirstBracketOff = ""
        Else
            ' Leading spaces are removed, then at most one "(" is dropped. A closing bracket at
            ' the end is left in place.
            Dim Scut As String = LTrim(sVar)

            If Scut.StartsWith("(") Then
                Scut = Scut.Substring(1)
            End If
            FirstBracketOff = Scut
        End If
    End Function

    Public Function Trim0000(ByVal sVar As String) As String
        If sVar = "" Then
            Trim0000 = ""
        Else
            ' Removes exactly four leading zeros, once: "00001234" gives "1234", while "0001" has
            ' only three and is returned unchanged.
            If sVar Like "0000*" Then
                Trim0000 = Mid(sVar, 5, Len(sVar) - 4)
            Else
                Trim0000 = sVar
            End If
        End If
    End Function

    Public Function NoQuotes(ByVal sVar As String) As String
        sVar = Trim(sVar)
        Dim oneChar As String

        NoQuotes = ""
        If sVar = "" Then Exit Function
        oneChar = Mid(sVar, 1, 1)
        ' When the trimmed text starts with a double or single quote, both the first and the last
        ' characters are dropped, whatever the last one is.
        If oneChar = Chr(34) Or oneChar = Chr(39) Then
            NoQuotes = Mid(sVar, 2, Len(sVar) - 2)
        Else
            NoQuotes = sVar
        End If

    End Function

    ''' <summary>
    ''' Returns the file name without its folder and last extension. For example, "C:\img\photo.jpg"
    ''' gives "photo". "\" and "/" are both treated as separators.
    ''' </summary>
    Public Function Radical(ByVal PathOrFile As String) As String
        '---------------------------------------------------------
        ' Récupération du radical du fichier de l'image
        '---------------------------------------------------------
        Dim ostart
        Dim oend
        Dim j

        If PathOrFile = "" Then
            Radical = ""
            Exit Function
        End If
        ostart = 0
        For j = Len(PathOrFile) To 1 Step -1
            If Mid(PathOrFile, j, 1) = "\" Or Mid(PathOrFile, j, 1) = "/" Then
                ostart = j
                Exit For
            End If
        Next
        oend = 0
        For j = Len(PathOrFile) To 1 Step -1
            If Mid(PathOrFile, j, 1) = "." Then
                oend = j
                Exit For
            End If
        Next
        ' With no dot, the end is placed past the last character so that the whole name after the
        ' separator is kept.
        If oend = 0 Then oend = Len(PathOrFile) + 1
        Radical = Mid(PathOrFile, ostart + 1, oend - 1 - ostart)

    End Function

    Public Function EnsureOkSql(ByVal sVar As String) As String

        '-----------------------------------------------------------------------------------
        ' Doublement des apostrophes pour SQL
        '-----------------------------------------------------------------------------------
        Dim sSqlIN As String
        Dim sSqlOUT As String
        Dim i As Integer
        Dim c2 As String
        ' Character code 146 is first turned into an apostrophe, so it gets doubled too. "l'eau"
        ' gives "l''eau".
        sSqlIN = Replace(sVar, Chr(146), "'")
        sSqlOUT = ""
        For i = 1 To Len(sSqlIN)
            c2 = Mid(sSqlIN, i, 1)
            sSqlOUT = sSqlOUT & c2
            If c2 = "'" Then sSqlOUT = sSqlOUT & c2
        Next i

        ' Line breaks and tabs are then rewritten by OddCharOff, so the result holds no raw CR, LF
        ' or tab.
        EnsureOkSql = OddCharOff(sSqlOUT)

    End Function

    Public Function BackSlashed(ByVal theFolder As String) As String
        '--------------------------------------------------------------------------------------------------
        ' Ajout d'un backslash final s'il n'y en a pas
        '--------------------------------------------------------------------------------------------------
        theFolder = Trim(theFolder)
        If theFolder = "" Then
            BackSlashed = ""
        Else
            BackSlashed = theFolder
            ' Only "\" counts as a final separator. A folder ending in "/" still gets a "\" added.
            If Mid(theFolder, Len(theFolder), 1) <> "\" Then BackSlashed = theFolder & "\"
        End If

    End Function

    ''' <summary>
    ''' Unlike Radical, the folder part is kept: "C:\img\photo.jpg" gives "C:\img\photo".
    ''' </summary>
    Public Function PathRadical(ByVal PathOrFile As String) As String

        '---------------------------------------------------------------------
        ' Retour de la partie avant le point (de la DERNIERE extension)
        '---------------------------------------------------------------------

        Dim oend
        Dim j

        If PathOrFile = "" Then
            PathRadical = ""
            Exit Function
        End If
        oend = 0
        For j = Len(PathOrFile) To 1 Step -1
            If Mid(PathOrFile, j, 1) = "." Then
                oend = j
                Exit For
            End If
        Next
        If oend = 0 Then oend = Len(PathOrFile) + 1
        PathRadical = Mid(PathOrFile, 1, oend - 1)

    End Function

    Public Function PathFolder(ByVal Path As String) As String

        '---------------------------------------------------------------------
        ' Le path est renvoyé sans backslash final, et le fichier éventuel n'est pas renvoyé
        '---------------------------------------------------------------------

        Dim obackslash As Object = 0
        Dim j

        If Path = "" Then
            PathFolder = ""
            Exit Function
        End If
        For j = Len(Path) To 1 Step -1
            If Mid(Path, j, 1) = "\" Or Mid(Path, j, 1) = "/" Then
                obackslash = j
                Exit For
            End If
        Next
        If obackslash = 0 Then
            PathFolder = ""
            Exit Function
        End If
        ' Drops the last "\" or "/" and everything after it: "C:\img\photo.jpg" gives "C:\img",
        ' and a name with no separator gives "".
        PathFolder = Mid(Path, 1, obackslash - 1)

    End Function

    Public Function TrimAllSpaces(ByVal TextIN As String) As String
        '-------------------------------------------------------
        'Retour de la chaine sans double espaces
        '-------------------------------------------------------
        TrimAllSpaces = Trim(TextIN)
        ' A single Replace pass only halves each run of spaces, so the loop repeats until none are
        ' left. Four spaces become two, then one.
        Do While InStr(TrimAllSpaces, "  ") > 0
            TrimAllSpaces = Replace(TrimAllSpaces, "  ", " ")
        Loop
    End Function

    Public Function IsAmong(ByVal sVar As String, ByVal sList As String) As Boolean
        '---------------------------------------------------------
        ' vérification de l'appartenance à une liste
        '---------------------------------------------------------
        Dim sSeparator As String
        sSeparator = ","
        ' The separator is chosen by what the list contains, with foi winning over "§" and "§"
        ' winning over ",". A list is expected to use only one of them.
        If InStr(sList, "§") <> 0 Then sSeparator = "§"
        If InStr(sList, foi) <> 0 Then sSeparator = foi
        ' A value of exactly one space is kept as it is, so " " can be looked up as an item.
        If sVar <> " " Then sVar = Trim(sVar)
        IsAmong = False
        ' Wrapping both sides in separators means only whole items match: "AB" is not found in
        ' "A,ABC". An empty value matches an empty list.
        If InStr(sSeparator & sList & sSeparator, sSeparator & sVar & sSeparator) <> 0 Then IsAmong = True
    End Function

    Public Function RemoveFromSeq(ByVal sVar As String, ByVal sList As String) As String
        '---------------------------------------------------------------------
        ' Suppression d'une variable à partir d'une liste à séparateurs
        '---------------------------------------------------------------------
        Dim sSeparator As String
        Dim sLongList As String
        sSeparator = ","
        If InStr(sList, "§") <> 0 Then sSeparator = "§"
        If InStr(sList, foi) <> 0 Then sSeparator = foi
        If sVar <> " " Then sVar = Trim(sVar)
        RemoveFromSeq = sList
        sLongList = sSeparator & sList & sSeparator
        ' Every whole-item match is replaced, but two matches cannot share a separator, so
        ' removing "A" from "A,A" leaves "A".
        sLongList = Replace(sLongList, sSeparator & sVar & sSeparator, sSeparator)
        ' Strips the separators added around the list. Math.Max keeps the length at zero or above
        ' when the list was emptied.
        RemoveFromSeq = Mid(sLongList, 2, Math.Max(Len(sLongList) - 2, 0))
    End Function

    ''' <summary>
    ''' CR and LF each become "&lt;br&gt;", then one pass merges pairs. A CR LF therefore gives a
    ''' single "&lt;br&gt;", and two CR LF pairs give "&lt;br&gt;&lt;br&gt;". Tabs are replaced by
    ''' character code 172.
    ''' </summary>
    Public Function OddCharOff(ByVal sVar As String) As String
        OddCharOff = Replace(sVar, Chr(13), "<br>")
        OddCharOff = Replace(OddCharOff, Chr(10), "<br>")
        OddCharOff = Replace(OddCharOff, "<br><br>", "<br>")
        OddCharOff = Replace(OddCharOff, Chr(9), Chr(172))
    End Function

    Public Function EnsureDot(ByVal sVar As String) As String
        '---------------------------------------------------------
        ' Changement de virgule decimale en point
        '---------------------------------------------------------

        Dim virgule1pos = InStr(sVar, ",")
        If virgule1pos = 0 Then
            EnsureDot = sVar
        Else
            ' Only the first comma is changed: "3,14" gives "3.14", while "1,234,5" gives
            ' "1.234,5". The part after the comma is limited to 255 characters, and the result is
            ' trimmed.
            EnsureDot = Trim(Mid(sVar, 1, virgule1pos - 1) & "." & Mid(sVar, virgule1pos + 1, 255))
        End If

    End Function

    Public Function EnsureComma(ByVal sVar As String) As String
        '---------------------------------------------------------
        ' Changement de point decimal en virgule
        '---------------------------------------------------------

        Dim Point1pos = InStr(sVar, ".")
        If Point1pos = 0 Then
            EnsureComma = sVar
        Else
            ' Same rule as EnsureDot in the other direction: only the first dot is changed, the
            ' tail is limited to 255 characters, and the result is trimmed.
            EnsureComma = Trim(Mid(sVar, 1, Point1pos - 1) & "," & Mid(sVar, Point1pos + 1, 255))
        End If

    End Function

End Module
