' Holds the data for one CLM claim segment and turns it into a single delimited text line. Callers
' fill it through public typed properties: strings for identifiers, amounts and places, and enums
' for the coded indicators. The private CLM01–CLM20 properties implement _NGEPMICLMSegment and
' translate each enum to the short code written in that position and back, throwing
' ArgumentException for most unknown codes. OutSegString hands the object to SuppressPrintFields,
' which reads every positional property in order and joins them with the caller's delimiters.
' SegmentParent must be assigned before Required is set to True, because that setter calls into
' the parent.
Option Strict On
Option Explicit On
Imports GalraNo.Epm.Components.Claims.SegmentParent


''' <summary>
''' Each positional property reads and writes the same backing field as its public counterpart, so a
''' value set through one is seen through the other. The positional members are private, so they can
''' only be reached through a _NGEPMICLMSegment reference.
''' </summary>
Public Class NGEPMCCLMUB92Claim
	Implements _NGEPMICLMSegment

	''' <summary>
	''' String fields start as String.Empty and are stored exactly as given, with no trimming,
	''' padding or numeric check; ChargeAmount is emitted as typed, not formatted from a number.
	''' </summary>
	Private msClaimSubmitId As String = String.Empty
	Private msChargeAmount As String = String.Empty
	Private msSvcLoc As String = String.Empty
	Private msFacCodeVal As String = String.Empty
	Private msFreqCode As String = String.Empty
	''' <summary>
	''' Enum fields are never initialised here, so each starts at its type's zero value. Whatever
	''' the zero member of each enum is, if any, decides what the matching CLM position prints
	''' before a caller sets it.
	''' </summary>
	Private meProvSigInd As NGEPMCCLMSegments.CLMResponseCode
	Private meProvAccept As NGEPMCCLMSegments.CLMProviderAcceptAssignCode
	Private meBenCertInd As NGEPMCCLMSegments.CLMResponseCode
	Private meEOBInd As NGEPMCCLMSegments.CLMResponseCode
	Private meReleaseOfInfoCd As NGEPMCCLMSegments.CLMReleaseOfInfoCode
	Private msRelCauseInfo As String = String.Empty
	Private meRelCausesCd1 As NGEPMCCLMSegments.CLMRelatedCausesCode
	Private meRelCausesCd2 As NGEPMCCLMSegments.CLMRelatedCausesCode
	Private meRelCausesCd3 As NGEPMCCLMSegments.CLMRelatedCausesCode
	Private msState As String = String.Empty
	Private msCountry As String = String.Empty
	Private meSpecProgCd As NGEPMCCLMSegments.CLMSpecialProgCode
	Private meDelayReasonCd As NGEPMCCLMSegments.CLMDelayReasonCode
	''' <summary>
	''' Backing flag for Required; assigning it also has the side effect on the parent shown in the
	''' Required setter.
	''' </summary>
	Private mbRequired As Boolean
	''' <summary>
	''' Parent that counts segments; it is not created here and stays Nothing until a caller assigns
	''' SegmentParent.
	''' </summary>
	Private mobjSegParent As NGEPMISegmentParent
	''' <summary>
	''' Assign this before setting Required to True, because the Required setter dereferences this
	''' object without a Nothing check.
	''' </summary>
	Public Property SegmentParent() As NGEPMISegmentParent
		Get
			SegmentParent = mobjSegParent
		End Get
		Set(ByVal Value As NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property
	Public Property ClaimSubmitID() As String
		Get
			ClaimSubmitID = msClaimSubmitId
		End Get
		Set(ByVal Value As String)
			msClaimSubmitId = Value
		End Set
	End Property
	Public Property ChargeAmount() As String
		Get
			ChargeAmount = msChargeAmount
		End Get
		Set(ByVal Value As String)
			msChargeAmount = Value
		End Set
	End Property
	Public Property ServiceLocation() As String
		Get
			ServiceLocation = msSvcLoc
		End Get
		Set(ByVal Value As String)
			msSvcLoc = Value
		End Set
	End Property
	Public Property FacilityCodeVal() As String
		Get
			FacilityCodeVal = msFacCodeVal
		End Get
		Set(ByVal Value As String)
			msFacCodeVal = Value
		End Set
	End Property
	''' <summary>
	''' Fixed qualifier with no setter; CLM0502 reads it and drops writes, so the second part of the
	''' CLM05 group is always "A".
	''' </summary>
	Public ReadOnly Property FacilityCodeQual() As String
		Get
			FacilityCodeQual = "A"
		End Get
	End Property
	Public Property FrequencyTypeCode() As String
		Get
			FrequencyTypeCode = msFreqCode
		End Get
		Set(ByVal Value As String)
			msFreqCode = Value
		End Set
	End Property
	Public Property ProvSigInd() As NGEPMCCLMSegments.CLMResponseCode
		Get
			ProvSigInd = meProvSigInd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMResponseCode)
			meProvSigInd = Value
		End Set
	End Property
	Public Property ProviderAccept() As NGEPMCCLMSegments.CLMProviderAcceptAssignCode
		Get
			ProviderAccept = meProvAccept
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMProviderAcceptAssignCode)
			meProvAccept = Value
		End Set
	End Property
	Public Property BenefitsAssignCertInd() As NGEPMCCLMSegments.CLMResponseCode
		Get
			BenefitsAssignCertInd = meBenCertInd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMResponseCode)
			meBenCertInd = Value
		End Set
	End Property
	Public Property ReleaseOfInfoCode() As NGEPMCCLMSegments.CLMReleaseOfInfoCode
		Get
			ReleaseOfInfoCode = meReleaseOfInfoCd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMReleaseOfInfoCode)
			meReleaseOfInfoCd = Value
		End Set
	End Property
	Public Property EOBInd() As NGEPMCCLMSegments.CLMResponseCode
		Get
			EOBInd = meEOBInd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMResponseCode)
			meEOBInd = Value
		End Set
	End Property
	Public Property RelatedCauseInfo() As String
		Get
			RelatedCauseInfo = msRelCauseInfo
		End Get
		Set(ByVal Value As String)
			msRelCauseInfo = Value
		End Set
	End Property
	Public Property RelatedCausesCode1() As NGEPMCCLMSegments.CLMRelatedCausesCode
		Get
			RelatedCausesCode1 = meRelCausesCd1
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
			meRelCausesCd1 = Value
		End Set
	End Property
	Public Property RelatedCausesCode2() As NGEPMCCLMSegments.CLMRelatedCausesCode
		Get
			RelatedCausesCode2 = meRelCausesCd2
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
			meRelCausesCd2 = Value
		End Set
	End Property
	Public Property RelatedCausesCode3() As NGEPMCCLMSegments.CLMRelatedCausesCode
		Get
			RelatedCausesCode3 = meRelCausesCd3
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMRelatedCausesCode)
			meRelCausesCd3 = Value
		End Set
	End Property
	Public Property State() As String
		Get
			State = msState
		End Get
		Set(ByVal Value As String)
			msState = Value
		End Set
	End Property
	Public Property Country() As String
		Get
			Country = msCountry
		End Get
		Set(ByVal Value As String)
			msCountry = Value
		End Set
	End Property
	Public Property SpecProgCode() As NGEPMCCLMSegments.CLMSpecialProgCode
		Get
			SpecProgCode = meSpecProgCd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMSpecialProgCode)
			meSpecProgCd = Value
		End Set
	End Property
	Public Property DelayReasonCode() As NGEPMCCLMSegments.CLMDelayReasonCode
		Get
			DelayReasonCode = meDelayReasonCd
		End Get
		Set(ByVal Value As NGEPMCCLMSegments.CLMDelayReasonCode)
			meDelayReasonCd = Value
		End Set
	End Property
	''' <summary>
	''' The flag and the parent's segment count are kept in step only in one direction. Setting
	''' False leaves the count as it is. Setting True again adds another increment, so a caller who
	''' sets True twice counts this segment twice.
	''' </summary>
	Public Property Required() As Boolean
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' With mobjSegParent still Nothing, this line raises NullReferenceException after
			' mbRequired has already been changed to True.
			If (mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

	''' <summary>
	''' CLM01 and CLM02 pass straight through to ClaimSubmitID and ChargeAmount, so positional and
	''' named access share one value.
	''' </summary>
	Private Property CLM01() As String Implements _NGEPMICLMSegment.CLM01
		Get
			CLM01 = ClaimSubmitID
		End Get
		Set(ByVal Value As String)
			ClaimSubmitID = Value
		End Set
	End Property
	Private Property CLM02() As String Implements _NGEPMICLMSegment.CLM02
		Get
			CLM02 = ChargeAmount
		End Get
		Set(ByVal Value As String)
			ChargeAmount = Value
		End Set
	End Property
	''' <summary>
	''' Placeholder position: the getter always yields an empty string and the setter drops the
	''' value, so CLM03 prints as an empty element between two field delimiters.
	''' </summary>
	Private Property CLM03() As String Implements _NGEPMICLMSegment.CLM03
		Get
			CLM03 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property CLM04() As String Implements _NGEPMICLMSegment.CLM04
		Get
			CLM04 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property NGEPMICLMSegment_CLM05() As String
		Get
			NGEPMICLMSegment_CLM05 = ServiceLocation
		End Get
		Set(ByVal Value As String)
			ServiceLocation = Value
		End Set
	End Property
	''' <summary>
	''' First part of the CLM05 group; SuppressPrintFields joins it with CLM0502 and CLM0503 using
	''' the sub-field delimiter.
	''' </summary>
	Private Property CLM0501() As String Implements _NGEPMICLMSegment.CLM0501
		Get
			CLM0501 = FacilityCodeVal
		End Get
		Set(ByVal Value As String)
			FacilityCodeVal = Value
		End Set
	End Property
	''' <summary>
	''' The setter ignores its argument, so reading CLM0502 after any write still gives "A".
	''' </summary>
	Private Property CLM0502() As String Implements _NGEPMICLMSegment.CLM0502
		Get
			CLM0502 = FacilityCodeQual
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	''' <summary>
	''' Third part of the CLM05 group. With FacilityCodeVal "11", FrequencyTypeCode "1" and ":" as
	''' the sub-field delimiter, the group passed to StripTrailingDelimiter is "11:A:1".
	''' </summary>
	Private Property CLM0503() As String Implements _NGEPMICLMSegment.CLM0503
		Get
			CLM0503 = FrequencyTypeCode
		End Get
		Set(ByVal Value As String)
			FrequencyTypeCode = Value
		End Set
	End Property
	Private Property CLM06() As String Implements _NGEPMICLMSegment.CLM06
		Get
			' Maps the provider-signature enum to its one-letter code. Blank and any value outside
			' No and Yes both give vbNullString, which prints as an empty element.
			Select Case ProvSigInd
				Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
					CLM06 = "N"
				Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
					CLM06 = "Y"
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeBlank
                       CLM06 = vbNullString
                   Case Else
                       CLM06 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
			' Reverse mapping. "N" and "Y" are the only letters accepted; anything else raises
			' ArgumentException and leaves ProvSigInd unchanged.
			Select Case Value
				Case "N"
					ProvSigInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
				Case "Y"
					ProvSigInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                   ' VB string comparison treats Nothing and "" as equal, so both reach this case
                   ' and store Blank. Reading the property back therefore round-trips.
                   Case vbNullString
                       ProvSigInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeBlank
                   Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM06")
               End Select
		End Set
	End Property

	Private Property CLM07() As String Implements _NGEPMICLMSegment.CLM07
		Get
               ' Assigned gives "A" and NotAssigned gives "C"; every other enum value, including
               ' the field's initial value if it is neither, prints empty.
               Select Case ProviderAccept
                   Case NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssigned
                       CLM07 = "A"
                   Case NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptNotAssigned
                       CLM07 = "C"
                   Case Else
                       CLM07 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
			' Unlike CLM06, an empty string has no case here and falls through to the exception.
			' An empty value read from the getter cannot be written back.
			Select Case Value
				Case "A"
					ProviderAccept = NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptAssigned
				Case "C"
					ProviderAccept = NGEPMCCLMSegments.CLMProviderAcceptAssignCode.mmCLMProviderAcceptNotAssigned
				Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM07")
               End Select
		End Set
	End Property
	Private Property CLM08() As String Implements _NGEPMICLMSegment.CLM08
		Get
               ' Three indicator values map to letters, with PatRefuses written as "W". Any other
               ' value of the shared response-code enum, such as Blank, prints empty.
               Select Case BenefitsAssignCertInd
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                       CLM08 = "N"
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                       CLM08 = "Y"
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodePatRefuses
                       CLM08 = "W"
                   Case Else
                       CLM08 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
			' Accepts only "N", "Y" and "W"; an empty string throws, so callers with no indicator
			' must leave this position unset rather than write "".
			Select Case Value
				Case "N"
					BenefitsAssignCertInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
				Case "Y"
					BenefitsAssignCertInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
				Case "W"
					BenefitsAssignCertInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodePatRefuses
				Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM08")
               End Select
		End Set
	End Property
	Private Property CLM09() As String Implements _NGEPMICLMSegment.CLM09
		Get
               ' Six release-of-information values each map to one letter; an enum value outside
               ' these six prints empty.
               Select Case ReleaseOfInfoCode
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeAppropReleaseOfInfo
                       CLM09 = "A"
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeInformedConsent
                       CLM09 = "I"
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeLimitedAbility
                       CLM09 = "M"
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeNo
                       CLM09 = "N"
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeOnFile
                       CLM09 = "O"
                   Case NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeYes
                       CLM09 = "Y"
                   Case Else
                       CLM09 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
               ' The reverse of the getter's six letters. Any other input, the empty string
               ' included, raises ArgumentException before the field is touched.
               Select Case Value
                   Case "A"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeAppropReleaseOfInfo
                   Case "I"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeInformedConsent
                   Case "M"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeLimitedAbility
                   Case "N"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeNo
                   Case "O"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeOnFile
                   Case "Y"
                       ReleaseOfInfoCode = NGEPMCCLMSegments.CLMReleaseOfInfoCode.mmCLMReleaseOfInfoCodeYes
                   Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM09")
               End Select
		End Set
	End Property
	''' <summary>
	''' Placeholder like CLM03: always empty on read, writes discarded.
	''' </summary>
	Private Property CLM10() As String Implements _NGEPMICLMSegment.CLM10
		Get
			CLM10 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property NGEPMICLMSegment_CLM11() As String
		Get
			NGEPMICLMSegment_CLM11 = RelatedCauseInfo
		End Get
		Set(ByVal Value As String)
			RelatedCauseInfo = Value
		End Set
	End Property
	''' <summary>
	''' First related-cause code, written as a two-letter code. The None member has no case of its
	''' own here and falls to Case Else, which also prints empty.
	''' </summary>
	Private Property CLM1101() As String Implements _NGEPMICLMSegment.CLM1101
		Get
               Select Case RelatedCausesCode1
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                       CLM1101 = "AA"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                       CLM1101 = "AB"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                       CLM1101 = "AP"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                       CLM1101 = "EM"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                       CLM1101 = "OA"
                   Case Else
                       CLM1101 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
			' Only the five two-letter codes are accepted. Unlike CLM1102 and CLM1103, an empty
			' string throws here, so the first cause code cannot be cleared through this setter.
			Select Case Value
				Case "AA"
					RelatedCausesCode1 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
				Case "AB"
					RelatedCausesCode1 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
				Case "AP"
					RelatedCausesCode1 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
				Case "EM"
					RelatedCausesCode1 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
				Case "OA"
					RelatedCausesCode1 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
				Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1101")
               End Select
		End Set
	End Property
	''' <summary>
	''' Same two-letter mapping as CLM1101, applied to the second cause code. None and any unmatched
	''' value both print empty.
	''' </summary>
	Private Property CLM1102() As String Implements _NGEPMICLMSegment.CLM1102
		Get
               Select Case RelatedCausesCode2
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                       CLM1102 = "AA"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                       CLM1102 = "AB"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                       CLM1102 = "AP"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                       CLM1102 = "EM"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                       CLM1102 = "OA"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                       CLM1102 = vbNullString
                   Case Else
                       CLM1102 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
               ' Accepts the same five codes, plus an empty string or Nothing, which sets None;
               ' other text throws ArgumentException.
               Select Case Value
                   Case "AA"
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                   Case "AB"
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                   Case "AP"
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                   Case "EM"
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                   Case "OA"
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                   ' Matched for both Nothing and "" because VB string comparison treats them as
                   ' equal, so an empty position read from a source can be written back.
                   Case vbNullString
                       RelatedCausesCode2 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                   Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1102")
               End Select
		End Set
	End Property
	''' <summary>
	''' Third cause code; same mapping and same empty-means-None rule as CLM1102.
	''' </summary>
	Private Property CLM1103() As String Implements _NGEPMICLMSegment.CLM1103
		Get
               Select Case RelatedCausesCode3
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                       CLM1103 = "AA"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                       CLM1103 = "AB"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                       CLM1103 = "AP"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                       CLM1103 = "EM"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                       CLM1103 = "OA"
                   Case NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                       CLM1103 = vbNullString
                   Case Else
                       CLM1103 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
               ' Mirrors the CLM1102 setter: five codes, empty maps to None, anything else throws.
               Select Case Value
                   Case "AA"
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAutoAcc
                   Case "AB"
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAbuse
                   Case "AP"
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeAnotherPartyResp
                   Case "EM"
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeEmployment
                   Case "OA"
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeOtherAcc
                   Case vbNullString
                       RelatedCausesCode3 = NGEPMCCLMSegments.CLMRelatedCausesCode.mmCLMRelatedCausesCodeNone
                   Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM1103")
               End Select
		End Set
	End Property
	''' <summary>
	''' CLM1104 and CLM1105 pass State and Country through unchanged. They fill the fourth and fifth
	''' parts of the CLM11 group, so with only CLM1101 "AA" set and ":" as sub-field delimiter, the
	''' group passed on is "AA::::".
	''' </summary>
	Private Property CLM1104() As String Implements _NGEPMICLMSegment.CLM1104
		Get
			CLM1104 = State
		End Get
		Set(ByVal Value As String)
			State = Value
		End Set
	End Property
	Private Property CLM1105() As String Implements _NGEPMICLMSegment.CLM1105
		Get
			CLM1105 = Country
		End Get
		Set(ByVal Value As String)
			Country = Value
		End Set
	End Property
	''' <summary>
	''' Translates the special-program enum to a two-digit code. The codes come straight from the
	''' mapping and are not consecutive, so "04" and "06" cannot be produced.
	''' </summary>
	Private Property CLM12() As String Implements _NGEPMICLMSegment.CLM12
		Get
			Select Case SpecProgCode
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeEPSDT
					CLM12 = "01"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodePhysHandi
					CLM12 = "02"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSpecFed
					CLM12 = "03"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeDisability
					CLM12 = "05"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortDanger
					CLM12 = "07"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortRape
					CLM12 = "08"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSecondOpinion
					CLM12 = "09"
				Case NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeNone
                       CLM12 = vbNullString
                   Case Else
                       CLM12 = vbNullString
			End Select
		End Get
		Set(ByVal Value As String)
			' There is no Case Else. Input such as "04" or "X" matches nothing, raises no error
			' and leaves SpecProgCode at its previous value.
			Select Case Value
				Case "01"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeEPSDT
				Case "02"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodePhysHandi
				Case "03"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSpecFed
				Case "05"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeDisability
				Case "07"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortDanger
				Case "08"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeInducedAbortRape
				Case "09"
					SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeSecondOpinion
                   ' Nothing and "" both land here and clear the code to None.
                   Case vbNullString
                       SpecProgCode = NGEPMCCLMSegments.CLMSpecialProgCode.mmCLMSpecialProgCodeNone
               End Select
		End Set
	End Property
	''' <summary>
	''' Like CLM03, the positions CLM13 to CLM17 and CLM19 always read empty and ignore writes,
	''' leaving a run of empty elements before and after CLM18.
	''' </summary>
	Private Property CLM13() As String Implements _NGEPMICLMSegment.CLM13
		Get
			CLM13 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property CLM14() As String Implements _NGEPMICLMSegment.CLM14
		Get
			CLM14 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property CLM15() As String Implements _NGEPMICLMSegment.CLM15
		Get
			CLM15 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property CLM16() As String Implements _NGEPMICLMSegment.CLM16
		Get
			CLM16 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	Private Property CLM17() As String Implements _NGEPMICLMSegment.CLM17
		Get
			CLM17 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	''' <summary>
	''' Same Y/N/blank mapping as CLM06, applied to the EOB indicator.
	''' </summary>
	Private Property CLM18() As String Implements _NGEPMICLMSegment.CLM18
		Get
               Select Case EOBInd
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
                       CLM18 = "N"
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                       CLM18 = "Y"
                   Case NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeBlank
                       CLM18 = vbNullString
                   Case Else
                       CLM18 = vbNullString
               End Select
		End Get
		Set(ByVal Value As String)
			' Accepts "N", "Y" or empty, with empty stored as Blank; anything else raises
			' ArgumentException.
			Select Case Value
				Case "N"
					EOBInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeNo
				Case "Y"
					EOBInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeYes
                   Case vbNullString
                       EOBInd = NGEPMCCLMSegments.CLMResponseCode.mmCLMResponseCodeBlank
                   Case Else
                       Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMICLMSegment_CLM18")
               End Select
		End Set
	End Property
	Private Property CLM19() As String Implements _NGEPMICLMSegment.CLM19
		Get
			CLM19 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
       End Property
       ''' <summary>
       ''' Unlike the other coded positions, the delay reason is written as the enum's underlying
       ''' number, not through a lookup table. It reads and writes meDelayReasonCd directly,
       ''' bypassing DelayReasonCode, with the same effect.
       ''' </summary>
       Private Property CLM20() As String Implements _NGEPMICLMSegment.CLM20
           Get
               ' None is printed as empty, so it is the only enum member that does not produce its
               ' number in this position.
               Select Case meDelayReasonCd
                   Case NGEPMCCLMSegments.CLMDelayReasonCode.mmCLMDelayReasonCodeNone
                       CLM20 = vbNullString
                   Case Else
                       ' In VB, CStr on an enum converts its underlying integer, so a member with
                       ' value 3 prints "3", not the member's name.
                       CLM20 = CStr(meDelayReasonCd)
               End Select

           End Get
           Set(ByVal Value As String)
               ' Nothing and "" both compare equal to vbNullString here, so either one clears the
               ' delay reason to None.
               If Value = vbNullString Then
                   meDelayReasonCd = NGEPMCCLMSegments.CLMDelayReasonCode.mmCLMDelayReasonCodeNone
               Else
                   ' The string is converted through the enum's underlying integer type. "3"
                   ' stores the value 3 whether or not a member has that value. Text that is not a
                   ' number fails the conversion with an exception, and the field keeps its old
                   ' value.
                   meDelayReasonCd = CType(Value, NGEPMCCLMSegments.CLMDelayReasonCode)
               End If
           End Set
       End Property

	''' <summary>
	''' Entry point for output: the caller supplies both delimiters, and the whole line is built
	''' fresh on each read from the current field values.
	''' </summary>
	Private ReadOnly Property NGEPMICLMSegment_this(ByVal sFieldDelimiter As String, ByVal sSubFieldDelimiter As String) As String Implements _NGEPMICLMSegment.OutSegString
		Get
			NGEPMICLMSegment_this = SuppressPrintFields(Me, sFieldDelimiter, sSubFieldDelimiter)
		End Get
	End Property
	''' <summary>
	''' Routes the interface's Required through the public property, so a write here also triggers
	''' the parent count increment.
	''' </summary>
	Private Property NGEPMICLMSegment_Required() As Boolean Implements _NGEPMICLMSegment.Required
		Get
			NGEPMICLMSegment_Required = Required
		End Get
		Set(ByVal Value As Boolean)
			Required = Value
		End Set
	End Property
       ''' <summary>
       ''' Fixed segment identifier; it is not part of the string built by SuppressPrintFields.
       ''' </summary>
       Private ReadOnly Property NGEPMICLMSegment_SegName() As String Implements _NGEPMICLMSegment.SegName
           Get
               NGEPMICLMSegment_SegName = "CLM"
           End Get
       End Property

       ''' <summary>
       ''' Builds the segment text from the interface view, because CLM01–CLM20 are only reachable
       ''' through _NGEPMICLMSegment. The ByRef parameters are only read, never reassigned, so the
       ''' caller's delimiter variables are not changed.
       ''' </summary>
       Private Function SuppressPrintFields(ByRef objICLMSegment As _NGEPMICLMSegment, ByRef sFieldDelimiter As String, ByRef sSubFieldDelimiter As String) As String
           With objICLMSegment
               ' Order matters: positions are concatenated 01 to 20, and each of the CLM05 and
               ' CLM11 composites is joined with the sub-field delimiter and passed through
               ' StripTrailingDelimiter on its own before being placed as one field. The full line
               ' is then passed through StripTrailingDelimiter once more with the field delimiter.
               ' Any getter here returning vbNullString simply concatenates as an empty element.
               SuppressPrintFields = StripTrailingDelimiter(.CLM01 & sFieldDelimiter &
                                                       .CLM02 & sFieldDelimiter &
                                                       .CLM03 & sFieldDelimiter &
                                                       .CLM04 & sFieldDelimiter &
                                                       StripTrailingDelimiter(.CLM0501 & sSubFieldDelimiter &
                                                                              .CLM0502 & sSubFieldDelimiter &
                                                                              .CLM0503, sSubFieldDelimiter) & sFieldDelimiter &
                                                       .CLM06 & sFieldDelimiter &
                                                       .CLM07 & sFieldDelimiter &
                                                       .CLM08 & sFieldDelimiter &
                                                       .CLM09 & sFieldDelimiter &
                                                       .CLM10 & sFieldDelimiter &
                                                       StripTrailingDelimiter(.CLM1101 & sSubFieldDelimiter &
                                                                              .CLM1102 & sSubFieldDelimiter &
                                                                              .CLM1103 & sSubFieldDelimiter &
                                                                              .CLM1104 & sSubFieldDelimiter &
                                                                              .CLM1105, sSubFieldDelimiter) & sFieldDelimiter &
                                                       .CLM12 & sFieldDelimiter &
                                                       .CLM13 & sFieldDelimiter &
                                                       .CLM14 & sFieldDelimiter &
                                                       .CLM15 & sFieldDelimiter &
                                                       .CLM16 & sFieldDelimiter &
                                                       .CLM17 & sFieldDelimiter &
                                                       .CLM18 & sFieldDelimiter &
                                                       .CLM19 & sFieldDelimiter &
                                                       .CLM20, sFieldDelimiter)

           End With
       End Function
   End Class
