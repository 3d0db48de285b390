Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Shared.Licensing.License

''' <summary>
''' 141 ZENREROLicense as the EPM components hold it (New(misc, odbc)): the licence check that stays in
''' force, and the product/limit catalogue it checks against.
''' </summary>
Public Class LicenseTests

    ' The sign-on's licence check on the EPM database: a product with no stored licence, and one whose stored key does not
    ' decrypt, are refused with the reason shown.
    <Fact>
    Public Sub ValidateLicense_RefusesAProductWithoutAValidStoredLicenceAndShowsWhy()
        Using session As New EpmSession(93506, "9356", "93506")
            session.Exec("DELETE FROM license_mstr WHERE product_id = 'ICSRS'")
            session.Exec("INSERT INTO license_mstr (product_id, license_key) VALUES ('ICSRS', 'not a licence')")
            Try
                Dim oLicense As New ZENREROLicense(session.Misc, session.Odbc)
                Dim bEpm, bScanning As Boolean
                Dim shown = EpmSession.Shown(Sub()
                                                 bEpm = oLicense.ValidateLicense(Product.ngEPM)
                                                 oLicense.ProcessValidateID(bEpm)
                                                 bScanning = oLicense.ValidateLicense(Product.ngICSRemoteScanning)
                                                 oLicense.ProcessValidateID(bScanning)
                                             End Sub)
                Assert.False(bEpm)
                Assert.False(bScanning)
                Assert.Equal({"There is no license for product " & CInt(Product.ngEPM) & ".", "The license for Doc Mgmt Remote Scanning Server is not valid."}, shown)
            Finally
                session.Exec("DELETE FROM license_mstr WHERE product_id = 'ICSRS'")
            End Try
        End Using
    End Sub

    ' A workstation recorded against a limit (license_detail) is added and removed; while the product's licence is
    ' refused, the recorded ID does not pass ValidateID.
    <Fact>
    Public Sub LicenseDetail_IsRecordedAndRemovedAndPassesNoCheckWithoutALicence()
        Using session As New EpmSession(93506, "9356", "93506")
            Dim oLicense As New ZENREROLicense(session.Misc, session.Odbc)
            Dim count = Function() session.Local.ExecuteScalar("SELECT count(*) FROM license_detail WHERE detail_id = 'EPMCORE-T35'")
            Dim bValid As Boolean = True
            Try
                Assert.True(oLicense.AddLicenseDetail(Product.ngICSRemoteScanning, Limit.ngICSRemoteScanningWorkstation, "EPMCORE-T35"))
                Assert.Equal(1D, count())
                EpmSession.Shown(Sub() bValid = oLicense.ValidateID(Product.ngICSRemoteScanning, Limit.ngICSRemoteScanningWorkstation, "EPMCORE-T35"))
                Assert.False(bValid)
                Assert.True(oLicense.DeleteLicenseDetail(Product.ngICSRemoteScanning, Limit.ngICSRemoteScanningWorkstation, "EPMCORE-T35"))
                Assert.Equal(0D, count())
            Finally
                session.Exec("DELETE FROM license_detail WHERE detail_id = 'EPMCORE-T35'")
            End Try
        End Using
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
