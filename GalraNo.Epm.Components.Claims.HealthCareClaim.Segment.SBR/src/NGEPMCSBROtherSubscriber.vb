' Holds the field values of one SBR segment and converts them between typed enumerations and the
' short text codes that go into the segment. Callers can set the public typed properties directly.
' They can also set the string members SBR01 to SBR09 through the _NGEPMISBRSegment interface,
' which parse each code and store it through the matching public property; reading those members
' turns the stored values back into codes. The Item member passes the whole object and a delimiter
' to SuppressPrintFields for output. SegmentParent must be assigned before Required is set to
' True, because that setter reports to the parent's segment count.
Option Explicit On
Option Strict On

Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' The interface is implemented with Private members, so SBR01 to SBR09, Item, Required and SegName
''' are reachable through an _NGEPMISBRSegment reference, while the public properties expose the
''' same data in typed form.
''' </summary>
Public Class NGEPMCSBROtherSubscriber

    Implements _NGEPMISBRSegment


    ''' <summary>
    ''' Backs SBR01; it is written either through PayerRespSeqNbr or by parsing a one-letter code.
    ''' </summary>
    Private mePayerRespSeqNbr As NGEPMCSBRSegments.SBRPayerRespSeqNbr
    ''' <summary>
    ''' Backs SBR02; it is set by parsing a two-character relationship code or by assigning
    ''' IndividualRelateCd.
    ''' </summary>
    Private meIndividualRelatCode As NGEPMCSBRSegments.SBRIndividualRelatCode
    ''' <summary>
    ''' Backs SBR09; its None member is the only stored value that maps to and from an empty code.
    ''' </summary>
    Private meClaimFilingIndCd As NGEPMCSBRSegments.SBRClaimFilingIndCd
    ''' <summary>
    ''' Backs SBR05, using the insurance type enumeration specific to this class.
    ''' </summary>
    Private meInsTypeCd As NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd
    ''' <summary>
    ''' Backs SBR03; the text is stored exactly as given, with no validation or trimming.
    ''' </summary>
    Private msRefID As String
    ''' <summary>
    ''' Backs SBR04; like the reference ID, it is stored and returned without any check.
    ''' </summary>
    Private msGroupName As String
    ''' <summary>
    ''' Holds the last value given to Required; the parent's count is changed separately in the
    ''' setter, not derived from this flag.
    ''' </summary>
    Private mbRequired As Boolean
    ''' <summary>
    ''' This is the parent that receives IncrementSegmentCount calls; it stays Nothing until
    ''' SegmentParent is assigned.
    ''' </summary>
    Private mobjSegParent As NGEPMISegmentParent

    ''' <summary>
    ''' The reference is stored as given, with no check for Nothing, so a missing parent only shows
    ''' up later, when Required is set to True.
    ''' </summary>
    Public Property SegmentParent As NGEPMISegmentParent
        Get
            SegmentParent = mobjSegParent
        End Get
        Set(Value As NGEPMISegmentParent)
            mobjSegParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this to True changes the parent's segment count, while reading it has no side
    ''' effect.
    ''' </summary>
    Public Property Required() As Boolean
        Get
            Required = mbRequired
        End Get
        Set(ByVal Value As Boolean)
            mbRequired = Value

            ' Each assignment of True increments the count again, even if the flag was already
            ' True, and assigning False never decrements it: setting True, then False, then True
            ' adds two to the parent count.
            If (mbRequired = True) Then
                ' If SegmentParent was never assigned, this throws NullReferenceException;
                ' mbRequired has already been set to True at that point, because the field is
                ' written first.
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Plain typed accessor. The SBR01 setter stores through here, so anything added to this setter
    ''' also runs when a code string is parsed.
    ''' </summary>
    Public Property PayerRespSeqNbr() As NGEPMCSBRSegments.SBRPayerRespSeqNbr
        Get
            PayerRespSeqNbr = mePayerRespSeqNbr
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRPayerRespSeqNbr)
            mePayerRespSeqNbr = Value
        End Set
    End Property

    ''' <summary>
    ''' The SBR05 setter stores through here after mapping a two-character code.
    ''' </summary>
    Public Property InsuranceTypeCd() As NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd
        Get
            InsuranceTypeCd = meInsTypeCd
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd)
            meInsTypeCd = Value
        End Set
    End Property

    ''' <summary>
    ''' The SBR02 setter stores through here after mapping a two-character code.
    ''' </summary>
    Public Property IndividualRelateCd() As NGEPMCSBRSegments.SBRIndividualRelatCode
        Get
            IndividualRelateCd = meIndividualRelatCode
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRIndividualRelatCode)
            meIndividualRelatCode = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed unchanged as SBR03 in both directions.
    ''' </summary>
    Public Property ReferenceID() As String
        Get
            ReferenceID = msRefID
        End Get
        Set(ByVal Value As String)
            msRefID = Value
        End Set
    End Property

    ''' <summary>
    ''' Exposed unchanged as SBR04 in both directions.
    ''' </summary>
    Public Property GroupName() As String
        Get
            GroupName = msGroupName
        End Get
        Set(ByVal Value As String)
            msGroupName = Value
        End Set
    End Property

    ''' <summary>
    ''' The SBR09 setter stores through here, including the None value produced for an empty code.
    ''' </summary>
    Public Property ClaimFilingIndCd() As NGEPMCSBRSegments.SBRClaimFilingIndCd
        Get
            ClaimFilingIndCd = meClaimFilingIndCd
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRClaimFilingIndCd)
            meClaimFilingIndCd = Value
        End Set
    End Property

    ''' <summary>
    ''' Implements the interface's Item member under a Print name. The whole object and the caller's
    ''' delimiter go to SuppressPrintFields, and its string is returned unchanged, so no formatting
    ''' happens in this class.
    ''' </summary>
    Private ReadOnly Property _NGEPMISBRSegment_Print(ByVal sFieldDelimiter As String) As String _
        Implements _NGEPMISBRSegment.Item
        Get
            _NGEPMISBRSegment_Print = SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Maps the payer sequence between the enumeration and a single letter: Prim gives "P", Sec
    ''' gives "S" and Tert gives "T", and setting any of those letters stores the matching member.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR01() As String Implements _NGEPMISBRSegment.SBR01
        Get
            Select Case mePayerRespSeqNbr
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrPrim
                    _NGEPMISBRSegment_SBR01 = "P"
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrSec
                    _NGEPMISBRSegment_SBR01 = "S"
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrTert
                    _NGEPMISBRSegment_SBR01 = "T"
                ' Any enumeration value outside the three listed reads back as an empty code
                ' rather than failing.
                Case Else
                    _NGEPMISBRSegment_SBR01 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Parsing is an exact text match, so a padded " P" or a doubled "PP" is not recognised
            ' and falls to Case Else.
            Select Case Value
                Case "P"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrPrim
                Case "S"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrSec
                Case "T"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrTert
                ' Unlike the getter, unknown input, including an empty string, throws here. So an
                ' empty code read from the getter cannot be written back, and the stored value is
                ' left unchanged when this throws.
                Case Else
                    Throw New ArgumentException _
                        ("Unexpected value of '" & Value & "' for NGEPMISBRSegment_SBR01")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Maps the individual relationship between the enumeration and two-character codes. For
    ''' example, Self reads as "18" and setting "18" stores Self, so each listed pair round-trips.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR02() As String Implements _NGEPMISBRSegment.SBR02
        Get
            Select Case meIndividualRelatCode
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSpouse
                    _NGEPMISBRSegment_SBR02 = "01"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeGFOrGM
                    _NGEPMISBRSegment_SBR02 = "04"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeGSOrGD
                    _NGEPMISBRSegment_SBR02 = "05"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeNephOrNiece
                    _NGEPMISBRSegment_SBR02 = "07"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeFosterChild
                    _NGEPMISBRSegment_SBR02 = "10"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeWard
                    _NGEPMISBRSegment_SBR02 = "15"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeStepSOrStepD
                    _NGEPMISBRSegment_SBR02 = "17"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSelf
                    _NGEPMISBRSegment_SBR02 = "18"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeChild
                    _NGEPMISBRSegment_SBR02 = "19"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeEmployer
                    _NGEPMISBRSegment_SBR02 = "20"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeUnknown
                    _NGEPMISBRSegment_SBR02 = "21"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeHandicap
                    _NGEPMISBRSegment_SBR02 = "22"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSponsored
                    _NGEPMISBRSegment_SBR02 = "23"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeDep
                    _NGEPMISBRSegment_SBR02 = "24"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSO
                    _NGEPMISBRSegment_SBR02 = "29"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeMother
                    _NGEPMISBRSegment_SBR02 = "32"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeFather
                    _NGEPMISBRSegment_SBR02 = "33"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeEmancipated
                    _NGEPMISBRSegment_SBR02 = "36"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeOrganDonor
                    _NGEPMISBRSegment_SBR02 = "39"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeCadaverDonor
                    _NGEPMISBRSegment_SBR02 = "40"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeInjuredPlaintiff
                    _NGEPMISBRSegment_SBR02 = "41"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeChildNoResp
                    _NGEPMISBRSegment_SBR02 = "43"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeLifePartner
                    _NGEPMISBRSegment_SBR02 = "53"
                Case NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeOtherRelat
                    _NGEPMISBRSegment_SBR02 = "G8"
                ' Enumeration values without a listed code read as an empty string.
                Case Else
                    _NGEPMISBRSegment_SBR02 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Codes must match exactly, leading zero included: "01" stores Spouse, while "1" falls
            ' to Case Else and throws.
            Select Case Value
                Case "01"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSpouse
                Case "04"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeGFOrGM
                Case "05"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeGSOrGD
                Case "07"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeNephOrNiece
                Case "10"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeFosterChild
                Case "15"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeWard
                Case "17"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeStepSOrStepD
                Case "18"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSelf
                Case "19"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeChild
                Case "20"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeEmployer
                Case "21"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeUnknown
                Case "22"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeHandicap
                Case "23"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSponsored
                Case "24"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeDep
                Case "29"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeSO
                Case "32"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeMother
                Case "33"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeFather
                Case "36"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeEmancipated
                Case "39"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeOrganDonor
                Case "40"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeCadaverDonor
                Case "41"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeInjuredPlaintiff
                Case "43"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeChildNoResp
                Case "53"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeLifePartner
                Case "G8"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRIndividualRelatCode.mmSBRIndividualRelatCodeOtherRelat
                ' Empty or unknown input throws an ArgumentException whose message contains the
                ' rejected value, and the previous relationship stays stored.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMISBRSegment_SBR02")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Unlike SBR01, SBR02, SBR05 and SBR09, no mapping or check is done here: whatever string is
    ''' set, including Nothing, is returned by the next read.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR03() As String Implements _NGEPMISBRSegment.SBR03
        Get
            _NGEPMISBRSegment_SBR03 = ReferenceID
        End Get
        Set(ByVal Value As String)
            ReferenceID = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pass-through behaviour as SBR03, backed by GroupName instead of ReferenceID.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR04() As String Implements _NGEPMISBRSegment.SBR04
        Get
            _NGEPMISBRSegment_SBR04 = GroupName
        End Get
        Set(ByVal Value As String)
            GroupName = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the insurance type between the enumeration and its code. The letter codes and the
    ''' numeric codes from "12" to "47" share one Select; for example, MCRSecWorkingAgedBene reads
    ''' as "12".
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR05() As String Implements _NGEPMISBRSegment.SBR05
        Get
            Select Case meInsTypeCd
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdAutoInsPol
                    _NGEPMISBRSegment_SBR05 = "AP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdComm
                    _NGEPMISBRSegment_SBR05 = "C1"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCareCondPrim
                    _NGEPMISBRSegment_SBR05 = "CP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdGroupPol
                    _NGEPMISBRSegment_SBR05 = "GP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdHMO
                    _NGEPMISBRSegment_SBR05 = "HM"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdIndPol
                    _NGEPMISBRSegment_SBR05 = "IP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdLongTermPol
                    _NGEPMISBRSegment_SBR05 = "LD"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdLitigation
                    _NGEPMISBRSegment_SBR05 = "LT"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePartB
                    _NGEPMISBRSegment_SBR05 = "MB"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCaid
                    _NGEPMISBRSegment_SBR05 = "MC"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdGapPartB
                    _NGEPMISBRSegment_SBR05 = "MI"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePrimary
                    _NGEPMISBRSegment_SBR05 = "MP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdOther
                    _NGEPMISBRSegment_SBR05 = "OT"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdPersonalPayment
                    _NGEPMISBRSegment_SBR05 = "PP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdSuppPol
                    _NGEPMISBRSegment_SBR05 = "SP"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePartA
                    _NGEPMISBRSegment_SBR05 = "MA"
                ' These numeric codes apply to this property only. The same text "12" means PPO
                ' when given to SBR09, because each property parses against its own enumeration.
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecWorkingAgedBene
                    _NGEPMISBRSegment_SBR05 = "12"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecEndStageRenalBene
                    _NGEPMISBRSegment_SBR05 = "13"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecNoFaultInsPri
                    _NGEPMISBRSegment_SBR05 = "14"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecWorkersComp
                    _NGEPMISBRSegment_SBR05 = "15"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecPHSOrOtherFed
                    _NGEPMISBRSegment_SBR05 = "16"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecBlackLung
                    _NGEPMISBRSegment_SBR05 = "41"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecVA
                    _NGEPMISBRSegment_SBR05 = "42"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecDisabledBeneLGHP
                    _NGEPMISBRSegment_SBR05 = "43"
                Case NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCROtherLiabilityInsPrimary
                    _NGEPMISBRSegment_SBR05 = "47"
                ' Enumeration values that are not listed read as an empty code.
                Case Else
                    _NGEPMISBRSegment_SBR05 = vbNullString
            End Select
        End Get
        Set(ByVal Value As String)
            ' Exact-match parsing: "12" stores MCRSecWorkingAgedBene, while "012" or "AP " fall
            ' through to Case Else and throw.
            Select Case Value
                Case "AP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdAutoInsPol
                Case "C1"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdComm
                Case "CP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCareCondPrim
                Case "GP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdGroupPol
                Case "HM"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdHMO
                Case "IP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdIndPol
                Case "LD"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdLongTermPol
                Case "LT"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdLitigation
                Case "MB"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePartB
                Case "MC"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCaid
                Case "MI"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdGapPartB
                Case "MP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePrimary
                Case "OT"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdOther
                Case "PP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdPersonalPayment
                Case "SP"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdSuppPol
                Case "MA"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdCarePartA
                Case "12"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecWorkingAgedBene
                Case "13"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecEndStageRenalBene
                Case "14"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecNoFaultInsPri
                Case "15"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecWorkersComp
                Case "16"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecPHSOrOtherFed
                Case "41"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecBlackLung
                Case "42"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecVA
                Case "43"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCRSecDisabledBeneLGHP
                Case "47"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBROtherSubInsuranceTypeCd.mmSBROtherSubInsuranceTypeCdMCROtherLiabilityInsPrimary
                ' Empty input is rejected here, unlike in SBR09. The stored type changes only when
                ' a listed code is parsed or when InsuranceTypeCd is assigned directly.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value & "' for NGEPMISBRSegment_SBR05")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' This property has no backing field: reads always return Nothing (vbNullString) and writes
    ''' are discarded, so any value parsed for this position is lost.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR06() As String Implements _NGEPMISBRSegment.SBR06
        Get
            ' vbNullString is Nothing, while SBR07 and SBR08 return String.Empty. VB string
            ' comparisons treat the two as equal, but a reference check such as Is Nothing tells
            ' them apart.
            _NGEPMISBRSegment_SBR06 = vbNullString
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' The setter ignores its value and every read returns an empty string, so nothing given for
    ''' this position is kept.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR07() As String Implements _NGEPMISBRSegment.SBR07
        Get
            _NGEPMISBRSegment_SBR07 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Same as SBR07: nothing is stored and every read returns an empty string.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR08() As String Implements _NGEPMISBRSegment.SBR08
        Get
            _NGEPMISBRSegment_SBR08 = String.Empty
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Maps the claim filing indicator in both directions. It is the only mapped position where an
    ''' empty code is valid on write, paired with the None member.
    ''' </summary>
    Private Property _NGEPMISBRSegment_SBR09() As String Implements _NGEPMISBRSegment.SBR09
        Get
            ' For example, PPO reads as "12", BCBS reads as "BL" and DentMaintOrg reads as "17".
            Select Case meClaimFilingIndCd
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdSelf
                    _NGEPMISBRSegment_SBR09 = "09"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCentralCert
                    _NGEPMISBRSegment_SBR09 = "10"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherNonFed
                    _NGEPMISBRSegment_SBR09 = "11"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPPO
                    _NGEPMISBRSegment_SBR09 = "12"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPOS
                    _NGEPMISBRSegment_SBR09 = "13"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdEPO
                    _NGEPMISBRSegment_SBR09 = "14"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdIndemnityIns
                    _NGEPMISBRSegment_SBR09 = "15"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMOMedRisk
                    _NGEPMISBRSegment_SBR09 = "16"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdAutoMed
                    _NGEPMISBRSegment_SBR09 = "AM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdBCBS
                    _NGEPMISBRSegment_SBR09 = "BL"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdChampus
                    _NGEPMISBRSegment_SBR09 = "CH"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCommercial
                    _NGEPMISBRSegment_SBR09 = "CI"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDisability
                    _NGEPMISBRSegment_SBR09 = "DS"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMO
                    _NGEPMISBRSegment_SBR09 = "HM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiability
                    _NGEPMISBRSegment_SBR09 = "LI"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiabilityMed
                    _NGEPMISBRSegment_SBR09 = "LM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartB
                    _NGEPMISBRSegment_SBR09 = "MB"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCaid
                    _NGEPMISBRSegment_SBR09 = "MC"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherFedProgram
                    _NGEPMISBRSegment_SBR09 = "OF"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdTitleV
                    _NGEPMISBRSegment_SBR09 = "TV"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdVetAdminPlan
                    _NGEPMISBRSegment_SBR09 = "VA"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdWorkersCompHealthClaim
                    _NGEPMISBRSegment_SBR09 = "WC"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdMutuallyDefined
                    _NGEPMISBRSegment_SBR09 = "ZZ"
                ' None reads as empty, the same output Case Else gives, so the text alone cannot
                ' tell None from an unlisted value; on write, empty maps back to None.
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdNone
                    _NGEPMISBRSegment_SBR09 = vbNullString
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartA
                    _NGEPMISBRSegment_SBR09 = "MA"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDentMaintOrg
                    _NGEPMISBRSegment_SBR09 = "17"

                ' Unlisted enumeration values also read as empty; writing that empty code back
                ' would store None, not the original value.
                Case Else
                    _NGEPMISBRSegment_SBR09 = vbNullString
            End Select
        End Get

        Set(ByVal Value As String)
            ' Exact-match parsing: "09" stores Self, while "9" without the leading zero is
            ' rejected.
            Select Case Value
                Case "09"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdSelf
                Case "10"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCentralCert
                Case "11"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherNonFed
                Case "12"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPPO
                Case "13"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPOS
                Case "14"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdEPO
                Case "15"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdIndemnityIns
                Case "16"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMOMedRisk
                Case "AM"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdAutoMed
                Case "BL"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdBCBS
                Case "CH"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdChampus
                Case "CI"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCommercial
                Case "DS"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDisability
                Case "HM"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMO
                Case "LI"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiability
                Case "LM"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiabilityMed
                Case "MB"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartB
                Case "MC"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCaid
                Case "OF"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherFedProgram
                Case "TV"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdTitleV
                Case "VA"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdVetAdminPlan
                Case "WC"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdWorkersCompHealthClaim
                Case "ZZ"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdMutuallyDefined
                ' vbNullString is Nothing, and VB string comparison treats Nothing and "" as
                ' equal, so either an empty string or Nothing stores None instead of throwing.
                Case vbNullString
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdNone
                Case "MA"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartA
                Case "17"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDentMaintOrg
                ' Any other text throws and leaves the previous indicator in place.
                Case Else
                    Throw New ArgumentException("Unexpected value of '" & Value &
                                                "' for NGEPMISBRSegment_SBR09")
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Forwards to the public Required, so setting True through the interface also increments the
    ''' parent's segment count and needs SegmentParent assigned first.
    ''' </summary>
    Private Property _NGEPMISBRSegment_Required() As Boolean Implements _NGEPMISBRSegment.Required
        Get
            _NGEPMISBRSegment_Required = Required
        End Get
        Set(ByVal Value As Boolean)
            Required = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the fixed name "SBR" regardless of the field contents, so every instance of this
    ''' class reports the same segment name.
    ''' </summary>
    Private ReadOnly Property _NGEPMISBRSegment_SegName() As String Implements _NGEPMISBRSegment.SegName
        Get
            _NGEPMISBRSegment_SegName = "SBR"
        End Get
    End Property
End Class
