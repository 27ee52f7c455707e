' Stand-in for the Microsoft Jet 4.0 engine behind System.Data.OleDb: turns the Jet SQL that the
' program sends into SQLite SQL, maps a Jet connection string to its file, and gives back column
' values with the types Jet gives (Long as Int32, dates as Date).
Imports System.Globalization
Imports System.Text
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend NotInheritable Class JetSql

        ' Mots qui bornent un opérande de l'opérateur & (ils ne sont pas des noms de colonne).
        Private Shared ReadOnly Keywords As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase) From {
            "SELECT", "DISTINCT", "FROM", "WHERE", "AND", "OR", "NOT", "AS", "ON", "SET", "LIKE", "IS", "IN",
            "BETWEEN", "ORDER", "GROUP", "BY", "HAVING", "WHEN", "THEN", "ELSE", "END", "CASE", "VALUES", "INTO",
            "JOIN", "LEFT", "INNER", "UNION", "ALL", "ASC", "DESC", "UPDATE", "INSERT", "DELETE", "TOP"}

        ' Fonctions Jet rendues par leur équivalent SQLite de même forme d'appel.
        Private Shared ReadOnly Renamed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"MID", "substr"}, {"LEN", "length"}, {"LCASE", "lower"}}

        ' Fonctions Jet à un argument rendues par un CAST : Val lit un nombre, CStr et Format(x) un texte.
        Private Shared ReadOnly Casted As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"VAL", " AS NUMERIC)"}, {"CSTR", " AS TEXT)"}, {"FORMAT", " AS TEXT)"}}

        ''' <summary>
        ''' Chemin du fichier nommé par "Data Source" d'une chaîne de connexion Jet.
        ''' </summary>
        Friend Shared Function FileOf(connectionString As String) As String
            For Each part As String In connectionString.Split(";"c)
                Dim eq As Integer = part.IndexOf("="c)
                If eq > 0 AndAlso String.Equals(part.Substring(0, eq).Trim(), "Data Source", StringComparison.OrdinalIgnoreCase) Then
                    Return LocalPath(part.Substring(eq + 1).Trim())
                End If
            Next
            Return ""
        End Function

        ''' <summary>
        ''' Les dossiers Windows du programme (C:\Zentadex2Data\, C:\Zentadex2Core\app\) sont ses
        ''' dossiers de données et d'application sur cette machine ; les \ deviennent le séparateur local.
        ''' </summary>
        Friend Shared Function LocalPath(sPath As String) As String
            If sPath.StartsWith("C:\Zentadex2Data\", StringComparison.OrdinalIgnoreCase) Then
                sPath = Global.Quavono.ModStart.dataUserFolder & sPath.Substring(17)
            ElseIf sPath.StartsWith("C:\Zentadex2Core\app\", StringComparison.OrdinalIgnoreCase) Then
                sPath = Global.Quavono.ModStart.appUserFolder & sPath.Substring(21)
            End If
            Return sPath.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        ''' <summary>
        ''' Les requêtes RNF_xxx de la base Jet sont les tables OBVEVIO_xxx.
        ''' </summary>
        Friend Shared Function TableName(sName As String) As String
            If sName.StartsWith("RNF_", StringComparison.OrdinalIgnoreCase) Then Return "OBVEVIO_" & sName.Substring(4)
            Return sName
        End Function

        ''' <summary>
        ''' Traduit une instruction Jet en SQLite. Les bases externes "[;DATABASE=chemin;PWD=..]."
        ''' sont rendues par un alias ajouté à attached (chemin -> alias), à attacher avant l'exécution.
        ''' </summary>
        Friend Shared Function ToSqlite(sql As String, attached As Dictionary(Of String, String)) As String
            Dim t As List(Of String) = Tokens(sql)
            Dim k, n As Integer
            ' ALTER TABLE t ALTER COLUMN c type : COUNTER(n) remet le compteur à n, un autre type
            ' (MEMO) ne change rien, le texte SQLite n'ayant pas de longueur.
            Dim w As List(Of Integer) = Enumerable.Range(0, t.Count).Where(Function(j) Not String.IsNullOrWhiteSpace(t(j))).ToList()
            If w.Count > 6 AndAlso Up(t, w(0)) = "ALTER" AndAlso Up(t, w(3)) = "ALTER" Then
                If Up(t, w(6)) = "COUNTER" Then
                    Dim tab As String = TableName(t(w(2)))
                    Dim seed As Long = If(w.Count > 8 AndAlso t(w(7)) = "(", CLng(t(w(8))), 1)
                    Return "DELETE FROM sqlite_sequence WHERE name = '" & tab & "' COLLATE NOCASE; " &
                           "INSERT INTO sqlite_sequence (name, seq) VALUES ('" & tab & "', " & (seed - 1).ToString() & ")"
                End If
                Return "SELECT 0"
            End If
            Dim casts As New Dictionary(Of Integer, String)
            k = 0
            Do While k < t.Count
                Dim s As String = t(k)
                If s.Length > 1 AndAlso s(0) = "#"c Then
                    ' #2020-01-31 12:00:00# -> '2020-01-31 12:00:00'
                    t(k) = "'" & Date.Parse(s.Trim("#"c), CultureInfo.InvariantCulture).ToString("yyyy-MM-dd HH:mm:ss") & "'"
                ElseIf s.StartsWith("[;", StringComparison.Ordinal) Then
                    Dim sFile As String = ""
                    For Each part As String In s.Trim("["c, "]"c).Split(";"c)
                        If part.Trim().StartsWith("DATABASE=", StringComparison.OrdinalIgnoreCase) Then sFile = LocalPath(part.Trim().Substring(9).Trim())
                    Next
                    If Not attached.ContainsKey(sFile) Then attached.Add(sFile, "jetdb" & (attached.Count + 1).ToString())
                    t(k) = attached(sFile)
                ElseIf s = "@@IDENTITY" Then
                    t(k) = "last_insert_rowid()"
                ElseIf IsWord(s) Then
                    n = NextNs(t, k)
                    If n < t.Count AndAlso t(n) = "(" AndAlso Renamed.ContainsKey(s) Then
                        t(k) = Renamed(s)
                    ElseIf n < t.Count AndAlso t(n) = "(" AndAlso Casted.ContainsKey(s) Then
                        casts.Add(CloseOf(t, n), Casted(s))
                        t(k) = "CAST"
                    ElseIf s.StartsWith("RNF_", StringComparison.OrdinalIgnoreCase) Then
                        t(k) = TableName(s)
                    ElseIf s.Equals("COUNTER", StringComparison.OrdinalIgnoreCase) AndAlso Up(t, n) = "PRIMARY" Then
                        ' colonne NuméroAuto : clé entière auto-incrémentée
                        t(k) = "INTEGER"
                        t(NextNs(t, n)) &= " AUTOINCREMENT"
                    ElseIf s.Equals("WITH", StringComparison.OrdinalIgnoreCase) AndAlso Up(t, n) = "IGNORE" Then
                        ' CREATE INDEX .. WITH IGNORE NULL : l'index SQLite garde aussi les Null
                        t(k) = "" : t(n) = "" : t(NextNs(t, n)) = ""
                    ElseIf s.Equals("TOP", StringComparison.OrdinalIgnoreCase) AndAlso (Up(t, PrevNs(t, k)) = "SELECT" OrElse Up(t, PrevNs(t, k)) = "DISTINCT") Then
                        ' SELECT TOP n ... -> SELECT ... LIMIT n, en fin de la requête qui le porte
                        Dim sLimit As String = " LIMIT " & t(n)
                        t(k) = "" : t(n) = ""
                        Dim depth As Integer = 0
                        Dim j As Integer = n
                        Do While j < t.Count
                            If t(j) = "(" Then depth += 1
                            If t(j) = ")" Then depth -= 1
                            If depth < 0 OrElse t(j) = ";" Then Exit Do
                            j += 1
                        Loop
                        t.Insert(j, sLimit)
                    ElseIf s.Equals("LIKE", StringComparison.OrdinalIgnoreCase) AndAlso n < t.Count AndAlso t(n).StartsWith("'") AndAlso t(n).Contains("[") Then
                        ' motif Jet 'PROT[_]%' -> 'PROT\_%' ESCAPE '\'
                        Dim p As String = t(n).Replace("\", "\\")
                        p = RegularExpressions.Regex.Replace(p, "\[(.)\]", "\$1")
                        t(n) = p & " ESCAPE '\'"
                    End If
                End If
                k += 1
            Loop
            Concatenations(t)
            ' la parenthèse fermante d'un CAST reçoit son type une fois les opérandes de & bornés
            For Each c As KeyValuePair(Of Integer, String) In casts
                t(c.Key) = c.Value & t(c.Key).Substring(1)
            Next
            Return String.Concat(t)
        End Function

        ''' <summary>
        ''' a &amp; b : pour Jet un Null vaut une chaîne vide ; en SQLite ifnull(a,'') || ifnull(b,'').
        ''' Un opérande va jusqu'au mot-clé, à la virgule, à la comparaison ou à la parenthèse qui
        ''' l'entoure ; les opérateurs + - * / et les appels de fonction en font partie.
        ''' </summary>
        Private Shared Sub Concatenations(t As List(Of String))
            Dim wrapped As New HashSet(Of String)
            Dim opens(t.Count) As Integer
            Dim closes(t.Count) As Integer
            For k As Integer = 0 To t.Count - 1
                If t(k) <> "&" Then Continue For
                t(k) = "||"
                Dim a As Integer = OperandStart(t, k)
                Dim b As Integer = PrevNs(t, k)
                If wrapped.Add(a & "-" & b) Then opens(a) += 1 : closes(b) += 1
                a = NextNs(t, k)
                b = OperandEnd(t, k)
                If wrapped.Add(a & "-" & b) Then opens(a) += 1 : closes(b) += 1
            Next
            For k As Integer = 0 To t.Count - 1
                If opens(k) > 0 Then t(k) = String.Concat(Enumerable.Repeat("ifnull(", opens(k))) & t(k)
                If closes(k) > 0 Then t(k) &= String.Concat(Enumerable.Repeat(",'')", closes(k)))
            Next
        End Sub

        Private Shared Function OperandStart(t As List(Of String), k As Integer) As Integer
            Dim j As Integer = PrevNs(t, k)
            Do
                If t(j) = ")" Then
                    j = OpenOf(t, j)
                    Dim f As Integer = PrevNs(t, j)
                    If f >= 0 AndAlso IsName(t(f)) Then j = f
                End If
                Dim p As Integer = PrevNs(t, j)
                If p >= 0 AndAlso IsJoiner(t(p)) Then
                    j = PrevNs(t, p)
                Else
                    Return j
                End If
            Loop
        End Function

        Private Shared Function OperandEnd(t As List(Of String), k As Integer) As Integer
            Dim j As Integer = NextNs(t, k)
            Do
                Dim n As Integer = NextNs(t, j)
                If t(j) = "(" Then
                    j = CloseOf(t, j)
                ElseIf IsName(t(j)) AndAlso n < t.Count AndAlso t(n) = "(" Then
                    j = CloseOf(t, n)
                End If
                n = NextNs(t, j)
                If n < t.Count AndAlso IsJoiner(t(n)) Then
                    j = NextNs(t, n)
                Else
                    Return j
                End If
            Loop
        End Function

        Private Shared Function IsJoiner(s As String) As Boolean
            Return s = "." OrElse s = "+" OrElse s = "-" OrElse s = "*" OrElse s = "/"
        End Function

        Private Shared Function IsWord(s As String) As Boolean
            Return s.Length > 0 AndAlso (Char.IsLetterOrDigit(s(0)) OrElse s(0) = "_"c OrElse s(0) = "@"c)
        End Function

        Private Shared Function IsName(s As String) As Boolean
            Return (IsWord(s) AndAlso Not Keywords.Contains(s)) OrElse s.StartsWith("[") OrElse s.StartsWith("'")
        End Function

        Private Shared Function Up(t As List(Of String), j As Integer) As String
            If j < 0 OrElse j >= t.Count Then Return ""
            Return t(j).ToUpperInvariant()
        End Function

        Private Shared Function NextNs(t As List(Of String), k As Integer) As Integer
            Dim j As Integer = k + 1
            Do While j < t.Count AndAlso String.IsNullOrWhiteSpace(t(j))
                j += 1
            Loop
            Return j
        End Function

        Private Shared Function PrevNs(t As List(Of String), k As Integer) As Integer
            Dim j As Integer = k - 1
            Do While j >= 0 AndAlso String.IsNullOrWhiteSpace(t(j))
                j -= 1
            Loop
            Return j
        End Function

        Private Shared Function CloseOf(t As List(Of String), k As Integer) As Integer
            Dim depth As Integer = 0
            For j As Integer = k To t.Count - 1
                If t(j) = "(" Then depth += 1
                If t(j) = ")" Then depth -= 1
                If depth = 0 Then Return j
            Next
            Return t.Count - 1
        End Function

        Private Shared Function OpenOf(t As List(Of String), k As Integer) As Integer
            Dim depth As Integer = 0
            For j As Integer = k To 0 Step -1
                If t(j) = ")" Then depth += 1
                If t(j) = "(" Then depth -= 1
                If depth = 0 Then Return j
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Découpe en éléments : 'texte', #date#, [nom], mots, nombres, blancs, symboles.
        ''' </summary>
        Private Shared Function Tokens(sql As String) As List(Of String)
            Dim t As New List(Of String)
            Dim i As Integer = 0
            Do While i < sql.Length
                Dim c As Char = sql(i)
                Dim j As Integer = i + 1
                If c = "'"c Then
                    Do While j < sql.Length
                        If sql(j) = "'"c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then
                                j += 1
                            Else
                                Exit Do
                            End If
                        End If
                        j += 1
                    Loop
                    j = Math.Min(j + 1, sql.Length)
                ElseIf c = "#"c OrElse c = "["c Then
                    j = sql.IndexOf(If(c = "#"c, "#"c, "]"c), i + 1) + 1
                    If j = 0 Then j = sql.Length
                ElseIf IsWord(c.ToString()) Then
                    Do While j < sql.Length AndAlso (IsWord(sql(j).ToString()) OrElse (Char.IsDigit(c) AndAlso sql(j) = "."c))
                        j += 1
                    Loop
                ElseIf Char.IsWhiteSpace(c) Then
                    Do While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j))
                        j += 1
                    Loop
                ElseIf (c = "<"c OrElse c = ">"c) AndAlso j < sql.Length AndAlso (sql(j) = "="c OrElse sql(j) = ">"c) Then
                    j += 1
                End If
                t.Add(sql.Substring(i, j - i))
                i = j
            Loop
            Return t
        End Function

        ''' <summary>
        ''' Valeur d'une colonne comme Jet la rend : entier long en Int32, date en Date (une date
        ''' écrite en texte à la française, '19/11/2013', est lue comme Jet l'avait comprise).
        ''' </summary>
        Friend Shared Function JetValue(r As SqliteDataReader, i As Integer) As Object
            If r.IsDBNull(i) Then Return DBNull.Value
            Dim v As Object
            Try
                v = r.GetValue(i)
            Catch ex As FormatException
                Dim s As String = r.GetString(i)
                Dim d As Date
                If Date.TryParse(s, CultureInfo.GetCultureInfo("fr-FR"), DateTimeStyles.None, d) Then Return d
                Return s
            End Try
            Dim ty As Type = JetType(r.GetDataTypeName(i))
            If TypeOf v Is Long AndAlso (ty Is Nothing OrElse ty Is GetType(Integer)) AndAlso
               CLng(v) >= Integer.MinValue AndAlso CLng(v) <= Integer.MaxValue Then Return CInt(v)
            Return v
        End Function

        ''' <summary>
        ''' Type .NET d'une colonne d'après son type déclaré ; Nothing pour une expression.
        ''' </summary>
        Friend Shared Function JetType(declared As String) As Type
            Dim s As String = If(declared, "").ToUpperInvariant()
            If s = "" Then Return Nothing
            If s.StartsWith("LONG") OrElse s.StartsWith("INT") OrElse s.StartsWith("COUNTER") Then Return GetType(Integer)
            If s.StartsWith("DATE") OrElse s.StartsWith("TIME") Then Return GetType(Date)
            If s.StartsWith("DOUBLE") OrElse s.StartsWith("FLOAT") OrElse s.StartsWith("REAL") Then Return GetType(Double)
            If s.StartsWith("YESNO") OrElse s.StartsWith("BIT") Then Return GetType(Boolean)
            Return GetType(String)
        End Function

    End Class

    ''' <summary>
    ''' UCase de Jet, fonction SQLite UCASE : les lettres accentuées aussi passent en majuscules
    ''' (upper() de SQLite ne change que les lettres ASCII).
    ''' </summary>
    <SqliteFunction(Name:="UCASE", Arguments:=1, FuncType:=FunctionType.Scalar)>
    Friend NotInheritable Class JetUCase
        Inherits SqliteFunction

        Public Overrides Function Invoke(args As Object()) As Object
            If args(0) Is Nothing OrElse IsDBNull(args(0)) Then Return DBNull.Value
            Return CStr(args(0)).ToUpperInvariant()
        End Function

    End Class

End Namespace
