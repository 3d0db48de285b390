Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Properties

' The report listings' codes under the names each listing file gives them (declared by no part). Each
' stands for the 134 report code (ReportTypes, ReportDrill, ReportHeader, ReportFooter, ReportAlignment)
' that the same kind of listing passes as a number in the other listing files; the header-6 practice
' preference is key 1984 (mmReportPracticeTitleDefault), which MMRptEligRefProcess reads by number.
' The header alignment is 1 and the footer's 0, as every other listing passes them.

Friend Enum eRptLine As Short
    RptHead01 = ReportHeader.mmReportHdrMainTitle
    RptHead02 = ReportHeader.mmReportHdrReportTitle
    RptHead06 = ReportHeader.mmReportHdrPractice
    RptFoot01 = ReportFooter.mmReportFootFreeForm
End Enum

Friend Enum eHeaders As Short
    ClientName = ReportHeader.mmReportHdrPractice
    Srvc1 = ReportHeader.mmReportHdrMainTitle
    Srvc2 = ReportHeader.mmReportHdrReportTitle
End Enum

Friend Enum eFooters As Short
    Footer1 = ReportFooter.mmReportFootFreeForm
End Enum

Friend Enum RPTLineTypes As Byte
    None = ReportAlignment.mmReportAlignLeft
    SingleLine = ReportAlignment.mmReportAlignCenter
End Enum

Friend Enum ntFontAlignment As Byte
    faCenter = ReportAlignment.mmReportAlignCenter
End Enum

Friend Enum eMMSReportTypes As Byte
    eMMFileMaint = ReportTypes.mmReportMstrFile
End Enum

Friend Enum eRptType As Byte
    ertMMPracMgmt = ReportTypes.mmReportGeneral
    ertFileMaintenance = ReportTypes.mmReportMstrFile
    ertWhiteboard = ReportTypes.mmReportWaitList
End Enum

Friend Enum gEvolutionReportTypeEnum As Byte
    cMonthlyTransSummary = ReportTypes.mmReportMonthly
    cMonthlyTransSummaryPP = ReportTypes.mmReportMonthly
    cActivityDetail = ReportTypes.mmReportDaily
    cLateFeeReport = ReportTypes.mmReportStatementLateFee
    cStatementRunReport = ReportTypes.mmReportStatementRun
    cAllDrillType = ReportDrill.mmReportDrillEncounterInvoice
End Enum

Friend Enum NGEDT As Byte
    Claims_Elect_AckImport = ReportTypes.mmReportAcknowledgement
    Benefits_Lookup = ReportTypes.mmReportClaims
End Enum

Friend Enum RptTypes As Byte
    RPT_SIMDOCASSIGN = ReportTypes.mmReportSIMGlobalUpdate
    RPT_ADVSIMDOCASSIGN = ReportTypes.mmReportAdvSIMLibUpdate
    RPT_SIMRVUUPDATE = ReportTypes.mmReportSIMRVUUpd
End Enum

Friend Enum ReportClass As Short
    Reports = ReportTypes.mmReportMstrFile
End Enum

Friend Class ReportSettingsCollection
    Friend Class GetNGReportSettings
        Friend Enum ReportID As Short
            MMRPTBUDSTMTRUN = ReportTypes.mmReportBudgetStatementRun
            MMRPTSTATANALYSISAPPT = ReportTypes.mmReportSched
            MMRPTTASKS = ReportTypes.mmReportTasks
            MMRPTTASKANALYSIS = ReportTypes.mmReportTasks
            MMRPTDOWNTIMES = ReportTypes.mmReportGeneral
            MMRPTDUPHINS = ReportTypes.mmReportGeneral
        End Enum
    End Class
End Class

Friend Enum ePMDrillDownTypes As Byte
    eptAuthorizations = ReportDrill.mmReportDrillAuth
    eptReferrals = ReportDrill.mmReportDrillRef
    eptSubmitterProfiles = ReportDrill.mmReportDrillSubmitter
    eptClaimEdits = ReportDrill.mmReportDrillClaimEdits
    eptDunningMessages = ReportDrill.mmReportDrillDunningMsgMstr
    eptWaitListDrill = ReportDrill.mmReportDrillWaitListSys
End Enum

