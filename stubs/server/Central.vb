' Remplaçant local des bases MySQL centrales de l'éditeur (centrale d'observations COBS, registre
' orbital des identifiants de bases) derrière le service ZentadexServices : connexions aux bases
' MariaDB locales nommées dans web.config (connectionStrings), et mise en texte des lignes lues.
Imports System.Configuration
Imports System.Data
Imports System.Globalization
Imports MySql.Data.MySqlClient

Module Central

    ' Séparateurs des jeux de données rendus au programme : champs ¢, lignes ¥.
    Public Const FieldSep As String = "¢"
    Public Const RowSep As String = "¥"

    ''' <summary>
    ''' Ouvre la base dont le nom de connexion (myCobsConn, orbitalDBConn du programme) figure dans
    ''' web.config.
    ''' </summary>
    Public Function Open(ByVal connName As String) As MySqlConnection
        Dim cs As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(connName)
        If cs Is Nothing Then Throw New ArgumentException("Connexion inconnue : " & connName)
        Dim cn As New MySqlConnection(cs.ConnectionString)
        cn.Open()
        Return cn
    End Function

    ''' <summary>
    ''' Valeur en texte : vide pour NULL, dates aaaa-MM-jj HH:mm:ss, nombres avec un point.
    ''' </summary>
    Public Function ValueText(ByVal v As Object) As String
        If v Is Nothing OrElse IsDBNull(v) Then Return ""
        If TypeOf v Is DateTime Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
        Return Convert.ToString(v, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Les champs de la ligne courante, séparés par ¢.
    ''' </summary>
    Public Function RowText(ByVal rd As IDataRecord) As String
        Dim parts(rd.FieldCount - 1) As String
        For i As Integer = 0 To rd.FieldCount - 1
            parts(i) = ValueText(rd.GetValue(i))
        Next
        Return String.Join(FieldSep, parts)
    End Function

End Module
