' Defines the completion-argument types that an asynchronous client of a web service receives when
' each call finishes, plus a WebClient subclass with a long request timeout. Each argument type
' stores the raw object array the call produced, along with any exception, the cancellation flag
' and the caller's state. It then exposes typed read-only properties that each read one fixed
' position of that array. Every property first asks the base class whether the call failed or was
' cancelled, so such a call throws on read instead of yielding values. Each position must match
' the order in which the service returns its values, or properties return the wrong value or throw
' cast errors.
Option Strict Off
Option Explicit On

Imports System.Net
Imports System.ComponentModel
Imports System
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization
Imports System.Data.SqlClient
Imports System.Security.Cryptography
Imports System.Data.Odbc
Imports ADODB

Namespace ZentadexServices
	''' <summary>
	''' DebuggerStepThrough makes the debugger step over these members instead of into them, and
	''' DesignerCategory "code" makes the file open as code instead of in a designer. This class
	''' reads only one slot, a String at index 0.
	''' </summary>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class HelloWorldCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Holds the values of the finished call in the order the service returned them. The
		''' property named Result always reads index 0, and every other property reads a later
		''' index.
		''' </summary>
		Private results() As Object
		
		''' <summary>
		''' Friend means only code in the same assembly can build these objects. The exception,
		''' cancelled and userState arguments go to the base class, which exposes them as Error,
		''' Cancelled and UserState.
		''' </summary>
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As String
			Get
				' The base check throws InvalidOperationException when Cancelled is True.
				' Otherwise, if Error is set, it throws a TargetInvocationException wrapping
				' Error. Only when neither holds does the read below run, so a handler should test
				' Error and Cancelled before touching Result.
				Me.RaiseExceptionIfNecessary
				' If the slot holds Nothing, this returns Nothing and does not throw. An empty
				' array throws IndexOutOfRangeException, and a results array of Nothing throws
				' NullReferenceException.
				Return CType(Me.results(0),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class RecoverFromTransitCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: index 0 is the Boolean flag, 1 is Query, 2 is DSet and 3 is
		''' ExcError.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				' CType of Nothing to Boolean gives False, so a missing flag reads as False
				' without an error. A string such as "True" converts, while text that cannot
				' convert throws InvalidCastException.
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Query() As String
			Get
				Me.RaiseExceptionIfNecessary
				' Query is the string echoed back in slot 1. It is returned exactly as stored,
				' with no parsing here.
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				' ExcError is a value in the array, not the base class Error. Because the check
				' above runs first, ExcError can be read only when the call itself succeeded, so
				' it carries a message the service chose to send back.
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class ExecuteOnTransitCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of three slots: flag, SQL, then ExcError at index 2. ExcError sits one position
		''' earlier here than in RecoverFromTransitCompletedEventArgs, so indexes cannot be copied
		''' between these classes.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property SQL() As String
			Get
				Me.RaiseExceptionIfNecessary
				' SQL comes from slot 1 and is handed to the caller untouched.
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class InsertIntoTransitCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of three slots: flag at 0, DValues at 1 and ExcError at 2, the same shape as
		''' ExecuteOnTransitCompletedEventArgs with a different middle value.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DValues() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class DeleteFromTransitCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of three slots: flag at 0, DClause at 1 and ExcError at 2.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DClause() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class BaseIDAvailabilityCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: flag at 0, BaseID at 1, Response at 2 and ExcError at 3. The flag
		''' and Response are separate slots, so a True flag says nothing about the text in Response.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property BaseID() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Response() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class BaseIDRegisterCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of seven slots, indexes 0 through 6: flag, BaseInfo, LiceInfo, BaseKey, USDT,
		''' Confirm and ExcError. If the array holds only six entries, Result through Confirm still
		''' read normally, but ExcError at index 6 throws IndexOutOfRangeException.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property BaseInfo() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property LiceInfo() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property BaseKey() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property USDT() As String
			Get
				Me.RaiseExceptionIfNecessary
				' USDT is read as a String. Any numeric use needs the caller to convert it.
				Return CType(Me.results(4),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Confirm() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(5),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(6),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class ZentadexBlackListCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of five slots: flag at 0, Lice at 1, DSet at 2, Resulting at 3 and ExcError at 4.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Lice() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Resulting() As String
			Get
				Me.RaiseExceptionIfNecessary
				' Resulting is a String at index 3 and is distinct from the Boolean Result at
				' index 0, despite the similar names.
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class UploadFileCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Carries a single slot, the Boolean at index 0, with no ExcError. The only failure detail
		''' for this call is the base class Error.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class UploadTextFileCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: flag at 0, FileName at 1, FileContent at 2 and ExcError at 3.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property FileName() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property FileContent() As String
			Get
				Me.RaiseExceptionIfNecessary
				' FileContent arrives as one String and is returned without any decoding or
				' splitting.
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class TaxRefQueryCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of five slots: flag at 0, Query at 1, DSet at 2, vMaxiRow at 3 and ExcError at 4.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Query() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property vMaxiRow() As String
			Get
				Me.RaiseExceptionIfNecessary
				' vMaxiRow is typed String here, so a caller that needs a count must parse it. For
				' example, a slot holding "250" comes back as the text "250", not the number.
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class RegisterTaxonRequestCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of eight slots, the widest in this file: flag at 0, then TaxoID, TaxoNom,
		''' TaxoChain, TaxoUser, Unused6, Effect, and ExcError at index 7.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property TaxoID() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property TaxoNom() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property TaxoChain() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property TaxoUser() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Unused6() As String
			Get
				Me.RaiseExceptionIfNecessary
				' Despite the digit in its name, this property reads index 5, the sixth slot
				' counting from zero.
				Return CType(Me.results(5),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Effect() As String
			Get
				Me.RaiseExceptionIfNecessary
				' Effect comes from index 6, after Unused6 and before ExcError.
				Return CType(Me.results(6),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(7),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class RegUpdateChecksCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of five slots: flag at 0, LICNUM at 1, LICNOM at 2, TIMSTP at 3 and ExcError at
		''' 4.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property LICNUM() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property LICNOM() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property TIMSTP() As String
			Get
				Me.RaiseExceptionIfNecessary
				' TIMSTP is returned as raw text. No date or time parsing happens here, so format
				' handling is left to the caller.
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class AnySelectQueryCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of five slots: flag at 0, Conn at 1, Query at 2, DSet at 3 and ExcError at 4.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Conn() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Query() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				' DSet is a String at index 3. Any structure inside it is left for the caller to
				' interpret.
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class MultipleSelectQueryCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Same five-slot layout as AnySelectQueryCompletedEventArgs: flag, Conn, Query, DSet,
		''' ExcError. It is still a separate type, so a handler written for one cannot take the
		''' other.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Conn() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Query() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class LSIDSelectQueryCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Five slots, like the other select variants, except that slot 2 is Startquery instead of
		''' Query: flag, Conn, Startquery, DSet, ExcError.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Conn() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Startquery() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(4),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class MultipleNonQueryCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Four slots with no DSet: flag at 0, Conn at 1, Query at 2 and ExcError at 3. ExcError
		''' therefore sits one index lower than in the select variants.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Conn() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Query() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class GetWebDataCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: flag at 0, URL at 1, Content at 2 and ExcError at 3.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property URL() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property Content() As String
			Get
				Me.RaiseExceptionIfNecessary
				' Content is returned as the String stored in slot 2, with no further processing
				' here.
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class GetB64ContentCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: flag at 0, InputFile at 1, B64Content at 2 and ExcError at 3.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property InputFile() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property B64Content() As String
			Get
				Me.RaiseExceptionIfNecessary
				' B64Content is handed back as text exactly as received, and no decoding happens
				' in this class.
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
	'''<remarks/>
	<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.9037.0"),  _
	 System.Diagnostics.DebuggerStepThroughAttribute(),  _
	 System.ComponentModel.DesignerCategoryAttribute("code")>  _
	Public Class FolderFileInfoCompletedEventArgs
		Inherits System.ComponentModel.AsyncCompletedEventArgs
		
		''' <summary>
		''' Layout of four slots: flag at 0, InputFolder at 1, DSet at 2 and ExcError at 3.
		''' </summary>
		Private results() As Object
		
		Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
			MyBase.New(exception, cancelled, userState)
			Me.results = results
		End Sub
		
		'''<remarks/>
		Public ReadOnly Property Result() As Boolean
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(0),Boolean)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property InputFolder() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(1),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property DSet() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(2),String)
			End Get
		End Property
		
		'''<remarks/>
		Public ReadOnly Property ExcError() As String
			Get
				Me.RaiseExceptionIfNecessary
				Return CType(Me.results(3),String)
			End Get
		End Property
	End Class
	
End Namespace


''' <summary>
''' Declared after End Namespace, so this class sits outside ZentadexServices. Its only change to
''' WebClient is a longer timeout on every request the client creates.
''' </summary>
Public Class WebClientWithTimeout

	Inherits System.Net.WebClient

	''' <summary>
	''' WebClient calls this override each time it builds a request. Letting the base create the
	''' request keeps the client's headers, credentials and proxy settings, and only the timeout is
	''' changed afterwards.
	''' </summary>
	Protected Overrides Function GetWebRequest(ByVal address As Uri) As System.Net.WebRequest

		Dim request = MyBase.GetWebRequest(address)

		' The value is in milliseconds, so 600000 ms / 1000 = 600 s, which is 10 minutes.
		' WebRequest.Timeout applies to synchronous calls and is not used by asynchronous ones.
		' Stream reads after the response starts are governed by HttpWebRequest.ReadWriteTimeout,
		' which stays at its default here.
		request.Timeout = 600000

		' The same request object is returned, so every download or upload made through this
		' client waits up to the longer limit before timing out.
		Return request

	End Function

End Class
