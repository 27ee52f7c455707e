' Remplaçant local du service Web PgsqlServices de l'éditeur (gPgService du programme, SOAP RPC) :
' requêtes SQL sur les bases PostgreSQL centrales (z_orbital, z_tmaster, pgserena), faites sur le
' PostgreSQL local démarré par server-start.sh. Chaque méthode reçoit
' "<connexion>®<SQL>®" (PgSConn(base) & rgi & SQL & rgi) et rend un texte, "!!!ERROR ..." en cas
' d'échec. Seules les méthodes que le programme appelle sont là.
Imports System.Configuration
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports Npgsql

Namespace PGWS

    <WebService([Namespace]:="http://203.0.113.10/soap/PgsqlServices")>
    <WebServiceBinding(Name:="PgsqlServicesBinding", [Namespace]:="http://203.0.113.10/soap/PgsqlServices")>
    Public Class PgsqlServices
        Inherits WebService

        ' Les noms d'action SOAP sont ceux des proxies du programme (de simples identifiants).
        Private Const ActionRoot As String = "http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/"

        ''' <summary>
        ''' Le résultat en feuille : ligne des noms de colonnes puis une ligne par ligne lue, champs
        ''' séparés par des tabulations.
        ''' </summary>
        <WebMethod(), SoapRpcMethod(ActionRoot & "PgQueryToSheet", RequestNamespace:="", ResponseNamespace:="")>
        Public Function PgQueryToSheet(ByVal input As String) As <SoapElement("output")> String
            Try
                Dim sb As New StringBuilder
                Using cn As NpgsqlConnection = Open(input), cmd As New NpgsqlCommand(SqlPart(input), cn), rd As NpgsqlDataReader = cmd.ExecuteReader()
                    Dim parts(rd.FieldCount - 1) As String
                    For i As Integer = 0 To rd.FieldCount - 1
                        parts(i) = rd.GetName(i)
                    Next
                    sb.Append(String.Join(vbTab, parts)).Append(vbCrLf)
                    While rd.Read()
                        For i As Integer = 0 To rd.FieldCount - 1
                            parts(i) = Central.ValueText(rd.GetValue(i))
                        Next
                        sb.Append(String.Join(vbTab, parts)).Append(vbCrLf)
                    End While
                End Using
                Return sb.ToString()
            Catch ex As Exception
                Return "!!!ERROR " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Le résultat en jeu de données : lignes séparées et terminées par ¥, champs séparés par ¢
        ''' (aucune ligne : "¥").
        ''' </summary>
        <WebMethod(), SoapRpcMethod(ActionRoot & "PgQueryToDSet", RequestNamespace:="", ResponseNamespace:="")>
        Public Function PgQueryToDSet(ByVal input As String) As <SoapElement("output")> String
            Try
                Dim rows As New List(Of String)
                Using cn As NpgsqlConnection = Open(input), cmd As New NpgsqlCommand(SqlPart(input), cn), rd As NpgsqlDataReader = cmd.ExecuteReader()
                    While rd.Read()
                        rows.Add(Central.RowText(rd))
                    End While
                End Using
                Return String.Join(Central.RowSep, rows) & Central.RowSep
            Catch ex As Exception
                Return "!!!ERROR " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' La première valeur de la première ligne ("" s'il n'y en a pas ou si elle est NULL).
        ''' </summary>
        <WebMethod(), SoapRpcMethod(ActionRoot & "PgScalarQuery", RequestNamespace:="", ResponseNamespace:="")>
        Public Function PgScalarQuery(ByVal input As String) As <SoapElement("output")> String
            Try
                Using cn As NpgsqlConnection = Open(input), cmd As New NpgsqlCommand(SqlPart(input), cn)
                    Return Central.ValueText(cmd.ExecuteScalar())
                End Using
            Catch ex As Exception
                Return "!!!ERROR " & ex.Message
            End Try
        End Function

        ''' <summary>
        ''' Exécute les instructions ; "" en cas de succès.
        ''' </summary>
        <WebMethod(), SoapRpcMethod(ActionRoot & "PgMultipleNonQuery", RequestNamespace:="", ResponseNamespace:="")>
        Public Function PgMultipleNonQuery(ByVal input As String) As <SoapElement("output")> String
            Try
                Using cn As NpgsqlConnection = Open(input), cmd As New NpgsqlCommand(SqlPart(input), cn)
                    cmd.ExecuteNonQuery()
                End Using
                Return ""
            Catch ex As Exception
                Return "!!!ERROR " & ex.Message
            End Try
        End Function

        ' Connexion : celle de web.config (pgws) complétée par la partie avant le premier ®
        ' ("Database=z_orbital;").
        Private Function Open(ByVal input As String) As NpgsqlConnection
            Dim cn As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("pgws").ConnectionString & ";" & input.Substring(0, input.IndexOf("®"c)))
            cn.Open()
            Return cn
        End Function

        ' Le SQL : entre le premier et le dernier ®.
        Private Function SqlPart(ByVal input As String) As String
            Dim i As Integer = input.IndexOf("®"c)
            Return input.Substring(i + 1, input.LastIndexOf("®"c) - i - 1)
        End Function

    End Class

End Namespace
