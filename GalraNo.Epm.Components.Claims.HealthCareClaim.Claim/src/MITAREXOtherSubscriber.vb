' Models one other-subscriber group of an X12 837 health care claim as a parent object that owns
' the segment objects for that group. The group covers the SBR, AMT, DMG, OI, MOA, MIA and CAS
' data of the other subscriber, plus the NM1, N3, N4, PER, DTP and REF segments for the other
' subscriber, the other payer and the providers that payer knows. The constructor builds most
' segments at once and points each one's SegmentParent back at this object, so they all report to
' the same parent. Names that may be a person or a non-person are instead created on first read of
' their typed property, and a matching untyped property returns whichever of the two exists,
' person first. CAS adjustments gather in one collection fed through AddCASSegment, and
' IncrementSegmentCount adds one to glSTCount.
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.NM1
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SBR
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.AMT
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DMG
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.OI
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MOA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.MIA
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N3
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.N4
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.PER
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.DTP
Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Claim.mod837Claims
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Derives from NGEPMISegmentParent so that this object can be assigned as the SegmentParent of
''' every segment it owns; IncrementSegmentCount is the one base member overridden here.
''' </summary>
Public Class MITAREXOtherSubscriber
    Inherits GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
#Region "Class Objects"
    ''' <summary>
    ''' SBR segment for the other subscriber; only the constructor assigns it, and no property has a
    ''' setter, so it is never Nothing once construction ends.
    ''' </summary>
    Private mobjSBROtherSub As NGEPMCSBROtherSubscriber
    ''' <summary>
    ''' Collection of claim adjustment (CAS) segments; it is a collection rather than a single
    ''' segment and receives entries through AddCASSegment.
    ''' </summary>
    Private mobjCASClaimAdjustments As CAS.NGEPMCCASSegments
    ''' <summary>
    ''' Prior-payment amount, created in the constructor like every AMT field in this class.
    ''' </summary>
    Private mobjAMTPayerPriorPmt As NGEPMCAMTPriorPayment

    ''' <summary>
    ''' Each AMT field from here to mobjAMTTotalClaim has its own type, so each kind of
    ''' coordination-of-benefits amount is filled and read through its own property rather than
    ''' through one shared amount object.
    ''' </summary>
    Private mobjAMTCOBCharges As NGEPMCAMTCOBCharges
    Private mobjAMTDRG As NGEPMCAMTDRG
    Private mobjAMTTotalCarePaid As NGEPMCAMTCOBTotalCare
    Private mobjAMTCarePaid100 As NGEPMCAMTCarePaid100
    Private mobjAMTCarePaid80 As NGEPMCAMTCarePaid80
    Private mobjAMTCareATrust As NGEPMCAMTCOBCareTrust
    Private mobjAMTCareBTrust As NGEPMCAMTCOBCareBTrust
    Private mobjAMTCOBNonCovered As NGEPMCAMTCOBTotalNonCovered
    Private mobjAMTCOBDenied As NGEPMCAMTCOBTotalDenied
    Private mobjAMTPayerPaid As NGEPMCAMTCOBPayer

    Private mobjAMTApproved As NGEPMCAMTCOBApproved
    Private mobjAMTAllowed As NGEPMCAMTCOBAllowed
    Private mobjAMTPatResp As NGEPMCAMTCOBPatResp
    Private mobjAMTCovered As NGEPMCAMTCOBCovered
    Private mobjAMTDiscount As NGEPMCAMTCOBDiscount
    Private mobjAMTPerDayLim As NGEPMCAMTCOBDayLimit
    Private mobjAMTPatPaid As NGEPMCAMTPatient
    Private mobjAMTTaxAmt As NGEPMCAMTCOBTax
    Private mobjAMTTotalClaim As NGEPMCAMTCOBTotalClaim

    ''' <summary>
    ''' Subscriber demographics and other-insurance data, both built eagerly and returned as the
    ''' same instance on every read.
    ''' </summary>
    Private mobjDMGSubDemo As NGEPMCDMGSubscriber
    Private mobjOIOtherIns As NGEPMCOIOtherInsurance
    ''' <summary>
    ''' MOA and MIA header segments, built in the constructor alongside the AMT amounts.
    ''' </summary>
    Private mobjMOAInfo As NGEPMCMOAHeader
    Private mobjMIAInfo As NGEPMCMIAHeader
    ''' <summary>
    ''' Patient liability amount; it is the last segment created in the constructor, just before the
    ''' CAS collection.
    ''' </summary>
    Private mobjAMTPatLiability As NGEPMCAMTPatLiability
    'Other Subscriber information NM1-N3-N4-REF

    Private mobjNM1OtherSubPerson As NGEPMCNM1SubscriberPerson
    ''' <summary>
    ''' This field and the one above form a person/non-person pair for the other subscriber's NM1
    ''' name. Neither is built in the constructor; each is created on first read of its typed
    ''' property, and NM1OtherSubscriber returns whichever exists, the person one first.
    ''' </summary>
    Private mobjNM1OtherSubNonPerson As NGEPMCNM1SubscriberNonPerson
    ''' <summary>
    ''' The other subscriber's address, city and secondary-ID segments are created in the
    ''' constructor, unlike the NM1 pair above, so their getters never return Nothing.
    ''' </summary>
    Private mobjN3OtherSubAddr As NGEPMCN3OtherSubscriberAddr
    Private mobjN4OtherSubCity As NGEPMCN4OtherSubscriberCity
    Private mobjREFOtherSubSecInfo As NGEPMCREFOtherSubscriberSecID
    'Other Payer Information
    Private mobjNM1PayerName As NGEPMCNM1Payer
    ''' <summary>
    ''' Address, city, contact, adjudication date and REF segments of the other payer; these, like
    ''' mobjNM1PayerName above, are all built eagerly.
    ''' </summary>
    Private mobjN3OtherPayerAddr As NGEPMCN3OtherPayerAddr
    Private mobjN4OtherPayerCity As NGEPMCN4OtherPayer
    Private mobjPEROtherPayerContact As NGEPMCPEROtherPayerConInfo
    Private mobjDTPClaimAdjudicate As NGEPMCDTPAdjudicate
    Private mobjREFOtherPayerSecID As NGEPMCREFOthPaySecID
    Private mobjREFOtherPayerPrior As NGEPMCREFOthPayPriorAuthNbr
    Private mobjREFOtherPayerClmAdj As NGEPMCREFOthPayClaimAdjInd

    ''' <summary>
    ''' Patient name and ID as held by the other payer; both are single types and both are built in
    ''' the constructor.
    ''' </summary>
    Private mobjNM1OtherPayerPatInfo As NGEPMCNM1OthPayPatInfo
    Private mobjREFOtherPayerPatID As NGEPMCREFOthPayPatientID

    ''' <summary>
    ''' From here to mobjREFOtherPayerOtherProv the NM1 fields come in person/non-person pairs that
    ''' stay Nothing until the matching typed property is read. The REF ID fields beside them, and
    ''' the single operating-provider NM1, are built in the constructor.
    ''' </summary>
    Private mobjNM1OtherPayerRefProvPerson As NGEPMCNM1OthPayRefPerson
    Private mobjNM1OtherPayerRefProvNonPerson As NGEPMCNM1OthPayRefNonPerson
    Private mobjREFOtherPayerRefProvID As NGEPMCREFOthPayRefProvID
    Private mobjNM1OtherPayerAttendingPerson As NGEPMCNM1OthPayAttendPerson
    Private mobjNM1OtherPayerAttendingNonPerson As NGEPMCNM1OthPayAttendNonPerson
    Private mobjREFOtherPayerAttendingID As NGEPMCREFOthPayProvID
    Private mobjNM1OtherPayerRendPerson As NGEPMCNM1OthPayRendPerson
    Private mobjNM1OtherPayerRendNonPerson As NGEPMCNM1OthPayRendNonPerson
    Private mobjREFOtherPayerRendProvSecID As NGEPMCREFOthPayRendProvSecID
    Private mobjNM1OtherPayerOperating As NGEPMCNM1OthPayOp
    Private mobjREFOtherPayerOperatingID As NGEPMCREFOthPayOpProvID
    Private mobjNM1OtherPayerPurchSvcProvPerson As NGEPMCNM1OthPayPurchSvcPerson
    Private mobjNM1OtherPayerPurchSvcProvNonPerson As NGEPMCNM1OthPayPurchSvcNonPer
    Private mobjREFOtherPayerPurchSvcProvSec As NGEPMCREFOthPayPurchSvcProvID
    Private mobjNM1OtherPayerOtherProvPerson As NGEPMCNM1OthPayOthProvPerson
    Private mobjNM1OtherPayerOtherProvNonPerson As NGEPMCNM1OthPayOthProvNonPer
    Private mobjREFOtherPayerOtherProv As NGEPMCREFOthPayOtherProv

    ''' <summary>
    ''' Service facility, supervising and service-facility-provider NM1 segments have one type each,
    ''' with no person/non-person split, so they and their REF IDs are built eagerly.
    ''' </summary>
    Private mobjNM1OtherPayerSvcFacLoc As NGEPMCNM1OthPaySvcFacLoc
    Private mobjREFOtherPayerSvcFacLocID As NGEPMCREFOthPaySvcFacLocID
    Private mobjNM1OtherPayerSupervising As NGEPMCNM1OthPaySupervising
    Private mobjREFOtherPayerSupervisingSecID As NGEPMCREFOthPaySuperProvID
    Private mobjNM1OtherPayerSvcFacProv As NGEPMCNM1OthPaySvcFacProv
    Private mobjREFOtherPayerSvcFacProvID As NGEPMCREFOthPaySvcFacProvID

#End Region

#Region "Public Objects"
    ''' <summary>
    ''' Returns the SBR segment made in the constructor; with no setter, callers always work on the
    ''' instance this class owns and cannot swap it out.
    ''' </summary>
    Public ReadOnly Property SBROtherSubscriber() As GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.SBR.NGEPMCSBROtherSubscriber
        Get
            Return mobjSBROtherSub
        End Get
    End Property

    ''' <summary>
    ''' Like every plain getter in this region, returns the object built in the constructor, so each
    ''' call yields the same instance and never Nothing.
    ''' </summary>
    Public ReadOnly Property AMTPayerPriorPayment() As NGEPMCAMTPriorPayment
        Get
            Return mobjAMTPayerPriorPmt
        End Get
    End Property
    Public ReadOnly Property AMTCOBCharges() As NGEPMCAMTCOBCharges
        Get
            Return mobjAMTCOBCharges
        End Get
    End Property
    Public ReadOnly Property AMTDRG() As NGEPMCAMTDRG
        Get
            Return mobjAMTDRG
        End Get
    End Property
    Public ReadOnly Property AMTTotalCarePaid() As NGEPMCAMTCOBTotalCare
        Get
            Return mobjAMTTotalCarePaid
        End Get
    End Property
    Public ReadOnly Property AMTCarePaid100() As NGEPMCAMTCarePaid100
        Get
            Return mobjAMTCarePaid100
        End Get
    End Property
    Public ReadOnly Property AMTCarePaid80() As NGEPMCAMTCarePaid80
        Get
            Return mobjAMTCarePaid80
        End Get
    End Property
    Public ReadOnly Property AMTCareATrust() As NGEPMCAMTCOBCareTrust
        Get
            Return mobjAMTCareATrust
        End Get
    End Property
    Public ReadOnly Property AMTCareBTrust() As NGEPMCAMTCOBCareBTrust
        Get
            Return mobjAMTCareBTrust
        End Get
    End Property
    Public ReadOnly Property AMTCOBTotalNonCovered() As NGEPMCAMTCOBTotalNonCovered
        Get
            Return mobjAMTCOBNonCovered
        End Get
    End Property
    Public ReadOnly Property AMTCOBTotalDenied() As NGEPMCAMTCOBTotalDenied
        Get
            Return mobjAMTCOBDenied
        End Get
    End Property
    Public ReadOnly Property AMTPayerPaid() As NGEPMCAMTCOBPayer
        Get
            Return mobjAMTPayerPaid
        End Get
    End Property

    Public ReadOnly Property AMTApproved() As NGEPMCAMTCOBApproved
        Get
            Return mobjAMTApproved
        End Get
    End Property
    Public ReadOnly Property AMTAllowed() As NGEPMCAMTCOBAllowed
        Get
            Return mobjAMTAllowed
        End Get
    End Property
    Public ReadOnly Property AMTPatResp() As NGEPMCAMTCOBPatResp
        Get
            Return mobjAMTPatResp
        End Get
    End Property
    Public ReadOnly Property AMTCovered() As NGEPMCAMTCOBCovered
        Get
            Return mobjAMTCovered
        End Get
    End Property
    Public ReadOnly Property AMTDiscount() As NGEPMCAMTCOBDiscount
        Get
            Return mobjAMTDiscount
        End Get
    End Property
    Public ReadOnly Property AMTPerDayLim() As NGEPMCAMTCOBDayLimit
        Get
            Return mobjAMTPerDayLim
        End Get
    End Property
    Public ReadOnly Property AMTPatPaid() As NGEPMCAMTPatient
        Get
            Return mobjAMTPatPaid
        End Get
    End Property
    Public ReadOnly Property AMTTaxAmt() As NGEPMCAMTCOBTax
        Get
            Return mobjAMTTaxAmt
        End Get
    End Property
    Public ReadOnly Property AMTTotalClaim() As NGEPMCAMTCOBTotalClaim
        Get
            Return mobjAMTTotalClaim
        End Get
    End Property

    Public ReadOnly Property DMGSubscriberDemo() As NGEPMCDMGSubscriber
        Get
            Return mobjDMGSubDemo
        End Get
    End Property
    ''' <summary>
    ''' Other-insurance data is returned as built; nothing here creates or replaces it after
    ''' construction.
    ''' </summary>
    Public ReadOnly Property OIOtherInsurance() As NGEPMCOIOtherInsurance
        Get
            Return mobjOIOtherIns
        End Get
    End Property
    Public ReadOnly Property AMTPatLiability() As NGEPMCAMTPatLiability
        Get
            Return mobjAMTPatLiability
        End Get
    End Property

    ''' <summary>
    ''' Creates the person NM1 on first read and sets its SegmentParent to this object; later reads
    ''' return that same instance. Reading it at all, even just to inspect a value, makes it the
    ''' object NM1OtherSubscriber returns from then on.
    ''' </summary>
    Public ReadOnly Property NM1OtherSubscriberPerson() As NGEPMCNM1SubscriberPerson
        Get
            If mobjNM1OtherSubPerson Is Nothing Then
                mobjNM1OtherSubPerson = New NGEPMCNM1SubscriberPerson
                mobjNM1OtherSubPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherSubPerson
        End Get
    End Property
    ''' <summary>
    ''' Same lazy creation for the non-person form. NM1OtherSubscriber tests the person field first,
    ''' so this object is returned there only while the person property has never been read; if both
    ''' are read, the person one wins.
    ''' </summary>
    Public ReadOnly Property NM1OtherSubscriberNonPerson() As NGEPMCNM1SubscriberNonPerson
        Get
            If mobjNM1OtherSubNonPerson Is Nothing Then
                mobjNM1OtherSubNonPerson = New NGEPMCNM1SubscriberNonPerson
                mobjNM1OtherSubNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherSubNonPerson
        End Get
    End Property
    ''' <summary>
    ''' Chooses the NM1 without creating anything: person form if it exists, else non-person form,
    ''' else Nothing. Example: a caller that has read only NM1OtherSubscriberNonPerson gets that
    ''' object here, while one that has read neither typed property gets Nothing and must check for
    ''' it before use.
    ''' </summary>
    Public ReadOnly Property NM1OtherSubscriber() As _NGEPMINM1Segment
        Get
            If mobjNM1OtherSubPerson IsNot Nothing Then
                Return mobjNM1OtherSubPerson
            ElseIf mobjNM1OtherSubNonPerson IsNot Nothing Then
                Return mobjNM1OtherSubNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Address, city and REF getters for the other subscriber return objects from the constructor
    ''' and never create anything on read.
    ''' </summary>
    Public ReadOnly Property N3OtherSubAddr() As NGEPMCN3OtherSubscriberAddr
        Get
            Return mobjN3OtherSubAddr
        End Get
    End Property
    Public ReadOnly Property N4OtherSubCity() As NGEPMCN4OtherSubscriberCity
        Get
            Return mobjN4OtherSubCity
        End Get
    End Property
    Public ReadOnly Property REFOtherSubSecInfo() As NGEPMCREFOtherSubscriberSecID
        Get
            Return mobjREFOtherSubSecInfo
        End Get
    End Property
    ''' <summary>
    ''' The payer NM1 is a single type, not a person/non-person pair, so it is built eagerly and
    ''' returned directly.
    ''' </summary>
    Public ReadOnly Property NM1PayerName() As NGEPMCNM1Payer
        Get
            Return mobjNM1PayerName
        End Get
    End Property
    Public ReadOnly Property N3OtherPayerAddr() As NGEPMCN3OtherPayerAddr
        Get
            Return mobjN3OtherPayerAddr
        End Get
    End Property
    Public ReadOnly Property N4OtherPayerCity() As NGEPMCN4OtherPayer
        Get
            Return mobjN4OtherPayerCity
        End Get
    End Property
    Public ReadOnly Property PEROtherPayerContact() As NGEPMCPEROtherPayerConInfo
        Get
            Return mobjPEROtherPayerContact
        End Get
    End Property
    ''' <summary>
    ''' Adjudication date segment, created in the constructor and exposed under a shorter name than
    ''' its field.
    ''' </summary>
    Public ReadOnly Property DTPAdjudicate() As NGEPMCDTPAdjudicate
        Get
            Return mobjDTPClaimAdjudicate
        End Get
    End Property

    Public ReadOnly Property REFOtherPayerSecID() As NGEPMCREFOthPaySecID
        Get
            Return mobjREFOtherPayerSecID
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerPriorAuthNbr() As NGEPMCREFOthPayPriorAuthNbr
        Get
            Return mobjREFOtherPayerPrior
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerClaimAdjInd() As NGEPMCREFOthPayClaimAdjInd
        Get
            Return mobjREFOtherPayerClmAdj
        End Get
    End Property

    ''' <summary>
    ''' Patient NM1 under the other payer is a single type, so it has no chooser property and is
    ''' always present.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerPatInfo() As NGEPMCNM1OthPayPatInfo
        Get
            Return mobjNM1OtherPayerPatInfo
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerPatientID() As NGEPMCREFOthPayPatientID
        Get
            Return mobjREFOtherPayerPatID
        End Get
    End Property

    ''' <summary>
    ''' Referring-provider person NM1, created and given this object as parent on first read,
    ''' following the same pattern as NM1OtherSubscriberPerson.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRefPerson() As NGEPMCNM1OthPayRefPerson
        Get
            If mobjNM1OtherPayerRefProvPerson Is Nothing Then
                mobjNM1OtherPayerRefProvPerson = New NGEPMCNM1OthPayRefPerson
                mobjNM1OtherPayerRefProvPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerRefProvPerson
        End Get
    End Property
    ''' <summary>
    ''' Non-person referring-provider NM1, created on first read; it is returned by NM1OtherPayerRef
    ''' only while the person form has never been read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRefNonPerson() As NGEPMCNM1OthPayRefNonPerson
        Get

            If mobjNM1OtherPayerRefProvNonPerson Is Nothing Then
                mobjNM1OtherPayerRefProvNonPerson = New NGEPMCNM1OthPayRefNonPerson
                mobjNM1OtherPayerRefProvNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerRefProvNonPerson
        End Get
    End Property
    ''' <summary>
    ''' Returns the referring-provider NM1 that exists, person first, or Nothing when neither typed
    ''' property has been read; no object is created here.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRef() As _NGEPMINM1Segment
        Get

            If mobjNM1OtherPayerRefProvPerson IsNot Nothing Then
                Return mobjNM1OtherPayerRefProvPerson
            ElseIf mobjNM1OtherPayerRefProvNonPerson IsNot Nothing Then
                Return mobjNM1OtherPayerRefProvNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The referring-provider REF ID is built eagerly, so it exists even when NM1OtherPayerRef
    ''' returns Nothing.
    ''' </summary>
    Public ReadOnly Property REFOtherPayerRefProvID() As NGEPMCREFOthPayRefProvID
        Get
            Return mobjREFOtherPayerRefProvID
        End Get
    End Property

    ''' <summary>
    ''' Attending-provider person NM1, created and parented on first read, then reused on every
    ''' later read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerAttendingPerson() As NGEPMCNM1OthPayAttendPerson
        Get
            If mobjNM1OtherPayerAttendingPerson Is Nothing Then
                mobjNM1OtherPayerAttendingPerson = New NGEPMCNM1OthPayAttendPerson
                mobjNM1OtherPayerAttendingPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerAttendingPerson
        End Get
    End Property

    ''' <summary>
    ''' Attending-provider non-person NM1, created lazily in the same way as its person counterpart.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerAttendingNonPerson() As NGEPMCNM1OthPayAttendNonPerson
        Get
            If mobjNM1OtherPayerAttendingNonPerson Is Nothing Then
                mobjNM1OtherPayerAttendingNonPerson = New NGEPMCNM1OthPayAttendNonPerson
                mobjNM1OtherPayerAttendingNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerAttendingNonPerson
        End Get
    End Property
    ''' <summary>
    ''' Same person-first, Nothing-when-neither rule as NM1OtherSubscriber, applied to the attending
    ''' pair.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerAttendingName() As _NGEPMINM1Segment
        Get
            If mobjNM1OtherPayerAttendingPerson IsNot Nothing Then
                Return mobjNM1OtherPayerAttendingPerson
            ElseIf mobjNM1OtherPayerAttendingNonPerson IsNot Nothing Then
                Return mobjNM1OtherPayerAttendingNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Attending-provider REF ID comes from the constructor and does not depend on which attending
    ''' NM1 form exists.
    ''' </summary>
    Public ReadOnly Property REFOtherPayerAttendingID() As NGEPMCREFOthPayProvID
        Get
            Return mobjREFOtherPayerAttendingID
        End Get
    End Property

    ''' <summary>
    ''' Rendering-provider person NM1, created with this object as parent on first read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRendPerson() As NGEPMCNM1OthPayRendPerson
        Get
            If mobjNM1OtherPayerRendPerson Is Nothing Then
                mobjNM1OtherPayerRendPerson = New NGEPMCNM1OthPayRendPerson
                mobjNM1OtherPayerRendPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerRendPerson
        End Get
    End Property
    ''' <summary>
    ''' Rendering-provider non-person NM1, created on first read; reading it does not create the
    ''' person form.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRendNonPerson() As NGEPMCNM1OthPayRendNonPerson
        Get
            If mobjNM1OtherPayerRendNonPerson Is Nothing Then
                mobjNM1OtherPayerRendNonPerson = New NGEPMCNM1OthPayRendNonPerson
                mobjNM1OtherPayerRendNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerRendNonPerson
        End Get
    End Property

    ''' <summary>
    ''' Returns the rendering-provider NM1 that exists, person first, else Nothing; reading this
    ''' property never creates either form.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerRend() As _NGEPMINM1Segment
        Get
            If mobjNM1OtherPayerRendPerson IsNot Nothing Then
                Return mobjNM1OtherPayerRendPerson
            ElseIf mobjNM1OtherPayerRendNonPerson IsNot Nothing Then
                Return mobjNM1OtherPayerRendNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Rendering-provider secondary ID is built eagerly, independent of the NM1 pair above.
    ''' </summary>
    Public ReadOnly Property REFOtherPayerRendProvSecID() As NGEPMCREFOthPayRendProvSecID
        Get
            Return mobjREFOtherPayerRendProvSecID
        End Get
    End Property

    ''' <summary>
    ''' The operating-provider NM1 has one type only, so unlike its neighbours it is built in the
    ''' constructor and this getter never returns Nothing.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerOperating() As NGEPMCNM1OthPayOp
        Get
            Return mobjNM1OtherPayerOperating
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerOperatingID() As NGEPMCREFOthPayOpProvID
        Get
            Return mobjREFOtherPayerOperatingID
        End Get
    End Property

    ''' <summary>
    ''' Purchased-service-provider person NM1, created and parented on first read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerPurchSvcPerson() As NGEPMCNM1OthPayPurchSvcPerson
        Get
            If mobjNM1OtherPayerPurchSvcProvPerson Is Nothing Then
                mobjNM1OtherPayerPurchSvcProvPerson = New NGEPMCNM1OthPayPurchSvcPerson
                mobjNM1OtherPayerPurchSvcProvPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerPurchSvcProvPerson
        End Get
    End Property
    ''' <summary>
    ''' Purchased-service-provider non-person NM1, created lazily; the person form still takes
    ''' priority in NM1OtherPayerPurchSvc if both have been read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerPurchSvcNonPerson() As NGEPMCNM1OthPayPurchSvcNonPer
        Get
            If mobjNM1OtherPayerPurchSvcProvNonPerson Is Nothing Then
                mobjNM1OtherPayerPurchSvcProvNonPerson = New NGEPMCNM1OthPayPurchSvcNonPer
                mobjNM1OtherPayerPurchSvcProvNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerPurchSvcProvNonPerson
        End Get
    End Property
    ''' <summary>
    ''' Returns whichever purchased-service-provider NM1 exists, person first, or Nothing if neither
    ''' typed property has been read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerPurchSvc() As _NGEPMINM1Segment
        Get
            If mobjNM1OtherPayerPurchSvcProvPerson IsNot Nothing Then
                Return mobjNM1OtherPayerPurchSvcProvPerson
            ElseIf mobjNM1OtherPayerPurchSvcProvNonPerson IsNot Nothing Then
                Return mobjNM1OtherPayerPurchSvcProvNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the purchased-service-provider REF held in mobjREFOtherPayerPurchSvcProvSec, built
    ''' in the constructor.
    ''' </summary>
    Public ReadOnly Property REFOtherPayerPurchSvcProvID() As NGEPMCREFOthPayPurchSvcProvID
        Get
            Return mobjREFOtherPayerPurchSvcProvSec
        End Get
    End Property

    ''' <summary>
    ''' Other-provider person NM1, created with this object as parent on first read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerOtherProvPerson() As NGEPMCNM1OthPayOthProvPerson
        Get
            If mobjNM1OtherPayerOtherProvPerson Is Nothing Then
                mobjNM1OtherPayerOtherProvPerson = New NGEPMCNM1OthPayOthProvPerson
                mobjNM1OtherPayerOtherProvPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerOtherProvPerson
        End Get
    End Property
    ''' <summary>
    ''' Other-provider non-person NM1, created lazily in the same way.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerOtherProvNonPerson() As NGEPMCNM1OthPayOthProvNonPer
        Get
            If mobjNM1OtherPayerOtherProvNonPerson Is Nothing Then
                mobjNM1OtherPayerOtherProvNonPerson = New NGEPMCNM1OthPayOthProvNonPer
                mobjNM1OtherPayerOtherProvNonPerson.SegmentParent = Me
            End If

            Return mobjNM1OtherPayerOtherProvNonPerson
        End Get
    End Property
    ''' <summary>
    ''' Same person-first chooser for the other-provider pair; returns Nothing until one of the two
    ''' typed properties has been read.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerOtherProvName() As _NGEPMINM1Segment
        Get
            If mobjNM1OtherPayerOtherProvPerson IsNot Nothing Then
                Return mobjNM1OtherPayerOtherProvPerson
            ElseIf mobjNM1OtherPayerOtherProvNonPerson IsNot Nothing Then
                Return mobjNM1OtherPayerOtherProvNonPerson
            Else
                Return Nothing
            End If
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerOtherProv() As NGEPMCREFOthPayOtherProv
        Get
            Return mobjREFOtherPayerOtherProv
        End Get
    End Property

    ''' <summary>
    ''' Service facility NM1 is returned as built; there is no chooser property because it has no
    ''' person/non-person split.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerSvcFacLoc() As NGEPMCNM1OthPaySvcFacLoc
        Get
            Return mobjNM1OtherPayerSvcFacLoc
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerSvcFacLocID() As NGEPMCREFOthPaySvcFacLocID
        Get
            Return mobjREFOtherPayerSvcFacLocID
        End Get
    End Property

    ''' <summary>
    ''' Supervising-provider NM1 is a single eager object, so callers need no Nothing check here.
    ''' </summary>
    Public ReadOnly Property NM1OtherPayerSupervising() As NGEPMCNM1OthPaySupervising
        Get
            Return mobjNM1OtherPayerSupervising
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerSupervisingProvID() As NGEPMCREFOthPaySuperProvID
        Get
            Return mobjREFOtherPayerSupervisingSecID
        End Get
    End Property

    Public ReadOnly Property NM1OtherPayerSvcFacProv() As NGEPMCNM1OthPaySvcFacProv
        Get
            Return mobjNM1OtherPayerSvcFacProv
        End Get
    End Property
    Public ReadOnly Property REFOtherPayerSvcFacProvID() As NGEPMCREFOthPaySvcFacProvID
        Get
            Return mobjREFOtherPayerSvcFacProvID
        End Get
    End Property

    ''' <summary>
    ''' MOA and MIA headers are returned as built in the constructor.
    ''' </summary>
    Public ReadOnly Property MOAInfo() As NGEPMCMOAHeader
        Get
            Return mobjMOAInfo
        End Get
    End Property
    Public ReadOnly Property MIAInfo() As NGEPMCMIAHeader
        Get
            Return mobjMIAInfo
        End Get
    End Property

    ''' <summary>
    ''' Exposes the CAS collection itself, so callers can reach it directly here as well as add
    ''' entries through AddCASSegment.
    ''' </summary>
    Public ReadOnly Property CASClaimAdjustments() As CAS.NGEPMCCASSegments
        Get
            Return mobjCASClaimAdjustments
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Builds 52 segment objects, each immediately followed by setting its SegmentParent to this
    ''' object, then builds the CAS collection. The NM1 person/non-person pairs are left Nothing
    ''' here because their own properties create them. The order among these steps does not matter,
    ''' since each one needs only Me, which exists before this sub runs.
    ''' </summary>
    Public Sub New()
        ' Each parent link is set inside the constructor, so no eagerly built segment is ever
        ' visible to callers before its SegmentParent points at this object.
        mobjSBROtherSub = New NGEPMCSBROtherSubscriber
        mobjSBROtherSub.SegmentParent = Me
        mobjAMTPayerPriorPmt = New NGEPMCAMTPriorPayment
        mobjAMTPayerPriorPmt.SegmentParent = Me
        mobjAMTCOBCharges = New NGEPMCAMTCOBCharges
        mobjAMTCOBCharges.SegmentParent = Me
        mobjAMTDRG = New NGEPMCAMTDRG
        mobjAMTDRG.SegmentParent = Me
        mobjAMTTotalCarePaid = New NGEPMCAMTCOBTotalCare
        mobjAMTTotalCarePaid.SegmentParent = Me
        mobjAMTCarePaid100 = New NGEPMCAMTCarePaid100
        mobjAMTCarePaid100.SegmentParent = Me
        mobjAMTCarePaid80 = New NGEPMCAMTCarePaid80
        mobjAMTCarePaid80.SegmentParent = Me
        mobjAMTCareATrust = New NGEPMCAMTCOBCareTrust
        mobjAMTCareATrust.SegmentParent = Me
        mobjAMTCareBTrust = New NGEPMCAMTCOBCareBTrust
        mobjAMTCareBTrust.SegmentParent = Me
        mobjAMTCOBNonCovered = New NGEPMCAMTCOBTotalNonCovered
        mobjAMTCOBNonCovered.SegmentParent = Me
        mobjAMTCOBDenied = New NGEPMCAMTCOBTotalDenied
        mobjAMTCOBDenied.SegmentParent = Me
        mobjAMTPayerPaid = New NGEPMCAMTCOBPayer
        mobjAMTPayerPaid.SegmentParent = Me
        mobjAMTApproved = New NGEPMCAMTCOBApproved
        mobjAMTApproved.SegmentParent = Me
        mobjAMTAllowed = New NGEPMCAMTCOBAllowed
        mobjAMTAllowed.SegmentParent = Me
        mobjAMTPatResp = New NGEPMCAMTCOBPatResp
        mobjAMTPatResp.SegmentParent = Me
        mobjAMTCovered = New NGEPMCAMTCOBCovered
        mobjAMTCovered.SegmentParent = Me
        mobjAMTDiscount = New NGEPMCAMTCOBDiscount
        mobjAMTDiscount.SegmentParent = Me
        mobjAMTPerDayLim = New NGEPMCAMTCOBDayLimit
        mobjAMTPerDayLim.SegmentParent = Me
        mobjAMTPatPaid = New NGEPMCAMTPatient
        mobjAMTPatPaid.SegmentParent = Me
        mobjAMTTaxAmt = New NGEPMCAMTCOBTax
        mobjAMTTaxAmt.SegmentParent = Me
        mobjAMTTotalClaim = New NGEPMCAMTCOBTotalClaim
        mobjAMTTotalClaim.SegmentParent = Me
        mobjDMGSubDemo = New NGEPMCDMGSubscriber
        mobjDMGSubDemo.SegmentParent = Me
        mobjOIOtherIns = New NGEPMCOIOtherInsurance
        mobjOIOtherIns.SegmentParent = Me
        mobjN3OtherSubAddr = New NGEPMCN3OtherSubscriberAddr
        mobjN3OtherSubAddr.SegmentParent = Me
        mobjN4OtherSubCity = New NGEPMCN4OtherSubscriberCity
        mobjN4OtherSubCity.SegmentParent = Me
        mobjREFOtherSubSecInfo = New NGEPMCREFOtherSubscriberSecID
        mobjREFOtherSubSecInfo.SegmentParent = Me
        mobjNM1PayerName = New NGEPMCNM1Payer
        mobjNM1PayerName.SegmentParent = Me
        mobjN3OtherPayerAddr = New NGEPMCN3OtherPayerAddr
        mobjN3OtherPayerAddr.SegmentParent = Me
        mobjN4OtherPayerCity = New NGEPMCN4OtherPayer
        mobjN4OtherPayerCity.SegmentParent = Me
        mobjPEROtherPayerContact = New NGEPMCPEROtherPayerConInfo
        mobjPEROtherPayerContact.SegmentParent = Me
        mobjDTPClaimAdjudicate = New NGEPMCDTPAdjudicate
        mobjDTPClaimAdjudicate.SegmentParent = Me
        mobjREFOtherPayerSecID = New NGEPMCREFOthPaySecID
        mobjREFOtherPayerSecID.SegmentParent = Me
        mobjREFOtherPayerPrior = New NGEPMCREFOthPayPriorAuthNbr
        mobjREFOtherPayerPrior.SegmentParent = Me
        mobjREFOtherPayerClmAdj = New NGEPMCREFOthPayClaimAdjInd
        mobjREFOtherPayerClmAdj.SegmentParent = Me
        mobjNM1OtherPayerPatInfo = New NGEPMCNM1OthPayPatInfo
        mobjNM1OtherPayerPatInfo.SegmentParent = Me
        mobjREFOtherPayerPatID = New NGEPMCREFOthPayPatientID
        mobjREFOtherPayerPatID.SegmentParent = Me
        mobjREFOtherPayerRefProvID = New NGEPMCREFOthPayRefProvID
        mobjREFOtherPayerRefProvID.SegmentParent = Me
        mobjREFOtherPayerRendProvSecID = New NGEPMCREFOthPayRendProvSecID
        mobjREFOtherPayerRendProvSecID.SegmentParent = Me
        mobjNM1OtherPayerOperating = New NGEPMCNM1OthPayOp
        mobjNM1OtherPayerOperating.SegmentParent = Me
        mobjREFOtherPayerOperatingID = New NGEPMCREFOthPayOpProvID
        mobjREFOtherPayerOperatingID.SegmentParent = Me
        mobjREFOtherPayerAttendingID = New NGEPMCREFOthPayProvID
        mobjREFOtherPayerAttendingID.SegmentParent = Me
        mobjREFOtherPayerPurchSvcProvSec = New NGEPMCREFOthPayPurchSvcProvID
        mobjREFOtherPayerPurchSvcProvSec.SegmentParent = Me
        mobjREFOtherPayerOtherProv = New NGEPMCREFOthPayOtherProv
        mobjREFOtherPayerOtherProv.SegmentParent = Me
        mobjNM1OtherPayerSvcFacLoc = New NGEPMCNM1OthPaySvcFacLoc
        mobjNM1OtherPayerSvcFacLoc.SegmentParent = Me
        mobjREFOtherPayerSvcFacLocID = New NGEPMCREFOthPaySvcFacLocID
        mobjREFOtherPayerSvcFacLocID.SegmentParent = Me
        mobjNM1OtherPayerSupervising = New NGEPMCNM1OthPaySupervising
        mobjNM1OtherPayerSupervising.SegmentParent = Me
        mobjREFOtherPayerSupervisingSecID = New NGEPMCREFOthPaySuperProvID
        mobjREFOtherPayerSupervisingSecID.SegmentParent = Me
        mobjNM1OtherPayerSvcFacProv = New NGEPMCNM1OthPaySvcFacProv
        mobjNM1OtherPayerSvcFacProv.SegmentParent = Me
        mobjREFOtherPayerSvcFacProvID = New NGEPMCREFOthPaySvcFacProvID
        mobjREFOtherPayerSvcFacProvID.SegmentParent = Me
        mobjMOAInfo = New NGEPMCMOAHeader
        mobjMOAInfo.SegmentParent = Me
        mobjMIAInfo = New NGEPMCMIAHeader
        mobjMIAInfo.SegmentParent = Me
        mobjAMTPatLiability = New NGEPMCAMTPatLiability
        mobjAMTPatLiability.SegmentParent = Me
        ' The CAS collection is created last; it receives its entries through AddCASSegment rather
        ' than being assigned a parent here.
        mobjCASClaimAdjustments = New CAS.NGEPMCCASSegments
    End Sub

    ''' <summary>
    ''' Overrides the base counter hook so that each call adds exactly one to glSTCount, which is
    ''' declared outside this class. Nothing here resets it, so repeated calls keep adding; for
    ''' example, three calls raise a value of 10 to 13.
    ''' </summary>
    Public Overrides Sub IncrementSegmentCount()
        'Increment segment count
        glSTCount = glSTCount + 1
    End Sub

    ''' <summary>
    ''' Passes the given object, typed only as Object, to the CAS collection along with an empty
    ''' string as the second argument; this method does no type check of its own, so any object the
    ''' caller passes goes straight through.
    ''' </summary>
    Public Sub AddCASSegment(mobjCAS As Object)
        mobjCASClaimAdjustments.AddCASSegment(mobjCAS, "")
    End Sub
End Class
