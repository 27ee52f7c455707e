' Helpers for choice records, choice lists, field descriptions and value formatting. ChoiIDsLD
' queries the main database. The other lookups search the in-memory dAllChoi and tAllList with
' Find, returning an empty string or zero on a miss, and showing a message only when muteChoiID is
' False. VON, PGCopy and their wrappers turn raw values into SQL literals or COPY text. When VON
' truncates a string it records a sample in gSizeExceeded, which CheckSizeExceeded reports and
' clears, so call it after a batch of VON calls. Exceptions are caught and shown through
' ErrExplain and MsgBox, and callers receive the default value.
Imports System.Data
Imports System.Management
Imports System.Windows.Forms
Imports System.Drawing
Imports ConversApi3

Imports System.DirectoryServices.AccountManagement
Imports System.Runtime.InteropServices
Imports System.Web
Imports Ionic.Zip
Imports LidorSystems.IntegralUI.Lists

Partial Module ModLib


    ''' <summary>
    ''' Finds choices by abbreviation in lists whose ID has "¤" as its second character. With one
    ''' match it returns the ID, sets TheLists to its list ID and TheItems to the #LISTE= parameter
    ''' of its comment. With several matches it returns comma-joined IDs, sets TheLists to the
    ''' matching list IDs and leaves TheItems empty. With none it returns "" and leaves TheLists and
    ''' TheDefi unchanged.
    ''' </summary>
    Public Function ChoiIDsLD(ByRef ThePsCh As String, ByRef TheDefi As String, ByRef TheLists As String, Optional ByRef TheItems As String = "") As String
        Dim theRows As Integer = 0
        Dim theField As String = ""
        Dim theChoiID As String = ""
        Dim i As Integer = 0
        ChoiIDsLD = ""
        TheItems = ""
        Try
            Dim myDataTable As DataTable = Nothing
            Dim wClause As String = ""
            Dim sCh As String = ""
            sCh = ThePsCh
            ' A four-character prefix and dash are dropped before matching, e.g. "ABCD-XY" gives
            ' "XY"; "XY" alone is used as is.
            If Mid(ThePsCh, 5, 1) = "-" Then
                sCh = Mid(ThePsCh, 6, Len(ThePsCh) - 5)
            End If
            ' Quotes are doubled so the abbreviation stays inside the SQL string literal.
            wClause = "CHOI_LIST_ID LIKE '_¤%' AND " & "CHOI_ABBR = '" & Replace(sCh, "'", "''") & "' "
            theChoiID = ActionMakeDataTable(dbMain, myDataTable, "CHOI_ID,CHOI_NOM,CHOI_LIST_ID,CHOI_ABBR,CHOI_COMMENT ", "RNF_CHOI", wClause, "CHOI_ID", 0, False, True)
            theRows = myDataTable.Rows.Count
            If theRows = 0 Then Exit Try
            If theRows = 1 Then
                ChoiIDsLD = SnN(myDataTable.Rows(0)!CHOI_ID)
                TheLists = SnN(myDataTable.Rows(0)!CHOI_LIST_ID)
                wClause = SnN(myDataTable.Rows(0)!CHOI_COMMENT)
                ' CR and LF are removed so the parameter search sees the comment as one line.
                wClause = Replace(wClause, Chr(13), "")
                wClause = Replace(wClause, Chr(10), "")
                TheItems = LDParameter("#LISTE=", wClause)
            Else
                wClause = ""
                theChoiID = ""
                theField = ""
                ' theField is empty on the first pass, so there is no leading comma: rows with IDs
                ' 12 and 15 give "12,15".
                For i = 0 To theRows - 1 Step 1
                    wClause = wClause & theField & SnN(myDataTable.Rows(i)!CHOI_ID)
                    theChoiID = theChoiID & theField & SnN(myDataTable.Rows(i)!CHOI_LIST_ID)
                    theField = ","
                Next
                ChoiIDsLD = wClause
                TheLists = theChoiID
            End If
            ' In both branches the definition comes from the first row only.
            TheDefi = SnN(myDataTable.Rows(0)!CHOI_NOM)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiIDsLD", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans ChoiIDsLD : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Function

    ''' <summary>
    ''' Returns CHOI_DETAIL for a choice ID, or "" when dAllChoi has no such ID.
    ''' </summary>
    Public Function ChoiDetail(TheChoiID As Integer) As String
        Dim choiPos As Integer = 0
        ChoiDetail = ""
        Try
            choiPos = dAllChoi.Find(TheChoiID)
            If choiPos < 0 Then
                ChoiDetail = ""
                If Not muteChoiID Then
                    MsgBox("Choix détail non valide pour " & CStr(TheChoiID) & " !", vbExclamation, "ERREUR SAISIE CHOIX")
                End If
                Exit Try
            End If
            ChoiDetail = SnN(dAllChoi(choiPos)!CHOI_DETAIL)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiDetail", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans ChoiDetail : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Function

    ''' <summary>
    ''' Returns the choice's CHOI_COMMENT with CR and LF removed, the same flattening ChoiIDsLD
    ''' applies before its parameter search.
    ''' </summary>
    Public Function ChoiParams(TheChoiID As Integer) As String
        Dim choiPos As Integer = 0
        ChoiParams = ""
        Try
            choiPos = dAllChoi.Find(TheChoiID)
            If choiPos < 0 Then
                ChoiParams = ""
                If Not muteChoiID Then
                    MsgBox("Choix détail non valide pour " & CStr(TheChoiID) & " !", vbExclamation, "ERREUR SAISIE CHOIX")
                End If
                Exit Try
            End If
            Dim sParms As String = SnN(dAllChoi(choiPos)!CHOI_COMMENT)
            sParms = Replace(sParms, Chr(13), "")
            sParms = Replace(sParms, Chr(10), "")
            ChoiParams = sParms
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiParams", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "PARAMETRES - " & ex.StackTrace
            End If
            MsgBox("Erreur dans ChoiParams : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Function

    ''' <summary>
    ''' Returns CHOI_FACT for a choice ID, or "" when the ID is not found.
    ''' </summary>
    Public Function ChoiFact(TheChoiID As Integer) As String
        Dim choiPos As Integer = 0
        ChoiFact = ""
        Try
            choiPos = dAllChoi.Find(TheChoiID)
            If choiPos < 0 Then
                ChoiFact = ""
                If Not muteChoiID Then
                    MsgBox("Choix Fact non valide pour " & CStr(TheChoiID) & " !", vbExclamation, "ERREUR SAISIE CHOIX")
                End If
                Exit Try
            End If
            ChoiFact = SnN(dAllChoi(choiPos)!CHOI_FACT)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiFact", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans ChoiFact : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Function

    ''' <summary>
    ''' Returns the CHOI_SEQU_L value, or 0 for an unknown ID; unlike its siblings it never shows a
    ''' not-found message.
    ''' </summary>
    Public Function ChoiSeq(TheChoiID As Integer) As Integer
        Dim choiPos As Integer = 0
        ChoiSeq = 0
        Try
            choiPos = dAllChoi.Find(TheChoiID)
            If choiPos > -1 Then
                ChoiSeq = LnN(dAllChoi(choiPos)!CHOI_SEQU_L)
            End If
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiSeq", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans ChoiSeq : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Function

    ' List Stuff

    Public Function ChoiListID(TheListName As String) As String
        '' Obtain List's ID from List's name in tAllList table
        ChoiListID = ""
        ' Uses the shared DefaultView of tAllList, so the sort chosen here remains on the view
        ' after the call.
        Dim choiListPos As Integer = 0
        Dim viewAllList As DataView = Nothing
        Try

            ' A blank name returns "" without a lookup or a message.
            If TheListName = "" Then Exit Try

            viewAllList = tAllList.DefaultView
            ' Find searches only the sort column, so the sort is set on every call; ChoiListName
            ' sorts the same view on LIST_ID.
            viewAllList.Sort = "LIST_NOM"
            choiListPos = viewAllList.Find(TheListName)
            If choiListPos < 0 Then
                ChoiListID = ""
                If Not muteChoiID Then
                    MsgBox("Nom de liste de Choix non valide (" & TheListName & ") !", vbExclamation, "ERREUR SAISIE LISTE DE CHOIX")
                End If
                Exit Try
            End If

            ChoiListID = SnN(viewAllList(choiListPos)!LIST_ID)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiListID", ex.Message, ex.StackTrace, "")
            ' In the catch the message is shown whatever the value of muteChoiID.
            MsgBox("Nom de liste de Choix non valide (" & TheListName & ") !", vbExclamation, "ERREUR SAISIE LISTE DE CHOIX")
        End Try
    End Function

    ''' <summary>
    ''' Reverse of ChoiListID: sorts the shared view on LIST_ID and returns the LIST_NOM of the
    ''' match, or "".
    ''' </summary>
    Public Function ChoiListName(theListID As String) As String
        '' Obtain List's name from List's ID in tAllList table
        ChoiListName = ""
        Try

            Dim choiListPos As Integer = 0
            Dim viewAllList As DataView = Nothing
            If theListID = "" Then Exit Try
            viewAllList = tAllList.DefaultView
            viewAllList.Sort = "LIST_ID"
            choiListPos = viewAllList.Find(theListID)
            If choiListPos < 0 Then
                ChoiListName = ""
                If Not muteChoiID Then
                    MsgBox("Liste non valide pour " & theListID & " !", vbExclamation, "ERREUR SAISIE LISTE")
                End If
                Exit Try
            End If
            ChoiListName = SnN(viewAllList(choiListPos)!LIST_NOM)
        Catch ex As Exception
            exMsg = ErrExplain("ModLib ChoiListName", ex.Message, ex.StackTrace, "")
            MsgBox("ID de liste de Choix non valide (" & theListID & ") !", vbExclamation, "ERREUR SAISIE LISTE DE CHOIX")
        End Try
    End Function

    ' Load in-memory list of all Desc fields

    Public Sub DescInfo(theDesc As DataTable)
        ' Fills the two parallel global arrays so that index i holds row i's D_FIELD value and its
        ' D_DEFI value passed through Trim0000.
        Dim theDim As Integer = theDesc.Rows.Count
        ' ReDim takes an upper bound, so each array gets Rows.Count + 1 slots and the last one
        ' stays unfilled.
        ReDim gcolAllDesc(theDim)
        ReDim ginfoAllDesc(theDim)
        Try
            For i = 0 To theDim - 1 Step 1
                gcolAllDesc(i) = SnN(theDesc.Rows(i)!D_FIELD)
                ginfoAllDesc(i) = Trim0000(SnN(theDesc.Rows(i)!D_DEFI))
            Next i
        Catch ex As Exception
            exMsg = ErrExplain("ModLib DescInfo", ex.Message, ex.StackTrace, "")
            If gDebugmode Then
                exMsg &= vbNewLine & "DETAILS - " & ex.StackTrace
            End If
            MsgBox("Erreur dans DescInfo : " & exMsg, vbExclamation + vbOKOnly, "ERREUR")
        End Try
    End Sub


    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    '''''''''''''''''''''''''''''''''' SQL FORMAT
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Function EnsureOkXml(sVar As String) As String
        ' Wraps the value in a CDATA section so XML markup characters in it are not parsed.
        EnsureOkXml = "<![CDATA[" & sVar & "]]>"
    End Function

    Public Function EnsureOKForHtml(sVar As String) As String
        ' Backslash-escapes single quotes, and the character Chr(146), for use inside a
        ' single-quoted script string.
        sVar = Replace(sVar, "'", "\'")
        sVar = Replace(sVar, Chr(146), "\'")
        EnsureOKForHtml = sVar
    End Function

    ''' <summary>
    ''' Escapes lowercase French accented letters for "HTML" or "JS"; any other sCode returns the
    ''' text unchanged, and uppercase accented letters are never changed.
    ''' </summary>
    Public Function EnsureOKForCode(sVar As String, sCode As String) As String
        EnsureOKForCode = sVar
        Select Case sCode
            Case "HTML"
                ' The ampersand is replaced first. Done later, it would also hit the entities just
                ' added, e.g. "&eacute;" would become "&amp;eacute;".
                EnsureOKForCode = Replace(EnsureOKForCode, "&", "&amp;")
                EnsureOKForCode = Replace(EnsureOKForCode, "à", "&agrave;")
                EnsureOKForCode = Replace(EnsureOKForCode, "â", "&acirc;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ä", "&auml;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ç", "&ccedil;")
                EnsureOKForCode = Replace(EnsureOKForCode, "è", "&egrave;")
                EnsureOKForCode = Replace(EnsureOKForCode, "é", "&eacute;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ê", "&ecirc;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ë", "&euml;")
                EnsureOKForCode = Replace(EnsureOKForCode, "î", "&icirc;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ï", "&iuml;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ô", "&ocirc;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ö", "&ouml;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ù", "&ugrave;")
                EnsureOKForCode = Replace(EnsureOKForCode, "û", "&ucirc;")
                EnsureOKForCode = Replace(EnsureOKForCode, "ü", "&uuml;")
            Case "JS"
                ' JavaScript octal escapes of the Latin-1 code points, e.g. é is 233, which is 351
                ' in octal.
                EnsureOKForCode = Replace(EnsureOKForCode, "à", "\340")
                EnsureOKForCode = Replace(EnsureOKForCode, "â", "\342")
                EnsureOKForCode = Replace(EnsureOKForCode, "ä", "\344")
                EnsureOKForCode = Replace(EnsureOKForCode, "ç", "\347")
                EnsureOKForCode = Replace(EnsureOKForCode, "è", "\350")
                EnsureOKForCode = Replace(EnsureOKForCode, "é", "\351")
                EnsureOKForCode = Replace(EnsureOKForCode, "ê", "\352")
                EnsureOKForCode = Replace(EnsureOKForCode, "ë", "\353")
                EnsureOKForCode = Replace(EnsureOKForCode, "î", "\356")
                EnsureOKForCode = Replace(EnsureOKForCode, "ï", "\357")
                EnsureOKForCode = Replace(EnsureOKForCode, "ô", "\364")
                EnsureOKForCode = Replace(EnsureOKForCode, "ö", "\366")
                EnsureOKForCode = Replace(EnsureOKForCode, "ù", "\371")
                EnsureOKForCode = Replace(EnsureOKForCode, "û", "\373")
                EnsureOKForCode = Replace(EnsureOKForCode, "ü", "\374")
                EnsureOKForCode = Replace(EnsureOKForCode, "'", "\'")
                EnsureOKForCode = Replace(EnsureOKForCode, Chr(146), "\'")
        End Select
    End Function

    ''' <summary>
    ''' Two chained BASEIDS lookups: the parent of SB goes into sM, then that parent's host prefix
    ''' goes into sX. Each output is written only when its query succeeds with an empty ValueList
    ''' and a non-empty fieldList. If the first query fails, sX keeps the caller's value.
    ''' </summary>
    Public Sub ContribRoot(ByRef SB As String, ByRef sM As String, ByRef sX As String)
        '' SB : Site/Base/Contrib ID ; sM : Parent ID ; sX : HostPrefix
        Dim fieldList As String = ""
        Dim ValueList As String = ""
        Dim theClause As String = "SELECT BIDS_PARENT FROM BASEIDS WHERE BIDS_ID = '" & Replace(SB, "'", "''") & "' "
        Dim theOK As Boolean = WSvc.AnySelectQuery(orbitalDBConn, theClause, fieldList, ValueList)
        If theOK And ValueList = "" And fieldList <> "" Then
            ' The query result comes back in fieldList, and LastCharOff strips its final
            ' character.
            sM = LastCharOff(fieldList)
            fieldList = ""
            ValueList = ""
            theClause = "SELECT BIDS_HOSTPFX FROM BASEIDS WHERE BIDS_ID = '" & Replace(sM, "'", "''") & "' "
            theOK = WSvc.AnySelectQuery(orbitalDBConn, theClause, fieldList, ValueList)
            If theOK And ValueList = "" And fieldList <> "" Then
                sX = LastCharOff(fieldList)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the text between the rightmost "(" that has a ")" after it and the first such ")".
    ''' E.g. "a (b) c (d)" gives "d" and "f(a(b))" gives "b". "x (y" gives "" because no "(" is
    ''' followed by ")".
    ''' </summary>
    Public Function LastBracketPair(sVar As String) As String
        Dim i As Integer = 0
        Dim sChr As String = ""
        Dim n1 As Integer = 0
        Dim ln As Integer = 0
        LastBracketPair = ""
        sVar = Trim(sVar)
        If sVar = "" Then Exit Function
        ln = Len(sVar)
        For i = ln To 1 Step -1
            sChr = Mid(sVar, i, 1)
            If sChr <> "(" Then Continue For
            n1 = InStr(i, sVar, ")")
            If n1 <= 0 Then Continue For
            LastBracketPair = Mid(sVar, i + 1, n1 - i - 1)
            Exit For
        Next
    End Function
    ''' <summary>
    ''' Shows one warning naming the most recently truncated label, then resets gSizeExceeded so the
    ''' next batch starts clean.
    ''' </summary>
    Public Sub CheckSizeExceeded()
        If gSizeExceeded <> "" Then
            MsgBox("Certains libellés tels que '" & gSizeExceeded & " etc.' " &
                   "ont dépassé la taille maximale autorisée et ont dû être tronqués. " &
                   "On peut les identifier à l'aide du caractère de soulignement '_' " &
                   "placé en dernière position de la partie retenue.", vbExclamation, "ERREUR")
        End If
        ' Cleared even when nothing was reported.
        gSizeExceeded = ""
    End Sub

    ''' <summary>
    ''' Formats a value for PostgreSQL COPY text input, where \N means null. DBNull and blank values
    ''' give \N, except that a string type ("S…") with neverNull gives "". Types starting with "D"
    ''' are reformatted as yyyy-MM-dd HH:mm:ss. Other values are returned as they are.
    ''' </summary>
    Public Function PGCopy(sVar As Object, sTyp As String, Optional ByRef neverNull As Boolean = False) As String
        PGCopy = "\N"
        If IsDBNull(sVar) Then
            Exit Function
        End If
        If Trim(sVar) = "" Then
            If sTyp Like "S*" And neverNull Then PGCopy = ""
            Exit Function
        End If
        PGCopy = sVar
        If sTyp Like "D*" Then
            PGCopy = Convert.ToDateTime(Trim(sVar)).ToString("yyyy-MM-dd HH:mm:ss")
        End If
    End Function

    ''' <summary>
    ''' Builds a SQL literal from the type code: "S" or "S&lt;n&gt;" for strings of up to 255 or n
    ''' characters, "M" for memo text up to 64000, "I", "D" or "F". DBNull, blank input and unknown
    ''' codes give NULL. Blank strings give '' when neverNull is set.
    ''' </summary>
    Public Function VON(sVar As Object, sTyp As String, Optional ByRef neverNull As Boolean = False, Optional ByRef keepBR As Boolean = False) As String
        Dim sLen As Integer = 255
        Dim sVar1 As String = ""
        VON = "NULL"
        If IsDBNull(sVar) Then
            Exit Function
        End If
        If Trim(sVar) = "" Then
            If sTyp Like "S*" And neverNull Then VON = "''"
            Exit Function
        End If
        If sTyp Like "S*" And Len(sTyp) > 1 Then
            '' for S9, S40 ... to force size
            sLen = CInt(Val(Mid(sTyp, 2, Len(sTyp) - 1)))
            If sLen = 999 Then
                sLen = 64000
            End If
            sTyp = "S"
        End If
        If sTyp = "M" Then sLen = 64000
        Select Case sTyp
            Case "S", "M"
                sVar1 = sVar
                If Len(sVar1) > sLen Then
                    ' The cut keeps sLen - 1 characters plus "_", so a 300-character value under
                    ' "S" becomes 255 characters ending in "_". The length check comes before the
                    ' <br> replacement and Trim, so the final text can be shorter.
                    sVar1 = Mid$(sVar1, 1, sLen - 1) & "_"
                    ' Only the latest truncation is kept as a sample, as its first 30 characters
                    ' followed by "...".
                    gSizeExceeded = Mid$(sVar1, 1, 30) & "..."
                End If
                If Not keepBR Then
                    sVar1 = Replace(sVar1, "<br>", vbCrLf)
                End If
                sVar1 = EnsureOkSql(Trim(sVar1))
                VON = "'" & sVar1 & "'"
            Case "I"
                ' Val reads leading digits only, so "12abc" gives 12 and non-numeric text gives 0.
                VON = Format(Val(sVar), "")
            Case "D"
                sVar1 = Convert.ToDateTime(Trim(sVar)).ToString("yyyy-MM-dd HH:mm:ss")
                '' we can safely assume that PostGre will never be used in conjunction with Jet
                If IsAmong(dbMain, "JETMDB,JETMDBTAXO") Then
                    VON = "#" & sVar1 & "#"
                Else
                    VON = "'" & sVar1 & "'"
                End If
            Case "F"
                VON = EnsureDot(sVar)
        End Select
    End Function

    ''' <summary>
    ''' String shorthand for VON, using the default 255-character limit.
    ''' </summary>
    Public Function SON(sVar As String, Optional ByRef neverNull As Boolean = False) As String
        SON = VON(sVar, "S", neverNull)
    End Function

    ''' <summary>
    ''' Prefixes a comma only to non-blank values, so empty parts drop out of comma lists.
    ''' </summary>
    Public Function ACF(sVar As String) As String
        If Trim(sVar) = "" Then
            ACF = ""
        Else
            ACF = "," & sVar
        End If
    End Function

    ''' <summary>
    ''' Same pattern as ACF, prefixing the value held in foi.
    ''' </summary>
    Public Function AFF(sVar As String) As String
        If Trim(sVar) = "" Then
            AFF = ""
        Else
            AFF = foi & sVar
        End If
    End Function

    ''' <summary>
    ''' Same pattern as ACF, prefixing a tab for tab-separated output.
    ''' </summary>
    Public Function ATF(sVar As String) As String
        If Trim(sVar) = "" Then
            ATF = ""
        Else
            ATF = vbTab & sVar
        End If
    End Function

End Module
