' Wraps a remote SOAP web service so the rest of the application can call its operations as
' ordinary methods, either blocking or with completion events. Each operation has three parts. A
' synchronous function sends its arguments through Invoke and copies the reply back into its ByRef
' parameters. A pair of ...Async overloads starts the same call through InvokeAsync, and a private
' handler turns the base class's completion data into a typed event. The endpoint address comes
' from application settings at construction, and the Url and UseDefaultCredentials properties
' share one flag that decides whether moving away from a local endpoint also turns default
' credentials off.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ZentadexServices
    
    ''' <summary>
    ''' Inheriting SoapHttpClientProtocol supplies Invoke, InvokeAsync, CancelAsync and the HTTP
    ''' transport. This class only maps operation names to argument arrays and reply arrays and adds
    ''' the credentials rule. Every method's SoapDocumentMethod attribute repeats the binding's
    ''' namespace as its request and response namespace.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="Service1Soap", [Namespace]:="http://www.services.example/")>  _
    Public Class Service1
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' One completion delegate per operation, all following this pattern. Each stays Nothing
        ''' until the first asynchronous call of its operation creates it. From then on, every later
        ''' call of that operation reuses the same delegate, which points at the matching private
        ''' On...OperationCompleted handler.
        ''' </summary>
        Private HelloWorldOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RecoverFromTransitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ExecuteOnTransitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private InsertIntoTransitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DeleteFromTransitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BaseIDAvailabilityOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BaseIDRegisterOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ZentadexBlackListOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private UploadTextFileOperationCompleted As System.Threading.SendOrPostCallback
        
        Private TaxRefQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegisterTaxonRequestOperationCompleted As System.Threading.SendOrPostCallback
        
        Private RegUpdateChecksOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AnySelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MultipleSelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LSIDSelectQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MultipleNonQueryOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetWebDataOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetB64ContentOperationCompleted As System.Threading.SendOrPostCallback
        
        Private FolderFileInfoOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' False only while default credentials were switched on automatically for a local endpoint
        ''' in the constructor. It becomes True once a caller assigns UseDefaultCredentials, or at
        ''' once when the configured address isn't local. Nothing in this class sets it back to
        ''' False after construction, so once it is True the Url setter never changes credentials
        ''' again for this instance.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' The order of steps matters here. The address must be in place before the local check
        ''' reads it, and the flag must be written after the credentials assignment, because that
        ''' assignment sets the flag itself.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url rather than MyBase.Url runs the shadowed setter below, so
            ' the initial address passes through the same credential rule as any later change. The
            ' flag is still False at this point, so that rule depends only on whether the base
            ' class already held a local address.
            Me.Url = Global.Quavono.My.MySettings.Default.Quavono_ZentadexServices_Service1
            ' A host named localhost, in any letter case, on port 1024 or higher counts as local.
            ' For example, localhost on port 8080 gives True, while port 80 or no explicit port on
            ' http gives False. A loopback IP address also gives False because only the host name
            ' is compared. An address that isn't an absolute URI makes the Uri constructor inside
            ' the check throw, so construction fails.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                ' This goes through the shadowed property, so it also sets
                ' useDefaultCredentialsSetExplicitly to True as a side effect. The next line then
                ' resets the flag to False.
                Me.UseDefaultCredentials = true
                ' This must come after the assignment above. It records that this True was chosen
                ' automatically, not by a caller, so a later switch to a remote Url may undo it.
                ' Swapping the two lines would leave the flag True and the automatic credentials
                ' would stay on.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a remote address, the credentials setting is left at the base class default.
                ' Setting the flag here means the Url setter will never touch
                ' UseDefaultCredentials for this instance.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the address can undo the default credentials
        ''' turned on automatically for a local endpoint. The getter simply returns the base
        ''' address.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold before credentials are changed. Example:
                ' constructed with localhost on port 8080, the flag is False and credentials are
                ' True. Setting a remote Url then turns credentials off. If a caller had assigned
                ' UseDefaultCredentials in between, the flag would be True and nothing changes.
                ' Moving from one local address to another also changes nothing. Because AndAlso
                ' short-circuits, the new value is only parsed when the first two conditions pass,
                ' and only then can a malformed value throw before the address is stored.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' This writes MyBase.UseDefaultCredentials directly so the flag stays False.
                    ' Going through the shadowed setter would record this automatic change as a
                    ' caller's explicit choice.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The address is stored only after the check, because the check needs the previous
                ' address still in MyBase.Url to know whether the endpoint was local.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadowed so that any assignment by a caller, even one that repeats the current value,
        ''' marks credentials as chosen explicitly. Reading the property has no side effect.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From here on, the Url setter leaves credentials alone, whatever addresses are
                ' assigned later.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each event below is raised only from its operation's private completion handler. The
        ''' base class's asynchronous pattern delivers completion on the synchronization context
        ''' that was current when the ...Async call started, so UI handlers run on the UI thread in
        ''' a forms application. Handlers read the outcome, any error, the cancelled flag and the
        ''' caller's userState from the typed arguments.
        ''' </summary>
        Public Event HelloWorldCompleted As HelloWorldCompletedEventHandler
        
        Public Event RecoverFromTransitCompleted As RecoverFromTransitCompletedEventHandler
        
        Public Event ExecuteOnTransitCompleted As ExecuteOnTransitCompletedEventHandler
        
        Public Event InsertIntoTransitCompleted As InsertIntoTransitCompletedEventHandler
        
        Public Event DeleteFromTransitCompleted As DeleteFromTransitCompletedEventHandler
        
        Public Event BaseIDAvailabilityCompleted As BaseIDAvailabilityCompletedEventHandler
        
        Public Event BaseIDRegisterCompleted As BaseIDRegisterCompletedEventHandler
        
        Public Event ZentadexBlackListCompleted As ZentadexBlackListCompletedEventHandler
        
        Public Event UploadFileCompleted As UploadFileCompletedEventHandler
        
        Public Event UploadTextFileCompleted As UploadTextFileCompletedEventHandler
        
        Public Event TaxRefQueryCompleted As TaxRefQueryCompletedEventHandler
        
        Public Event RegisterTaxonRequestCompleted As RegisterTaxonRequestCompletedEventHandler
        
        Public Event RegUpdateChecksCompleted As RegUpdateChecksCompletedEventHandler
        
        Public Event AnySelectQueryCompleted As AnySelectQueryCompletedEventHandler
        
        Public Event MultipleSelectQueryCompleted As MultipleSelectQueryCompletedEventHandler
        
        Public Event LSIDSelectQueryCompleted As LSIDSelectQueryCompletedEventHandler
        
        Public Event MultipleNonQueryCompleted As MultipleNonQueryCompletedEventHandler
        
        Public Event GetWebDataCompleted As GetWebDataCompletedEventHandler
        
        Public Event GetB64ContentCompleted As GetB64ContentCompletedEventHandler
        
        Public Event FolderFileInfoCompleted As FolderFileInfoCompletedEventHandler
        
        ''' <summary>
        ''' This attribute sets the SOAP action and namespaces. With literal use and wrapped style,
        ''' the operation name becomes the wrapper element and each parameter name becomes a child
        ''' element. Renaming a parameter therefore changes the XML element sent to and expected
        ''' from the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/HelloWorld", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function HelloWorld() As String
            ' Invoke finds the SOAP metadata by looking up the method of this class with the given
            ' name, so the string must stay identical to the function name. New Object(-1) {} is
            ' an array of length zero, since this operation takes no arguments. results(0) holds
            ' the only reply value.
            Dim results() As Object = Me.Invoke("HelloWorld", New Object(-1) {})
            Return CType(results(0),String)
        End Function
        
        ''' <summary>
        ''' Starts the call without a caller state. The completion event then reports Nothing as its
        ''' UserState.
        ''' </summary>
        Public Overloads Sub HelloWorldAsync()
            Me.HelloWorldAsync(Nothing)
        End Sub
        
        Public Overloads Sub HelloWorldAsync(ByVal userState As Object)
            ' The delegate is created on the first asynchronous HelloWorld call and kept, so
            ' repeated calls don't allocate a new one.
            If (Me.HelloWorldOperationCompleted Is Nothing) Then
                Me.HelloWorldOperationCompleted = AddressOf Me.OnHelloWorldOperationCompleted
            End If
            ' Returns as soon as the request is queued. The reply arrives later through
            ' OnHelloWorldOperationCompleted, and errors arrive in the event arguments instead of
            ' being thrown here.
            Me.InvokeAsync("HelloWorld", New Object(-1) {}, Me.HelloWorldOperationCompleted, userState)
        End Sub
        
        Private Sub OnHelloWorldOperationCompleted(ByVal arg As Object)
            ' HelloWorldCompletedEvent is the hidden backing field Visual Basic creates for the
            ' HelloWorldCompleted event. When no handler is attached, the reply, including any
            ' error or cancellation, is dropped without notice.
            If (Not (Me.HelloWorldCompletedEvent) Is Nothing) Then
                ' The base class passes its InvokeCompletedEventArgs as a plain Object, hence the
                ' cast. Results holds the same array layout that the synchronous Invoke returns.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent HelloWorldCompleted(Me, New HelloWorldCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Every parameter is ByRef because the operation sends each value and receives each back.
        ''' The reply array has four entries: results(0) is the Boolean outcome, and results(1)
        ''' through results(3) are Query, DSet and ExcError in declaration order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/RecoverFromTransit", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RecoverFromTransit(ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' The position of each value in this array decides which element it is sent under.
            ' Swapping Query and DSet here would send each value under the other's name.
            Dim results() As Object = Me.Invoke("RecoverFromTransit", New Object() {Query, DSet, ExcError})
            ' Reply values overwrite the caller's variables only after Invoke has returned. If
            ' Invoke throws, for a SOAP fault or a transport error, none of the three ByRef
            ' arguments changes.
            Query = CType(results(1),String)
            DSet = CType(results(2),String)
            ExcError = CType(results(3),String)
            ' The Boolean is read last, so all three ByRef arguments are already updated when the
            ' caller sees it. A failure reported inside a normal reply comes back through this
            ' value and ExcError, while a fault surfaces as an exception from Invoke.
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The asynchronous overloads take ByVal copies. The updated Query, DSet and ExcError
        ''' therefore come back only through the event arguments, never into the caller's variables.
        ''' </summary>
        Public Overloads Sub RecoverFromTransitAsync(ByVal Query As String, ByVal DSet As String, ByVal ExcError As String)
            Me.RecoverFromTransitAsync(Query, DSet, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub RecoverFromTransitAsync(ByVal Query As String, ByVal DSet As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.RecoverFromTransitOperationCompleted Is Nothing) Then
                Me.RecoverFromTransitOperationCompleted = AddressOf Me.OnRecoverFromTransitOperationCompleted
            End If
            ' The argument array uses the same order as the synchronous version. Both must change
            ' together if the server's parameter list changes.
            Me.InvokeAsync("RecoverFromTransit", New Object() {Query, DSet, ExcError}, Me.RecoverFromTransitOperationCompleted, userState)
        End Sub
        
        Private Sub OnRecoverFromTransitOperationCompleted(ByVal arg As Object)
            ' Checks for attached handlers first, so an unobserved reply costs only this test.
            If (Not (Me.RecoverFromTransitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RecoverFromTransitCompleted(Me, New RecoverFromTransitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply array has three entries: results(0) is the Boolean outcome, results(1) is SQL
        ''' and results(2) is ExcError.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/ExecuteOnTransit", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ExecuteOnTransit(ByRef SQL As String, ByRef ExcError As String) As Boolean
            ' The SQL text travels to the server unchanged as the SQL element. Nothing in this
            ' class inspects or escapes it.
            Dim results() As Object = Me.Invoke("ExecuteOnTransit", New Object() {SQL, ExcError})
            SQL = CType(results(1),String)
            ExcError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' Passes Nothing as userState, so two overlapping ExecuteOnTransit calls started this way
        ''' can't be told apart in the completion event.
        ''' </summary>
        Public Overloads Sub ExecuteOnTransitAsync(ByVal SQL As String, ByVal ExcError As String)
            Me.ExecuteOnTransitAsync(SQL, ExcError, Nothing)
        End Sub
        
        Public Overloads Sub ExecuteOnTransitAsync(ByVal SQL As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.ExecuteOnTransitOperationCompleted Is Nothing) Then
                Me.ExecuteOnTransitOperationCompleted = AddressOf Me.OnExecuteOnTransitOperationCompleted
            End If
            ' A completion for this call always arrives through
            ' OnExecuteOnTransitOperationCompleted, whatever userState was given.
            Me.InvokeAsync("ExecuteOnTransit", New Object() {SQL, ExcError}, Me.ExecuteOnTransitOperationCompleted, userState)
        End Sub
        
        Private Sub OnExecuteOnTransitOperationCompleted(ByVal arg As Object)
            If (Not (Me.ExecuteOnTransitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ExecuteOnTransitCompleted(Me, New ExecuteOnTransitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Same two-value shape as ExecuteOnTransit: results(1) is DValues and results(2) is
        ''' ExcError after the Boolean in results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/InsertIntoTransit", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function InsertIntoTransit(ByRef DValues As String, ByRef ExcError As String) As Boolean
            ' The element names come from the parameter names DValues and ExcError, so they must
            ' match the server's operation exactly.
            Dim results() As Object = Me.Invoke("InsertIntoTransit", New Object() {DValues, ExcError})
            DValues = CType(results(1),String)
            ExcError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub InsertIntoTransitAsync(ByVal DValues As String, ByVal ExcError As String)
            Me.InsertIntoTransitAsync(DValues, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Reuses the cached delegate after the first call. Each call's userState travels with the
        ''' request and is handed back in the event arguments.
        ''' </summary>
        Public Overloads Sub InsertIntoTransitAsync(ByVal DValues As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.InsertIntoTransitOperationCompleted Is Nothing) Then
                Me.InsertIntoTransitOperationCompleted = AddressOf Me.OnInsertIntoTransitOperationCompleted
            End If
            Me.InvokeAsync("InsertIntoTransit", New Object() {DValues, ExcError}, Me.InsertIntoTransitOperationCompleted, userState)
        End Sub
        
        Private Sub OnInsertIntoTransitOperationCompleted(ByVal arg As Object)
            If (Not (Me.InsertIntoTransitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent InsertIntoTransitCompleted(Me, New InsertIntoTransitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply array is results(0) Boolean, results(1) DClause and results(2) ExcError.
        ''' DClause is sent as a plain string element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/DeleteFromTransit", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DeleteFromTransit(ByRef DClause As String, ByRef ExcError As String) As Boolean
            ' The argument order DClause, ExcError must match the parameter order above, or each
            ' value would be sent under the other's element.
            Dim results() As Object = Me.Invoke("DeleteFromTransit", New Object() {DClause, ExcError})
            DClause = CType(results(1),String)
            ExcError = CType(results(2),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub DeleteFromTransitAsync(ByVal DClause As String, ByVal ExcError As String)
            Me.DeleteFromTransitAsync(DClause, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Like the other asynchronous starters, this reports errors only through
        ''' DeleteFromTransitCompleted, never by throwing.
        ''' </summary>
        Public Overloads Sub DeleteFromTransitAsync(ByVal DClause As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.DeleteFromTransitOperationCompleted Is Nothing) Then
                Me.DeleteFromTransitOperationCompleted = AddressOf Me.OnDeleteFromTransitOperationCompleted
            End If
            Me.InvokeAsync("DeleteFromTransit", New Object() {DClause, ExcError}, Me.DeleteFromTransitOperationCompleted, userState)
        End Sub
        
        Private Sub OnDeleteFromTransitOperationCompleted(ByVal arg As Object)
            If (Not (Me.DeleteFromTransitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DeleteFromTransitCompleted(Me, New DeleteFromTransitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Three values come back after the Boolean: results(1) BaseID, results(2) Response and
        ''' results(3) ExcError. Response is sent as well, so the caller's current value goes out
        ''' with the request.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/BaseIDAvailability", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BaseIDAvailability(ByRef BaseID As String, ByRef Response As String, ByRef ExcError As String) As Boolean
            ' All three strings go out in one wrapped request. A Nothing string is sent under the
            ' base serializer's rules for null elements.
            Dim results() As Object = Me.Invoke("BaseIDAvailability", New Object() {BaseID, Response, ExcError})
            BaseID = CType(results(1),String)
            Response = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub BaseIDAvailabilityAsync(ByVal BaseID As String, ByVal Response As String, ByVal ExcError As String)
            Me.BaseIDAvailabilityAsync(BaseID, Response, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The delegate field is filled once and shared by every later BaseIDAvailability call on
        ''' this instance.
        ''' </summary>
        Public Overloads Sub BaseIDAvailabilityAsync(ByVal BaseID As String, ByVal Response As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.BaseIDAvailabilityOperationCompleted Is Nothing) Then
                Me.BaseIDAvailabilityOperationCompleted = AddressOf Me.OnBaseIDAvailabilityOperationCompleted
            End If
            Me.InvokeAsync("BaseIDAvailability", New Object() {BaseID, Response, ExcError}, Me.BaseIDAvailabilityOperationCompleted, userState)
        End Sub
        
        Private Sub OnBaseIDAvailabilityOperationCompleted(ByVal arg As Object)
            If (Not (Me.BaseIDAvailabilityCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BaseIDAvailabilityCompleted(Me, New BaseIDAvailabilityCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The widest reply after RegisterTaxonRequest, with seven entries. For example, BaseKey is
        ''' results(3), USDT is results(4), Confirm is results(5) and ExcError is results(6). Adding
        ''' a server parameter means editing this array, the copy-back block and both asynchronous
        ''' overloads, with every later index shifted by one.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/BaseIDRegister", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BaseIDRegister(ByRef BaseInfo As String, ByRef LiceInfo As String, ByRef BaseKey As String, ByRef USDT As String, ByRef Confirm As String, ByRef ExcError As String) As Boolean
            ' Six values go out in declaration order. A value placed in the wrong slot would reach
            ' the server under another element name without any compile-time error.
            Dim results() As Object = Me.Invoke("BaseIDRegister", New Object() {BaseInfo, LiceInfo, BaseKey, USDT, Confirm, ExcError})
            ' Each cast assumes the reply entry is a String or Nothing. A Nothing entry leaves the
            ' caller's variable set to Nothing.
            BaseInfo = CType(results(1),String)
            LiceInfo = CType(results(2),String)
            BaseKey = CType(results(3),String)
            USDT = CType(results(4),String)
            Confirm = CType(results(5),String)
            ExcError = CType(results(6),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub BaseIDRegisterAsync(ByVal BaseInfo As String, ByVal LiceInfo As String, ByVal BaseKey As String, ByVal USDT As String, ByVal Confirm As String, ByVal ExcError As String)
            Me.BaseIDRegisterAsync(BaseInfo, LiceInfo, BaseKey, USDT, Confirm, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Seven arguments here: the six operation values followed by userState, which never goes
        ''' to the server.
        ''' </summary>
        Public Overloads Sub BaseIDRegisterAsync(ByVal BaseInfo As String, ByVal LiceInfo As String, ByVal BaseKey As String, ByVal USDT As String, ByVal Confirm As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.BaseIDRegisterOperationCompleted Is Nothing) Then
                Me.BaseIDRegisterOperationCompleted = AddressOf Me.OnBaseIDRegisterOperationCompleted
            End If
            Me.InvokeAsync("BaseIDRegister", New Object() {BaseInfo, LiceInfo, BaseKey, USDT, Confirm, ExcError}, Me.BaseIDRegisterOperationCompleted, userState)
        End Sub
        
        Private Sub OnBaseIDRegisterOperationCompleted(ByVal arg As Object)
            If (Not (Me.BaseIDRegisterCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BaseIDRegisterCompleted(Me, New BaseIDRegisterCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Four ByRef strings come back: results(1) Lice, results(2) DSet, results(3) Resulting and
        ''' results(4) ExcError, all after the Boolean in results(0).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/ZentadexBlackList", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ZentadexBlackList(ByRef Lice As String, ByRef DSet As String, ByRef Resulting As String, ByRef ExcError As String) As Boolean
            ' The order Lice, DSet, Resulting, ExcError must match both the function signature and
            ' the server's operation.
            Dim results() As Object = Me.Invoke("ZentadexBlackList", New Object() {Lice, DSet, Resulting, ExcError})
            Lice = CType(results(1),String)
            DSet = CType(results(2),String)
            Resulting = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ZentadexBlackListAsync(ByVal Lice As String, ByVal DSet As String, ByVal Resulting As String, ByVal ExcError As String)
            Me.ZentadexBlackListAsync(Lice, DSet, Resulting, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The asynchronous form returns the four strings only inside
        ''' ZentadexBlackListCompletedEventArgs, because these parameters are ByVal.
        ''' </summary>
        Public Overloads Sub ZentadexBlackListAsync(ByVal Lice As String, ByVal DSet As String, ByVal Resulting As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.ZentadexBlackListOperationCompleted Is Nothing) Then
                Me.ZentadexBlackListOperationCompleted = AddressOf Me.OnZentadexBlackListOperationCompleted
            End If
            Me.InvokeAsync("ZentadexBlackList", New Object() {Lice, DSet, Resulting, ExcError}, Me.ZentadexBlackListOperationCompleted, userState)
        End Sub
        
        Private Sub OnZentadexBlackListOperationCompleted(ByVal arg As Object)
            If (Not (Me.ZentadexBlackListCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ZentadexBlackListCompleted(Me, New ZentadexBlackListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The only operation whose parameters are all ByVal, so nothing is copied back and only
        ''' results(0) is read. The base64Binary data type makes the serializer send the byte array
        ''' as Base64 text. For example, 3 bytes become 4 characters and 10 bytes become 16, so the
        ''' request is about a third larger than the file.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/UploadFile", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadFile(ByVal FileName As String, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal FileContent() As Byte) As Boolean
            ' FileName and the raw bytes are the only request values. The reply carries just the
            ' Boolean.
            Dim results() As Object = Me.Invoke("UploadFile", New Object() {FileName, FileContent})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub UploadFileAsync(ByVal FileName As String, ByVal FileContent() As Byte)
            Me.UploadFileAsync(FileName, FileContent, Nothing)
        End Sub
        
        ''' <summary>
        ''' The byte array goes into the argument array as the same array object, not a copy.
        ''' </summary>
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
        
        ''' <summary>
        ''' Unlike UploadFile, the content travels as a plain string element, and it is ByRef.
        ''' Whatever string the server returns as results(2) replaces the caller's FileContent, and
        ''' results(1) and results(3) replace FileName and ExcError.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/UploadTextFile", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function UploadTextFile(ByRef FileName As String, ByRef FileContent As String, ByRef ExcError As String) As Boolean
            ' The whole text is part of the request body, so its size directly sets the size of
            ' the SOAP message.
            Dim results() As Object = Me.Invoke("UploadTextFile", New Object() {FileName, FileContent, ExcError})
            FileName = CType(results(1),String)
            FileContent = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub UploadTextFileAsync(ByVal FileName As String, ByVal FileContent As String, ByVal ExcError As String)
            Me.UploadTextFileAsync(FileName, FileContent, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The completion event carries FileName, FileContent and ExcError back in its Results
        ''' array, in the same order as the synchronous reply.
        ''' </summary>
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
        
        ''' <summary>
        ''' results(1) is Query, results(2) is DSet, results(3) is vMaxiRow and results(4) is
        ''' ExcError. vMaxiRow is a String on the wire, so any numeric meaning is left to the caller
        ''' and the server.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/TaxRefQuery", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function TaxRefQuery(ByRef Query As String, ByRef DSet As String, ByRef vMaxiRow As String, ByRef ExcError As String) As Boolean
            ' All four values are sent as strings, including vMaxiRow. No parsing or range check
            ' happens on this side.
            Dim results() As Object = Me.Invoke("TaxRefQuery", New Object() {Query, DSet, vMaxiRow, ExcError})
            Query = CType(results(1),String)
            DSet = CType(results(2),String)
            vMaxiRow = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub TaxRefQueryAsync(ByVal Query As String, ByVal DSet As String, ByVal vMaxiRow As String, ByVal ExcError As String)
            Me.TaxRefQueryAsync(Query, DSet, vMaxiRow, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The four strings are captured by value when this overload is called. Later changes to
        ''' the caller's variables don't affect the request.
        ''' </summary>
        Public Overloads Sub TaxRefQueryAsync(ByVal Query As String, ByVal DSet As String, ByVal vMaxiRow As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.TaxRefQueryOperationCompleted Is Nothing) Then
                Me.TaxRefQueryOperationCompleted = AddressOf Me.OnTaxRefQueryOperationCompleted
            End If
            Me.InvokeAsync("TaxRefQuery", New Object() {Query, DSet, vMaxiRow, ExcError}, Me.TaxRefQueryOperationCompleted, userState)
        End Sub
        
        Private Sub OnTaxRefQueryOperationCompleted(ByVal arg As Object)
            If (Not (Me.TaxRefQueryCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent TaxRefQueryCompleted(Me, New TaxRefQueryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The largest reply, with eight entries: results(0) is the Boolean, results(1) through
        ''' results(6) are TaxoID, TaxoNom, TaxoChain, TaxoUser, Unused6 and Effect, and results(7)
        ''' is ExcError. Unused6 is sent and copied back like every other parameter, so it can't be
        ''' dropped without changing the server contract.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/RegisterTaxonRequest", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegisterTaxonRequest(ByRef TaxoID As String, ByRef TaxoNom As String, ByRef TaxoChain As String, ByRef TaxoUser As String, ByRef Unused6 As String, ByRef Effect As String, ByRef ExcError As String) As Boolean
            ' The seven values are sent in declaration order. This order, the indexes below and
            ' both asynchronous overloads must all agree.
            Dim results() As Object = Me.Invoke("RegisterTaxonRequest", New Object() {TaxoID, TaxoNom, TaxoChain, TaxoUser, Unused6, Effect, ExcError})
            TaxoID = CType(results(1),String)
            TaxoNom = CType(results(2),String)
            TaxoChain = CType(results(3),String)
            TaxoUser = CType(results(4),String)
            Unused6 = CType(results(5),String)
            Effect = CType(results(6),String)
            ' ExcError is copied from the last slot. A reply with fewer than eight entries would
            ' make this index throw an IndexOutOfRangeException.
            ExcError = CType(results(7),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RegisterTaxonRequestAsync(ByVal TaxoID As String, ByVal TaxoNom As String, ByVal TaxoChain As String, ByVal TaxoUser As String, ByVal Unused6 As String, ByVal Effect As String, ByVal ExcError As String)
            Me.RegisterTaxonRequestAsync(TaxoID, TaxoNom, TaxoChain, TaxoUser, Unused6, Effect, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Eight parameters, the last being userState, which only travels within the client and
        ''' returns in the completion event.
        ''' </summary>
        Public Overloads Sub RegisterTaxonRequestAsync(ByVal TaxoID As String, ByVal TaxoNom As String, ByVal TaxoChain As String, ByVal TaxoUser As String, ByVal Unused6 As String, ByVal Effect As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.RegisterTaxonRequestOperationCompleted Is Nothing) Then
                Me.RegisterTaxonRequestOperationCompleted = AddressOf Me.OnRegisterTaxonRequestOperationCompleted
            End If
            Me.InvokeAsync("RegisterTaxonRequest", New Object() {TaxoID, TaxoNom, TaxoChain, TaxoUser, Unused6, Effect, ExcError}, Me.RegisterTaxonRequestOperationCompleted, userState)
        End Sub
        
        Private Sub OnRegisterTaxonRequestOperationCompleted(ByVal arg As Object)
            If (Not (Me.RegisterTaxonRequestCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent RegisterTaxonRequestCompleted(Me, New RegisterTaxonRequestCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The reply array has five entries: results(1) LICNUM, results(2) LICNOM, results(3)
        ''' TIMSTP and results(4) ExcError. TIMSTP is a String, so no date conversion or time zone
        ''' handling happens in this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/RegUpdateChecks", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function RegUpdateChecks(ByRef LICNUM As String, ByRef LICNOM As String, ByRef TIMSTP As String, ByRef ExcError As String) As Boolean
            ' The element names LICNUM, LICNOM and TIMSTP come from the parameter names and must
            ' match the server's letter case exactly.
            Dim results() As Object = Me.Invoke("RegUpdateChecks", New Object() {LICNUM, LICNOM, TIMSTP, ExcError})
            LICNUM = CType(results(1),String)
            LICNOM = CType(results(2),String)
            TIMSTP = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub RegUpdateChecksAsync(ByVal LICNUM As String, ByVal LICNOM As String, ByVal TIMSTP As String, ByVal ExcError As String)
            Me.RegUpdateChecksAsync(LICNUM, LICNOM, TIMSTP, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Completion is reported through RegUpdateChecksCompleted on the context captured when
        ''' this call started.
        ''' </summary>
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
        
        ''' <summary>
        ''' Conn, Query, DSet and ExcError come back at results(1) to results(4). This shape is
        ''' identical to MultipleSelectQuery, so only the operation name string tells the two apart.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/AnySelectQuery", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AnySelectQuery(ByRef Conn As String, ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' The name passed here decides which operation runs. Because MultipleSelectQuery has
            ' the same parameter list, a slip in this string would compile and call the other
            ' operation.
            Dim results() As Object = Me.Invoke("AnySelectQuery", New Object() {Conn, Query, DSet, ExcError})
            Conn = CType(results(1),String)
            Query = CType(results(2),String)
            DSet = CType(results(3),String)
            ExcError = CType(results(4),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AnySelectQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal DSet As String, ByVal ExcError As String)
            Me.AnySelectQueryAsync(Conn, Query, DSet, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' Shares the parameter list with MultipleSelectQueryAsync but has its own delegate field
        ''' and event.
        ''' </summary>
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
        
        ''' <summary>
        ''' Same layout as AnySelectQuery: results(1) Conn, results(2) Query, results(3) DSet and
        ''' results(4) ExcError after the Boolean.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/MultipleSelectQuery", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MultipleSelectQuery(ByRef Conn As String, ByRef Query As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' Sends the same four elements as AnySelectQuery, under the MultipleSelectQuery action
            ' taken from this method's attribute.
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
        
        ''' <summary>
        ''' The completion handler for this call is OnMultipleSelectQueryOperationCompleted, kept
        ''' separate from AnySelectQuery's, so handlers attached to one event never see the other's
        ''' replies.
        ''' </summary>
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
        
        ''' <summary>
        ''' The second parameter is named Startquery, not Query, so its XML element differs from the
        ''' other select operations. results(2) carries it back, with Conn at results(1), DSet at
        ''' results(3) and ExcError at results(4).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/LSIDSelectQuery", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LSIDSelectQuery(ByRef Conn As String, ByRef Startquery As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' Startquery keeps its own letter case as the element name. Renaming it to match the
            ' other queries would change what the server receives.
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
        
        ''' <summary>
        ''' Same pattern as the other select operations, with its own delegate and event so
        ''' completions are never mixed up.
        ''' </summary>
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
        
        ''' <summary>
        ''' No DSet here: the reply is results(0) Boolean, results(1) Conn, results(2) Query and
        ''' results(3) ExcError. So the only feedback besides the Boolean is the echoed strings and
        ''' ExcError.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/MultipleNonQuery", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MultipleNonQuery(ByRef Conn As String, ByRef Query As String, ByRef ExcError As String) As Boolean
            ' Three values are sent. Conn and Query travel as plain strings with no checking on
            ' this side.
            Dim results() As Object = Me.Invoke("MultipleNonQuery", New Object() {Conn, Query, ExcError})
            Conn = CType(results(1),String)
            Query = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub MultipleNonQueryAsync(ByVal Conn As String, ByVal Query As String, ByVal ExcError As String)
            Me.MultipleNonQueryAsync(Conn, Query, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The asynchronous reply array has the same four-entry layout as the synchronous one.
        ''' </summary>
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
        
        ''' <summary>
        ''' Visual Basic names aren't case-sensitive, so inside this function the parameter URL
        ''' hides the class's Url property. Code added here that mentions Url would read or write
        ''' the parameter, not the service address.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/GetWebData", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetWebData(ByRef URL As String, ByRef Content As String, ByRef ExcError As String) As Boolean
            ' results(1) is URL, results(2) is Content and results(3) is ExcError. The caller's
            ' Content is overwritten with whatever string the reply holds.
            Dim results() As Object = Me.Invoke("GetWebData", New Object() {URL, Content, ExcError})
            URL = CType(results(1),String)
            Content = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        ''' <summary>
        ''' The ByVal parameter URL hides the Url property in this overload too.
        ''' </summary>
        Public Overloads Sub GetWebDataAsync(ByVal URL As String, ByVal Content As String, ByVal ExcError As String)
            Me.GetWebDataAsync(URL, Content, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' As above, URL here is the parameter. The service address used by InvokeAsync is still
        ''' the base class's Url.
        ''' </summary>
        Public Overloads Sub GetWebDataAsync(ByVal URL As String, ByVal Content As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.GetWebDataOperationCompleted Is Nothing) Then
                Me.GetWebDataOperationCompleted = AddressOf Me.OnGetWebDataOperationCompleted
            End If
            Me.InvokeAsync("GetWebData", New Object() {URL, Content, ExcError}, Me.GetWebDataOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetWebDataOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetWebDataCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetWebDataCompleted(Me, New GetWebDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' B64Content comes back as a plain String element, not a byte array, so no serializer
        ''' conversion happens. Any decoding is left to the caller. InputFile and ExcError return at
        ''' results(1) and results(3), with B64Content at results(2).
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/GetB64Content", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetB64Content(ByRef InputFile As String, ByRef B64Content As String, ByRef ExcError As String) As Boolean
            ' The caller's current B64Content is sent as well, because the parameter is ByRef and
            ' wrapped style sends every ByRef parameter.
            Dim results() As Object = Me.Invoke("GetB64Content", New Object() {InputFile, B64Content, ExcError})
            InputFile = CType(results(1),String)
            B64Content = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub GetB64ContentAsync(ByVal InputFile As String, ByVal B64Content As String, ByVal ExcError As String)
            Me.GetB64ContentAsync(InputFile, B64Content, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The string returned for B64Content is available only through
        ''' GetB64ContentCompletedEventArgs in this asynchronous form.
        ''' </summary>
        Public Overloads Sub GetB64ContentAsync(ByVal InputFile As String, ByVal B64Content As String, ByVal ExcError As String, ByVal userState As Object)
            If (Me.GetB64ContentOperationCompleted Is Nothing) Then
                Me.GetB64ContentOperationCompleted = AddressOf Me.OnGetB64ContentOperationCompleted
            End If
            Me.InvokeAsync("GetB64Content", New Object() {InputFile, B64Content, ExcError}, Me.GetB64ContentOperationCompleted, userState)
        End Sub
        
        Private Sub OnGetB64ContentOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetB64ContentCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetB64ContentCompleted(Me, New GetB64ContentCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' results(1) is InputFolder, results(2) is DSet and results(3) is ExcError. DSet is a
        ''' String here too, so any structure inside it is parsed by the caller, not by this class.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.services.example/FolderFileInfo", RequestNamespace:="http://www.services.example/", ResponseNamespace:="http://www.services.example/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function FolderFileInfo(ByRef InputFolder As String, ByRef DSet As String, ByRef ExcError As String) As Boolean
            ' Sends the folder string unchanged. No path checking or normalizing happens on the
            ' client side.
            Dim results() As Object = Me.Invoke("FolderFileInfo", New Object() {InputFolder, DSet, ExcError})
            InputFolder = CType(results(1),String)
            DSet = CType(results(2),String)
            ExcError = CType(results(3),String)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub FolderFileInfoAsync(ByVal InputFolder As String, ByVal DSet As String, ByVal ExcError As String)
            Me.FolderFileInfoAsync(InputFolder, DSet, ExcError, Nothing)
        End Sub
        
        ''' <summary>
        ''' The last operation's asynchronous starter, following the same lazily created delegate
        ''' pattern as every other operation here.
        ''' </summary>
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
        
        ''' <summary>
        ''' Forwards to the base class, which cancels the pending operation started with this same
        ''' userState object. That operation's handler then runs with Cancelled set, and its event
        ''' is raised only if a handler is attached. Calls started through the overloads without
        ''' userState passed Nothing as their state.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Decides whether an address points at a local development host. Both the constructor and
        ''' the Url setter use it, so changing the rule changes when default credentials are
        ''' switched on and when they are switched off.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A missing address, or one that is the String.Empty instance, returns False before
            ' any Uri is built, so it never throws.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI. A relative or malformed address makes this
            ' constructor throw a UriFormatException, which reaches the constructor or the Url
            ' setter.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. Host names are compared with OrdinalIgnoreCase, so LOCALHOST
            ' matches, but an IP address or another machine name doesn't. Port 1024 gives True and
            ' port 1023 gives False.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
