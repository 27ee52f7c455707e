' Acts as a SOAP-over-HTTP client for a remote service with ten operations, each taking one string
' and answering with one string element named output. Every operation comes in two forms. The
' blocking form wraps the input in a one-element array, calls Invoke and casts the first result
' back to String. The asynchronous form calls InvokeAsync with a per-operation callback that is
' created on first use; that callback repackages the results and raises the matching Completed
' event. The constructor and the two shadowed properties share the endpoint URL and a credentials
' flag, so that moving off a localhost endpoint turns default credentials off unless the caller
' set them.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace PGWS
    
    ''' <summary>
    ''' The binding name and namespace in this attribute tell the base protocol which SOAP binding
    ''' the operations below belong to. DebuggerStepThrough makes the debugger step over these
    ''' members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="PgsqlServicesBinding", [Namespace]:="http://203.0.113.10/soap/PgsqlServices")>  _
    Public Class PgsqlServices
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Completion callback for PgQueryToSheetAsync. It stays Nothing until the first
        ''' asynchronous call assigns it, and every later call reuses that same delegate.
        ''' </summary>
        Private PgQueryToSheetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Completion callback for PgQueryToDSetAsync, created lazily on the first asynchronous
        ''' call in the same way.
        ''' </summary>
        Private PgQueryToDSetOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for PgScalarQueryAsync.
        ''' </summary>
        Private PgScalarQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for PgMultipleNonQueryAsync.
        ''' </summary>
        Private PgMultipleNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for InsertByCopyAsync.
        ''' </summary>
        Private InsertByCopyOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for CopyToStringAsync.
        ''' </summary>
        Private CopyToStringOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for UploadLocalFileAsync.
        ''' </summary>
        Private UploadLocalFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for DownloadRemoteFileAsync.
        ''' </summary>
        Private DownloadRemoteFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for TestAsync.
        ''' </summary>
        Private TestOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Lazily created completion callback for DeleteRemoteFileAsync.
        ''' </summary>
        Private DeleteRemoteFileOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' True once UseDefaultCredentials counts as a deliberate choice, or when the starting URL
        ''' was not a localhost one. While it is false, the Url setter may switch default
        ''' credentials off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        '''<remarks/>
        Public Sub New()
            MyBase.New
            ' The assignment goes through the shadowed Url setter below. That setter only clears
            ' credentials when the previous base URL was a localhost one.
            Me.Url = My.MySettings.Default.Quavono_PGWS_PgsqlServices
            ' A localhost endpoint on a port of 1024 or higher gets the caller's default
            ' credentials automatically.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' The shadowed setter marks the flag true as a side effect.
                Me.UseDefaultCredentials = true
                ' This reset must come after the line above. Otherwise the flag would stay true,
                ' and a later move to a remote URL would keep sending default credentials.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' The starting endpoint is not local, so later Url changes never alter the
                ' credentials setting.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows rather than Overrides: only code holding a PgsqlServices-typed reference reaches
        ''' this setter. Assignments made through a base-class reference skip the credential reset.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold. For example, moving from localhost on port 8080
                ' to a remote host, with the flag still false, drops default credentials. The same
                ' move after a caller has set UseDefaultCredentials leaves them unchanged.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes the base property directly, so the flag stays false and a later
                    ' return to a local URL is still treated as automatic.
                    MyBase.UseDefaultCredentials = false
                End If
                ' Assigned only after the test, because the test must read the old URL from
                ' MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any explicit assignment by a caller is recorded.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' After any explicit assignment, Url changes no longer touch the credentials.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        '''<remarks/>
        Public Event PgQueryToSheetCompleted As PgQueryToSheetCompletedEventHandler
        
        '''<remarks/>
        Public Event PgQueryToDSetCompleted As PgQueryToDSetCompletedEventHandler
        
        '''<remarks/>
        Public Event PgScalarQueryCompleted As PgScalarQueryCompletedEventHandler
        
        '''<remarks/>
        Public Event PgMultipleNonQueryCompleted As PgMultipleNonQueryCompletedEventHandler
        
        '''<remarks/>
        Public Event InsertByCopyCompleted As InsertByCopyCompletedEventHandler
        
        '''<remarks/>
        Public Event CopyToStringCompleted As CopyToStringCompletedEventHandler
        
        '''<remarks/>
        Public Event UploadLocalFileCompleted As UploadLocalFileCompletedEventHandler
        
        '''<remarks/>
        Public Event DownloadRemoteFileCompleted As DownloadRemoteFileCompletedEventHandler
        
        '''<remarks/>
        Public Event TestCompleted As TestCompletedEventHandler
        
        '''<remarks/>
        Public Event DeleteRemoteFileCompleted As DeleteRemoteFileCompletedEventHandler
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/PgQueryToSheet", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function PgQueryToSheet(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Invoke finds the SOAP action and RPC encoding through the attribute on this method,
            ' sends the request and blocks until the reply arrives. A SOAP fault is thrown as an
            ' exception rather than returned. Element 0 holds the output value.
            Dim results() As Object = Me.Invoke("PgQueryToSheet", New Object() {input})
            ' CType on a Nothing result yields Nothing, so an empty output element comes back as
            ' Nothing, not as an empty string.
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PgQueryToSheetAsync(ByVal input As String)
            ' Passes Nothing as the user state, so the completion event cannot tell this call
            ' apart from other pending calls.
            Me.PgQueryToSheetAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PgQueryToSheetAsync(ByVal input As String, ByVal userState As Object)
            ' The callback is built once and cached in the field, so repeated asynchronous calls
            ' do not allocate a new delegate each time.
            If (Me.PgQueryToSheetOperationCompleted Is Nothing) Then
                Me.PgQueryToSheetOperationCompleted = AddressOf Me.OnPgQueryToSheetOperationCompleted
            End If
            ' Returns at once. The reply arrives later through the callback, which receives an
            ' InvokeCompletedEventArgs.
            Me.InvokeAsync("PgQueryToSheet", New Object() {input}, Me.PgQueryToSheetOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Runs when the asynchronous PgQueryToSheet request ends, whether it succeeded, failed or
        ''' was cancelled.
        ''' </summary>
        Private Sub OnPgQueryToSheetOperationCompleted(ByVal arg As Object)
            ' Checks the implicit backing delegate of the event, so no event arguments are built
            ' when nobody has subscribed.
            If (Not (Me.PgQueryToSheetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Passes the raw results together with any error, the cancelled flag and the
                ' caller's user state. Reading the typed result belongs to the event-args class.
                RaiseEvent PgQueryToSheetCompleted(Me, New PgQueryToSheetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/PgQueryToDSet", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function PgQueryToDSet(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Same round trip as PgQueryToSheet, but sent under the PgQueryToDSet action. Only the
            ' output string is taken from the results.
            Dim results() As Object = Me.Invoke("PgQueryToDSet", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PgQueryToDSetAsync(ByVal input As String)
            Me.PgQueryToDSetAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PgQueryToDSetAsync(ByVal input As String, ByVal userState As Object)
            If (Me.PgQueryToDSetOperationCompleted Is Nothing) Then
                Me.PgQueryToDSetOperationCompleted = AddressOf Me.OnPgQueryToDSetOperationCompleted
            End If
            ' Caller-supplied userState is carried through unchanged to PgQueryToDSetCompleted.
            Me.InvokeAsync("PgQueryToDSet", New Object() {input}, Me.PgQueryToDSetOperationCompleted, userState)
        End Sub
        
        Private Sub OnPgQueryToDSetOperationCompleted(ByVal arg As Object)
            ' Without subscribers, the completion is dropped silently, and any error in the
            ' results is never seen.
            If (Not (Me.PgQueryToDSetCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PgQueryToDSetCompleted(Me, New PgQueryToDSetCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/PgScalarQuery", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function PgScalarQuery(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the PgScalarQuery action. The returned value is always a string,
            ' whatever the remote side computed.
            Dim results() As Object = Me.Invoke("PgScalarQuery", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PgScalarQueryAsync(ByVal input As String)
            Me.PgScalarQueryAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PgScalarQueryAsync(ByVal input As String, ByVal userState As Object)
            If (Me.PgScalarQueryOperationCompleted Is Nothing) Then
                Me.PgScalarQueryOperationCompleted = AddressOf Me.OnPgScalarQueryOperationCompleted
            End If
            ' Starts PgScalarQuery without waiting. The result is delivered only through
            ' PgScalarQueryCompleted.
            Me.InvokeAsync("PgScalarQuery", New Object() {input}, Me.PgScalarQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnPgScalarQueryOperationCompleted(ByVal arg As Object)
            ' Raises the event only if a handler is attached.
            If (Not (Me.PgScalarQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PgScalarQueryCompleted(Me, New PgScalarQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/PgMultipleNonQuery", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function PgMultipleNonQuery(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the PgMultipleNonQuery action, with the same one-string-in,
            ' one-string-out shape as the others.
            Dim results() As Object = Me.Invoke("PgMultipleNonQuery", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub PgMultipleNonQueryAsync(ByVal input As String)
            Me.PgMultipleNonQueryAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub PgMultipleNonQueryAsync(ByVal input As String, ByVal userState As Object)
            If (Me.PgMultipleNonQueryOperationCompleted Is Nothing) Then
                Me.PgMultipleNonQueryOperationCompleted = AddressOf Me.OnPgMultipleNonQueryOperationCompleted
            End If
            ' Nonblocking form of PgMultipleNonQuery. The callback field is filled on first use.
            Me.InvokeAsync("PgMultipleNonQuery", New Object() {input}, Me.PgMultipleNonQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnPgMultipleNonQueryOperationCompleted(ByVal arg As Object)
            ' Silently ignores the completion when no handler listens.
            If (Not (Me.PgMultipleNonQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent PgMultipleNonQueryCompleted(Me, New PgMultipleNonQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/InsertByCopy", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function InsertByCopy(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the InsertByCopy action. Whatever the input string encodes, it
            ' travels as a single SOAP parameter.
            Dim results() As Object = Me.Invoke("InsertByCopy", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub InsertByCopyAsync(ByVal input As String)
            Me.InsertByCopyAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub InsertByCopyAsync(ByVal input As String, ByVal userState As Object)
            If (Me.InsertByCopyOperationCompleted Is Nothing) Then
                Me.InsertByCopyOperationCompleted = AddressOf Me.OnInsertByCopyOperationCompleted
            End If
            ' Nonblocking form of InsertByCopy, completed through InsertByCopyCompleted.
            Me.InvokeAsync("InsertByCopy", New Object() {input}, Me.InsertByCopyOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertByCopyOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.InsertByCopyCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertByCopyCompleted(Me, New InsertByCopyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/CopyToString", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function CopyToString(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the CopyToString action. The service's answer comes back as the
            ' output string.
            Dim results() As Object = Me.Invoke("CopyToString", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub CopyToStringAsync(ByVal input As String)
            Me.CopyToStringAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub CopyToStringAsync(ByVal input As String, ByVal userState As Object)
            If (Me.CopyToStringOperationCompleted Is Nothing) Then
                Me.CopyToStringOperationCompleted = AddressOf Me.OnCopyToStringOperationCompleted
            End If
            ' Nonblocking form of CopyToString, completed through CopyToStringCompleted.
            Me.InvokeAsync("CopyToString", New Object() {input}, Me.CopyToStringOperationCompleted, userState)
        End Sub
        
        Private Sub OnCopyToStringOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.CopyToStringCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CopyToStringCompleted(Me, New CopyToStringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/UploadLocalFile", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function UploadLocalFile(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the UploadLocalFile action. Only the single input string is sent;
            ' no other payload goes with it.
            Dim results() As Object = Me.Invoke("UploadLocalFile", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub UploadLocalFileAsync(ByVal input As String)
            Me.UploadLocalFileAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub UploadLocalFileAsync(ByVal input As String, ByVal userState As Object)
            If (Me.UploadLocalFileOperationCompleted Is Nothing) Then
                Me.UploadLocalFileOperationCompleted = AddressOf Me.OnUploadLocalFileOperationCompleted
            End If
            ' Nonblocking form of UploadLocalFile, completed through UploadLocalFileCompleted.
            Me.InvokeAsync("UploadLocalFile", New Object() {input}, Me.UploadLocalFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnUploadLocalFileOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.UploadLocalFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent UploadLocalFileCompleted(Me, New UploadLocalFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/DownloadRemoteFile", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function DownloadRemoteFile(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the DownloadRemoteFile action. Whatever comes back arrives as the
            ' output string.
            Dim results() As Object = Me.Invoke("DownloadRemoteFile", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DownloadRemoteFileAsync(ByVal input As String)
            Me.DownloadRemoteFileAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DownloadRemoteFileAsync(ByVal input As String, ByVal userState As Object)
            If (Me.DownloadRemoteFileOperationCompleted Is Nothing) Then
                Me.DownloadRemoteFileOperationCompleted = AddressOf Me.OnDownloadRemoteFileOperationCompleted
            End If
            ' Nonblocking form of DownloadRemoteFile, completed through
            ' DownloadRemoteFileCompleted.
            Me.InvokeAsync("DownloadRemoteFile", New Object() {input}, Me.DownloadRemoteFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnDownloadRemoteFileOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.DownloadRemoteFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DownloadRemoteFileCompleted(Me, New DownloadRemoteFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/Test", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function Test(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the Test action, using the same request and response shape as
            ' every other operation.
            Dim results() As Object = Me.Invoke("Test", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub TestAsync(ByVal input As String)
            Me.TestAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub TestAsync(ByVal input As String, ByVal userState As Object)
            If (Me.TestOperationCompleted Is Nothing) Then
                Me.TestOperationCompleted = AddressOf Me.OnTestOperationCompleted
            End If
            ' Nonblocking form of Test, completed through TestCompleted.
            Me.InvokeAsync("Test", New Object() {input}, Me.TestOperationCompleted, userState)
        End Sub
        
        Private Sub OnTestOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.TestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TestCompleted(Me, New TestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        <System.Web.Services.Protocols.SoapRpcMethodAttribute("http://203.0.113.10/WebServiceSOAP/PgsqlServices.php/DeleteRemoteFile", RequestNamespace:="", ResponseNamespace:="")>  _
        Public Function DeleteRemoteFile(ByVal input As String) As <System.Xml.Serialization.SoapElementAttribute("output")> String
            ' Blocking call for the DeleteRemoteFile action. The outcome is reported only through
            ' the returned string.
            Dim results() As Object = Me.Invoke("DeleteRemoteFile", New Object() {input})
            Return CType(results(0),String)
        End Function
        
        '''<remarks/>
        Public Overloads Sub DeleteRemoteFileAsync(ByVal input As String)
            Me.DeleteRemoteFileAsync(input, Nothing)
        End Sub
        
        '''<remarks/>
        Public Overloads Sub DeleteRemoteFileAsync(ByVal input As String, ByVal userState As Object)
            If (Me.DeleteRemoteFileOperationCompleted Is Nothing) Then
                Me.DeleteRemoteFileOperationCompleted = AddressOf Me.OnDeleteRemoteFileOperationCompleted
            End If
            ' Nonblocking form of DeleteRemoteFile, completed through DeleteRemoteFileCompleted.
            Me.InvokeAsync("DeleteRemoteFile", New Object() {input}, Me.DeleteRemoteFileOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteRemoteFileOperationCompleted(ByVal arg As Object)
            ' A completion with no subscriber is discarded.
            If (Not (Me.DeleteRemoteFileCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteRemoteFileCompleted(Me, New DeleteRemoteFileCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        '''<remarks/>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            ' Forwards to the base class, which cancels the pending call started with the same
            ' userState. Its Completed event then reports Cancelled as true.
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an endpoint counts as local for the credential rules above.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing URL is treated as not local rather than parsed.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Building a Uri throws on a malformed or relative URL, so a bad setting fails here,
            ' in the constructor or in the Url setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Local means the host is localhost, in any letter case, on a port of 1024 or higher.
            ' For example, localhost on port 8080 returns true, while localhost on the default
            ' HTTP port 80 returns false.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
