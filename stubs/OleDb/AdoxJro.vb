' Stand-in for the COM libraries ADODB (connection), ADOX (catalog of tables and columns) and
' JRO (Jet compaction), used by the program on its Access bases. They work on the same SQLite
' store as the System.Data.OleDb stand-in. Only the members the program calls are here.
Imports System.Data.OleDb

Namespace Global.ADODB

    Public Class Connection
        Friend Jet As OleDbConnection

        Public Sub Open(ConnectionString As String)
            Jet = New OleDbConnection(ConnectionString)
            Jet.Open()
        End Sub

        Public Sub Close()
            Jet.Close()
        End Sub
    End Class

End Namespace

Namespace Global.ADOX

    ''' <summary>
    ''' Catalogue d'une base ouverte par un ADODB.Connection : ses tables et leurs colonnes,
    ''' lues dans la base SQLite ; changer un nom renomme la table ou la colonne.
    ''' </summary>
    Public Class Catalog
        Public Property ActiveConnection As Object

        Public ReadOnly Property Tables As TableList
            Get
                Return New TableList(CType(ActiveConnection, ADODB.Connection).Jet)
            End Get
        End Property

        Public Class TableList
            Private ReadOnly _jet As OleDbConnection
            Private ReadOnly _names As List(Of String)

            Friend Sub New(jet As OleDbConnection)
                _jet = jet
                _names = New List(Of String)
                Using cmd As New OleDbCommand("SELECT name FROM sqlite_master WHERE type = 'table' AND name NOT LIKE 'sqlite%' ORDER BY rowid", jet),
                      r As OleDbDataReader = cmd.ExecuteReader()
                    Do While r.Read()
                        _names.Add(r.GetString(0))
                    Loop
                End Using
            End Sub

            Public ReadOnly Property Count As Integer
                Get
                    Return _names.Count
                End Get
            End Property

            ''' <summary>Par position ou par nom (une requête RNF_xxx est la table OBVEVIO_xxx).</summary>
            Default Public ReadOnly Property Item(Index As Object) As Table
                Get
                    If TypeOf Index Is String Then
                        Dim sName As String = System.Data.OleDb.JetSql.TableName(CStr(Index))
                        Index = _names.FindIndex(Function(x) String.Equals(x, sName, StringComparison.OrdinalIgnoreCase))
                        ' A name with no matching table throws ArgumentException in this stub,
                        ' where ADOX raises a COM error saying the item cannot be found in the
                        ' collection; columns at 345 behave the same way.
                        If CInt(Index) < 0 Then Throw New ArgumentException("Table introuvable dans la base : " & sName)
                    End If
                    Return New Table(_jet, _names(CInt(Index)))
                End Get
            End Property
        End Class

        Public Class Table
            Private ReadOnly _jet As OleDbConnection
            Private _name As String

            Friend Sub New(jet As OleDbConnection, sName As String)
                _jet = jet
                _name = sName
            End Sub

            Public Property Name As String
                Get
                    Return _name
                End Get
                Set(value As String)
                    Using cmd As New OleDbCommand("ALTER TABLE [" & _name & "] RENAME TO [" & value & "]", _jet)
                        cmd.ExecuteNonQuery()
                    End Using
                    _name = value
                End Set
            End Property

            Public ReadOnly Property Columns As ColumnList
                Get
                    Return New ColumnList(_jet, _name)
                End Get
            End Property
        End Class

        Public Class ColumnList
            Private ReadOnly _jet As OleDbConnection
            Private ReadOnly _table As String
            Private ReadOnly _names As List(Of String)

            Friend Sub New(jet As OleDbConnection, sTable As String)
                _jet = jet
                _table = sTable
                _names = New List(Of String)
                Using cmd As New OleDbCommand("PRAGMA table_info([" & sTable & "])", jet), r As OleDbDataReader = cmd.ExecuteReader()
                    Do While r.Read()
                        _names.Add(CStr(r("name")))
                    Loop
                End Using
            End Sub

            Public ReadOnly Property Count As Integer
                Get
                    Return _names.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(Index As Object) As Column
                Get
                    If TypeOf Index Is String Then
                        Dim sName As String = CStr(Index)
                        Index = _names.FindIndex(Function(x) String.Equals(x, sName, StringComparison.OrdinalIgnoreCase))
                        If CInt(Index) < 0 Then Throw New ArgumentException("Colonne introuvable dans " & _table & " : " & sName)
                    End If
                    Return New Column(_jet, _table, _names(CInt(Index)))
                End Get
            End Property
        End Class

        Public Class Column
            Private ReadOnly _jet As OleDbConnection
            Private ReadOnly _table As String
            Private _name As String

            Friend Sub New(jet As OleDbConnection, sTable As String, sName As String)
                _jet = jet
                _table = sTable
                _name = sName
            End Sub

            Public Property Name As String
                Get
                    Return _name
                End Get
                Set(value As String)
                    Using cmd As New OleDbCommand("ALTER TABLE [" & _table & "] RENAME COLUMN [" & _name & "] TO [" & value & "]", _jet)
                        cmd.ExecuteNonQuery()
                    End Using
                    _name = value
                End Set
            End Property

            Public ReadOnly Property Properties(Name As String) As ColumnProperty
                Get
                    Return New ColumnProperty(Me, Name)
                End Get
            End Property

            ' NuméroAuto : clé entière déclarée AUTOINCREMENT dans la définition de la table.
            Friend Function IsAutoIncrement() As Boolean
                Dim pk As Boolean = False
                Using cmd As New OleDbCommand("PRAGMA table_info([" & _table & "])", _jet), r As OleDbDataReader = cmd.ExecuteReader()
                    Do While r.Read()
                        If String.Equals(CStr(r("name")), _name, StringComparison.OrdinalIgnoreCase) Then
                            pk = CInt(r("pk")) = 1 AndAlso String.Equals(CStr(r("type")), "INTEGER", StringComparison.OrdinalIgnoreCase)
                        End If
                    Loop
                End Using
                If Not pk Then Return False
                Using cmd As New OleDbCommand("SELECT sql FROM sqlite_master WHERE type = 'table' AND name = ?", _jet)
                    cmd.Parameters.AddWithValue("@table", _table)
                    Return CStr(cmd.ExecuteScalar()).ToUpperInvariant().Contains("AUTOINCREMENT")
                End Using
            End Function
        End Class

        ''' <summary>
        ''' Propriétés Jet d'une colonne : "Autoincrement" (lue dans la base) et
        ''' "Jet OLEDB:Allow Zero Length" (toujours vraie : une colonne texte SQLite accepte '').
        ''' </summary>
        Public Class ColumnProperty
            Private ReadOnly _column As Column
            Private ReadOnly _name As String

            Friend Sub New(column As Column, sName As String)
                _column = column
                _name = sName
            End Sub

            ''' <summary>
            ''' Assigning Value does nothing in this stub, whereas an ADOX Property.Value can be
            ''' written.
            ''' </summary>
            Public Property Value As Object
                Get
                    If _name = "Autoincrement" Then Return _column.IsAutoIncrement()
                    ' Any property name other than "Autoincrement" gives True here, whereas ADOX
                    ' returns the value stored for the named property and raises an error for a
                    ' name the column does not have.
                    Return True
                End Get
                Set(value As Object)
                End Set
            End Property
        End Class

    End Class

End Namespace

Namespace Global.JRO

    Public Class JetEngine
        ''' <summary>
        ''' Compacte la base source dans un nouveau fichier destination (VACUUM INTO).
        ''' </summary>
        Public Sub CompactDatabase(SourceConnection As String, Destconnection As String)
            Using jet As New OleDbConnection(SourceConnection)
                jet.Open()
                Using cmd As New OleDbCommand("VACUUM INTO ?", jet)
                    ' Only the Data Source part of the destination string is used; JRO also
                    ' applies the other settings given there, such as the engine type or the
                    ' database password.
                    cmd.Parameters.AddWithValue("@dest", System.Data.OleDb.JetSql.FileOf(Destconnection))
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

End Namespace
