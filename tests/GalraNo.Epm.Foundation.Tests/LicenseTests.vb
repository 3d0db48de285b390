Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.Licensing.License

''' <summary>
''' 141 ZENREROLicense as the EPM components hold it (New(misc, odbc)): the licence check that stays in
''' force, and the product/limit catalogue it checks against.
''' </summary>
Public Class LicenseTests

    <Fact>
    Public Sub ValidateLicense_RefusesAProductWithoutAStoredLicenceAndReportsIt()
        Dim sLog As String = Path.Combine(Path.GetTempPath(), "epm-foundation-license-" & Guid.NewGuid().ToString("N") & ".log")
        Dim oMisc As New MITAREXMisc
        oMisc.SilentMode = True
        oMisc.ErrorLogfile = sLog
        Dim oODBC As New NGEPMCDB
        oODBC.MMMisc = oMisc
        Dim oLicense As New ZENREROLicense(oMisc, oODBC)

        Dim bValid As Boolean = oLicense.ValidateLicense(Product.ngEPM)
        oLicense.ProcessValidateID(bValid)

        Assert.False(bValid)
        Assert.False(oLicense.Definitions.Products(Product.ngEPM).ValidLicense)
        ' A silent session logs the reason (one event) instead of showing it.
        Assert.Contains("<event><datetime>", File.ReadAllText(sLog))
    End Sub

    <Fact>
    Public Sub DecryptLicense_RefusesAKeyThatIsEmptyOrDoesNotDecrypt()
        Dim oLicense As New ZENREROLicense(New MITAREXMisc, New NGEPMCDB)

        Assert.Equal(CInt(ZENREROLicense.DecryptCodes.ngFailedDecryption), oLicense.DecryptLicense(String.Empty))
        Assert.Equal(CInt(ZENREROLicense.DecryptCodes.ngFailedDecryption), oLicense.DecryptLicense("not a licence"))
        Assert.Equal(Product.ngUndefined, oLicense.ProductIndex)
    End Sub

    <Fact>
    Public Sub Catalogue_ListsEachProductsLimitsByWholeNumber()
        Dim oLicense As New ZENREROLicense(New MITAREXMisc, New NGEPMCDB)
        Dim sEpmLimits As String = oLicense.Definitions.Products(Product.ngEPM).ProductLimits

        Assert.Equal("EPM", oLicense.Definitions.Products(Product.ngEPM).ProductID)
        Assert.True(oLicense.LimitUsed(Limit.ngEPMUser, sEpmLimits))
        Assert.True(oLicense.LimitUsed(Limit.ngEPMProvider, sEpmLimits))
        Assert.False(oLicense.LimitUsed(Limit.ngEMRUser, sEpmLimits))
        ' ",2," is in the list; 20 (ngEMRWorkstation) is not, though "2" is part of 12 and 22.
        Assert.False(oLicense.LimitUsed(Limit.ngEMRWorkstation, sEpmLimits))
    End Sub

    <Fact>
    Public Sub GetName_NamesAWorkstationByItsOwnID()
        Dim oLicense As New ZENREROLicense(New MITAREXMisc, New NGEPMCDB)

        Assert.Equal(LimitType.ngWorkstation, oLicense.Definitions.Limits(Limit.ngEPMWorkstation).LimitType)
        Assert.Equal("FRONTDESK1", oLicense.GetName(Limit.ngEPMWorkstation, "FRONTDESK1"))
    End Sub

End Class
