' Holds the fields of one CLM claim segment and converts each between a typed .NET value and the
' short code text used in the segment. Callers can use the public properties, which store values
' as given. The interface members CLM01 to CLM20 are private, so they are reached only through
' _NGEPMICLMSegment; their getters map enum members to codes such as "Y" or "AA", and their
' setters parse those codes back, throwing ArgumentException on most unknown codes. OutSegString
' builds the segment text from this object through that interface, so it sees the coded values,
' not the raw fields. SegmentParent must be assigned before Required is set to True, because that
' setter calls the parent.
Option Strict On
Option Explicit On
Imports System.String
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Every _NGEPMICLMSegment member is implemented privately, so code holding the class type sees
''' only the typed properties, and code holding the interface sees only strings and booleans.
''' </summary>
Public Class NGEPMCCLMClaim
    Implements _NGEPMICLMSegment
    ''' <summary>
    ''' Like the other string fields, it starts as String.Empty, so an unassigned string property
    ''' reads as "" rather than Nothing.
    ''' </summary>
    Dim msClaimSubmitId As String = String.Empty
    Public Property ClaimSubmitID() As String
        Get
            ClaimSubmitID = msClaimSubmitId
        End Get
        Set(ByVal Value As String)
            msClaimSubmitId = Value
        End Set
    End Property

    ''' <summary>
    ''' Kept as text exactly as assigned; neither this property nor CLM02 parses, rounds or formats
    ''' the amount.
    ''' </summary>
    Dim msChargeAmount As String = String.Empty
    Public Property ChargeAmount() As String
        Get
            ChargeAmount = msChargeAmount
        End Get
        Set(ByVal Value As String)
            msChargeAmount = Value
        End Set
    End Property

    ''' <summary>
    ''' Separate from FacilityCode, FacilityQual and FrequencyTypeCode, so assigning it does not
    ''' fill or split those component values.
    ''' </summary>
    Dim msSvcLoc As String = String.Empty
    Public Property ServiceLocation() As String
        Get
            ServiceLocation = msSvcLoc
        End Get
        Set(ByVal Value As String)
            msSvcLoc = Value
        End Set
    End Property

    ''' <summary>
    ''' Held apart from the FacilityCode string, and none of the CLMxx mappings below read or write
    ''' it, so the two can disagree unless the caller keeps them in step.
    ''' </summary>
    Dim meFacCodeVal As NGEPMCCLMSegments.CLMFacilityCodeVal
    Public Property FacilityCodeVal() As NGEPMCCLMSegments.CLMFacilityCodeVal
        Get
            FacilityCodeVal = meFacCodeVal
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMFacilityCodeVal)
            meFacCodeVal = Value
        End Set
    End Property

    ''' <summary>
    ''' Read and written unchanged by CLM0501.
    ''' </summary>
    Dim msFacCode As String = String.Empty
    Public Property FacilityCode() As String
        Get
            FacilityCode = msFacCode
        End Get
        Set(ByVal Value As String)
            msFacCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Read and written unchanged by CLM0502.
    ''' </summary>
    Dim msFacQual As String = String.Empty
    Public Property FacilityQual() As String
        Get
            FacilityQual = msFacQual
        End Get
        Set(ByVal Value As String)
            msFacQual = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM0503 writes this from the integer in the code text, so any integer can end up here,
    ''' including one that matches no named member.
    ''' </summary>
    Dim meFreqCode As NGEPMCCLMSegments.CLMFrequencyTypeCode
    Public Property FrequencyTypeCode() As NGEPMCCLMSegments.CLMFrequencyTypeCode
        Get
            FrequencyTypeCode = meFreqCode
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMFrequencyTypeCode)
            meFreqCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Shares its enum type with BenefitsAssignCertInd, but CLM06 maps only the No and Yes members;
    ''' a PatRefuses value stored here reads back through CLM06 as Nothing.
    ''' </summary>
    Dim meProvSigInd As NGEPMCCLMSegments.CLMResponseCode
    Public Property ProvSigInd() As NGEPMCCLMSegments.CLMResponseCode
        Get
            ProvSigInd = meProvSigInd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMResponseCode)
            meProvSigInd = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM07 maps four members to the letters A, B, C and P.
    ''' </summary>
    Dim meProvAccept As NGEPMCCLMSegments.CLMProviderAcceptAssignCode
    Public Property ProviderAccept() As NGEPMCCLMSegments.CLMProviderAcceptAssignCode
        Get
            ProviderAccept = meProvAccept
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMProviderAcceptAssignCode)
            meProvAccept = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM08 maps three members of the shared response enum, one more than CLM06 does.
    ''' </summary>
    Dim meBenCertInd As NGEPMCCLMSegments.CLMResponseCode
    Public Property BenefitsAssignCertInd() As NGEPMCCLMSegments.CLMResponseCode
        Get
            BenefitsAssignCertInd = meBenCertInd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMResponseCode)
            meBenCertInd = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM09 maps six members, each to a one-letter code.
    ''' </summary>
    Dim meReleaseOfInfoCd As NGEPMCCLMSegments.CLMReleaseOfInfoCode
    Public Property ReleaseOfInfoCode() As NGEPMCCLMSegments.CLMReleaseOfInfoCode
        Get
            ReleaseOfInfoCode = meReleaseOfInfoCd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMReleaseOfInfoCode)
            meReleaseOfInfoCd = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM10 maps the "none" member to Nothing rather than to a letter, so a claim without a
    ''' signature source writes an empty element.
    ''' </summary>
    Dim mePatientSigSrcCode As NGEPMCCLMSegments.CLMPatientSigSrcCode
    Public Property PatientSigSrcCode() As NGEPMCCLMSegments.CLMPatientSigSrcCode
        Get
            PatientSigSrcCode = mePatientSigSrcCode
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMPatientSigSrcCode)
            mePatientSigSrcCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Independent of the three related-cause codes and of State and Country; setting one does not
    ''' change the others.
    ''' </summary>
    Dim msRelCauseInfo As String = String.Empty
    Public Property RelatedCauseInfo() As String
        Get
            RelatedCauseInfo = msRelCauseInfo
        End Get
        Set(ByVal Value As String)
            msRelCauseInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM1101 has no "none" mapping, so this first code has to hold one of the five named causes
    ''' for a code text to be read or written.
    ''' </summary>
    Dim meRelCausesCd1 As NGEPMCCLMSegments.CLMRelatedCausesCode
    Public Property RelatedCausesCode1() As NGEPMCCLMSegments.CLMRelatedCausesCode
        Get
            RelatedCausesCode1 = meRelCausesCd1
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
            meRelCausesCd1 = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM1102 accepts Nothing or "" as the "none" member, so this code may be left empty.
    ''' </summary>
    Dim meRelCausesCd2 As NGEPMCCLMSegments.CLMRelatedCausesCode
    Public Property RelatedCausesCode2() As NGEPMCCLMSegments.CLMRelatedCausesCode
        Get
            RelatedCausesCode2 = meRelCausesCd2
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
            meRelCausesCd2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as the second code, through CLM1103.
    ''' </summary>
    Dim meRelCausesCd3 As NGEPMCCLMSegments.CLMRelatedCausesCode
    Public Property RelatedCausesCode3() As NGEPMCCLMSegments.CLMRelatedCausesCode
        Get
            RelatedCausesCode3 = meRelCausesCd3
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
            meRelCausesCd3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed straight through by CLM1104 without checking length or content.
    ''' </summary>
    Dim msState As String = String.Empty
    Public Property State() As String
        Get
            State = msState
        End Get
        Set(ByVal Value As String)
            msState = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed straight through by CLM1105 without checking length or content.
    ''' </summary>
    Dim msCountry As String = String.Empty
    Public Property Country() As String
        Get
            Country = msCountry
        End Get
        Set(ByVal Value As String)
            msCountry = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM12 maps seven members to two-digit codes; the "none" member reads as Nothing.
    ''' </summary>
    Dim meSpecProgCd As NGEPMCCLMSegments.CLMSpecialProgCode
    Public Property SpecProgCode() As NGEPMCCLMSegments.CLMSpecialProgCode
        Get
            SpecProgCode = meSpecProgCd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMSpecialProgCode)
            meSpecProgCd = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM16 maps only the partial-agreement member; every other value reads as Nothing.
    ''' </summary>
    Dim meProvAgreeCd As NGEPMCCLMSegments.CLMProviderAgreeCode
    Public Property ProvAgreeCode() As NGEPMCCLMSegments.CLMProviderAgreeCode
        Get
            ProvAgreeCode = meProvAgreeCd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMProviderAgreeCode)
            meProvAgreeCd = Value
        End Set
    End Property

    ''' <summary>
    ''' CLM20 writes the backing field directly and reads it back as its integer in text, so the
    ''' enum's numeric values are the codes.
    ''' </summary>
    Dim meDelayReasonCd As NGEPMCCLMSegments.CLMDelayReasonCode
    Public Property DelayReasonCode() As NGEPMCCLMSegments.CLMDelayReasonCode
        Get
            DelayReasonCode = meDelayReasonCd
        End Get
        Set(ByVal Value As NGEPMCCLMSegments.CLMDelayReasonCode)
            meDelayReasonCd = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads false until set; its setter is the only place in this class that calls SegmentParent.
    ''' </summary>
    Dim mbRequired As Boolean
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value
            ' Each assignment of True adds one to the parent's segment count, so setting True
            ' twice counts twice, and setting False does not take anything back. With no
            ' SegmentParent assigned yet, the call fails on a null reference.
            If mbRequired Then mobjSegParent.IncrementSegmentCount()
        End Set
    End Property


    ''' <summary>
    ''' Pass-through to ClaimSubmitID; no trimming or length check happens here.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM01() As String Implements _NGEPMICLMSegment.CLM01
        Get
            NGEPMICLMSegment_CLM01 = ClaimSubmitID
        End Get
        Set(ByVal Value As String)
            ClaimSubmitID = Value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to ChargeAmount, so the amount reaches the output text exactly as it was
    ''' stored.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM02() As String Implements _NGEPMICLMSegment.CLM02
        Get
            NGEPMICLMSegment_CLM02 = ChargeAmount
        End Get
        Set(ByVal Value As String)
            ChargeAmount = Value
        End Set
    End Property

    Private Property NGEPMICLMSegment_CLM03() As String Implements _NGEPMICLMSegment.CLM03
        Get
            ' Always reads "", and its setter drops the value, so nothing written here can be read
            ' back.
            NGEPMICLMSegment_CLM03 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
        End Set
    End Property

    ''' <summary>
    ''' Same as CLM03: always reads "", and anything written is discarded.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM04() As String Implements _NGEPMICLMSegment.CLM04
        Get
            NGEPMICLMSegment_CLM04 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Feb-7-06, 837 guide says " Not Used".
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes ServiceLocation as a whole; it does not build the value from, or split it
    ''' into, the three component properties below.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM05() As String
        Get
            NGEPMICLMSegment_CLM05 = ServiceLocation
        End Get
        Set(ByVal Value As String)
            ServiceLocation = Value
        End Set
    End Property

    ''' <summary>
    ''' First component, mapped one to one onto FacilityCode.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM0501() As String Implements _NGEPMICLMSegment.CLM0501
        Get
            NGEPMICLMSegment_CLM0501 = FacilityCode
        End Get
        Set(ByVal Value As String)
            FacilityCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Second component, mapped one to one onto FacilityQual.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM0502() As String Implements _NGEPMICLMSegment.CLM0502
        Get
            NGEPMICLMSegment_CLM0502 = FacilityQual
        End Get
        Set(ByVal Value As String)
            FacilityQual = Value
        End Set
    End Property

    ''' <summary>
    ''' Third component, carried as the enum's numeric value in text rather than through a letter
    ''' table.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM0503() As String Implements _NGEPMICLMSegment.CLM0503
        Get
            ' Converting an enum to String in VB gives its underlying number, so a stored value of
            ' 1 reads as "1", not as the member's name.
            NGEPMICLMSegment_CLM0503 = CType(FrequencyTypeCode, String)
        End Get
        Set(ByVal Value As String)
            ' The text is parsed to Integer first: "1" becomes 1 and is cast to the enum.
            ' Non-numeric text such as "X" throws InvalidCastException, and a number that matches
            ' no member is stored without a check. A leading zero does not survive: "07" is stored
            ' as 7 and reads back as "7".
            FrequencyTypeCode = CType(CType(Value, Integer), NGEPMCCLMSegments.CLMFrequencyTypeCode)
        End Set
    End Property

    ''' <summary>
    ''' Two-way mapping between ProvSigInd and "N" or "Y".
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM06() As String Implements _NGEPMICLMSegment.CLM06
        Get
            ' Goes through the public property, so it sees whatever a caller stored with
            ' ProvSigInd.
            Select Case ProvSigInd
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                    Return "N"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                    Return "Y"
                Case Else
                    ' Covers every other member, including the PatRefuses member that CLM08 can
                    ' store, so those values produce no code.
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' The setter has no Nothing case, so Nothing or "" falls to Case Else and throws. A
            ' value the getter returned as Nothing therefore cannot be written back through this
            ' property.
            Select Case Value
                Case "N"
                    ProvSigInd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                Case "Y"
                    ProvSigInd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes

                Case Else
                    ' The message quotes the rejected text, so a bad input file shows the
                    ' offending code directly.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM06")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Two-way mapping between ProviderAccept and the letters A, B, C and P.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM07() As String Implements _NGEPMICLMSegment.CLM07
        Get
            ' Reads the backing field, not the property; the two hold the same value because the
            ' property adds no logic.
            Select Case meProvAccept
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssigned
                    Return "A"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssignAccepted
                    Return "B"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptNotAssigned
                    Return "C"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptPatRefuses
                    Return "P"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Matching is case-sensitive under the default binary string comparison, so "a" throws
            ' where "A" is accepted.
            Select Case Value
                Case "A"
                    ProviderAccept = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssigned
                Case "B"
                    ProviderAccept = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssignAccepted
                Case "C"
                    ProviderAccept = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptNotAssigned
                Case "P"
                    ProviderAccept = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptPatRefuses
                Case Else
                    ' Nothing and "" also end up here, so this element can't be cleared through
                    ' the interface.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM07")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same shape as CLM06 but with the third code "W" for the PatRefuses member.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM08() As String Implements _NGEPMICLMSegment.CLM08
        Get
            Select Case meBenCertInd
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                    Return "N"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                    Return "Y"
                ' "W" is accepted here only; the same enum member read through CLM06 gives
                ' Nothing.
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodePatRefuses
                    Return "W"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Like CLM06, there is no empty case: Nothing or "" throws ArgumentException.
            Select Case Value
                Case "N"
                    BenefitsAssignCertInd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                Case "Y"
                    BenefitsAssignCertInd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                Case "W"
                    BenefitsAssignCertInd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodePatRefuses
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM08")
            End Select

        End Set
    End Property

    ''' <summary>
    ''' Two-way mapping between ReleaseOfInfoCode and six letters: A, I, M, N, O and Y.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM09() As String Implements _NGEPMICLMSegment.CLM09
        Get
            Select Case meReleaseOfInfoCd
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeAppropReleaseOfInfo
                    Return "A"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeInformedConsent
                    Return "I"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeLimitedAbility
                    Return "M"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeNo
                    Return "N"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeOnFile
                    Return "O"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeYes
                    Return "Y"
                Case Else
                    ' Only a member outside the six named here can reach this branch.
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Each of the six letters maps to exactly one member, so a stored member written out
            ' and read back gives the same member.
            Select Case Value
                Case "A"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeAppropReleaseOfInfo
                Case "I"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeInformedConsent
                Case "M"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeLimitedAbility
                Case "N"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeNo
                Case "O"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeOnFile
                Case "Y"
                    ReleaseOfInfoCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeYes
                Case Else
                    ' There is no empty case, so Nothing or "" throws, the same as an unknown
                    ' letter.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM09")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Two-way mapping between PatientSigSrcCode and B, C, M, P and S, with the "none" member shown
    ''' as an empty value.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM10() As String Implements _NGEPMICLMSegment.CLM10
        Get
            Select Case mePatientSigSrcCode
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck12And13
                    Return "B"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSignedHCFA
                    Return "C"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck13
                    Return "M"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigByProv
                    Return "P"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck12
                    Return "S"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigNone
                    ' The "none" member and any unlisted member both produce Nothing, so the
                    ' output does not tell them apart.
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "B"
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck12And13
                Case "C"
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSignedHCFA
                Case "M"
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck13
                Case "P"
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigByProv
                Case "S"
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigAuthFormBlck12
                ' VB string comparison treats Nothing and "" as equal, so an empty string also
                ' matches this case and sets the "none" member.
                Case CType(Nothing, String)
                    PatientSigSrcCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMPatientSigSrcCode.mmCLMPatientSigSrcCodeSigNone
                Case Else
                    ' Only non-empty text other than the five letters gets here.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM10")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Whole-element pass-through to RelatedCauseInfo; the five components below are stored in
    ''' their own fields, not derived from this one.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM11() As String
        Get
            NGEPMICLMSegment_CLM11 = RelatedCauseInfo
        End Get
        Set(ByVal Value As String)
            RelatedCauseInfo = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the first related-cause code to the two-letter codes AA, AB, AP, EM and OA.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM1101() As String Implements _NGEPMICLMSegment.CLM1101
        Get
            Select Case RelatedCausesCode1
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                    Return "AA"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                    Return "AB"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                    Return "AP"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                    Return "EM"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                    Return "OA"
                Case Else
                    ' Any member other than the five causes, including a "none" member, reads as
                    ' Nothing.
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' Only the five two-letter codes are accepted; for example "AA" sets the auto-accident
            ' member.
            Select Case Value
                Case "AA"
                    RelatedCausesCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                Case "AB"
                    RelatedCausesCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                Case "AP"
                    RelatedCausesCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                Case "EM"
                    RelatedCausesCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                Case "OA"
                    RelatedCausesCode1 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                Case Else
                    ' Unlike the second and third codes, Nothing or "" lands here and throws, so
                    ' this component cannot be cleared through the interface.
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1101")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same mapping as CLM1101 applied to RelatedCausesCode2, plus an explicit "none" member that
    ''' reads as Nothing.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM1102() As String Implements _NGEPMICLMSegment.CLM1102
        Get
            Select Case RelatedCausesCode2
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                    Return "AA"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                    Return "AB"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                    Return "AP"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                    Return "EM"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                    Return "OA"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AA"
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                Case "AB"
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                Case "AP"
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                Case "EM"
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                Case "OA"
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                ' Because Nothing equals "" in VB string comparison, either one clears this code
                ' to the "none" member instead of throwing.
                Case CType(Nothing, String)
                    RelatedCausesCode2 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1102")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same mapping and empty handling as CLM1102, applied to RelatedCausesCode3.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM1103() As String Implements _NGEPMICLMSegment.CLM1103
        Get
            Select Case RelatedCausesCode3
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                    Return "AA"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                    Return "AB"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                    Return "AP"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                    Return "EM"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                    Return "OA"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "AA"
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                Case "AB"
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                Case "AP"
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                Case "EM"
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                Case "OA"
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                ' Clears the third code the same way as the second; "" and Nothing both select the
                ' "none" member.
                Case CType(Nothing, String)
                    RelatedCausesCode3 = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1103")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to State; no lookup against a code list.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM1104() As String Implements _NGEPMICLMSegment.CLM1104
        Get
            NGEPMICLMSegment_CLM1104 = State
        End Get
        Set(ByVal Value As String)
            State = Value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to Country, kept apart from State.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM1105() As String Implements _NGEPMICLMSegment.CLM1105
        Get
            NGEPMICLMSegment_CLM1105 = Country
        End Get
        Set(ByVal Value As String)
            Country = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps SpecProgCode to two-digit text. The leading zero is part of the literal, so the numeric
    ''' value of the enum plays no part here.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM12() As String Implements _NGEPMICLMSegment.CLM12
        Get
            Select Case SpecProgCode
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeEPSDT
                    Return "01"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodePhysHandi
                    Return "02"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSpecFed
                    Return "03"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeDisability
                    Return "05"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortDanger
                    Return "07"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortRape
                    Return "08"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSecondOpinion
                    Return "09"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeNone
                    Return Nothing
                Case Else
                    ' Any member not listed, as well as the "none" member, gives Nothing.
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' There is no Case Else, so text outside the listed codes, for example "04" or "1", is
            ' ignored without an error and SpecProgCode keeps its earlier value.
            Select Case Value
                Case "01"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeEPSDT
                Case "02"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodePhysHandi
                Case "03"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSpecFed
                Case "05"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeDisability
                Case "07"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortDanger
                Case "08"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortRape
                Case "09"
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSecondOpinion
                ' Nothing or "" resets the code to the "none" member, as in the other optional
                ' mappings.
                Case CType(Nothing, String)
                    SpecProgCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Like CLM13, the elements CLM14, CLM15, CLM17, CLM18 and CLM19 always read "" and discard
    ''' whatever is written, so amounts or text passed in are never parsed.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM13() As String Implements _NGEPMICLMSegment.CLM13
        Get
            NGEPMICLMSegment_CLM13 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    Private Property NGEPMICLMSegment_CLM14() As String Implements _NGEPMICLMSegment.CLM14
        Get
            NGEPMICLMSegment_CLM14 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    Private Property NGEPMICLMSegment_CLM15() As String Implements _NGEPMICLMSegment.CLM15
        Get
            NGEPMICLMSegment_CLM15 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    ''' <summary>
    ''' Only one code, "P", has a member; everything else reads as Nothing.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM16() As String Implements _NGEPMICLMSegment.CLM16
        Get
            Select Case ProvAgreeCode
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAgreeCode.mmCLMProviderAgreeCodePartAgree
                    Return "P"
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAgreeCode.mmCLMProviderAgreeCodeNone
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal Value As String)
            ' As in CLM12 there is no Case Else, so any other non-empty text is ignored and
            ' ProvAgreeCode keeps its earlier value.
            Select Case Value
                Case "P"
                    ProvAgreeCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAgreeCode.mmCLMProviderAgreeCodePartAgree
                ' "" matches here too, because Nothing and "" compare equal in VB.
                Case CType(Nothing, String)
                    ProvAgreeCode = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMProviderAgreeCode.mmCLMProviderAgreeCodeNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Same as CLM13: always "", and its setter keeps nothing.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM17() As String Implements _NGEPMICLMSegment.CLM17
        Get
            NGEPMICLMSegment_CLM17 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    Private Property NGEPMICLMSegment_CLM18() As String Implements _NGEPMICLMSegment.CLM18
        Get
            NGEPMICLMSegment_CLM18 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    Private Property NGEPMICLMSegment_CLM19() As String Implements _NGEPMICLMSegment.CLM19
        Get
            NGEPMICLMSegment_CLM19 = String.Empty
        End Get
        Set(ByVal Value As String)
            'Little to do. As of Aug 6, 2004, guide says " Not Used".
            'TFS# 6924 - EDI - 5010 835 - Parsing - We are not using this sement hence to avoid handling commas and
            'dollar sign we made this property as empty. Refer to analysis in the TFS.
        End Set
    End Property

    ''' <summary>
    ''' Carries DelayReasonCode as its numeric value in text, with the "none" member shown as empty.
    ''' </summary>
    Private Property NGEPMICLMSegment_CLM20() As String Implements _NGEPMICLMSegment.CLM20
        Get
            Dim rNGEPMCCLMSegments As NGEPMCCLMSegments.CLMDelayReasonCode
            rNGEPMCCLMSegments = meDelayReasonCd
            ' Uses a local copy of the field; the result is the same as testing meDelayReasonCd
            ' directly.
            Select Case rNGEPMCCLMSegments
                Case GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMDelayReasonCode.mmCLMDelayReasonCodeNone
                    NGEPMICLMSegment_CLM20 = Nothing
                Case Else
                    ' The enum converts to its underlying number as text, so a stored value of 3
                    ' reads as "3".
                    NGEPMICLMSegment_CLM20 = CType(meDelayReasonCd, String)
            End Select
        End Get
        Set(ByVal Value As String)
            Select Case Value
                ' Nothing or "" selects the "none" member before any integer parsing, so an empty
                ' element does not reach the Integer conversion.
                Case CType(Nothing, String)
                    meDelayReasonCd = GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMDelayReasonCode.mmCLMDelayReasonCodeNone
                Case Else
                    ' Numeric text such as "3" is parsed and cast without a range check, so an
                    ' undefined number is stored as is. Non-numeric text throws
                    ' InvalidCastException, not the ArgumentException used elsewhere.
                    meDelayReasonCd = CType(CType(Value, Integer), GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.CLM.NGEPMCCLMSegments.CLMDelayReasonCode)
            End Select
        End Set
    End Property


    ''' <summary>
    ''' Constant segment identifier; it does not depend on any field.
    ''' </summary>
    Private ReadOnly Property NGEPMICLMSegment_Segment_Name() As String Implements _NGEPMICLMSegment.SegName
        Get
            NGEPMICLMSegment_Segment_Name = "CLM"
        End Get
    End Property

    ''' <summary>
    ''' Both delimiters are passed through unchanged; the property keeps no state and writes no
    ''' fields.
    ''' </summary>
    Private ReadOnly Property NGEPMICLMSegment_outSegString( _
                                                ByVal sFieldDelimiter As String, _
                                                ByVal sSubFieldDelimiter As String _
                                                ) As String Implements _NGEPMICLMSegment.OutSegString
        Get
            ' Me is cast to the interface because the CLMxx members are private; the text is built
            ' from this object through that view, so every getter rule above shapes the output.
            Return modCLMSegment.SuppressPrintFields(CType(Me, _NGEPMICLMSegment), sFieldDelimiter, sSubFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Goes through the public Required property, so setting True through the interface also
    ''' increments the parent's segment count.
    ''' </summary>
    Private Property NGEPMICLMSegment_Required() As Boolean Implements _NGEPMICLMSegment.Required
        Get
            NGEPMICLMSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    'Begin Loop Level Objects
    Dim mobjSegParent As NGEPMISegmentParent
    ''' <summary>
    ''' Must be assigned before Required is set to True. Neither this setter nor any other code in
    ''' this class checks it for Nothing or clears it.
    ''' </summary>
    Public Property SegmentParent() As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(ByVal Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property
End Class
