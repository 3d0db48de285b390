''' <summary>
''' Owns one instance of every segment a service line can carry. Each segment is handed this
''' line as its SegmentParent, and the line adds to the transaction's segment count through
''' IncrementSegmentCount.
''' </summary>
Public Class MITAREXServiceLine
    Inherits SegmentParent.NGEPMISegmentParent
    'Segments
#Region " BEGIN SEGMENT DECLARATIONS "

    Private mobjLXService As Segment.LX.NGEPMCLXService 'Service Line Number - One occurance per service line in a claim
    Private mobjSV1ProfService As Segment.SV1.NGEPMCSV1Service 'Professional Service - One occurance per service line in a claim
    Private mobjSV2InstitutionalService As Segment.SV2.NGEPMCSV2Service 'Institutional Service - One occurance per service line in a claim
    Private mobjSV3DentalService As Segment.SV3.NGEPMCSV3Service 'Dental Service - One occurance per service line in a claim
    Private mobjPWKDMERC As Segment.PWK.NGEPMCPWKDmerc 'Paperwork - Zero or ten occurances per service line
    Private mobjPWKPaper As Segment.PWK.NGEPMCPWKPaperwork 'Paperwork - Zero or ten occurances per service line
    Private mobjCR3DMECert As Segment.CR3.NGEPMCCR3DMERC 'DMERC Certification - Zero or One occurances per service line
    Private mobjCRCConditionIndVision As Segment.CRC.NGEPMCCRCVision 'Vision Shared Saving - Zero or one occurance per service line
    Private mobjCRCConditionIndDMERC As Segment.CRC.NGEPMCCRCDMERC 'DMERC Condition Indicator - Zero or twenty FIVE occurances per service line in a claim
    Private mobjDTPServiceDate As Segment.DTP.NGEPMCDTPServiceDate 'Service Date - One occurance per service line
    Private mobjDTPAssess As Segment.DTP.NGEPMCDTPAssessment 'Assessment date - Zero or one occurances per service line 
    Private mobjDTPCertRevDate As Segment.DTP.NGEPMCDTPCertification 'Certification Revision - Zero or one occurances per service line
    Private mobjDTPReferralDate As Segment.DTP.NGEPMCDTPReferral 'Referral - Zero or occurances per service line
    Private mobjDTPBeginTherapy As Segment.DTP.NGEPMCDTPTherapy 'Date for start of therapy - Zero or one occurances per service line
    Private mobjDTPLastCertDate As Segment.DTP.NGEPMCDTPLastCertification 'Most Recent Certification Date - Zero or one occurances per service line
    Private mobjDTPOrderDate As Segment.DTP.NGEPMCDTPOrderDate 'Date Ordered - Zero or one occurances per service line
    Private mobjDTPDateLastSeen As Segment.DTP.NGEPMCDTPLastSeen 'Date Last Seen - Zero or one occurances per service line
    Private mobjDTPOxygen As Segment.DTP.NGEPMCDTPOxygen 'Oxygen Blood Saturation - Zero or one occurances per service line
    Private mobjDTPOnset As Segment.DTP.NGEPMCDTPOnset
    Private mobjDTPSimilarIllnes As Segment.DTP.NGEPMCDTPSimilarIll
    Private mobjDTPTestDate As Segment.DTP.NGEPMCDTPTest
    Private mobjAMTServiceTax As Segment.AMT.NGEPMCAMTServiceTax 'Professional Service Tax - Zero or one occurances per service line in a claim
    Private mobjAMTFacilityTax As Segment.AMT.NGEPMCAMTFacilityTax 'Facility Tax - Zero or one occurances per service line in a claim
    Private mobjQTYAnesthesia As Segment.QTY.NGEPMCQTYAnesthesia 'Anesthesia Minutes - Zero or one occurances per service line
    Private mobjTOOTooth As Segment.TOO.NGEPMCTOOTooth 'Tooth Information - Zero or thirty-two occurances per service line
    Private mobjMEATestResult As Segment.MEA.NGEPMCMEATestResult 'Test Information - Zero or one occurances per service line
    Private mobjCN1Contract As Segment.CN1.NGEPMCCN1Service 'Contract Information - Zero or one occurances per service line
    Private mobjREFPriorAuth As Segment.REF.NGEPMCREFPriorAuth 'Prior Authorization or Pre-certification Number - Zero or one occurances per service line in a claim
    Private mobjREFReferral As Segment.REF.NGEPMCREFReferral 'Referral Number - Zero or one occurances per service line in a claim
    Private mobjREFLineItem As Segment.REF.NGEPMCREFLineItemControlNbr 'Line Item Control Number - Zero or one occurances per service line in a claim
    Private mobjREFMammography As Segment.REF.NGEPMCREFMammoCertNbr 'Mammography Certification Number - Zero or one occurances per service line
    Private mobjREFReferringClia As Segment.REF.NGEPMCREFReferringCliaFacID 'Referring CLIA Facility ID - Zero or one occurance per service line in a claim
    Private mobjREFImmunization As Segment.REF.NGEPMCREFImmunBatchNbr 'Immunization Batch Number - Zero or one occurance per service line in a claim
    Private mobjREFAmbulatoryPatientGroup As Segment.REF.NGEPMCREFApg 'Ambulatory Patient Group - Zero or one occurance per service line
    Private mobjREFOxygen As Segment.REF.NGEPMCREFOxygenFlowRate
    Private mobjREFUniveralProdNbr As Segment.REF.NGEPMCREFUPN
    Private mobjAMTCOBTax As Segment.AMT.NGEPMCAMTCOBTax 'COB Submitted tax - Zero or one occurances per service line
    Private mobjAMTCOBApproved As Segment.AMT.NGEPMCAMTCOBApproved
    Private mobjNTELineNote As Segment.NTE.NGEPMCNTEService 'Line Note - Zero or one occurances per service line 
    Private mobjPS1PurSvcLine As Segment.PS1.NGEPMCPS1PurSvc 'Purchased service - Zero or one occurance per service line
    Private mobjNM1PurchasedServiceProvPerson As Segment.NM1.NGEPMCNM1SvcPurchSvcProvPerson
    'Drug Price
    Private mobjCTPDrugPrice As Segment.CTP.NGEPMCCTPDrugPrice
    Private mobjLINDrugIdentification As Segment.LIN.NGEPMCLINDrugIdentification
    Private mobjREFPrescriptionNbr As Segment.REF.NGEPMCREFPrescriptionNbr
    Private mobjNM1OrderingProvPerson As Segment.NM1.NGEPMCNM1OrderingProvPerson
    Private mobjN3OrderingProvAddr As Segment.N3.NGEPMCN3OrderingProvAddr
    Private mobjN4OrderingProvCity As Segment.N4.NGEPMCN4OrderingProvCity
    Private mobjREFOrderingProvSecID As Segment.REF.NGEPMCREFOrderingProvSecID
    Private mobjPEROrderingProvInfo As Segment.PER.NGEPMCPEROrderProvConInfo
    Private mobjLQFormIDCode As Segment.LQ.NGEPMCLQFrmIDCode
    Private mobjFRMSupportingDoc As Segment.FRM.NGEPMCFRMSupportingDoc
    Private mobjFRMSegments As Segment.FRM.NGEPMCFRMSegments
#End Region

    'Parents
#Region " BEGIN PARENT DECLARATIONS "
#End Region

    ''' <summary>
    ''' Builds every segment up front, so each property below returns an object created here and
    ''' never Nothing. Callers fill segments in place rather than supplying their own.
    ''' </summary>
    Public Sub New()
        ' SegmentParent is set right after each segment is created. That way no segment can be
        ' reached through a property before it knows which line owns it.
        mobjLXService = New Segment.LX.NGEPMCLXService
        mobjLXService.SegmentParent = Me
        mobjSV1ProfService = New Segment.SV1.NGEPMCSV1Service
        mobjSV1ProfService.SegmentParent = Me
        mobjSV2InstitutionalService = New Segment.SV2.NGEPMCSV2Service
        mobjSV2InstitutionalService.SegmentParent = Me
        mobjSV3DentalService = New Segment.SV3.NGEPMCSV3Service
        mobjSV3DentalService.SegmentParent = Me
        mobjPWKDMERC = New Segment.PWK.NGEPMCPWKDmerc
        mobjPWKDMERC.SegmentParent = Me
        mobjPWKPaper = New Segment.PWK.NGEPMCPWKPaperwork
        mobjPWKPaper.SegmentParent = Me
        mobjCR3DMECert = New Segment.CR3.NGEPMCCR3DMERC
        mobjCR3DMECert.SegmentParent = Me
        mobjCRCConditionIndVision = New Segment.CRC.NGEPMCCRCVision
        mobjCRCConditionIndVision.SegmentParent = Me
        mobjCRCConditionIndDMERC = New Segment.CRC.NGEPMCCRCDMERC
        mobjCRCConditionIndDMERC.SegmentParent = Me
        mobjDTPServiceDate = New Segment.DTP.NGEPMCDTPServiceDate
        mobjDTPServiceDate.SegmentParent = Me
        mobjDTPAssess = New Segment.DTP.NGEPMCDTPAssessment
        mobjDTPAssess.SegmentParent = Me
        mobjDTPCertRevDate = New Segment.DTP.NGEPMCDTPCertification
        mobjDTPCertRevDate.SegmentParent = Me
        mobjDTPReferralDate = New Segment.DTP.NGEPMCDTPReferral
        mobjDTPReferralDate.SegmentParent = Me
        mobjDTPBeginTherapy = New Segment.DTP.NGEPMCDTPTherapy
        mobjDTPBeginTherapy.SegmentParent = Me
        mobjDTPLastCertDate = New Segment.DTP.NGEPMCDTPLastCertification
        mobjDTPLastCertDate.SegmentParent = Me
        mobjDTPOrderDate = New Segment.DTP.NGEPMCDTPOrderDate
        mobjDTPOrderDate.SegmentParent = Me
        mobjDTPDateLastSeen = New Segment.DTP.NGEPMCDTPLastSeen
        mobjDTPDateLastSeen.SegmentParent = Me
        mobjDTPOxygen = New Segment.DTP.NGEPMCDTPOxygen
        mobjDTPOxygen.SegmentParent = Me
        mobjDTPOnset = New Segment.DTP.NGEPMCDTPOnset
        mobjDTPOnset.SegmentParent = Me
        mobjDTPSimilarIllnes = New Segment.DTP.NGEPMCDTPSimilarIll
        mobjDTPSimilarIllnes.SegmentParent = Me
        mobjDTPTestDate = New Segment.DTP.NGEPMCDTPTest
        mobjDTPTestDate.SegmentParent = Me
        mobjAMTServiceTax = New Segment.AMT.NGEPMCAMTServiceTax
        mobjAMTServiceTax.SegmentParent = Me
        mobjAMTFacilityTax = New Segment.AMT.NGEPMCAMTFacilityTax
        mobjAMTFacilityTax.SegmentParent = Me
        mobjQTYAnesthesia = New Segment.QTY.NGEPMCQTYAnesthesia
        mobjQTYAnesthesia.SegmentParent = Me
        mobjCN1Contract = New Segment.CN1.NGEPMCCN1Service
        mobjCN1Contract.SegmentParent = Me
        mobjREFPriorAuth = New Segment.REF.NGEPMCREFPriorAuth
        mobjREFPriorAuth.SegmentParent = Me
        mobjREFReferral = New Segment.REF.NGEPMCREFReferral
        mobjREFReferral.SegmentParent = Me
        mobjREFLineItem = New Segment.REF.NGEPMCREFLineItemControlNbr
        mobjREFLineItem.SegmentParent = Me
        mobjREFMammography = New Segment.REF.NGEPMCREFMammoCertNbr
        mobjREFMammography.SegmentParent = Me
        mobjREFReferringClia = New Segment.REF.NGEPMCREFReferringCliaFacID
        mobjREFReferringClia.SegmentParent = Me
        mobjREFImmunization = New Segment.REF.NGEPMCREFImmunBatchNbr
        mobjREFImmunization.SegmentParent = Me
        mobjREFAmbulatoryPatientGroup = New Segment.REF.NGEPMCREFApg
        mobjREFAmbulatoryPatientGroup.SegmentParent = Me
        mobjREFOxygen = New Segment.REF.NGEPMCREFOxygenFlowRate
        mobjREFOxygen.SegmentParent = Me
        mobjREFUniveralProdNbr = New Segment.REF.NGEPMCREFUPN
        mobjREFUniveralProdNbr.SegmentParent = Me
        mobjAMTCOBTax = New Segment.AMT.NGEPMCAMTCOBTax
        mobjAMTCOBTax.SegmentParent = Me
        mobjAMTCOBApproved = New Segment.AMT.NGEPMCAMTCOBApproved
        mobjAMTCOBApproved.SegmentParent = Me
        mobjNTELineNote = New Segment.NTE.NGEPMCNTEService
        mobjNTELineNote.SegmentParent = Me
        mobjPS1PurSvcLine = New Segment.PS1.NGEPMCPS1PurSvc
        mobjPS1PurSvcLine.SegmentParent = Me
        mobjNM1PurchasedServiceProvPerson = New Segment.NM1.NGEPMCNM1SvcPurchSvcProvPerson
        mobjNM1PurchasedServiceProvPerson.SegmentParent = Me
        mobjNM1OrderingProvPerson = New Segment.NM1.NGEPMCNM1OrderingProvPerson
        mobjNM1OrderingProvPerson.SegmentParent = Me
        mobjN3OrderingProvAddr = New Segment.N3.NGEPMCN3OrderingProvAddr
        mobjN3OrderingProvAddr.SegmentParent = Me
        mobjN4OrderingProvCity = New Segment.N4.NGEPMCN4OrderingProvCity
        mobjN4OrderingProvCity.SegmentParent = Me
        mobjREFOrderingProvSecID = New Segment.REF.NGEPMCREFOrderingProvSecID
        mobjREFOrderingProvSecID.SegmentParent = Me
        mobjPEROrderingProvInfo = New Segment.PER.NGEPMCPEROrderProvConInfo
        mobjPEROrderingProvInfo.SegmentParent = Me
        mobjLQFormIDCode = New Segment.LQ.NGEPMCLQFrmIDCode
        mobjLQFormIDCode.SegmentParent = Me
        mobjFRMSupportingDoc = New Segment.FRM.NGEPMCFRMSupportingDoc
        mobjFRMSupportingDoc.SegmentParent = Me
        mobjTOOTooth = New Segment.TOO.NGEPMCTOOTooth
        mobjTOOTooth.SegmentParent = Me
        mobjMEATestResult = New Segment.MEA.NGEPMCMEATestResult
        mobjMEATestResult.SegmentParent = Me
        mobjCTPDrugPrice = New Segment.CTP.NGEPMCCTPDrugPrice
        mobjCTPDrugPrice.SegmentParent = Me
        mobjLINDrugIdentification = New Segment.LIN.NGEPMCLINDrugIdentification
        mobjLINDrugIdentification.SegmentParent = Me
        mobjREFPrescriptionNbr = New Segment.REF.NGEPMCREFPrescriptionNbr
        mobjREFPrescriptionNbr.SegmentParent = Me
        ' These two are created without a SegmentParent, unlike every segment above. Documents
        ' for FRMSegments are added through AddFRMSegment rather than by assignment.
        mobjLineAdjudications = New MITAREXLineAdjudications
        mobjFRMSegments = New Segment.FRM.NGEPMCFRMSegments
    End Sub

    'Service Line
#Region " BEGIN SERVICE LINE "

#Region " BEGIN SERVICE LINE NUMBER "

    ''' <summary>
    ''' All properties are ReadOnly, so the segment objects and their SegmentParent links stay
    ''' fixed for the life of the line. Only the contents of a segment can be changed from
    ''' outside.
    ''' </summary>
    ReadOnly Property LXService() As Segment.LX.NGEPMCLXService
        Get
            Return mobjLXService
        End Get
    End Property

