' Holds the claim-level detail of one healthcare claim as a fixed set of segment objects. It
' groups them by segment kind: CLM, DTP, CL1, PWK, CN1, AMT, REF, K3, NTE, CRC, HI, QTY, NM1, PRV,
' N3 and N4, plus a service line collection and an other subscriber collection. The constructor
' builds almost every segment up front and points its SegmentParent back at this instance. The
' person and non-person NM1 name segments, apart from the primary care one, are created only when
' their typed property is first read. The combined name properties then return whichever form
' already exists, preferring the person form, and IncrementSegmentCount adds one to glSTCount.
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CN1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.AMT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PWK
Imports GalraNo.Epm.Components.Claims.PatientInformation.Segment.CL1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.K3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NTE
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CRC
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N4
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PER
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.HL
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PRV
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.QTY
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SVD
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CAS
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SBR
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.OI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MOA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MIA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PAT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LX
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV2
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SV3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.TOO
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MEA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PS1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CR3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LIN
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.LQ
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.FRM
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.ST
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SE
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.BHT

''' <summary>
''' Inherits NGEPMISegmentParent so that an instance can be assigned to the SegmentParent property
''' of each segment it owns. The only base member overridden here is IncrementSegmentCount. Every
''' segment field is private and every property is read-only. A caller therefore works with the
''' objects this instance created and can change their contents, but can never swap one out for
''' another object.
''' </summary>
Public Class MITAREXClaimDetail
    Inherits SegmentParent.NGEPMISegmentParent

#Region " Class level Variables"
    ''' <summary>
    ''' Main claim segment. It is assigned only in the constructor and no setter exists, so CLMClaim
    ''' returns the same non-Nothing object for the whole life of the instance.
    ''' </summary>
    Private mobjCLMClaim As NGEPMCCLMClaim
    ''' <summary>
    ''' Declared with its full namespace so the DTP treatment type is resolved to the DTP namespace
    ''' among the many imported segment namespaces. The matching property and the constructor line
    ''' spell out the same full name, and any edit must keep the three consistent.
    ''' </summary>
    Private mobjDTPTreatment As _
        GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP.NGEPMCDTPTreatment
    ''' <summary>
    ''' The DTP fields from here through mobjDTPDisch each hold one date segment of a distinct type
    ''' and are all created once in the constructor. Several property names differ from their field
    ''' names: mobjDTPDLS backs DTPDateLastSeen, mobjDTPAuth backs DTPAuthReturnWork, and
    ''' mobjDTPDisBegin backs DTPDisabilityBegin. Search by field when tracing a value.
    ''' </summary>
    Private mobjDTPOrder As NGEPMCDTPOrderDate
    Private mobjDTPDischHour As NGEPMCDTPDischargeHour
    Private mobjDTPStatement As NGEPMCDTPStatement
    Private mobjDTPAdmDateHour As NGEPMCDTPAdmissionDateHour
    Private mobjDTPReferral As NGEPMCDTPReferral
    Private mobjDTPDLS As NGEPMCDTPLastSeen
    Private mobjDTPOnset As NGEPMCDTPOnset
    Private mobjDTPSimIll As NGEPMCDTPSimilarIll
    Private mobjDTPAcc As NGEPMCDTPAccident
    Private mobjDTPMenst As NGEPMCDTPLastMenstrual
    Private mobjDTPPrescription As NGEPMCDTPPrescription
    Private mobjDTPDisBegin As NGEPMCDTPDisability
    Private mobjDTPDisEnd As NGEPMCDTPDisabilityEnd
    Private mobjDTPLastWorked As NGEPMCDTPWorked
    Private mobjDTPAuth As NGEPMCDTPAuthorized
    Private mobjDTPAdmission As NGEPMCDTPAdmission
    Private mobjDTPDisch As NGEPMCDTPDischarge
    ''' <summary>
    ''' Declared after the other DTP fields but constructed before mobjDTPStatement. Declaration
    ''' order and construction order do not change which object a property returns.
    ''' </summary>
    Private mobjDTPDentClmSvc As NGEPMCDTPDentClmSvc
    ''' <summary>
    ''' The only field typed from the PatientInformation CL1 namespace rather than the
    ''' HealthCareClaim segment namespaces. It is still created and parented in the constructor like
    ''' the rest.
    ''' </summary>
    Private mobjCL1ClaimInformation As NGEPMCCL1Service
    ''' <summary>
    ''' Ten separate paperwork slots of one type rather than a collection, so capacity is fixed at
    ''' ten. Adding an eleventh needs a new field, a new PWKPaper property and a new
    ''' create-and-parent pair in the constructor. All ten exist from construction whether or not a
    ''' caller fills them.
    ''' </summary>
    Private mobjPWKPaper As NGEPMCPWKPaperwork
    Private mobjPWKPaper2 As NGEPMCPWKPaperwork
    Private mobjPWKPaper3 As NGEPMCPWKPaperwork
    Private mobjPWKPaper4 As NGEPMCPWKPaperwork
    Private mobjPWKPaper5 As NGEPMCPWKPaperwork
    Private mobjPWKPaper6 As NGEPMCPWKPaperwork
    Private mobjPWKPaper7 As NGEPMCPWKPaperwork
    Private mobjPWKPaper8 As NGEPMCPWKPaperwork
    Private mobjPWKPaper9 As NGEPMCPWKPaperwork
    Private mobjPWKPaper10 As NGEPMCPWKPaperwork
    ''' <summary>
    ''' Single contract segment for the claim, created eagerly and never replaced.
    ''' </summary>
    Private mobjCN1Claim As NGEPMCCN1Claim
    ''' <summary>
    ''' Four amount segments, each of its own class. Because the types differ, the compiler stops
    ''' one amount object from being returned through another amount's property, unlike the
    ''' same-typed numbered slots elsewhere in this class.
    ''' </summary>
    Private mobjAMTPatient As NGEPMCAMTPatient
    Private mobjAMTPurchasedSvc As NGEPMCAMTPurchasedSvc
    Private mobjAMTPayerEstAmtDue As NGEPMCAMTPayerAmountDue
    Private mobjAMTPatientEstAmtDue As NGEPMCAMTPatientAmountDue
    ''' <summary>
    ''' Claim-level reference segments, one field per reference kind. None of these has numbered
    ''' repeats, in contrast with the provider secondary ID groups further down.
    ''' </summary>
    Private mobjREFServiceAuthExcCode As NGEPMCREFSvcAuthExcCode
    Private mobjREFCareOver As NGEPMCREFCareCrossOverInd
    Private mobjREFMammography As NGEPMCREFMammoCertNbr
    Private mobjREFPriorAuth As NGEPMCREFPriorAuth
    Private mobjREFReferral As NGEPMCREFReferral
    ''' <summary>
    ''' The one REF field typed from the MITAREX family instead of an NGEPMC class. The constructor
    ''' assigns its SegmentParent the same way as the others, so this type has to expose a
    ''' SegmentParent property that accepts this instance. Its property is named REFOriginalRefNbr,
    ''' which differs from the field name.
    ''' </summary>
    Private mobjOriginalREFRefNbr As MITAREXRefOriginalRef
    Private mobjREFClia As NGEPMCREFCliaNbr
    Private mobjREFClaimID As NGEPMCREFClaimIDNbr
    Private mobjREFDocIDCode As NGEPMCREFDocIDCode
    Private mobjREFDemoProjectID As NGEPMCREFDemoProjectIdentifier
    Private mobjREFAmbPatGroup As NGEPMCREFApg
    Private mobjREFMRN As NGEPMCREFMedRecNbr
    ''' <summary>
    ''' Six K3 slots of one type. The properties K3ClaimFileInfo through K3ClaimFileInfo6 map one to
    ''' one onto these fields in order, and all six exist from construction.
    ''' </summary>
    Private mobjK3ClaimFileInfo As NGEPMCK3ClaimFileInfo
    Private mobjK3ClaimFileInfo2 As NGEPMCK3ClaimFileInfo
    Private mobjK3ClaimFileInfo3 As NGEPMCK3ClaimFileInfo
    Private mobjK3ClaimFileInfo4 As NGEPMCK3ClaimFileInfo
    Private mobjK3ClaimFileInfo5 As NGEPMCK3ClaimFileInfo
    Private mobjK3ClaimFileInfo6 As NGEPMCK3ClaimFileInfo
    ''' <summary>
    ''' Two note segments of different types, one for the claim and one for billing, both built
    ''' eagerly.
    ''' </summary>
    Private mobjNTEClaim As NGEPMCNTEClaim
    Private mobjNTEBilling As NGEPMCNTEBilling
    ''' <summary>
    ''' Three vision condition slots share one type. They are followed by single homebound and EPSDT
    ''' referral condition segments, which have no repeats.
    ''' </summary>
    Private mobjCRCPatientConditionVision As NGEPMCCRCVision
    Private mobjCRCPatientConditionVision2 As NGEPMCCRCVision
    Private mobjCRCPatientConditionVision3 As NGEPMCCRCVision
    Private mobjCRCHomebound As NGEPMCCRCHomebound
    Private mobjCRCEPSDTReferral As NGEPMCCRCEPSDTReferral
    ''' <summary>
    ''' Health information segments, all created in the constructor. Only other diagnosis and other
    ''' procedure are repeated, with two slots each. Every other HI kind has exactly one field.
    ''' </summary>
    Private mobjHIDiagnosis As NGEPMCHIDiagnosis
    Private mobjHIDiagRsn As NGEPMCHIDiagReason
    Private mobjHIDiagAdmit As NGEPMCHIDiagAdmit
    Private mobjHIDRG As NGEPMCHIDRG
    Private mobjHIOtherDiag As NGEPMCHIOtherDiag
    Private mobjHIOtherDiag2 As NGEPMCHIOtherDiag
    Private mobjHIPrincProc As NGEPMCHIPrincipalProcedure
    Private mobjHIOtherProc As NGEPMCHIOtherProc
    Private mobjHIOtherProc2 As NGEPMCHIOtherProc
    Private mobjHIOccurSpan As NGEPMCHIOccurProc
    Private mobjHIOccurInfo As NGEPMCHIOccurInfo
    Private mobjHIValue As NGEPMCHIValueInfo
    Private mobjHICondition As NGEPMCHICondition
    Private mobjHITreatment As NGEPMCHITreatment
    ''' <summary>
    ''' mobjCLMUB92Claim is a second CLM-family segment kept beside mobjCLMClaim. Both are built in
    ''' the constructor and exposed through separate properties, so a caller decides which of the
    ''' two to fill.
    ''' </summary>
    Private mobjQTYClaim As NGEPMCQTYClaim
    Private mobjCLMUB92Claim As NGEPMCCLMUB92Claim
    ''' <summary>
    ''' The referring provider name can be held as a person or as a non-person. Neither is built in
    ''' the constructor; both appear only when their own typed property is read. NM1ReferringName
    ''' then reports whichever exists.
    ''' </summary>
    Private mobjNM1ReferringPerson As NGEPMCNM1ReferringPerson
    Private mobjNM1ReferringNonPerson As NGEPMCNM1ReferringNonPerson
    ''' <summary>
    ''' Specialty segment for the referring provider, built eagerly even though the referring name
    ''' segments are lazy.
    ''' </summary>
    Private mobjPRVReferringProvSpec As NGEPMCPRVReferringProv
    ''' <summary>
    ''' Five referring secondary ID slots. The same NGEPMCREFReferringProvSecID type is reused by
    ''' mobjREFPrimCareProvSpecInfo and by the three UB referring slots below. The type alone
    ''' therefore does not show which provider a REF belongs to; only the field and property do.
    ''' </summary>
    Private mobjREFReferringProvSecInfo As NGEPMCREFReferringProvSecID
    Private mobjREFReferringProvSecInfo2 As NGEPMCREFReferringProvSecID
    Private mobjREFReferringProvSecInfo3 As NGEPMCREFReferringProvSecID
    Private mobjREFReferringProvSecInfo4 As NGEPMCREFReferringProvSecID
    Private mobjREFReferringProvSecInfo5 As NGEPMCREFReferringProvSecID
    ''' <summary>
    ''' Attending name, in person and non-person form, both created lazily by their properties.
    ''' NM1AttendingName picks between them.
    ''' </summary>
    Private mobjNM1AttendingPerson As NGEPMCNM1AttendingPerson
    Private mobjNM1AttendingNonPerson As NGEPMCNM1AttendingNonPerson
    Private mobjPRVAttendPhysSpec As NGEPMCPRVAttendingProv
    ''' <summary>
    ''' Five attending secondary ID slots of one type, exposed as REFAttendingProvSec through
    ''' REFAttendingProvSec5.
    ''' </summary>
    Private mobjREFAttendPhysSec As NGEPMCREFAttendingPhysSecID
    Private mobjREFAttendPhysSec2 As NGEPMCREFAttendingPhysSecID
    Private mobjREFAttendPhysSec3 As NGEPMCREFAttendingPhysSecID
    Private mobjREFAttendPhysSec4 As NGEPMCREFAttendingPhysSecID
    Private mobjREFAttendPhysSec5 As NGEPMCREFAttendingPhysSecID
    ''' <summary>
    ''' The primary care physician name reuses the referring person type. Unlike the referring
    ''' fields it is created in the constructor, so its lazy getter always finds it already set on
    ''' an instance built by New.
    ''' </summary>
    Private mobjNM1PrimCarePhysPerson As NGEPMCNM1ReferringPerson
    Private mobjREFPrimCareProvSpecInfo As NGEPMCREFReferringProvSecID
    ''' <summary>
    ''' Rendering name, in person and non-person form, both lazy. The specialty segment and five
    ''' secondary ID slots that follow are eager.
    ''' </summary>
    Private mobjNM1RenderingPerson As NGEPMCNM1RenderingPerson
    Private mobjNM1RenderingNonPerson As NGEPMCNM1RenderingNonPerson
    Private mobjPRVRenderingSpec As NGEPMCPRVRenderingProv
    Private mobjREFRenderingProvSecInfo As NGEPMCREFRenderingProvSecID
    Private mobjREFRenderingProvSecInfo2 As NGEPMCREFRenderingProvSecID
    Private mobjREFRenderingProvSecInfo3 As NGEPMCREFRenderingProvSecID
    Private mobjREFRenderingProvSecInfo4 As NGEPMCREFRenderingProvSecID
    Private mobjREFRenderingProvSecInfo5 As NGEPMCREFRenderingProvSecID
    ''' <summary>
    ''' Operating physician name has a single type with no non-person counterpart. It is created
    ''' eagerly and has one specialty segment and only one secondary ID slot.
    ''' </summary>
    Private mobjNM1OperatingPhys As NGEPMCNM1OperatingPhys
    Private mobjPRVOperatingSpec As NGEPMCPRVOperating
    Private mobjREFOperatingSec As NGEPMCREFOperatingPhysSecID
    ''' <summary>
    ''' Purchased service provider name, in person and non-person form, both lazy. It has one
    ''' secondary ID slot and no specialty segment.
    ''' </summary>
    Private mobjNM1PurchSvcProviderPerson As NGEPMCNM1SvcProvPerson
    Private mobjNM1PurchSvcProviderNonPerson As NGEPMCNM1SvcProvNonPerson
    Private mobjREFPurchSvcProvSec As NGEPMCREFPurchasedSvcProvSecID
    ''' <summary>
    ''' Other provider name, in person and non-person form, both lazy. It has one specialty segment
    ''' and five secondary ID slots.
    ''' </summary>
    Private mobjNM1OtherProvPerson As NGEPMCNM1OtherProvPerson
    Private mobjNM1OtherProvNonPerson As NGEPMCNM1OtherProvNonPerson
    Private mobjPRVOtherSpec As NGEPMCPRVOtherProv
    Private mobjREFOtherProvSecInfo As NGEPMCREFOtherProvSecID
    Private mobjREFOtherProvSecInfo2 As NGEPMCREFOtherProvSecID
    Private mobjREFOtherProvSecInfo3 As NGEPMCREFOtherProvSecID
    Private mobjREFOtherProvSecInfo4 As NGEPMCREFOtherProvSecID
    Private mobjREFOtherProvSecInfo5 As NGEPMCREFOtherProvSecID
    ''' <summary>
    ''' Service facility location keeps name, street address and city segments plus five secondary
    ''' ID slots. All of them are built in the constructor.
    ''' </summary>
    Private mobjNM1SvcFacInfo As NGEPMCNM1SvcFacLoc
    Private mobjN3SvcFacAddr As NGEPMCN3SvcFacLocAddr
    Private mobjN4SvcFacCity As NGEPMCN4SvcFacLocCity
    Private mobjREFSvcFacSecInfo As NGEPMCREFSvcFacLocSecID
    Private mobjREFSvcFacSecInfo2 As NGEPMCREFSvcFacLocSecID
    Private mobjREFSvcFacSecInfo3 As NGEPMCREFSvcFacLocSecID
    Private mobjREFSvcFacSecInfo4 As NGEPMCREFSvcFacLocSecID
    Private mobjREFSvcFacSecInfo5 As NGEPMCREFSvcFacLocSecID
    ''' <summary>
    ''' Supervising provider has one eagerly built name segment and five secondary ID slots. There
    ''' is no non-person form and no combined name property.
    ''' </summary>
    Private mobjNM1Supervising As NGEPMCNM1Supervising
    Private mobjREFSupervisingSecInfo As NGEPMCREFSupervisingProvSecID
    Private mobjREFSupervisingSecInfo2 As NGEPMCREFSupervisingProvSecID
    Private mobjREFSupervisingSecInfo3 As NGEPMCREFSupervisingProvSecID
    Private mobjREFSupervisingSecInfo4 As NGEPMCREFSupervisingProvSecID
    Private mobjREFSupervisingSecInfo5 As NGEPMCREFSupervisingProvSecID
    ''' <summary>
    ''' A second referring person set built from the same classes as the referring fields above. Its
    ''' name segment is lazy and it has only three secondary ID slots. Its name is reachable through
    ''' NM1UBReferringName, which does no lazy creation.
    ''' </summary>
    Private mobjNM1UBReferringPerson As NGEPMCNM1ReferringPerson
    Private mobjREFUBReferringProvSecInfo As NGEPMCREFReferringProvSecID
    Private mobjREFUBReferringProvSecInfo2 As NGEPMCREFReferringProvSecID
    Private mobjREFUBReferringProvSecInfo3 As NGEPMCREFReferringProvSecID
    ''' <summary>
    ''' Both collections are created in the constructor. Unlike every segment field, they are not
    ''' given a SegmentParent there.
    ''' </summary>
    Private mobjServiceLines As MITAREXServiceLines
    Private mobjOtherSubscribers As MITAREXOtherSubscribers
