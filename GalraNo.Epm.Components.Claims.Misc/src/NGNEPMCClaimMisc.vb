' Converts claim-related enum values into short text codes and exposes fixed form identifiers and
' character sets. Each converting property is a read-only property that takes a parameter and maps
' it with a Select Case. EditSeverity is the default property, so an instance can be indexed
' directly. The properties keep no state, so they can be called in any order. For a value with no
' mapping, the severity, insurance-type and claim-type lookups throw ArgumentException, while
' BillingProvSecID returns Nothing.
Option Strict On
Option Explicit On

Imports System.Resources
Imports GalraNo.Epm.Components.CommonServices
Imports GalraNo.Epm.Components.Claims.Data
Imports System

Public Class MITAREXClaimMisc

    ''' <summary>
    ''' A value type that holds a variance amount alongside its transaction, original transaction,
    ''' charge and automatic batch identifiers, plus a bucket balance. Because it is a Structure,
    ''' assigning it copies every field, so changing a copy leaves the source unchanged.
    ''' </summary>
    Structure VARIANCECHARGE
        Public VarianceAmount As Double
        Public VarTransID As String
        Public VarOriginalTransID As String
        Public ChargeID As String
        Public AutoBatchNumber As String
        Public AutoBatchDesc As String
        '6/26/08
        Public BucketBalance As Double

    End Structure
    ''' <summary>
    ''' These are the form and billing identifiers returned by ngFormDental, ngForm1500, ngFormUB92
    ''' and ngAnesthesiaBilling. Callers can read them but cannot reassign them.
    ''' </summary>
    Private Const ngConstFormDental As String = "ADA"
    Private Const ngConstForm1500 As String = "1500"
    Private Const ngConstFormUB92 As String = "UB92"
    Private Const ngConstAnesthesiaBilling As String = "AB"


    ''' <summary>
    ''' Each letter appears in both upper and lower case, so a character found in this string is a
    ''' letter of either case. The alphanumeric constant is the 52 letters followed by the 10
    ''' digits, 62 characters in all, so it must be kept in step if either of the others changes.
    ''' </summary>
    Private Const ngConstAlpha As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz"
    Private Const ngConstNumeric As String = "0123456789"
    Private Const ngConstAlphaNumeric As String = "AaBbCcDdEeFfGgHhIiJjKkLlMmNnOoPpQqRrSsTtUuVvWwXxYyZz0123456789"


    ''' <summary>
    ''' Because this is the Default property, obj(ClaimEditSeverity.ngCEWarning) returns "W" without
    ''' naming EditSeverity. Most results are one letter, but ngCEEditOnly returns the phrase "edit
    ''' only", so callers cannot rely on a one-character result. Any value not listed, such as an
    ''' integer cast to the enum, throws ArgumentException that names eValue.
    ''' </summary>
    Default Public ReadOnly Property EditSeverity(ByVal eValue As ClaimEditSeverity) As String
        Get
            Select Case eValue
                Case ClaimEditSeverity.ngCECritical
                    Return "C"
                Case ClaimEditSeverity.ngCEWarning
                    Return "W"
                Case ClaimEditSeverity.ngCETech
                    Return "T"
                Case ClaimEditSeverity.ngCEBuild
                    Return "B"
                Case ClaimEditSeverity.ngCECustom
                    Return "U"
                Case ClaimEditSeverity.ngCERequired
                    Return "R"
                Case ClaimEditSeverity.ngCEInformation
                    Return "F"
                Case ClaimEditSeverity.ngCEEditOnly
                    Return "edit only"
                Case Else
                    Throw New ArgumentException("Unexpected ClaimEditSeverity value", "eValue")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Returns a two-character insurance type code. Letter codes come first, followed by numeric
    ''' codes for the Medicare secondary cases. An unlisted value throws ArgumentException rather
    ''' than returning an empty code.
    ''' </summary>
    Public ReadOnly Property InsuranceType(ByVal eValue As InsuranceTypeEnum) As String
        Get
            Select Case eValue
                Case InsuranceTypeEnum.ngInsTypeMedigapPartB ' Mgap (Medicare Part B secondary payer
                    Return "MI"
                Case InsuranceTypeEnum.ngInsTypeAutoInsurancePolicy
                    Return "AP"
                Case InsuranceTypeEnum.ngInsTypeCommercial
                    Return "C1"
                Case InsuranceTypeEnum.ngInsTypeMedicareConditionalPrimary
                    Return "CP"
                Case InsuranceTypeEnum.ngInsTypeGroupPolicy
                    Return "GP"
                Case InsuranceTypeEnum.ngInsTypeHMO
                    Return "HM"
                Case InsuranceTypeEnum.ngInsTypeIndividualPolicy
                    Return "IP"
                Case InsuranceTypeEnum.ngInsTypeLongTermPolicy
                    Return "LD"
                Case InsuranceTypeEnum.ngInsTypeLitigation
                    Return "LT"
                Case InsuranceTypeEnum.ngInsTypeMedicarePartB
                    Return "MB"
                Case InsuranceTypeEnum.ngInsTypeMedicaid
                    Return "MC"
                Case InsuranceTypeEnum.ngInsTypeMedicarePrimary
                    Return "MP"
                Case InsuranceTypeEnum.ngInsTypeOther
                    Return "OT"
                Case InsuranceTypeEnum.ngInsTypePersonalPayemnt
                    Return "PP"
                Case InsuranceTypeEnum.ngInsTypeSupplementalPolicy
                    Return "SP"


                ' The numeric codes are not consecutive: 12 to 16, then 41 to 43, then 47. Each
                ' enum member maps to exactly one code.
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkingAgeBeneficiary
                    Return "12"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecEndStageRenal
                    Return "13"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecNoFault
                    Return "14"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecWorkersComp
                    Return "15"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecPublicHealth
                    Return "16"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecBlackLung
                    Return "41"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecVeteransAdmin
                    Return "42"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecDisabledBene
                    Return "43"
                Case InsuranceTypeEnum.ngInsTypeMedicareSecOtherLiability
                    Return "47"

                Case Else
                    Throw New ArgumentException("Unexpected InsuranceTypeEnum value", "eValue")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Several results here are the same strings that InsuranceType returns for different enum
    ''' members. For example, "12" is PreferredProviderOrg here but MedicareSecWorkingAgeBeneficiary
    ''' there, and "HM", "MB" and "MC" appear in both. A code cannot be turned back into its enum
    ''' without knowing which property produced it.
    ''' </summary>
    Public ReadOnly Property ClaimType(ByVal eValue As ClaimTypeEnum) As String
        Get
            Select Case eValue
                Case ClaimTypeEnum.ngClaimTypeSelfpay
                    Return "09"
                Case ClaimTypeEnum.ngClaimTypeCentralCertification
                    Return "10"
                Case ClaimTypeEnum.ngClaimTypeOtherNonFederal
                    Return "11"
                Case ClaimTypeEnum.ngClaimTypePreferredProviderOrg
                    Return "12"
                Case ClaimTypeEnum.ngClaimTypePointofService
                    Return "13"
                Case ClaimTypeEnum.ngClaimTypeExclusiveProviderOrg
                    Return "14"
                Case ClaimTypeEnum.ngClaimTypeIndemnityInsurance
                    Return "15"
                Case ClaimTypeEnum.ngClaimTypeHMOMedicareRisk
                    Return "16"
                Case ClaimTypeEnum.ngClaimTypeAutomobileMedical
                    Return "AM"
                Case ClaimTypeEnum.ngClaimTypeBlueCrossBlueShield
                    Return "BL"
                Case ClaimTypeEnum.ngClaimTypeChampus
                    Return "CH"
                Case ClaimTypeEnum.ngClaimTypeCommercialInsurance
                    Return "CI"
                Case ClaimTypeEnum.ngClaimTypeDisability
                    Return "DS"
                Case ClaimTypeEnum.ngClaimTypeHMO
                    Return "HM"
                Case ClaimTypeEnum.ngClaimTypeLiability
                    Return "LI"
                Case ClaimTypeEnum.ngClaimTypeLiabilityMedical
                    Return "LM"
                Case ClaimTypeEnum.ngClaimTypeMedicarePartB
                    Return "MB"
                Case ClaimTypeEnum.ngClaimTypeMedicaid
                    Return "MC"
                Case ClaimTypeEnum.ngClaimTypeOtherFederalProgram
                    Return "OF"
                Case ClaimTypeEnum.ngClaimTypeTitleV
                    Return "TV"
                Case ClaimTypeEnum.ngClaimTypeVeteranAdministrationPlan
                    Return "VA"
                Case ClaimTypeEnum.ngClaimTypeWorkersCompHealthClaim
                    Return "WC"
                Case ClaimTypeEnum.ngClaimTypeMutuallyDefined
                    Return "ZZ"

                ' These two cases come after ZZ rather than in code order. Each Case matches a
                ' single enum value, so their position in the Select does not change any result.
                Case ClaimTypeEnum.ngClaimTypeDentMaintOrg
                    Return "17"
                Case ClaimTypeEnum.ngClaimTypeFedEmpPrg
                    Return "FI"
                Case Else
                    'claim type
                    Throw New ArgumentException("Unexpected ClaimTypeEnum value", "eValue")
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Unlike the other lookups, this one returns Nothing for an unmapped value instead of
    ''' throwing. Callers must therefore check for Nothing before using the code.
    ''' </summary>
    Public ReadOnly Property BillingProvSecID(ByVal eValue As BillingProvSecIDQual) As String
        Get
            Select Case eValue
                Case BillingProvSecIDQual.ngBillingProvSecIDQualStateLicNbr
                    Return "0B"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualBCProvNbr
                    Return "1A"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualBSProvNbr
                    Return "1B"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualCareProvNbr
                    Return "1C"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualCaidProvNbr
                    Return "1D"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualUPINProvNbr
                    Return "1G"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualChampusIDNbr
                    Return "1H"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualFacIDNbr
                    Return "1J"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualPPONbr
                    Return "B3"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualHMOCodeNbr
                    Return "BQ"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualEmpIDNbr
                    Return "EI"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualClinicNbr
                    Return "FH"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualProvCommNbr
                    Return "G2"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualProvSiteNbr
                    Return "G5"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualLocationNbr
                    Return "LU"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualSSNNbr
                    Return "SY"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualUSINNbr
                    Return "U3"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualStateIndAccProvNbr
                    Return "X5"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualNetworkIDNumber
                    Return "N5"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualDentalLicNbr
                    Return "1E"
                Case BillingProvSecIDQual.ngBillingProvSecIDQualTaxpayerIDNbr
                    Return "TJ"

                ' All 21 BillingProvSecIDQual members are handled above. This branch is reached
                ' only by an integer outside 0 to 20 cast to the enum.
                Case Else
                    Return Nothing
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The form identifiers are instance properties, not Shared, so reading them requires an object
    ''' even though the values never change.
    ''' </summary>
    Public ReadOnly Property ngFormDental() As String
        Get
            Return ngConstFormDental
        End Get
    End Property
    Public ReadOnly Property ngForm1500() As String
        Get
            Return ngConstForm1500
        End Get
    End Property
    Public ReadOnly Property ngFormUB92() As String
        Get
            Return ngConstFormUB92
        End Get
    End Property

    ''' <summary>
    ''' Returns the fixed code "AB" for anesthesia billing.
    ''' </summary>
    Public ReadOnly Property ngAnesthesiaBilling() As String
        Get
            Return ngConstAnesthesiaBilling
        End Get
    End Property




    ''' <summary>
    ''' ngAlpha, ngNumeric and ngAlphaNumeric expose the character-set constants unchanged.
    ''' ngNumeric is the ten digits in ascending order.
    ''' </summary>
    Public ReadOnly Property ngAlpha() As String
        Get
            Return ngConstAlpha
        End Get
    End Property

    Public ReadOnly Property ngNumeric() As String
        Get
            Return ngConstNumeric
        End Get
    End Property

    Public ReadOnly Property ngAlphaNumeric() As String
        Get
            Return ngConstAlphaNumeric
        End Get
    End Property
