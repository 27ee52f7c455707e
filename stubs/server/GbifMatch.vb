' Remplaçant local de l'API de correspondance de noms du GBIF (api.gbif.org/v1/species/match,
' appelée par le programme pour créer un taxon absent du référentiel, sur le serveur local) : le nom
' demandé (paramètre name) est cherché, sans distinction de casse, parmi les noms scientifiques
' canoniques de la table NAME_USAGE de la base MariaDB gbif, et la réponse JSON porte les champs que
' le programme lit ; matchType NONE quand le nom n'y est pas. Module HTTP (web.config) qui répond aux
' adresses /v1/.../match du site.
Imports System.Configuration
Imports System.Web
Imports MySql.Data.MySqlClient

Public Class GbifMatch
    Implements IHttpModule

    Public Sub Init(ByVal app As HttpApplication) Implements IHttpModule.Init
        AddHandler app.BeginRequest, Sub(sender As Object, e As EventArgs)
                                         Dim context As HttpContext = CType(sender, HttpApplication).Context
                                         Dim p As String = context.Request.Path
                                         If p.StartsWith("/v1/") AndAlso p.EndsWith("/match") Then
                                             ProcessRequest(context)
                                             CType(sender, HttpApplication).CompleteRequest()
                                         End If
                                     End Sub
    End Sub

    Public Sub Dispose() Implements IHttpModule.Dispose
    End Sub

    Private Sub ProcessRequest(ByVal context As HttpContext)
        Dim json As String = "{""confidence"":100,""matchType"":""NONE"",""synonym"":false}"
        Using cn As New MySqlConnection(ConfigurationManager.ConnectionStrings("gbif").ConnectionString)
            cn.Open()
            Using cmd As New MySqlCommand("SELECT USAGE_KEY, SCIENTIFIC_NAME, CANONICAL_NAME, RANK, STATUS, SYNONYM, KINGDOM, PHYLUM, CLASS, ORDER_, FAMILY, SPECIES FROM NAME_USAGE WHERE CANONICAL_NAME = @name", cn)
                cmd.Parameters.AddWithValue("@name", If(context.Request.QueryString("name"), "").Trim())
                Using rd As MySqlDataReader = cmd.ExecuteReader()
                    If rd.Read() Then
                        json = "{""usageKey"":" & rd.GetInt64(0) &
                            ",""scientificName"":" & Quoted(rd(1)) & ",""canonicalName"":" & Quoted(rd(2)) &
                            ",""rank"":" & Quoted(rd(3)) & ",""status"":" & Quoted(rd(4)) &
                            ",""confidence"":100,""matchType"":""EXACT""" &
                            ",""kingdom"":" & Quoted(rd(6)) & ",""phylum"":" & Quoted(rd(7)) &
                            ",""order"":" & Quoted(rd(9)) & ",""family"":" & Quoted(rd(10)) &
                            ",""species"":" & Quoted(rd(11)) & ",""synonym"":" & If(rd.GetBoolean(5), "true", "false") &
                            ",""class"":" & Quoted(rd(8)) & "}"
                    End If
                End Using
            End Using
        End Using
        context.Response.ContentType = "application/json"
        context.Response.Write(json)
    End Sub

    Private Shared Function Quoted(ByVal v As Object) As String
        Return """" & Central.ValueText(v).Replace("\", "\\").Replace("""", "\""") & """"
    End Function

End Class