#End Region

#Region " BEGIN PROFESSIONAL SERVICE "

    ''' <summary>
    ''' SV1, SV2 and SV3 each get their own object in the constructor, so all three exist on
    ''' every line whatever kind of service it is.
    ''' </summary>
    ReadOnly Property SV1ProfService() As Segment.SV1.NGEPMCSV1Service
        Get
            Return mobjSV1ProfService
        End Get
    End Property

#End Region

#Region " BEGIN INSTITUTIONAL SERVICE "

    ReadOnly Property SV2InstitutionalService() As Segment.SV2.NGEPMCSV2Service
        Get
            Return mobjSV2InstitutionalService
        End Get
    End Property

#End Region

#Region " BEGIN DENTAL SERVICE "

    ReadOnly Property SV3DentalService() As Segment.SV3.NGEPMCSV3Service
        Get
            Return mobjSV3DentalService
        End Get
    End Property

#End Region

#Region " BEGIN PAPER WORK "

    ''' <summary>
    ''' PWKDmerc and PWKPaper are separate objects of different types. Setting one does not
    ''' touch the other.
    ''' </summary>
    ReadOnly Property PWKDmerc() As Segment.PWK.NGEPMCPWKDmerc
        Get
            Return mobjPWKDMERC
        End Get
    End Property

    ''' <summary>
    ''' Independent of PWKDmerc even though both are paperwork segments.
    ''' </summary>
    ReadOnly Property PWKPaper() As Segment.PWK.NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper
        End Get
    End Property

    ''' <summary>
    ''' DMERC Certification - Zero or One occurances per service line
    ''' </summary>
    ReadOnly Property CR3DMECert() As Segment.CR3.NGEPMCCR3DMERC
        Get
            Return mobjCR3DMECert
        End Get
    End Property


