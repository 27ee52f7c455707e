' Delivers the outcome of asynchronous web service calls to the caller, one class per call. Each
' class keeps the error, the cancellation flag and the user state in its AsyncCompletedEventArgs
' base, and keeps the returned values in a private Object array. Every typed property first calls
' RaiseExceptionIfNecessary, so reading any value after a failed or cancelled call throws instead
' of returning whatever sits in the array. Each property then reads one fixed slot and converts it
' with CType. Slot 0 is always the Result, and later slots hold the extra String values, so
' whoever builds the array must fill it in exactly that order. With Option Strict Off, the CType
' conversions from Object below are resolved at run time, so a slot holding the wrong type fails
' only when the property is read.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace GeneralServices

    ''' <summary>
    ''' DebuggerStepThrough makes the debugger step over these members instead of into them, and
    ''' DesignerCategory("code") makes the designer open the class as code; neither attribute
    ''' changes run-time behaviour.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class HelloWorldCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot 0 holds the String result; the whole array is kept as given, so it must have at
        ''' least one element before Result is read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend means only code in the same assembly can create this object. The exception,
        ''' cancelled and userState arguments go to the base class, which later decides whether
        ''' property reads throw.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                ' If the call failed, RaiseExceptionIfNecessary throws a TargetInvocationException
                ' wrapping the stored exception; if it was cancelled, it throws an
                ' InvalidOperationException. The array is read only when neither happened.
                Me.RaiseExceptionIfNecessary
                ' A slot holding Nothing comes back as Nothing, not as an empty string, so callers
                ' must check for Nothing themselves.
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UploadFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds a Boolean in slot 0; no other slot is read by this class.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Stores the array reference as passed, without copying it, so later changes to that array
        ''' by its creator show through Result.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' CType of a Nothing slot to Boolean yields False, so an empty slot 0 reads the
                ' same as an explicit False result.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class UploadTextFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Needs four slots: 0 Result, 1 FileName, 2 FileContent, 3 ExcError. An array of only
        ''' three elements lets the first three properties work but makes ExcError throw
        ''' IndexOutOfRangeException.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Every getter here repeats the exception check, so reading all four properties
                ' after a failed call throws at the first read; there is no way to inspect
                ' FileName or FileContent of a failed call through this class.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property FileName() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' FileName comes from slot 1, right after the Boolean result.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property FileContent() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' FileContent is returned as one String taken from slot 2, with no decoding or
                ' splitting done here.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ExcError is the last slot (3) in this class and is passed through unchanged from
                ' the array.
                Return CType(Me.results(3),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class RegUpdateChecksCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Needs five slots: 0 Result, then LICNUM, LICNOM, TIMSTP and ExcError at slots 1 to 4 in
        ''' that order.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 0 is converted to Boolean. A Nothing there reads as False, just as in the
                ' other Boolean results.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property LICNUM() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' LICNUM reads slot 1 as a String, with no further checking.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property LICNOM() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' LICNOM reads slot 2.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property TIMSTP() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' TIMSTP is exposed as a String from slot 3; no date parsing happens here, so any
                ' formatting rules belong to the caller.
                Return CType(Me.results(3),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ExcError sits at slot 4 here, one position later than in the four-slot classes,
                ' because of the three extra values before it.
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class AnySelectQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Five-slot layout: 0 Result, 1 Conn, 2 Query, 3 DSet, 4 ExcError.
        ''' MultipleSelectQueryCompletedEventArgs uses the same positions, so code handling both can
        ''' rely on identical indices.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Result must be read through this property rather than from the array directly,
                ' so that a failed call surfaces as an exception.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property Conn() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Conn is read back from slot 1 as a String.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property Query() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Query comes from slot 2.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property DSet() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' DSet is a String in slot 3; any parsing of its content is left to the caller.
                Return CType(Me.results(3),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ExcError is slot 4, after DSet.
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MultipleSelectQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Slot layout matches AnySelectQueryCompletedEventArgs exactly: Result, Conn, Query, DSet,
        ''' ExcError at slots 0 to 4.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws for a failed or cancelled call before slot 0 is touched.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property Conn() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property Query() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property DSet() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' DSet is slot 3, so the array must hold at least four elements before DSet is
                ' read and five before ExcError.
                Return CType(Me.results(3),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class LSIDSelectQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Same five positions as the other select classes, except that slot 2 is exposed as
        ''' Startquery instead of Query.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' A Nothing in slot 0 reads as False here as well.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property Conn() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property Startquery() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Startquery reads slot 2; only the property name differs from Query in the
                ' sibling classes.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property DSet() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ExcError sits at slot 4, after DSet.
                Return CType(Me.results(4),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class MultipleNonQueryCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Four slots only: 0 Result, 1 Conn, 2 Query, 3 ExcError. There is no DSet, so ExcError
        ''' moves to slot 3; copying a getter from the select classes without changing the index
        ''' would read past the end.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                ' Result here is the Boolean in slot 0; nothing in this class reports a count of
                ' affected rows.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property Conn() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property Query() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Slot 3 holds ExcError, since no DSet slot comes before it.
                Return CType(Me.results(3),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class FolderFileInfoCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Four slots: 0 Result, 1 InputFolder, 2 DSet, 3 ExcError. DSet sits one position earlier
        ''' than in the select classes.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property InputFolder() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' InputFolder is read from slot 1.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property DSet() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' DSet is read from slot 2 here, not slot 3.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(3),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DeleteFileCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Shortest layout in the file, with three slots: 0 Result, 1 FileName, 2 ExcError.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property FileName() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' FileName comes from slot 1.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' ExcError is slot 2, the last slot in this class.
                Return CType(Me.results(2),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class SetFileDateTimeCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Four slots: 0 Result, 1 FileName, 2 TimeStamp, 3 ExcError.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
        
        Public ReadOnly Property FileName() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' FileName comes from slot 1, the same position as in
                ' DeleteFileCompletedEventArgs.
                Return CType(Me.results(1),String)
            End Get
        End Property
        
        Public ReadOnly Property TimeStamp() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' TimeStamp is returned as a String taken from slot 2, with no conversion to a
                ' date, so its format is whatever the array holds.
                Return CType(Me.results(2),String)
            End Get
        End Property
        
        Public ReadOnly Property ExcError() As String
            Get
                Me.RaiseExceptionIfNecessary
                ' Like every getter in the file, this checks for failure or cancellation before
                ' reading slot 3.
                Return CType(Me.results(3),String)
            End Get
        End Property
    End Class
    
End Namespace