#End Region

#Region "Properties"
    ''' <summary>
    ''' Returns the collection built in the constructor. With no setter, every caller works with
    ''' that one instance.
    ''' </summary>
    Public ReadOnly Property OtherSubscribers() As MITAREXOtherSubscribers
        Get
            Return mobjOtherSubscribers
        End Get
    End Property

    ''' <summary>
    ''' Returns the service line collection built in the constructor, the same object on every read.
    ''' </summary>
    Public ReadOnly Property ServiceLines() As MITAREXServiceLines
        Get
            Return mobjServiceLines
        End Get
    End Property


    ''' <summary>
    ''' This and every other plain getter below returns the constructor-built instance directly.
    ''' Repeated reads give the same object, and a change made through one read is visible through
    ''' every later read.
    ''' </summary>
    Public ReadOnly Property CLMClaim() As NGEPMCCLMClaim
        Get
            Return mobjCLMClaim
        End Get
    End Property

    ''' <summary>
    ''' Uses the fully qualified return type to match the field declaration.
    ''' </summary>
    Public ReadOnly Property DTPTreatment() As _
      GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP.NGEPMCDTPTreatment
        Get
            Return mobjDTPTreatment
        End Get
    End Property

    Public ReadOnly Property DTPOrderDate() As NGEPMCDTPOrderDate
        Get
            Return mobjDTPOrder
        End Get
    End Property


    ''' <summary>
    ''' Backed by mobjDTPDischHour, which is separate from the discharge date segment returned by
    ''' DTPDischarge.
    ''' </summary>
    Public ReadOnly Property DTPDischargeHour() As NGEPMCDTPDischargeHour
        Get
            Return mobjDTPDischHour
        End Get
    End Property

    Public ReadOnly Property DTPStatement() As NGEPMCDTPStatement
        Get
            Return mobjDTPStatement
        End Get

    End Property


    Public ReadOnly Property DTPDentClmSvc() As NGEPMCDTPDentClmSvc
        Get
            Return mobjDTPDentClmSvc
        End Get

    End Property

    Public ReadOnly Property DTPAdmDateHour() As NGEPMCDTPAdmissionDateHour
        Get
            Return mobjDTPAdmDateHour
        End Get

    End Property
    Public ReadOnly Property DTPReferral() As NGEPMCDTPReferral
        Get
            Return mobjDTPReferral
        End Get

    End Property
    ''' <summary>
    ''' Backed by mobjDTPDLS.
    ''' </summary>
    Public ReadOnly Property DTPDateLastSeen() As NGEPMCDTPLastSeen
        Get
            Return mobjDTPDLS
        End Get

    End Property

    Public ReadOnly Property DTPOnset() As NGEPMCDTPOnset
        Get
            Return mobjDTPOnset
        End Get

    End Property
    Public ReadOnly Property DTPSimilarIllness() As NGEPMCDTPSimilarIll
        Get
            Return mobjDTPSimIll
        End Get

    End Property

    Public ReadOnly Property DTPAccident() As NGEPMCDTPAccident
        Get
            Return mobjDTPAcc
        End Get

    End Property

    Public ReadOnly Property DTPLastMenstrual() As NGEPMCDTPLastMenstrual
        Get
            Return mobjDTPMenst
        End Get

    End Property
    Public ReadOnly Property DTPPrescription() As NGEPMCDTPPrescription
        Get
            Return mobjDTPPrescription
        End Get

    End Property

    ''' <summary>
    ''' Backed by mobjDTPDisBegin; the end date has its own type and property, DTPDisabilityEnd.
    ''' </summary>
    Public ReadOnly Property DTPDisabilityBegin() As NGEPMCDTPDisability
        Get
            Return mobjDTPDisBegin
        End Get

    End Property
    Public ReadOnly Property DTPDisabilityEnd() As NGEPMCDTPDisabilityEnd
        Get
            Return mobjDTPDisEnd
        End Get

    End Property
    Public ReadOnly Property DTPLastWorked() As NGEPMCDTPWorked
        Get
            Return mobjDTPLastWorked
        End Get

    End Property
    ''' <summary>
    ''' Backed by mobjDTPAuth.
    ''' </summary>
    Public ReadOnly Property DTPAuthReturnWork() As NGEPMCDTPAuthorized
        Get
            Return mobjDTPAuth
        End Get

    End Property
    Public ReadOnly Property DTPAdmission() As NGEPMCDTPAdmission
        Get
            Return mobjDTPAdmission
        End Get

    End Property
    Public ReadOnly Property DTPDischarge() As NGEPMCDTPDischarge
        Get
            Return mobjDTPDisch
        End Get

    End Property

    ''' <summary>
    ''' PWKPaper through PWKPaper10 expose the ten fixed slots in order. A caller filling several
    ''' paperwork entries picks slots by number, and a slot that is never used still exists as an
    ''' object rather than Nothing.
    ''' </summary>
    Public ReadOnly Property PWKPaper() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper
        End Get
    End Property
    Public ReadOnly Property PWKPaper2() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper2
        End Get
    End Property

    Public ReadOnly Property PWKPaper3() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper3
        End Get
    End Property

    Public ReadOnly Property PWKPaper4() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper4
        End Get
    End Property

    Public ReadOnly Property PWKPaper5() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper5
        End Get
    End Property

    Public ReadOnly Property PWKPaper6() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper6
        End Get
    End Property
    Public ReadOnly Property PWKPaper7() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper7
        End Get
    End Property

    Public ReadOnly Property PWKPaper8() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper8
        End Get
    End Property

    Public ReadOnly Property PWKPaper9() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper9
        End Get
    End Property

    Public ReadOnly Property PWKPaper10() As NGEPMCPWKPaperwork
        Get
            Return mobjPWKPaper10
        End Get
    End Property


    Public ReadOnly Property CN1Claim() As NGEPMCCN1Claim
        Get
            Return mobjCN1Claim
        End Get
    End Property

    ''' <summary>
    ''' Returns the CL1 segment typed from the PatientInformation namespace.
    ''' </summary>
    Public ReadOnly Property CL1ClaimInformation() As NGEPMCCL1Service
        Get
            Return mobjCL1ClaimInformation
        End Get
    End Property

    Public ReadOnly Property AMTPatient() As NGEPMCAMTPatient
        Get
            Return mobjAMTPatient
        End Get
    End Property

    Public ReadOnly Property AMTPurchasedService() As NGEPMCAMTPurchasedSvc
        Get
            Return mobjAMTPurchasedSvc
        End Get
    End Property

    Public ReadOnly Property AMTPayerEstAmtDue() As NGEPMCAMTPayerAmountDue
        Get
            Return mobjAMTPayerEstAmtDue
        End Get
    End Property

    Public ReadOnly Property AMTPatientEstAmtDue() As NGEPMCAMTPatientAmountDue
        Get
            Return mobjAMTPatientEstAmtDue
        End Get
    End Property

    Public ReadOnly Property REFServiceAuthExcCode() As NGEPMCREFSvcAuthExcCode
        Get
            Return mobjREFServiceAuthExcCode
        End Get
    End Property

    ''' <summary>
    ''' Backed by mobjREFCareOver; the property name is used as it stands.
    ''' </summary>
    Public ReadOnly Property REFMedicareCrossoverOver() As NGEPMCREFCareCrossOverInd
        Get
            Return mobjREFCareOver
        End Get
    End Property

    Public ReadOnly Property REFMammographyCertNbr() As NGEPMCREFMammoCertNbr
        Get
            Return mobjREFMammography
        End Get
    End Property

    Public ReadOnly Property REFPriorAuth() As NGEPMCREFPriorAuth
        Get
            Return mobjREFPriorAuth
        End Get
    End Property

    Public ReadOnly Property REFReferral() As NGEPMCREFReferral
        Get
            Return mobjREFReferral
        End Get
    End Property

    ''' <summary>
    ''' Backed by mobjOriginalREFRefNbr, the MITAREX-typed reference segment.
    ''' </summary>
    Public ReadOnly Property REFOriginalRefNbr() As MITAREXRefOriginalRef
        Get
            Return mobjOriginalREFRefNbr
        End Get
    End Property


    Public ReadOnly Property REFCliaNbr() As NGEPMCREFCliaNbr
        Get
            Return mobjREFClia
        End Get
    End Property

    Public ReadOnly Property REFClaimIDNbr() As NGEPMCREFClaimIDNbr
        Get
            Return mobjREFClaimID
        End Get
    End Property

    Public ReadOnly Property REFDocIDCode() As NGEPMCREFDocIDCode
        Get
            Return mobjREFDocIDCode
        End Get
    End Property

    Public ReadOnly Property REFDemoProjectID() As NGEPMCREFDemoProjectIdentifier
        Get
            Return mobjREFDemoProjectID
        End Get
    End Property

    Public ReadOnly Property REFAmbPatientGroup() As NGEPMCREFApg
        Get
            Return mobjREFAmbPatGroup
        End Get
    End Property
    Public ReadOnly Property REFMedRecNbr() As NGEPMCREFMedRecNbr
        Get
            Return mobjREFMRN
        End Get
    End Property

    ''' <summary>
    ''' K3ClaimFileInfo through K3ClaimFileInfo6 return the six K3 slots in order. Each is a
    ''' distinct object even though all share one type.
    ''' </summary>
    Public ReadOnly Property K3ClaimFileInfo() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo
        End Get
    End Property

    Public ReadOnly Property K3ClaimFileInfo2() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo2
        End Get
    End Property

    Public ReadOnly Property K3ClaimFileInfo3() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo3
        End Get
    End Property

    Public ReadOnly Property K3ClaimFileInfo4() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo4
        End Get
    End Property

    Public ReadOnly Property K3ClaimFileInfo5() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo5
        End Get
    End Property

    Public ReadOnly Property K3ClaimFileInfo6() As NGEPMCK3ClaimFileInfo
        Get
            Return mobjK3ClaimFileInfo6
        End Get
    End Property

    Public ReadOnly Property NTEClaim() As NGEPMCNTEClaim
        Get
            Return mobjNTEClaim
        End Get
    End Property

    Public ReadOnly Property NTEBilling() As NGEPMCNTEBilling
        Get
            Return mobjNTEBilling
        End Get
    End Property

    ''' <summary>
    ''' The three vision condition slots are exposed under numbered names. Slot one has no numeric
    ''' suffix.
    ''' </summary>
    Public ReadOnly Property CRCPatientConditionVision() As NGEPMCCRCVision
        Get
            Return mobjCRCPatientConditionVision
        End Get
    End Property

    Public ReadOnly Property CRCPatientConditionVision2() As NGEPMCCRCVision
        Get
            Return mobjCRCPatientConditionVision2
        End Get
    End Property

    Public ReadOnly Property CRCPatientConditionVision3() As NGEPMCCRCVision
        Get
            Return mobjCRCPatientConditionVision3
        End Get
    End Property

    Public ReadOnly Property CRCHomebound() As NGEPMCCRCHomebound
        Get
            Return mobjCRCHomebound
        End Get
    End Property

    Public ReadOnly Property CRCEPSDTReferral() As NGEPMCCRCEPSDTReferral
        Get
            Return mobjCRCEPSDTReferral
        End Get
    End Property

    Public ReadOnly Property HIDiagnosis() As NGEPMCHIDiagnosis
        Get
            Return mobjHIDiagnosis
        End Get
    End Property

    Public ReadOnly Property HIDiagRsn() As NGEPMCHIDiagReason
        Get
            Return mobjHIDiagRsn
        End Get
    End Property

    Public ReadOnly Property HIDiagAdmit() As NGEPMCHIDiagAdmit
        Get
            Return mobjHIDiagAdmit
        End Get
    End Property

    Public ReadOnly Property HIDRG() As NGEPMCHIDRG
        Get
            Return mobjHIDRG
        End Get
    End Property

    ''' <summary>
    ''' Other diagnosis and other procedure each have two numbered slots. Callers needing more than
    ''' two of either have no further slot here.
    ''' </summary>
    Public ReadOnly Property HIOtherDiag() As NGEPMCHIOtherDiag
        Get
            Return mobjHIOtherDiag
        End Get
    End Property

    Public ReadOnly Property HIOtherDiag2() As NGEPMCHIOtherDiag
        Get
            Return mobjHIOtherDiag2
        End Get
    End Property

    Public ReadOnly Property HIPrincProc() As NGEPMCHIPrincipalProcedure
        Get
            Return mobjHIPrincProc
        End Get
    End Property

    Public ReadOnly Property HIOtherProc() As NGEPMCHIOtherProc
        Get
            Return mobjHIOtherProc
        End Get
    End Property

    Public ReadOnly Property HIOtherProc2() As NGEPMCHIOtherProc
        Get
            Return mobjHIOtherProc2
        End Get
    End Property

    Public ReadOnly Property HIOccurSpan() As NGEPMCHIOccurProc
        Get
            Return mobjHIOccurSpan
        End Get
    End Property

    Public ReadOnly Property HIOccurInfo() As NGEPMCHIOccurInfo
        Get
            Return mobjHIOccurInfo
        End Get
    End Property

    Public ReadOnly Property HIValueInfo() As NGEPMCHIValueInfo
        Get
            Return mobjHIValue
        End Get
    End Property

    Public ReadOnly Property HICondition() As NGEPMCHICondition
        Get
            Return mobjHICondition
        End Get
    End Property

    Public ReadOnly Property HITreatment() As NGEPMCHITreatment
        Get
            Return mobjHITreatment
        End Get
    End Property

    Public ReadOnly Property QTYClaim() As NGEPMCQTYClaim
        Get
            Return mobjQTYClaim
        End Get
    End Property

    ''' <summary>
    ''' Returns the second CLM-family segment, independent of CLMClaim.
    ''' </summary>
    Public ReadOnly Property CLMUB92Claim() As NGEPMCCLMUB92Claim
        Get
            Return mobjCLMUB92Claim
        End Get
    End Property
    ''' <summary>
    ''' Creates the referring person segment on first read, parents it to this instance, and returns
    ''' the same object on later reads. Reading this property has a side effect: from then on
    ''' NM1ReferringName returns the person form, even if the claim was meant to carry a non-person
    ''' referring name.
    ''' </summary>
    Public ReadOnly Property NM1ReferringPerson() As NGEPMCNM1ReferringPerson
        Get
            If mobjNM1ReferringPerson Is Nothing Then
                mobjNM1ReferringPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1ReferringPerson
                mobjNM1ReferringPerson.SegmentParent = Me

            End If
            Return mobjNM1ReferringPerson
        End Get

    End Property

    ''' <summary>
    ''' Same lazy pattern for the UB referring person. NM1UBReferringName depends on this property
    ''' having been read at least once, because that name property does no creation of its own.
    ''' </summary>
    Public ReadOnly Property NM1UBReferringPerson() As NGEPMCNM1ReferringPerson
        Get
            If mobjNM1UBReferringPerson Is Nothing Then
                mobjNM1UBReferringPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1ReferringPerson
                mobjNM1UBReferringPerson.SegmentParent = Me

            End If
            Return mobjNM1UBReferringPerson
        End Get

    End Property
    ''' <summary>
    ''' Lazily created like the person form. If both forms have been read, NM1ReferringName still
    ''' returns the person. The non-person is therefore reachable through the name property only
    ''' when the person property was never touched.
    ''' </summary>
    Public ReadOnly Property NM1ReferringNonPerson() As NGEPMCNM1ReferringNonPerson
        Get
            If mobjNM1ReferringNonPerson Is Nothing Then
                mobjNM1ReferringNonPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1ReferringNonPerson
                mobjNM1ReferringNonPerson.SegmentParent = Me

            End If
            Return mobjNM1ReferringNonPerson
        End Get

    End Property

    ''' <summary>
    ''' The constructor already assigns this field, so the Is Nothing branch is not taken for an
    ''' instance built by New. The getter simply returns the eager instance.
    ''' </summary>
    Public ReadOnly Property NM1PrimCarePhysPerson() As NGEPMCNM1ReferringPerson
        Get
            If mobjNM1PrimCarePhysPerson Is Nothing Then
                mobjNM1PrimCarePhysPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1ReferringPerson
                mobjNM1PrimCarePhysPerson.SegmentParent = Me

            End If
            Return mobjNM1PrimCarePhysPerson
        End Get

    End Property


    ''' <summary>
    ''' Returns the field with no creation step, so it yields Nothing until NM1UBReferringPerson has
    ''' been read. Unlike the other name properties there is no non-person alternative to fall back
    ''' on.
    ''' </summary>
    Public ReadOnly Property NM1UBReferringName() As _NGEPMINM1Segment
        Get
            Return mobjNM1UBReferringPerson

        End Get

    End Property

    ''' <summary>
    ''' Picks the referring name for callers that only need the shared _NGEPMINM1Segment shape, and
    ''' never creates a segment itself. The person form wins. For example, if only
    ''' NM1ReferringNonPerson has been read, this returns the non-person; once NM1ReferringPerson is
    ''' also read, it switches to the person.
    ''' </summary>
    Public ReadOnly Property NM1ReferringName() As _NGEPMINM1Segment
        Get
            If Not mobjNM1ReferringPerson Is Nothing Then
                Return mobjNM1ReferringPerson

            ElseIf Not mobjNM1ReferringNonPerson Is Nothing Then
                Return mobjNM1ReferringNonPerson

            End If
            ' Reached only when neither referring form has been created, so callers must handle
            ' Nothing.
            Return Nothing
        End Get

    End Property
    ''' <summary>
    ''' Specialty segment for the referring provider; it exists from construction regardless of
    ''' which name form is used.
    ''' </summary>
    Public ReadOnly Property PRVReferringProvSpec() As NGEPMCPRVReferringProv
        Get
            Return mobjPRVReferringProvSpec
        End Get

    End Property
    ''' <summary>
    ''' First of five referring secondary ID slots. Properties for slots 2 to 5 are declared near
    ''' the end of this region, not next to this one.
    ''' </summary>
    Public ReadOnly Property REFReferringProvSecInfo() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFReferringProvSecInfo
        End Get

    End Property
    ''' <summary>
    ''' The UB referring slot properties are declared with 2 and 3 before the first. Declaration
    ''' order has no effect on which field each returns.
    ''' </summary>
    Public ReadOnly Property REFUBReferringProvSecInfo2() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFUBReferringProvSecInfo2
        End Get

    End Property
    Public ReadOnly Property REFUBReferringProvSecInfo3() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFUBReferringProvSecInfo3
        End Get

    End Property
    Public ReadOnly Property REFUBReferringProvSecInfo() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFUBReferringProvSecInfo
        End Get

    End Property
    ''' <summary>
    ''' Returns the single primary care secondary ID slot, typed as a referring provider secondary
    ''' ID.
    ''' </summary>
    Public ReadOnly Property REFPrimCareProvSpecInfo() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFPrimCareProvSpecInfo
        End Get

    End Property

    ''' <summary>
    ''' Creates the attending person segment on first read and parents it here. After that read,
    ''' NM1AttendingName prefers this object over any non-person form.
    ''' </summary>
    Public ReadOnly Property NM1AttendingPerson() As NGEPMCNM1AttendingPerson
        Get
            If mobjNM1AttendingPerson Is Nothing Then
                mobjNM1AttendingPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1AttendingPerson
                mobjNM1AttendingPerson.SegmentParent = Me

            End If
            Return mobjNM1AttendingPerson
        End Get

    End Property

    ''' <summary>
    ''' Creates the attending non-person segment on first read. It is returned by NM1AttendingName
    ''' only while the attending person has never been read.
    ''' </summary>
    Public ReadOnly Property NM1AttendingNonPerson() As NGEPMCNM1AttendingNonPerson
        Get
            If mobjNM1AttendingNonPerson Is Nothing Then
                mobjNM1AttendingNonPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1AttendingNonPerson
                mobjNM1AttendingNonPerson.SegmentParent = Me

            End If
            Return mobjNM1AttendingNonPerson
        End Get

    End Property

    ''' <summary>
    ''' Chooses between the two attending forms without creating either. Person first, then
    ''' non-person, else Nothing. For example, with neither property ever read the result is
    ''' Nothing, and reading NM1AttendingNonPerson first makes it return that object.
    ''' </summary>
    Public ReadOnly Property NM1AttendingName() As _NGEPMINM1Segment
        Get
            If Not mobjNM1AttendingPerson Is Nothing Then
                Return mobjNM1AttendingPerson

            ElseIf Not mobjNM1AttendingNonPerson Is Nothing Then
                Return mobjNM1AttendingNonPerson

            End If
            Return Nothing
        End Get

    End Property
    Public ReadOnly Property PRVAttendingProvSpec() As NGEPMCPRVAttendingProv
        Get
            Return mobjPRVAttendPhysSpec
        End Get

    End Property

    ''' <summary>
    ''' REFAttendingProvSec through REFAttendingProvSec5 map onto the five attending secondary ID
    ''' fields in order.
    ''' </summary>
    Public ReadOnly Property REFAttendingProvSec() As NGEPMCREFAttendingPhysSecID
        Get
            Return mobjREFAttendPhysSec
        End Get

    End Property
    Public ReadOnly Property REFAttendingProvSec2() As NGEPMCREFAttendingPhysSecID
        Get
            Return mobjREFAttendPhysSec2
        End Get

    End Property
    Public ReadOnly Property REFAttendingProvSec3() As NGEPMCREFAttendingPhysSecID
        Get
            Return mobjREFAttendPhysSec3
        End Get

    End Property
    Public ReadOnly Property REFAttendingProvSec4() As NGEPMCREFAttendingPhysSecID
        Get
            Return mobjREFAttendPhysSec4
        End Get

    End Property
    Public ReadOnly Property REFAttendingProvSec5() As NGEPMCREFAttendingPhysSecID
        Get
            Return mobjREFAttendPhysSec5
        End Get

    End Property
    ''' <summary>
    ''' Creates the rendering person segment on first read and parents it here. From then on
    ''' NM1RenderingName returns it ahead of any non-person form.
    ''' </summary>
    Public ReadOnly Property NM1RenderingPerson() As NGEPMCNM1RenderingPerson
        Get
            If mobjNM1RenderingPerson Is Nothing Then
                mobjNM1RenderingPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1RenderingPerson
                mobjNM1RenderingPerson.SegmentParent = Me

            End If
            Return mobjNM1RenderingPerson
        End Get

    End Property
    ''' <summary>
    ''' Creates the rendering non-person segment on first read. NM1RenderingName returns it only if
    ''' the rendering person was never read.
    ''' </summary>
    Public ReadOnly Property NM1RenderingNonPerson() As NGEPMCNM1RenderingNonPerson
        Get
            If mobjNM1RenderingNonPerson Is Nothing Then
                mobjNM1RenderingNonPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1RenderingNonPerson
                mobjNM1RenderingNonPerson.SegmentParent = Me

            End If
            Return mobjNM1RenderingNonPerson
        End Get

    End Property
    ''' <summary>
    ''' Returns the rendering person if it exists, otherwise the rendering non-person, otherwise
    ''' Nothing. It never creates either, so a claim whose rendering name was never touched yields
    ''' Nothing here.
    ''' </summary>
    Public ReadOnly Property NM1RenderingName() As _NGEPMINM1Segment
        Get
            If Not mobjNM1RenderingPerson Is Nothing Then
                Return mobjNM1RenderingPerson

            ElseIf Not mobjNM1RenderingNonPerson Is Nothing Then
                Return mobjNM1RenderingNonPerson

            End If
            Return Nothing
        End Get

    End Property
    Public ReadOnly Property PRVRenderingSpec() As NGEPMCPRVRenderingProv
        Get
            Return mobjPRVRenderingSpec
        End Get

    End Property
    ''' <summary>
    ''' Returns the eager operating physician name; there is no lazy step and no combined name
    ''' property for it.
    ''' </summary>
    Public ReadOnly Property NM1OperatingPhys() As NGEPMCNM1OperatingPhys
        Get
            Return mobjNM1OperatingPhys
        End Get

    End Property
    Public ReadOnly Property PRVOperatingSpec() As NGEPMCPRVOperating
        Get
            Return mobjPRVOperatingSpec
        End Get

    End Property
    ''' <summary>
    ''' The operating physician has only this one secondary ID slot, unlike the five-slot provider
    ''' groups.
    ''' </summary>
    Public ReadOnly Property REFOperatingSec() As NGEPMCREFOperatingPhysSecID
        Get
            Return mobjREFOperatingSec
        End Get

    End Property
    ''' <summary>
    ''' REFRenderingProvSecInfo through REFRenderingProvSecInfo5 map onto the five rendering
    ''' secondary ID fields in order.
    ''' </summary>
    Public ReadOnly Property REFRenderingProvSecInfo() As NGEPMCREFRenderingProvSecID
        Get
            Return mobjREFRenderingProvSecInfo
        End Get

    End Property
    Public ReadOnly Property REFRenderingProvSecInfo2() As NGEPMCREFRenderingProvSecID
        Get
            Return mobjREFRenderingProvSecInfo2
        End Get

    End Property
    Public ReadOnly Property REFRenderingProvSecInfo3() As NGEPMCREFRenderingProvSecID
        Get
            Return mobjREFRenderingProvSecInfo3
        End Get

    End Property
    Public ReadOnly Property REFRenderingProvSecInfo4() As NGEPMCREFRenderingProvSecID
        Get
            Return mobjREFRenderingProvSecInfo4
        End Get

    End Property
    Public ReadOnly Property REFRenderingProvSecInfo5() As NGEPMCREFRenderingProvSecID
        Get
            Return mobjREFRenderingProvSecInfo5
        End Get

    End Property
    ''' <summary>
    ''' Creates the purchased service provider person segment on first read and parents it here.
    ''' NM1PurchSvcProvider then prefers it over the non-person form.
    ''' </summary>
    Public ReadOnly Property NM1PurchSvcProviderPerson() As NGEPMCNM1SvcProvPerson
        Get
            If mobjNM1PurchSvcProviderPerson Is Nothing Then
                mobjNM1PurchSvcProviderPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1SvcProvPerson
                mobjNM1PurchSvcProviderPerson.SegmentParent = Me

            End If
            Return mobjNM1PurchSvcProviderPerson
        End Get

    End Property

    ''' <summary>
    ''' Creates the purchased service provider non-person segment on first read. NM1PurchSvcProvider
    ''' returns it only while the person form has never been read.
    ''' </summary>
    Public ReadOnly Property NM1PurchSvcProviderNonPerson() As NGEPMCNM1SvcProvNonPerson
        Get
            If mobjNM1PurchSvcProviderNonPerson Is Nothing Then
                mobjNM1PurchSvcProviderNonPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1SvcProvNonPerson
                mobjNM1PurchSvcProviderNonPerson.SegmentParent = Me

            End If
            Return mobjNM1PurchSvcProviderNonPerson
        End Get

    End Property

    ''' <summary>
    ''' Same person-first selection as the other name properties, without creating anything. The
    ''' result is Nothing when neither purchased service provider form has been read.
    ''' </summary>
    Public ReadOnly Property NM1PurchSvcProvider() As _NGEPMINM1Segment
        Get
            If Not mobjNM1PurchSvcProviderPerson Is Nothing Then
                Return mobjNM1PurchSvcProviderPerson

            ElseIf Not mobjNM1PurchSvcProviderNonPerson Is Nothing Then
                Return mobjNM1PurchSvcProviderNonPerson

            End If
            Return Nothing
        End Get

    End Property
    ''' <summary>
    ''' Single secondary ID slot for the purchased service provider.
    ''' </summary>
    Public ReadOnly Property REFPurchasedSvcProvSecInfo() As NGEPMCREFPurchasedSvcProvSecID
        Get
            Return mobjREFPurchSvcProvSec
        End Get

    End Property

    ''' <summary>
    ''' Creates the other provider person segment on first read and parents it here.
    ''' NM1OtherProvider then returns it ahead of the non-person form.
    ''' </summary>
    Public ReadOnly Property NM1OtherProvPerson() As NGEPMCNM1OtherProvPerson
        Get
            If mobjNM1OtherProvPerson Is Nothing Then
                mobjNM1OtherProvPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1OtherProvPerson
                mobjNM1OtherProvPerson.SegmentParent = Me

            End If
            Return mobjNM1OtherProvPerson
        End Get

    End Property

    ''' <summary>
    ''' Creates the other provider non-person segment on first read. NM1OtherProvider returns it
    ''' only when the person form was never read.
    ''' </summary>
    Public ReadOnly Property NM1OtherProvNonPerson() As NGEPMCNM1OtherProvNonPerson
        Get
            If mobjNM1OtherProvNonPerson Is Nothing Then
                mobjNM1OtherProvNonPerson = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1.NGEPMCNM1OtherProvNonPerson
                mobjNM1OtherProvNonPerson.SegmentParent = Me

            End If
            Return mobjNM1OtherProvNonPerson
        End Get

    End Property

    ''' <summary>
    ''' Returns the other provider person, else the non-person, else Nothing. As with the other
    ''' combined properties, it never triggers creation.
    ''' </summary>
    Public ReadOnly Property NM1OtherProvider() As _NGEPMINM1Segment
        Get
            If Not mobjNM1OtherProvPerson Is Nothing Then
                Return mobjNM1OtherProvPerson

            ElseIf Not mobjNM1OtherProvNonPerson Is Nothing Then
                Return mobjNM1OtherProvNonPerson

            End If
            Return Nothing
        End Get

    End Property
    Public ReadOnly Property PRVOtherProvSpec() As NGEPMCPRVOtherProv
        Get
            Return mobjPRVOtherSpec
        End Get

    End Property
    ''' <summary>
    ''' REFOtherProvSecInfo through REFOtherProvSecInfo5 map onto the five other provider secondary
    ''' ID fields in order.
    ''' </summary>
    Public ReadOnly Property REFOtherProvSecInfo() As NGEPMCREFOtherProvSecID
        Get
            Return mobjREFOtherProvSecInfo
        End Get

    End Property

    Public ReadOnly Property REFOtherProvSecInfo2() As NGEPMCREFOtherProvSecID
        Get
            Return mobjREFOtherProvSecInfo2
        End Get

    End Property

    Public ReadOnly Property REFOtherProvSecInfo3() As NGEPMCREFOtherProvSecID
        Get
            Return mobjREFOtherProvSecInfo3
        End Get

    End Property

    Public ReadOnly Property REFOtherProvSecInfo4() As NGEPMCREFOtherProvSecID
        Get
            Return mobjREFOtherProvSecInfo4
        End Get

    End Property

    Public ReadOnly Property REFOtherProvSecInfo5() As NGEPMCREFOtherProvSecID
        Get
            Return mobjREFOtherProvSecInfo5
        End Get

    End Property

    ''' <summary>
    ''' Service facility name, address and city segments are all eager, so these three properties
    ''' never return Nothing.
    ''' </summary>
    Public ReadOnly Property NM1ServiceFacilityLocation() As NGEPMCNM1SvcFacLoc
        Get
            Return mobjNM1SvcFacInfo
        End Get

    End Property

    Public ReadOnly Property N3ServiceFacilityAddr() As NGEPMCN3SvcFacLocAddr
        Get
            Return mobjN3SvcFacAddr
        End Get

    End Property

    Public ReadOnly Property N4ServiceFacilityCity() As NGEPMCN4SvcFacLocCity
        Get
            Return mobjN4SvcFacCity
        End Get

    End Property

    ''' <summary>
    ''' REFServiceFacilityLocSecID through REFServiceFacilityLocSecID5 map onto the five service
    ''' facility secondary ID fields in order.
    ''' </summary>
    Public ReadOnly Property REFServiceFacilityLocSecID() As NGEPMCREFSvcFacLocSecID
        Get
            Return mobjREFSvcFacSecInfo

        End Get
    End Property

    Public ReadOnly Property REFServiceFacilityLocSecID2() As NGEPMCREFSvcFacLocSecID
        Get
            Return mobjREFSvcFacSecInfo2

        End Get
    End Property

    Public ReadOnly Property REFServiceFacilityLocSecID3() As NGEPMCREFSvcFacLocSecID
        Get
            Return mobjREFSvcFacSecInfo3

        End Get
    End Property
    Public ReadOnly Property REFServiceFacilityLocSecID4() As NGEPMCREFSvcFacLocSecID
        Get
            Return mobjREFSvcFacSecInfo4

        End Get
    End Property
    Public ReadOnly Property REFServiceFacilityLocSecID5() As NGEPMCREFSvcFacLocSecID
        Get
            Return mobjREFSvcFacSecInfo5

        End Get
    End Property
    ''' <summary>
    ''' Supervising name segment built in the constructor; no person or non-person split exists for
    ''' it.
    ''' </summary>
    Public ReadOnly Property NM1Supervising() As NGEPMCNM1Supervising
        Get
            Return mobjNM1Supervising
        End Get

    End Property

    ''' <summary>
    ''' REFSupervisingProvSecID through REFSupervisingProvSecID5 map onto the five supervising
    ''' secondary ID fields in order.
    ''' </summary>
    Public ReadOnly Property REFSupervisingProvSecID() As NGEPMCREFSupervisingProvSecID
        Get
            Return mobjREFSupervisingSecInfo
        End Get

    End Property
    Public ReadOnly Property REFSupervisingProvSecID2() As NGEPMCREFSupervisingProvSecID
        Get
            Return mobjREFSupervisingSecInfo2
        End Get

    End Property
    Public ReadOnly Property REFSupervisingProvSecID3() As NGEPMCREFSupervisingProvSecID
        Get
            Return mobjREFSupervisingSecInfo3
        End Get

    End Property
    Public ReadOnly Property REFSupervisingProvSecID4() As NGEPMCREFSupervisingProvSecID
        Get
            Return mobjREFSupervisingSecInfo4
        End Get

    End Property
    Public ReadOnly Property REFSupervisingProvSecID5() As NGEPMCREFSupervisingProvSecID
        Get
            Return mobjREFSupervisingSecInfo5
        End Get

    End Property


    ''' <summary>
    ''' Slots 2 to 5 of the referring secondary IDs. Together with REFReferringProvSecInfo they form
    ''' five fixed positions backed by separate fields.
    ''' </summary>
    Public ReadOnly Property REFReferringProvSecInfo2() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFReferringProvSecInfo2
        End Get

    End Property
    Public ReadOnly Property REFReferringProvSecInfo3() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFReferringProvSecInfo3
        End Get

    End Property
    Public ReadOnly Property REFReferringProvSecInfo4() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFReferringProvSecInfo4
        End Get

    End Property
    Public ReadOnly Property REFReferringProvSecInfo5() As NGEPMCREFReferringProvSecID
        Get
            Return mobjREFReferringProvSecInfo5
        End Get

    End Property

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Builds every segment this class exposes eagerly and sets each one's SegmentParent to this
    ''' instance. Each segment takes a create line followed by a parent line, and a newly added
    ''' eager segment needs both, or its SegmentParent is not set here. The lazily created NM1 name
    ''' segments are left as Nothing. The two collections at the end are built without a parent
    ''' assignment.
    ''' </summary>
    Public Sub New()
        mobjCLMClaim = New NGEPMCCLMClaim
        mobjCLMClaim.SegmentParent = Me

        ' Uses the fully qualified DTP treatment type, matching the field declaration.
        mobjDTPTreatment = New GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP.NGEPMCDTPTreatment
        mobjDTPTreatment.SegmentParent = Me

        mobjDTPOrder = New NGEPMCDTPOrderDate
        mobjDTPOrder.SegmentParent = Me


        mobjDTPDischHour = New NGEPMCDTPDischargeHour
        mobjDTPDischHour.SegmentParent = Me


        mobjDTPDentClmSvc = New NGEPMCDTPDentClmSvc
        mobjDTPDentClmSvc.SegmentParent = Me

        mobjDTPStatement = New NGEPMCDTPStatement
        mobjDTPStatement.SegmentParent = Me

        mobjDTPAdmDateHour = New NGEPMCDTPAdmissionDateHour
        mobjDTPAdmDateHour.SegmentParent = Me

        mobjDTPReferral = New NGEPMCDTPReferral
        mobjDTPReferral.SegmentParent = Me

        mobjDTPDLS = New NGEPMCDTPLastSeen
        mobjDTPDLS.SegmentParent = Me

        mobjDTPOnset = New NGEPMCDTPOnset
        mobjDTPOnset.SegmentParent = Me

        mobjDTPSimIll = New NGEPMCDTPSimilarIll
        mobjDTPSimIll.SegmentParent = Me

        mobjDTPAcc = New NGEPMCDTPAccident
        mobjDTPAcc.SegmentParent = Me

        mobjDTPMenst = New NGEPMCDTPLastMenstrual
        mobjDTPMenst.SegmentParent = Me

        mobjDTPPrescription = New NGEPMCDTPPrescription
        mobjDTPPrescription.SegmentParent = Me

        mobjDTPDisBegin = New NGEPMCDTPDisability
        mobjDTPDisBegin.SegmentParent = Me

        mobjDTPDisEnd = New NGEPMCDTPDisabilityEnd
        mobjDTPDisEnd.SegmentParent = Me

        mobjDTPLastWorked = New NGEPMCDTPWorked
        mobjDTPLastWorked.SegmentParent = Me

        mobjDTPAuth = New NGEPMCDTPAuthorized
        mobjDTPAuth.SegmentParent = Me

        mobjDTPAdmission = New NGEPMCDTPAdmission
        mobjDTPAdmission.SegmentParent = Me


        mobjDTPDisch = New NGEPMCDTPDischarge
        mobjDTPDisch.SegmentParent = Me

        mobjCL1ClaimInformation = New NGEPMCCL1Service
        mobjCL1ClaimInformation.SegmentParent = Me

        ' The ten paperwork slots are created and parented one by one. Each is its own instance,
        ' so filling one slot does not affect another.
        mobjPWKPaper = New NGEPMCPWKPaperwork
        mobjPWKPaper.SegmentParent = Me

        mobjPWKPaper2 = New NGEPMCPWKPaperwork
        mobjPWKPaper2.SegmentParent = Me

        mobjPWKPaper3 = New NGEPMCPWKPaperwork
        mobjPWKPaper3.SegmentParent = Me

        mobjPWKPaper4 = New NGEPMCPWKPaperwork
        mobjPWKPaper4.SegmentParent = Me

        mobjPWKPaper5 = New NGEPMCPWKPaperwork
        mobjPWKPaper5.SegmentParent = Me

        mobjPWKPaper6 = New NGEPMCPWKPaperwork
        mobjPWKPaper6.SegmentParent = Me

        mobjPWKPaper7 = New NGEPMCPWKPaperwork
        mobjPWKPaper7.SegmentParent = Me

        mobjPWKPaper8 = New NGEPMCPWKPaperwork
        mobjPWKPaper8.SegmentParent = Me

        mobjPWKPaper9 = New NGEPMCPWKPaperwork
        mobjPWKPaper9.SegmentParent = Me

        mobjPWKPaper10 = New NGEPMCPWKPaperwork
        mobjPWKPaper10.SegmentParent = Me

        mobjCN1Claim = New NGEPMCCN1Claim
        mobjCN1Claim.SegmentParent = Me

        mobjAMTPatient = New NGEPMCAMTPatient
        mobjAMTPatient.SegmentParent = Me

        mobjAMTPurchasedSvc = New NGEPMCAMTPurchasedSvc
        mobjAMTPurchasedSvc.SegmentParent = Me

        mobjAMTPayerEstAmtDue = New NGEPMCAMTPayerAmountDue
        mobjAMTPayerEstAmtDue.SegmentParent = Me

        mobjAMTPatientEstAmtDue = New NGEPMCAMTPatientAmountDue
        mobjAMTPatientEstAmtDue.SegmentParent = Me

        mobjREFServiceAuthExcCode = New NGEPMCREFSvcAuthExcCode
        mobjREFServiceAuthExcCode.SegmentParent = Me

        mobjREFCareOver = New NGEPMCREFCareCrossOverInd
        mobjREFCareOver.SegmentParent = Me

        mobjREFMammography = New NGEPMCREFMammoCertNbr
        mobjREFMammography.SegmentParent = Me

        mobjREFPriorAuth = New NGEPMCREFPriorAuth
        mobjREFPriorAuth.SegmentParent = Me

        mobjREFReferral = New NGEPMCREFReferral
        mobjREFReferral.SegmentParent = Me

        ' The MITAREX reference segment is parented the same way as the NGEPMC reference segments
        ' around it.
        mobjOriginalREFRefNbr = New MITAREXRefOriginalRef
        mobjOriginalREFRefNbr.SegmentParent = Me

        mobjREFClia = New NGEPMCREFCliaNbr
        mobjREFClia.SegmentParent = Me

        mobjREFClaimID = New NGEPMCREFClaimIDNbr
        mobjREFClaimID.SegmentParent = Me

        mobjREFDocIDCode = New NGEPMCREFDocIDCode
        mobjREFDocIDCode.SegmentParent = Me

        mobjREFDemoProjectID = New NGEPMCREFDemoProjectIdentifier
        mobjREFDemoProjectID.SegmentParent = Me

        mobjREFAmbPatGroup = New NGEPMCREFApg
        mobjREFAmbPatGroup.SegmentParent = Me

        mobjREFMRN = New NGEPMCREFMedRecNbr
        mobjREFMRN.SegmentParent = Me

        mobjK3ClaimFileInfo = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo.SegmentParent = Me

        mobjK3ClaimFileInfo2 = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo2.SegmentParent = Me

        mobjK3ClaimFileInfo3 = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo3.SegmentParent = Me

        mobjK3ClaimFileInfo4 = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo4.SegmentParent = Me

        mobjK3ClaimFileInfo5 = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo5.SegmentParent = Me

        mobjK3ClaimFileInfo6 = New NGEPMCK3ClaimFileInfo
        mobjK3ClaimFileInfo6.SegmentParent = Me

        mobjNTEClaim = New NGEPMCNTEClaim
        mobjNTEClaim.SegmentParent = Me

        mobjNTEBilling = New NGEPMCNTEBilling
        mobjNTEBilling.SegmentParent = Me

        mobjCRCPatientConditionVision = New NGEPMCCRCVision
        mobjCRCPatientConditionVision.SegmentParent = Me

        mobjCRCPatientConditionVision2 = New NGEPMCCRCVision
        mobjCRCPatientConditionVision2.SegmentParent = Me

        mobjCRCPatientConditionVision3 = New NGEPMCCRCVision
        mobjCRCPatientConditionVision3.SegmentParent = Me


        mobjCRCHomebound = New NGEPMCCRCHomebound
        mobjCRCHomebound.SegmentParent = Me

        mobjCRCEPSDTReferral = New NGEPMCCRCEPSDTReferral
        mobjCRCEPSDTReferral.SegmentParent = Me


        mobjHIDiagnosis = New NGEPMCHIDiagnosis
        mobjHIDiagnosis.SegmentParent = Me

        mobjHIDiagRsn = New NGEPMCHIDiagReason
        mobjHIDiagRsn.SegmentParent = Me

        mobjHIDiagAdmit = New NGEPMCHIDiagAdmit
        mobjHIDiagAdmit.SegmentParent = Me

        mobjHIDRG = New NGEPMCHIDRG
        mobjHIDRG.SegmentParent = Me

        mobjHIOtherDiag = New NGEPMCHIOtherDiag
        mobjHIOtherDiag.SegmentParent = Me

        mobjHIOtherDiag2 = New NGEPMCHIOtherDiag
        mobjHIOtherDiag2.SegmentParent = Me


        mobjHIPrincProc = New NGEPMCHIPrincipalProcedure
        mobjHIPrincProc.SegmentParent = Me


        mobjHIOtherProc = New NGEPMCHIOtherProc
        mobjHIOtherProc.SegmentParent = Me

        mobjHIOtherProc2 = New NGEPMCHIOtherProc
        mobjHIOtherProc2.SegmentParent = Me

        mobjHIOccurSpan = New NGEPMCHIOccurProc
        mobjHIOccurSpan.SegmentParent = Me

        mobjHIOccurInfo = New NGEPMCHIOccurInfo
        mobjHIOccurInfo.SegmentParent = Me


        mobjHIValue = New NGEPMCHIValueInfo
        mobjHIValue.SegmentParent = Me


        mobjHICondition = New NGEPMCHICondition
        mobjHICondition.SegmentParent = Me

        mobjHITreatment = New NGEPMCHITreatment
        mobjHITreatment.SegmentParent = Me


        mobjQTYClaim = New NGEPMCQTYClaim
        mobjQTYClaim.SegmentParent = Me

        mobjCLMUB92Claim = New NGEPMCCLMUB92Claim
        mobjCLMUB92Claim.SegmentParent = Me

        ' The referring PRV and REF slots are built here, but the referring NM1 person and
        ' non-person are not. Those come only from their lazy getters.
        mobjPRVReferringProvSpec = New NGEPMCPRVReferringProv
        mobjPRVReferringProvSpec.SegmentParent = Me

        mobjREFReferringProvSecInfo = New NGEPMCREFReferringProvSecID
        mobjREFReferringProvSecInfo.SegmentParent = Me

        mobjREFReferringProvSecInfo2 = New NGEPMCREFReferringProvSecID
        mobjREFReferringProvSecInfo2.SegmentParent = Me

        mobjREFReferringProvSecInfo3 = New NGEPMCREFReferringProvSecID
        mobjREFReferringProvSecInfo3.SegmentParent = Me

        mobjREFReferringProvSecInfo4 = New NGEPMCREFReferringProvSecID
        mobjREFReferringProvSecInfo4.SegmentParent = Me

        mobjREFReferringProvSecInfo5 = New NGEPMCREFReferringProvSecID
        mobjREFReferringProvSecInfo5.SegmentParent = Me

        ' The primary care name is the one person-type NM1 built here. That is why its getter
        ' never has to create it.
        mobjNM1PrimCarePhysPerson = New NGEPMCNM1ReferringPerson
        mobjNM1PrimCarePhysPerson.SegmentParent = Me

        mobjREFPrimCareProvSpecInfo = New NGEPMCREFReferringProvSecID
        mobjREFPrimCareProvSpecInfo.SegmentParent = Me

        mobjPRVRenderingSpec = New NGEPMCPRVRenderingProv
        mobjPRVRenderingSpec.SegmentParent = Me

        mobjREFRenderingProvSecInfo = New NGEPMCREFRenderingProvSecID
        mobjREFRenderingProvSecInfo.SegmentParent = Me

        mobjREFRenderingProvSecInfo2 = New NGEPMCREFRenderingProvSecID
        mobjREFRenderingProvSecInfo2.SegmentParent = Me

        mobjREFRenderingProvSecInfo3 = New NGEPMCREFRenderingProvSecID
        mobjREFRenderingProvSecInfo3.SegmentParent = Me

        mobjREFRenderingProvSecInfo4 = New NGEPMCREFRenderingProvSecID
        mobjREFRenderingProvSecInfo4.SegmentParent = Me

        mobjREFRenderingProvSecInfo5 = New NGEPMCREFRenderingProvSecID
        mobjREFRenderingProvSecInfo5.SegmentParent = Me

        mobjPRVOperatingSpec = New NGEPMCPRVOperating
        mobjPRVOperatingSpec.SegmentParent = Me


        ' The operating physician name is created after its specialty segment. Both are parented
        ' to this instance.
        mobjNM1OperatingPhys = New NGEPMCNM1OperatingPhys
        mobjNM1OperatingPhys.SegmentParent = Me

        mobjREFOperatingSec = New NGEPMCREFOperatingPhysSecID
        mobjREFOperatingSec.SegmentParent = Me


        mobjPRVAttendPhysSpec = New NGEPMCPRVAttendingProv
        mobjPRVAttendPhysSpec.SegmentParent = Me

        mobjREFAttendPhysSec = New NGEPMCREFAttendingPhysSecID
        mobjREFAttendPhysSec.SegmentParent = Me

        mobjREFAttendPhysSec2 = New NGEPMCREFAttendingPhysSecID
        mobjREFAttendPhysSec2.SegmentParent = Me

        mobjREFAttendPhysSec3 = New NGEPMCREFAttendingPhysSecID
        mobjREFAttendPhysSec3.SegmentParent = Me

        mobjREFAttendPhysSec4 = New NGEPMCREFAttendingPhysSecID
        mobjREFAttendPhysSec4.SegmentParent = Me

        mobjREFAttendPhysSec5 = New NGEPMCREFAttendingPhysSecID
        mobjREFAttendPhysSec5.SegmentParent = Me

        mobjREFPurchSvcProvSec = New NGEPMCREFPurchasedSvcProvSecID
        mobjREFPurchSvcProvSec.SegmentParent = Me

        mobjPRVOtherSpec = New NGEPMCPRVOtherProv
        mobjPRVOtherSpec.SegmentParent = Me

        mobjREFOtherProvSecInfo = New NGEPMCREFOtherProvSecID
        mobjREFOtherProvSecInfo.SegmentParent = Me

        mobjREFOtherProvSecInfo2 = New NGEPMCREFOtherProvSecID
        mobjREFOtherProvSecInfo2.SegmentParent = Me

        mobjREFOtherProvSecInfo3 = New NGEPMCREFOtherProvSecID
        mobjREFOtherProvSecInfo3.SegmentParent = Me

        mobjREFOtherProvSecInfo4 = New NGEPMCREFOtherProvSecID
        mobjREFOtherProvSecInfo4.SegmentParent = Me

        mobjREFOtherProvSecInfo5 = New NGEPMCREFOtherProvSecID
        mobjREFOtherProvSecInfo5.SegmentParent = Me

        mobjNM1SvcFacInfo = New NGEPMCNM1SvcFacLoc
        mobjNM1SvcFacInfo.SegmentParent = Me

        mobjN3SvcFacAddr = New NGEPMCN3SvcFacLocAddr
        mobjN3SvcFacAddr.SegmentParent = Me

        mobjN4SvcFacCity = New NGEPMCN4SvcFacLocCity
        mobjN4SvcFacCity.SegmentParent = Me

        mobjREFSvcFacSecInfo = New NGEPMCREFSvcFacLocSecID
        mobjREFSvcFacSecInfo.SegmentParent = Me

        mobjREFSvcFacSecInfo2 = New NGEPMCREFSvcFacLocSecID
        mobjREFSvcFacSecInfo2.SegmentParent = Me

        mobjREFSvcFacSecInfo3 = New NGEPMCREFSvcFacLocSecID
        mobjREFSvcFacSecInfo3.SegmentParent = Me

        mobjREFSvcFacSecInfo4 = New NGEPMCREFSvcFacLocSecID
        mobjREFSvcFacSecInfo4.SegmentParent = Me

        mobjREFSvcFacSecInfo5 = New NGEPMCREFSvcFacLocSecID
        mobjREFSvcFacSecInfo5.SegmentParent = Me

        ' The supervising name and its five secondary ID slots are all built here, so none of
        ' their properties return Nothing.
        mobjNM1Supervising = New NGEPMCNM1Supervising
        mobjNM1Supervising.SegmentParent = Me

        mobjREFSupervisingSecInfo = New NGEPMCREFSupervisingProvSecID
        mobjREFSupervisingSecInfo.SegmentParent = Me

        mobjREFSupervisingSecInfo2 = New NGEPMCREFSupervisingProvSecID
        mobjREFSupervisingSecInfo2.SegmentParent = Me

        mobjREFSupervisingSecInfo3 = New NGEPMCREFSupervisingProvSecID
        mobjREFSupervisingSecInfo3.SegmentParent = Me

        mobjREFSupervisingSecInfo4 = New NGEPMCREFSupervisingProvSecID
        mobjREFSupervisingSecInfo4.SegmentParent = Me

        mobjREFSupervisingSecInfo5 = New NGEPMCREFSupervisingProvSecID
        mobjREFSupervisingSecInfo5.SegmentParent = Me

        ' The three UB referring secondary ID slots are eager, although their NM1UBReferringPerson
        ' name segment is not.
        mobjREFUBReferringProvSecInfo = New NGEPMCREFReferringProvSecID
        mobjREFUBReferringProvSecInfo.SegmentParent = Me

        mobjREFUBReferringProvSecInfo2 = New NGEPMCREFReferringProvSecID
        mobjREFUBReferringProvSecInfo2.SegmentParent = Me

        mobjREFUBReferringProvSecInfo3 = New NGEPMCREFReferringProvSecID
        mobjREFUBReferringProvSecInfo3.SegmentParent = Me


        ' Unlike the segments above, the collections get no SegmentParent assignment here.
        mobjOtherSubscribers = New MITAREXOtherSubscribers

        mobjServiceLines = New MITAREXServiceLines

    End Sub

#End Region

#Region " Overrides Methods and Functions "


    ''' <summary>
    ''' Overrides the base method so that each call adds exactly one to glSTCount. For example,
    ''' three calls raise it from 5 to 8. Nothing in this class resets or reads the counter, so
    ''' successive calls keep accumulating.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        glSTCount += 1
    End Sub
#End Region


End Class
