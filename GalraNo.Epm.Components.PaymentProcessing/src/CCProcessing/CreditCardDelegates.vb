' Completion delegates for the generated CreditCard SOAP client, in the generated form (one per *Async
' call); the proxy's Reference.vb holds the matching *CompletedEventArgs.
Namespace CCProcessing

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CloseBatchCompletedEventHandler(ByVal sender As Object, ByVal e As CloseBatchCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub ReleaseBatchCompletedEventHandler(ByVal sender As Object, ByVal e As ReleaseBatchCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardAutoSettleCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardAutoSettleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardSaleCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardSaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DebitCardSaleCompletedEventHandler(ByVal sender As Object, ByVal e As DebitCardSaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardSaleUserCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardSaleUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardVoiceAuthorizationCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardVoiceAuthorizationCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardVoiceAuthorizationUserCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardVoiceAuthorizationUserCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub BlindCreditCompletedEventHandler(ByVal sender As Object, ByVal e As BlindCreditCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardCreditCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardCreditCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub DebitCardCreditCompletedEventHandler(ByVal sender As Object, ByVal e As DebitCardCreditCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VoidCreditCardSaleCompletedEventHandler(ByVal sender As Object, ByVal e As VoidCreditCardSaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub VoidDebitCardSaleCompletedEventHandler(ByVal sender As Object, ByVal e As VoidDebitCardSaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetBankCardDebitStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetBankCardDebitStatusCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetBankCardCreditStatusCompletedEventHandler(ByVal sender As Object, ByVal e As GetBankCardCreditStatusCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardSaleAllCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardSaleAllCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CreditCardSaleAllRSPCompletedEventHandler(ByVal sender As Object, ByVal e As CreditCardSaleAllRSPCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub GetTransactionDetailsCompletedEventHandler(ByVal sender As Object, ByVal e As GetTransactionDetailsCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CCSaleCompletedEventHandler(ByVal sender As Object, ByVal e As CCSaleCompletedEventArgs)

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.1")>  _
    Public Delegate Sub CCSaleRSPCompletedEventHandler(ByVal sender As Object, ByVal e As CCSaleRSPCompletedEventArgs)

    ''' <summary>
    ''' Card status the gateway returns in each settle/sale/status reply (schema enum, sent by name).
    ''' The order follows ETTFCCStatusCodes, which names the same replies.
    ''' </summary>
    <System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://www.paymentresources.com/webservices/")>  _
    Public Enum StatusCode
        Settled
        Authorized
        Declined
        Voided
        Canceled
        Qued
    End Enum

End Namespace