#End Region

#Region " BEGIN CONDITION INDICATOR - VISION "

    ReadOnly Property CRCConditionIndVision() As Segment.CRC.NGEPMCCRCVision
        Get
            Return mobjCRCConditionIndVision
        End Get
    End Property
#End Region

#Region " BEGIN CONDITION INDICATOR - DMERC "

    ReadOnly Property CRCConditionIndDMERC() As Segment.CRC.NGEPMCCRCDMERC
        Get
            Return mobjCRCConditionIndDMERC
        End Get
    End Property
#End Region

#Region " BEGIN DATES "

    ''' <summary>
    ''' The dates below are each a separate DTP object of their own type. Filling one leaves the
    ''' others as the constructor made them.
    ''' </summary>
    ReadOnly Property DTPServiceDate() As Segment.DTP.NGEPMCDTPServiceDate
        Get
            Return mobjDTPServiceDate
        End Get
    End Property

    ReadOnly Property DTPAssessment() As Segment.DTP.NGEPMCDTPAssessment
        Get
            Return mobjDTPAssess
        End Get
    End Property

    ReadOnly Property DTPCertificationDate() As Segment.DTP.NGEPMCDTPCertification
        Get
            Return mobjDTPCertRevDate
        End Get
    End Property

    ReadOnly Property DTPReferralDate() As Segment.DTP.NGEPMCDTPReferral
        Get
            Return mobjDTPReferralDate
        End Get
    End Property

    ReadOnly Property DTPBeginTherapyDate() As Segment.DTP.NGEPMCDTPTherapy
        Get
            Return mobjDTPBeginTherapy
        End Get
    End Property

    ReadOnly Property DTPLastCertDate() As Segment.DTP.NGEPMCDTPLastCertification
        Get
            Return mobjDTPLastCertDate
        End Get
    End Property

    ReadOnly Property DTPOrderDate() As Segment.DTP.NGEPMCDTPOrderDate
        Get
            Return mobjDTPOrderDate
        End Get
    End Property

    ReadOnly Property DTPDateLastSeen() As Segment.DTP.NGEPMCDTPLastSeen
        Get
            Return mobjDTPDateLastSeen
        End Get
    End Property

    ReadOnly Property DTPOxygenBloodSat() As Segment.DTP.NGEPMCDTPOxygen
        Get
            Return mobjDTPOxygen
        End Get
    End Property

    ReadOnly Property DTPOnsetCurrentSymptom() As Segment.DTP.NGEPMCDTPOnset
        Get
            Return mobjDTPOnset
        End Get
    End Property
    ReadOnly Property DTPSimilarIllnes() As Segment.DTP.NGEPMCDTPSimilarIll
        Get
            Return mobjDTPSimilarIllnes
        End Get
    End Property
    ReadOnly Property DTPTestDate() As Segment.DTP.NGEPMCDTPTest
        Get
            Return mobjDTPTestDate
        End Get
    End Property
