' Holds the response shapes of a card-processing web service and the event arguments that deliver
' them from asynchronous calls. Eight response classes are property bags over private fields.
' Their XmlType attribute puts them in the service's XML namespace, so XmlSerializer binds each
' incoming element to the property of the same name and leaves unmatched members at their
' defaults. Each CompletedEventArgs class takes the raw result array in its Friend constructor.
' When Result is read, it rethrows any error or cancellation before casting element 0 to one
' response class. Several operations share a response class, so the Result type decides which
' fields a handler sees.
Imports GalraNo.Epm.Components.PaymentProcessing.Vendors

Namespace CCProcessing

    ''' <summary>
    ''' Result shape for the settle calls: CloseBatchCompletedEventArgs and
    ''' CreditCardAutoSettleCompletedEventArgs both expose it. It has nine core fields, which
    ''' BankCardDebitStatus repeats before adding CVV2Code. The two classes share no base type, so a
    ''' value of one cannot be assigned to the other and has to be copied property by property.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class BankCardSettleStatus

        ''' <summary>
        ''' TransID is an Integer, so an absent TransID element leaves 0 rather than Nothing, and a
        ''' missing ID cannot be told apart from a literal 0 by this field alone.
        ''' </summary>
        Private transIDField As Integer

        Private refIDField As String

        ''' <summary>
        ''' Date is a value type, so if the response omits PostedDate this stays Date.MinValue
        ''' (midnight, 1 January of year 1), and a test for a missing date compares against that
        ''' value.
        ''' </summary>
        Private postedDateField As Date

        Private settledDateField As Date

        ''' <summary>
        ''' Decimal keeps the amount exact in base ten, so 19.99 stays 19.99 with no binary
        ''' rounding; an absent Amount element leaves 0D.
        ''' </summary>
        Private amountField As Decimal

        Private authCodeField As String

        Private statusField As StatusCode

        Private aVSCodeField As String

        Private messageField As String

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to create an instance before it
        ''' sets properties, and this explicit one provides it. The other response classes declare
        ''' no constructor and rely on the implicit public one Visual Basic supplies.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub

        ''' <summary>
        ''' Every setter here stores the value as given. No property validates, trims or formats, so
        ''' any conversion happens when the XML is read or in the calling code.
        ''' </summary>
        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        ''' <summary>
        ''' RefID is a String, unlike the Integer TransID, so it keeps whatever text arrives and
        ''' reads Nothing when the element is absent.
        ''' </summary>
        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        ''' <summary>
        ''' SettledDate cannot hold Nothing, so an absent element reads Date.MinValue. Rule that out
        ''' before comparing PostedDate with SettledDate, or the difference comes out as thousands
        ''' of years.
        ''' </summary>
        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property AVSCode() As String
            Get
                Return Me.aVSCodeField
            End Get
            Set
                Me.aVSCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Widest response shape, exposed by CCSaleRSPCompletedEventArgs. It has the fifteen fields of
    ''' CCSaleDebitResponse in the same order, plus ResponseCode at the end. The explicit Inherits
    ''' Object changes nothing, since every class already derives from Object.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class CCSaleDebitResponseRSP
        Inherits Object

        ''' <summary>
        ''' SerializableAttribute lets runtime serializers such as BinaryFormatter store these
        ''' private fields directly. Renaming a field therefore changes that stored form, even
        ''' though the XML form follows the property names.
        ''' </summary>
        Private transIDField As Integer

        Private refIDField As String

        Private postedDateField As Date

        Private settledDateField As Date

        Private amountField As Decimal

        Private authCodeField As String

        Private statusField As StatusCode

        Private aVSCodeField As String

        Private messageField As String

        ''' <summary>
        ''' CVV2Code, ACI, AuthSource, TransactionIdentifier, ValidationCode and CAVVResultCode are
        ''' all strings. Each reads Nothing when its element is absent and an empty string when the
        ''' element is present but empty, and String.IsNullOrEmpty covers both cases.
        ''' </summary>
        Private cVV2CodeField As String

        Private aCIField As String

        Private authSourceField As String

        Private transactionIdentifierField As String

        Private validationCodeField As String

        Private cAVVResultCodeField As String

        ''' <summary>
        ''' This member is cased ResponseCode here but Responsecode in BankCardDebitStatusRsp. XML
        ''' element names are case sensitive, so the two bind to differently spelled elements, and
        ''' renaming either property changes which element it reads.
        ''' </summary>
        Private responseCodeField As String

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property AVSCode() As String
            Get
                Return Me.aVSCodeField
            End Get
            Set
                Me.aVSCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property

        Public Property CVV2Code() As String
            Get
                Return Me.cVV2CodeField
            End Get
            Set
                Me.cVV2CodeField = value
            End Set
        End Property

        Public Property ACI() As String
            Get
                Return Me.aCIField
            End Get
            Set
                Me.aCIField = value
            End Set
        End Property

        Public Property AuthSource() As String
            Get
                Return Me.authSourceField
            End Get
            Set
                Me.authSourceField = value
            End Set
        End Property

        Public Property TransactionIdentifier() As String
            Get
                Return Me.transactionIdentifierField
            End Get
            Set
                Me.transactionIdentifierField = value
            End Set
        End Property

        Public Property ValidationCode() As String
            Get
                Return Me.validationCodeField
            End Get
            Set
                Me.validationCodeField = value
            End Set
        End Property

        Public Property CAVVResultCode() As String
            Get
                Return Me.cAVVResultCodeField
            End Get
            Set
                Me.cAVVResultCodeField = value
            End Set
        End Property

        Public Property ResponseCode() As String
            Get
                Return Me.responseCodeField
            End Get
            Set
                Me.responseCodeField = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Result of CCSaleCompletedEventArgs: the ten fields of BankCardDebitStatus, followed by ACI,
    ''' AuthSource, TransactionIdentifier, ValidationCode and CAVVResultCode. It has no response
    ''' code. Among the classes here, only CCSaleDebitResponseRSP and BankCardDebitStatusRsp carry
    ''' one.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class CCSaleDebitResponse

        Private transIDField As Integer

        Private refIDField As String

        Private postedDateField As Date

        Private settledDateField As Date

        Private amountField As Decimal

        Private authCodeField As String

        Private statusField As StatusCode

        Private aVSCodeField As String

        Private messageField As String

        Private cVV2CodeField As String

        Private aCIField As String

        Private authSourceField As String

        Private transactionIdentifierField As String

        Private validationCodeField As String

        Private cAVVResultCodeField As String

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property AVSCode() As String
            Get
                Return Me.aVSCodeField
            End Get
            Set
                Me.aVSCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property

        Public Property CVV2Code() As String
            Get
                Return Me.cVV2CodeField
            End Get
            Set
                Me.cVV2CodeField = value
            End Set
        End Property

        Public Property ACI() As String
            Get
                Return Me.aCIField
            End Get
            Set
                Me.aCIField = value
            End Set
        End Property

        Public Property AuthSource() As String
            Get
                Return Me.authSourceField
            End Get
            Set
                Me.authSourceField = value
            End Set
        End Property

        Public Property TransactionIdentifier() As String
            Get
                Return Me.transactionIdentifierField
            End Get
            Set
                Me.transactionIdentifierField = value
            End Set
        End Property

        Public Property ValidationCode() As String
            Get
                Return Me.validationCodeField
            End Get
            Set
                Me.validationCodeField = value
            End Set
        End Property

        Public Property CAVVResultCode() As String
            Get
                Return Me.cAVVResultCodeField
            End Get
            Set
                Me.cAVVResultCodeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Smallest transaction shape, exposed by GetTransactionDetailsCompletedEventArgs. It has no
    ''' RefID, dates or Amount, only the ID, AuthCode, Status, Notes and Message, so amount or date
    ''' checks cannot be made from this object alone.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class TransDetailResponse

        Private transIDField As Integer

        Private authCodeField As String

        Private statusField As StatusCode

        ''' <summary>
        ''' No other class in this namespace has a Notes member.
        ''' </summary>
        Private notesField As String

        Private messageField As String

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property Notes() As String
            Get
                Return Me.notesField
            End Get
            Set
                Me.notesField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Holds the same ten fields as BankCardDebitStatus with Responsecode placed first.
    ''' CreditCardSaleAllRSPCompletedEventArgs exposes it, while CreditCardSaleAllCompletedEventArgs
    ''' exposes the plain BankCardDebitStatus. Switching a caller between the two operations
    ''' therefore changes the Result type its handler receives.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class BankCardDebitStatusRsp

        Private responsecodeField As String

        Private transIDField As Integer

        Private refIDField As String

        Private postedDateField As Date

        Private settledDateField As Date

        Private amountField As Decimal

        Private authCodeField As String

        Private statusField As StatusCode

        Private aVSCodeField As String

        Private messageField As String

        Private cVV2CodeField As String

        ''' <summary>
        ''' The lower-case c is part of the element name the serializer matches, so it cannot be
        ''' recased to agree with CCSaleDebitResponseRSP without changing what gets read.
        ''' </summary>
        Public Property Responsecode() As String
            Get
                Return Me.responsecodeField
            End Get
            Set
                Me.responsecodeField = value
            End Set
        End Property

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property AVSCode() As String
            Get
                Return Me.aVSCodeField
            End Get
            Set
                Me.aVSCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property

        Public Property CVV2Code() As String
            Get
                Return Me.cVV2CodeField
            End Get
            Set
                Me.cVV2CodeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Result shape for credit operations: BlindCredit, CreditCardCredit, DebitCardCredit and
    ''' GetBankCardCreditStatus all expose it. It puts CreditID ahead of TransID and has no
    ''' AuthCode, AVSCode or CVV2Code, so a credit result carries both a CreditID and a TransID but
    ''' no authorization fields.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class BankCardCreditStatus

        ''' <summary>
        ''' CreditID and TransID are both Integer and both read 0 when absent. Passing one where the
        ''' other is expected compiles without any warning.
        ''' </summary>
        Private creditIDField As Integer

        Private transIDField As Integer

        Private refIDField As String

        Private postedDateField As Date

        Private settledDateField As Date

        Private amountField As Decimal

        Private statusField As StatusCode

        Private messageField As String


        Public Property CreditID() As Integer
            Get
                Return Me.creditIDField
            End Get
            Set
                Me.creditIDField = value
            End Set
        End Property

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The most widely shared result shape: nine event-argument classes here expose it, covering
    ''' the sales, debit sale, user sale, both voice authorizations, both voids, the debit status
    ''' lookup and sale-all. A change to a property here reaches every one of those handlers.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class BankCardDebitStatus

        Private transIDField As Integer

        Private refIDField As String

        Private postedDateField As Date

        Private settledDateField As Date

        Private amountField As Decimal

        Private authCodeField As String

        Private statusField As StatusCode

        Private aVSCodeField As String

        Private messageField As String

        ''' <summary>
        ''' CVV2Code is the only field this class has beyond the nine of BankCardSettleStatus.
        ''' </summary>
        Private cVV2CodeField As String

        Public Property TransID() As Integer
            Get
                Return Me.transIDField
            End Get
            Set
                Me.transIDField = value
            End Set
        End Property

        Public Property RefID() As String
            Get
                Return Me.refIDField
            End Get
            Set
                Me.refIDField = value
            End Set
        End Property

        Public Property PostedDate() As Date
            Get
                Return Me.postedDateField
            End Get
            Set
                Me.postedDateField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property Amount() As Decimal
            Get
                Return Me.amountField
            End Get
            Set
                Me.amountField = value
            End Set
        End Property

        Public Property AuthCode() As String
            Get
                Return Me.authCodeField
            End Get
            Set
                Me.authCodeField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property AVSCode() As String
            Get
                Return Me.aVSCodeField
            End Get
            Set
                Me.aVSCodeField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property

        Public Property CVV2Code() As String
            Get
                Return Me.cVV2CodeField
            End Get
            Set
                Me.cVV2CodeField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Batch-level summary exposed by ReleaseBatchCompletedEventArgs. Unlike the per-transaction
    ''' shapes, it has no TransID, RefID or PostedDate. It holds only a batch number, separate
    ''' counts and totals for sales and credits, the settle date, Status and Message.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.1"),  _
     System.SerializableAttribute(),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class ReleaseBatchSettleStatus

        Private batchNoField As Integer

        ''' <summary>
        ''' Counts are Integer and totals are Decimal, and each defaults to 0 when its element is
        ''' left out. A summary with every count and total at 0 is therefore either an empty batch
        ''' or a response that lacked those elements.
        ''' </summary>
        Private noOfCreditTransactionField As Integer

        Private noOfSalesTransactionField As Integer

        Private settledDateField As Date

        ''' <summary>
        ''' SalesAmount and CreditAmount are kept apart. No member here combines them, so any net
        ''' figure is worked out by the caller.
        ''' </summary>
        Private salesAmountField As Decimal

        Private creditAmountField As Decimal

        Private statusField As StatusCode

        Private messageField As String


        Public Property BatchNo() As Integer
            Get
                Return Me.batchNoField
            End Get
            Set
                Me.batchNoField = value
            End Set
        End Property

        Public Property NoOfCreditTransaction() As Integer
            Get
                Return Me.noOfCreditTransactionField
            End Get
            Set
                Me.noOfCreditTransactionField = value
            End Set
        End Property

        Public Property NoOfSalesTransaction() As Integer
            Get
                Return Me.noOfSalesTransactionField
            End Get
            Set
                Me.noOfSalesTransactionField = value
            End Set
        End Property

        Public Property SettledDate() As Date
            Get
                Return Me.settledDateField
            End Get
            Set
                Me.settledDateField = value
            End Set
        End Property

        Public Property SalesAmount() As Decimal
            Get
                Return Me.salesAmountField
            End Get
            Set
                Me.salesAmountField = value
            End Set
        End Property

        Public Property CreditAmount() As Decimal
            Get
                Return Me.creditAmountField
            End Get
            Set
                Me.creditAmountField = value
            End Set
        End Property

        Public Property Status() As StatusCode
            Get
                Return Me.statusField
            End Get
            Set
                Me.statusField = value
            End Set
        End Property

        Public Property Message() As String
            Get
                Return Me.messageField
            End Get
            Set
                Me.messageField = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Completion data for CloseBatch. The same pattern repeats in every CompletedEventArgs class
    ''' below: the Friend constructor stores the result array, and Result checks for error and
    ''' cancellation before casting the first element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CloseBatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        ''' <summary>
        ''' Friend, so only code in this assembly can create one. The error, cancellation flag and
        ''' caller state go to AsyncCompletedEventArgs, which exposes them as Error, Cancelled and
        ''' UserState.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            ' Only the array reference is kept; the array is not copied, so a later change to its
            ' elements shows through Result.
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardSettleStatus
            Get
                ' Throws before any cast: a TargetInvocationException wrapping Error when the call
                ' failed, or an InvalidOperationException when it was cancelled. A handler that
                ' reads Error and Cancelled first avoids both exceptions.
                Me.RaiseExceptionIfNecessary
                ' Only element 0 is read. A Nothing array throws NullReferenceException and an
                ' empty one throws IndexOutOfRangeException. A Nothing element yields Nothing, and
                ' an element of another type throws InvalidCastException.
                Return CType(Me.results(0),BankCardSettleStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Its Result is the batch summary ReleaseBatchSettleStatus, whereas CloseBatch gives the
    ''' per-transaction BankCardSettleStatus, so the two batch operations are read with different
    ''' field sets.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class ReleaseBatchCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As ReleaseBatchSettleStatus
            Get
                ' The check runs again on every read. After a failure, each access to Result
                ' throws and the cast is never reached.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),ReleaseBatchSettleStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Its Result type is the same as CloseBatch's, so a helper taking a BankCardSettleStatus can
    ''' serve both handlers, even though the two event-argument classes cannot stand in for each
    ''' other.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardAutoSettleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardSettleStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardSettleStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Its Result is BankCardDebitStatus, which lacks ACI, AuthSource, TransactionIdentifier,
    ''' ValidationCode and CAVVResultCode. Among the classes here, those fields arrive only through
    ''' CCSale and CCSaleRSP.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        ''' <summary>
        ''' CType here is a reference conversion only. No field is copied or converted, so the
        ''' handler gets the very object held in the array.
        ''' </summary>
        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Its Result has the same type as CreditCardSale's. Nothing in Result tells the two operations
    ''' apart, so a shared handler has to rely on the event it is attached to or on UserState.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DebitCardSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Identical in shape to CreditCardSaleCompletedEventArgs. The class name is the only
    ''' difference, which keeps the two completions on separate events.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardSaleUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Also exposes BankCardDebitStatus, so its AuthCode, AVSCode and CVV2Code are read from the
    ''' same properties as for a sale.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardVoiceAuthorizationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same Result type as the plain voice-authorization completion. The two classes are distinct
    ''' types, so neither can be passed where the other is expected.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardVoiceAuthorizationUserCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Its Result is BankCardCreditStatus, so a handler finds CreditID but no AuthCode, AVSCode or
    ''' CVV2Code.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class BlindCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardCreditStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardCreditStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Shares BankCardCreditStatus with the other credit completions; code that reads CreditID
    ''' works unchanged across them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardCreditStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardCreditStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Despite the debit-card name, its Result is the credit shape BankCardCreditStatus, not
    ''' BankCardDebitStatus.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class DebitCardCreditCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardCreditStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardCreditStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A void completes with the debit shape BankCardDebitStatus, not the credit one, so its
    ''' handler reads TransID and AuthCode and gets no CreditID.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VoidCreditCardSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same Result type as the credit-card void; only the class identity differs.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class VoidDebitCardSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The debit status lookup returns the same BankCardDebitStatus as the sales, so one display
    ''' routine can serve a sale result and a later status query.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBankCardDebitStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The counterpart to the debit status lookup: it returns BankCardCreditStatus, the same type
    ''' as the credit operations.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetBankCardCreditStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardCreditStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardCreditStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Returns the plain BankCardDebitStatus with no response code, unlike its RSP variant that
    ''' follows.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardSaleAllCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatus
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatus)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Among the classes here, only this one delivers BankCardDebitStatusRsp, so Responsecode
    ''' reaches a handler only through this completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CreditCardSaleAllRSPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As BankCardDebitStatusRsp
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),BankCardDebitStatusRsp)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Delivers TransDetailResponse, whose Notes member appears in no other result type here.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class GetTransactionDetailsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As TransDetailResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),TransDetailResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Delivers CCSaleDebitResponse, which has fifteen fields and no response code. CCSaleRSP below
    ''' adds ResponseCode on a separate type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CCSaleCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As CCSaleDebitResponse
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),CCSaleDebitResponse)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Delivers CCSaleDebitResponseRSP. Because that type does not derive from CCSaleDebitResponse,
    ''' code written against CCSale's Result cannot take this one without a property-by-property
    ''' copy.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Public Class CCSaleRSPCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Private results() As Object

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub

        Public ReadOnly Property Result() As CCSaleDebitResponseRSP
            Get
                Me.RaiseExceptionIfNecessary
                ' As in every Result above, a successful read returns the stored object itself,
                ' and repeated reads return the same instance.
                Return CType(Me.results(0),CCSaleDebitResponseRSP)
            End Get
        End Property
    End Class


End Namespace
