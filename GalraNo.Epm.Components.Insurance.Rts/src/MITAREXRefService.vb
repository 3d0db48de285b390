''' <summary>
''' COM-visible class registered under the ProgId "MITAREXRefService_NET.MITAREXRefService", so COM
''' clients can create it by that name. Every member is plain storage with no validation: strings
''' and objects never assigned read as Nothing, and Found flags never assigned read as False.
''' </summary>
<System.Runtime.InteropServices.ProgId("MITAREXRefService_NET.MITAREXRefService")> Public Class MITAREXRefService
    ''' <summary>
    ''' The TRN arrays are declared with an upper bound of 3, so each one holds four slots, indexes
    ''' 0 through 3. The four arrays are parallel only by convention: one trace's values stay
    ''' together only if the caller passes the same index to each TRN property, because nothing here
    ''' links the slots across arrays.
    ''' </summary>
    Private msTRN_TraceTypeCode(3) As String 'TRN01
    Private msTRN_ReferenceID1(3) As String 'TRN02
    Private msTRN_OrigCompID(3) As String 'TRN03
    Private msTRN_ReferenceID2(3) As String 'TRN04
    ''' <summary>
    ''' Stored and returned only through TRN_Indx. None of the indexed TRN properties read it, so
    ''' changing it does not move where they read or write. The caller must pass the index
    ''' explicitly each time.
    ''' </summary>
    Private miTRN_Indx As Short

    'AAA
    Private msAAA_ValidRequestInd(9) As String 'AAA01
    ''' <summary>
    ''' The AAA arrays are declared with an upper bound of 9, so each holds ten slots, indexes 0
    ''' through 9. That is more room than the TRN arrays have: an index from 4 to 9 is valid on an
    ''' AAA property but throws on a TRN property. Like TRN, the four AAA arrays are parallel only
    ''' when the caller uses matching indexes.
    ''' </summary>
    Private msAAA_RejectReasonCode(9) As String 'AAA03
    Private msAAA_AgencyCode(9) As String 'AAA02
    Private msAAA_FollowUpActionCode(9) As String 'AAA04
    ''' <summary>
    ''' Plain counter exposed through AAA_Indx. The indexed AAA properties take their own index
    ''' argument and never consult it, so it is only a shared place for callers to keep a position.
    ''' </summary>
    Private miAAA_Indx As Short

    'NM1
    Private msEntityIdCode As String 'NM101
    Private msSrvProvName As String 'NM103
    Private msSrvProvFirstName As String 'NM104
    Private msSrvProvMiddleName As String 'NM105
    Private msSrvProvIdCodeQualifier As String 'NM108
    Private msSrvProvIdentificationCode As String 'NM109
    Private msSrvProvRefIdQualifier As String 'NM110
    Private msSrvProvRefIdentification As String 'NM111
    Private msSrvProvAddress1 As String 'NM301
    Private msSrvProvAddress2 As String 'NM302
    Private msSrvProvCity As String 'NM303
    Private msSrvProvState As String 'NM304
    Private msSrvProvZip As String 'NM305
    Private msSrvProvProviderCode As String 'PRV01
    Private msSrvProvPrvIdentification As String 'PRV03
    Private msSrvProvSpecialtyCode As String 'PRV05

    'UM
    Private mbUM_Found As Boolean
    ''' <summary>
    ''' The UM values are single scalars with no index, so a second assignment replaces the first.
    ''' The mbUM_Found flag is not touched when any of them is set.
    ''' </summary>
    Private msUM_RequestCategoryCode As String 'UM01
    Private msUM_CertificationTypeCode As String 'UM02
    Private msUM_ServiceTypeCode As String 'UM03
    Private msUM_ServiceLocation As String 'UM05
    Private msUM_RelatedCausesInfo As String 'UM06
    Private msUM_LevelOfServiceCode As String 'UM08
    Private msUM_CurrentHealthCode As String 'UM09
    Private msUM_PrognosisCode As String 'UM10
    Private msUM_ReleaseInformationCode As String 'UM11
    Private msUM_DelayReasonCode As String 'UM12

    'REF
    Private mbREF_Found As Boolean
    ''' <summary>
    ''' These REF_ scalars are storage separate from the list kept in masReferenceIdentification and
    ''' masReferenceQualifier below. Writing REF_ReferenceIdentification does not add a list entry
    ''' or change RefCount, and appending to the list does not change these.
    ''' </summary>
    Private msREF_ReferenceIdQualifier As String 'REF01
    Private msREF_ReferenceIdentification As String 'REF02
    Private msREF_ReferenceDescription As String 'REF03
    Private msREF_ReferenceIdentifier As String 'REF04
    ''' <summary>
    ''' Both reference arrays start with one slot, index 0, so the first ReferenceIdentification or
    ''' ReferenceQualifier assignment has somewhere to write. The ReferenceIdentification setter
    ''' then grows both arrays together with ReDim Preserve, keeping their upper bounds equal.
    ''' </summary>
    Private masReferenceIdentification(0) As String
    Private masReferenceQualifier(0) As String
    ''' <summary>
    ''' Single values shared by the whole reference list rather than one per entry. Appending a new
    ''' identification neither clears nor pairs with them, and they are separate from the
    ''' REF_ReferenceDescription and REF_ReferenceIdentifier fields above.
    ''' </summary>
    Private msReferenceDescription As String 'REF03
    Private msReferenceIdentifier As String 'REF04
    ''' <summary>
    ''' Counts identifications appended through the ReferenceIdentification setter, and also serves
    ''' as the index of the next write. After each append the setter resizes both arrays to an upper
    ''' bound equal to this count. That leaves exactly one unfilled slot at the end, which reads as
    ''' Nothing.
    ''' </summary>
    Private miRefCount As Short
    ''' <summary>
    ''' Read cursor used by both the ReferenceIdentification and ReferenceQualifier getters. It
    ''' starts at 0 and only moves when a caller sets CurrentRef. It is not advanced by appends or
    ''' by reads.
    ''' </summary>
    Private miCurrentRef As Short

    'TOO
    Private mbTOO_Found As Boolean
    ''' <summary>
    ''' The TOO values are plain scalars with no list or index. Only one tooth entry and five
    ''' surface codes can be held at a time; a later assignment overwrites the earlier one.
    ''' </summary>
    Private msTOO_ListQualifierCode As String 'TOO03
    Private msTOO_IndustryCode As String 'TOO03
    Private msTOO_Surface1 As String 'TOO04
    Private msTOO_Surface2 As String 'TOO05
    Private msTOO_Surface3 As String 'TOO06
    Private msTOO_Surface4 As String 'TOO07
    Private msTOO_Surface5 As String 'TOO08

    'HCR
    Private mbHCR_Found As Boolean
    Private msHCR_ActionCode As String 'HCR01
    Private msHCR_ReferenceIdentifier As String 'HCR02
    Private msHCR_RejectReasonCode As String 'HCR03
    Private msHCR_ResponseCode As String 'HCR05 

    'DTP
    Private mbDTP_Found As Boolean
    ''' <summary>
    ''' The eight dates share the single mbDTP_Found flag and are held as strings, never parsed.
    ''' Whatever text the caller assigns is returned unchanged, in any format, and a second date of
    ''' the same kind replaces the first.
    ''' </summary>
    Private msServiceDate As String 'DTP03
    Private msAdmissionDate As String 'DTP03
    Private msDischargeDate As String 'DTP03
    Private msSurgeryDate As String 'DTP03
    Private msCertificationIssueDate As String 'DTP03
    Private msCertificationExpirationDate As String 'DTP03
    Private msCertificationEffectiveDate As String 'DTP03
    Private msServicesReviewRequestDate As String 'DTP03

    'CL1
    Private mbCL1_Found As Boolean
    ''' <summary>
    ''' The CL1 fields hold one institutional-claim set of codes as raw strings. There is no
    ''' per-field presence flag: only mbCL1_Found covers the group, and only when a caller sets it.
    ''' </summary>
    Private msCL1_AdmissionTypeCode As String 'CL101
    Private msCL1_AdmissionSouceCode As String 'CL102
    Private msCL1_PatientStatusCode As String 'CL103
    Private msCL1_NurseHomeStatusCode As String 'CL109

    'CR1
    Private mbCR1_Found As Boolean
    Private msCR1_UnitForMeasurementCode1 As String 'CR104
    ''' <summary>
    ''' Weight, quantity and the other numeric-looking CR1 values are strings, so no numeric
    ''' conversion or range check happens on assignment. A value such as "150.5" is stored and
    ''' returned as that exact text.
    ''' </summary>
    Private msCR1_Weight As String 'CR105
    Private msCR1_AmbulanceTransportCode As String 'CR106
    Private msCR1_AmbulanceReasonCode As String 'CR107
    Private msCR1_UnitForMeasurementCode2 As String 'CR108
    Private msCR1_Quantity As String 'CR109
    Private msCR1_Address1 As String 'CR101
    Private msCR1_Address2 As String 'CR106
    Private msCR1_Description1 As String ' CR105
    Private msCR1_Description2 As String 'CR109

    'CR2
    Private mbCR2_Found As Boolean
    ''' <summary>
    ''' The CR2 values, including the count and quantities, are stored as strings with no
    ''' conversion. The two subluxation codes and two condition response codes are separate scalars
    ''' rather than an indexed list.
    ''' </summary>
    Private msCR2_Count As String 'CR201
    Private msCR2_Quantity1 As String 'CR202
    Private msCR2_SublaxationLevelCode1 As String 'CR208
    Private msCR2_SublaxationLevelCode2 As String 'CR208
    Private msCR2_UnitForMeasurementCode As String 'CR203 
    Private msCR2_Quantity2 As String 'CR204
    Private msCR2_Quantity3 As String 'CR205
    Private msCR2_NatureOfConditionCode As String 'CR206
    Private msCR2_ConditionResponseCode1 As String 'CR207
    Private msCR2_Description1 As String 'CR20
    Private msCR2_Description2 As String 'CR209
    Private msCR2_ConditionResponseCode2 As String 'CR210

    'CR5
    Private mbCR5_Found As Boolean
    ''' <summary>
    ''' CR5 holds seven quantity strings, two descriptions and several oxygen-related codes as
    ''' independent scalars. None of them depends on another, and none is checked against
    ''' mbCR5_Found.
    ''' </summary>
    Private msCR5_CertificateTypeCode As String 'CR501
    Private msCR5_Quantity1 As String 'CR505
    Private msCR5_OxygenEquipCode1 As String 'CR512
    Private msCR5_Description1 As String 'CR506
    Private msCR5_Quantity2 As String 'CR507
    Private msCR5_Quantity3 As String 'CR508
    Private msCR5_Quantity4 As String 'CR509
    Private msCR5_Description2 As String 'CR510
    Private msCR5_Quantity5 As String 'CR510
    Private msCR5_Quantity6 As String 'CR512
    Private msCR5_OxygenTestCondCode As String 'CR502
    Private msCR5_OxygenTestFindCode1 As String 'CR503
    Private msCR5_OxygenTestFindCode2 As String 'CR503
    Private msCR5_OxygenTestFindCode3 As String 'CR503
    Private msCR5_Quantity7 As String 'CR504
    Private msCR5_OxygenDeliverySysCode As String 'CR511
    Private msCR5_OxygenEquipCode2 As String 'CR513

    'CR6
    Private mbCR6_Found As Boolean
    ''' <summary>
    ''' CR6 keeps nine separate date strings plus two qualifier and period pairs. Each pair is two
    ''' independent fields, so setting a qualifier does not clear or check its matching period.
    ''' </summary>
    Private msCR6_PrognosisCode As String 'CR601
    Private msCR6_Date1 As String 'CR602
    Private msCR6_DateTimeQualifier1 As String 'CR603
    Private msCR6_DateTimePeriod1 As String 'CR603
    Private msCR6_Date2 As String 'CR6010
    Private msCR6_ConditionResponseCode1 As String 'CR6013
    Private msCR6_ConditionResponseCode2 As String 'CR6014
    Private msCR6_CertificateTypeCode As String 'CR6015
    Private msCR6_Date3 As String 'CR6016
    Private msCR6_ServiceIdQualifier As String 'CR6017
    Private msCR6_MedicalCodeValue As String 'CR6018
    Private msCR6_Date4 As String 'CR6032
    Private msCR6_Date5 As String 'CR6033
    Private msCR6_Date6 As String 'CR6034
    Private msCR6_DateTimeQualifier2 As String 'CR6035
    Private msCR6_DateTimePeriod2 As String 'CR6035
    Private msCR6_PatientLocationCode As String 'CR6037
    Private msCR6_Date7 As String 'CR6044
    Private msCR6_Date8 As String 'CR6045
    Private msCR6_Date9 As String 'CR6045

    'HSD
    Private mbHSD_Found As Boolean
    ''' <summary>
    ''' The HSD quantity, selection and period values are strings stored as given. HSD_Quantity and
    ''' HSD_NumberOfPeriods are not converted to numbers, so an empty string or non-numeric text is
    ''' kept as is.
    ''' </summary>
    Private msHSD_QuantityQualifier As String 'HSD01
    Private msHSD_Quantity As String 'HSD02
    Private msHSD_BasisForMeasurement As String 'HSD02
    Private msHSD_SelectionModulus As String 'HSD04
    Private msHSD_TimePeriodQualifier As String 'HSD05
    Private msHSD_NumberOfPeriods As String 'HSD05
    Private msHSD_CalenderPatternCode As String 'HSD06
    Private msHSD_TimePatternCode As String 'HSD06

    'HI
    Private mbHI_Found As Boolean
    ''' <summary>
    ''' The twelve HI slots hold MITAREXRefProcedure objects rather than strings and are Nothing
    ''' until assigned. There is no array behind them, so each slot has its own property and cannot
    ''' be looped over by index.
    ''' </summary>
    Private msHI_InformationCode1 As MITAREXRefProcedure 'HI05
    ''' <summary>
    ''' Each HI slot stores only the reference it was given. Assigning the same MITAREXRefProcedure
    ''' object to two slots makes both properties return that one object.
    ''' </summary>
    Private msHI_InformationCode2 As MITAREXRefProcedure 'HI06
    Private msHI_InformationCode3 As MITAREXRefProcedure 'HI07
    Private msHI_InformationCode4 As MITAREXRefProcedure 'HI08
    Private msHI_InformationCode5 As MITAREXRefProcedure 'HI09
    Private msHI_InformationCode6 As MITAREXRefProcedure 'HI10
    Private msHI_InformationCode7 As MITAREXRefProcedure 'HI11
    Private msHI_InformationCode8 As MITAREXRefProcedure 'HI12
    Private msHI_InformationCode9 As MITAREXRefProcedure 'HI05
    Private msHI_InformationCode10 As MITAREXRefProcedure 'HI06
    Private msHI_InformationCode11 As MITAREXRefProcedure 'HI07
    Private msHI_InformationCode12 As MITAREXRefProcedure 'HI08

    'MSG
    Private mbMSG_Found As Boolean
    ''' <summary>
    ''' A single message string; a second assignment through MessageText replaces the first rather
    ''' than appending.
    ''' </summary>
    Private msMessageText As String 'MSG01
    ''' <summary>
    ''' Never created by this class. It stays Nothing until assigned through colMITAREXRefProcedure,
    ''' so reading Count or items before that fails. As a VB Collection its items are indexed from
    ''' 1.
    ''' </summary>
    Private mcolProcedure As Collection

    ''' <summary>
    ''' Marked Default, so for an instance obj, obj(2) reads or writes TRN_TraceTypeCode(2). The
    ''' index must be 0 to 3. Outside that range the array access throws IndexOutOfRangeException on
    ''' both get and set, and nothing is stored.
    ''' </summary>
    Default Public Property TRN_TraceTypeCode(ByVal iIndx As Short) As String
        Get
            ' Returns whatever was last stored at this index, or Nothing if the slot was never
            ' written.
            TRN_TraceTypeCode = msTRN_TraceTypeCode(iIndx)
        End Get
        Set(ByVal Value As String)
            msTRN_TraceTypeCode(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same four-slot range as TRN_TraceTypeCode. Pass the same index used there to keep this value
    ''' aligned with its trace type code.
    ''' </summary>
    Public Property TRN_ReferenceID1(ByVal iIndx As Short) As String
        Get
            TRN_ReferenceID1 = msTRN_ReferenceID1(iIndx)
        End Get
        Set(ByVal Value As String)
            msTRN_ReferenceID1(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexed like the other TRN properties, 0 to 3. It writes only this array, so the slot in the
    ''' other TRN arrays keeps its earlier value or Nothing.
    ''' </summary>
    Public Property TRN_OrigCompID(ByVal iIndx As Short) As String
        Get
            TRN_OrigCompID = msTRN_OrigCompID(iIndx)
        End Get
        Set(ByVal Value As String)
            msTRN_OrigCompID(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Last of the four parallel TRN arrays. An index of 4 or more throws here, as in the other
    ''' three.
    ''' </summary>
    Public Property TRN_ReferenceID2(ByVal iIndx As Short) As String
        Get
            TRN_ReferenceID2 = msTRN_ReferenceID2(iIndx)
        End Get
        Set(ByVal Value As String)
            msTRN_ReferenceID2(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns or replaces miTRN_Indx with no bounds check. Any Short is accepted, including
    ''' negatives and values above 3, because it is never used as an array index in this class.
    ''' </summary>
    Public Property TRN_Indx() As Short
        Get
            TRN_Indx = miTRN_Indx
        End Get
        Set(ByVal Value As Short)
            miTRN_Indx = Value
        End Set
    End Property

    ''' <summary>
    ''' Indexed 0 to 9 into the ten-slot AAA arrays. Other indexes throw IndexOutOfRangeException.
    ''' </summary>
    Public Property AAA_ValidRequestInd(ByVal iIndx As Short) As String
        Get
            AAA_ValidRequestInd = msAAA_ValidRequestInd(iIndx)
        End Get
        Set(ByVal Value As String)
            msAAA_ValidRequestInd(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ten-slot range as the other AAA properties. The value sits at the given index of its
    ''' own array only.
    ''' </summary>
    Public Property AAA_AgencyCode(ByVal iIndx As Short) As String
        Get
            AAA_AgencyCode = msAAA_AgencyCode(iIndx)
        End Get
        Set(ByVal Value As String)
            msAAA_AgencyCode(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Same ten-slot range. Slots never written read as Nothing, so a caller walking indexes 0 to 9
    ''' sees Nothing for entries not filled.
    ''' </summary>
    Public Property AAA_RejectReasonCode(ByVal iIndx As Short) As String
        Get
            AAA_RejectReasonCode = msAAA_RejectReasonCode(iIndx)
        End Get
        Set(ByVal Value As String)
            msAAA_RejectReasonCode(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Completes the four parallel AAA arrays. Nothing checks that the other three have a value at
    ''' the same index.
    ''' </summary>
    Public Property AAA_FollowUpActionCode(ByVal iIndx As Short) As String
        Get
            AAA_FollowUpActionCode = msAAA_FollowUpActionCode(iIndx)
        End Get
        Set(ByVal Value As String)
            msAAA_FollowUpActionCode(iIndx) = Value
        End Set
    End Property

    ''' <summary>
    ''' Any Short is accepted and returned unchanged. The indexed AAA properties never read this
    ''' value.
    ''' </summary>
    Public Property AAA_Indx() As Short
        Get
            AAA_Indx = miAAA_Indx
        End Get
        Set(ByVal Value As Short)
            miAAA_Indx = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the UM values: assigning UM_RequestCategoryCode or any other UM field leaves
    ''' this False. A reader that checks the flag before the values sees False unless the writer
    ''' also sets it.
    ''' </summary>
    Public Property UM_Found() As Boolean
        Get
            UM_Found = mbUM_Found
        End Get
        Set(ByVal Value As Boolean)
            mbUM_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain scalar. Assigning Nothing or an empty string stores exactly that, with no check
    ''' against any code list.
    ''' </summary>
    Public Property UM_RequestCategoryCode() As String
        Get
            UM_RequestCategoryCode = msUM_RequestCategoryCode
        End Get
        Set(ByVal Value As String)
            msUM_RequestCategoryCode = Value
        End Set
    End Property

    Public Property UM_CertificationTypeCode() As String
        Get
            UM_CertificationTypeCode = msUM_CertificationTypeCode
        End Get
        Set(ByVal Value As String)
            msUM_CertificationTypeCode = Value
        End Set
    End Property

    Public Property UM_ServiceTypeCode() As String
        Get
            UM_ServiceTypeCode = msUM_ServiceTypeCode
        End Get
        Set(ByVal Value As String)
            msUM_ServiceTypeCode = Value
        End Set
    End Property

    Public Property UM_ServiceLocation() As String
        Get
            UM_ServiceLocation = msUM_ServiceLocation
        End Get
        Set(ByVal Value As String)
            msUM_ServiceLocation = Value
        End Set
    End Property

    Public Property UM_RelatedCausesInfo() As String
        Get
            UM_RelatedCausesInfo = msUM_RelatedCausesInfo
        End Get
        Set(ByVal Value As String)
            msUM_RelatedCausesInfo = Value
        End Set
    End Property

    Public Property UM_LevelOfServiceCode() As String
        Get
            UM_LevelOfServiceCode = msUM_LevelOfServiceCode
        End Get
        Set(ByVal Value As String)
            msUM_LevelOfServiceCode = Value
        End Set
    End Property

    Public Property UM_CurrentHealthCode() As String
        Get
            UM_CurrentHealthCode = msUM_CurrentHealthCode
        End Get
        Set(ByVal Value As String)
            msUM_CurrentHealthCode = Value
        End Set
    End Property

    Public Property UM_PrognosisCode() As String
        Get
            UM_PrognosisCode = msUM_PrognosisCode
        End Get
        Set(ByVal Value As String)
            msUM_PrognosisCode = Value
        End Set
    End Property

    Public Property UM_ReleaseInformationCode() As String
        Get
            UM_ReleaseInformationCode = msUM_ReleaseInformationCode
        End Get
        Set(ByVal Value As String)
            msUM_ReleaseInformationCode = Value
        End Set
    End Property

    Public Property UM_DelayReasonCode() As String
        Get
            UM_DelayReasonCode = msUM_DelayReasonCode
        End Get
        Set(ByVal Value As String)
            msUM_DelayReasonCode = Value
        End Set
    End Property

    ''' <summary>
    ''' One flag for all eight date properties below. It cannot tell which of the dates were
    ''' actually assigned; a caller needs to test each date for Nothing for that.
    ''' </summary>
    Public Property DTP_Found() As Boolean
        Get
            DTP_Found = mbDTP_Found
        End Get
        Set(ByVal Value As Boolean)
            mbDTP_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' The date is kept as text, so the getter returns exactly what was assigned without parsing or
    ''' reformatting.
    ''' </summary>
    Public Property ServiceDate() As String
        Get
            ServiceDate = msServiceDate
        End Get
        Set(ByVal Value As String)
            msServiceDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from DischargeDate; nothing checks that one comes before the other.
    ''' </summary>
    Public Property AdmissionDate() As String
        Get
            AdmissionDate = msAdmissionDate
        End Get
        Set(ByVal Value As String)
            msAdmissionDate = Value
        End Set
    End Property

    Public Property DischargeDate() As String
        Get
            DischargeDate = msDischargeDate
        End Get
        Set(ByVal Value As String)
            msDischargeDate = Value
        End Set
    End Property

    Public Property SurgeryDate() As String
        Get
            SurgeryDate = msSurgeryDate
        End Get
        Set(ByVal Value As String)
            msSurgeryDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The certification issue, expiration and effective dates are three unrelated strings, so no
    ''' ordering between them is enforced.
    ''' </summary>
    Public Property CertificationIssueDate() As String
        Get
            CertificationIssueDate = msCertificationIssueDate
        End Get
        Set(ByVal Value As String)
            msCertificationIssueDate = Value
        End Set
    End Property

    Public Property CertificationExpirationDate() As String
        Get
            CertificationExpirationDate = msCertificationExpirationDate
        End Get
        Set(ByVal Value As String)
            msCertificationExpirationDate = Value
        End Set
    End Property

    Public Property CertificationEffectiveDate() As String
        Get
            CertificationEffectiveDate = msCertificationEffectiveDate
        End Get
        Set(ByVal Value As String)
            msCertificationEffectiveDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Like the other DTP dates, a plain string that the DTP_Found flag does not track.
    ''' </summary>
    Public Property ServicesReviewRequestDate() As String
        Get
            ServicesReviewRequestDate = msServicesReviewRequestDate
        End Get
        Set(ByVal Value As String)
            msServicesReviewRequestDate = Value
        End Set
    End Property


    ''' <summary>
    ''' Covers only the REF_ scalar properties. The ReferenceIdentification list and RefCount
    ''' neither read nor change this flag.
    ''' </summary>
    Public Property REF_Found() As Boolean
        Get
            REF_Found = mbREF_Found
        End Get
        Set(ByVal Value As Boolean)
            mbREF_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Single value. It is separate from the ReferenceQualifier list, so setting it does not pair
    ''' with any entry in that list.
    ''' </summary>
    Public Property REF_ReferenceIdQualifier() As String
        Get
            REF_ReferenceIdQualifier = msREF_ReferenceIdQualifier
        End Get
        Set(ByVal Value As String)
            msREF_ReferenceIdQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' Single value, distinct from ReferenceIdentification. Setting it does not append to the
    ''' reference list or increase RefCount.
    ''' </summary>
    Public Property REF_ReferenceIdentification() As String
        Get
            REF_ReferenceIdentification = msREF_ReferenceIdentification
        End Get
        Set(ByVal Value As String)
            msREF_ReferenceIdentification = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from ReferenceDescription: each holds its own string and neither is copied into the
    ''' other.
    ''' </summary>
    Public Property REF_ReferenceDescription() As String
        Get
            REF_ReferenceDescription = msREF_ReferenceDescription
        End Get
        Set(ByVal Value As String)
            msREF_ReferenceDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from ReferenceIdentifier, which keeps its own value.
    ''' </summary>
    Public Property REF_ReferenceIdentifier() As String
        Get
            REF_ReferenceIdentifier = msREF_ReferenceIdentifier
        End Get
        Set(ByVal Value As String)
            msREF_ReferenceIdentifier = Value
        End Set
    End Property
    ''' <summary>
    ''' Set only by callers. Assigning TOO_IndustryCode or a surface code leaves it as it was.
    ''' </summary>
    Public Property TOO_Found() As Boolean
        Get
            TOO_Found = mbTOO_Found
        End Get
        Set(ByVal Value As Boolean)
            mbTOO_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' Plain scalar; no relation to TOO_IndustryCode is enforced.
    ''' </summary>
    Public Property TOO_ListQualifierCode() As String
        Get
            TOO_ListQualifierCode = msTOO_ListQualifierCode
        End Get
        Set(ByVal Value As String)
            msTOO_ListQualifierCode = Value
        End Set
    End Property

    Public Property TOO_IndustryCode() As String
        Get
            TOO_IndustryCode = msTOO_IndustryCode
        End Get
        Set(ByVal Value As String)
            msTOO_IndustryCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The five surface codes are five separate properties rather than an indexed set. A caller
    ''' filling them in a loop must branch by name.
    ''' </summary>
    Public Property TOO_Surface1() As String
        Get
            TOO_Surface1 = msTOO_Surface1
        End Get
        Set(ByVal Value As String)
            msTOO_Surface1 = Value
        End Set
    End Property

    Public Property TOO_Surface2() As String
        Get
            TOO_Surface2 = msTOO_Surface2
        End Get
        Set(ByVal Value As String)
            msTOO_Surface2 = Value
        End Set
    End Property

    Public Property TOO_Surface3() As String
        Get
            TOO_Surface3 = msTOO_Surface3
        End Get
        Set(ByVal Value As String)
            msTOO_Surface3 = Value
        End Set
    End Property

    Public Property TOO_Surface4() As String
        Get
            TOO_Surface4 = msTOO_Surface4
        End Get
        Set(ByVal Value As String)
            msTOO_Surface4 = Value
        End Set
    End Property

    Public Property TOO_Surface5() As String
        Get
            TOO_Surface5 = msTOO_Surface5
        End Get
        Set(ByVal Value As String)
            msTOO_Surface5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other Found flags, it changes only when assigned directly.
    ''' </summary>
    Public Property HCR_Found() As Boolean
        Get
            HCR_Found = mbHCR_Found
        End Get
        Set(ByVal Value As Boolean)
            mbHCR_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' The HCR values are independent strings; the action and reject reason codes are not checked
    ''' against each other.
    ''' </summary>
    Public Property HCR_ActionCode() As String
        Get
            HCR_ActionCode = msHCR_ActionCode
        End Get
        Set(ByVal Value As String)
            msHCR_ActionCode = Value
        End Set
    End Property

    Public Property HCR_ReferenceIdentifier() As String
        Get
            HCR_ReferenceIdentifier = msHCR_ReferenceIdentifier
        End Get
        Set(ByVal Value As String)
            msHCR_ReferenceIdentifier = Value
        End Set
    End Property

    Public Property HCR_RejectReasonCode() As String
        Get
            HCR_RejectReasonCode = msHCR_RejectReasonCode
        End Get
        Set(ByVal Value As String)
            msHCR_RejectReasonCode = Value
        End Set
    End Property

    Public Property HCR_ResponseCode() As String
        Get
            HCR_ResponseCode = msHCR_ResponseCode
        End Get
        Set(ByVal Value As String)
            msHCR_ResponseCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Unrelated to whether any HI_InformationCode slot holds an object. All twelve can be Nothing
    ''' while this reads True, or filled while it reads False.
    ''' </summary>
    Public Property HI_Found() As Boolean
        Get
            HI_Found = mbHI_Found
        End Get
        Set(ByVal Value As Boolean)
            mbHI_Found = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands back the same object reference that was assigned. Changes made through it
    ''' are therefore visible to every later reader. Assigning Nothing empties the slot.
    ''' </summary>
    Public Property HI_InformationCode1() As MITAREXRefProcedure
        Get
            HI_InformationCode1 = msHI_InformationCode1
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode1 = Value
        End Set
    End Property

    Public Property HI_InformationCode2() As MITAREXRefProcedure
        Get
            HI_InformationCode2 = msHI_InformationCode2
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode2 = Value
        End Set
    End Property

    Public Property HI_InformationCode3() As MITAREXRefProcedure
        Get
            HI_InformationCode3 = msHI_InformationCode3
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode3 = Value
        End Set
    End Property

    Public Property HI_InformationCode4() As MITAREXRefProcedure
        Get
            HI_InformationCode4 = msHI_InformationCode4
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode4 = Value
        End Set
    End Property

    Public Property HI_InformationCode5() As MITAREXRefProcedure
        Get
            HI_InformationCode5 = msHI_InformationCode5
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode5 = Value
        End Set
    End Property

    Public Property HI_InformationCode6() As MITAREXRefProcedure
        Get
            HI_InformationCode6 = msHI_InformationCode6
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode6 = Value
        End Set
    End Property

    Public Property HI_InformationCode7() As MITAREXRefProcedure
        Get
            HI_InformationCode7 = msHI_InformationCode7
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode7 = Value
        End Set
    End Property

    Public Property HI_InformationCode8() As MITAREXRefProcedure
        Get
            HI_InformationCode8 = msHI_InformationCode8
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode8 = Value
        End Set
    End Property

    ''' <summary>
    ''' Slots 9 to 12 behave exactly like 1 to 8: each is a separate field with its own property, so
    ''' there is no upper limit to check beyond there being twelve.
    ''' </summary>
    Public Property HI_InformationCode9() As MITAREXRefProcedure
        Get
            HI_InformationCode9 = msHI_InformationCode9
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode9 = Value
        End Set
    End Property

    Public Property HI_InformationCode10() As MITAREXRefProcedure
        Get
            HI_InformationCode10 = msHI_InformationCode10
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode10 = Value
        End Set
    End Property

    Public Property HI_InformationCode11() As MITAREXRefProcedure
        Get
            HI_InformationCode11 = msHI_InformationCode11
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode11 = Value
        End Set
    End Property

    Public Property HI_InformationCode12() As MITAREXRefProcedure
        Get
            HI_InformationCode12 = msHI_InformationCode12
        End Get
        Set(ByVal Value As MITAREXRefProcedure)
            msHI_InformationCode12 = Value
        End Set
    End Property


    ''' <summary>
    ''' Stored only when assigned. The CL1 code properties below do not consult or set it.
    ''' </summary>
    Public Property CL1_Found() As Boolean
        Get
            CL1_Found = mbCL1_Found
        End Get
        Set(ByVal Value As Boolean)
            mbCL1_Found = Value
        End Set
    End Property

    Public Property CL1_AdmissionTypeCode() As String
        Get
            CL1_AdmissionTypeCode = msCL1_AdmissionTypeCode
        End Get
        Set(ByVal Value As String)
            msCL1_AdmissionTypeCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the admission source code as given; the property name is used as it stands.
    ''' </summary>
    Public Property CL1_AdmissionSouceCode() As String
        Get
            CL1_AdmissionSouceCode = msCL1_AdmissionSouceCode
        End Get
        Set(ByVal Value As String)
            msCL1_AdmissionSouceCode = Value
        End Set
    End Property

    Public Property CL1_PatientStatusCode() As String
        Get
            CL1_PatientStatusCode = msCL1_PatientStatusCode
        End Get
        Set(ByVal Value As String)
            msCL1_PatientStatusCode = Value
        End Set
    End Property

    Public Property CL1_NurseHomeStatusCode() As String
        Get
            CL1_NurseHomeStatusCode = msCL1_NurseHomeStatusCode
        End Get
        Set(ByVal Value As String)
            msCL1_NurseHomeStatusCode = Value
        End Set
    End Property

    ''' <summary>
    ''' One flag for all ten CR1 properties; it does not show which of them are filled.
    ''' </summary>
    Public Property CR1_Found() As Boolean
        Get
            CR1_Found = mbCR1_Found
        End Get
        Set(ByVal Value As Boolean)
            mbCR1_Found = Value
        End Set
    End Property

    Public Property CR1_UnitForMeasurementCode1() As String
        Get
            CR1_UnitForMeasurementCode1 = msCR1_UnitForMeasurementCode1
        End Get
        Set(ByVal Value As String)
            msCR1_UnitForMeasurementCode1 = Value
        End Set
    End Property

    Public Property CR1_Weight() As String
        Get
            CR1_Weight = msCR1_Weight
        End Get
        Set(ByVal Value As String)
            msCR1_Weight = Value
        End Set
    End Property

    Public Property CR1_AmbulanceTransportCode() As String
        Get
            CR1_AmbulanceTransportCode = msCR1_AmbulanceTransportCode
        End Get
        Set(ByVal Value As String)
            msCR1_AmbulanceTransportCode = Value
        End Set
    End Property

    Public Property CR1_AmbulanceReasonCode() As String
        Get
            CR1_AmbulanceReasonCode = msCR1_AmbulanceReasonCode
        End Get
        Set(ByVal Value As String)
            msCR1_AmbulanceReasonCode = Value
        End Set
    End Property

    Public Property CR1_UnitForMeasurementCode2() As String
        Get
            CR1_UnitForMeasurementCode2 = msCR1_UnitForMeasurementCode2
        End Get
        Set(ByVal Value As String)
            msCR1_UnitForMeasurementCode2 = Value
        End Set
    End Property

    Public Property CR1_Quantity() As String
        Get
            CR1_Quantity = msCR1_Quantity
        End Get
        Set(ByVal Value As String)
            msCR1_Quantity = Value
        End Set
    End Property

    ''' <summary>
    ''' The two address fields are plain strings with no joining or trimming.
    ''' </summary>
    Public Property CR1_Address1() As String
        Get
            CR1_Address1 = msCR1_Address1
        End Get
        Set(ByVal Value As String)
            msCR1_Address1 = Value
        End Set
    End Property

    Public Property CR1_Address2() As String
        Get
            CR1_Address2 = msCR1_Address2
        End Get
        Set(ByVal Value As String)
            msCR1_Address2 = Value
        End Set
    End Property

    Public Property CR1_Description1() As String
        Get
            CR1_Description1 = msCR1_Description1
        End Get
        Set(ByVal Value As String)
            msCR1_Description1 = Value
        End Set
    End Property

    Public Property CR1_Description2() As String
        Get
            CR1_Description2 = msCR1_Description2
        End Get
        Set(ByVal Value As String)
            msCR1_Description2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Flag for the CR2 group, set only by direct assignment.
    ''' </summary>
    Public Property CR2_Found() As Boolean
        Get
            CR2_Found = mbCR2_Found
        End Get
        Set(ByVal Value As Boolean)
            mbCR2_Found = Value
        End Set
    End Property


    ''' <summary>
    ''' Although named as a count, it is a String: no numeric conversion or range check, so "3" and
    ''' "03" are kept as different values.
    ''' </summary>
    Public Property CR2_Count() As String
        Get
            CR2_Count = msCR2_Count
        End Get
        Set(ByVal Value As String)
            msCR2_Count = Value
        End Set
    End Property

    Public Property CR2_Quantity1() As String
        Get
            CR2_Quantity1 = msCR2_Quantity1
        End Get
        Set(ByVal Value As String)
            msCR2_Quantity1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The two subluxation level codes are separate scalars; setting the first does not touch the
    ''' second.
    ''' </summary>
    Public Property CR2_SublaxationLevelCode1() As String
        Get
            CR2_SublaxationLevelCode1 = msCR2_SublaxationLevelCode1
        End Get
        Set(ByVal Value As String)
            msCR2_SublaxationLevelCode1 = Value
        End Set
    End Property

    Public Property CR2_SublaxationLevelCode2() As String
        Get
            CR2_SublaxationLevelCode2 = msCR2_SublaxationLevelCode2
        End Get
        Set(ByVal Value As String)
            msCR2_SublaxationLevelCode2 = Value
        End Set
    End Property

    Public Property CR2_UnitForMeasurementCode() As String
        Get
            CR2_UnitForMeasurementCode = msCR2_UnitForMeasurementCode
        End Get
        Set(ByVal Value As String)
            msCR2_UnitForMeasurementCode = Value
        End Set
    End Property

    Public Property CR2_Quantity2() As String
        Get
            CR2_Quantity2 = msCR2_Quantity2
        End Get
        Set(ByVal Value As String)
            msCR2_Quantity2 = Value
        End Set
    End Property
    Public Property CR2_Quantity3() As String
        Get
            CR2_Quantity3 = msCR2_Quantity3
        End Get
        Set(ByVal Value As String)
            msCR2_Quantity3 = Value
        End Set
    End Property
    Public Property CR2_NatureOfConditionCode() As String
        Get
            CR2_NatureOfConditionCode = msCR2_NatureOfConditionCode
        End Get
        Set(ByVal Value As String)
            msCR2_NatureOfConditionCode = Value
        End Set
    End Property

    Public Property CR2_ConditionResponseCode1() As String
        Get
            CR2_ConditionResponseCode1 = msCR2_ConditionResponseCode1
        End Get
        Set(ByVal Value As String)
            msCR2_ConditionResponseCode1 = Value
        End Set
    End Property
    Public Property CR2_Description1() As String
        Get
            CR2_Description1 = msCR2_Description1
        End Get
        Set(ByVal Value As String)
            msCR2_Description1 = Value
        End Set
    End Property
    Public Property CR2_Description2() As String
        Get
            CR2_Description2 = msCR2_Description2
        End Get
        Set(ByVal Value As String)
            msCR2_Description2 = Value
        End Set
    End Property
    Public Property CR2_ConditionResponseCode2() As String
        Get
            CR2_ConditionResponseCode2 = msCR2_ConditionResponseCode2
        End Get
        Set(ByVal Value As String)
            msCR2_ConditionResponseCode2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Flag for the CR5 group, independent of its seventeen value fields.
    ''' </summary>
    Public Property CR5_Found() As Boolean
        Get
            CR5_Found = mbCR5_Found
        End Get
        Set(ByVal Value As Boolean)
            mbCR5_Found = Value
        End Set
    End Property

    Public Property CR5_CertificateTypeCode() As String
        Get
            CR5_CertificateTypeCode = msCR5_CertificateTypeCode
        End Get
        Set(ByVal Value As String)
            msCR5_CertificateTypeCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Quantities in this group are strings and are returned exactly as assigned.
    ''' </summary>
    Public Property CR5_Quantity1() As String
        Get
            CR5_Quantity1 = msCR5_Quantity1
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity1 = Value
        End Set
    End Property

    Public Property CR5_OxygenEquipCode1() As String
        Get
            CR5_OxygenEquipCode1 = msCR5_OxygenEquipCode1
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenEquipCode1 = Value
        End Set
    End Property

    Public Property CR5_Description1() As String
        Get
            CR5_Description1 = msCR5_Description1
        End Get
        Set(ByVal Value As String)
            msCR5_Description1 = Value
        End Set
    End Property

    Public Property CR5_Quantity2() As String
        Get
            CR5_Quantity2 = msCR5_Quantity2
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity2 = Value
        End Set
    End Property
    Public Property CR5_Quantity3() As String
        Get
            CR5_Quantity3 = msCR5_Quantity3
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity3 = Value
        End Set
    End Property
    Public Property CR5_Quantity4() As String
        Get
            CR5_Quantity4 = msCR5_Quantity4
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity4 = Value
        End Set
    End Property
    Public Property CR5_Description2() As String
        Get
            CR5_Description2 = msCR5_Description2
        End Get
        Set(ByVal Value As String)
            msCR5_Description2 = Value
        End Set
    End Property
    Public Property CR5_Quantity5() As String
        Get
            CR5_Quantity5 = msCR5_Quantity5
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity5 = Value
        End Set
    End Property
    Public Property CR5_Quantity6() As String
        Get
            CR5_Quantity6 = msCR5_Quantity6
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity6 = Value
        End Set
    End Property
    Public Property CR5_OxygenTestCondCode() As String
        Get
            CR5_OxygenTestCondCode = msCR5_OxygenTestCondCode
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenTestCondCode = Value
        End Set
    End Property
    ''' <summary>
    ''' The three oxygen test finding codes are separate properties; none defaults from another.
    ''' </summary>
    Public Property CR5_OxygenTestFindCode1() As String
        Get
            CR5_OxygenTestFindCode1 = msCR5_OxygenTestFindCode1
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenTestFindCode1 = Value
        End Set
    End Property
    Public Property CR5_OxygenTestFindCode2() As String
        Get
            CR5_OxygenTestFindCode2 = msCR5_OxygenTestFindCode2
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenTestFindCode2 = Value
        End Set
    End Property
    Public Property CR5_OxygenTestFindCode3() As String
        Get
            CR5_OxygenTestFindCode3 = msCR5_OxygenTestFindCode3
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenTestFindCode3 = Value
        End Set
    End Property
    Public Property CR5_Quantity7() As String
        Get
            CR5_Quantity7 = msCR5_Quantity7
        End Get
        Set(ByVal Value As String)
            msCR5_Quantity7 = Value
        End Set
    End Property
    Public Property CR5_OxygenDeliverySysCode() As String
        Get
            CR5_OxygenDeliverySysCode = msCR5_OxygenDeliverySysCode
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenDeliverySysCode = Value
        End Set
    End Property
    Public Property CR5_OxygenEquipCode2() As String
        Get
            CR5_OxygenEquipCode2 = msCR5_OxygenEquipCode2
        End Get
        Set(ByVal Value As String)
            msCR5_OxygenEquipCode2 = Value
        End Set
    End Property


    ''' <summary>
    ''' Flag for the CR6 group, set only by callers.
    ''' </summary>
    Public Property CR6_Found() As Boolean
        Get
            CR6_Found = mbCR6_Found
        End Get
        Set(ByVal Value As Boolean)
            mbCR6_Found = Value
        End Set
    End Property

    Public Property CR6_PrognosisCode() As String
        Get
            CR6_PrognosisCode = msCR6_PrognosisCode
        End Get
        Set(ByVal Value As String)
            msCR6_PrognosisCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Dates in this group are strings with no parsing, so their order and format are not checked.
    ''' </summary>
    Public Property CR6_Date1() As String
        Get
            CR6_Date1 = msCR6_Date1
        End Get
        Set(ByVal Value As String)
            msCR6_Date1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Paired by name with CR6_DateTimePeriod1, but each is stored alone: setting the qualifier
    ''' neither requires nor clears the period.
    ''' </summary>
    Public Property CR6_DateTimeQualifier1() As String
        Get
            CR6_DateTimeQualifier1 = msCR6_DateTimeQualifier1
        End Get
        Set(ByVal Value As String)
            msCR6_DateTimeQualifier1 = Value
        End Set
    End Property

    Public Property CR6_DateTimePeriod1() As String
        Get
            CR6_DateTimePeriod1 = msCR6_DateTimePeriod1
        End Get
        Set(ByVal Value As String)
            msCR6_DateTimePeriod1 = Value
        End Set
    End Property

    Public Property CR6_Date2() As String
        Get
            CR6_Date2 = msCR6_Date2
        End Get
        Set(ByVal Value As String)
            msCR6_Date2 = Value
        End Set
    End Property

    Public Property CR6_ConditionResponseCode1() As String
        Get
            CR6_ConditionResponseCode1 = msCR6_ConditionResponseCode1
        End Get
        Set(ByVal Value As String)
            msCR6_ConditionResponseCode1 = Value
        End Set
    End Property

    Public Property CR6_ConditionResponseCode2() As String
        Get
            CR6_ConditionResponseCode2 = msCR6_ConditionResponseCode2
        End Get
        Set(ByVal Value As String)
            msCR6_ConditionResponseCode2 = Value
        End Set
    End Property


    Public Property CR6_CertificateTypeCode() As String
        Get
            CR6_CertificateTypeCode = msCR6_CertificateTypeCode
        End Get
        Set(ByVal Value As String)
            msCR6_CertificateTypeCode = Value
        End Set
    End Property

    Public Property CR6_Date3() As String
        Get
            CR6_Date3 = msCR6_Date3
        End Get
        Set(ByVal Value As String)
            msCR6_Date3 = Value
        End Set
    End Property
    Public Property CR6_ServiceIdQualifier() As String
        Get
            CR6_ServiceIdQualifier = msCR6_ServiceIdQualifier
        End Get
        Set(ByVal Value As String)
            msCR6_ServiceIdQualifier = Value
        End Set
    End Property
    Public Property CR6_MedicalCodeValue() As String
        Get
            CR6_MedicalCodeValue = msCR6_MedicalCodeValue
        End Get
        Set(ByVal Value As String)
            msCR6_MedicalCodeValue = Value
        End Set
    End Property

    Public Property CR6_Date4() As String
        Get
            CR6_Date4 = msCR6_Date4
        End Get
        Set(ByVal Value As String)
            msCR6_Date4 = Value
        End Set
    End Property

    Public Property CR6_Date5() As String
        Get
            CR6_Date5 = msCR6_Date5
        End Get
        Set(ByVal Value As String)
            msCR6_Date5 = Value
        End Set
    End Property

    Public Property CR6_Date6() As String
        Get
            CR6_Date6 = msCR6_Date6
        End Get
        Set(ByVal Value As String)
            msCR6_Date6 = Value
        End Set
    End Property

    ''' <summary>
    ''' The second qualifier and period pair is independent of the first; both pairs can be set to
    ''' different values at once.
    ''' </summary>
    Public Property CR6_DateTimeQualifier2() As String
        Get
            CR6_DateTimeQualifier2 = msCR6_DateTimeQualifier2
        End Get
        Set(ByVal Value As String)
            msCR6_DateTimeQualifier2 = Value
        End Set
    End Property

    Public Property CR6_DateTimePeriod2() As String
        Get
            CR6_DateTimePeriod2 = msCR6_DateTimePeriod2
        End Get
        Set(ByVal Value As String)
            msCR6_DateTimePeriod2 = Value
        End Set
    End Property

    Public Property CR6_PatientLocationCode() As String
        Get
            CR6_PatientLocationCode = msCR6_PatientLocationCode
        End Get
        Set(ByVal Value As String)
            msCR6_PatientLocationCode = Value
        End Set
    End Property

    Public Property CR6_Date7() As String
        Get
            CR6_Date7 = msCR6_Date7
        End Get
        Set(ByVal Value As String)
            msCR6_Date7 = Value
        End Set
    End Property

    Public Property CR6_Date8() As String
        Get
            CR6_Date8 = msCR6_Date8
        End Get
        Set(ByVal Value As String)
            msCR6_Date8 = Value
        End Set
    End Property

    Public Property CR6_Date9() As String
        Get
            CR6_Date9 = msCR6_Date9
        End Get
        Set(ByVal Value As String)
            msCR6_Date9 = Value
        End Set
    End Property

    ''' <summary>
    ''' Flag for the HSD group, not linked to its eight value fields.
    ''' </summary>
    Public Property HSD_Found() As Boolean
        Get
            HSD_Found = mbHSD_Found
        End Get
        Set(ByVal Value As Boolean)
            mbHSD_Found = Value
        End Set
    End Property

    Public Property HSD_QuantityQualifier() As String
        Get
            HSD_QuantityQualifier = msHSD_QuantityQualifier
        End Get
        Set(ByVal Value As String)
            msHSD_QuantityQualifier = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as text, so an empty string is kept rather than treated as zero.
    ''' </summary>
    Public Property HSD_Quantity() As String
        Get
            HSD_Quantity = msHSD_Quantity
        End Get
        Set(ByVal Value As String)
            msHSD_Quantity = Value
        End Set
    End Property

    Public Property HSD_BasisForMeasurement() As String
        Get
            HSD_BasisForMeasurement = msHSD_BasisForMeasurement
        End Get
        Set(ByVal Value As String)
            msHSD_BasisForMeasurement = Value
        End Set
    End Property

    Public Property HSD_SelectionModulus() As String
        Get
            HSD_SelectionModulus = msHSD_SelectionModulus
        End Get
        Set(ByVal Value As String)
            msHSD_SelectionModulus = Value
        End Set
    End Property

    Public Property HSD_TimePeriodQualifier() As String
        Get
            HSD_TimePeriodQualifier = msHSD_TimePeriodQualifier
        End Get
        Set(ByVal Value As String)
            msHSD_TimePeriodQualifier = Value
        End Set
    End Property

    Public Property HSD_NumberOfPeriods() As String
        Get
            HSD_NumberOfPeriods = msHSD_NumberOfPeriods
        End Get
        Set(ByVal Value As String)
            msHSD_NumberOfPeriods = Value
        End Set
    End Property

    Public Property HSD_CalenderPatternCode() As String
        Get
            HSD_CalenderPatternCode = msHSD_CalenderPatternCode
        End Get
        Set(ByVal Value As String)
            msHSD_CalenderPatternCode = Value
        End Set
    End Property

    Public Property HSD_TimePatternCode() As String
        Get
            HSD_TimePatternCode = msHSD_TimePatternCode
        End Get
        Set(ByVal Value As String)
            msHSD_TimePatternCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the one message string held by the object.
    ''' </summary>
    Public Property MessageText() As String
        Get
            MessageText = msMessageText
        End Get
        Set(ByVal Value As String)
            msMessageText = Value
        End Set
    End Property

    ''' <summary>
    ''' Appends to the reference list on set, but reads from the CurrentRef cursor on get, so a read
    ''' does not return the last value written unless CurrentRef points at it. Trace from a new
    ''' object: set "A" stores slot 0 and sets RefCount to 1. Set "B" stores slot 1 and sets
    ''' RefCount to 2. Then CurrentRef 0 reads "A" and CurrentRef 1 reads "B".
    ''' </summary>
    Public Property ReferenceIdentification() As String
        Get
            ' Valid cursor values are 0 up to RefCount. Index RefCount is the spare slot and reads
            ' Nothing. A cursor above that, or negative, throws IndexOutOfRangeException.
            ReferenceIdentification = masReferenceIdentification(miCurrentRef)
        End Get
        Set(ByVal Value As String)
            ' Writes at the slot whose index equals the current count. This relies on the arrays'
            ' upper bound being at least miRefCount, which the ReDim below keeps true as long as
            ' RefCount is not set higher by a caller.
            masReferenceIdentification(miRefCount) = Value
            miRefCount = miRefCount + 1
            ' Resizes both arrays in one statement to an upper bound of the new count, keeping
            ' existing entries. After the first append each array has two slots, 0 and 1. The
            ' qualifier array grows in step so ReferenceQualifier can always write at count minus
            ' one. If RefCount was reset lower beforehand, this shrinks the arrays and drops the
            ' entries above the new bound.
            ReDim Preserve masReferenceIdentification(miRefCount), masReferenceQualifier(miRefCount)
        End Set
    End Property

    ''' <summary>
    ''' Writes the qualifier for the most recently appended identification, and reads at CurrentRef.
    ''' The expected order is identification first, then its qualifier. After setting identification
    ''' "A" then qualifier "Q", slot 0 holds both.
    ''' </summary>
    Public Property ReferenceQualifier() As String
        Get
            ReferenceQualifier = masReferenceQualifier(miCurrentRef)
        End Get
        Set(ByVal Value As String)
            ' With at least one identification appended, the target is the last one. With RefCount
            ' 2 the qualifier goes to slot 1, next to the second identification.
            If miRefCount > 0 Then
                masReferenceQualifier(miRefCount - 1) = Value
            Else
                ' Before any identification, RefCount is 0 and the qualifier goes to slot 0. The
                ' next identification appended also lands in slot 0 and so pairs with it. A second
                ' qualifier set after that append overwrites the same slot 0.
                masReferenceQualifier(miRefCount) = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' One description for the whole list, not per entry. Appending identifications does not change
    ''' it.
    ''' </summary>
    Public Property ReferenceDescription() As String
        Get
            ReferenceDescription = msReferenceDescription
        End Get
        Set(ByVal Value As String)
            msReferenceDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' Single value, like ReferenceDescription, not stored per entry.
    ''' </summary>
    Public Property ReferenceIdentifier() As String
        Get
            ReferenceIdentifier = msReferenceIdentifier
        End Get
        Set(ByVal Value As String)
            msReferenceIdentifier = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter moves the append position without resizing the arrays. Setting 0 makes the next
    ''' ReferenceIdentification write slot 0 and then shrink both arrays to two slots. A value above
    ''' the current upper bound makes the next ReferenceIdentification assignment throw
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Property RefCount() As Short
        Get
            RefCount = miRefCount
        End Get
        Set(ByVal Value As Short)
            miRefCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Chooses which entry both Reference getters read; no bounds check happens here. An
    ''' out-of-range value only fails when a getter is called, and setters ignore this cursor.
    ''' </summary>
    Public Property CurrentRef() As Short
        Get
            CurrentRef = miCurrentRef
        End Get
        Set(ByVal Value As Short)
            miCurrentRef = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores and returns the collection reference as given. A caller must assign a Collection here
    ''' before reading its items through this property, and items added through the returned
    ''' reference are seen by every later reader.
    ''' </summary>
    Public Property colMITAREXRefProcedure() As Collection
        Get
            colMITAREXRefProcedure = mcolProcedure
        End Get
        Set(ByVal Value As Collection)
            mcolProcedure = Value
        End Set
    End Property


    ''' <summary>
    ''' Sets both position counters to 0. That matches the default a Short field already has, so a
    ''' new object starts with them at zero either way.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        miTRN_Indx = 0
        miAAA_Indx = 0

    End Sub
    ''' <summary>
    ''' Public parameterless constructor, so the class can be created by its ProgId as well as with
    ''' New. It runs the base constructor, then the initializer above.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class
