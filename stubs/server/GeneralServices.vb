' Remplaçant local du service Web GeneralServices.Service1 de l'éditeur (GSvc du programme) :
' fichiers du site serverHttp (liste d'un dossier avec les dates, dépôt et suppression de pages
' publiées), faits dans le dossier du site servi par ServerStandIn. Seules les méthodes que le
' programme appelle sont là.
Imports System.Web.Services

Namespace GeneralServices

    <WebService([Namespace]:="http://www.webservices.example/")>
    <WebServiceBinding(Name:="Service1Soap", [Namespace]:="http://www.webservices.example/")>
    Public Class Service1
        Inherits WebService

        ''' <summary>
        ''' DSet : une ligne par fichier du dossier InputFolder du site, "nom(tab)aaaa-MM-jj HH:mm:ss".
        ''' </summary>
        <WebMethod()>
        Public Function FolderFileInfo(ByRef InputFolder As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            Try
                Dim sb As New StringBuilder
                Dim files() As FileInfo = New DirectoryInfo(SitePath(InputFolder)).GetFiles()
                Array.Sort(files, Function(a, b) String.CompareOrdinal(a.Name, b.Name))
                For Each f As FileInfo In files
                    sb.Append(f.Name).Append(vbTab).Append(f.LastWriteTime.ToString("yyyy-MM-dd HH:mm:ss")).Append(vbCrLf)
                Next
                DSet = sb.ToString()
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Écrit FileContent (UTF-8) dans le fichier FileName du site, ex. "/carto/page.htm".
        ''' </summary>
        <WebMethod()>
        Public Function UploadTextFile(ByRef FileName As String, ByRef FileContent As String, ByRef ExcError As String) As Boolean
            Try
                File.WriteAllText(SitePath(FileName), FileContent)
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        <WebMethod()>
        Public Function DeleteFile(ByRef FileName As String, ByRef ExcError As String) As Boolean
            Try
                Dim p As String = SitePath(FileName)
                If Not File.Exists(p) Then
                    ExcError = "Fichier absent : " & FileName
                    Return False
                End If
                File.Delete(p)
                Return True
            Catch ex As Exception
                ExcError = ex.Message
                Return False
            End Try
        End Function

        Private Function SitePath(ByVal sitePathName As String) As String
            Return Server.MapPath("~/" & sitePathName.TrimStart("/"c))
        End Function

    End Class

End Namespace
