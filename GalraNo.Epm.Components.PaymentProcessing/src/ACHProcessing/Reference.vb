' Defines the XML-serializable data shapes for an ACH payment web service, along with the
' event-argument types that deliver asynchronous call results. CheckStatus and RecurringStatus are
' plain property bags that XmlSerializer fills from SOAP response elements in the service's XML
' namespace. Each *CompletedEventArgs class wraps the object array returned by one asynchronous
' web method, together with the error, cancellation flag and caller state from the base class.
' Reading Result first rethrows any failure or cancellation, then casts element zero to the
' expected status type. Most operations return CheckStatus, while the two recurring operations
' whose args are ACHRecurring and ACHVerifyRecurring return RecurringStatus.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace ACHProcessing
    
    ''' <summary>
    ''' Holds the outcome of a single check operation. The XmlType namespace must match the one the
    ''' service uses, or XmlSerializer will not map the response elements onto these properties and
    ''' they will keep their default values.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresource.com/webservices/")>  _
    Public Class CheckStatus
        
        ''' <summary>
        ''' Each private field backs the public property of the same name. XmlSerializer reads and
        ''' writes only the public properties, so renaming a property changes the expected XML
        ''' element name.
        ''' </summary>
        Private authCodeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' Date is a value type, so a response that omits this element leaves it at Date.MinValue
        ''' rather than Nothing.
        ''' </summary>
        Private postedDateField As Date
        
        Private refIDField As String
        
        Private statusField As String
        
        ''' <summary>
        ''' Success is an Integer flag, not a Boolean. An absent element leaves it at 0, which a
        ''' caller cannot tell apart from an explicit 0 sent by the service.
        ''' </summary>
        Private successField As Integer
        
        ''' <summary>
        ''' TransID is an Integer, so an identifier outside the Int32 range in a response fails
        ''' deserialization instead of being truncated.
        ''' </summary>
        Private transIDField As Integer
        
        ''' <summary>
        ''' Decimal keeps the monetary amount exact, with no binary floating-point rounding. It
        ''' defaults to 0 when the element is missing.
        ''' </summary>
        Private amountField As Decimal
        
        '''<remarks/>
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                ' The setter stores the value as given with no validation. Null, empty or
                ' oversized strings all pass straight through from the response.
                Me.authCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Success() As Integer
            Get
                Return Me.successField
            End Get
            Set
                Me.successField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresource.com/webservices/")>  _
    Public Class RecurringStatus
        
        ''' <summary>
        ''' Same status shape as CheckStatus, but it carries RecurringID where CheckStatus carries
        ''' TransID. The two types are not interchangeable, and each Result property casts to
        ''' exactly one of them.
        ''' </summary>
        Private amountField As Decimal
        
        Private authCodeField As String
        
        Private messageField As String
        
        ''' <summary>
        ''' As in CheckStatus, a missing posted date leaves this at Date.MinValue.
        ''' </summary>
        Private postedDateField As Date
        
        ''' <summary>
        ''' Integer identifier for the recurring arrangement. It defaults to 0 when the response
        ''' omits it.
        ''' </summary>
        Private recurringIDField As Integer
        
        Private refIDField As String
        
        Private statusField As String
        
        ''' <summary>
        ''' Integer success flag, matching the convention used in CheckStatus.
        ''' </summary>
        Private successField As Integer
        
        '''<remarks/>
        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RecurringID() As Integer
            Get
                Return Me.recurringIDField
            End Get
            Set
                Me.recurringIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Status() As String
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property
        
        '''<remarks/>
        Public Property Success() As Integer
            Get
                Return Me.successField
            End Get
            Set
                ' Like the other setters, this accepts any Integer unchecked. Interpreting the
                ' value is left to the caller.
                Me.successField = value
            End Set
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Holds the return values of the completed web call exactly as passed in, with the
        ''' method's return value at index 0.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Friend scope means only code in this assembly can create these args. The base class
        ''' keeps the error, cancellation flag and user state that RaiseExceptionIfNecessary
        ''' inspects later.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                ' AsyncCompletedEventArgs.RaiseExceptionIfNecessary throws
                ' InvalidOperationException when Cancelled is set, or a TargetInvocationException
                ' wrapping Error when an error was recorded. So Result never returns a value from
                ' a failed or cancelled call. Handlers should check Error and Cancelled before
                ' reading Result.
                Me.RaiseExceptionIfNecessary
                ' If results(0) is Nothing, CType yields Nothing. If it holds another type, the
                ' cast throws InvalidCastException. An empty or null results array throws when
                ' indexed.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHDebitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Same construction pattern as the credit args. The results array is stored without
            ' being copied or checked.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                ' Rethrows the recorded failure or cancellation before any cast is attempted, so
                ' on the error path the results array is never touched.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHRecurringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' Passes the completion details to the base class. The recurring result is extracted
            ' only when Result is read.
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RecurringStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' Casts to RecurringStatus, not CheckStatus. A CheckStatus in results(0) would
                ' throw InvalidCastException here.
                Return CType(Me.results(0),RecurringStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVerifyCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                ' Verify results go through the same check: failure or cancellation throws before
                ' the cast.
                Me.RaiseExceptionIfNecessary
                ' Expects a CheckStatus at index 0, like the credit and debit args.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVerifyCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the verification outcome as a CheckStatus, or Nothing if the service
                ' returned no element.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVerifyDebitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' Same cast as the other CheckStatus-based args. An error stored on the base class
                ' surfaces here as TargetInvocationException.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHTransactionStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' The results array and the base-class state are fixed at construction, so repeated
            ' reads of Result see the same outcome.
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' The transaction status query returns the same CheckStatus shape as the
                ' transaction calls.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVoidTransactionCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' A void request reports its outcome as a CheckStatus, so voids are read through
                ' the same fields as debits and credits.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVerifyDebitRecurringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As CheckStatus
            Get
                Me.RaiseExceptionIfNecessary
                ' Despite the recurring operation, this expects a CheckStatus rather than a
                ' RecurringStatus. Passing a RecurringStatus in results(0) would throw
                ' InvalidCastException.
                Return CType(Me.results(0),CheckStatus)
            End Get
        End Property
    End Class
    
    '''<remarks/>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ACHVerifyRecurringCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        '''<remarks/>
        Public ReadOnly Property Result() As RecurringStatus
            Get
                ' Cancellation or failure is rethrown here before the cast.
                Me.RaiseExceptionIfNecessary
                ' Casts to RecurringStatus, matching ACHRecurringCompletedEventArgs. The caller
                ' gets RecurringID rather than TransID.
                Return CType(Me.results(0),RecurringStatus)
            End Get
        End Property
    End Class
    
End Namespace
