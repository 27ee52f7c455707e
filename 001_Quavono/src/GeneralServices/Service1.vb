' Gives the program typed calls to a SOAP web service over HTTP. Each remote operation has a
' blocking method that sends its arguments through Invoke and unpacks the returned object array.
' Each also has Async overloads that start the call through InvokeAsync and report back through a
' matching Completed event. The constructor takes the endpoint from application settings. The Url
' and UseDefaultCredentials properties share one flag, so default credentials that were switched
' on for a local endpoint are dropped when the URL moves to a non-local one, unless the caller set
' them. Each operation lazily creates one completion callback, caches it in its own field and
' reuses it.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GeneralServices
    
    ''' <summary>
    ''' The binding attribute names the SOAP binding that every operation below belongs to.
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them. The
    ''' designer category "code" makes Visual Studio open the class as code rather than in a
    ''' designer.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://www.webservices.example/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Holds the completion callback for HelloWorldAsync. It stays Nothing until the first
        ''' async call and is then reused for every later one. Each field below plays the same role
        ''' for its own operation.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadTextFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegUpdateChecksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AnySelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MultipleSelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LSIDSelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MultipleNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FolderFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SetFileDateTimeOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether UseDefaultCredentials has been chosen by the caller rather than switched
        ''' on automatically for a local endpoint. The Url setter only clears default credentials
        ''' when this is False.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Assigns the settings value through the shadowed Url property, so its setter logic runs
        ''' before the local-endpoint check below.
        ''' </summary>
        Public Sub New()
            MyBase.New
            Me.Url = My.MySettings.Default.Quavono_GeneralServices_Service1
            ' Local here means a URI whose host is "localhost", in any letter case, on port 1024
            ' or above. A URI with host localhost and port 8080 qualifies; the same host on port
            ' 80 does not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must come after the line above. Assigning Me.UseDefaultCredentials sets the
                ' flag to True as a side effect, and this line marks the credentials as automatic
                ' again. With the two lines swapped, the flag would stay True and a later change
                ' of Url would never drop them.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint, the base default for UseDefaultCredentials is kept and
                ' treated as the caller's choice. Later Url changes then leave it alone.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also undo automatically enabled
        ''' credentials; reading it simply returns the base value.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' Clears default credentials only on a move from a local endpoint to a non-local
                ' one, and only when they were switched on automatically. Moving local to local,
                ' non-local to anything, or after the caller set UseDefaultCredentials, leaves
                ' them unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the explicit flag stays False. If the
                    ' URL later moves back to a local endpoint, credentials are not re-enabled,
                    ' because only the constructor turns them on.
                    MyBase.UseDefaultCredentials = false
                End If
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that any assignment by the caller marks the choice as
        ''' explicit. Reading it just returns the base value.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From this point on, Url changes no longer touch UseDefaultCredentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised by the matching On...OperationCompleted callback. Because
        ''' the base class runs that callback through the synchronization context captured when the
        ''' async call started, handlers on a UI thread can touch controls directly.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event UploadFileCompleted As UploadFileCompletedEventHandler
        
        Public Event UploadTextFileCompleted As UploadTextFileCompletedEventHandler
        
        Public Event RegUpdateChecksCompleted As RegUpdateChecksCompletedEventHandler
        
        Public Event AnySelectQueryCompleted As AnySelectQueryCompletedEventHandler
        
        Public Event MultipleSelectQueryCompleted As MultipleSelectQueryCompletedEventHandler
        
        Public Event LSIDSelectQueryCompleted As LSIDSelectQueryCompletedEventHandler
        
        Public Event MultipleNonQueryCompleted As MultipleNonQueryCompletedEventHandler
        
        Public Event FolderFileInfoCompleted As FolderFileInfoCompletedEventHandler
        
        Public Event DeleteFileCompleted As DeleteFileCompletedEventHandler
        
        Public Event SetFileDateTimeCompleted As SetFileDateTimeCompletedEventHandler
        
        ''' <summary>
        ''' The attribute sets the SOAP action and namespaces and uses document/literal with wrapped
        ''' parameters. The request body is therefore one element named after the operation, holding
        ''' each argument as a child element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/HelloWorld", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' The operation takes no arguments, so it is given an empty object array. The response
            ' array holds only the return value at index 0.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Calling without a user state passes Nothing. The completion event then cannot tell
        ''' concurrent HelloWorld calls apart by UserState.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' The delegate is created once and cached, so repeated async calls share a single
            ' callback instance for this operation.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns as soon as the request is started; the result arrives later through the
            ' cached callback.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Invoked by the base class when the async call ends, whether it succeeded, failed or was
        ''' cancelled. The argument is always passed as Object and must be cast.
        ''' </summary>
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the hidden field that Visual Basic creates behind the
            ' event. Checking it skips building event arguments when no handler is attached.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes on the raw results array together with any error, the cancel flag and the
                ' caller's user state. Reading the result when Error is set or Cancelled is True
                ' is left to the event-args class.
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The byte array is sent as base64 text inside the XML element. A Nothing array is passed
        ''' to the serializer unchanged.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/UploadFile", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFile(ByVal FileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal FileContent() As Byte) As Boolean
            Dim results() As Object = Me.Invoke("UploadFile", New Object() {FileName, FileContent})
            ' Only the Boolean return is read back, since neither parameter is ByRef.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub UploadFileAsync(ByVal FileName As String, ByVal FileContent() As Byte)
            Me.UploadFileAsync(FileName, FileContent, Nothing)
        End Sub
        
        Public Overloads Sub UploadFileAsync(ByVal FileName As String, ByVal FileContent() As Byte, ByVal userState As Object)
            If (Me.UploadFileOperationCompleted Is Nothing) Then
                Me.UploadFileOperationCompleted = AddressOf Me.OnUploadFileOperationCompleted
            End If
            Me.InvokeAsync("UploadFile", New Object() {FileName, FileContent}, Me.UploadFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadFileCompleted(Me, New UploadFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/UploadTextFile", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadTextFile(ByRef FileName As String, ByRef FileContent As String, ByRef ExcError As String) As Boolean
            ' The response array puts the return value at index 0 and then each ByRef parameter in
            ' declaration order. Here index 1 is FileName, 2 is FileContent and 3 is ExcError, and
            ' the caller's variables are overwritten with them.
            Dim results() As Object = Me.Invoke("UploadTextFile", New Object() {FileName, FileContent, ExcError})
            FileName = CType(results(1),String)
            FileContent = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The async form takes these values ByVal, so the strings the service sends back are only
        ''' reachable through the results carried by UploadTextFileCompleted.
        ''' </summary>
        Public Overloads Sub UploadTextFileAsync(ByVal FileName As String, ByVal FileContent As String, ByVal ExcError As String)
            Me.UploadTextFileAsync(FileName, FileContent, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub UploadTextFileAsync(ByVal FileName As String, ByVal FileContent As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.UploadTextFileOperationCompleted Is Nothing) Then
                Me.UploadTextFileOperationCompleted = AddressOf Me.OnUploadTextFileOperationCompleted
            End If
            Me.InvokeAsync("UploadTextFile", New Object() {FileName, FileContent, ExcError}, Me.UploadTextFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadTextFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.UploadTextFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadTextFileCompleted(Me, New UploadTextFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/RegUpdateChecks", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegUpdateChecks(ByRef LICNUM As String, ByRef LICNOM As String, ByRef TIMSTP As String, ByRef ExcError As String) As Boolean
            ' Four ByRef strings give a response of five elements. Index 0 is the Boolean return,
            ' and indexes 1 to 4 map back to LICNUM, LICNOM, TIMSTP and ExcError in that order.
            Dim results() As Object = Me.Invoke("RegUpdateChecks", New Object() {LICNUM, LICNOM, TIMSTP, ExcError})
            LICNUM = CType(results(1),String)
            LICNOM = CType(results(2),String)
            TIMSTP = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The strings the service returns for these four values come back only through the
        ''' RegUpdateChecksCompleted event arguments.
        ''' </summary>
        Public Overloads Sub RegUpdateChecksAsync(ByVal LICNUM As String, ByVal LICNOM As String, ByVal TIMSTP As String, ByVal ExcError As String)
            Me.RegUpdateChecksAsync(LICNUM, LICNOM, TIMSTP, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub RegUpdateChecksAsync(ByVal LICNUM As String, ByVal LICNOM As String, ByVal TIMSTP As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.RegUpdateChecksOperationCompleted Is Nothing) Then
                Me.RegUpdateChecksOperationCompleted = AddressOf Me.OnRegUpdateChecksOperationCompleted
            End If
            Me.InvokeAsync("RegUpdateChecks", New Object() {LICNUM, LICNOM, TIMSTP, ExcError}, Me.RegUpdateChecksOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegUpdateChecksOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegUpdateChecksCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RegUpdateChecksCompleted(Me, New RegUpdateChecksCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/AnySelectQuery", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AnySelectQuery(ByRef Conn As String, ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' All four strings travel in both directions. After the call, DSet and ExcError hold
            ' whatever the service returned, even if the caller passed Nothing.
            Dim results() As Object = Me.Invoke("AnySelectQuery", New Object() {Conn, Query, DSet, ExcError})
            Conn = CType(results(1),String)
            Query = CType(results(2),String)
            DSet = CType(results(3),String)
            ExcError = CType(results(4),String)
            ' The return value is read last, after every ByRef parameter has been overwritten. If
            ' a cast fails, the caller's variables may already have been partly updated.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AnySelectQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal DSet As String, ByVal ExcError As String)
            Me.AnySelectQueryAsync(Conn, Query, DSet, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub AnySelectQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal DSet As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.AnySelectQueryOperationCompleted Is Nothing) Then
                Me.AnySelectQueryOperationCompleted = AddressOf Me.OnAnySelectQueryOperationCompleted
            End If
            Me.InvokeAsync("AnySelectQuery", New Object() {Conn, Query, DSet, ExcError}, Me.AnySelectQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnAnySelectQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.AnySelectQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AnySelectQueryCompleted(Me, New AnySelectQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/MultipleSelectQuery", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MultipleSelectQuery(ByRef Conn As String, ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' Same array layout as AnySelectQuery: index 0 is the return value, then Conn, Query,
            ' DSet and ExcError at indexes 1 to 4.
            Dim results() As Object = Me.Invoke("MultipleSelectQuery", New Object() {Conn, Query, DSet, ExcError})
            Conn = CType(results(1),String)
            Query = CType(results(2),String)
            DSet = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub MultipleSelectQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal DSet As String, ByVal ExcError As String)
            Me.MultipleSelectQueryAsync(Conn, Query, DSet, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub MultipleSelectQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal DSet As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.MultipleSelectQueryOperationCompleted Is Nothing) Then
                Me.MultipleSelectQueryOperationCompleted = AddressOf Me.OnMultipleSelectQueryOperationCompleted
            End If
            Me.InvokeAsync("MultipleSelectQuery", New Object() {Conn, Query, DSet, ExcError}, Me.MultipleSelectQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnMultipleSelectQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.MultipleSelectQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MultipleSelectQueryCompleted(Me, New MultipleSelectQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/LSIDSelectQuery", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LSIDSelectQuery(ByRef Conn As String, ByRef Startquery As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' The second argument is Startquery rather than Query, but it sits in the same
            ' position in both directions. Index 2 of the response is written back to it.
            Dim results() As Object = Me.Invoke("LSIDSelectQuery", New Object() {Conn, Startquery, DSet, ExcError})
            Conn = CType(results(1),String)
            Startquery = CType(results(2),String)
            DSet = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LSIDSelectQueryAsync(ByVal Conn As String, ByVal Startquery As String, ByVal DSet As String, ByVal ExcError As String)
            Me.LSIDSelectQueryAsync(Conn, Startquery, DSet, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub LSIDSelectQueryAsync(ByVal Conn As String, ByVal Startquery As String, ByVal DSet As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.LSIDSelectQueryOperationCompleted Is Nothing) Then
                Me.LSIDSelectQueryOperationCompleted = AddressOf Me.OnLSIDSelectQueryOperationCompleted
            End If
            Me.InvokeAsync("LSIDSelectQuery", New Object() {Conn, Startquery, DSet, ExcError}, Me.LSIDSelectQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnLSIDSelectQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.LSIDSelectQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LSIDSelectQueryCompleted(Me, New LSIDSelectQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/MultipleNonQuery", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MultipleNonQuery(ByRef Conn As String, ByRef Query As String, ByRef ExcError As String) As Boolean
            ' Three ByRef strings give a four-element response: the return value, then Conn, Query
            ' and ExcError.
            Dim results() As Object = Me.Invoke("MultipleNonQuery", New Object() {Conn, Query, ExcError})
            Conn = CType(results(1),String)
            Query = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub MultipleNonQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal ExcError As String)
            Me.MultipleNonQueryAsync(Conn, Query, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub MultipleNonQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.MultipleNonQueryOperationCompleted Is Nothing) Then
                Me.MultipleNonQueryOperationCompleted = AddressOf Me.OnMultipleNonQueryOperationCompleted
            End If
            Me.InvokeAsync("MultipleNonQuery", New Object() {Conn, Query, ExcError}, Me.MultipleNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnMultipleNonQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.MultipleNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MultipleNonQueryCompleted(Me, New MultipleNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/FolderFileInfo", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FolderFileInfo(ByRef InputFolder As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' InputFolder is sent and then overwritten from index 1. DSet and ExcError are filled
            ' from indexes 2 and 3.
            Dim results() As Object = Me.Invoke("FolderFileInfo", New Object() {InputFolder, DSet, ExcError})
            InputFolder = CType(results(1),String)
            DSet = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub FolderFileInfoAsync(ByVal InputFolder As String, ByVal DSet As String, ByVal ExcError As String)
            Me.FolderFileInfoAsync(InputFolder, DSet, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub FolderFileInfoAsync(ByVal InputFolder As String, ByVal DSet As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.FolderFileInfoOperationCompleted Is Nothing) Then
                Me.FolderFileInfoOperationCompleted = AddressOf Me.OnFolderFileInfoOperationCompleted
            End If
            Me.InvokeAsync("FolderFileInfo", New Object() {InputFolder, DSet, ExcError}, Me.FolderFileInfoOperationCompleted, userState)
        End Sub
        
        Private Sub OnFolderFileInfoOperationCompleted(ByVal arg As Object)
            If (Not (Me.FolderFileInfoCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent FolderFileInfoCompleted(Me, New FolderFileInfoCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/DeleteFile", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteFile(ByRef FileName As String, ByRef ExcError As String) As Boolean
            ' Smallest ByRef layout in the class: the return value, then FileName at index 1 and
            ' ExcError at index 2.
            Dim results() As Object = Me.Invoke("DeleteFile", New Object() {FileName, ExcError})
            FileName = CType(results(1),String)
            ExcError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteFileAsync(ByVal FileName As String, ByVal ExcError As String)
            Me.DeleteFileAsync(FileName, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub DeleteFileAsync(ByVal FileName As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.DeleteFileOperationCompleted Is Nothing) Then
                Me.DeleteFileOperationCompleted = AddressOf Me.OnDeleteFileOperationCompleted
            End If
            Me.InvokeAsync("DeleteFile", New Object() {FileName, ExcError}, Me.DeleteFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteFileOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteFileCompleted(Me, New DeleteFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.webservices.example/SetFileDateTime", RequestNamespace:="http://www.webservices.example/", ResponseNamespace:="http://www.webservices.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SetFileDateTime(ByRef FileName As String, ByRef TimeStamp As String, ByRef ExcError As String) As Boolean
            ' TimeStamp is passed as a string both ways. Any conversion to or from a date is left
            ' to the caller and the service.
            Dim results() As Object = Me.Invoke("SetFileDateTime", New Object() {FileName, TimeStamp, ExcError})
            FileName = CType(results(1),String)
            TimeStamp = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SetFileDateTimeAsync(ByVal FileName As String, ByVal TimeStamp As String, ByVal ExcError As String)
            Me.SetFileDateTimeAsync(FileName, TimeStamp, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub SetFileDateTimeAsync(ByVal FileName As String, ByVal TimeStamp As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.SetFileDateTimeOperationCompleted Is Nothing) Then
                Me.SetFileDateTimeOperationCompleted = AddressOf Me.OnSetFileDateTimeOperationCompleted
            End If
            ' As with the other operations, the ByVal arguments are only sent. The values the
            ' service returns come back through SetFileDateTimeCompleted.
            Me.InvokeAsync("SetFileDateTime", New Object() {FileName, TimeStamp, ExcError}, Me.SetFileDateTimeOperationCompleted, userState)
        End Sub
        
        Private Sub OnSetFileDateTimeOperationCompleted(ByVal arg As Object)
            If (Not (Me.SetFileDateTimeCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SetFileDateTimeCompleted(Me, New SetFileDateTimeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method only to expose it under this type. The base class cancels the
        ''' pending async call that was started with the same userState, and that call then reports
        ''' through its event with Cancelled set.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local. The constructor and the Url setter use the
        ''' result to switch default credentials on or off.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' Returns False for Nothing, or for the exact String.Empty instance, before the string
            ' is parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' A relative or malformed string makes the Uri constructor throw UriFormatException.
            ' The exception is not caught, so it reaches the constructor or the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both conditions must hold. A host of "localhost" on port 80 returns False, and so
            ' does any other host name, including a loopback IP literal, on any port.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
