' Holds one subscriber SBR segment as typed enum and string values, and converts them to and from
' the positional code strings of the _NGEPMISBRSegment contract. Callers set either the typed
' public properties or the SBRnn fields through the interface. Each SBRnn getter maps a stored
' value to its code, and each setter maps a code back. Unknown codes throw ArgumentException in
' SBR01, SBR05 and SBR09, but fall back to a None member in SBR02 and SBR06. The default Item
' property passes the object to modSBRSegment.SuppressPrintFields, which reads SBR01 through SBR09
' and joins them with the caller's delimiter. SegmentParent must be assigned before Required is
' set to True, because that setter reports to the parent.
Option Strict Off

Public Class NGEPMCSBRSubscriber
    Implements _NGEPMISBRSegment

    ''' <summary>
    ''' The enum fields hold decoded values, and code strings exist only inside the SBRnn
    ''' properties. Payer sequence is coded by SBR01, relationship by SBR02, insurance type by
    ''' SBR05, benefits coordination by SBR06 and filing indicator by SBR09.
    ''' </summary>
    Dim mePayerRespSeqNbr As NGEPMCSBRSegments.SBRPayerRespSeqNbr
    Dim meClaimFilingIndCd As NGEPMCSBRSegments.SBRClaimFilingIndCd
    Dim meInsTypeCd As NGEPMCSBRSegments.SBRInsuranceTypeCd
    Dim meIndRelateCd As NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode
    Dim meBenefitsCoordCode As NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes
    Dim msRefID As String
    Dim msGroupName As String

    Dim mbRequired As Boolean
    Dim mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

    ''' <summary>
    ''' Only the COB and NoCOB members produce an SBR06 code; None or any other member prints as an
    ''' empty field.
    ''' </summary>
    Public Property BenefitsCoordCode() As NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes
        Get
            Return meBenefitsCoordCode
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes)
            meBenefitsCoordCode = Value
        End Set
    End Property

    ''' <summary>
    ''' The parent assigned here receives IncrementSegmentCount whenever Required is set to True;
    ''' leaving it Nothing makes that setter throw a NullReferenceException.
    ''' </summary>
    Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
        Get
            Return mobjSegParent
        End Get
        Set(ByVal oValue As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
            mobjSegParent = oValue
        End Set
    End Property

    Public Property Required() As Boolean
        Get
            Return mbRequired
        End Get
        Set(ByVal bValue As Boolean)
            mbRequired = bValue
            ' The flag is stored before the parent is called, so a missing parent still leaves
            ' Required True after the exception. Each True assignment counts again, so setting
            ' True twice adds two, and False never decrements; set it once per segment to keep the
            ' parent's count matching.
            If mbRequired = True Then
                mobjSegParent.IncrementSegmentCount()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read by SBR01, where Prim, Sec and Tert become P, S and T and any other member yields
    ''' Nothing.
    ''' </summary>
    Public Property PayerRespSeqNbr() As NGEPMCSBRSegments.SBRPayerRespSeqNbr
        Get
            Return mePayerRespSeqNbr
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRPayerRespSeqNbr)
            mePayerRespSeqNbr = Value
        End Set
    End Property

    Public Property InsuranceTypeCd() As NGEPMCSBRSegments.SBRInsuranceTypeCd
        Get
            Return meInsTypeCd
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRInsuranceTypeCd)
            meInsTypeCd = Value
        End Set
    End Property

    Public Property IndividualRelateCd() As NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode
        Get
            Return meIndRelateCd
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode)
            meIndRelateCd = Value
        End Set
    End Property

    ''' <summary>
    ''' SBR03 reads this value, but its interface setter drops input, so this property is the only
    ''' way to change the reference ID.
    ''' </summary>
    Public Property ReferenceID() As String
        Get
            Return msRefID
        End Get
        Set(ByVal sValue As String)
            msRefID = sValue
        End Set
    End Property

    Public Property GroupName() As String
        Get
            Return msGroupName
        End Get
        Set(ByVal sValue As String)
            msGroupName = sValue
        End Set
    End Property

    ''' <summary>
    ''' Read by SBR09; mmSBRClaimFilingIndCdNone and any unmapped member both print as an empty
    ''' field.
    ''' </summary>
    Public Property ClaimFilingIndCd() As NGEPMCSBRSegments.SBRClaimFilingIndCd
        Get
            Return meClaimFilingIndCd
        End Get
        Set(ByVal Value As NGEPMCSBRSegments.SBRClaimFilingIndCd)
            meClaimFilingIndCd = Value
        End Set
    End Property

    ''' <summary>
    ''' Public, unlike the other SBRnn implementations, so callers can reach it without going
    ''' through the interface. The getter yields 1 for COB, 6 for NoCOB and Nothing otherwise, which
    ''' the print step treats as empty.
    ''' </summary>
    Public Property SBR06() As String Implements _NGEPMISBRSegment.SBR06
        Get
            Select Case meBenefitsCoordCode
                Case NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesCOB
                    Return "1"
                Case NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesNoCOB
                    Return "6"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Unlike SBR01, SBR05 and SBR09, this setter never throws: any code other than 1 or 6,
            ' including Nothing and an empty string, stores None. For example, writing 2 stores
            ' None, and reading SBR06 back gives Nothing, not 2.
            Select Case value
                Case "1"
                    BenefitsCoordCode = NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesCOB
                Case "6"
                    BenefitsCoordCode = NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesNoCOB
                Case Else
                    BenefitsCoordCode = NGEPMCSBRSegments.SBRSubscriberBenefitsCoordCodes.SBRSubscriberBenefitsCoordCodesNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reachable only through the interface. An unmapped PayerRespSeqNbr yields Nothing here, yet
    ''' SuppressPrintFields always keeps SBR01, so it then prints as an empty first field.
    ''' </summary>
    Private Property SBR01 As String Implements _NGEPMISBRSegment.SBR01
        Get
            Select Case PayerRespSeqNbr
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrPrim
                    Return "P"
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrSec
                    Return "S"
                Case NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrTert
                    Return "T"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Strict mapping: only P, S or T are accepted. Nothing or an empty string matches no
            ' Case and throws ArgumentException, as does a code such as X, whose text is placed in
            ' the message.
            Select Case value
                Case "P"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrPrim
                Case "S"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrSec
                Case "T"
                    PayerRespSeqNbr = NGEPMCSBRSegments.SBRPayerRespSeqNbr.mmSBRPayerRespSeqNbrTert
                Case Else
                    Throw (New ArgumentException("Unexpected value of '" & value & "' for NGEPMISBRSegment_SBR01"))
            End Select
        End Set
    End Property

    Private Property SBR02 As String Implements _NGEPMISBRSegment.SBR02
        Get
            ' Only the self relationship has a code; every other IndividualRelateCd member yields
            ' Nothing.
            Select Case IndividualRelateCd
                Case NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode.mmSBRSubscriberIndividualRelatCodeSelf
                    Return "18"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Lenient like SBR06: 18 stores Self and any other value stores None, so writing 01
            ' and reading back gives Nothing.
            Select Case value
                Case "18"
                    IndividualRelateCd = NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode.mmSBRSubscriberIndividualRelatCodeSelf
                Case Else
                    IndividualRelateCd = NGEPMCSBRSegments.SBRSubscriberIndividualRelatCode.mmSBRSubscriberIndividualRelatCodeNone
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Reads ReferenceID directly; the empty setter drops values written through the interface and
    ''' leaves ReferenceID unchanged.
    ''' </summary>
    Private Property SBR03 As String Implements _NGEPMISBRSegment.SBR03
        Get
            Return ReferenceID
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Passes GroupName through unchanged in both directions with no checks; a Nothing or empty
    ''' name counts as an empty field when printing.
    ''' </summary>
    Private Property SBR04 As String Implements _NGEPMISBRSegment.SBR04
        Get
            Return GroupName
        End Get
        Set(ByVal value As String)
            GroupName = value
        End Set
    End Property

    Private Property SBR05 As String Implements _NGEPMISBRSegment.SBR05
        Get
            ' MedSecNone and any unmapped member both yield Nothing, so an unset insurance type
            ' prints as an empty SBR05.
            Select Case InsuranceTypeCd
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecWorking
                    Return "12"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecEndStage
                    Return "13"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecNoFaultIns
                    Return "14"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecWorkersComp
                    Return "15"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecPHS
                    Return "16"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecBlackLung
                    Return "41"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecVetAdmin
                    Return "42"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecDisBenefic
                    Return "43"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecOtherLiab
                    Return "47"
                Case NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecNone
                    Return Nothing
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            ' Case Nothing uses VB string equality, under which Nothing and an empty string are
            ' equal, so both store MedSecNone. Any other code outside the list, such as 99, throws
            ' ArgumentException. Example: 12 stores MedSecWorking and reads back as 12.
            Select Case value
                Case "12"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecWorking
                Case "13"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecEndStage
                Case "14"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecNoFaultIns
                Case "15"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecWorkersComp
                Case "16"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecPHS
                Case "41"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecBlackLung
                Case "42"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecVetAdmin
                Case "43"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecDisBenefic
                Case "47"
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecOtherLiab
                Case Nothing
                    InsuranceTypeCd = NGEPMCSBRSegments.SBRInsuranceTypeCd.mmSBRInsuranceTypeCdMedSecNone
                Case Else
                    Throw (New ArgumentException("Unexpected value of '" & value & "' for NGEPMISBRSegment_SBR05"))
            End Select
        End Set
    End Property

    ''' <summary>
    ''' String.Empty counts as empty in the trimming loop of SuppressPrintFields. SBR07 and SBR08
    ''' therefore print only as empty slots when SBR09 is non-empty, and drop off otherwise.
    ''' </summary>
    Private Property SBR07 As String Implements _NGEPMISBRSegment.SBR07
        Get
            'ABAI-2747: create SB instance when insured individual relationship is self. So leaving the field blank.
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property SBR08 As String Implements _NGEPMISBRSegment.SBR08
        Get
            'ABAI-2747: create SB instance when insured individual relationship is self. So leaving the field blank.
            Return String.Empty
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Private Property SBR09 As String Implements _NGEPMISBRSegment.SBR09
        Get
            ' This getter and the setter below are two halves of one table. A new member needs a
            ' Case in each, or it prints as Nothing or is rejected on input. Branch order does not
            ' matter because every code and member appears once.
            Select Case ClaimFilingIndCd
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdSelf
                    Return "09"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCentralCert
                    Return "10"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherNonFed
                    Return "11"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPPO
                    Return "12"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdPOS
                    Return "13"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdEPO
                    Return "14"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdIndemnityIns
                    Return "15"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMOMedRisk
                    Return "16"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdAutoMed
                    Return "AM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdBCBS
                    Return "BL"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdChampus
                    Return "CH"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCommercial
                    Return "CI"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDisability
                    Return "DS"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdHMO
                    Return "HM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiability
                    Return "LI"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdLiabilityMed
                    Return "LM"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartB
                    Return "MB"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCaid
                    Return "MC"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdOtherFedProgram
                    Return "OF"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdTitleV
                    Return "TV"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdVetAdminPlan
                    Return "VA"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdWorkersCompHealthClaim
                    Return "WC" 'active but no longer used
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdMutuallyDefined
                    Return "ZZ"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdNone
                    Return Nothing

                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartA
                    Return "MA"
                'ENTRP-5721
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDentMaintOrg
                    Return "17"
                Case NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdFedEmpProg
                    Return "FI"
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case value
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
                Case "WC" 'active but no longer used
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdWorkersCompHealthClaim
                Case "ZZ"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdMutuallyDefined
                ' As in SBR05, Nothing and an empty string both land here and store None, so None,
                ' which reads as Nothing, survives a round trip; unknown codes such as XX throw.
                Case Nothing
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdNone

                Case "MA"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdCarePartA
                'ENTRP-5721
                Case "17"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdDentMaintOrg
                Case "FI"
                    ClaimFilingIndCd = NGEPMCSBRSegments.SBRClaimFilingIndCd.mmSBRClaimFilingIndCdFedEmpProg
                Case Else
                    Throw (New ArgumentException("Unexpected value of '" & value & "' for NGEPMISBRSegment_SBR09"))
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Example with delimiter *: SBR01 P, SBR02 18, SBR09 CI and every other field empty gives
    ''' P*18*******CI, keeping the seven delimiters before CI. With SBR09 also empty, the result is
    ''' just P*18.
    ''' </summary>
    Private ReadOnly Property NGEPMISBRSegment_Item(ByVal sFieldDelimiter As String) As String Implements _NGEPMISBRSegment.Item
        Get
            Return modSBRSegment.SuppressPrintFields(Me, sFieldDelimiter)
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the public Required, so setting the flag through the interface also increments
    ''' the parent's segment count.
    ''' </summary>
    Private Property NGEPMISBRSegment_Required As Boolean Implements _NGEPMISBRSegment.Required
        Get
            Return Required
        End Get
        Set(ByVal value As Boolean)
            Required = value
        End Set
    End Property

    ''' <summary>
    ''' A fixed segment identifier; Item output does not include it and holds only the joined field
    ''' values.
    ''' </summary>
    Private ReadOnly Property NGEPMISBRSegment_SegName As String Implements _NGEPMISBRSegment.SegName
        Get
            Return "SBR"
        End Get
    End Property
End Class