End Class
''' <summary>
''' The members have no explicit values, so they number 0 to 20 in declaration order, and
''' BillingProvSecID covers every one of them. Inserting a member in the middle renumbers every
''' member after it, which would change any integer form of these values that is stored elsewhere.
''' </summary>
Public Enum BillingProvSecIDQual
    ngBillingProvSecIDQualStateLicNbr
    ngBillingProvSecIDQualBCProvNbr
    ngBillingProvSecIDQualBSProvNbr
    ngBillingProvSecIDQualCareProvNbr
    ngBillingProvSecIDQualCaidProvNbr
    ngBillingProvSecIDQualUPINProvNbr
    ngBillingProvSecIDQualChampusIDNbr
    ngBillingProvSecIDQualFacIDNbr
    ngBillingProvSecIDQualPPONbr
    ngBillingProvSecIDQualHMOCodeNbr
    ngBillingProvSecIDQualEmpIDNbr
    ngBillingProvSecIDQualClinicNbr
    ngBillingProvSecIDQualProvCommNbr
    ngBillingProvSecIDQualProvSiteNbr
    ngBillingProvSecIDQualLocationNbr
    ngBillingProvSecIDQualSSNNbr
    ngBillingProvSecIDQualUSINNbr
    ngBillingProvSecIDQualStateIndAccProvNbr
    ngBillingProvSecIDQualNetworkIDNumber
    ngBillingProvSecIDQualDentalLicNbr
    ngBillingProvSecIDQualTaxpayerIDNbr
End Enum
