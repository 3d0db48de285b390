Option Explicit On

''' <summary>
''' Event IDs, used as text as the keys of gcEventMsgs. The highest value must match mmMaxEnums
''' and the loop bound in LoadEventMessages, or higher IDs get no message.
''' </summary>
Public Enum EventIDConstants
	mmStartedForTheFirstTime = 0
	mmBudgetLettersPrinted = 1
	mmBatchCollectionLettersPrinted = 2
	mmRecallLettersPrinted = 3
	mmAppointmentLettersPrinted = 4
	mmInvoicesPrinted = 5
	mmStatementsPrinted = 6 'Statements Printed Event while Printing Statements
	mmEncounterStatusChange = 7
	mmEncounterCollectionAgencyChange = 8
	mmClaimDeletedFromEncounter = 9
	mmNewEncounterCreated = 10
	mmClaimSuppressed = 11
	mmReferralRequestIssue = 12
	mmReferralRequestResponse = 13
	mmEligibilityInquiryIssue = 14
	mmEligibilityInquiryResponse = 15
	mmClaimCreated = 16
	mmChartCreated = 17
	mmEncounterDeleted = 18
	mmMergePeople = 19
	mmMergeAccounts = 20
	mmMergeCharts = 21
	mmMergeEncounters = 22
	mmAddressChanged = 23
	mmPatientStatusChange = 24
	''' <summary>
	''' The MMODBC setter labels client-defined 1 to 4 from enterprise prefs 4008 to 4011.
	''' </summary>
	mmClientDefined1Change = 25
	mmClientDefined2Change = 26
	mmClientDefined3Change = 27
	mmClientDefined4Change = 28
	mmFormTemplatePrinted = 29
	mmLabelTemplatePrinted = 30
	mmAccountFormTemplatePrinted = 31
	mmCreateMedicalNecessityCheckRequest = 32
	mmEncounterAccessed = 33
	mmAccountAccessed = 34
	mmChartAccessed = 35
	mmEncounterChargeDeleted = 36
	mmInvoiceChargeDeleted = 37
	mmPHIFieldAccessed = 38
	mmRelationshipHidden = 39
	mmRelationshipDeleted = 40
	mmEncounterInsuranceDeleted = 41
	mmCOBReordered = 42
	mmAppointmentAccessed = 43
	mmPrivacyNoticeChange = 44
	mmEmployerInsuranceChange = 45
	mmOutsourced = 46
	mmOutsourceRecovered = 47
	mmClaimPrinted = 48
	''' <summary>
	''' The MMODBC setter labels client-defined 5 to 10 from prefs 4051 to 4056.
	''' LoadEventMessages also treats 49 to 54 as client-defined.
	''' </summary>
	mmClientDefined5Change = 49
	mmClientDefined6Change = 50
	mmClientDefined7Change = 51
	mmClientDefined8Change = 52
	mmClientDefined9Change = 53
	mmClientDefined10Change = 54
	''' <summary>
	''' Inside the 49 to 55 range that LoadEventMessages labels from prefs, so it takes pref
	''' 4014 when that pref is set.
	''' </summary>
	mmUnpostedTransDeleted = 55
	mmChargeBucketsChange = 56
	mmICSPageScanned = 57
	mmICSPageIndexed = 58
	mmICSPageReIndexed = 59
	mmICSPageHidden = 60
	mmICSPageMoved = 61
	mmICSPageAnnotated = 62
	mmICSCreatedToDo = 63
	mmICSPageViewed = 64
	mmICSSignedWithoutFullReview = 65
	mmICSDocumentSigned = 66
	''' <summary>
	''' These values, and 160 to 163 and 186, are listed with the other ICS events out of
	''' numeric order. Only the value matters.
	''' </summary>
	mmICSDocSentToPortalAllPagesViewed = 142
	mmICSDocSentToPortalExpeditedPreview = 143
	mmICSPortalDocRecalledImageNotViewed = 144
	mmICSPortalDocRecalledImageViewed = 145
	mmICSBatchCreated = 160
	mmICSBatchCancelled = 161
	mmICSBatchPosted = 162
	mmICSBatchUnlocked = 163
	mmICSBatchDescriptionChanged = 186
	mmEMPIUpdatedDemo = 67
	mmAppointmentWaitlistCreated = 68
	mmAppointmentWaitlistDeleted = 69
	mmAppointmentWaitlistCompletedSuccessfully = 70
	mmSystemInvalidLoginPIN = 71
	mmSystemInvalidLoginUserPassword = 72
	mmSystemLevelValidLogin = 73
	mmSystemLevelValidLogoutEMR = 74
	mmSystemLevelValidLogoutEPM = 75
	mmSystemLevelValidLogoutICS = 76
	mmICSPageDeleted = 77
	mmBudgetEstablished = 78
	mmBudgetPaymentPosted = 79
	mmBudgetDisabled = 80
	mmReportsRanByUser = 81
	mmSystemSecurityItemModified = 82
	mmStatementCounterModified = 83
	mmPersonLookupSearchCriteria = 84
	mmICSDocumentDeleted = 85
	mmDupePersonIgnoreClicked = 86
	mmBudgetReestablish = 87
	mmSystemMultStaNotAllowed = 88
	mmSystemMultStaLogonsExceeded = 89
	mmEMRAllergyDelete = 90
	mmBudgetTerminated = 91
	mmCustomDunningChanged = 92
	mmBudgetStatementsPrinted = 93
	mmAppointmentConflictOverride = 94
	mmTaskFieldChanged = 95
	mmEncounterFieldChanged = 96
	mmGuarantorChanged = 97
	mmEncounterGuarantorChanged = 98
	mmBatchAcctCollectionLettersPrinted = 99
	mmICSPageImported = 100
	mmICSPageAppended = 101
	mmICSDocumentExported = 102
	mmEntBatchGroupingCreated = 103
	mmPracticeBatchAdded = 104
	mmEntBatchGroupingCompleted = 105
	mmEntBatchGroupingDeleted = 106
	mmEMRChartCreated = 107
	mmEMRAllergyResolved = 108
	mmEMRDiagnosisResolved = 109
	mmEMRMedicationRenewed = 110
	mmEMRMedicationStop = 111
	mmEMREMRReportViewed = 112
	mmEMREMRReportExported = 113
	mmEMRCrystalReportViewed = 114
	mmEMREncounterLock = 115
	mmEMREncounterUnlock = 116
	mmEMRChartAccessed = 117
	mmRealTimeAdjudicationReqSent = 118
	mmEMRPatProcActOnLckEnc = 119
	mmInsuranceVerified = 120
	mmICSPaqAccepted = 121
	mmICSPaqRejected = 122
	mmICSPaqReassigned = 123
	mmICSPaqAdded = 124
	mmSystemUserAdded = 125
	mmChartUD1 = 126
	mmChartUD2 = 127
	mmChartUD3 = 128
	mmChartUD4 = 129
	mmChartUD5 = 130
	mmChartUD6 = 131
	mmChartUD7 = 132
	mmChartUD8 = 133
	mmMemorizedReportDeleted = 134
	mmUnpostedTransModified = 135
	mmChargeCreditDateUpdated = 136
	''' <summary>
	''' The MMODBC setter labels client-defined 11 to 14 from prefs 4129 to 4132.
	''' </summary>
	mmClientDefined11Change = 137
	mmClientDefined12Change = 138
	mmClientDefined13Change = 139
	mmClientDefined14Change = 140
	mmEncounterRateRemoved = 141
	mmEntCCProcessingSettingChange = 146
	mmCCSaleProcessed = 147
	mmCCVoidProcessed = 148
	mmCCCreditProcessed = 149
	mmEncounterRateReversal = 150
	mmServiceItemModified = 151
	mmChargeFieldModified = 152
	mmPatientDiscountCreated = 153
	mmPatientDiscountEdited = 154
	mmPatientDiscountDeleted = 155
	mmStatementNextPrintDateReset = 156
	mmBudgetPrintReset = 157
	mmRecallPrintReset = 158
	mmReminderPrintReset = 159
	mmChargeUDFieldModified = 164
	mmEncounterLookupSearchCriteria = 165
	mmOutsourceChargeLookupSearchCriteria = 166
	mmRentalInfoLookupSearchCriteria = 167
	mmWorklogManagerLookupSearchCriteria = 168
	mmPendingChargesLookupSearchCriteria = 169
	mmBalanceControlAccessed = 170
	mmTransactionEntryAccessed = 171
	mmEncounterDiagnosisViewed = 172
	mmEncounterBillPrinted = 173
	mmPatientDataSheetPrinted = 174
	mmDemandAccountLetterPrinted = 175
	mmPersonMaintenanceViewed = 176
	mmPersonSupportingRoleViewed = 177
	mmClaimViewed = 178
	mmPersonMergeLookup = 179
	mmReverseAutoAdjustLookup = 180
	mmApptTooltipViewed = 181
	mmDemandEncLetterPrinted = 182
	mmChartClosed = 183
	mmSystemGeneratedReportRun = 184
	mmAppointmentLookup = 185
	mmUniPrefCheckInteraction = 187
	mmUniPrefAllergyInteractionLevelDisplayDefault = 188
	mmUniPrefAllergyInteractionLevelDisplayedMinimum = 189
	mmUniPrefInteractionLevelDisplayDefault = 190
	mmUniPrefInteractionLevelDispalyedMinimum = 191
	mmUserPrefCheckInteraction = 192
	mmNewUserCreated = 193
	mmStatementsExported = 194
	mmEncounterBadDebtToZeroBalance = 195
	mmRecallNotificationSentToPatientPortal = 196
	mmAppointmentLettersExported = 197
	mmAppointmentLettersElectronic = 198
	mmBudgetLettersExported = 199
	mmBudgetLettersElectronic = 200
	mmDemandAccountLetterExported = 201
	mmDemandAccountLetterElectronic = 202
	mmDemandEncLetterExported = 203
	mmDemandEncLetterElectronic = 204
	mmBatchCollectionLettersExported = 205
	mmBatchCollectionLettersElectronic = 206
	mmBatchAcctCollectionLettersExported = 207
	mmBatchAcctCollectionLettersElectronic = 208
	mmRecallnotificationVoiceRemindersSent = 209
	mmChargeDiagICDmapping = 210
	mmEncounterDiagICDmapping = 211
	' Another version's names (115 SessionAlerts) for the chart, account and encounter opens.
	mmMedicalRecIDAccessed = mmChartAccessed
	mmChartIDAccessed = mmChartAccessed
	mmAccountIDAccessed = mmAccountAccessed
	mmEncounterIDAccessed = mmEncounterAccessed
	' Another version's names (005 ExternalMpi): the external MPI's changes to a person, its demographics
	' and the MPI id the person is linked to.
	DemographicChanged = mmEMPIUpdatedDemo
	SigIDExternaMpiCErtClrd = mmEMPIUpdatedDemo
	
	' Another version's names (178 PaymentProcessing) for the card sale, void and credit events.
	etElecTransactionSale = mmCCSaleProcessed
	etElecTransactionVoid = mmCCVoidProcessed
	etElecTransactionCredit = mmCCCreditProcessed
	' Another version's names (033 InsuranceRts): an eligibility inquiry and a new referral request
	' sent (the event's message says whether it was sent or answered).
	ngEligibilityInquiry = mmEligibilityInquiryIssue
	ngNewReferralRequestSent = mmReferralRequestIssue
	' Another version's names (100 EligibilityReferral): the eligibility request (sent or answered, as
	' 033's); two real-time request events with no counterpart here.
	ElgRefRequest = mmEligibilityInquiryIssue
	sieAgCSRGridTBB = 9601
	sieAgCSRGridSSN = 9602
	' Other versions' names (113 BusinessModel): a charge field changed,
	' the enterprise batch grouping events, an encounter's billing status changed, a charge's credit
	' date changed, an unposted transaction changed, an encounter created, an encounter or invoice
	' charge deleted, an encounter insurance deleted and its order changed, a patient discount
	' created, edited or deleted.
	CHARGEFIELDCHANGE = mmChargeFieldModified
	EnterpriseItemCreated = mmEntBatchGroupingCreated
	EnterprisePracticeAdded = mmPracticeBatchAdded
	EnterpriseItemCompleted = mmEntBatchGroupingCompleted
	EnterpriseItemDeleted = mmEntBatchGroupingDeleted
	ctBillingStatus = mmEncounterStatusChange
	seBillStatus = mmEncounterStatusChange
	ngSigEvents_Account_Balance = mmEncounterStatusChange
	mmCreditDateNbr = mmChargeCreditDateUpdated
	mmEventCreditDateChanged = mmChargeCreditDateUpdated
	mmEventTypeTransactionModified = mmUnpostedTransModified
	mmEvtCreateEncounter = mmNewEncounterCreated
	ngEventIDDeleteCharge = mmEncounterChargeDeleted
	ngEventIDDeleteInvoiceCharge = mmInvoiceChargeDeleted
	sieEncInsDeleted = mmEncounterInsuranceDeleted
	sieEncInsNewOrder = mmCOBReordered
	mmEventIDChargeDiscountCreated = mmPatientDiscountCreated
	mmEventIDChargeDiscountEdited = mmPatientDiscountEdited
	mmEventIDChargeDiscountDeleted = mmPatientDiscountDeleted
	' Events of the business model no number above stands for (113 BusinessModel): a charge's
	' diagnoses logged, an unposted transaction added, a batch transaction's source changed, and a
	' charge's user-defined price changed.
	EncounterChargeDiags = 301
	mmEventTypeTransactionAdded = 302
	mmEvntIDBatchTransRecSourceModf = 303
	PAYMENTPROCESSINGEVENTSETTINGS = 307
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    InsuranceReplaced = 9801
	' Person lookup (094): names its screens use.
	evtscripted_CND_1_value = 9401
	evtscripted_CND_2_value = 9402
	evtscripted_CND_3_value = 9403
	evtscripted_CND_4_value = 9404
	evtscripted_CND_5_value = 9405
	evtscripted_CND_6_value = 9406
	evtscripted_CND_7_value = 9407
	evtscripted_CND_8_value = 9408
	gcAdvAudit = 9409
	gcDef10Chg = 9410
	gcDef11Chg = 9411
	gcDef12Chg = 9412
	gcDef13Chg = 9413
	gcDef14Chg = 9414
	gcDef1Chg = 9415
	gcDef2Chg = 9416
	gcDef3Chg = 9417
	gcDef4Chg = 9418
	gcDef5Chg = 9419
	gcDef6Chg = 9420
	gcDef7Chg = 9421
	gcDef8Chg = 9422
	gcDef9Chg = 9423
	gcPatStatChg = 9424
	gcPHIChg = 9425
	gcPMDupeIgnore = 9426
	lRelationshipDeleted = 9427
	ngAdvAuditPersonSupport = 9428
	PatientAddressChanged = 9429
	PersonPatientLookupCriteria = 9430
	PrivacyNoticeModified = 9431
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	Encounters_Bill_Status = 200001
    ' Another version's names (010 ReportDesigner): the deleted memorized report; the others have no source and take new
    ' values (only uniqueness matters).
    NGEPMMemorizedReportDeleted = mmMemorizedReportDeleted
    ReportExported = 10001
    ReportFilterLogEvent = 10002
    EMRReportFilterLogEvent = 10003
    egRptCriteriaChanged = 10004
    mmPatientRecallReminder = 10005
