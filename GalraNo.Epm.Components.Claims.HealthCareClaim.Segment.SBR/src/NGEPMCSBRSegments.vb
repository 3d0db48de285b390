' Enumerations that the SBR segment classes store their coded elements in (SBR01, SBR02, SBR05,
' SBR06, SBR09); each class turns them into their claim-file codes.
Public Class NGEPMCSBRSegments

    Public Enum SBRPayerRespSeqNbr
        mmSBRPayerRespSeqNbrPrim = 1
        mmSBRPayerRespSeqNbrSec
        mmSBRPayerRespSeqNbrTert
    End Enum

    Public Enum SBRIndividualRelatCode
        mmSBRIndividualRelatCodeSpouse = 1
        mmSBRIndividualRelatCodeGFOrGM
        mmSBRIndividualRelatCodeGSOrGD
        mmSBRIndividualRelatCodeNephOrNiece
        mmSBRIndividualRelatCodeFosterChild
        mmSBRIndividualRelatCodeWard
        mmSBRIndividualRelatCodeStepSOrStepD
        mmSBRIndividualRelatCodeSelf
        mmSBRIndividualRelatCodeChild
        mmSBRIndividualRelatCodeEmployer
        mmSBRIndividualRelatCodeUnknown
        mmSBRIndividualRelatCodeHandicap
        mmSBRIndividualRelatCodeSponsored
        mmSBRIndividualRelatCodeDep
        mmSBRIndividualRelatCodeSO
        mmSBRIndividualRelatCodeMother
        mmSBRIndividualRelatCodeFather
        mmSBRIndividualRelatCodeEmancipated
        mmSBRIndividualRelatCodeOrganDonor
        mmSBRIndividualRelatCodeCadaverDonor
        mmSBRIndividualRelatCodeInjuredPlaintiff
        mmSBRIndividualRelatCodeChildNoResp
        mmSBRIndividualRelatCodeLifePartner
        mmSBRIndividualRelatCodeOtherRelat
    End Enum

    Public Enum SBRClaimFilingIndCd
        mmSBRClaimFilingIndCdNone = 0
        mmSBRClaimFilingIndCdSelf
        mmSBRClaimFilingIndCdCentralCert
        mmSBRClaimFilingIndCdOtherNonFed
        mmSBRClaimFilingIndCdPPO
        mmSBRClaimFilingIndCdPOS
        mmSBRClaimFilingIndCdEPO
        mmSBRClaimFilingIndCdIndemnityIns
        mmSBRClaimFilingIndCdHMOMedRisk
        mmSBRClaimFilingIndCdAutoMed
        mmSBRClaimFilingIndCdBCBS
        mmSBRClaimFilingIndCdChampus
        mmSBRClaimFilingIndCdCommercial
        mmSBRClaimFilingIndCdDisability
        mmSBRClaimFilingIndCdHMO
        mmSBRClaimFilingIndCdLiability
        mmSBRClaimFilingIndCdLiabilityMed
        mmSBRClaimFilingIndCdCarePartB
        mmSBRClaimFilingIndCdCaid
        mmSBRClaimFilingIndCdOtherFedProgram
        mmSBRClaimFilingIndCdTitleV
        mmSBRClaimFilingIndCdVetAdminPlan
        mmSBRClaimFilingIndCdWorkersCompHealthClaim
        mmSBRClaimFilingIndCdMutuallyDefined
        mmSBRClaimFilingIndCdCarePartA
        mmSBRClaimFilingIndCdDentMaintOrg
        mmSBRClaimFilingIndCdFedEmpProg
    End Enum

    Public Enum SBROtherSubInsuranceTypeCd
        mmSBROtherSubInsuranceTypeCdAutoInsPol = 1
        mmSBROtherSubInsuranceTypeCdComm
        mmSBROtherSubInsuranceTypeCdCareCondPrim
        mmSBROtherSubInsuranceTypeCdGroupPol
        mmSBROtherSubInsuranceTypeCdHMO
        mmSBROtherSubInsuranceTypeCdIndPol
        mmSBROtherSubInsuranceTypeCdLongTermPol
        mmSBROtherSubInsuranceTypeCdLitigation
        mmSBROtherSubInsuranceTypeCdCarePartB
        mmSBROtherSubInsuranceTypeCdCaid
        mmSBROtherSubInsuranceTypeCdGapPartB
        mmSBROtherSubInsuranceTypeCdCarePrimary
        mmSBROtherSubInsuranceTypeCdOther
        mmSBROtherSubInsuranceTypeCdPersonalPayment
        mmSBROtherSubInsuranceTypeCdSuppPol
        mmSBROtherSubInsuranceTypeCdCarePartA
        mmSBROtherSubInsuranceTypeCdMCRSecWorkingAgedBene
        mmSBROtherSubInsuranceTypeCdMCRSecEndStageRenalBene
        mmSBROtherSubInsuranceTypeCdMCRSecNoFaultInsPri
        mmSBROtherSubInsuranceTypeCdMCRSecWorkersComp
        mmSBROtherSubInsuranceTypeCdMCRSecPHSOrOtherFed
        mmSBROtherSubInsuranceTypeCdMCRSecBlackLung
        mmSBROtherSubInsuranceTypeCdMCRSecVA
        mmSBROtherSubInsuranceTypeCdMCRSecDisabledBeneLGHP
        mmSBROtherSubInsuranceTypeCdMCROtherLiabilityInsPrimary
    End Enum

    Public Enum SBRInsuranceTypeCd
        mmSBRInsuranceTypeCdMedSecNone = 0
        mmSBRInsuranceTypeCdMedSecWorking
        mmSBRInsuranceTypeCdMedSecEndStage
        mmSBRInsuranceTypeCdMedSecNoFaultIns
        mmSBRInsuranceTypeCdMedSecWorkersComp
        mmSBRInsuranceTypeCdMedSecPHS
        mmSBRInsuranceTypeCdMedSecBlackLung
        mmSBRInsuranceTypeCdMedSecVetAdmin
        mmSBRInsuranceTypeCdMedSecDisBenefic
        mmSBRInsuranceTypeCdMedSecOtherLiab
    End Enum

    Public Enum SBRSubscriberIndividualRelatCode
        mmSBRSubscriberIndividualRelatCodeNone = 0
        mmSBRSubscriberIndividualRelatCodeSelf
    End Enum

    Public Enum SBRSubscriberBenefitsCoordCodes
        SBRSubscriberBenefitsCoordCodesNone = 0
        SBRSubscriberBenefitsCoordCodesCOB
        SBRSubscriberBenefitsCoordCodesNoCOB
    End Enum

End Class
