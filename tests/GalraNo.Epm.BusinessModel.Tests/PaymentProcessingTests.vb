Imports System.Reflection
Imports CardPaymentGateway
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.PaymentProcessing.CCProcessing
Imports GalraNo.Epm.Components.SignificantEvents

' Card payments (178): MITAREXProcessEtran posts an electronic transaction to the card gateway through
' its generated CreditCard client, at the address the part's CreditCard setting names (here the
' stand-in gateway on 127.0.0.1; under the xunit console Mono reads application settings from the
' runner's own config, so the test sets the value in the part's settings object), and reads the
' answer onto the transaction. The EPM database object
' (170) opens only through Windows calls, so the steps around the post that read preferences or save
' rows stop there; the tests take the post itself (WebSvcPostSale, which WebSvcPost runs once the
' vendor settings are read) and the rules that need no database.
Public Class PaymentProcessingTests
    Implements IDisposable

    Private ReadOnly gateway As New CardGatewayServer(18478)
    Private ReadOnly misc As New MITAREXMisc()
    Private ReadOnly odbc As New NGEPMCDB()
    Private ReadOnly sigEvents As New MITAREXSigEvents()

    Public Sub New()
        misc.SilentMode = True
        gateway.Start()
        Dim settingsType = GetType(MITAREXProcessEtran).Assembly.GetType("GalraNo.Epm.Components.PaymentProcessing.My.MySettings")
        Dim settings = CType(settingsType.GetProperty("Default").GetValue(Nothing), System.Configuration.ApplicationSettingsBase)
        settings("GalraNo_Epm_Components_PaymentProcessing_com_primerchants_webservices_CreditCard") = gateway.BaseUrl & "creditcard.asmx"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gateway.Dispose()
    End Sub

    Private Function CardSale(sCardNbr As String) As NGEPMCETransaction
        Dim etran As New NGEPMCETransaction(misc, odbc, sigEvents)
        With etran
            .NewETransaction = True
            .PayMethod = PayMethods.mmCreditCard
            .ETranType = ETranTypes.mmETranTypeSale
            .MerchantID = "M100"
            .RegKeyID = "K100"
            .ID = "REF-0178"
            .Amount = 25.5D
            .CardNbr = sCardNbr
            .CardholderName = "JANE DOE"
            .ExpMonth = "12"
            .ExpYear = Now.AddYears(2).ToString("yy")
            .ZipCode = "12345"
        End With
        Return etran
    End Function

    Private Sub PostSale(etran As NGEPMCETransaction)
        Dim oProcess As New MITAREXProcessEtran(misc, odbc, etran, sigEvents)
        Dim args As Object() = {etran}
        GetType(MITAREXProcessEtran).GetMethod("WebSvcPostSale", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oProcess, args)
    End Sub

    ' An authorized card sale: the request reaches the gateway with the transaction's reference, and
    ' the answer's status, authorization code, vendor transaction number and message land on the etran.
    <Fact>
    Public Sub CardSaleIsPostedAndTheGatewaysAnswerRead()
        Dim etran = CardSale("4111111111111111")
        PostSale(etran)

        Assert.Equal({"REF-0178"}, gateway.Received)
        Assert.Equal(CStr(CInt(StatusCode.Authorized)), etran.Status)
        Assert.Equal("1001", etran.CCVendorIDNbr)
        Assert.Equal(6, etran.AuthCode.Length)
        Assert.Equal("Approved", etran.Message)
        Assert.Equal(25.5D, etran.Amount)
    End Sub

    ' A declined sale keeps only the status: no authorization code or vendor number is taken.
    <Fact>
    Public Sub DeclinedCardSaleKeepsOnlyTheStatus()
        Dim etran = CardSale("4111111111111112")
        PostSale(etran)

        Assert.Equal(CStr(CInt(StatusCode.Declined)), etran.Status)
        Assert.True(String.IsNullOrEmpty(etran.AuthCode))
        Assert.True(String.IsNullOrEmpty(etran.CCVendorIDNbr))
    End Sub

    ' Started from the program's entry, the post first looks for an earlier sale of the same payment
    ' in the database; without an open database object that lookup fails and nothing is sent.
    <Fact>
    Public Sub PostWithoutTheDatabaseSendsNothing()
        Dim etran = CardSale("4111111111111111")
        Dim oProcess As New MITAREXProcessEtran(misc, odbc, sigEvents)
        oProcess.WebSvcPost(etran)

        Assert.Empty(gateway.Received)
        Assert.True(String.IsNullOrEmpty(etran.AuthCode))
    End Sub

    ' The card kind comes from the first digit, and the number's length must fit it.
    <Fact>
    Public Sub CardTypeFollowsFirstDigitAndLength()
        Dim oProcess As New MITAREXProcessEtran(misc, odbc, sigEvents)
        Dim etran As New NGEPMCETransaction(misc, odbc, sigEvents)

        Assert.Equal(CInt(ETVendors.mmVisa), oProcess.GetCardType("4111111111111111", etran))
        Assert.Equal("Visa", etran.VendorName)
        Assert.Equal(CInt(ETVendors.mmAmericanExpress), oProcess.GetCardType("378282246310005", etran))
        Assert.Equal("AmericanExpress", etran.VendorName)
        Assert.Equal(0, oProcess.GetCardType("4222222222222", etran))
        Assert.True(String.IsNullOrEmpty(etran.VendorName))
        Assert.Equal(0, oProcess.GetCardType("9111111111111111", etran))
    End Sub

End Class
