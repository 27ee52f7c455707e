' Remplaçant local du serveur Web de l'éditeur (adresse serverHttp du programme et adresses des
' services SOAP de app.config) : un petit serveur HTTP (HttpListener) qui fait traiter chaque
' requête par ASP.NET de Mono, comme le ferait xsp4 (celui de Debian ne démarre pas avec Mono 6.8).
' Le site est le dossier parent du dossier bin de cet exécutable : pages et fichiers téléchargés
' par le programme, et les services .asmx (GeneralServices, ZentadexServices, PGWS).
' Usage : mono ServerStandIn.exe http://127.0.0.1:8088/
Imports System.Net
Imports System.Web
Imports System.Web.Hosting

Module Program

    Sub Main(ByVal args() As String)
        Dim siteFolder As String = Path.GetDirectoryName(AppDomain.CurrentDomain.BaseDirectory.TrimEnd(Path.DirectorySeparatorChar))
        ' ASP.NET refait son domaine quand web.config ou bin changent : le serveur repart alors
        ' dans le nouveau.
        Do
            Dim host As SiteHost = CType(ApplicationHost.CreateApplicationHost(GetType(SiteHost), "/", siteFolder), SiteHost)
            host.Start(args(0))
            Try
                host.WaitUntilStopped()
            Catch ex As AppDomainUnloadedException
            End Try
        Loop
    End Sub

End Module

''' <summary>
''' Vit dans le domaine d'application ASP.NET : y reçoit les requêtes et les passe à HttpRuntime.
''' </summary>
Public Class SiteHost
    Inherits MarshalByRefObject

    Private listener As HttpListener
    Private ReadOnly stopped As New Threading.ManualResetEvent(False)

    Public Sub Start(ByVal prefix As String)
        listener = New HttpListener
        listener.Prefixes.Add(prefix)
        listener.Start()
        AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf OnUnload
        listener.BeginGetContext(AddressOf OnRequest, Nothing)
    End Sub

    Public Sub WaitUntilStopped()
        stopped.WaitOne()
    End Sub

    Private Sub OnUnload(ByVal sender As Object, ByVal e As EventArgs)
        listener.Close()
        stopped.Set()
    End Sub

    Private Sub OnRequest(ByVal ar As IAsyncResult)
        Try
            Dim context As HttpListenerContext = listener.EndGetContext(ar)
            listener.BeginGetContext(AddressOf OnRequest, Nothing)
            HttpRuntime.ProcessRequest(New ListenerWorkerRequest(context))
        Catch ex As ObjectDisposedException
            ' Écoute fermée : le domaine s'en va.
        End Try
    End Sub

    ' Le serveur vit autant que le processus.
    Public Overrides Function InitializeLifetimeService() As Object
        Return Nothing
    End Function

End Class

''' <summary>
''' Une requête reçue par HttpListener, vue par ASP.NET ; la réponse d'ASP.NET repart par elle.
''' </summary>
Public Class ListenerWorkerRequest
    Inherits SimpleWorkerRequest

    Private ReadOnly context As HttpListenerContext
    Private ReadOnly body() As Byte

    Public Sub New(ByVal context As HttpListenerContext)
        MyBase.New(context.Request.Url.AbsolutePath.TrimStart("/"c), context.Request.Url.Query.TrimStart("?"c), Nothing)
        Me.context = context
        Using ms As New MemoryStream
            context.Request.InputStream.CopyTo(ms)
            body = ms.ToArray()
        End Using
    End Sub

    Public Overrides Function GetHttpVerbName() As String
        Return context.Request.HttpMethod
    End Function

    Public Overrides Function GetUriPath() As String
        Return Uri.UnescapeDataString(context.Request.Url.AbsolutePath)
    End Function

    Public Overrides Function GetFilePath() As String
        Return GetUriPath()
    End Function

    Public Overrides Function GetPathInfo() As String
        Return ""
    End Function

    Public Overrides Function GetFilePathTranslated() As String
        Return MapPath(GetUriPath())
    End Function

    Public Overrides Function GetRawUrl() As String
        Return context.Request.Url.PathAndQuery
    End Function

    Public Overrides Function GetKnownRequestHeader(ByVal index As Integer) As String
        Return context.Request.Headers(GetKnownRequestHeaderName(index))
    End Function

    Public Overrides Function GetUnknownRequestHeader(ByVal name As String) As String
        Return context.Request.Headers(name)
    End Function

    Public Overrides Function GetPreloadedEntityBody() As Byte()
        Return body
    End Function

    Public Overrides Function IsEntireEntityBodyIsPreloaded() As Boolean
        Return True
    End Function

    Public Overrides Sub SendStatus(ByVal statusCode As Integer, ByVal statusDescription As String)
        context.Response.StatusCode = statusCode
    End Sub

    Public Overrides Sub SendKnownResponseHeader(ByVal index As Integer, ByVal value As String)
        Select Case index
            Case HeaderContentLength
                context.Response.ContentLength64 = CLng(value)
            Case HeaderContentType
                context.Response.ContentType = value
            Case HeaderConnection, HeaderTransferEncoding
            Case Else
                context.Response.Headers(GetKnownResponseHeaderName(index)) = value
        End Select
    End Sub

    Public Overrides Sub SendUnknownResponseHeader(ByVal name As String, ByVal value As String)
        context.Response.Headers(name) = value
    End Sub

    Public Overrides Sub SendResponseFromMemory(ByVal data() As Byte, ByVal length As Integer)
        context.Response.OutputStream.Write(data, 0, length)
    End Sub

    Public Overrides Sub SendResponseFromFile(ByVal filename As String, ByVal offset As Long, ByVal length As Long)
        Using fs As FileStream = File.OpenRead(filename)
            fs.Seek(offset, SeekOrigin.Begin)
            fs.CopyTo(context.Response.OutputStream)
        End Using
    End Sub

    Public Overrides Sub FlushResponse(ByVal finalFlush As Boolean)
    End Sub

    Public Overrides Sub EndOfRequest()
        context.Response.OutputStream.Close()
    End Sub

End Class
