' Completion delegates for the generated CheckVerify SOAP client, in the generated form (one per *Async
' call); the proxy's Reference.vb holds the matching *CompletedEventArgs.
Namespace ACHProcessing

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHCreditCompletedEventHandler(ByVal sender As Object, ByVal e As ACHCreditCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHDebitCompletedEventHandler(ByVal sender As Object, ByVal e As ACHDebitCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHRecurringCompletedEventHandler(ByVal sender As Object, ByVal e As ACHRecurringCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVerifyCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVerifyCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVerifyCreditCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVerifyCreditCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVerifyDebitCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVerifyDebitCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHTransactionStatusCompletedEventHandler(ByVal sender As Object, ByVal e As ACHTransactionStatusCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVoidTransactionCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVoidTransactionCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVerifyDebitRecurringCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVerifyDebitRecurringCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ACHVerifyRecurringCompletedEventHandler(ByVal sender As Object, ByVal e As ACHVerifyRecurringCompletedEventArgs)

    ''' <summary>
    ''' Check kind sent with each ACH call (schema enum, sent by name); same order as ETCheckType.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresource.com/webservices/")>  _
    Public Enum CheckType
        Personal
        Business
    End Enum

    ''' <summary>
    ''' Bank account kind sent with each ACH call (schema enum, sent by name); same order as ETAcctType.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresource.com/webservices/")>  _
    Public Enum AccountType
        Checking
        Savings
    End Enum

    ''' <summary>
    ''' Debit cycle of a recurring ACH plan (schema enum, sent by name).
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresource.com/webservices/")>  _
    Public Enum BillingCycles
        Weekly
        Monthly
    End Enum

End Namespace
