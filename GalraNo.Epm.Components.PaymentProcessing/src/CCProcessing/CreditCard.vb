' Exposes a remote SOAP payment service as an ordinary object. Each service operation has a
' blocking method that passes its arguments to the inherited Invoke and casts the first returned
' value. Each also has two asynchronous overloads that start the same call with InvokeAsync; a
' private handler then raises a matching completed event. A new instance takes its endpoint
' address from application settings. The shadowed Url and UseDefaultCredentials properties share
' one flag, which decides whether moving from a local endpoint to a remote one turns default
' credentials off. Completion callbacks are created per operation on first use and then kept, so
' repeated asynchronous calls on one instance share them.
Imports System.ComponentModel
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace CCProcessing
    
    ''' <summary>
    ''' The binding attribute names the binding and the XML namespace that every operation below is
    ''' serialized under. DebuggerStepThrough makes the debugger step over these members, and the
    ''' designer category keeps the class opening as code rather than in a visual designer.
    ''' Inheriting SoapHttpClientProtocol supplies Invoke, InvokeAsync, CancelAsync and the Url and
    ''' credential handling that the members here build on.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="CreditCardSoap", [Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Class CreditCard
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' This field and the nineteen after it each hold, for one remote operation, the
        ''' SendOrPostCallback that InvokeAsync calls back through on completion. Each stays Nothing
        ''' until the matching Async overload first runs and assigns it. Later calls reuse the same
        ''' delegate instead of creating a new one.
        ''' </summary>
        Private CloseBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ReleaseBatchOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardAutoSettleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DebitCardSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardSaleUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardVoiceAuthorizationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardVoiceAuthorizationUserOperationCompleted As System.Threading.SendOrPostCallback
        
        Private BlindCreditOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardCreditOperationCompleted As System.Threading.SendOrPostCallback
        
        Private DebitCardCreditOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VoidCreditCardSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private VoidDebitCardSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBankCardDebitStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetBankCardCreditStatusOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' CreditCardSaleAll and CreditCardSaleAllRSP take identical arguments but keep separate
        ''' callbacks, so their completions raise different events and carry different result types.
        ''' </summary>
        Private CreditCardSaleAllOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CreditCardSaleAllRSPOperationCompleted As System.Threading.SendOrPostCallback
        
        Private GetTransactionDetailsOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' CCSale and CCSaleRSP likewise share an argument list but keep separate callbacks and
        ''' events.
        ''' </summary>
        Private CCSaleOperationCompleted As System.Threading.SendOrPostCallback
        
        Private CCSaleRSPOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the current UseDefaultCredentials value counts as chosen by the caller.
        ''' It becomes True when the public UseDefaultCredentials setter runs or when the
        ''' constructor finds a non-local endpoint. It is False only after the constructor has
        ''' switched credentials on by itself for a local endpoint. The Url setter reads it to
        ''' decide whether that automatic choice may be undone.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        ''' <summary>
        ''' Builds the proxy ready to call the configured endpoint. The order of steps matters: the
        ''' address is assigned first, then checked, and only then is the credentials flag settled.
        ''' The UseDefaultCredentials setter used below marks the flag True as a side effect, so the
        ''' flag has to be set last.
        ''' </summary>
        Public Sub New()
            MyBase.New
            ' Me.Url resolves to the shadowed property in this class, so the assignment runs its
            ' setter and its local-to-remote check before the value reaches the base property. The
            ' value comes from the application's settings, so the endpoint can change through
            ' configuration.
            Me.Url = Global.GalraNo.Epm.Components.PaymentProcessing.My.MySettings.Default.GalraNo_Epm_Components_PaymentProcessing_com_primerchants_webservices_CreditCard
            ' A local endpoint means host localhost on port 1024 or higher, as decided by
            ' IsLocalFileSystemWebService. A configured address of localhost on port 8080 takes
            ' this branch; the same host on the default HTTP port 80 does not.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' This must follow the line above. The shadowed UseDefaultCredentials setter has
                ' just set the flag to True. Resetting it to False marks the credentials as
                ' automatic, which lets a later change of Url to a remote address switch them back
                ' off.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For any address that is not local, the constructor leaves the base credential
                ' setting as it is but treats it as explicit. As a result, later Url changes never
                ' alter it on their own.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can also undo default credentials
        ''' that the constructor turned on by itself. Because Shadows does not override, code
        ''' holding this object through a base-class reference reaches the base property directly
        ''' and bypasses this logic.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current address, read before it is replaced,
                ' is local; the caller never set UseDefaultCredentials; and the new address is not
                ' local. For example, if the object is built with localhost on port 8080 and Url
                ' is then set to a remote host, credentials go from True to False. If the caller
                ' set UseDefaultCredentials in between, the caller's value is kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Writes to MyBase rather than Me so the flag stays False. Going through the
                    ' shadowed setter would mark the credentials as explicitly chosen.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The assignment comes after the check because the check needs the old address
                ' still held in MyBase.Url.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property so that every assignment a caller makes, True or False, is
        ''' recorded in the flag and is protected from the automatic reset in the Url setter.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' The flag is set after the base value, so it reflects a completed assignment. The
                ' constructor relies on this side effect and then clears the flag itself when the
                ' endpoint is local.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each completed event pairs with one operation and is raised only from that operation's
        ''' private OperationCompleted handler. Visual Basic keeps each event's subscribers in a
        ''' hidden field named after the event with Event appended; those handlers test that field
        ''' before raising.
        ''' </summary>
        Public Event CloseBatchCompleted As CloseBatchCompletedEventHandler
        
        Public Event ReleaseBatchCompleted As ReleaseBatchCompletedEventHandler
        
        Public Event CreditCardAutoSettleCompleted As CreditCardAutoSettleCompletedEventHandler
        
        Public Event CreditCardSaleCompleted As CreditCardSaleCompletedEventHandler
        
        Public Event DebitCardSaleCompleted As DebitCardSaleCompletedEventHandler
        
        Public Event CreditCardSaleUserCompleted As CreditCardSaleUserCompletedEventHandler
        
        Public Event CreditCardVoiceAuthorizationCompleted As CreditCardVoiceAuthorizationCompletedEventHandler
        
        Public Event CreditCardVoiceAuthorizationUserCompleted As CreditCardVoiceAuthorizationUserCompletedEventHandler
        
        Public Event BlindCreditCompleted As BlindCreditCompletedEventHandler
        
        Public Event CreditCardCreditCompleted As CreditCardCreditCompletedEventHandler
        
        Public Event DebitCardCreditCompleted As DebitCardCreditCompletedEventHandler
        
        Public Event VoidCreditCardSaleCompleted As VoidCreditCardSaleCompletedEventHandler
        
        Public Event VoidDebitCardSaleCompleted As VoidDebitCardSaleCompletedEventHandler
        
        Public Event GetBankCardDebitStatusCompleted As GetBankCardDebitStatusCompletedEventHandler
        
        Public Event GetBankCardCreditStatusCompleted As GetBankCardCreditStatusCompletedEventHandler
        
        Public Event CreditCardSaleAllCompleted As CreditCardSaleAllCompletedEventHandler
        
        Public Event CreditCardSaleAllRSPCompleted As CreditCardSaleAllRSPCompletedEventHandler
        
        Public Event GetTransactionDetailsCompleted As GetTransactionDetailsCompletedEventHandler
        
        Public Event CCSaleCompleted As CCSaleCompletedEventHandler
        
        Public Event CCSaleRSPCompleted As CCSaleRSPCompletedEventHandler
        
        ''' <summary>
        ''' Maps this method to the remote CloseBatch operation. The first attribute argument is the
        ''' SOAPAction header value, and both the request and response elements use the service
        ''' namespace. With Literal use and Wrapped style, all parameters go inside one element
        ''' named after the operation, each as a child element named after its parameter. Renaming a
        ''' parameter here therefore changes the XML the service receives.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CloseBatch", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CloseBatch(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal ForceSettlement As String, ByVal CreditID As String) As BankCardSettleStatus
            ' Invoke looks the operation up by this name among the attributed methods of the
            ' class, so the string must match the method name. Values are matched to parameters by
            ' position, so the array order must follow the declaration, with TransID before Amount
            ' here. A SOAP fault or transport failure surfaces as an exception from Invoke rather
            ' than as a result.
            Dim results() As Object = Me.Invoke("CloseBatch", New Object() {MerchantID, RegKey, TransID, Amount, ForceSettlement, CreditID})
            ' The wrapped response yields one return value, which is taken from index 0 and cast
            ' to the declared result type.
            Return CType(results(0),BankCardSettleStatus)
        End Function
        
        ''' <summary>
        ''' Convenience overload that starts the call with no user state, so the completed event's
        ''' arguments carry Nothing as UserState.
        ''' </summary>
        Public Overloads Sub CloseBatchAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal ForceSettlement As String, ByVal CreditID As String)
            Me.CloseBatchAsync(MerchantID, RegKey, TransID, Amount, ForceSettlement, CreditID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts CloseBatch without blocking. userState travels with the call, comes back in the
        ''' completed event's arguments, and is also the object CancelAsync uses to pick this call.
        ''' </summary>
        Public Overloads Sub CloseBatchAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal ForceSettlement As String, ByVal CreditID As String, ByVal userState As Object)
            ' The callback is created on first use and kept in the field, so later calls reuse the
            ' same delegate.
            If (Me.CloseBatchOperationCompleted Is Nothing) Then
                Me.CloseBatchOperationCompleted = AddressOf Me.OnCloseBatchOperationCompleted
            End If
            ' Uses the same argument array and order as the blocking CloseBatch. When the call
            ' ends, InvokeAsync calls the callback with an InvokeCompletedEventArgs.
            Me.InvokeAsync("CloseBatch", New Object() {MerchantID, RegKey, TransID, Amount, ForceSettlement, CreditID}, Me.CloseBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the completion from InvokeAsync and turns it into the typed CloseBatchCompleted
        ''' event. When no handler is attached, the outcome, including any error, is dropped.
        ''' </summary>
        Private Sub OnCloseBatchOperationCompleted(ByVal arg As Object)
            ' Tests the event's hidden subscriber field. Not applies to the whole Is comparison,
            ' so the body runs only when at least one handler is attached.
            If (Not (Me.CloseBatchCompletedEvent) Is Nothing) Then
                ' The argument arrives typed as Object through SendOrPostCallback and is cast back
                ' to the completion arguments that InvokeAsync supplies.
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' Results, Error, Cancelled and UserState are passed on unchanged. A failed call
                ' reports its exception in Error instead of throwing here.
                RaiseEvent CloseBatchCompleted(Me, New CloseBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Follows the same mapping rules as CloseBatch. This operation takes only the merchant
        ''' identity pair and is the only one here that returns a ReleaseBatchSettleStatus.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/ReleaseBatch", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ReleaseBatch(ByVal MerchantID As String, ByVal RegKey As String) As ReleaseBatchSettleStatus
            ' Sends a two-element array in declaration order, MerchantID then RegKey.
            Dim results() As Object = Me.Invoke("ReleaseBatch", New Object() {MerchantID, RegKey})
            Return CType(results(0),ReleaseBatchSettleStatus)
        End Function
        
        Public Overloads Sub ReleaseBatchAsync(ByVal MerchantID As String, ByVal RegKey As String)
            ' Passes Nothing as user state, so handlers cannot tell concurrent ReleaseBatch calls
            ' apart through UserState.
            Me.ReleaseBatchAsync(MerchantID, RegKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the same lazy callback creation and userState handling as CloseBatchAsync.
        ''' </summary>
        Public Overloads Sub ReleaseBatchAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal userState As Object)
            If (Me.ReleaseBatchOperationCompleted Is Nothing) Then
                Me.ReleaseBatchOperationCompleted = AddressOf Me.OnReleaseBatchOperationCompleted
            End If
            Me.InvokeAsync("ReleaseBatch", New Object() {MerchantID, RegKey}, Me.ReleaseBatchOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises ReleaseBatchCompleted only when a handler is attached, passing on the results,
        ''' error, cancellation flag and user state.
        ''' </summary>
        Private Sub OnReleaseBatchOperationCompleted(ByVal arg As Object)
            If (Not (Me.ReleaseBatchCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ReleaseBatchCompleted(Me, New ReleaseBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shares the BankCardSettleStatus result type with CloseBatch but orders its arguments
        ''' differently: Amount comes before TransID here, the reverse of CloseBatch.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardAutoSettle", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardAutoSettle(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String) As BankCardSettleStatus
            ' Amount is a Decimal, so the XML serializer writes it in invariant form: 12.50 is
            ' sent as 12.50 whatever the thread culture. The string-typed amounts of other
            ' operations are sent exactly as the caller formatted them.
            Dim results() As Object = Me.Invoke("CreditCardAutoSettle", New Object() {MerchantID, RegKey, Amount, TransID})
            Return CType(results(0),BankCardSettleStatus)
        End Function
        
        Public Overloads Sub CreditCardAutoSettleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String)
            Me.CreditCardAutoSettleAsync(MerchantID, RegKey, Amount, TransID, Nothing)
        End Sub
        
        ''' <summary>
        ''' userState is returned in CreditCardAutoSettleCompleted and can be passed to CancelAsync
        ''' to cancel this call.
        ''' </summary>
        Public Overloads Sub CreditCardAutoSettleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal userState As Object)
            If (Me.CreditCardAutoSettleOperationCompleted Is Nothing) Then
                Me.CreditCardAutoSettleOperationCompleted = AddressOf Me.OnCreditCardAutoSettleOperationCompleted
            End If
            ' The argument order must stay Amount then TransID, matching the declaration and the
            ' blocking method.
            Me.InvokeAsync("CreditCardAutoSettle", New Object() {MerchantID, RegKey, Amount, TransID}, Me.CreditCardAutoSettleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the raw completion into CreditCardAutoSettleCompleted; nothing is raised when no
        ''' handler is attached.
        ''' </summary>
        Private Sub OnCreditCardAutoSettleOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardAutoSettleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardAutoSettleCompleted(Me, New CreditCardAutoSettleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The basic card sale: ten arguments with a Decimal Amount, returning BankCardDebitStatus.
        ''' The user and voice-authorization variants below return the same type.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardSale", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardSale(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String) As BankCardDebitStatus
            ' Card number, holder name, expiration and track data go into the request body exactly
            ' as given; nothing here checks or formats them before sending.
            Dim results() As Object = Me.Invoke("CreditCardSale", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub CreditCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String)
            ' Forwards all ten arguments with Nothing as user state.
            Me.CreditCardSaleAsync(MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, Nothing)
        End Sub
        
        ''' <summary>
        ''' The callback field is filled on first use, and the same ten values are sent in the same
        ''' order as the blocking CreditCardSale.
        ''' </summary>
        Public Overloads Sub CreditCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal userState As Object)
            If (Me.CreditCardSaleOperationCompleted Is Nothing) Then
                Me.CreditCardSaleOperationCompleted = AddressOf Me.OnCreditCardSaleOperationCompleted
            End If
            Me.InvokeAsync("CreditCardSale", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData}, Me.CreditCardSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardSaleCompleted with the untouched invocation results when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnCreditCardSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardSaleCompleted(Me, New CreditCardSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Unlike CreditCardSale, every argument is a String, including Amount and CashbackAmount.
        ''' RefID comes third, directly after the merchant identity, instead of after the card
        ''' details.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/DebitCardSale", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DebitCardSale(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As String, ByVal CardNumber As String, ByVal Expiration As String, ByVal CardHolderName As String, ByVal Address As String, ByVal ZipCode As String, ByVal EncryptedPIN As String, ByVal SMID As String, ByVal PINFormat As String, ByVal CashbackAmount As String, ByVal VoucherNumber As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef As String) As BankCardDebitStatus
            ' Sends seventeen values in declaration order. EncryptedPIN and PINFormat are passed
            ' through unchanged as strings, so any formatting is the caller's responsibility.
            Dim results() As Object = Me.Invoke("DebitCardSale", New Object() {MerchantID, RegKey, RefID, Amount, CardNumber, Expiration, CardHolderName, Address, ZipCode, EncryptedPIN, SMID, PINFormat, CashbackAmount, VoucherNumber, UserID, TrackData, UsrDef})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub DebitCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As String, ByVal CardNumber As String, ByVal Expiration As String, ByVal CardHolderName As String, ByVal Address As String, ByVal ZipCode As String, ByVal EncryptedPIN As String, ByVal SMID As String, ByVal PINFormat As String, ByVal CashbackAmount As String, ByVal VoucherNumber As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef As String)
            Me.DebitCardSaleAsync(MerchantID, RegKey, RefID, Amount, CardNumber, Expiration, CardHolderName, Address, ZipCode, EncryptedPIN, SMID, PINFormat, CashbackAmount, VoucherNumber, UserID, TrackData, UsrDef, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the debit sale asynchronously, using the same seventeen-value array as the
        ''' blocking method.
        ''' </summary>
        Public Overloads Sub DebitCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As String, ByVal CardNumber As String, ByVal Expiration As String, ByVal CardHolderName As String, ByVal Address As String, ByVal ZipCode As String, ByVal EncryptedPIN As String, ByVal SMID As String, ByVal PINFormat As String, ByVal CashbackAmount As String, ByVal VoucherNumber As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef As String, ByVal userState As Object)
            If (Me.DebitCardSaleOperationCompleted Is Nothing) Then
                Me.DebitCardSaleOperationCompleted = AddressOf Me.OnDebitCardSaleOperationCompleted
            End If
            Me.InvokeAsync("DebitCardSale", New Object() {MerchantID, RegKey, RefID, Amount, CardNumber, Expiration, CardHolderName, Address, ZipCode, EncryptedPIN, SMID, PINFormat, CashbackAmount, VoucherNumber, UserID, TrackData, UsrDef}, Me.DebitCardSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Forwards the completion to DebitCardSaleCompleted subscribers, if there are any.
        ''' </summary>
        Private Sub OnDebitCardSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.DebitCardSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DebitCardSaleCompleted(Me, New DebitCardSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments as CreditCardSale, with sUserID appended as the eleventh
        ''' element.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardSaleUser", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardSaleUser(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal sUserID As String) As BankCardDebitStatus
            ' sUserID must stay last in the array because values are matched to parameters by
            ' position.
            Dim results() As Object = Me.Invoke("CreditCardSaleUser", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, sUserID})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub CreditCardSaleUserAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal sUserID As String)
            Me.CreditCardSaleUserAsync(MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, sUserID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Creates the callback on first use, then starts the call with the eleven values and the
        ''' caller's state.
        ''' </summary>
        Public Overloads Sub CreditCardSaleUserAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal sUserID As String, ByVal userState As Object)
            If (Me.CreditCardSaleUserOperationCompleted Is Nothing) Then
                Me.CreditCardSaleUserOperationCompleted = AddressOf Me.OnCreditCardSaleUserOperationCompleted
            End If
            Me.InvokeAsync("CreditCardSaleUser", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, sUserID}, Me.CreditCardSaleUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardSaleUserCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreditCardSaleUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardSaleUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardSaleUserCompleted(Me, New CreditCardSaleUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same arguments as CreditCardSale, with VoiceAuthCode added as the last
        ''' argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardVoiceAuthorization", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardVoiceAuthorization(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String) As BankCardDebitStatus
            ' Sends eleven values, with VoiceAuthCode in the final position.
            Dim results() As Object = Me.Invoke("CreditCardVoiceAuthorization", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub CreditCardVoiceAuthorizationAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String)
            Me.CreditCardVoiceAuthorizationAsync(MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the voice-authorized sale asynchronously; userState is returned unchanged in the
        ''' event arguments.
        ''' </summary>
        Public Overloads Sub CreditCardVoiceAuthorizationAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String, ByVal userState As Object)
            If (Me.CreditCardVoiceAuthorizationOperationCompleted Is Nothing) Then
                Me.CreditCardVoiceAuthorizationOperationCompleted = AddressOf Me.OnCreditCardVoiceAuthorizationOperationCompleted
            End If
            Me.InvokeAsync("CreditCardVoiceAuthorization", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode}, Me.CreditCardVoiceAuthorizationOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Turns the completion into CreditCardVoiceAuthorizationCompleted when a handler is
        ''' attached.
        ''' </summary>
        Private Sub OnCreditCardVoiceAuthorizationOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardVoiceAuthorizationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardVoiceAuthorizationCompleted(Me, New CreditCardVoiceAuthorizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Combines the extras of the two previous variants, VoiceAuthCode first and sUserID last,
        ''' for twelve values in all.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardVoiceAuthorizationUser", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardVoiceAuthorizationUser(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String, ByVal sUserID As String) As BankCardDebitStatus
            ' VoiceAuthCode must precede sUserID in the array, as in the declaration.
            Dim results() As Object = Me.Invoke("CreditCardVoiceAuthorizationUser", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode, sUserID})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub CreditCardVoiceAuthorizationUserAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String, ByVal sUserID As String)
            Me.CreditCardVoiceAuthorizationUserAsync(MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode, sUserID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Uses the same lazy callback and user state pattern, with the twelve-value array.
        ''' </summary>
        Public Overloads Sub CreditCardVoiceAuthorizationUserAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal TrackData As String, ByVal VoiceAuthCode As String, ByVal sUserID As String, ByVal userState As Object)
            If (Me.CreditCardVoiceAuthorizationUserOperationCompleted Is Nothing) Then
                Me.CreditCardVoiceAuthorizationUserOperationCompleted = AddressOf Me.OnCreditCardVoiceAuthorizationUserOperationCompleted
            End If
            Me.InvokeAsync("CreditCardVoiceAuthorizationUser", New Object() {MerchantID, RegKey, Amount, CardNumber, CardHolderName, Expiration, RefID, Address, ZipCode, TrackData, VoiceAuthCode, sUserID}, Me.CreditCardVoiceAuthorizationUserOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardVoiceAuthorizationUserCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreditCardVoiceAuthorizationUserOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardVoiceAuthorizationUserCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardVoiceAuthorizationUserCompleted(Me, New CreditCardVoiceAuthorizationUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Returns BankCardCreditStatus. Unlike the sale calls, it puts TransID before Amount and
        ''' includes CVV2 and UserID, for twelve arguments.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/BlindCredit", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function BlindCredit(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String) As BankCardCreditStatus
            ' The array follows the declaration exactly, with TransID third and Amount fourth.
            Dim results() As Object = Me.Invoke("BlindCredit", New Object() {MerchantID, RegKey, TransID, Amount, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID})
            Return CType(results(0),BankCardCreditStatus)
        End Function
        
        Public Overloads Sub BlindCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String)
            Me.BlindCreditAsync(MerchantID, RegKey, TransID, Amount, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the credit asynchronously; the callback field is created once per instance and
        ''' reused.
        ''' </summary>
        Public Overloads Sub BlindCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal Amount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal userState As Object)
            If (Me.BlindCreditOperationCompleted Is Nothing) Then
                Me.BlindCreditOperationCompleted = AddressOf Me.OnBlindCreditOperationCompleted
            End If
            Me.InvokeAsync("BlindCredit", New Object() {MerchantID, RegKey, TransID, Amount, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID}, Me.BlindCreditOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises BlindCreditCompleted with the invocation's results, error, cancellation flag and
        ''' state.
        ''' </summary>
        Private Sub OnBlindCreditOperationCompleted(ByVal arg As Object)
            If (Not (Me.BlindCreditCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent BlindCreditCompleted(Me, New BlindCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes five arguments, Amount before TransID and RefID. DebitCardCredit below has the
        ''' identical shape and result type and differs only in the operation name sent.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardCredit", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardCredit(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String) As BankCardCreditStatus
            ' Sends the five values in declaration order; Amount is a Decimal, so it is serialized
            ' culture-invariantly.
            Dim results() As Object = Me.Invoke("CreditCardCredit", New Object() {MerchantID, RegKey, Amount, TransID, RefID})
            Return CType(results(0),BankCardCreditStatus)
        End Function
        
        Public Overloads Sub CreditCardCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String)
            Me.CreditCardCreditAsync(MerchantID, RegKey, Amount, TransID, RefID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts CreditCardCredit without blocking and uses its own callback field, separate from
        ''' DebitCardCredit's.
        ''' </summary>
        Public Overloads Sub CreditCardCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String, ByVal userState As Object)
            If (Me.CreditCardCreditOperationCompleted Is Nothing) Then
                Me.CreditCardCreditOperationCompleted = AddressOf Me.OnCreditCardCreditOperationCompleted
            End If
            Me.InvokeAsync("CreditCardCredit", New Object() {MerchantID, RegKey, Amount, TransID, RefID}, Me.CreditCardCreditOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardCreditCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreditCardCreditOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardCreditCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardCreditCompleted(Me, New CreditCardCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same signature as CreditCardCredit; only the operation name and SOAP action
        ''' route it to the debit side.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/DebitCardCredit", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function DebitCardCredit(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String) As BankCardCreditStatus
            ' The name string must read DebitCardCredit; with the same argument shape, a copied
            ' name would silently call the credit-card operation.
            Dim results() As Object = Me.Invoke("DebitCardCredit", New Object() {MerchantID, RegKey, Amount, TransID, RefID})
            Return CType(results(0),BankCardCreditStatus)
        End Function
        
        Public Overloads Sub DebitCardCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String)
            Me.DebitCardCreditAsync(MerchantID, RegKey, Amount, TransID, RefID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the debit credit asynchronously with the caller's user state.
        ''' </summary>
        Public Overloads Sub DebitCardCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As Decimal, ByVal TransID As String, ByVal RefID As String, ByVal userState As Object)
            If (Me.DebitCardCreditOperationCompleted Is Nothing) Then
                Me.DebitCardCreditOperationCompleted = AddressOf Me.OnDebitCardCreditOperationCompleted
            End If
            Me.InvokeAsync("DebitCardCredit", New Object() {MerchantID, RegKey, Amount, TransID, RefID}, Me.DebitCardCreditOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises DebitCardCreditCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnDebitCardCreditOperationCompleted(ByVal arg As Object)
            If (Not (Me.DebitCardCreditCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent DebitCardCreditCompleted(Me, New DebitCardCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Needs only the merchant identity and the TransID of the sale to void, and returns the
        ''' same BankCardDebitStatus type as the sales.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/VoidCreditCardSale", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VoidCreditCardSale(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String) As BankCardDebitStatus
            ' Sends three values, with TransID last.
            Dim results() As Object = Me.Invoke("VoidCreditCardSale", New Object() {MerchantID, RegKey, TransID})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub VoidCreditCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String)
            Me.VoidCreditCardSaleAsync(MerchantID, RegKey, TransID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the void asynchronously; userState lets a handler match the completion to the
        ''' sale it voided.
        ''' </summary>
        Public Overloads Sub VoidCreditCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal userState As Object)
            If (Me.VoidCreditCardSaleOperationCompleted Is Nothing) Then
                Me.VoidCreditCardSaleOperationCompleted = AddressOf Me.OnVoidCreditCardSaleOperationCompleted
            End If
            Me.InvokeAsync("VoidCreditCardSale", New Object() {MerchantID, RegKey, TransID}, Me.VoidCreditCardSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises VoidCreditCardSaleCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnVoidCreditCardSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.VoidCreditCardSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VoidCreditCardSaleCompleted(Me, New VoidCreditCardSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Has the same three arguments and result type as VoidCreditCardSale but targets the
        ''' debit-card operation.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/VoidDebitCardSale", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function VoidDebitCardSale(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String) As BankCardDebitStatus
            ' The operation name string is the only difference from VoidCreditCardSale, so it must
            ' stay exact.
            Dim results() As Object = Me.Invoke("VoidDebitCardSale", New Object() {MerchantID, RegKey, TransID})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub VoidDebitCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String)
            Me.VoidDebitCardSaleAsync(MerchantID, RegKey, TransID, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the debit void asynchronously with its own callback field.
        ''' </summary>
        Public Overloads Sub VoidDebitCardSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal userState As Object)
            If (Me.VoidDebitCardSaleOperationCompleted Is Nothing) Then
                Me.VoidDebitCardSaleOperationCompleted = AddressOf Me.OnVoidDebitCardSaleOperationCompleted
            End If
            Me.InvokeAsync("VoidDebitCardSale", New Object() {MerchantID, RegKey, TransID}, Me.VoidDebitCardSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises VoidDebitCardSaleCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnVoidDebitCardSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.VoidDebitCardSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent VoidDebitCardSaleCompleted(Me, New VoidDebitCardSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The argument order differs from most other operations: TransID comes first and the
        ''' merchant identity follows. Callers passing values positionally must keep this order.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/GetBankCardDebitStatus", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBankCardDebitStatus(ByVal TransID As String, ByVal MerchantID As String, ByVal RegKey As String) As BankCardDebitStatus
            ' The array mirrors the declaration, with TransID at index 0.
            Dim results() As Object = Me.Invoke("GetBankCardDebitStatus", New Object() {TransID, MerchantID, RegKey})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub GetBankCardDebitStatusAsync(ByVal TransID As String, ByVal MerchantID As String, ByVal RegKey As String)
            Me.GetBankCardDebitStatusAsync(TransID, MerchantID, RegKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the status lookup asynchronously, keeping TransID first in the array.
        ''' </summary>
        Public Overloads Sub GetBankCardDebitStatusAsync(ByVal TransID As String, ByVal MerchantID As String, ByVal RegKey As String, ByVal userState As Object)
            If (Me.GetBankCardDebitStatusOperationCompleted Is Nothing) Then
                Me.GetBankCardDebitStatusOperationCompleted = AddressOf Me.OnGetBankCardDebitStatusOperationCompleted
            End If
            Me.InvokeAsync("GetBankCardDebitStatus", New Object() {TransID, MerchantID, RegKey}, Me.GetBankCardDebitStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetBankCardDebitStatusCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetBankCardDebitStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBankCardDebitStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBankCardDebitStatusCompleted(Me, New GetBankCardDebitStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' CreditID comes first, as TransID does in GetBankCardDebitStatus. The result is
        ''' BankCardCreditStatus, the type the credit operations return.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/GetBankCardCreditStatus", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetBankCardCreditStatus(ByVal CreditID As String, ByVal MerchantID As String, ByVal RegKey As String) As BankCardCreditStatus
            ' Sends CreditID, MerchantID and RegKey in that order.
            Dim results() As Object = Me.Invoke("GetBankCardCreditStatus", New Object() {CreditID, MerchantID, RegKey})
            Return CType(results(0),BankCardCreditStatus)
        End Function
        
        Public Overloads Sub GetBankCardCreditStatusAsync(ByVal CreditID As String, ByVal MerchantID As String, ByVal RegKey As String)
            Me.GetBankCardCreditStatusAsync(CreditID, MerchantID, RegKey, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the credit status lookup asynchronously with the caller's state.
        ''' </summary>
        Public Overloads Sub GetBankCardCreditStatusAsync(ByVal CreditID As String, ByVal MerchantID As String, ByVal RegKey As String, ByVal userState As Object)
            If (Me.GetBankCardCreditStatusOperationCompleted Is Nothing) Then
                Me.GetBankCardCreditStatusOperationCompleted = AddressOf Me.OnGetBankCardCreditStatusOperationCompleted
            End If
            Me.InvokeAsync("GetBankCardCreditStatus", New Object() {CreditID, MerchantID, RegKey}, Me.GetBankCardCreditStatusOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetBankCardCreditStatusCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetBankCardCreditStatusOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetBankCardCreditStatusCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetBankCardCreditStatusCompleted(Me, New GetBankCardCreditStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes eighteen string arguments, including the amount and sales tax amount as text, a
        ''' purchase order number and four free user-defined fields.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardSaleAll", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardSaleAll(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String) As BankCardDebitStatus
            ' Amounts are strings here, so their decimal separator and precision are whatever the
            ' caller supplies.
            Dim results() As Object = Me.Invoke("CreditCardSaleAll", New Object() {MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4})
            Return CType(results(0),BankCardDebitStatus)
        End Function
        
        Public Overloads Sub CreditCardSaleAllAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String)
            Me.CreditCardSaleAllAsync(MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the sale asynchronously using the same eighteen-value array as the blocking
        ''' method.
        ''' </summary>
        Public Overloads Sub CreditCardSaleAllAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String, ByVal userState As Object)
            If (Me.CreditCardSaleAllOperationCompleted Is Nothing) Then
                Me.CreditCardSaleAllOperationCompleted = AddressOf Me.OnCreditCardSaleAllOperationCompleted
            End If
            Me.InvokeAsync("CreditCardSaleAll", New Object() {MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4}, Me.CreditCardSaleAllOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardSaleAllCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreditCardSaleAllOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardSaleAllCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardSaleAllCompleted(Me, New CreditCardSaleAllCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes exactly the same eighteen arguments as CreditCardSaleAll but is a separate remote
        ''' operation that returns BankCardDebitStatusRsp.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CreditCardSaleAllRSP", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CreditCardSaleAllRSP(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String) As BankCardDebitStatusRsp
            ' Only the operation name and the result cast differ from CreditCardSaleAll.
            Dim results() As Object = Me.Invoke("CreditCardSaleAllRSP", New Object() {MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4})
            Return CType(results(0),BankCardDebitStatusRsp)
        End Function
        
        Public Overloads Sub CreditCardSaleAllRSPAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String)
            Me.CreditCardSaleAllRSPAsync(MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call asynchronously using its own callback field, so completions never reach
        ''' CreditCardSaleAll's event.
        ''' </summary>
        Public Overloads Sub CreditCardSaleAllRSPAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal UserID As String, ByVal TrackData As String, ByVal UsrDef1 As String, ByVal UsrDef2 As String, ByVal UsrDef3 As String, ByVal UsrDef4 As String, ByVal userState As Object)
            If (Me.CreditCardSaleAllRSPOperationCompleted Is Nothing) Then
                Me.CreditCardSaleAllRSPOperationCompleted = AddressOf Me.OnCreditCardSaleAllRSPOperationCompleted
            End If
            Me.InvokeAsync("CreditCardSaleAllRSP", New Object() {MerchantID, RegKey, Amount, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, UserID, TrackData, UsrDef1, UsrDef2, UsrDef3, UsrDef4}, Me.CreditCardSaleAllRSPOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CreditCardSaleAllRSPCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCreditCardSaleAllRSPOperationCompleted(ByVal arg As Object)
            If (Not (Me.CreditCardSaleAllRSPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CreditCardSaleAllRSPCompleted(Me, New CreditCardSaleAllRSPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Looks up a transaction by RefID, PostedDate and Amount, all sent as strings in whatever
        ''' format the caller supplies, and returns TransDetailResponse.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/GetTransactionDetails", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function GetTransactionDetails(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal PostedDate As String, ByVal Amount As String) As TransDetailResponse
            ' Sends five values in declaration order, with the merchant identity first.
            Dim results() As Object = Me.Invoke("GetTransactionDetails", New Object() {MerchantID, RegKey, RefID, PostedDate, Amount})
            Return CType(results(0),TransDetailResponse)
        End Function
        
        Public Overloads Sub GetTransactionDetailsAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal PostedDate As String, ByVal Amount As String)
            Me.GetTransactionDetailsAsync(MerchantID, RegKey, RefID, PostedDate, Amount, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the lookup asynchronously with the caller's state.
        ''' </summary>
        Public Overloads Sub GetTransactionDetailsAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal PostedDate As String, ByVal Amount As String, ByVal userState As Object)
            If (Me.GetTransactionDetailsOperationCompleted Is Nothing) Then
                Me.GetTransactionDetailsOperationCompleted = AddressOf Me.OnGetTransactionDetailsOperationCompleted
            End If
            Me.InvokeAsync("GetTransactionDetails", New Object() {MerchantID, RegKey, RefID, PostedDate, Amount}, Me.GetTransactionDetailsOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises GetTransactionDetailsCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnGetTransactionDetailsOperationCompleted(ByVal arg As Object)
            If (Not (Me.GetTransactionDetailsCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent GetTransactionDetailsCompleted(Me, New GetTransactionDetailsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The widest request here, with twenty-seven string arguments. With Wrapped style each one
        ''' becomes a child element named after its parameter, so the exact spelling of names such
        ''' as MerchZIP or UserId is part of the request format.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CCSale", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CCSale(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String) As CCSaleDebitResponse
            ' The array order must match the declaration exactly. With this many adjacent strings,
            ' swapping two still compiles but sends each value under the other's element.
            Dim results() As Object = Me.Invoke("CCSale", New Object() {MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData})
            Return CType(results(0),CCSaleDebitResponse)
        End Function
        
        Public Overloads Sub CCSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String)
            Me.CCSaleAsync(MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the sale asynchronously using the same twenty-seven-value array as CCSale.
        ''' </summary>
        Public Overloads Sub CCSaleAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String, ByVal userState As Object)
            If (Me.CCSaleOperationCompleted Is Nothing) Then
                Me.CCSaleOperationCompleted = AddressOf Me.OnCCSaleOperationCompleted
            End If
            Me.InvokeAsync("CCSale", New Object() {MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData}, Me.CCSaleOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CCSaleCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCCSaleOperationCompleted(ByVal arg As Object)
            If (Not (Me.CCSaleCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CCSaleCompleted(Me, New CCSaleCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Takes the same twenty-seven arguments as CCSale but is a separate operation that returns
        ''' CCSaleDebitResponseRSP.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresources.com/webservices/CCSaleRSP", RequestNamespace:="http://www.paymentresources.com/webservices/", ResponseNamespace:="http://www.paymentresources.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function CCSaleRSP(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String) As CCSaleDebitResponseRSP
            ' Only the operation name and the result cast differ from CCSale.
            Dim results() As Object = Me.Invoke("CCSaleRSP", New Object() {MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData})
            Return CType(results(0),CCSaleDebitResponseRSP)
        End Function
        
        Public Overloads Sub CCSaleRSPAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String)
            Me.CCSaleRSPAsync(MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData, Nothing)
        End Sub
        
        ''' <summary>
        ''' Starts the call asynchronously using its own callback field and event.
        ''' </summary>
        Public Overloads Sub CCSaleRSPAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal Amount As String, ByVal TaxIndicator As String, ByVal SaleTaxAmount As String, ByVal PONumber As String, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal Expiration As String, ByVal CVV2 As String, ByVal RefID As String, ByVal Address As String, ByVal ZipCode As String, ByVal PaymentDesc As String, ByVal MerchZIP As String, ByVal MerchCustPNum As String, ByVal MCC As String, ByVal InstallmentNum As String, ByVal InstallmentOf As String, ByVal POSInd As String, ByVal POSConditionCode As String, ByVal EComInd As String, ByVal AuthCharInd As String, ByVal CardCertData As String, ByVal CAVVData As String, ByVal UserId As String, ByVal TrackData As String, ByVal userState As Object)
            If (Me.CCSaleRSPOperationCompleted Is Nothing) Then
                Me.CCSaleRSPOperationCompleted = AddressOf Me.OnCCSaleRSPOperationCompleted
            End If
            Me.InvokeAsync("CCSaleRSP", New Object() {MerchantID, RegKey, Amount, TaxIndicator, SaleTaxAmount, PONumber, CardNumber, CardHolderName, Expiration, CVV2, RefID, Address, ZipCode, PaymentDesc, MerchZIP, MerchCustPNum, MCC, InstallmentNum, InstallmentOf, POSInd, POSConditionCode, EComInd, AuthCharInd, CardCertData, CAVVData, UserId, TrackData}, Me.CCSaleRSPOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Raises CCSaleRSPCompleted only when a handler is attached.
        ''' </summary>
        Private Sub OnCCSaleRSPOperationCompleted(ByVal arg As Object)
            If (Not (Me.CCSaleRSPCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent CCSaleRSPCompleted(Me, New CCSaleRSPCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base method only to forward to it. The userState must be the same object
        ''' passed to an Async overload for that call to be the one cancelled.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
            ' A Nothing address returns False before any parsing, so the constructor and the Url
            ' setter can pass an unset address.
            If ((url Is Nothing)  _
                        OrElse (url Is String.Empty)) Then
                Return false
            End If
            ' New Uri needs an absolute address. A relative or malformed string throws from here,
            ' and the exception reaches the constructor or the Url setter that called this
            ' function.
            Dim wsUri As System.Uri = New System.Uri(url)
            ' Both tests must pass. The port test excludes ports below 1024, such as the default
            ' 80 and 443.
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
