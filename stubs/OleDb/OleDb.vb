' Stand-in for System.Data.OleDb with the Microsoft Jet 4.0 provider (Access .mdb bases), which
' Mono does not implement: each .mdb file is kept as a SQLite database through Mono.Data.Sqlite,
' and the Jet SQL the program sends is turned into SQLite by JetSql. Only the members the program
' calls are here.
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _base As SqliteConnection
        ' bases externes "[;DATABASE=..]" déjà attachées : chemin -> alias
        Friend ReadOnly Attached As New Dictionary(Of String, String)

        Public Property ConnectionString As String = ""

        Public Sub New()
        End Sub

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Sub Open()
            ' A missing file raises FileNotFoundException in this stub, whereas the Jet provider
            ' reports a missing database file as an OleDbException.
            Dim sFile As String = JetSql.FileOf(ConnectionString)
            ' Jet n'ouvre qu'un fichier existant ; un fichier vide est une base vide.
            If Not IO.File.Exists(sFile) Then Throw New IO.FileNotFoundException("Fichier de base introuvable : " & sFile, sFile)
            _base = New SqliteConnection("Data Source=" & sFile)
            _base.Open()
        End Sub

        Public Sub Close()
            If _base IsNot Nothing Then _base.Dispose()
            _base = Nothing
            Attached.Clear()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>
        ''' Commande SQLite traduite depuis le SQL Jet ; les bases externes nommées sont attachées.
        ''' </summary>
        Friend Function SqliteCommandFor(jetSql As String) As SqliteCommand
            Dim known As Integer = Attached.Count
            Dim cmd As SqliteCommand = Base.CreateCommand()
            cmd.CommandText = Global.System.Data.OleDb.JetSql.ToSqlite(jetSql, Attached)
            For Each f As KeyValuePair(Of String, String) In Attached.Skip(known)
                Using att As SqliteCommand = Base.CreateCommand()
                    att.CommandText = "ATTACH DATABASE @f AS " & f.Value
                    att.Parameters.AddWithValue("@f", f.Key)
                    att.ExecuteNonQuery()
                End Using
            Next
            ' INSERT INTO t SELECT ... sans liste de colonnes : Jet range chaque champ du SELECT
            ' dans la colonne de t de même nom (SQLite les rangerait dans l'ordre des colonnes).
            Dim m As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(cmd.CommandText, "^\s*INSERT\s+INTO\s+([\w.\[\]]+)\s+(SELECT\s.*)$",
                Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Singleline)
            If m.Success Then
                Using q As SqliteCommand = Base.CreateCommand()
                    q.CommandText = m.Groups(2).Value
                    Using r As SqliteDataReader = q.ExecuteReader(CommandBehavior.SchemaOnly)
                        Dim names As IEnumerable(Of String) = Enumerable.Range(0, r.FieldCount).Select(Function(i) "[" & r.GetName(i) & "]")
                        cmd.CommandText = "INSERT INTO " & m.Groups(1).Value & " (" & String.Join(",", names) & ") " & m.Groups(2).Value
                    End Using
                End Using
            End If
            Return cmd
        End Function

        Private ReadOnly Property Base As SqliteConnection
            Get
                If _base Is Nothing Then Throw New InvalidOperationException("La connexion n'est pas ouverte.")
                Return _base
            End Get
        End Property

        ''' <summary>
        ''' "Tables" (restriction 3 : nom de table) et "Indexes" (3 : nom d'index, 5 : nom de table).
        ''' </summary>
        Public Function GetSchema(collectionName As String, restrictionValues As String()) As DataTable
            Dim dt As New DataTable(collectionName)
            Using cmd As SqliteCommand = Base.CreateCommand()
                If collectionName = "Indexes" Then
                    ' Index rows carry only TABLE_NAME and INDEX_NAME here, while OleDb's
                    ' "Indexes" collection also gives catalog, schema, column, uniqueness and
                    ' other columns.
                    cmd.CommandText = "SELECT tbl_name AS TABLE_NAME, name AS INDEX_NAME FROM sqlite_master WHERE type = 'index'" &
                        " AND (@n IS NULL OR name = @n COLLATE NOCASE) AND (@t IS NULL OR tbl_name = @t COLLATE NOCASE)"
                    cmd.Parameters.AddWithValue("@t", If(restrictionValues(4) Is Nothing, CObj(DBNull.Value), JetSql.TableName(restrictionValues(4))))
                Else
                    ' Only TABLE_NAME and TABLE_TYPE (TABLE or VIEW) come back here, while OleDb's
                    ' "Tables" collection also has catalog, schema, description and date columns.
                    cmd.CommandText = "SELECT name AS TABLE_NAME, upper(type) AS TABLE_TYPE FROM sqlite_master WHERE type IN ('table', 'view')" &
                        " AND name NOT LIKE 'sqlite%' AND (@n IS NULL OR name = @n COLLATE NOCASE)"
                End If
                cmd.Parameters.AddWithValue("@n", If(restrictionValues(2) Is Nothing, CObj(DBNull.Value), JetSql.TableName(restrictionValues(2))))
                Using r As SqliteDataReader = cmd.ExecuteReader()
                    dt.Load(r)
                End Using
            End Using
            Return dt
        End Function

    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String = ""
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' Les paramètres Jet sont des ? liés dans l'ordre ; leurs noms ne comptent pas.
        Private Function Prepared() As SqliteCommand
            Dim cmd As SqliteCommand = Connection.SqliteCommandFor(CommandText)
            For Each p As OleDbParameter In Parameters
                cmd.Parameters.Add(New SqliteParameter With {.Value = p.Value})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = Prepared()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Using r As OleDbDataReader = ExecuteReader()
                If r.Read() Then Return r.GetValue(0)
                Return Nothing
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return ExecuteReader(CommandBehavior.Default)
        End Function

        Friend Function ExecuteReader(behavior As CommandBehavior) As OleDbDataReader
            Dim cmd As SqliteCommand = Prepared()
            Return New OleDbDataReader(cmd, cmd.ExecuteReader(behavior), behavior)
        End Function

        ''' <summary>
        ''' Does nothing in this stub; each SqliteCommand it makes is already disposed by the call
        ''' that made it.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Function AddWithValue(parameterName As String, value As Object) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .Value = value}
            Add(p)
            Return p
        End Function
    End Class

    Public Class OleDbDataReader
        Implements IDisposable

        ' Jet laisse une autre connexion écrire dans la base pendant une lecture, SQLite non (verrou de
        ' lecture jusqu'à la fin du parcours) : les lignes sont lues d'emblée et le verrou rendu.
        Private ReadOnly _rows As New List(Of Object())
        Private ReadOnly _names As New List(Of String)
        Private ReadOnly _types As New List(Of String)
        Private ReadOnly _schema As DataTable
        Private _pos As Integer = -1

        Friend Sub New(cmd As SqliteCommand, reader As SqliteDataReader, behavior As CommandBehavior)
            Do While reader.Read()
                Dim v(reader.FieldCount - 1) As Object
                For i As Integer = 0 To reader.FieldCount - 1
                    v(i) = JetSql.JetValue(reader, i)
                Next
                _rows.Add(v)
            Loop
            For i As Integer = 0 To reader.FieldCount - 1
                _names.Add(reader.GetName(i))
                _types.Add(reader.GetDataTypeName(i))
            Next
            If (behavior And CommandBehavior.KeyInfo) <> 0 Then _schema = reader.GetSchemaTable()
            reader.Close()
            cmd.Dispose()
        End Sub

        Public Function Read() As Boolean
            _pos += 1
            Return _pos < _rows.Count
        End Function

        Public ReadOnly Property HasRows As Boolean
            Get
                Return _rows.Count > 0
            End Get
        End Property

        Public ReadOnly Property FieldCount As Integer
            Get
                Return _names.Count
            End Get
        End Property

        Public Function GetName(ordinal As Integer) As String
            Return _names(ordinal)
        End Function

        Public Function GetValue(ordinal As Integer) As Object
            Return _rows(_pos)(ordinal)
        End Function

        Public Function GetString(ordinal As Integer) As String
            Return DirectCast(GetValue(ordinal), String)
        End Function

        Default Public ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(_names.FindIndex(Function(x) String.Equals(x, name, StringComparison.OrdinalIgnoreCase)))
            End Get
        End Property

        ' type .NET de la colonne : celui de son type Jet déclaré, Nothing pour une expression
        Friend Function FieldType(ordinal As Integer) As Type
            Return JetSql.JetType(_types(ordinal))
        End Function

        Friend Function GetSchemaTable() As DataTable
            Return _schema
        End Function

        ''' <summary>
        ''' Close does nothing here, because the rows are all read and the SQLite reader closed in
        ''' the constructor, so Read and GetValue keep working after it, unlike OleDb, where a
        ''' closed reader throws.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly _select As OleDbCommand
        Friend Builder As OleDbCommandBuilder

        Public Property MissingSchemaAction As MissingSchemaAction = MissingSchemaAction.Add

        Public Sub New()
        End Sub

        Public Sub New(selectCommandText As String, selectConnection As OleDbConnection)
            _select = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(selectCommand As OleDbCommand)
            _select = selectCommand
        End Sub

        ''' <summary>
        ''' Ajoute les lignes de la requête à la table (colonnes créées au besoin, typées comme Jet).
        ''' </summary>
        Public Function Fill(dataTable As DataTable) As Integer
            Dim rows As New List(Of Object())
            Dim names As New List(Of String)
            Using r As OleDbDataReader = _select.ExecuteReader(If(MissingSchemaAction = MissingSchemaAction.AddWithKey, CommandBehavior.KeyInfo, CommandBehavior.Default))
                Do While r.Read()
                    Dim v(r.FieldCount - 1) As Object
                    For i As Integer = 0 To r.FieldCount - 1
                        v(i) = r.GetValue(i)
                    Next
                    rows.Add(v)
                Loop
                For i As Integer = 0 To r.FieldCount - 1
                    Dim sName As String = r.GetName(i)
                    Dim n As Integer = 0
                    Do While names.Contains(sName, StringComparer.OrdinalIgnoreCase)
                        n += 1
                        sName = r.GetName(i) & n.ToString()
                    Loop
                    names.Add(sName)
                    If Not dataTable.Columns.Contains(sName) Then
                        Dim ty As Type = r.FieldType(i)
                        If ty Is Nothing Then
                            ' expression : le type de ses valeurs (entiers et réels mêlés : Double)
                            Dim col As Integer = i
                            Dim kinds As List(Of Type) = rows.Where(Function(x) Not IsDBNull(x(col))).Select(Function(x) x(col).GetType()).Distinct().ToList()
                            ty = GetType(Object)
                            If kinds.Count = 1 Then ty = kinds(0)
                            If kinds.Count > 1 AndAlso kinds.All(Function(x) x Is GetType(Integer) OrElse x Is GetType(Long) OrElse x Is GetType(Double)) Then ty = GetType(Double)
                        End If
                        dataTable.Columns.Add(sName, ty)
                    End If
                Next
                If MissingSchemaAction = MissingSchemaAction.AddWithKey AndAlso dataTable.PrimaryKey.Length = 0 Then
                    Dim keys As New List(Of DataColumn)
                    For Each s As DataRow In r.GetSchemaTable().Rows
                        If s("IsKey") IsNot DBNull.Value AndAlso CBool(s("IsKey")) Then keys.Add(dataTable.Columns(CStr(s("ColumnName"))))
                    Next
                    dataTable.PrimaryKey = keys.ToArray()
                End If
            End Using
            For Each v As Object() In rows
                Dim row As DataRow = dataTable.NewRow()
                For i As Integer = 0 To v.Length - 1
                    row(names(i)) = v(i)
                Next
                dataTable.Rows.Add(row)
                row.AcceptChanges()
            Next
            Return rows.Count
        End Function

        ''' <summary>
        ''' Écrit les lignes ajoutées, modifiées ou supprimées avec les ordres que bâtit le
        ''' OleDbCommandBuilder de l'adaptateur.
        ''' </summary>
        Public Function Update(dataTable As DataTable) As Integer
            ' Update here requires an OleDbCommandBuilder, as this stub has no InsertCommand,
            ' UpdateCommand or DeleteCommand to set. The SELECT is translated again, and
            ' SqliteCommandBuilder makes the write statements.
            If Builder Is Nothing Then Throw New InvalidOperationException("Update requiert un OleDbCommandBuilder.")
            Using da As New SqliteDataAdapter(_select.Connection.SqliteCommandFor(_select.CommandText)),
                  cb As New SqliteCommandBuilder(da)
                Return da.Update(dataTable)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    Public Class OleDbCommandBuilder
        Public Sub New(adapter As OleDbDataAdapter)
            adapter.Builder = Me
        End Sub
    End Class

End Namespace
