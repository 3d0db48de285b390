' Defines the qualifier choices that the REF segment classes hold as typed properties and
' translate to and from two-character REF01 codes, plus the reference values of the
' service-authorization class. No member has an explicit value, so each is numbered from 0 in
' declaration order. A field of any of these types that was never assigned therefore holds the
' first member.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Claims.HealthCareClaim.Segment.REF
Namespace Global.GalraNo.Epm.Components.Claims.HealthCareClaim
#Region "Enumeration"
Public Module NGEPMCREFSegments
    Public Enum REFServiceLineIDQual
        REFServiceLineIDQualProvNbr
        REFServiceLineIDQualLineItemNbr
    End Enum

    Public Enum REFSubscriberIDQual
        REFSubscriberIDQualMemberIDNbr
        REFSubscriberIDQualClientNbr
        REFSubscriberIDQualInsPolNbr
        REFSubscriberIDQualSSN
    End Enum

    Public Enum REFSupervisingProvSecIDQual
        REFSupervisingProvSecIDQualStateLicNbr
        REFSupervisingProvSecIDQualBSProvNbr
        REFSupervisingProvSecIDQualCareProvNbr
        REFSupervisingProvSecIDQualCaidProvNbr
        REFSupervisingProvSecIDQualProvUPINNbr
        REFSupervisingProvSecIDQualChampusIDNbr
        REFSupervisingProvSecIDQualEmpIDNbr
        REFSupervisingProvSecIDQualProvCommNbr
        REFSupervisingProvSecIDQualLocNbr
        REFSupervisingProvSecIDQualProvPlanNetIdNbr
        REFSupervisingProvSecIDQualSSN
        REFSupervisingProvSecIDQualStateIndAccProvNbr
    End Enum

    ''' <summary>
    ''' NGEPMCREFSvcAuthExcCode converts these to their numbers for REF02, so
    ''' ServAuthPrefProvOrgNameUnavail is sent as "1"; moving members changes the text that goes
    ''' out.
    ''' </summary>
    Public Enum REFSvcAuthExcCodeRefID
        REFSvcAuthExcCodeRefIDServAuthClinicalMention
        REFSvcAuthExcCodeRefIDServAuthPrefProvOrgNameUnavail
        REFSvcAuthExcCodeRefIDServAuthUnderTPPRepService
    End Enum

    Public Enum REFSvcFacLocSecIDQual
        REFSvcFacLocSecIDQualStateLicNbr
        REFSvcFacLocSecIDQualBCProvNbr
        REFSvcFacLocSecIDQualBSProvNbr
        REFSvcFacLocSecIDQualCareProvNbr
        REFSvcFacLocSecIDQualCaidProvNbr
        REFSvcFacLocSecIDQualProvUPINNbr
        REFSvcFacLocSecIDQualChampusIDNbr
        REFSvcFacLocSecIDQualProvCommNbr
        REFSvcFacLocSecIDQualLocNbr
        REFSvcFacLocSecIDQualProvPlanNetIdNbr
        REFSvcFacLocSecIDQualFedTaxID
        REFSvcFacLocSecIDQualCliaNbr
        REFSvcFacLocSecIDQualStateIndAccProvNbr
        ''' <summary>
        ''' The last four members follow StateIndAccProvNbr, numbering 13 to 16 while the earlier
        ''' ones keep 0 to 12.
        ''' </summary>
        REFSvcFacLocSecIDQualFacIdNbr 
        REFSvcFacLocSecIDQualEmployerIdNbr
        REFSvcFacLocSecIDQualClinicNbr
        REFSvcFacLocSecIDQualProviderSiteNbr
    End Enum
End Module
#End Region
End Namespace