#End Region

#Region " BEGIN AMOUNTS "

    ReadOnly Property AMTServiceTax() As Segment.AMT.NGEPMCAMTServiceTax
        Get
            Return mobjAMTServiceTax
        End Get
    End Property

    ''' <summary>
    ''' Create Facility Tax for Chiropractic Claims
    ''' </summary>
    ReadOnly Property AMTFacilityTax() As Segment.AMT.NGEPMCAMTFacilityTax
        Get
            Return mobjAMTFacilityTax
        End Get
    End Property
#End Region

#Region " BEGIN QUANTITIES "

    ReadOnly Property QTYAnesthesia() As Segment.QTY.NGEPMCQTYAnesthesia
        Get
            Return mobjQTYAnesthesia
        End Get
    End Property
#End Region

#Region " BEGIN TOOTH "

    ReadOnly Property TOOTooth() As Segment.TOO.NGEPMCTOOTooth
        Get
            Return mobjTOOTooth
        End Get
    End Property
#End Region

#Region " BEGIN MEASUREMENTS "

    ReadOnly Property MEATestResult() As Segment.MEA.NGEPMCMEATestResult
        Get
            Return mobjMEATestResult
        End Get
    End Property

#End Region


#Region " BEGIN CONTRACT INFORMATION "
    ReadOnly Property CN1ContractInfo() As Segment.CN1.NGEPMCCN1Service
        Get
            Return mobjCN1Contract
        End Get
    End Property
#End Region

#Region " BEGIN REFERENCE IDENTIFICATION "

    ''' <summary>
    ''' Each REF below is its own object, so the same line can hold several reference numbers at
    ''' once without them overwriting each other.
    ''' </summary>
    ReadOnly Property REFPriorAuth() As Segment.REF.NGEPMCREFPriorAuth
        Get
            Return mobjREFPriorAuth
        End Get
    End Property

    ReadOnly Property REFReferral() As Segment.REF.NGEPMCREFReferral
        Get
            Return mobjREFReferral
        End Get
    End Property

    ReadOnly Property REFLineItemControlNbr() As Segment.REF.NGEPMCREFLineItemControlNbr
        Get
            Return mobjREFLineItem
        End Get
    End Property

    ReadOnly Property REFMammoCertNbr() As Segment.REF.NGEPMCREFMammoCertNbr
        Get
            Return mobjREFMammography
        End Get
    End Property

    ReadOnly Property REFReferringCliaFacID() As Segment.REF.NGEPMCREFReferringCliaFacID
        Get
            Return mobjREFReferringClia
        End Get
    End Property

    ReadOnly Property REFImmunBatchNbr() As Segment.REF.NGEPMCREFImmunBatchNbr
        Get
            Return mobjREFImmunization
        End Get
    End Property

    ReadOnly Property REFAmbulatoryPatientGroup() As Segment.REF.NGEPMCREFApg
        Get
            Return mobjREFAmbulatoryPatientGroup
        End Get
    End Property
    ReadOnly Property REFOxygenFlowRate() As Segment.REF.NGEPMCREFOxygenFlowRate
        Get
            Return mobjREFOxygen
        End Get
    End Property

    ReadOnly Property REFUniveralProdNbr() As Segment.REF.NGEPMCREFUPN
        Get
            Return mobjREFUniveralProdNbr
        End Get
    End Property
#End Region

#Region " BEGIN SERVICES LINE NOTE "
    ReadOnly Property AMTCOBTax() As Segment.AMT.NGEPMCAMTCOBTax
        Get
            Return mobjAMTCOBTax
        End Get
    End Property
    ReadOnly Property AMTCOBApproved() As Segment.AMT.NGEPMCAMTCOBApproved
        Get
            Return mobjAMTCOBApproved
        End Get
    End Property
    ''' <summary>
    ''' Create Line Note - Zero or One occurances per service line 
    ''' </summary>
    ReadOnly Property NTELineNote() As Segment.NTE.NGEPMCNTEService
        Get
            Return mobjNTELineNote
        End Get
    End Property
