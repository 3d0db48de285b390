''' <summary>
''' Keeps a claim's REF segments in one Visual Basic Collection and offers typed factory methods.
''' Each factory builds one concrete segment class, stores it through AddREFSegment under an
''' optional string key, and returns it. Stored segments are read back through the default Item
''' property by 1-based position or by key, and For Each walks them through GetEnumerator. They can
''' be removed one at a time by position or key, or all at once with KillSegments. The nested enums
''' are qualifier lists whose members carry small whole-number values, and nothing in this class
''' reads them.
''' </summary>
Public Class NGEPMCREFSegments
    Implements System.Collections.IEnumerable
    ''' <summary>
    ''' Backing store for every segment. Microsoft.VisualBasic.Collection numbers its entries from 1
    ''' and keeps them in insertion order. It compares string keys without regard to case, so "Ref1"
    ''' and "REF1" count as the same key.
    ''' </summary>
    Private mcolREFSegments As New Collection

#Region " -- Enum Definitions --"
    ''' <summary>
    ''' Nineteen members valued 0 through 18 in declaration order. REFPayToProvQual has the same
    ''' suffixes at the same values; DentalLicNbr, for example, is 18 in both.
    ''' </summary>
    Public Enum REFBillingProvIDQual
        REFBillingProvStateLicNbr = 0
        REFBillingProvBCProvNbr = 1
        REFBillingProvBSProvNbr = 2
        REFBillingProvCareProvNbr = 3
        REFBillingProvCaidProvNbr = 4
        REFBillingProvUPINProvNbr = 5
        REFBillingProvChampusIDNbr = 6
        REFBillingProvFacIDNbr = 7
        REFBillingProvPPONbr = 8
        REFBillingProvHMOCodeNbr = 9
        REFBillingProvEmpIDNbr = 10
        REFBillingProvClinicNbr = 11
        REFBillingProvProvCommNbr = 12
        REFBillingProvProvSiteNbr = 13
        REFBillingProvLocationNbr = 14
        REFBillingProvSSNNbr = 15
        REFBillingProvUSINNbr = 16
        REFBillingProvStateIndAccProvNbr = 17
        REFBillingProvDentalLicNbr = 18
    End Enum

    ''' <summary>
    ''' Yes is 0 and No is 1. A variable of this type that was never assigned holds 0, so it reads
    ''' as Yes.
    ''' </summary>
    Public Enum REFCareCrossoverIndRefID
        REFCareCrossoverIndRefIDYes = 0
        REFCareCrossoverIndRefIDNo = 1
    End Enum

    ''' <summary>
    ''' Two members: the purchase-identifier member is 0 and the authorization-number member is 1.
    ''' </summary>
    Public Enum REFCreditCardHolderInfoIDQual
        REFCreditCardHolderInfoIDQualAcceptSourcePurchID = 0
        REFCreditCardHolderInfoIDQualAuthNbr = 1
    End Enum

    ''' <summary>
    ''' Eight members valued 0 through 7 in declaration order.
    ''' </summary>
    Public Enum REFCreditCardInfoIDQual
        REFCreditCardInfoSystemNbr = 0
        REFCreditCardInfoBankAsgnSecID = 1
        REFCreditCardInfoElectPmtRefNbr = 2
        REFCreditCardInfoSICCd = 3
        REFCreditCardInfoLocationNbr = 4
        REFCreditCardInfoRateCdNbr = 5
        REFCreditCardInfoStoreNbr = 6
        REFCreditCardInfoTerminalCd = 7
    End Enum

    ''' <summary>
    ''' This list has a BCProvNbr member and REFOrderingProvSecIDQual does not. The same suffix
    ''' therefore sits at different values in the two enums: BSProvNbr is 2 here and 1 there.
    ''' </summary>
    Public Enum REFOperatingPhysSecIDQual 'This identifies the type of secondary identification
        mmREFOperatingPhysSecIDQualStateLicNbr = 0
        mmREFOperatingPhysSecIDQualBCProvNbr = 1
        mmREFOperatingPhysSecIDQualBSProvNbr = 2
        mmREFOperatingPhysSecIDQualCareProvNbr = 3
        mmREFOperatingPhysSecIDQualCaidProvNbr = 4
        mmREFOperatingPhysSecIDQualProvUPINNbr = 5
        mmREFOperatingPhysSecIDQualChampusIDNbr = 6
        mmREFOperatingPhysSecIDQualEmpIDNbr = 7
        mmREFOperatingPhysSecIDQualProvCommNbr = 8
        mmREFOperatingPhysSecIDQualLocNbr = 9
        mmREFOperatingPhysSecIDQualProvPlanNetIdNbr = 10
        mmREFOperatingPhysSecIDQualSSN = 11
        mmREFOperatingPhysSecIDQualStateIndAccProvNbr = 12
    End Enum

    ''' <summary>
    ''' Thirteen members valued 0 to 12. The list has USIN at 11 and no BCProvNbr, so every member
    ''' after StateLicNbr is one lower than its match in REFOperatingPhysSecIDQual up to SSN.
    ''' </summary>
    Public Enum REFOrderingProvSecIDQual
        REFOrderingProvSecIDQualStateLicNbr = 0
        REFOrderingProvSecIDQualBSProvNbr = 1
        REFOrderingProvSecIDQualCareProvNbr = 2
        REFOrderingProvSecIDQualCaidProvNbr = 3
        REFOrderingProvSecIDQualProvUPINNbr = 4
        REFOrderingProvSecIDQualChampusIDNbr = 5
        REFOrderingProvSecIDQualEmpIDNbr = 6
        REFOrderingProvSecIDQualProvCommNbr = 7
        REFOrderingProvSecIDQualLocNbr = 8
        REFOrderingProvSecIDQualProvPlanNetIdNbr = 9
        REFOrderingProvSecIDQualSSN = 10
        REFOrderingProvSecIDQualUSIN = 11
        REFOrderingProvSecIDQualStateIndAccProvNbr = 12
    End Enum

    ''' <summary>
    ''' Ten mm-prefixed members valued 0 to 9. REFOtherPayerProvIDQual repeats these ten at the same
    ''' values, spelling the Champus member ChampusNbr, and adds SSN as 10.
    ''' </summary>
    Public Enum REFOtherPayerOpProvIDQual
        mmREFOtherPayerOpProvIDQualBCProvNbr = 0
        mmREFOtherPayerOpProvIDQualBSProvNbr = 1
        mmREFOtherPayerOpProvIDQualCareProvNbr = 2
        mmREFOtherPayerOpProvIDQualCaidProvNbr = 3
        mmREFOtherPayerOpProvIDQualProvUPINNbr = 4
        mmREFOtherPayerOpProvIDQualChampusIDNbr = 5
        mmREFOtherPayerOpProvIDQualEmpIDNbr = 6
        mmREFOtherPayerOpProvIDQualProvCommNbr = 7
        mmREFOtherPayerOpProvIDQualLocNbr = 8
        mmREFOtherPayerOpProvIDQualProvPlanNetIdNbr = 9
    End Enum

    ''' <summary>
    ''' Member ID is 0, client 1, policy 2 and SSN 3. REFOtherSubscriberSecIDQual,
    ''' REFPatientSecondaryIDQual and REFSubscriberIDQual use the same four meanings at the same
    ''' values.
    ''' </summary>
    Public Enum REFOtherPayerPatientIDQual
        REFOtherPayerPatientIDQualMemberIDNbr = 0
        REFOtherPayerPatientIDQualClientNbr = 1
        REFOtherPayerPatientIDQualInsPolNbr = 2
        REFOtherPayerPatientIDQualSSN = 3
    End Enum

    ''' <summary>
    ''' Referral number is 0 and prior authorization is 1, the same order as REFPriorAuthIDQual.
    ''' </summary>
    Public Enum REFOtherPayerPriorAuthNbrIDQual
        REFOtherPayerPriorAuthNbrReferralNbr = 0
        REFOtherPayerPriorAuthNbr = 1
    End Enum

    ''' <summary>
    ''' BCProvNbr is the first member here at 0. REFOtherPayerReferringProvIDQual places it at 7, so
    ''' a value taken from one of these enums cannot be reused in the other.
    ''' </summary>
    Public Enum REFOtherPayerProvIDQual
        mmREFOtherPayerProvIDQualBCProvNbr = 0
        mmREFOtherPayerProvIDQualBSProvNbr = 1
        mmREFOtherPayerProvIDQualCareProvNbr = 2
        mmREFOtherPayerProvIDQualCaidProvNbr = 3
        mmREFOtherPayerProvIDQualProvUPINNbr = 4
        mmREFOtherPayerProvIDQualChampusNbr = 5
        mmREFOtherPayerProvIDQualEmpIDNbr = 6
        mmREFOtherPayerProvIDQualProvCommNbr = 7
        mmREFOtherPayerProvIDQualLocNbr = 8
        mmREFOtherPayerProvIDQualProvPlanNetIdNbr = 9
        mmREFOtherPayerProvIDQualSSN = 10
    End Enum

    ''' <summary>
    ''' Eight members valued 0 to 7. There are no UPIN or Champus members, so EmpIDNbr is 4 here but
    ''' 6 in REFOtherPayerProvIDQual.
    ''' </summary>
    Public Enum REFOtherPayerPurchasedSvcProvIDQual
        REFOtherPayerPurchasedSvcProvIDQualBCProvNbr = 0
        REFOtherPayerPurchasedSvcProvIDQualBSProvNbr = 1
        REFOtherPayerPurchasedSvcProvIDQualCareProvNbr = 2
        REFOtherPayerPurchasedSvcProvIDQualCaidProvNbr = 3
        REFOtherPayerPurchasedSvcProvIDQualEmpIDNbr = 4
        REFOtherPayerPurchasedSvcProvIDQualProvCommNbr = 5
        REFOtherPayerPurchasedSvcProvIDQualLocNbr = 6
        REFOtherPayerPurchasedSvcProvIDQualProvPlanNetIdNbr = 7
    End Enum

    ''' <summary>
    ''' Values follow declaration order from 0 to 12. This puts BCProvNbr at 7, after the location
    ''' and plan-network members, and PPO, HMO, SSN and StateIndAcc at 9 through 12.
    ''' </summary>
    Public Enum REFOtherPayerReferringProvIDQual
        REFOtherPayerReferringProvIDQualBSProvNbr = 0
        REFOtherPayerReferringProvIDQualCareProvNbr = 1
        REFOtherPayerReferringProvIDQualCaidProvNbr = 2
        REFOtherPayerReferringProvIDQualEmpIDNbr = 3
        REFOtherPayerReferringProvIDQualProvCommNbr = 4
        REFOtherPayerReferringProvIDQualLocNbr = 5
        REFOtherPayerReferringProvIDQualProvPlanNetIdNbr = 6
        REFOtherPayerReferringProvIDQualBCProvNbr = 7
        REFOtherPayerReferringProvIDQualProvUpinNbr = 8
        REFOtherPayerReferringProvIDQualPPO = 9
        REFOtherPayerReferringProvIDQualHMO = 10
        REFOtherPayerReferringProvIDQualSSN = 11
        REFOtherPayerReferringProvIDQualStateIndAcc = 12
    End Enum

    ''' <summary>
    ''' Seven members valued 0 to 6, beginning with BSProvNbr. There is no BC member, so BSProvNbr
    ''' is 0 here.
    ''' </summary>
    Public Enum REFOtherPayerRenderingProvSecIDQual
        REFOtherPayerRenderingProvSecIDQualBSProvNbr = 0
        REFOtherPayerRenderingProvSecIDQualCareProvNbr = 1
        REFOtherPayerRenderingProvSecIDQualCaidProvNbr = 2
        REFOtherPayerRenderingProvSecIDQualEmpIDNbr = 3
        REFOtherPayerRenderingProvSecIDQualProvCommNbr = 4
        REFOtherPayerRenderingProvSecIDQualLocNbr = 5
        REFOtherPayerRenderingProvSecIDQualProvPlanNetIdNbr = 6
    End Enum

    ''' <summary>
    ''' Five members. OrigRefNbr at 1 pushes ClaimOfcNbr to 2, NAICCode to 3 and FedTaxIDNbr to 4.
    ''' </summary>
    Public Enum REFOtherPayerSecIDQual
        REFOtherPayerSecIDQualPayerIDNbr = 0
        REFOtherPayerSecIDQualOrigRefNbr = 1
        REFOtherPayerSecIDQualClaimOfcNbr = 2
        REFOtherPayerSecIDQualNAICCode = 3
        REFOtherPayerSecIDQualFedTaxIDNbr = 4
    End Enum

    ''' <summary>
    ''' Six members with no location member. ProvPlanNetIdNbr is therefore 5 here and 6 in
    ''' REFOtherPayerRenderingProvSecIDQual.
    ''' </summary>
    Public Enum REFOtherPayerSupervisingProvIDQual
        REFOtherPayerSupervisingProvIDQualBSProvNbr = 0
        REFOtherPayerSupervisingProvIDQualCareProvNbr = 1
        REFOtherPayerSupervisingProvIDQualCaidProvNbr = 2
        REFOtherPayerSupervisingProvIDQualEmpIDNbr = 3
        REFOtherPayerSupervisingProvIDQualProvCommNbr = 4
        REFOtherPayerSupervisingProvIDQualProvPlanNetIdNbr = 5
    End Enum

    ''' <summary>
    ''' This list starts with BCProvNbr at 0, so BSProvNbr is 1 here while it is 0 in the
    ''' neighbouring rendering and service-facility provider lists.
    ''' </summary>
    Public Enum REFOtherPayerSvcFacLocIDQual
        REFOtherPayerSvcFacLocIDQualBCProvNbr = 0
        REFOtherPayerSvcFacLocIDQualBSProvNbr = 1
        REFOtherPayerSvcFacLocIDQualCareProvNbr = 2
        REFOtherPayerSvcFacLocIDQualCaidProvNbr = 3
        REFOtherPayerSvcFacLocIDQualProvCommNbr = 4
        REFOtherPayerSvcFacLocIDQualLocNbr = 5
        REFOtherPayerSvcFacLocIDQualProvPlanNetIdNbr = 6
    End Enum

    ''' <summary>
    ''' Uses the same seven suffixes at the same values as REFOtherPayerRenderingProvSecIDQual, but
    ''' with the mm prefix.
    ''' </summary>
    Public Enum REFOtherPayerSvcFacProvIDQual
        mmREFOtherPayerSvcFacProvIDQualBSProvNbr = 0
        mmREFOtherPayerSvcFacProvIDQualCareProvNbr = 1
        mmREFOtherPayerSvcFacProvIDQualCaidProvNbr = 2
        mmREFOtherPayerSvcFacProvIDQualEmpIDNbr = 3
        mmREFOtherPayerSvcFacProvIDQualProvCommNbr = 4
        mmREFOtherPayerSvcFacProvIDQualLocNbr = 5
        mmREFOtherPayerSvcFacProvIDQualProvPlanNetIdNbr = 6
    End Enum

    ''' <summary>
    ''' Four members valued 0 to 3. These are the member, client, policy and SSN meanings shared
    ''' with the other subscriber and patient lists here.
    ''' </summary>
    Public Enum REFOtherSubscriberSecIDQual
        REFOtherSubscriberSecIDQualMemberIDNbr = 0
        REFOtherSubscriberSecIDQualClientNbr = 1
        REFOtherSubscriberSecIDQualInsPolNbr = 2
        REFOtherSubscriberSecIDQualSSN = 3
    End Enum

    Public Enum REFPatientSecondaryIDQual
        REFPatientSecondaryIDQualIDNbr = 0
        REFPatientSecondaryIDQualClientNbr = 1
        REFPatientSecondaryIDQualInsPolicyNbr = 2
        REFPatientSecondaryIDQualSSN = 3
    End Enum

    ''' <summary>
    ''' Mirrors REFBillingProvIDQual member for member. Adding, removing or renumbering a member in
    ''' only one of the two makes their values stop lining up.
    ''' </summary>
    Public Enum REFPayToProvQual
        REFPayToProvStateLicNbr = 0
        REFPayToProvBCProvNbr = 1
        REFPayToProvBSProvNbr = 2
        REFPayToProvCareProvNbr = 3
        REFPayToProvCaidProvNbr = 4
        REFPayToProvUPINProvNbr = 5
        REFPayToProvChampusIDNbr = 6
        REFPayToProvFacIDNbr = 7
        REFPayToProvPPONbr = 8
        REFPayToProvHMOCodeNbr = 9
        REFPayToProvEmpIDNbr = 10
        REFPayToProvClinicNbr = 11
        REFPayToProvProvCommNbr = 12
        REFPayToProvProvSiteNbr = 13
        REFPayToProvLocationNbr = 14
        REFPayToProvSSNNbr = 15
        REFPayToProvUSINNbr = 16
        REFPayToProvStateIndAccProvNbr = 17
        REFPayToProvDentalLicNbr = 18
    End Enum

    ''' <summary>
    ''' Two members: referral number 0 and prior authorization number 1.
    ''' </summary>
    Public Enum REFPriorAuthIDQual
        REFPriorAuthIDQualReferralNbr = 0
        REFPriorAuthIDQualPriorAuthNbr = 1
    End Enum

    ''' <summary>
    ''' Six members valued 0 to 5 in declaration order.
    ''' </summary>
    Public Enum REFProcRevCodeQual
        REFProcRevCodeQualCPTCode = 0
        REFProcRevCodeQualOriginalRefNbr = 1
        REFProcRevCodeQualDrugNbr = 2
        REFProcRevCodeQualProductType = 3
        REFProcRevCodeQualRevCode = 4
        REFProcRevCodeQualAltCode = 5
    End Enum

    ''' <summary>
    ''' The only member is valued 1, so the default value 0 of a variable of this type matches no
    ''' named member.
    ''' </summary>
    Public Enum REFPropertyCasualtyQual
        REFREFPropertyCasualtyQualAgencyNbr = 1
    End Enum

    ''' <summary>
    ''' Fourteen members valued 0 to 13. USIN sits at 12, just before StateIndAccProvNbr at 13.
    ''' </summary>
    Public Enum REFPurchasedSvcProvSecIDQual
        REFPurchasedSvcProvSecIDQualStateLicNbr = 0
        REFPurchasedSvcProvSecIDQualBCProvNbr = 1
        REFPurchasedSvcProvSecIDQualBSProvNbr = 2
        REFPurchasedSvcProvSecIDQualCareProvNbr = 3
        REFPurchasedSvcProvSecIDQualCaidProvNbr = 4
        REFPurchasedSvcProvSecIDQualProvUPINNbr = 5
        REFPurchasedSvcProvSecIDQualChampusIDNbr = 6
        REFPurchasedSvcProvSecIDQualEmpIDNbr = 7
        REFPurchasedSvcProvSecIDQualProvCommNbr = 8
        REFPurchasedSvcProvSecIDQualLocNbr = 9
        REFPurchasedSvcProvSecIDQualProvPlanNetIdNbr = 10
        REFPurchasedSvcProvSecIDQualSSN = 11
        REFPurchasedSvcProvSecIDQualUSIN = 12
        REFPurchasedSvcProvSecIDQualStateIndAccProvNbr = 13
    End Enum

    ''' <summary>
    ''' Sixteen members valued 0 to 15. BCProvNbr comes late at 12, followed by PPO at 13, HMO at 14
    ''' and DentalLicNbr at 15.
    ''' </summary>
    Public Enum REFReferringProvSecIDQual
        REFReferringProvSecIDQualStateLicNbr = 0
        REFReferringProvSecIDQualBSProvNbr = 1
        REFReferringProvSecIDQualCareProvNbr = 2
        REFReferringProvSecIDQualCaidProvNbr = 3
        REFReferringProvSecIDQualProvUPINNbr = 4
        REFReferringProvSecIDQualChampusIDNbr = 5
        REFReferringProvSecIDQualEmpIDNbr = 6
        REFReferringProvSecIDQualProvCommNbr = 7
        REFReferringProvSecIDQualLocNbr = 8
        REFReferringProvSecIDQualProvPlanNetIdNbr = 9
        REFReferringProvSecIDQualSSN = 10
        REFReferringProvSecIDQualStateIndAccProvNbr = 11
        REFReferringProvSecIDQualBCProvNbr = 12
        REFReferringProvSecIDQualPPONbr = 13
        REFReferringProvSecIDQualHMONbr = 14
        REFReferringProvSecIDQualDentalLicNbr = 15
    End Enum

    ''' <summary>
    ''' Matches REFReferringProvSecIDQual from StateLicNbr at 0 through BCProvNbr at 12. It has no
    ''' PPO or HMO members, so DentalLicNbr is 13 here and 15 there.
    ''' </summary>
    Public Enum REFRenderingProvSecIDQual
        REFRenderingProvSecIDQualStateLicNbr = 0
        REFRenderingProvSecIDQualBSProvNbr = 1
        REFRenderingProvSecIDQualCareProvNbr = 2
        REFRenderingProvSecIDQualCaidProvNbr = 3
        REFRenderingProvSecIDQualProvUPINNbr = 4
        REFRenderingProvSecIDQualChampusIDNbr = 5
        REFRenderingProvSecIDQualEmpIDNbr = 6
        REFRenderingProvSecIDQualProvCommNbr = 7
        REFRenderingProvSecIDQualLocNbr = 8
        REFRenderingProvSecIDQualProvPlanNetIdNbr = 9
        REFRenderingProvSecIDQualSSN = 10
        REFRenderingProvSecIDQualStateIndAccProvNbr = 11
        REFRenderingProvSecIDQualBCProvNbr = 12
        REFRenderingProvSecIDQualDentalLicNbr = 13
    End Enum

    ''' <summary>
    ''' Has no original-reference member, unlike REFOtherPayerSecIDQual. ClaimOfcNbr is therefore 1
    ''' here and 2 there, and FedTaxIdNbr is 3 here and 4 there.
    ''' </summary>
    Public Enum REFSecondaryPayerIDQual
        REFSecondaryPayerIDQualPayerIDNbr = 0
        REFSecondaryPayerIDQualClaimOfcNbr = 1
        REFSecondaryPayerIDQualNAICCd = 2
        REFSecondaryPayerIDQualFedTaxIdNbr = 3
    End Enum

    ''' <summary>
    ''' Two members: provider number 0 and line item number 1.
    ''' </summary>
    Public Enum REFServiceLineIDQual
        REFServiceLineIDQualProvNbr = 0
        REFServiceLineIDQualLineItemNbr = 1
    End Enum

    ''' <summary>
    ''' Member ID 0, client 1, policy 2 and SSN 3, the same values as the other subscriber and
    ''' patient lists.
    ''' </summary>
    Public Enum REFSubscriberIDQual
        REFSubscriberIDQualMemberIDNbr = 0
        REFSubscriberIDQualClientNbr = 1
        REFSubscriberIDQualInsPolNbr = 2
        REFSubscriberIDQualSSN = 3
    End Enum

    ''' <summary>
    ''' Twelve members valued 0 to 11. They match REFReferringProvSecIDQual at the same values and
    ''' stop at StateIndAccProvNbr.
    ''' </summary>
    Public Enum REFSupervisingProvSecIDQual
        REFSupervisingProvSecIDQualStateLicNbr = 0
        REFSupervisingProvSecIDQualBSProvNbr = 1
        REFSupervisingProvSecIDQualCareProvNbr = 2
        REFSupervisingProvSecIDQualCaidProvNbr = 3
        REFSupervisingProvSecIDQualProvUPINNbr = 4
        REFSupervisingProvSecIDQualChampusIDNbr = 5
        REFSupervisingProvSecIDQualEmpIDNbr = 6
        REFSupervisingProvSecIDQualProvCommNbr = 7
        REFSupervisingProvSecIDQualLocNbr = 8
        REFSupervisingProvSecIDQualProvPlanNetIdNbr = 9
        REFSupervisingProvSecIDQualSSN = 10
        REFSupervisingProvSecIDQualStateIndAccProvNbr = 11
    End Enum

    ''' <summary>
    ''' Seven members valued 1 to 7 with no member at 0. A variable of this type that was never
    ''' assigned therefore holds a value with no name.
    ''' </summary>
    Public Enum REFSvcAuthExcCodeRefID
        REFSvcAuthExcCodeRefIDImmedCare = 1
        REFSvcAuthExcCodeRefIDSvcRendered = 2
        REFSvcAuthExcCodeRefIDEmergencyCare = 3
        REFSvcAuthExcCodeRefIDClientTempCaid = 4
        REFSvcAuthExcCodeRefIDRqstFromCounty = 5
        REFSvcAuthExcCodeRefIDRqstForOverride = 6
        REFSvcAuthExcCodeRefIDSpecialHandling = 7
    End Enum

    ''' <summary>
    ''' Seventeen members valued 0 to 16 in declaration order, ending with the clinic and
    ''' provider-site members.
    ''' </summary>
    Public Enum REFSvcFacLocSecIDQual
        REFSvcFacLocSecIDQualStateLicNbr = 0
        REFSvcFacLocSecIDQualBCProvNbr = 1
        REFSvcFacLocSecIDQualBSProvNbr = 2
        REFSvcFacLocSecIDQualCareProvNbr = 3
        REFSvcFacLocSecIDQualCaidProvNbr = 4
        REFSvcFacLocSecIDQualProvUPINNbr = 5
        REFSvcFacLocSecIDQualChampusIDNbr = 6
        REFSvcFacLocSecIDQualProvCommNbr = 7
        REFSvcFacLocSecIDQualLocNbr = 8
        REFSvcFacLocSecIDQualProvPlanNetIdNbr = 9
        REFSvcFacLocSecIDQualFedTaxID = 10
        REFSvcFacLocSecIDQualCliaNbr = 11
        REFSvcFacLocSecIDQualStateIndAccProvNbr = 12
        REFSvcFacLocSecIDQualFacIdNbr = 13
        REFSvcFacLocSecIDQualEmployerIdNbr = 14
        REFSvcFacLocSecIDQualClinicNbr = 15
        REFSvcFacLocSecIDQualProviderSiteNbr = 16
    End Enum

    ''' <summary>
    ''' The values are set out of declaration order. SSNNbr is declared before FedTaxNbr, USINNbr
    ''' and StateIndAccProvNbr but takes 19, while those three take 16, 17 and 18. The twenty
    ''' members fill 0 to 19 without a gap, and anything that sorts by value, such as
    ''' Enum.GetValues, puts SSNNbr last.
    ''' </summary>
    Public Enum REFSvcProvSecIDQual
        REFSvcProvSecIDQualStateLicNbr = 0
        REFSvcProvSecIDQualBCProvNbr = 1
        REFSvcProvSecIDQualBSProvNbr = 2
        REFSvcProvSecIDQualCareProvNbr = 3
        REFSvcProvSecIDQualCaidProvNbr = 4
        REFSvcProvSecIDQualDentistLicNbr = 5
        REFSvcProvSecIDQualUPINProvNbr = 6
        REFSvcProvSecIDQualChampusIDNbr = 7
        REFSvcProvSecIDQualFacIdNbr = 8
        REFSvcProvSecIDQualPPONbr = 9
        REFSvcProvSecIDQualHMOCodeNbr = 10
        REFSvcProvSecIDQualEmpIDNbr = 11
        REFSvcProvSecIDQualClinicNbr = 12
        REFSvcProvSecIDQualProvCommNbr = 13
        REFSvcProvSecIDQualProvSiteNbr = 14
        REFSvcProvSecIDQualLocationNbr = 15
        REFSvcProvSecIDQualSSNNbr = 19
        REFSvcProvSecIDQualFedTaxNbr = 16
        REFSvcProvSecIDQualUSINNbr = 17
        REFSvcProvSecIDQualStateIndAccProvNbr = 18
    End Enum

    ''' <summary>
    ''' Twelve members in test/production pairs, with every test value even and every production
    ''' value odd. Values 6 to 11 repeat the pattern of 0 to 5 with the A1 suffix. For example, UB92
    ''' production is 3 and its A1 form is 9 (3 + 6).
    ''' </summary>
    Public Enum REFTransTypeReferenceID
        REFTransTypeReferenceIDTest = 0
        REFTransTypeReferenceIDProd = 1
        REFTransTypeUB92ReferenceIDTest = 2
        REFTransTypeUB92ReferenceIDProd = 3
        REFTransTypeADAReferenceIDTest = 4
        REFTransTypeADAReferenceIDProd = 5
        REFTransTypeReferenceIDTestA1 = 6
        REFTransTypeReferenceIDProdA1 = 7
        REFTransTypeUB92ReferenceIDTestA1 = 8
        REFTransTypeUB92ReferenceIDProdA1 = 9
        REFTransTypeADAReferenceIDTestA1 = 10
        REFTransTypeADAReferenceIDProdA1 = 11
    End Enum

    ''' <summary>
    ''' Three members valued 0 to 2. QSIHack takes 2.
    ''' </summary>
    Public Enum REFUPNIDQual
        REFUPNIDQualProductNbr = 0
        REFUPNIDQualVendorProductNbr = 1
        REFUPNIDQualQSIHack = 2
    End Enum

#End Region

    ''' <summary>
    ''' Builds the base NGEPMIREFSegment class, typed as the interface, and stores it like the
    ''' public factories do. Because it is private, only code inside this class can add a segment
    ''' that is not one of the concrete kinds.
    ''' </summary>
    Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIREFSegment
        Dim objSegment As _NGEPMIREFSegment = New NGEPMIREFSegment

        ' The segment is stored before it is returned, so it is already counted in the collection
        ' when the caller receives it.
        AddREFSegment(objSegment, sKey)
        Add = objSegment

        ' Clearing the local does not touch the result, because the function-name variable already
        ' holds it.
        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Shows the pattern every public Add* method below follows: construct the concrete segment,
    ''' store it, and return it typed as its concrete class. The caller can then set kind-specific
    ''' members without a cast.
    ''' </summary>
    Public Function AddTransactionType(Optional ByVal sKey As String = "") As NGEPMCREFTransType
        Dim objSegment As New NGEPMCREFTransType

        ' If sKey is already in use, AddREFSegment raises an error here. The assignment to the
        ' return value never runs, so the caller gets no segment and the collection is left as it
        ' was.
        AddREFSegment(objSegment, sKey)
        AddTransactionType = objSegment

        ' The caller still receives the segment, because the return variable was set on the line
        ' before.
        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Example of keys ignoring case: after AddSecondaryPayer("SP"), Item("sp") finds that entry. A
    ''' second AddSecondaryPayer("sp") raises an error instead of adding anything.
    ''' </summary>
    Public Function AddSecondaryPayer(Optional ByVal sKey As String = "") As NGEPMCREFSecondaryPayer
        Dim objSegment As New NGEPMCREFSecondaryPayer

        AddREFSegment(objSegment, sKey)
        AddSecondaryPayer = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Calling this repeatedly with no key appends a new entry each time. Nothing stops two
    ''' billing-provider secondary IDs from coexisting, and Count grows by one per call.
    ''' </summary>
    Public Function AddBillingProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFBillingProvSecID
        Dim objSegment As New NGEPMCREFBillingProvSecID

        AddREFSegment(objSegment, sKey)
        AddBillingProvSecID = objSegment

        objSegment = Nothing
    End Function


    ''' <summary>
    ''' When called with no key, the new entry can only be reached by position through Item or by
    ''' For Each. Remove(String) cannot remove it.
    ''' </summary>
    Public Function AddPriorAuthNbr(Optional ByVal sKey As String = "") As NGEPMCREFPriorAuth
        Dim objSegment As New NGEPMCREFPriorAuth

        AddREFSegment(objSegment, sKey)
        AddPriorAuthNbr = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Follows the same store-then-return order as its neighbours. The blank line placed after the
    ''' local is cleared has no effect.
    ''' </summary>
    Public Function AddCliaNbr(Optional ByVal sKey As String = "") As NGEPMCREFCliaNbr
        Dim objSegment As New NGEPMCREFCliaNbr

        AddREFSegment(objSegment, sKey)
        AddCliaNbr = objSegment
        objSegment = Nothing

    End Function

    ''' <summary>
    ''' The entry's position equals Count after the call. With two segments already stored, this one
    ''' sits at index 3 until an earlier entry is removed.
    ''' </summary>
    Public Function AddRepricedClaimNbr(Optional ByVal sKey As String = "") As NGEPMCREFRepricedClaimNbr
        Dim objSegment As New NGEPMCREFRepricedClaimNbr

        AddREFSegment(objSegment, sKey)
        AddRepricedClaimNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddAdjRepricedClaimNbr(Optional ByVal sKey As String = "") As NGEPMCREFAdjRepricedClaimNbr
        Dim objSegment As New NGEPMCREFAdjRepricedClaimNbr

        AddREFSegment(objSegment, sKey)
        AddAdjRepricedClaimNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddInvestigateDvcExemptNbr(Optional ByVal sKey As String = "") As NGEPMCREFInvestDvcExemptNbr
        Dim objSegment As New NGEPMCREFInvestDvcExemptNbr

        AddREFSegment(objSegment, sKey)
        AddInvestigateDvcExemptNbr = objSegment

        objSegment = Nothing
    End Function


    ''' <summary>
    ''' Positions are shared across all segment kinds. A claim ID added after three other segments
    ''' sits at index 4, whatever their types.
    ''' </summary>
    Public Function AddClaimIDNbr(Optional ByVal sKey As String = "") As NGEPMCREFClaimIDNbr
        Dim objSegment As New NGEPMCREFClaimIDNbr

        AddREFSegment(objSegment, sKey)
        AddClaimIDNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddAPG(Optional ByVal sKey As String = "") As NGEPMCREFApg
        Dim objSegment As New NGEPMCREFApg

        AddREFSegment(objSegment, sKey)
        AddAPG = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Each call constructs a new object, so two calls with different keys give two separate
    ''' entries even when the caller fills them with the same data.
    ''' </summary>
    Public Function AddAttendPhysSecID(Optional ByVal sKey As String = "") As NGEPMCREFAttendingPhysSecID
        Dim objSegment As New NGEPMCREFAttendingPhysSecID

        AddREFSegment(objSegment, sKey)
        AddAttendPhysSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddDocIDCode(Optional ByVal sKey As String = "") As NGEPMCREFDocIDCode
        Dim objSegment As New NGEPMCREFDocIDCode

        AddREFSegment(objSegment, sKey)
        AddDocIDCode = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOperatingPhysSecID(Optional ByVal sKey As String = "") As NGEPMCREFOperatingPhysSecID
        Dim objSegment As New NGEPMCREFOperatingPhysSecID

        AddREFSegment(objSegment, sKey)
        AddOperatingPhysSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerOperatingProvID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayOpProvID
        Dim objSegment As New NGEPMCREFOthPayOpProvID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerOperatingProvID = objSegment

        objSegment = Nothing
    End Function


    ''' <summary>
    ''' Returns the other-provider class for the other payer. It is stored in the same single
    ''' collection as every other kind, so For Each yields it alongside all the rest.
    ''' </summary>
    Public Function AddOtherPayerOtherProvider(Optional ByVal sKey As String = "") As NGEPMCREFOthPayOtherProv
        Dim objSegment As New NGEPMCREFOthPayOtherProv

        AddREFSegment(objSegment, sKey)
        AddOtherPayerOtherProvider = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerProviderID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayProvID
        Dim objSegment As New NGEPMCREFOthPayProvID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerProviderID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerSvcFacProvId(Optional ByVal sKey As String = "") As NGEPMCREFOthPaySvcFacProvID
        Dim objSegment As New NGEPMCREFOthPaySvcFacProvID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerSvcFacProvId = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFOtherProvSecID
        Dim objSegment As New NGEPMCREFOtherProvSecID

        AddREFSegment(objSegment, sKey)
        AddOtherProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddProApproval(Optional ByVal sKey As String = "") As NGEPMCREFPROApproval
        Dim objSegment As New NGEPMCREFPROApproval

        AddREFSegment(objSegment, sKey)
        AddProApproval = objSegment

        objSegment = Nothing
    End Function

    Public Function AddUPN(Optional ByVal sKey As String = "") As NGEPMCREFUPN
        Dim objSegment As New NGEPMCREFUPN

        AddREFSegment(objSegment, sKey)
        AddUPN = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Because keys ignore case, a key such as "LINE1" used here blocks "line1" in any other Add*
    ''' call, since all the factories share one key space.
    ''' </summary>
    Public Function AddLineItemControlNbr(Optional ByVal sKey As String = "") As NGEPMCREFLineItemControlNbr
        Dim objSegment As New NGEPMCREFLineItemControlNbr

        AddREFSegment(objSegment, sKey)
        AddLineItemControlNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddReferringCliaFacID(Optional ByVal sKey As String = "") As NGEPMCREFReferringCliaFacID
        Dim objSegment As New NGEPMCREFReferringCliaFacID

        AddREFSegment(objSegment, sKey)
        AddReferringCliaFacID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddImmunBatchNbr(Optional ByVal sKey As String = "") As NGEPMCREFImmunBatchNbr
        Dim objSegment As New NGEPMCREFImmunBatchNbr

        AddREFSegment(objSegment, sKey)
        AddImmunBatchNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOxygenFlowRate(Optional ByVal sKey As String = "") As NGEPMCREFOxygenFlowRate
        Dim objSegment As New NGEPMCREFOxygenFlowRate

        AddREFSegment(objSegment, sKey)
        AddOxygenFlowRate = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Entries are not grouped by kind. A repriced line-item reference added between two
    ''' service-line IDs stays between them in enumeration order.
    ''' </summary>
    Public Function AddRepricedLineItemRefNbr(Optional ByVal sKey As String = "") As NGEPMCREFRepLnItemRefNbr
        Dim objSegment As New NGEPMCREFRepLnItemRefNbr

        AddREFSegment(objSegment, sKey)
        AddRepricedLineItemRefNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddAdjRepricedLineItemRefNbr(Optional ByVal sKey As String = "") As NGEPMCREFAdjRepLnItemRefNbr
        Dim objSegment As New NGEPMCREFAdjRepLnItemRefNbr

        AddREFSegment(objSegment, sKey)
        AddAdjRepricedLineItemRefNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerSvcFacLocID(Optional ByVal sKey As String = "") As NGEPMCREFOthPaySvcFacLocID
        Dim objSegment As New NGEPMCREFOthPaySvcFacLocID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerSvcFacLocID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerPurchasedSvcProvID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayPurchSvcProvID
        Dim objSegment As New NGEPMCREFOthPayPurchSvcProvID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerPurchasedSvcProvID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerRenderingProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayRendProvSecID
        Dim objSegment As New NGEPMCREFOthPayRendProvSecID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerRenderingProvSecID = objSegment

        objSegment = Nothing
    End Function


    Public Function AddOtherPayerReferringProvID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayRefProvID
        Dim objSegment As New NGEPMCREFOthPayRefProvID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerReferringProvID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerPatientID(Optional ByVal sKey As String = "") As NGEPMCREFOthPayPatientID
        Dim objSegment As New NGEPMCREFOthPayPatientID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerPatientID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerClaimAdjInd(Optional ByVal sKey As String = "") As NGEPMCREFOthPayClaimAdjInd
        Dim objSegment As New NGEPMCREFOthPayClaimAdjInd

        AddREFSegment(objSegment, sKey)
        AddOtherPayerClaimAdjInd = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Like every factory here, it takes no data beyond the optional key, and all segment content
    ''' is set on the returned object afterwards.
    ''' </summary>
    Public Function AddOtherPayerSecID(Optional ByVal sKey As String = "") As NGEPMCREFOthPaySecID
        Dim objSegment As New NGEPMCREFOthPaySecID

        AddREFSegment(objSegment, sKey)
        AddOtherPayerSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherPayerPriorAuthNbr(Optional ByVal sKey As String = "") As NGEPMCREFOthPayPriorAuthNbr
        Dim objSegment As New NGEPMCREFOthPayPriorAuthNbr

        AddREFSegment(objSegment, sKey)
        AddOtherPayerPriorAuthNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddOtherSubscriberSecID(Optional ByVal sKey As String = "") As NGEPMCREFOtherSubscriberSecID
        Dim objSegment As New NGEPMCREFOtherSubscriberSecID

        AddREFSegment(objSegment, sKey)
        AddOtherSubscriberSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddSupervisingProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFSupervisingProvSecID
        Dim objSegment As New NGEPMCREFSupervisingProvSecID

        AddREFSegment(objSegment, sKey)
        AddSupervisingProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddSvcFacLocSecID(Optional ByVal sKey As String = "") As NGEPMCREFSvcFacLocSecID
        Dim objSegment As New NGEPMCREFSvcFacLocSecID

        AddREFSegment(objSegment, sKey)
        AddSvcFacLocSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddPurchasedSvcProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFPurchasedSvcProvSecID
        Dim objSegment As New NGEPMCREFPurchasedSvcProvSecID

        AddREFSegment(objSegment, sKey)
        AddPurchasedSvcProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddReferringProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFReferringProvSecID
        Dim objSegment As New NGEPMCREFReferringProvSecID

        AddREFSegment(objSegment, sKey)
        AddReferringProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddRenderingProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFRenderingProvSecID
        Dim objSegment As New NGEPMCREFRenderingProvSecID

        AddREFSegment(objSegment, sKey)
        AddRenderingProvSecID = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' The returned type is the concrete ordering-provider class, while Item later gives the same
    ''' entry back typed as _NGEPMIREFSegment.
    ''' </summary>
    Public Function AddOrderingProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFOrderingProvSecID
        Dim objSegment As New NGEPMCREFOrderingProvSecID

        AddREFSegment(objSegment, sKey)
        AddOrderingProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddMedRecNbr(Optional ByVal sKey As String = "") As NGEPMCREFMedRecNbr
        Dim objSegment As New NGEPMCREFMedRecNbr

        AddREFSegment(objSegment, sKey)
        AddMedRecNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddDemoProjectIdentifier(Optional ByVal sKey As String = "") As NGEPMCREFDemoProjectIdentifier
        Dim objSegment As New NGEPMCREFDemoProjectIdentifier

        AddREFSegment(objSegment, sKey)
        AddDemoProjectIdentifier = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Returns MITAREXRefOriginalRef, a class outside the NGEPMCREF naming its neighbours use. It
    ''' is still handed to AddREFSegment and stored with the rest.
    ''' </summary>
    Public Function AddOriginalReferenceNbr(Optional ByVal sKey As String = "") As MITAREXRefOriginalRef
        Dim objSegment As New MITAREXRefOriginalRef

        AddREFSegment(objSegment, sKey)
        AddOriginalReferenceNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddCreditCardInfo(Optional ByVal sKey As String = "") As NGEPMCREFCreditCard
        Dim objSegment As New NGEPMCREFCreditCard

        AddREFSegment(objSegment, sKey)
        AddCreditCardInfo = objSegment

        objSegment = Nothing
    End Function

    Public Function AddPatientSecondaryID(Optional ByVal sKey As String = "") As NGEPMCREFPatSecondaryID
        Dim objSegment As New NGEPMCREFPatSecondaryID

        AddREFSegment(objSegment, sKey)
        AddPatientSecondaryID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddCreditCardHolderInfo(Optional ByVal sKey As String = "") As NGEPMCREFCreditCardHolder
        Dim objSegment As New NGEPMCREFCreditCardHolder

        AddREFSegment(objSegment, sKey)
        AddCreditCardHolderInfo = objSegment

        objSegment = Nothing
    End Function

    Public Function AddPayToProvider(Optional ByVal sKey As String = "") As NGEPMCREFPayToProv
        Dim objSegment As New NGEPMCREFPayToProv

        AddREFSegment(objSegment, sKey)
        AddPayToProvider = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' A key given here is the only way to find this subscriber entry again without scanning by
    ''' position, for example Item("SUB") after AddSubscriber("SUB").
    ''' </summary>
    Public Function AddSubscriber(Optional ByVal sKey As String = "") As NGEPMCREFSubscriber
        Dim objSegment As New NGEPMCREFSubscriber

        AddREFSegment(objSegment, sKey)
        AddSubscriber = objSegment

        objSegment = Nothing
    End Function

    Public Function AddPropertyClaimNbr(Optional ByVal sKey As String = "") As NGEPMCREFPropClaimNbr
        Dim objSegment As New NGEPMCREFPropClaimNbr

        AddREFSegment(objSegment, sKey)
        AddPropertyClaimNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddMammographyCertNbr(Optional ByVal sKey As String = "") As NGEPMCREFMammoCertNbr
        Dim objSegment As New NGEPMCREFMammoCertNbr

        AddREFSegment(objSegment, sKey)
        AddMammographyCertNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddSvcAuthExcCode(Optional ByVal sKey As String = "") As NGEPMCREFSvcAuthExcCode
        Dim objSegment As New NGEPMCREFSvcAuthExcCode

        AddREFSegment(objSegment, sKey)
        AddSvcAuthExcCode = objSegment

        objSegment = Nothing
    End Function

    Public Function AddCareCrossoverInd(Optional ByVal sKey As String = "") As NGEPMCREFCareCrossOverInd
        Dim objSegment As New NGEPMCREFCareCrossOverInd

        AddREFSegment(objSegment, sKey)
        AddCareCrossoverInd = objSegment

        objSegment = Nothing
    End Function

    Public Function AddSvcProvSecID(Optional ByVal sKey As String = "") As NGEPMCREFSvcProvSecID
        Dim objSegment As New NGEPMCREFSvcProvSecID

        AddREFSegment(objSegment, sKey)
        AddSvcProvSecID = objSegment

        objSegment = Nothing
    End Function

    Public Function AddPatientAcctNbr(Optional ByVal sKey As String = "") As NGEPMCREFPatientAcctNbr
        Dim objSegment As New NGEPMCREFPatientAcctNbr

        AddREFSegment(objSegment, sKey)
        AddPatientAcctNbr = objSegment

        objSegment = Nothing
    End Function

    Public Function AddInstTypeBill(Optional ByVal sKey As String = "") As NGEPMCREFInstTypeBill
        Dim objSegment As New NGEPMCREFInstTypeBill

        AddREFSegment(objSegment, sKey)
        AddInstTypeBill = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' The blank line before End Function has no effect; the segment is stored and returned the
    ''' same way as in the other factories.
    ''' </summary>
    Public Function AddServiceLineID(Optional ByVal sKey As String = "") As NGEPMCREFServiceLineID
        Dim objSegment As New NGEPMCREFServiceLineID

        AddREFSegment(objSegment, sKey)
        AddServiceLineID = objSegment

        objSegment = Nothing

    End Function


    ''' <summary>
    ''' This is the last of the typed factories. Every Add* above ends by calling AddREFSegment, so
    ''' key handling is decided in one place.
    ''' </summary>
    Public Function AddProcRevCode(Optional ByVal sKey As String = "") As NGEPMCREFProcRevCode
        Dim objSegment As New NGEPMCREFProcRevCode

        AddREFSegment(objSegment, sKey)
        AddProcRevCode = objSegment

        objSegment = Nothing
    End Function

    ''' <summary>
    ''' Collection.Item treats a String argument as a key and a numeric argument as a 1-based
    ''' position. A numeric string such as "2" is therefore looked up as a key, not as position 2.
    ''' An unknown key or a position outside 1..Count raises an error, and the result must be cast
    ''' back to the concrete class to reach kind-specific members.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIREFSegment
        Get
            Item = mcolREFSegments.Item(vIndexKey)
        End Get
    End Property

    ''' <summary>
    ''' Example: after three Add* calls and one Remove, Count returns 2. After KillSegments it
    ''' returns 0.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolREFSegments.Count
        End Get
    End Property

    ''' <summary>
    ''' For Each yields the stored segments in insertion order, typed as Object, so loop code needs
    ''' a cast to _NGEPMIREFSegment or a concrete class.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolREFSegments.GetEnumerator
    End Function

    ''' <summary>
    ''' Position is 1-based and later entries shift down. With three entries, Remove(2) makes the
    ''' former third entry Item(2) and leaves Count at 2.
    ''' </summary>
    Public Sub Remove(ByVal iIndex As Integer)
        mcolREFSegments.Remove(iIndex)
    End Sub

    ''' <summary>
    ''' An Integer argument selects the overload above and a String selects this one. The key match
    ''' ignores case, and a key that is not present raises an error.
    ''' </summary>
    Public Sub Remove(ByVal sKey As String)
        mcolREFSegments.Remove(sKey)
    End Sub

    ''' <summary>
    ''' Empties the collection in one call and frees every key, so a later Add* may reuse a key that
    ''' was taken before.
    ''' </summary>
    Public Sub KillSegments()
        mcolREFSegments.Clear()
    End Sub

    ''' <summary>
    ''' All stores go through here. This is where an empty key is told apart from a real one, and
    ''' where a duplicate key surfaces as an error.
    ''' </summary>
    Private Sub AddREFSegment(ByVal objSegment As _NGEPMIREFSegment, Optional ByVal sKey As String = "")
        ' Len returns 0 for both an empty string and a Nothing string, so either one stores the
        ' segment without a key.
        If Len(sKey) = 0 Then
            ' A segment with no key is appended at position Count + 1 and can only be found by
            ' position or enumeration.
            mcolREFSegments.Add(objSegment)
        Else
            ' Collection.Add raises an ArgumentException when the key, compared without case, is
            ' already present, and leaves the existing entry in place.
            mcolREFSegments.Add(objSegment, sKey)
        End If
    End Sub

    ''' <summary>
    ''' In Visual Basic, field initializers run right after MyBase.New. The collection therefore
    ''' exists before any factory or accessor can run.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub
End Class
