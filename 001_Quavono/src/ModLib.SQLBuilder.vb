' Turns a filter typed by the user for one field into a SQL WHERE fragment and an optional ORDER
' BY fragment, and completes partly typed dates into single dates or date ranges. SQLBuilder pads
' the expression with ".ET." markers and finds each dot-enclosed logical operator and the
' parentheses next to it. It then reads each term's comparison operator and value and writes the
' term in the syntax that the global dbMain selects. Last, it joins the terms, turns * and ? into
' SQL wildcards and checks that the parentheses balance. DateCompleted works on its own. For
' EXTRACT it returns a "start - end" text plus sortable yyyymmdd strings, and for ADDNEW/EDIT it
' returns one completed date.
Option Strict Off
Option Explicit On

Imports System.Web
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Security.Cryptography
Imports System.Data.OleDb
Imports LidorSystems.IntegralUI
Imports LidorSystems.IntegralUI.Lists
Imports System.DirectoryServices.AccountManagement
Imports System.Drawing.Printing


Partial Module ModLib



    ''' <summary>
    ''' Outputs go through ByRef parameters: TheClause and OrderClause are always reset, and InError
    ''' is set only when an exception is caught. A term with no dot operator is treated as LIKE, so
    ''' "toto.OU.titi" on field Name gives "(Name = 'toto' OR Name = 'titi')".
    ''' </summary>
    Public Sub SQLBuilder(ByVal FieldName As String, ByVal BoxType As String, ByRef Expression As String, ByRef TheClause As String, ByRef OrderClause As String, ByRef InError As Boolean)
        Try

            ' Only indexes 1 to 6 of the operator tables are filled, and a table index doubles as
            ' the operator code. LogOp, PosOr and the other per-operator arrays stop at index 50,
            ' so an expression whose operator count, including the two padding ones, passes 50
            ' raises an exception that the Catch handles.
            Dim ExpStr(10) As String, ConStr(10) As String, LogStr(10) As String, LogExp(10) As String, LangStr As String
            Dim LogOp(50) As Integer, LenOp(50) As Integer, PosOr(50) As Integer, ClauseList(50) As String
            Dim ParStart(50) As String, ParEnd(50) As String, LDStart(50) As Integer, LDFin(50) As Integer, LenMore As Integer
            Dim sl As Integer, LSx As Integer, PosX As Integer, CpPar As Integer, PosOp As Integer
            Dim n As Integer, J As Integer, Ch As String, ChX As String, Cm As String
            Dim ChGlob As Boolean, op As Integer, OpExp As Boolean, Kx As Integer, Ex1 As String, Ex2 As String

            'Constants
            'LangStr  - Language (FR or EN)
            'ExpStr   - SQL comparison operators, 1 is " LIKE "
            'ConStr   - Same comparison operators enclosed in dots
            'LogStr   - SQL logical operators, 1 is " AND "
            'LogExp   - Logical operators as typed, enclosed in dots
            'Declarations
            'FieldName- Passed from calling form.
            'TheClause - Where clause to be constructed
            ' Iniialisations
            InError = False
            'Preset language
            LangStr = "FR"
            ' ExpStr and ConStr share indexes, so the position found in ConStr selects the SQL
            ' text in ExpStr. Index 1 (LIKE) is the default for a term that has no explicit
            ' operator.
            ExpStr(1) = " LIKE "
            ExpStr(2) = " = "
            ExpStr(3) = " > "
            ExpStr(4) = " < "
            ExpStr(5) = " >= "
            ExpStr(6) = " <= "
            ConStr(1) = ".LIKE."
            ConStr(2) = ".=."
            ConStr(3) = ".>."
            ConStr(4) = ".<."
            ConStr(5) = ".>=."
            ConStr(6) = ".<=."

            LogStr(1) = " AND "
            LogStr(2) = " NOT "
            LogStr(3) = " OR "
            LogStr(4) = " AND NOT "
            LogStr(5) = " OR NOT "
            LogStr(6) = " XOR "
            ' LangStr is preset to "FR", so the logical keywords recognised are the French
            ' dot-enclosed forms such as ".OU." and ".ET NON.".
            Select Case LangStr
                Case "FR"
                    LogExp(1) = ".ET."
                    LogExp(2) = ".NON."
                    LogExp(3) = ".OU."
                    LogExp(4) = ".ET NON."
                    LogExp(5) = ".OU NON."
                    LogExp(6) = ".OUEX."
                Case "EN" 'English
                    LogExp(1) = ".AND."
                    LogExp(2) = ".NOT."
                    LogExp(3) = ".OR."
                    LogExp(4) = ".AND NOT."
                    LogExp(5) = ".OR NOT."
                    LogExp(6) = ".XOR."
            End Select

            Expression = Trim(Expression)
            OpExp = False
            If InStr(Expression, "*") <> 0 Or InStr(Expression, "?") <> 0 Then OpExp = True 'Treat wildcards *?

            For Kx = 1 To 6
                If InStr(Expression, ConStr(Kx)) <> 0 Then OpExp = True
            Next
            sl = Len(Expression)
            TheClause = ""
            OrderClause = ""
            ' An empty expression leaves both clauses empty. The test comes after the trim, so a
            ' filter made only of blanks also yields nothing.
            If Expression = "" Then Exit Sub

            'BUILD ORDER CLAUSE
            If InStr(UCase(Expression), ".ASC.") = 1 Then
                OrderClause = FieldName & " ASC"
                Expression = Trim(Mid(Expression, 6, sl))
            End If
            If InStr(UCase(Expression), ".DESC.") = 1 Then
                OrderClause = FieldName & " DESC"
                Expression = Trim(Mid(Expression, 7, sl))
            End If

            'VALIDATE VALUES OR NUMBER
            Ch = ""
            ' The type-specific helpers rewrite the expression before parsing. DATH uses the same
            ' helper as VAL and NUM.
            If BoxType = "DATT" Then Expression = SQLBDatt(Expression, Ch, ChGlob, Ch)
            If BoxType = "VAL" Or BoxType = "NUM" Then Expression = ValNumSQL(Expression, Ch, ChGlob, Ch)
            If BoxType = "DATH" Then Expression = ValNumSQL(Expression, Ch, ChGlob, Ch)
            ' The padding gives every term an operator on both sides. The first ".ET." only marks
            ' where term 1 begins and is never written out, because the operator text is emitted
            ' only when PosX > 1. Example: "toto.OU.titi" becomes ".ET.( toto.OU.titi ).ET.", with
            ' operators found at positions 1, 11 and 21.
            Expression = ".ET.( " & Expression & " ).ET." ' Pad with serial ANDs
            sl = Len(Expression)
            'Find out how many operators there are
            LSx = 0
            ' Each character position is tested as the start of a keyword, in upper case, so the
            ' operators are recorded left to right in LogOp (their code) and PosOr (their
            ' position). No keyword is a prefix of another, so at most one matches at a position.
            For PosX = 1 To sl
                ChX = Mid(Expression, PosX, sl)
                For Kx = 1 To 6
                    If InStr(UCase(ChX), LogExp(Kx)) = 1 Then
                        LSx = LSx + 1
                        LogOp(LSx) = Kx
                        PosOr(LSx) = PosX
                    End If
                Next
            Next
            'Find out start of each string component. AND and OR are assumed to be non-parenthesized, while parenthesized are assumed to be single character
            For PosX = 1 To LSx
                ParStart(PosX) = ""
                ParEnd(PosX) = ""
            Next
            ' The term before operator PosX ends just before it. Closing parentheses directly in
            ' front of the operator are moved out of the term into ParEnd(PosX), and any other
            ' character, a space included, stops the scan. In the example, position 20 is ")", so
            ' ParEnd(3) = ")" and term 2 ends at 19.
            For PosX = 2 To LSx
                CpPar = PosOr(PosX)
                LDFin(PosX - 1) = CpPar - 1
                For n = CpPar - 1 To 1 Step -1
                    Ch = Mid(Expression, n, 1)
                    If Ch = ")" Then
                        ParEnd(PosX) = ParEnd(PosX) & ")"
                        LDFin(PosX - 1) = n - 1
                    Else
                        Exit For
                    End If
                Next
            Next
            'Now for all start positions
            For PosX = 1 To LSx - 1
                LenMore = Len(LogExp(LogOp(PosX)))
                CpPar = PosOr(PosX)
                LDStart(PosX) = CpPar + LenMore
                For n = CpPar + LenMore To sl
                    Ch = Mid(Expression, n, 1)
                    If Ch = "(" Then
                        ParStart(PosX) = ParStart(PosX) & "("
                        LDStart(PosX) = n + 1
                    Else
                        Exit For
                    End If
                Next
            Next
            'Examine comparison operator and if string is a number
            For PosX = 1 To LSx - 1
                LenOp(PosX) = 1
                If LDFin(PosX) >= LDStart(PosX) Then
                    Ex1 = Mid(Expression, LDStart(PosX), LDFin(PosX) - LDStart(PosX) + 1)
                Else
                    Ex1 = ""
                End If
                If Trim(Ex1) <> "" Then
                    For op = 1 To 6
                        PosOp = InStr(UCase(Ex1), ConStr(op))
                        If PosOp > 0 Then
                            LenOp(PosX) = op
                            LDStart(PosX) = LDStart(PosX) + PosOp - 1 + Len(ConStr(op))
                        End If
                    Next
                    ' On a NUM field a numeric value with no explicit operator is compared with
                    ' "=" rather than LIKE.
                    If IsNumerical(Ex1) And BoxType = "NUM" And LenOp(PosX) = 1 Then LenOp(PosX) = 2
                Else
                    LenOp(PosX) = 0
                End If
            Next
            'Prepare for output of string to TheClause
            Ch = FieldName
            'Build the where clause
            For PosX = 1 To LSx - 1
                ' An empty term still passes through NoMore, so its parentheses and logical
                ' operator are kept in the clause.
                If LenOp(PosX) = 0 Then Ex1 = "" : GoTo NoMore
                Ex1 = Trim(Mid(Expression, LDStart(PosX), LDFin(PosX) - LDStart(PosX) + 1))
                'Force numeric comparison
                If InStr(Ex1, "'") = 0 And BoxType = "VAL" Then
                    Select Case dbMain
                        Case "JETMDB"
                            FieldName = "Val(" & Ch & " & '')"
                        Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                            FieldName = "cast(substring(" & Ch & " from '[0-9]+') as double precision)"
                    End Select
                End If
                ' A default LIKE with no * or ? becomes "=", so "titi" gives "= 'titi'". The value
                ' is always passed through EnsureOkSql and quoted here.
                If LenOp(PosX) = 1 Then
                    If InStr(Ex1, "*") = 0 And InStr(Ex1, "?") = 0 Then LenOp(PosX) = 2
                    Ex1 = EnsureOkSql(Ex1)
                    Ex1 = "'" & Ex1 & "'"
                Else
                    ' With an explicit operator on VAL or NUM, a value that IsNumerical accepts
                    ' stays unquoted. Any other value loses one pair of surrounding quotes, if it
                    ' has them, before it is escaped and quoted again, so it is never quoted
                    ' twice.
                    If BoxType = "VAL" Or BoxType = "NUM" Then
                        'Force numeric comparison
                        If InStr(Ex1, "'") = 0 And BoxType = "VAL" Then
                            Select Case dbMain
                                Case "JETMDB"
                                    FieldName = "Val(" & Ch & " & '')"
                                Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                                    FieldName = "cast(substring(" & Ch & " from '[0-9]+') as double precision)"
                                Case Else
                            End Select
                        End If
                        If Not IsNumerical(Ex1) Then
                            If Len(Ex1) >= 2 And Left(Ex1, 1) = "'" And Right(Ex1, 1) = "'" Then Ex1 = Mid(Ex1, 2, Len(Ex1) - 2)
                            Ex1 = EnsureOkSql(Ex1)
                            Ex1 = "'" & Ex1 & "'"
                        End If
                    Else
                        If BoxType = "DATH" Then
                            ' Code 6 is "<=". Appending the end-of-day time lets the last date
                            ' typed include all of that day.
                            If LenOp(PosX) = 6 Then Ex1 = Ex1 & " 23:59:59" 'To wrap up a entire month this includes up to last day 23:59:59
                            Ex1 = VON(Ex1, "D", False, False)
                        Else
                            Ex1 = EnsureOkSql(Ex1)
                            Ex1 = "'" & Ex1 & "'"
                        End If
                    End If
                End If
                If ExpStr(LenOp(PosX)) = " LIKE " Then
                    ' A lone "*" means "any value". It becomes a test that the field holds
                    ' non-empty text, written with the raw name in Ch.
                    If Ex1 = "'*'" Or Ex1 = "*" Then
                        Select Case dbMain
                            Case "JETMDB"
                                Ex1 = "Len(" & Ch & " & '') > 0"
                            Case "PGSQLLOC", "PGSQLLOCTAXO", "PGSQLWEB", "PGSQLWEBTAXO"
                                Ex1 = "length(coalesce(trim(" & Ch & "), '')) > 0"
                        End Select

                    Else
                        ' Literal % and _ typed by the user are bracketed before * and ? are later
                        ' turned into % and _. This way only the user's own wildcards act as SQL
                        ' wildcards.
                        Ex1 = Replace(Ex1, "%", "[%]")
                        Ex1 = Replace(Ex1, "_", "[_]")
                        ' For DATH under LIKE, Jet compares the field itself, while the PGSQLWEB
                        ' variants compare its text in YYYY-MM-DD form.
                        If BoxType = "DATH" Then
                            Select Case dbMain
                                Case "JETMDB"
                                    Ex1 = FieldName & ExpStr(LenOp(PosX)) & Ex1
                                Case "PGSQLWEB", "PGSQLWEBTAXO"
                                    Ex1 = "to_char(" & FieldName & ", 'YYYY-MM-DD') " & ExpStr(LenOp(PosX)) & Ex1
                                Case Else
                            End Select
                        Else
                            Ex1 = FieldName & ExpStr(LenOp(PosX)) & Ex1
                        End If
                    End If
                Else
                    Ex1 = FieldName & ExpStr(LenOp(PosX)) & Ex1
                End If
NoMore:
                ' build logical operator (AND, OR...)
                Ex2 = ""
                If PosX > 1 Then Ex2 = LogStr(LogOp(PosX))
                Cm = ParEnd(PosX) & Ex2 & ParStart(PosX) & Ex1
                ' If previous operator was NOT and current string contains an equal sign, enclose in parens and add OR field is NULL
                If Trim(Ex2) = "NOT" And ParStart(PosX) = "" And Ex1 Like "*=*" Then
                    Cm = "(" & Cm & ") OR (" & FieldName & " IS NULL)"
                End If
                ' "Join the parade !!"
                TheClause = TheClause & Cm
            Next
            'Build final SQL statement
            TheClause = TheClause & ParEnd(LSx)
            'Replace "*" wildcard with "%"
            TheClause = Replace(TheClause, "*", "%")
            'or "?" with "_"

            TheClause = Replace(TheClause, "?", "_")
            ' Do open and close parantheses add up ?
            J = 0
            ' Each "(" moved out of a term counts +1 and each ")" counts -1. An imbalance only
            ' shows a message, and the clause is still returned with InError left False.
            For PosX = 1 To LSx
                J = J + Len(ParStart(PosX)) - Len(ParEnd(PosX))
            Next
            If J <> 0 Then
                MsgBox("Erreur dans les parenthèses !", MsgBoxStyle.Critical, "ERREUR")
            End If
            Exit Sub

        Catch ex As Exception
            ' InError = True is the only failure signal to the caller. TheClause keeps whatever
            ' had been built before the exception.
            exMsg = ErrExplain("ModLib SQLBuilder", ex.Message, ex.StackTrace, "")
            If gDebugmode Then exMsg = exMsg & vbCrLf & "DETAILS - " & ex.StackTrace
            MsgBox("Erreur dans SQLBuilder : " & exMsg, MsgBoxStyle.Exclamation, "ERREUR")
            InError = True
        End Try
    End Sub

    ''' <summary>
    ''' Dates are handled as dd/mm/yyyy text: the comparisons and the stored strings take the year
    ''' from characters 7-10, the month from 4-5 and the day from 1-2. In EXTRACT, sOutPut holds the
    ''' earlier bound and sStart the later one.
    ''' </summary>
    Public Function DateCompleted(ByRef sDInit As String, ByRef sFlag As String, ByRef sFormat As String, ByRef sDatStored1 As String, ByRef sDatStored2 As String) As String
        ' Takes date strings (e.g. from LIKE clauses) Checks for validity and completes per flag
        ' sFlag can be either EXTRACT, EDIT or ADDNEW
        ' sFOrmat forces display format in French, US or ISO; when "NONE" date just completed.
        ' sDatStored1 and sDatStored2 return just numbers for minimum and maximum stored date strings (if any).
        Try
            Dim sStart As String, sOutPut As String, jx As Integer, jy As Integer, jz As Integer
            Dim sBegM As String, sEndM As String, sBegY As String, sEndY As String, sBegJ As String
            Dim sPart As String, sLeft As String, sRight As String, sTidied As String

            ' Sent date in various forms.
            sDInit = Replace(sDInit, "->", "-")
            sDInit = Replace(sDInit, " ", "")
            sDInit = Trim(sDInit)

            ' Empty input returns "" and leaves sDatStored1 and sDatStored2 as they were.
            If sDInit = "" Then DateCompleted = "" : Exit Function

            Select Case sFlag
                Case "EXTRACT"

                    ' Arrange things so that there is no question mark by time of return
                    sBegJ = "" 'These will hold day, month and year
                    sBegM = ""
                    sBegY = ""

                    ' With no dash, a single period is widened to its full span. "04/2002" gives
                    ' 01/04/2002 to the month's last day from DateDaysInMonth, and "2002" gives
                    ' 01/01/2002 to 31/12/2002. A full date sets sStart to "NONE" to mark that
                    ' there is no range.
                    If InStr(sDInit, "-") = 0 Then
                        ' If just a date, the month or year without a range, extract begin and end
                        If sDInit Like "*/*/????" Then
                            sOutPut = TidiedDate(sDInit, "", "", "")
                            sStart = "NONE"
                        Else
                            ' 04/2002 (month and/or a year) or 2002 (year only)
                            jx = InStr(sDInit, "/")
                            If jx > 0 Then
                                ' format ?m/ccyy, ?m/yy or ?mccyy
                                sBegM = Mid(sDInit, 1, jx - 1)
                                sBegY = Mid(sDInit, jx + 1, Len(sDInit) - jx)
                                sOutPut = TidiedDate("01/" & sDInit, "", "", "")
                                sEndM = DateDaysInMonth(sBegY, sBegM) & "/" & sDInit
                                sStart = TidiedDate(sEndM, "", "", "")
                            Else
                                ' Just a year after trimming
                                sEndY = "01/01/" & sDInit
                                sOutPut = TidiedDate(sEndY, "", "", "")
                                sEndY = "31/12/" & sDInit
                                sStart = TidiedDate(sEndY, "", "", "")
                            End If
                        End If
                    Else
                        ' Only the first dash is used. A leading dash gives an open start (sOutPut
                        ' ""), with the end taken as the last day of the date, month or year
                        ' typed.
                        jy = InStr(sDInit, "-")
                        If jy = 1 Then
                            ' "- something"
                            sPart = Trim(Mid(sDInit, 2, Len(sDInit) - 1))
                            If sPart Like "*/*/????" Then ' Full date
                                sOutPut = ""
                                sStart = TidiedDate(sPart, "", "", "")
                            Else
                                jx = InStr(sPart, "/")
                                If jx > 0 Then
                                    ' Month and year
                                    sBegM = Mid(sPart, 1, jx - 1)
                                    sBegY = Mid(sPart, jx + 1, Len(sPart) - jx)
                                    sOutPut = ""
                                    sEndM = DateDaysInMonth(sBegY, sBegM) & "/" & sPart
                                    sStart = TidiedDate(sEndM, "", "", "")
                                Else
                                    ' Just a year after trimming
                                    sOutPut = ""
                                    sEndY = "31/12/" & sPart
                                    sStart = TidiedDate(sEndY, "", "", "")
                                End If
                            End If
                        End If
                        ' A trailing dash gives an open end (sStart ""), with the start taken as
                        ' the first day of the date, month or year typed.
                        If jy = Len(sDInit) Then
                            ' Subtraction is last element of string, remove and consider standard case
                            sPart = Trim(Mid(sDInit, 1, Len(sDInit) - 1))
                            If sPart Like "*/*/????" Then ' Full date
                                sStart = ""
                                sOutPut = TidiedDate(sPart, "", "", "")
                            Else
                                jx = InStr(sPart, "/")
                                If jx > 0 Then
                                    ' Month and year
                                    sBegM = Mid(sPart, 1, jx - 1)
                                    sBegY = Mid(sPart, jx + 1, Len(sPart) - jx)
                                    sStart = ""
                                    sOutPut = TidiedDate("01/" & sPart, "", "", "")
                                Else
                                    ' Just a year after trimming
                                    sStart = ""
                                    sEndY = "01/01/" & sPart
                                    sOutPut = TidiedDate(sEndY, "", "", "")
                                End If
                            End If
                        End If
                        ' The right side is parsed first so that its month and year can complete a
                        ' shorter left side. For "10-15/03/2004" the left "10" is built from sBegM
                        ' and sBegY, which are passed to TidiedDate along with the right-hand
                        ' date.
                        If jy > 1 And jy < Len(sDInit) Then
                            ' Subtraction in the middle of string typed by the user.
                            ' "something - something" Case looked for month coherence
                            sLeft = Trim(Mid(sDInit, 1, jy - 1))
                            sRight = Trim(Mid(sDInit, jy + 1, Len(sDInit) - jy))
                            If sRight Like "*/*/????" Then ' Full date
                                sStart = TidiedDate(sRight, sBegJ, sBegM, sBegY)
                                If sLeft Like "*/*/????" Then ' Full date
                                    sOutPut = TidiedDate(sLeft, "", "", "")
                                Else
                                    jx = InStr(sLeft, "/")
                                    If jx > 0 Then
                                        ' ?d/?m - full date
                                        sEndM = sLeft & "/" & sBegY
                                        sOutPut = TidiedDate(sEndM, "", "", "")
                                    Else
                                        ' Just a day after trimming
                                        sEndM = sLeft & "/" & sBegM & "/" & sBegY
                                        sOutPut = TidiedDate(sEndM, "", "", "")
                                    End If
                                End If
                            Else
                                ' For a right side of month/year such as "05/2004", the end is the
                                ' last day of that month. A left "02/2004" starts at 01/02/2004,
                                ' and a bare left "02" borrows the right side's year.
                                jx = InStr(sRight, "/")
                                If jx > 0 Then
                                    sBegM = Mid(sRight, 1, jx - 1)
                                    sBegY = Mid(sRight, jx + 1, Len(sRight) - jx)
                                    sEndM = DateDaysInMonth(sBegY, sBegM) & "/" & sRight
                                    sStart = TidiedDate(sEndM, "", "", "")
                                    jz = InStr(sLeft, "/")
                                    If jz > 0 Then
                                        sEndM = "01/" & sLeft
                                        sOutPut = TidiedDate(sEndM, "", "", "")
                                    Else
                                        sEndM = "01/" & sLeft & "/" & sBegY
                                        sOutPut = TidiedDate(sEndM, "", "", "")
                                    End If
                                Else
                                    'Case ccyy - ccyy
                                    sEndY = "31/12/" & sRight
                                    sStart = TidiedDate(sEndY, "", "", "")
                                    sEndY = "01/01/" & sLeft
                                    sOutPut = TidiedDate(sEndY, "", "", "")
                                End If
                            End If
                        End If
                    End If
                    If sStart = "NONE" Then
                        DateCompleted = sOutPut
                    Else
                        ' The bounds are compared as yyyymmdd strings. "2005-2004" gives
                        ' "20050101" > "20041231", so the error text is appended, and the "#E"
                        ' marker in it keeps that bound from being stored.
                        If Mid(sOutPut, 7, 4) & Mid(sOutPut, 4, 2) & Mid(sOutPut, 1, 2) > _
                                Mid(sStart, 7, 4) & Mid(sStart, 4, 2) & Mid(sStart, 1, 2) _
                                And sOutPut <> "" And sStart <> "" Then
                            DateCompleted = sOutPut & "-" & sStart & " #Erreur! Ordre des dates inversé"
                        Else
                            DateCompleted = sOutPut & " - " & sStart
                        End If
                    End If
                    ' Send to Begin Val for storage
                    sDatStored1 = ""
                    sDatStored2 = ""
                    ' The stored strings come from StoredDateString and skip any bound that
                    ' carries an error marker. A single date ("NONE") stores the same value as
                    ' both minimum and maximum.
                    If Trim(sOutPut) <> "" And InStr(sOutPut, "#E") = 0 Then sDatStored1 = StoredDateString(sOutPut, sFormat)
                    If sStart <> "NONE" Then
                        If Trim(sStart) <> "" And InStr(sStart, "#E") = 0 Then sDatStored2 = StoredDateString(sStart, sFormat)
                    End If
                    If sStart = "NONE" And InStr(sOutPut, "#E") = 0 Then
                        sDatStored1 = StoredDateString(sOutPut, sFormat)
                        sDatStored2 = sDatStored1
                    End If
                ' Entry mode completes a partial date from the current date: a bare day gets the
                ' current month and year, and a day/month pair gets the current year. A four-digit
                ' year stays as typed and is only checked through 01/01/yyyy.
                Case "ADDNEW", "EDIT"
                    sStart = "NONE"
                    If sDInit Like "*/*/????" Then
                        sDInit = TidiedDate(sDInit, "", "", "")
                    Else
                        ' 04/2002 (month and/or a year) or 2002 (year only)
                        jx = InStr(sDInit, "/")
                        If jx > 0 Then
                            ' format ?m/ccyy, ?m/yy or ?mccyy
                            If Len(sDInit) - jx = 4 Then
                                ' Case ?m/ccyy
                                sBegY = "01/" & sDInit
                                sTidied = TidiedDate(sBegY, "", "", "")
                                ' Characters 4-10 of the tidied dd/mm/yyyy text keep the "mm/yyyy"
                                ' part, so a month/year entry stays at month precision.
                                sDInit = Mid(sTidied, 4, 7)
                            Else
                                sDInit = sDInit & "/" & Format(Year(Now), "0000")
                                ' Case ?m/yy (or ?m/y)
                                sDInit = TidiedDate(sDInit, "", "", "")
                                sTidied = sDInit
                            End If

                        Else
                            ' case with year alone (no divider)
                            If Len(sDInit) = 4 Then
                                ' case year only, first edit (four digits)
                                sTidied = TidiedDate("01/01/" & sDInit, "", "", "")
                            Else
                                sDInit = sDInit & "/" & Format(Month(Now), "00") & "/" & Format(Year(Now), "0000")
                                sDInit = TidiedDate(sDInit, "", "", "")
                                sTidied = sDInit
                            End If
                        End If
                    End If

                    'Now run the result through TidiedDate again to check the date
                    sOutPut = TidiedDate(sTidied, "", "", "")


                    If InStr(sOutPut, "#Er") > 0 Then
                        ' The date itself is nor valid.
                        DateCompleted = sOutPut
                    Else
                        DateCompleted = sDInit
                        ' The precision follows the length of the result: "2002" stores "2002",
                        ' "04/2002" stores "200204", and a full date stores yyyymmdd. sDatStored2
                        ' is not set in this branch.
                        If Len(sDInit) = 4 Then sDatStored1 = sDInit
                        If Len(sDInit) = 7 Then sDatStored1 = Mid(sDInit, 4, 4) & Mid(sDInit, 1, 2)
                        If Len(sDInit) = 10 Then sDatStored1 = Mid(sDInit, 7, 4) & Mid(sDInit, 4, 2) & Mid(sDInit, 1, 2)

                    End If

            End Select

        Catch ex As Exception
            ' On an exception the user sees a generic message, and the explained error text is
            ' returned as the function result.
            exMsg = ErrExplain("ModLib DateCompleted", ex.Message, ex.StackTrace, "")
            MsgBox("Date(s) non reconnues !")
            DateCompleted = exMsg
        End Try

    End Function

End Module