#End Region

#Region " BEGIN PURCHASED SVCS "

    ''' <summary>
    ''' Create Purchased service - Zero or One occurance per service line
    ''' </summary>
    ReadOnly Property PS1PurSvcLine() As Segment.PS1.NGEPMCPS1PurSvc
        Get
            Return mobjPS1PurSvcLine
        End Get
    End Property


#End Region
#Region " BEGIN CTPDrugPrice "

#End Region
#Region " BEGIN NCPDP - DRUG INFORMATION "
    ReadOnly Property CTPDrugPrice() As Segment.CTP.NGEPMCCTPDrugPrice
        Get
            Return mobjCTPDrugPrice
        End Get
    End Property
    ReadOnly Property LINDrugIdentification() As Segment.LIN.NGEPMCLINDrugIdentification
        Get
            Return mobjLINDrugIdentification
        End Get
    End Property

    ReadOnly Property REFPrescriptionNbr() As Segment.REF.NGEPMCREFPrescriptionNbr
        Get
            Return mobjREFPrescriptionNbr
        End Get
    End Property
#End Region

#Region " BEGIN SERVICE LINE ADJUDICATION "

    ''' <summary>
    ''' Each call adds exactly one to glSTCount, with no check of which segment or line is
    ''' calling. The count therefore runs across the whole transaction rather than per line, and
    ''' nothing in this class resets it. Example: two lines that each report 5 segments move
    ''' glSTCount from 10 to 20.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount += 1
    End Sub
    ''' <summary>
    ''' Declared after the properties above but assigned in the constructor; field position in a
    ''' VB class has no effect on when it is initialised.
    ''' </summary>
    Private mobjLineAdjudications As MITAREXLineAdjudications

    ''' <summary>
    ''' Always the instance created in the constructor, never Nothing.
    ''' </summary>
    ReadOnly Property LineAdjudications() As MITAREXLineAdjudications
        Get
            Return mobjLineAdjudications
        End Get
    End Property

#End Region

#End Region
    'Service Provider
#Region " NM1 and N3,N4 AND PER FOR All Service Provider Types "
    ReadOnly Property NM1OrderingProvPerson() As Segment.NM1.NGEPMCNM1OrderingProvPerson
        Get
            Return mobjNM1OrderingProvPerson
        End Get
    End Property
    ReadOnly Property NM1PurchasedServiceProvPerson() As Segment.NM1.NGEPMCNM1SvcPurchSvcProvPerson
        Get
            Return mobjNM1PurchasedServiceProvPerson
        End Get
    End Property
    ''' <summary>
    ''' ServiceProvider Address. Zero to one occurance per Service line in a claim
    ''' </summary>
    ReadOnly Property N3OrderingProvAddr() As Segment.N3.NGEPMCN3OrderingProvAddr
        Get
            Return mobjN3OrderingProvAddr
        End Get
    End Property

    ''' <summary>
    ''' ServiceProvider City, State, Zip.  Zero or One per REF (Reference ID) - Provider Segment
    ''' </summary>
    ReadOnly Property N4OrderingProvCity() As Segment.N4.NGEPMCN4OrderingProvCity
        Get
            Return mobjN4OrderingProvCity
        End Get
    End Property

    ''' <summary>
    ''' Create Secondary Identification Number for Service Provider.  One occurance per service line in a claim
    ''' </summary>
    ReadOnly Property REFOrderingProvSecID() As Segment.REF.NGEPMCREFOrderingProvSecID
        Get
            Return mobjREFOrderingProvSecID
        End Get
    End Property

    ''' <summary>
    '''Service Provider Contact Information.  Zero or 3 occurances per service line only.
    ''' </summary>
    ReadOnly Property PEROrderingProvInfo() As Segment.PER.NGEPMCPEROrderProvConInfo
        Get
            Return mobjPEROrderingProvInfo
        End Get
    End Property
#End Region
#Region " LQ and FRM "
    ReadOnly Property LQFormIDCode() As Segment.LQ.NGEPMCLQFrmIDCode
        Get
            Return mobjLQFormIDCode
        End Get
    End Property

    ''' <summary>
    ''' A single supporting-document segment. Supporting documents added with AddFRMSegment are
    ''' held in FRMSegments instead and do not replace this one.
    ''' </summary>
    ReadOnly Property FRMSupportingDoc() As Segment.FRM.NGEPMCFRMSupportingDoc
        Get
            Return mobjFRMSupportingDoc
        End Get
    End Property
    ''' <summary>
    ''' Receives its entries only through AddFRMSegment in this class. It is not given this line
    ''' as SegmentParent here.
    ''' </summary>
    ReadOnly Property FRMSegments() As Segment.FRM.NGEPMCFRMSegments
        Get
            Return mobjFRMSegments
        End Get
    End Property

    ''' <summary>
    ''' Despite the m prefix, mobjFRM is the caller's segment, not a field of this line. It is
    ''' added to FRMSegments and does not replace FRMSupportingDoc.
    ''' </summary>
    Sub AddFRMSegment(ByVal mobjFRM As Segment.FRM.NGEPMCFRMSupportingDoc)
        ' An empty string is always passed as the second argument, so every document added
        ' here is stored the same way regardless of the caller.
        mobjFRMSegments.AddFRMSegment(mobjFRM, "")
    End Sub

#End Region
End Class
