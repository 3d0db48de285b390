' Defines three sets of Integer codes: status-bar requests, messages passed between screens, and
' the button that closed a screen. Many members are defined by naming another member rather than
' by a number, so several names share one value and are interchangeable wherever the value is
' compared. The other members take literal numbers, grouped in separate blocks. Two enums may
' reuse the same number, because each enum is its own type. Once a value is cast to Integer,
' though, nothing shows which enum it came from.
Imports System.Windows.Forms

''' <summary>
''' The base codes are the members from -1 through 6, plus 100. Every later member either names one
''' of them or takes a number from its own block (9401–9405 or 200001–200005), so new names can be
''' added without shifting the base codes.
''' </summary>
Public Enum StatusMsgCalls
    ''' <summary>
    ''' This is the only negative member. Every alias below that shows a caller's own text resolves
    ''' to this -1.
    ''' </summary>
    mmStatusUser = -1
    mmStatusReady = 0
    mmStatusLoading = 1
    mmStatusWorking = 2
    mmStatusSearching = 3
    mmStatusLoadingForm = 4
    mmStatusReport = 5
    mmStatusUserFlood = 6
    ''' <summary>
    ''' This code leaves a gap after 6, so 7 through 99 can still take new base codes without
    ''' clashing with it.
    ''' </summary>
    mmStatusFlood = 100
    ' Other versions' names (113 BusinessModel): the working status while edits run, and back to ready.
    MMClientStartProgress = mmStatusWorking
    MMClientNormalStatus = mmStatusReady
    ' Person lookup (094): names its screens use.
    Clear = mmStatusReady
    ''' <summary>
    ''' The values 9401–9405 are also used by unrelated names in QBCalls. This does no harm while
    ''' both are typed as their own enum, but an Integer taken from one cannot be turned back into
    ''' the other's meaning.
    ''' </summary>
    CloseMsg = 9401
    Hide = 9402
    Initialize = 9403
    MMDefault = mmStatusReady
    mmStatusMsgClear = mmStatusReady
    ngMMStatusMsgClear = mmStatusReady
    QBExecuting = 9404
    SetMsg = 9405
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    MMSM_ClearAll = mmStatusReady
    READY = mmStatusReady
    READY_INIT = mmStatusReady
    STATUS_MSG_CLEAR = mmStatusReady
    STATUS_MSG_DEFAULT = mmStatusReady
    mmClear = mmStatusReady
    mmStatusClear = mmStatusReady
    ''' <summary>
    ''' QBCalls also uses the values 200001–200005 for different names. A value that crosses from
    ''' one enum to the other through an Integer changes meaning.
    ''' </summary>
    MMStatusFinal = 200001
    MMStatusWait = 200002
    STATUS_MSG_TEXT = 200003
    StartClock = 200004
    StopClock = 200005
    ' The report designer's (010) names: a text of the caller's, the loading message, or back to ready.
    mmStatusMsgShow = mmStatusUser
    SetStatus = mmStatusUser
    epmINFO_STATUS = mmStatusUser
    DefaultMsg = mmStatusUser
    ''' <summary>
    ''' Besides MMClientStartProgress, this is the only alias whose target is neither ready nor the
    ''' caller's text. It carries mmStatusLoading, which is 1.
    ''' </summary>
    ngPlayBookStatusGenericLoading = mmStatusLoading
    ngPlayBookStatusGenericFinished = mmStatusReady
    ngStatusRemove = mmStatusReady
    mmRemoveMsg = mmStatusReady
    epmClear_STATUS = mmStatusReady
    Kill = mmStatusReady
    MMSB_setReady = mmStatusReady
    MMSB_setNormal = mmStatusReady