Friend Enum eItemTypes As Byte
    ServiceItemExceptions = ReportDrill.mmReportDrillSIMExceptions
    Account = ReportDrill.mmReportDrillAccount
End Enum

Friend Enum eDrillTo As Byte
    eQuickIndex = ReportDrill.mmReportDrillQuickIndex
    eHotKeys = ReportDrill.mmReportDrillHotKeys
    eLabTestGroup = ReportDrill.mmReportDrillLabTestGroup
    eLabTest = ReportDrill.mmReportDrillLabTest
End Enum

Friend Enum eDrillType As Byte
    TypeOfService = ReportDrill.mmReportDrillTOS
    ClaimInfoV2 = ReportDrill.mmReportDrillAnesModifier
    ClaimPrinting = ReportDrill.mmReportDrillClaimPrinting
    Employer = ReportDrill.mmReportDrillEmployer
    Location = ReportDrill.mmReportDrillLocation
    RevenueCodeCrossReference_Location = ReportDrill.mmReportDrillRevenueCode
    Group = ReportDrill.mmReportDrillGroup
    ReportType = ReportDrill.mmReportDrillReportType
End Enum

' ntPlaybookDrill.pbNA: no drill. pbAutoAdjust (the reverse auto adjustments list) and CCOW2 and
' NGRDT.ePayment have no drill code in ReportDrill: unused Byte values (only uniqueness matters).
Friend Enum ntPlaybookDrill As Byte
    pbNA = 0
    pbLabResultNotify = ReportDrill.mmReportDrillLabResult
    pbLabTestComponent = ReportDrill.mmReportDrillLabComponent
    pbPharmacy = ReportDrill.mmReportDrillPharmacy
    pbTaxonomyMaster = ReportDrill.mmReportDrillTaxonomy
    pbAutoAdjust = 229
End Enum

Friend Enum ReportDrillTypes As Byte
    DocFields = ReportDrill.mmReportDrillDocField
    CCOW2 = 230
End Enum

Friend Enum RptDrillTypes As Byte
    DRILL_SPECIALTY = ReportDrill.mmReportDrillSpecialty
    DRILL_DME = ReportDrill.mmReportDrillDME
End Enum

Friend Enum NGRDT As Byte
    ePayment = 231
End Enum

' The coach messages' kinds (CoachMsg): no source numbers them; only uniqueness matters.
Friend Enum MessageType As Short
    SsnMatch = 12901
    DobMatch = 12902
    AllMatch = 12903
    SaveNew = 12904
    SaveExisting = 12905
    AttachIns = 12906
    GetMRN = 12907
    SwitchGuarantor = 12908
    CrossOrPayToAcct = 12909
    UnappliedAlert = 12910
    AskForInvDescription = 12911
    GetQueueID = 12912
    GetTriggerQueue = 12913
    SignEventOnlyQueues = 12914
    AskDOB = 12915
End Enum

Friend Enum NGEPREFKEY
    Benefits_Lookup_ENBsplitDays = PreferenceKeyID.mmReportPracticeTitleDefault
End Enum

Friend Enum clPreferenceKeys
    clUsesBIReportTitle = PreferenceKeyID.mmReportPracticeTitleDefault
End Enum

' ReportLevel codes of single listings that name no level of ReportLevelOfDetail: new values (only
' uniqueness matters).
Friend Enum NGEEDL
    Sdp = 12901
End Enum

