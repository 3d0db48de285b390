Imports Xunit
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment

' The 837 segment builders on their own: each is filled as the claim builder fills it and read
' back through its segment interface, which is how the element text is produced.
Public Class SbrSegmentTests

    <Fact>
    Public Sub SubscriberPrintsCodedElementsInOrderAndDropsTrailingEmpties()
        Dim objSub As New SBR.NGEPMCSBRSubscriber
        objSub.PayerRespSeqNbr = SBR.NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrPrim
        objSub.IndividualRelateCd = SBR.NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode.mmSBRSubscriberIndividualRelatCodeSelf
        objSub.GroupName = "GRP"
        Dim objSeg As SBR._NGEPMISBRSegment = objSub

        Assert.Equal("P*18**GRP", objSeg("*"))

        objSub.BenefitsCoordCode = SBR.NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesCOB
        objSub.ClaimFilingIndCd = SBR.NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCommercial
        Assert.Equal("P*18**GRP**1***CI", objSeg("*"))
    End Sub

    <Fact>
    Public Sub OtherSubscriberRejectsUnknownPayerSequenceCode()
        Dim objSeg As SBR._NGEPMISBRSegment = New SBR.NGEPMCSBROtherSubscriber
        objSeg.SBR01 = "S"
        Assert.Equal("S", objSeg.SBR01)
        Assert.Throws(Of ArgumentException)(Sub() objSeg.SBR01 = "X")
    End Sub
End Class

Public Class HiSegmentTests

    <Fact>
    Public Sub PrincipalProcedurePrintsOneCompositeWithoutName()
        Dim objProc As New HI.NGEPMCHIPrincipalProcedure
        objProc.QualCode1 = HI.NGEPMCHISegments.HIPrincipalProcQualCode.mmHIPrincipalProcQualCodeHealthCare
        objProc.IndustryCode1 = "123"
        Dim objSeg As HI._NGEPMIHISegment = objProc

        Assert.Equal("BP:123", objSeg("*", ":"))

        objProc.DateTimeFormat = "D8"
        objProc.DateTimePeriod = "20240105"
        Assert.Equal("BP:123:D8:20240105", objSeg("*", ":"))
    End Sub
End Class

Public Class AmtSegmentTests

    <Fact>
    Public Sub CobAmountsCarryTheirQualifiers()
        Dim colAmt As New AMT.NGEPMCAMTSegments
        Dim objPayer As AMT._NGEPMIAMTSegment = colAmt.AddCobPayer()
        Dim objCare As AMT._NGEPMIAMTSegment = colAmt.AddCarePaid100()
        objPayer.AMT02 = "25.00"

        Assert.Equal("D", objPayer.AMT01)
        Assert.Equal("25.00", objPayer.AMT02)
        Assert.Equal("KF", objCare.AMT01)
    End Sub
End Class

Public Class Sv3SegmentTests

    <Fact>
    Public Sub DentalServiceWritesPointerNumberAndStripsEmptyTail()
        Dim objSvc As New SV3.NGEPMCSV3Service
        objSvc.ProductID = "D2140"
        objSvc.MonetaryAmount = "100"
        Dim objSeg As SV3._NGEPMISV3Segment = objSvc

        Assert.Equal("AD:D2140*100", objSeg("*", ":"))

        objSeg.SV31101 = "2"
        Assert.Equal("AD:D2140*100*********2", objSeg("*", ":"))
    End Sub
End Class

Public Class PrvSegmentTests

    <Fact>
    Public Sub RenderingProviderPrintsThroughSharedSegmentMember()
        Dim objPrv As New PRV.NGEPMCPRVRenderingProv
        objPrv.ReferenceIDQual = PRV.NGEPMCPRVSegments.PRVProviderRefIdQual.mmPRVProviderCodeTaxonomyTaxonomy
        objPrv.ReferenceID = "207Q00000X"
        Dim objSeg As PRV._NGEPMIPRVSegment = objPrv

        Assert.Equal("PE*PXC*207Q00000X", objSeg("*"))
    End Sub
End Class

Public Class RefSvcProvSecIDTests

    <Fact>
    Public Sub SocialSecurityNumberCarriesItsOwnQualifier()
        Dim objRef = New REF.NGEPMCREFSegments().AddSvcProvSecID()
        objRef.IDQual = REF.NGEPMCREFSegments.REFSvcProvSecIDQual.REFSvcProvSecIDQualSSNNbr
        Dim objSeg As REF._NGEPMIREFSegment = objRef

        Assert.Equal("SY", objSeg.REF01)
    End Sub
End Class

Public Class Cn1ServiceTests

    <Fact>
    Public Sub DiagnosisRelatedGroupContractPrintsCode01()
        Dim objCn1 As New CN1.NGEPMCCN1Service
        objCn1.ContractTypeCode = CN1.NGEPMCCN1Segments.CN1ServiceContractTypeCode.mmCN1ServiceContractTypeCodeDiagnois
        objCn1.MonetaryAmount = "100"
        Dim objSeg As CN1._NGEPMICN1Segment = objCn1

        Assert.Equal("01*100", objSeg("*"))
    End Sub
End Class