End Enum


Public Enum EventSourceTypeConstants
	mmNoEventSourceType = 0
	mmEventSourceTypeAccount = 1
	mmEventSourceTypeChart = 2
	mmEventSourceTypeEncounter = 3
	mmEventSourceTypePerson = 4
	mmEventSourceTypeSystem = 5
	
End Enum


''' <summary>
''' Positions in MITAREXSourceIDs. Names sharing a value use the same slot, so one event holds
''' only one of them. Values must stay within 1 to MaxIDs, which defaults to 4.
''' </summary>
Public Enum SourceIDConstants
	mmSourcePersonID = 1
	mmSourceAccountID = 1
	mmSIMLibraryID = 1
	mmSourceApptDate = 2
	mmSourceEncounterID = 2
	mmSourceDocumentID = 2
	mmSIMPricingConfigID = 2
	mmSourcePageID = 3
	mmSIMPricingTemplateLibID = 3
	' Another version's names (115 SessionAlerts).
	mmSourceIDChart = mmSourcePersonID
	mmSourceIDEncounter = mmSourceEncounterID
	' Another version's name (005 ExternalMpi).
	PersonID = mmSourcePersonID

	' Another version's names (178 PaymentProcessing): the first and second source slots.
	etSourceID1 = 1
	etSourceID2 = 2
	' Another version's name (033 InsuranceRts): the patient's person id.
	ngPatientPersonID = mmSourcePersonID
	' Another version's names (100 EligibilityReferral): the patient's person id.
	siePatient = mmSourcePersonID
	PatientPersonId = mmSourcePersonID

	' Other versions' names (113 BusinessModel): the first slot (person, patient or account) and the
	' second (encounter, visit or invoice).
	mmSource1 = 1
	mmSourceID1 = 1
	PatientID = 1
	PatientIDSource = 1
	ctPersonID = 1
	esiPersonID = 1
	ngPersonID = 1
	sicPersonID = 1
	mmSourceIDPatient = 1
	mmSystemAccountID = 1
	mmSource2 = 2
	mmSourceID2 = 2
	EncounterIDSource = 2
	EncounterInvoiceID = 2
	ctEncounterID = 2
	esiEncID = 2
	mmEncounterID = 2
	ngEncounterID = 2
	sicEncounterID = 2
	mmSrcEncounterID = 2
	mmSrcVisitID = 2
	' Person lookup (094): names its screens use.
	gcAccountMaint = mmSourceAccountID
	ngSourcePerson = mmSourcePersonID
	sourceid_chart = mmSourceIDChart
	' Preferences (200): names its screens use; the numbered ones have no counterpart above.
	mmPersonID = mmSourcePersonID
End Enum

''' <summary>
''' Source kind of a payment as the business model numbers it (113 TransactionSourceTypeConstants);
''' 178 PaymentProcessing compares a transaction's SourceType with it.
''' </summary>
Public Enum SourceTypeConstants
	etAccount = 1
	etBudget = 2
	etInvoice = 3
	etEncounter = 4
End Enum
