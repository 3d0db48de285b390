Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.SignificantEvents

' Card payments (178): the program (113's business model, 178's payment screen) makes a MITAREXProcessEtran
' and hands the card sale to WebSvcPost, which names the card's vendor, looks in the database for an earlier
' sale of the same payment, reads the vendor settings and only then posts the sale and reads the answer onto
' the transaction. The EPM database object (170) opens only through Windows calls, so the post is followed to
' that lookup: the tests take the step before it and the rules that need no database.
Public Class PaymentProcessingTests

    Private ReadOnly misc As New MITAREXMisc()
    Private ReadOnly odbc As New NGEPMCDB()
    Private ReadOnly sigEvents As New MITAREXSigEvents()

    Public Sub New()
        misc.SilentMode = True
    End Sub

    ' A swiped card sale through the program's entry: the vendor's name is taken from the card's vendor, then
    ' the earlier-sale lookup needs the database; without an open database object it fails, so no sale is
    ' posted and no answer lands on the transaction.
    <Fact>
    Public Sub CardSaleIsNamedThenStopsAtTheEarlierSaleLookup()
        Dim etran As New NGEPMCETransaction(misc, odbc, sigEvents)
        With etran
            .NewETransaction = True
            .PayMethod = PayMethods.mmCreditCard
            .ETranType = ETranTypes.mmETranTypeSale
            .Vendor = ETVendors.mmVisa
            .ID = "REF-0178"
            .Amount = 25.5D
            .CardNbr = "4111111111111111"
            .CardholderName = "JANE DOE"
            .ExpMonth = "12"
            .ExpYear = Now.AddYears(2).ToString("yy")
        End With
        Dim oProcess As New MITAREXProcessEtran(misc, odbc, sigEvents)
        oProcess.WebSvcPost(etran)

        Assert.Equal("Visa", etran.VendorName)
        Assert.True(String.IsNullOrEmpty(etran.Status))
        Assert.True(String.IsNullOrEmpty(etran.AuthCode))
        Assert.True(String.IsNullOrEmpty(etran.CCVendorIDNbr))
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