Partial Public Module modReportListings

    Friend Const CrpHBLeft As Byte = ReportAlignment.mmReportAlignCenter
    Friend Const CrpFBRight As Byte = ReportAlignment.mmReportAlignLeft
    Friend Const ehlPracticeName As Short = ReportHeader.mmReportHdrPractice
    Friend Const ehlLibraryName As Short = ReportHeader.mmReportHdrMainTitle
    Friend Const ehlReportName As Short = ReportHeader.mmReportHdrReportTitle
    Friend Const ehlFooterConfidential As Short = ReportFooter.mmReportFootFreeForm

    Friend Const CrpMMFinancial As Byte = ReportTypes.mmReportDaily
    Friend Const CrpMMScheduling As Byte = ReportTypes.mmReportSched
    Friend Const eMasterFile As Byte = ReportTypes.mmReportMstrFile
    Friend Const gnRPT_TYPE_LB As Byte = ReportTypes.mmReportMstrFile
    Friend Const gnRPT_TYPE_CR As Byte = ReportTypes.mmReportSimContractLib
    Friend Const gnRPT_TYPE_PS As Byte = ReportTypes.mmReportElecRemit
    Friend Const RPT_MM As Short = ReportTypes.mmReportGeneral
    Friend Const RPT_FM As Short = ReportTypes.mmReportMstrFile
    Friend Const clERAImportPosting As Byte = ReportTypes.mmReportElecRemit
    Friend Const clPatientPayImportPosting As Byte = ReportTypes.mmReportElecRemitPatPay
    Friend Const clPracticeListing As Byte = ReportTypes.mmReportMstrFile
    Friend Const clCollectionsFollowupList As Byte = ReportTypes.mmReportCollection
    Friend Const clClassificationListing As Byte = ReportTypes.mmReportMstrFile
    Friend Const clSignificantEventList As Byte = ReportTypes.mmReportMstrFile
    Friend Const clEventChainsListing As Byte = ReportTypes.mmReportMstrFile
    Friend Const RPT_PRACTICE_LIST As Short = ReportTypes.mmReportMstrFile
    Friend Const RPT_COLLECTIONLIST_DRILLDOWN As Short = ReportTypes.mmReportCollection
    Friend Const RPT_CLASSIFICATION_LIST As Short = ReportTypes.mmReportMstrFile
    Friend Const RPT_SIGNIFICANT_EVENTS As Short = ReportTypes.mmReportMstrFile
    Friend Const RPT_EVENT_CHAIN_LIST As Short = ReportTypes.mmReportMstrFile

    Friend Const CrpMMPatientCase As Byte = ReportDrill.mmReportDrillPeople
    Friend Const DrDailyAppointmentsLst As Byte = ReportDrill.mmReportDrillAppt
    Friend Const DrAdjustment As Byte = ReportDrill.mmReportDrillEncounterInvoice
    Friend Const clDrillToPatient As Byte = ReportDrill.mmReportDrillPeople
    Friend Const clDrillToDrilldownForm As Byte = ReportDrill.mmReportDrillPractice
    Friend Const clDrillToEventProperties As Byte = ReportDrill.mmReportDrillSigEvents
    Friend Const clDrillToStageProperties As Byte = ReportDrill.mmReportDrillChain

    Friend Const clReportLevelAccount As Integer = ReportLevelOfDetail.RptAccountDetail
    Friend Const GREEN_BAR As Integer = 12902
    Friend Const ROLDSummary As Integer = 12903

    Friend Const gsPRACTICE_GROUP As Integer = PreferenceKeyID.mmReportPracticeTitleDefault
    Friend Const gciPracticeName As Integer = PreferenceKeyID.mmReportPracticeTitleDefault
    Friend Const ngePRACTICE_NAME As Integer = PreferenceKeyID.mmReportPracticeTitleDefault
    Friend Const PRACTICENAME As Integer = PreferenceKeyID.mmReportPracticeTitleDefault
    Friend Const ngeADDRESS_PRIMARY As Integer = PreferenceKeyID.mmPracticeAddress1

    Friend Const STD_FOOTER As String = "Confidential"
    Friend Const STD_MOUSE_UNSET As String = "UNSET"
    Friend Const gsFROM_TO As String = "From ^1 to ^1"
    Friend Const gsSigEvents As String = "Significant Events"
    Friend Const LIBRARY_CPTRVU As String = "CPT4 RVU Library"
    Friend Const LIBRARY_GPCI As String = "GPCI Library"
    Friend Const LIBRARY_SERVICEITEMEXCEPTIONS As String = "Service Item Exceptions"
    Friend Const LIBRARY_CONTRACTEXCEPTIONS As String = "Contract Exceptions"
    Friend Const LIBRARY_SERVICEITEM_EXCEPT_DETAILS As String = "Service Item Exception Details"
    Friend Const LIBRARY_CONTRACTEXCEPT_DETAILS As String = "Contract Exception Details"
    Friend Const LIBRARY_ERA5010OUT As String = "ERA Import Posting"

End Module