End Enum
''' <summary>
''' Message codes passed between screens. Nearly every member carries a literal number. Only
''' ExecuteEvent and PB_UPDATE_CERT_NBR_GRID alias other members by name. A value's meaning depends
''' only on its number, not on where the member sits in the list.
''' </summary>
Public Enum QBCalls
    ' Calls of the business model (113 BusinessModel) that no other member stands for.
    MMEncounterSetFilterLvl = 9501
    MMInvoiceSetFilterLvl = 9502
    PlayBook_UpdateEncounterInvoiceStatus = 9503
    QbCallPostChange = 9504
    USP_INS_Alerts_Transaction = 9505
    ngObjectModified = 9506
    qbRecalcFromPrimary = 9507
    qb_ClassEncounterAction = 9508
    qb_ClassInvoiceAction = 9509
    qbcCheckOutRefresh = 9510
    qbefCmdDefault = 9511
    mmWRCollectPatientPayment = 1001
    mmWRVerifyAppt = 1002
    mmWRCollectedPatPayment = 5001
    mmWRInvoiceChargeChange = 5002
    mmWREncounterChargeChange = 5003
    mmWRTransactionChange = 5004
    mmWRRefreshChartPatName = 5005
    mmWREncounterDiagChange = 5006
    mmWRRefreshEncounterInfo = 5007
    mmWRRefreshBudgetInfo = 5008
    mmWRRefreshClinicTab = 5009
    mmWRRefreshBucketInfo = 5010
    mmWRRefreshLetterDateInfo = 5011
    mmWRRefreshInvoiceInfo = 5012
    mmWRRefreshGroupInfo = 5013
    mmWRBatchPosted = 5014
    mmWRBadDebtReportCompleted = 5015
    mmWRRefreshCollectionFollowUpReport = 5016
    mmWRRefreshChartNotes = 5017
    mmWRDefaultedDiags = 5018
    mmWRDefaultedRendering = 5019
    mmWRRefreshLabelTemplateMasterList = 5020
    mmWRRefreshProviderPayer = 5021
    mmWRClaimRequestMediaTypeChange = 5022
    mmWRClaimProductionStatus = 5023
    mmWRRefreshNetworkChartInfo = 5024
    mmWRClaimStatusReportCompleted = 5025
    mmWRRefreshClaimProcess = 5026
    mmWRClaimStatusReportShow = 5027
    mmWRNewMemorizedReport = 5028
    mmWRRefreshFormTemplateMasterList = 5029
    mmWRRefreshMasterList = 5030
    mmWRRefreshChartFinancials = 5031
    mmWRRefreshChartEncounters = 5032
    mmWRRefreshChartHeader = 5033
    mmWRRefreshChartRelations = 5034
    mmWRRefreshDataSearch = 5035
    mmWRInitPrefs = 5036
    mmWRRefreshClaimData = 5037
    mmWRRefreshReport1500 = 5038
    ''' <summary>
    ''' This member is set by a literal, so its place in the list has no effect on its value. It
    ''' stays 5073 even though it is listed after 5038.
    ''' </summary>
    mmWRBatchDeleted = 5073
    mmWRRefreshEditor = 3001
    ''' <summary>
    ''' The report-setup values 3232–3237 are listed out of numeric order. Because each is set
    ''' explicitly, reordering these lines changes nothing.
    ''' </summary>
    mmWRSetupReportOptions = 3237
    mmWRRefreshReportFilter = 3236
    mmWRRefreshReportColumns = 3235
    mmWRRefreshReportHeadFoot = 3232
    mmWRRefreshReportOptions = 3233
    mmWRRefreshSchedulingAdmin = 3300
    mmWRRefreshSchedulingTemplates = 3301
    mmWRRefreshViewer = 3002
    mmWRRefreshFormType = 3003
    mmWRRefreshLetterSetup = 3004
    mmWRSave = 3005
    mmWRCancel = 3006
    mmWRDelete = 3007
    mmWRClose = 3008
    mmWRPrint = 3009
    mmWRPrintCancel = 3010
    mmWROK = 3011
    mmWROKHidden = 3012
    mmWRNoChart = 3013
    mmWRChart = 3014
    mmWREmployerGuar = 3015
    mmWRAddEncounter = 3016
    ''' <summary>
    ''' This member shares 6000 with ngWRICSOpenDocumentRequest. Once a value reaches a receiver as
    ''' a number, the two cannot be told apart, and ToString may return either name.
    ''' </summary>
    mmWRClaimsBuildMediaType = 6000
    mmWRUnloadEncounterBill = 5039
    mmWRUnloadClaimProcess = 5041
    mmWRUnloadElecSend = 5042
    mmWRRefreshChartEncounterTab = 5040
    mmWRActiveSIMChange = 5043
    mmWRUnloadSIMLibrary = 5044
    mmWRRefreshToDoList = 5045
    mmWRRefreshApptPref = 5046
    mmWRRefreshApptRecur = 5047
    mmWRRefreshMailBox = 5048
    mmWRRefreshScheduler = 5049
    mmWRUBPrint = 5050
    mmWRUBPrintCompleted = 5051
    mmWRPrintScreen = 5052
    mmWRRefreshMail = 5053
    mmWRPracPrefsUpdated = 5054
    mmWRRefreshToolbarPrefs = 5055
    mmWRActiveEncounter = 5056
    mmWRLateFeePrefs = 5057
    mmWRAutoFlowModalFormUnloaded = 5058
    mmWRAppMinimized = 5059
    mmWRAutoFlowNonModalFormUnloaded = 5060
    mmWRStopAutoFlow = 5061
    mmWREditPasteAppt = 5062
    mmWRAutoFlowContinue = 5063
    mmWRRptCpt4Mstr = 5064
    mmWRRptICD9CMMstr = 5065
    mmWRAuthAuthNbrChange = 5066
    mmWRSIMGroupChange = 5067
    ''' <summary>
    ''' This member shares 5074 with mmWREligRefListChange, so a Select Case with a branch for each
    ''' name only ever runs whichever branch comes first.
    ''' </summary>
    mmWRSIMExceptionChange = 5074
    mmWRContractExceptionChange = 5075
    mmWRAccountListNMRefresh = 5076
    mmWRStatementRunReportShow = 5077
    mmWRTaskModified = 5078
    ''' <summary>
    ''' These codes sit far outside the other blocks, as do the four forced-poll codes
    ''' (18573–18576). Any receiver must match these exact numbers.
    ''' </summary>
    mmWRLoginApplication = 29548
    mmWRLogoutApplication = 29547
    mmWRPollForcedLogoutApplication = 18573
    mmWRPollForcedClearChart = 18574
    mmWRPollForcedUserChange = 18575
    mmWRPollForcedPatientChange = 18576
    mmWREncounterInsChange = 5068
    mmWRRptPageLimitHit = 5069
    mmWRWaitListRefresh = 5070
    ''' <summary>
    ''' The value 5086 is written out of order. The members between 5079 and 5085 that follow are
    ''' all distinct from it.
    ''' </summary>
    mmWRPatientInsChange = 5086
    mmWREligRefListChange = 5074
    mmWRPracticeChange = 7000
    mmWRProcessPracticeChange = 7001
    mmWRUnloadDlls = 5079
    mmWRPatProvChange = 5080
    mmWRFormTemplatePrinted = 5081
    mmWRRefreshSpecialty = 5082
    mmWRRptSIMGlobalUpdate = 5083
    mmWRRptElectronicSend = 5084
    mmWRStatementArchived = 5085
    mmWRRefreshFileMaintenance = 5087
    mmWROpenAccount = 5088
    mmWROpenPatientChart = 5089
    mmWRPersonChange = 5090
    mmWRRefreshChartDemo = 5091
    mmWRPersonGuar = 5092
    mmWRCallPersonLookup = 5093
    mmWRRefreshPatientEncounterGuar = 5094
    mmWRUpdatePatientEncounterGuar = 5095
    mmWRAddEncounterInsurance = 5096
    mmWRAddMSWordNote = 5097
    mmWRUserPrefsUpdated = 5098
    mmWRRefreshActivePatient = 5099
    mmWRRefreshActiveAccount = 5100
    mmWRRefreshPreviousPatient = 5101
    mmWRRefreshPreviousAccount = 5102
    mmWRRptElectRemitList = 5103
    mmWRRptElectAckList = 5104
    mmWRRptElectAckAcceptanceList = 5105
    mmWRAutoFlowDisplayMenu = 5106
    mmWRAutoFlowNextFlow = 5107
    mmWROpenPatientStatement = 5108
    mmWRRptClaimStatus = 5109
    mmWRRptSIMMstr = 5110
    mmWRRptClaimStatus4050 = 5111
    mmWRRpt275ClaimCreate = 5112
    ngWRRptCloseMDIChildForm = 5113
    ngWRRptDrillReport = 5114
    ngWRAutoFlowFromReport = 5115
    ngWRRptDrillDataIntegrityReport = 5116
    ngWRRptAllowCheckForNewMail = 5117
    ngWRRptAssignTasksFromReport = 5118
    mmWRRptElectRemitPatPay = 5119
    ngWRRptPrintLabelForms = 5120
    ngWRRptPrintLetters = 5121
    ngWRRefreshAccountNotes = 5122
    ngWRRptEligibilitySubmit = 5123
    ngWRRptEligibilityResponse = 5124
    ngWRRefreshWorkableTasks = 5125
    ngWRRefreshChargeEntryLedger = 5126
    mmWRRptElectRemit5010List = 5127
    mmWRRptElectAck5010List = 5128
    ngWRTransactionCarveOut = 5129
    mmWRRefreshBalanceControl = 5130
    ''' <summary>
    ''' Block of codes from 6000 through 6031. Its first value is also held by
    ''' mmWRClaimsBuildMediaType, defined above.
    ''' </summary>
    ngWRICSOpenDocumentRequest = 6000
    ngWRICSDocumentSortOrderChanged = 6001
    ngWRICSNavigate = 6002
    ngWRicsCurrentDocumentChange = 6003
    ngWRICSCloseChildWindows = 6004
    ngWRICSChangePage = 6005
    ngWRICSScanCanceled = 6006
    ngWRICSAddPageToTransaction = 6007
    ngWRICSRemovePageFromTransaction = 6008
    ngWRICSIsPageLinkedToTransaction = 6009
    ngWRICSRefreshDetailsScreen = 6010
    ngWRICSCreateEOBAnnotation = 6011
    ngWRICSUpdateEOBDocumentID = 6012
    ngWRICSPrintDocWithDefaults = 6013
    ngWRICSLockToobarItems = 6014
    ngWRICSCreateToDoEnabled = 6015
    ngWRICSModifyAnnotation = 6016
    ngWRICSRefileComplete = 6017
    ngWRRefreshICSDocNotes = 6018
    ngWRRefreshICSPageNotes = 6019
    ngWRReportServerEscReport = 6020
    ngWRICSRSGettingTransfers = 6021
    ngWRICSRSServiceStatus = 6022
    ngWRICSRSTransferringFile = 6023
    ngWRICSRSError = 6024
    ngWRICSSyncToFeeTicket = 6025
    ngWRICSSyncChargesToFeeTicketImage = 6026
    ngWRICSRefreshCustomChart = 6027
    ngWRICSSetChargeEntryToEncounterMode = 6028
    mmWRAnesthesiaConcurrencyAuditReportCompleted = 6029
    mmAnesConPrintDoc = 6030
    mmAnesAuditMemRpt = 6031
    ' The code search dialog's messages (070 Search.Cpt4Icd9): print the CPT4, ICD9 or SIM codes
    ' found, and a change of patient, on which the dialog closes.
    mmCPT4PrintFromSearch = 5131
    mmICD9PrintFromSearch = 5132
    mmSIMPrintFromSearch = 5133
    mmChangePatient = 5134
    ' Another version's names (100 EligibilityReferral): run the next auto-flow form; an authorization's
    ' number changed; a new referral started, and the next flow handed back, with no counterpart here.
    ExecuteEvent = mmWRAutoFlowNextFlow
    PB_UPDATE_CERT_NBR_GRID = mmWRAuthAuthNbrChange
    msg_NEWREF_Creation = 9601
    msg_FLOW_NEXT = 9602
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngQBAddViewPolicy = 9801
    ngQBAddViewInsurance = 9802
    ngMMScheduleInsCardUpdate = 9803
    ' Another version's names (229 ReportsFilter).
    RedoSavedFilters = 9901
    ccowmsgFromCKCL = 9902
    ' Person lookup (094): names its screens use.
    CLOSEASYNEWSCREEN = 9401
    eDoChangePractice = 9402
    eDoClearRoom = 9403
    eDoLookupPerson = 9404
    INTGENT_PL_THEN_LOAD = 9405
    kPCContactAdded = 9406
    kPCEncounterContactChanged = 9407
    MM_SHOW_PATIENT = 9408
    mmQBOpenPatientChart = 9409
    msgChanAcctActive = 9410
    msgChanAcctPrevious = 9411
    msgChanPatActive = 9412
    msgChanPatPrevious = 9413
    ngActivateSourceWindow = 9414
    ngActivateWindow = 9415
    NGP_FLOOR_STATE_SELECTED = 9416
    ngSetWindowMode = 9417
    ngUpdateEmpGuarantors = 9418
    PostEncounterGuarantor = 9419
    PostPerson = 9420
    qbAppMessagePost2Module = 9421
    REFRESHLSTBOX = 9422
    SetNextFlow = 9423
    SetPatientId = 9424
    WhichButtonPressed = 9425
    ' Posted by the encounter payer (139) after a person was changed from its relations list.
    Unload = 13901
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    BadDebtRoleMatrixCorrectedToPlayBook = 200001
    CLST_refreshAssignList = 200002
    MMPBPrinterSettingsDirty = 200003
    MMPBUserPrefUpdate = 200004
    NotifyPreferencesUpdate = 200005
    OpenItemsToTracking = 200006
    QB_REFRESHSEARCHLIST = 200007
    ResetPreferences = 200008
    cmPBCallGalraNo_Message_Recalc_Toolbar = 200009
    cmPBCallGalraNo_Message_Refresh_Preferences = 200010
    mmSetNewDefaultPrinter = 200011
    mmdefaultUserPrefsClosed = 200012
    ' Another version's names (010 ReportDesigner): calls no receiver here handles; new values (only uniqueness matters).
    Close = 10001
    MMCheckMessage = 10002
    QBCmdAssignTask = 10003
    QBCmdAuditMemorizedRpt = 10004
    QBCmdAuditMemorizedRptNew = 10005
    QBCmdEnableTransShowSuperbills = 10006
    QBCmdFlow = 10007
    QBCmdLast = 10008
    QBCmdNextPrevBtnClick = 10009
    QBCmdOpenCDRWizFromTransStats = 10010
    QBCmdPreviewAnesAuditDoc = 10011
    QBCmdSelectForm = 10012
    SQLReportsPR = 10013
    StandardPR = 10014
    TimerEnabled = 10015
    mmCloseHostedApplications = 10016
    ngBringBackToFront_JobDetail = 10017
    ngBringBackToFront_StatementRunReport = 10018
    ngEMRRetrieveReportOptions = 10019
    ngEnableOrDisableButtons = 10020
    ngEscapeKey = 10021
    ngJobCodeSelectionChangedInClaimsFirstDegree = 10022
    ngLoadEncounterCompleted = 10023
    ngLoadWaitListCompleted = 10024
    ngPassJobCodeSelectionInUserPreferencesHistory = 10025
    ngStoreNextFlow = 10026
    ngloadExternalIDCompleted = 10027
    qbRefreshMenuItems = 10028
End Enum

''' <summary>
''' The button that closed a screen, as its status (094 frmChartDtl): 3011 saved, 3006 cancelled.
''' </summary>
Public Enum ButtonPressed
    ''' <summary>
    ''' The value 3006 equals QBCalls.mmWRCancel, so a cancel status compared as an Integer against
    ''' QBCalls matches that member.
    ''' </summary>
    Cancel = 3006
    ''' <summary>
    ''' The value 3011 equals QBCalls.mmWROK, not mmWRSave (3005). A save status compared
    ''' numerically against QBCalls therefore matches mmWROK.
    ''' </summary>
    Save = 3011
End Enum
