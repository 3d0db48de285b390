Imports Xunit
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Claims.Data
Imports GalraNo.Epm.Components.Claims.Misc

' Claim code tables: the short codes the electronic claim carries for each edit severity,
' insurance type, claim type and billing provider secondary ID qualifier.
Public Class ClaimMiscTests

    <Fact>
    Public Sub ClaimValuesMapToTheirClaimCodes()
        Dim objMisc As New MITAREXClaimMisc
        Assert.Equal("09", objMisc.ClaimType(ClaimTypeEnum.ngClaimTypeSelfpay))
        Assert.Equal("FI", objMisc.ClaimType(ClaimTypeEnum.ngClaimTypeFedEmpPrg))
        Assert.Equal("41", objMisc.InsuranceType(InsuranceTypeEnum.ngInsTypeMedicareSecBlackLung))
        Assert.Equal("edit only", objMisc(ClaimEditSeverity.ngCEEditOnly))
        Assert.Equal("TJ", objMisc.BillingProvSecID(BillingProvSecIDQual.ngBillingProvSecIDQualTaxpayerIDNbr))
    End Sub

    <Fact>
    Public Sub UnknownValuesThrowExceptForSecondaryIDQualifier()
        Dim objMisc As New MITAREXClaimMisc
        Assert.Throws(Of ArgumentException)(Function() objMisc(CType(99, ClaimEditSeverity)))
        Assert.Throws(Of ArgumentException)(Function() objMisc.ClaimType(CType(0, ClaimTypeEnum)))
        Assert.Throws(Of ArgumentException)(Function() objMisc.InsuranceType(CType(0, InsuranceTypeEnum)))
        Assert.Null(objMisc.BillingProvSecID(CType(99, BillingProvSecIDQual)))
    End Sub
End Class
