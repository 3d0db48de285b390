Namespace ACHProcessing
<System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1"),  _
 System.Diagnostics.DebuggerStepThroughAttribute(),  _
 System.ComponentModel.DesignerCategoryAttribute("code"),  _
 System.Web.Services.WebServiceBindingAttribute(Name:="CheckVerifySoap", [Namespace]:="http://www.paymentresource.com/webservices/")>  _
Public Class CheckVerify
    Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
    
    Private ACHCreditOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHDebitOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHRecurringOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVerifyOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVerifyCreditOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVerifyDebitOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHTransactionStatusOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVoidTransactionOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVerifyDebitRecurringOperationCompleted As System.Threading.SendOrPostCallback
    
    Private ACHVerifyRecurringOperationCompleted As System.Threading.SendOrPostCallback
    
    Private useDefaultCredentialsSetExplicitly As Boolean
    
    Public Sub New()
        MyBase.New
        Me.Url = My.MySettings.Default.GalraNo_Epm_Components_PaymentProcessing_com_primerchants_webservices_CheckVerify
        If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
            Me.UseDefaultCredentials = true
            Me.useDefaultCredentialsSetExplicitly = false
        Else
            Me.useDefaultCredentialsSetExplicitly = true
        End If
    End Sub
    
    Public Shadows Property Url() As String
        Get
            Return MyBase.Url
        End Get
        Set
            If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                        AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                        AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                MyBase.UseDefaultCredentials = false
            End If
            MyBase.Url = value
        End Set
    End Property
    
    Public Shadows Property UseDefaultCredentials() As Boolean
        Get
            Return MyBase.UseDefaultCredentials
        End Get
        Set
            MyBase.UseDefaultCredentials = value
            Me.useDefaultCredentialsSetExplicitly = true
        End Set
    End Property
    
    Public Event ACHCreditCompleted As ACHCreditCompletedEventHandler
    
    Public Event ACHDebitCompleted As ACHDebitCompletedEventHandler
    
    Public Event ACHRecurringCompleted As ACHRecurringCompletedEventHandler
    
    Public Event ACHVerifyCompleted As ACHVerifyCompletedEventHandler
    
    Public Event ACHVerifyCreditCompleted As ACHVerifyCreditCompletedEventHandler
    
    Public Event ACHVerifyDebitCompleted As ACHVerifyDebitCompletedEventHandler
    
    Public Event ACHTransactionStatusCompleted As ACHTransactionStatusCompletedEventHandler
    
    Public Event ACHVoidTransactionCompleted As ACHVoidTransactionCompletedEventHandler
    
    Public Event ACHVerifyDebitRecurringCompleted As ACHVerifyDebitRecurringCompletedEventHandler
    
    Public Event ACHVerifyRecurringCompleted As ACHVerifyRecurringCompletedEventHandler
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHCredit", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHCredit(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHCredit", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String)
        Me.ACHCreditAsync(MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description, Nothing)
    End Sub
    
    Public Overloads Sub ACHCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String, ByVal userState As Object)
        If (Me.ACHCreditOperationCompleted Is Nothing) Then
            Me.ACHCreditOperationCompleted = AddressOf Me.OnACHCreditOperationCompleted
        End If
        Me.InvokeAsync("ACHCredit", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description}, Me.ACHCreditOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHCreditOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHCreditCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHCreditCompleted(Me, New ACHCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHDebit", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHDebit(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHDebit", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHDebitAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String)
        Me.ACHDebitAsync(MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description, Nothing)
    End Sub
    
    Public Overloads Sub ACHDebitAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal Name As String, ByVal Address As String, ByVal ZipCode As String, ByVal ProcessDate As String, ByVal checkType As CheckType, ByVal Description As String, ByVal userState As Object)
        If (Me.ACHDebitOperationCompleted Is Nothing) Then
            Me.ACHDebitOperationCompleted = AddressOf Me.OnACHDebitOperationCompleted
        End If
        Me.InvokeAsync("ACHDebit", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, Name, Address, ZipCode, ProcessDate, checkType, Description}, Me.ACHDebitOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHDebitOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHDebitCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHDebitCompleted(Me, New ACHDebitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHRecurring", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHRecurring(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType) As RecurringStatus
        Dim results() As Object = Me.Invoke("ACHRecurring", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, Name, Address, City, State, ZipCode, Phone, checkType})
        Return CType(results(0),RecurringStatus)
    End Function
    
    Public Overloads Sub ACHRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType)
        Me.ACHRecurringAsync(MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, Name, Address, City, State, ZipCode, Phone, checkType, Nothing)
    End Sub
    
    Public Overloads Sub ACHRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType, ByVal userState As Object)
        If (Me.ACHRecurringOperationCompleted Is Nothing) Then
            Me.ACHRecurringOperationCompleted = AddressOf Me.OnACHRecurringOperationCompleted
        End If
        Me.InvokeAsync("ACHRecurring", New Object() {MerchantID, RegKey, RefID, Amount, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, Name, Address, City, State, ZipCode, Phone, checkType}, Me.ACHRecurringOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHRecurringOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHRecurringCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHRecurringCompleted(Me, New ACHRecurringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVerify", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVerify(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal accountType As AccountType, ByVal checkType As CheckType) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHVerify", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, accountType, checkType})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHVerifyAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal accountType As AccountType, ByVal checkType As CheckType)
        Me.ACHVerifyAsync(MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, accountType, checkType, Nothing)
    End Sub
    
    Public Overloads Sub ACHVerifyAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal accountType As AccountType, ByVal checkType As CheckType, ByVal userState As Object)
        If (Me.ACHVerifyOperationCompleted Is Nothing) Then
            Me.ACHVerifyOperationCompleted = AddressOf Me.OnACHVerifyOperationCompleted
        End If
        Me.InvokeAsync("ACHVerify", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, accountType, checkType}, Me.ACHVerifyOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVerifyOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVerifyCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVerifyCompleted(Me, New ACHVerifyCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVerifyCredit", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVerifyCredit(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHVerifyCredit", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHVerifyCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType)
        Me.ACHVerifyCreditAsync(MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType, Nothing)
    End Sub
    
    Public Overloads Sub ACHVerifyCreditAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType, ByVal userState As Object)
        If (Me.ACHVerifyCreditOperationCompleted Is Nothing) Then
            Me.ACHVerifyCreditOperationCompleted = AddressOf Me.OnACHVerifyCreditOperationCompleted
        End If
        Me.InvokeAsync("ACHVerifyCredit", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType}, Me.ACHVerifyCreditOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVerifyCreditOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVerifyCreditCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVerifyCreditCompleted(Me, New ACHVerifyCreditCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVerifyDebit", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVerifyDebit(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHVerifyDebit", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHVerifyDebitAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType)
        Me.ACHVerifyDebitAsync(MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType, Nothing)
    End Sub
    
    Public Overloads Sub ACHVerifyDebitAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal ProcessDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType, ByVal userState As Object)
        If (Me.ACHVerifyDebitOperationCompleted Is Nothing) Then
            Me.ACHVerifyDebitOperationCompleted = AddressOf Me.OnACHVerifyDebitOperationCompleted
        End If
        Me.InvokeAsync("ACHVerifyDebit", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, ProcessDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType}, Me.ACHVerifyDebitOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVerifyDebitOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVerifyDebitCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVerifyDebitCompleted(Me, New ACHVerifyDebitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHTransactionStatus", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHTransactionStatus(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHTransactionStatus", New Object() {MerchantID, RegKey, TransID})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHTransactionStatusAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String)
        Me.ACHTransactionStatusAsync(MerchantID, RegKey, TransID, Nothing)
    End Sub
    
    Public Overloads Sub ACHTransactionStatusAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal userState As Object)
        If (Me.ACHTransactionStatusOperationCompleted Is Nothing) Then
            Me.ACHTransactionStatusOperationCompleted = AddressOf Me.OnACHTransactionStatusOperationCompleted
        End If
        Me.InvokeAsync("ACHTransactionStatus", New Object() {MerchantID, RegKey, TransID}, Me.ACHTransactionStatusOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHTransactionStatusOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHTransactionStatusCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHTransactionStatusCompleted(Me, New ACHTransactionStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVoidTransaction", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVoidTransaction(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHVoidTransaction", New Object() {MerchantID, RegKey, TransID})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHVoidTransactionAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String)
        Me.ACHVoidTransactionAsync(MerchantID, RegKey, TransID, Nothing)
    End Sub
    
    Public Overloads Sub ACHVoidTransactionAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal TransID As String, ByVal userState As Object)
        If (Me.ACHVoidTransactionOperationCompleted Is Nothing) Then
            Me.ACHVoidTransactionOperationCompleted = AddressOf Me.OnACHVoidTransactionOperationCompleted
        End If
        Me.InvokeAsync("ACHVoidTransaction", New Object() {MerchantID, RegKey, TransID}, Me.ACHVoidTransactionOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVoidTransactionOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVoidTransactionCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVoidTransactionCompleted(Me, New ACHVoidTransactionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVerifyDebitRecurring", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVerifyDebitRecurring(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType, ByVal RecurringID As Integer) As CheckStatus
        Dim results() As Object = Me.Invoke("ACHVerifyDebitRecurring", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType, RecurringID})
        Return CType(results(0),CheckStatus)
    End Function
    
    Public Overloads Sub ACHVerifyDebitRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType, ByVal RecurringID As Integer)
        Me.ACHVerifyDebitRecurringAsync(MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType, RecurringID, Nothing)
    End Sub
    
    Public Overloads Sub ACHVerifyDebitRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal SettlementDate As String, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address1 As String, ByVal Address2 As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal PhoneNumber As String, ByVal checkType As CheckType, ByVal RecurringID As Integer, ByVal userState As Object)
        If (Me.ACHVerifyDebitRecurringOperationCompleted Is Nothing) Then
            Me.ACHVerifyDebitRecurringOperationCompleted = AddressOf Me.OnACHVerifyDebitRecurringOperationCompleted
        End If
        Me.InvokeAsync("ACHVerifyDebitRecurring", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, SettlementDate, DriveLicenseNo, DriveLicenseState, Name, Address1, Address2, City, State, ZipCode, PhoneNumber, checkType, RecurringID}, Me.ACHVerifyDebitRecurringOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVerifyDebitRecurringOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVerifyDebitRecurringCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVerifyDebitRecurringCompleted(Me, New ACHVerifyDebitRecurringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.paymentresource.com/webservices/ACHVerifyRecurring", RequestNamespace:="http://www.paymentresource.com/webservices/", ResponseNamespace:="http://www.paymentresource.com/webservices/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
    Public Function ACHVerifyRecurring(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType, ByVal fullAmountVerify As Boolean) As RecurringStatus
        Dim results() As Object = Me.Invoke("ACHVerifyRecurring", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, DriveLicenseNo, DriveLicenseState, Name, Address, City, State, ZipCode, Phone, checkType, fullAmountVerify})
        Return CType(results(0),RecurringStatus)
    End Function
    
    Public Overloads Sub ACHVerifyRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType, ByVal fullAmountVerify As Boolean)
        Me.ACHVerifyRecurringAsync(MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, DriveLicenseNo, DriveLicenseState, Name, Address, City, State, ZipCode, Phone, checkType, fullAmountVerify, Nothing)
    End Sub
    
    Public Overloads Sub ACHVerifyRecurringAsync(ByVal MerchantID As String, ByVal RegKey As String, ByVal NctID As String, ByVal RefID As String, ByVal Amount As Decimal, ByVal CheckNo As String, ByVal TransRoute As String, ByVal BankAccountNo As String, ByVal BankAccountType As AccountType, ByVal NextProcessDate As String, ByVal NumOfDebits As Integer, ByVal BillingCycle As BillingCycles, ByVal DriveLicenseNo As String, ByVal DriveLicenseState As String, ByVal Name As String, ByVal Address As String, ByVal City As String, ByVal State As String, ByVal ZipCode As String, ByVal Phone As String, ByVal checkType As CheckType, ByVal fullAmountVerify As Boolean, ByVal userState As Object)
        If (Me.ACHVerifyRecurringOperationCompleted Is Nothing) Then
            Me.ACHVerifyRecurringOperationCompleted = AddressOf Me.OnACHVerifyRecurringOperationCompleted
        End If
        Me.InvokeAsync("ACHVerifyRecurring", New Object() {MerchantID, RegKey, NctID, RefID, Amount, CheckNo, TransRoute, BankAccountNo, BankAccountType, NextProcessDate, NumOfDebits, BillingCycle, DriveLicenseNo, DriveLicenseState, Name, Address, City, State, ZipCode, Phone, checkType, fullAmountVerify}, Me.ACHVerifyRecurringOperationCompleted, userState)
    End Sub
    
    Private Sub OnACHVerifyRecurringOperationCompleted(ByVal arg As Object)
        If (Not (Me.ACHVerifyRecurringCompletedEvent) Is Nothing) Then
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent ACHVerifyRecurringCompleted(Me, New ACHVerifyRecurringCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End If
    End Sub
    
    Public Shadows Sub CancelAsync(ByVal userState As Object)
        MyBase.CancelAsync(userState)
    End Sub
    
    Private Function IsLocalFileSystemWebService(ByVal url As String) As Boolean
        If ((url Is Nothing)  _
                    OrElse (url Is String.Empty)) Then
            Return false
        End If
        Dim wsUri As System.Uri = New System.Uri(url)
        If ((wsUri.Port >= 1024)  _
                    AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
            Return true
        End If
        Return false
    End Function
End Class

End Namespace
