''' <summary>
''' Operation identifiers, each checked on its own once its module is open. Every member has an
''' explicit value, so reordering or regrouping lines never changes a number. The permission
''' lookups match these numbers, not the names, so changing a value makes the member refer to a
''' different permission.
''' </summary>
Public Enum PermPosOperation
    'Image(s) Operations
    ngICSSearchSecure = 450
    ngICSBatchScanSecure = 451
    ngICSBatchFileSecure = 452
    ngICSScanAndFileSecure = 453
    ngICSDynamicSecuritySecure = 454
    ngICSRefileSecure = 455
    ngICSAnnotationSecure = 456
    ngICSSecure = 457
    ngICSSignOffSecure = 458
    ngICSDeleteBatchSecure = 459
    ngICSCreateToDoSecure = 460
    ngICSStorageLocationSecure = 461
    ngICSWorkgroupsSecure = 462
    ngICSRemoteConnectionsSecure = 463
    ngICSDeletePageSecure = 464
    ngICSBatchPostingSecure = 465
    ngICSAccessSecureBatchSecure = 466
    ''' <summary>
    ''' 467 is skipped in this run of ICS values. PermPosModule uses 467 for
    ''' ngMFNoteDescriptionSecure.
    ''' </summary>
    ngICSRenameSecure = 468
    ngICSAuditingSecure = 469
    ngICSPrintAllSecure = 644
    ngICSOCRSecure = 737
    ngICSCustomChartSecure = 767
    ngICSRecallImageFromPortalSecure = 843
    ngICSSendImageToPortalSecure = 844
    ngICSCreateQuickNotesSecure = 897
    ngICSDeleteQuickNotesSecure = 898
    ngICSViewQuickNotesSecure = 902
    'ICS Batch Scanning Access
    ngICSAssignQuickFilePracticeSecure = 470 'Instead of reboot a new number from new block is created without rebooting the system.

    'RCM Operations
    ngElectronicSendSecure = 124
    ngClaimPrintingSecure = 125
    ngClaimSearchSecure = 126
    ngEditsSecure = 127
    ngClaimsSecure = 221 'Used for inactivating checkboxes under RCM->Claim Processing.
    ngBulkRebillSecure = 273
    'RCM Reports Operations
    ngATBReportSecure = 128
    ngMemorizedReportsSecure = 129
    ngReportsAcctsRecSecure = 130
    ngReportsSchedulingSecure = 131
    ngReportsTransactionsSecure = 132
    ngReportsDailySecure = 133
    ngReportsMonthlySecure = 134
    ngReportsGeneralSecure = 135
    ngReportsSystemEvalSecure = 136
    ngMemorizedSystemLevelReportsSecure = 137
    ngReportsAllowRunMemReportSecure = 268
    ngReportsAllowModifyMemReportSecure = 269
    ngReportsAllowSaveMemReportSecure = 548
    ngReportsICSSecure = 646
    ngReportsAccessAllMemReports = 565
    ngReportsHealthCenter = 807
    ngReportsChangeReportServerSettings = 908

    'Library Operations
    ngFileMaintenanceOperationSecure = 237 'File Maintenance Operations (copied from Enums.vb)
    ngPayerAssignmentSecure = 380
    ngProviderAssignmentSecure = 381
    ngProviderLicenseSecure = 571
    ngLibraryAssignmentSecure = 143
    ngReasonCodePrioritySecure = 386
    ngRVUImportSecure = 387
    ngSIMExceptionsSecure = 388
    ngSIMGlobalUpdateSecure = 389
    ngSubmitterProfileGroupSecure = 390
    ngSIMLibSuppressBillingAccess = 575
    ngSIMGroupsSecure = 916
    'Library Assignment Security
    ngEmployerOnTheFlyAddition = 144
    ngEmployerInsuranceAddition = 145
    'Scheduling Operations
    ngSchedAdminSecure = 146
    ngApptSearchSecure = 147
    ngApptBookSecure = 148
    ngSchedMultiviewSecure = 149
    ngSchedMultiviewByLocationSecure = 795
    ngApptConfirmationSecure = 150
    ngSchedulingUpdateSecure = 151
    ngApptConflictsOverrideSecure = 152
    ngAllowTemplateAssignmentSecure = 153
    ngAppointmentSearchEngineUpdatesSecure = 154
    'Category Operations
    ngCategoryConflictsOverrideSecure = 155
    'Login Operations
    ngConflictsOverrideLoginSecure = 712
    'Appointment - Encounters
    ngAllowApptUnlinkEncounterSecure = 549
    ngBatchPostingSecure = 156
    ngAllowResetBlownBatchSecure = 267
    ngAccessSecuredBatchesSecure = 157
    ngBatchProcessDateOverrideSecure = 158
    'Payment Entry Functionality
    ngUnappliedAdditionSecure = 159
    'Transaction Operations
    ngTransAutoAADJBatchReverseSecure = 811
    ngTransAutoAADJEncReverseSecure = 812
    ngTransAdjustmentReverseSecure = 813
    ngTransPaymentReverseSecure = 814
    ngTransRefundReverseSecure = 815
    'User Profile
    ngChangePasswordSecure = 160
    ngUserPasswordExpirationOverrideSecure = 161
    ngUserAccountInactivityOverrideSecure = 162
    'Demographics/Encounter Operations
    ngPeopleLookupSecure = 163
    'Demographics -> Enterprise History
    ngUnSealChartNotesSecure = 804
    ngSealChartNotesSecure = 165
    ngMedRecNbrMaintSecure = 166
    ngAllowSecureLookupSecure = 167
    ngEnterpriseHistorySecure = 168
    'Demographics -> Demographics -> DOB Lookup
    ngAllowDOBLookupSecure = 545
    'Demographics -> Demographics -> Client Defined
    ngDemographicClientDefinedSecure = 547
    'Demographics -> Contact -> Re-Sequence Button
    ngResequencePhoneNumbersSecure = 551
    'Demographics -> Archive ERA File
    ngArchiveERAFileLookupSecure = 552
    ngVisitSearchSecure = 169
    ngDemandBillSecure = 170
    ngReinstateVisitInvoiceSecure = 171
    ngAllowPreListSecure = 172
    ngDeletePatEncounterSecure = 86
    ngRecalculateInProgressEncounter = 888
    'Demand Operations
    ngDemandLetterSecure = 173
    ngDemandStatementSecure = 174
    ngPrintLettersSecure = 175
    ngPrintStatementsSecure = 176
    ngStmtLateFeeSecure = 177
    ngOverrideStatementDetailSecure = 546
    ngStatementCounter = 569 ' Right mouse click at statement counter to get counter configuration, and reset statement counter
    ngStmtUploadGalraNoEDI = 716
    ngDownloadGalraNoEDI = 721
    ngLetterUploadGalraNoEDI = 722

    'Practice Folder
    ngChangePracticeSecure = 178
    ngPracticeClosingProcessSecure = 179
    ngBadDebtProcessSecure = 180
    'Charge/Payment Entry Operations
    ngCheckoutFormSecure = 181
    ngCheckinFormSecure = 182
    lanroVoDefinedSecure = 183
    ngMinOverrideClosingDateSecure = 184
    ngAcctLookupExistingAcctsOnly = 778
    ngERAPostingSecure = 185
    ngApplyChargeDiscountSecure = 868
    ngChargePriceOverrideSecure = 186
    ngVoidChargeSecure = 187
    ngChargeProcessDateOverrideSecure = 188
    ngOverrideChargeEntryContractEditsSecure = 189
    ngPendingChargeSecure = 553
    ngCustomDunningMessageSecure = 568
    'MCS Operation
    ngMCSLookupSecure = 190
    ngMCSReferralRqstRecipientSecure = 191
    ngMCSEligibilityRqstRecipientSecure = 192
    ngMCSProviderHistReferralRecipientSecure = 193
    ngMCSEligRefProcessSecure = 194
    ngMCSEligibilityRqstSecure = 195
    ngMCSProviderHistReferralRqstSecure = 196
    ngMCSReferralRqstSecure = 197
    'Patient Merge Operations
    ngSystemPatientMergeSecure = 272
    ngEnterprisePatientMergeSecure = 198
    ngPracticePatientMergeSecure = 199
    ngAssociationPatientMergeSecure = 200
    'Advisor Operations
    ngAdvisorUpdateSecure = 201
    ngAdvisorAppointmentsSecure = 202
    ngAdvisorVisitsSecure = 203
    ngAdvisorTasksSecure = 204
    ngAdvisorEmailSecure = 205
    ngAdvisorAccountsReceivableSecure = 206
    ngAdvisorStatementsSecure = 207
    ngAdvisorClaimsSecure = 208
    ngAdvisorLettersSecure = 209
    ngAdvisorSystemSecure = 210
    'Task Operations
    ngAllowTaskTransferSecure = 211
    ngAllowTaskInstructionModificationSecure = 212
    ngTaskUpdateSecure = 213
    ngReportsTasksSecure = 214
    ngAllowTaskAutoCreateDiscontinueSecure = 215
    ngModifyTaskType = 946
    ngTaskSubGroupings = 951
    'Utilities
    ngPracticePreferencesSecure = 103
    ngEntiterprisePreferencesSecure = 104
    ngUserPreferencesSecure = 105
    'BatchEvent Preferences
    ngSigEventsPreferencesSecure = 123
    ngSigEventsSysLevelPreferencesSecure = 554
    ngAckImportSecure = 385
    ngOutsourceChargeSecure = 391
    ngMFTaskManagerSecure = 394
    ngOutsourceResetSecure = 395

    ngBBPTopLevelOperationSecure = 599
    ngBBPLaunchBBPManagerSecure = 600
    ngBBPKillRunningPackageSecure = 601
    ngBBPQueuePackageSecure = 602
    ngBBPViewPackageHistorySecure = 603
    ngBBPClearAllPackageHistorySecure = 604
    ngBBPInstallBBPEngineServiceSecure = 605
    ngBBPChangeServerAvailabilitySecure = 606
    ngBBPControlBBPEngineServiceSecure = 607
    ngBBPChangePreferencesSecure = 608
    ''' <summary>
    ''' 617 is also the value of PermPosModule.ngMFFormularyProviderSecure, so the two only stay
    ''' distinct while their enum type is kept.
    ''' </summary>
    ngBBPViewPackagesForAllPractices = 617
    ngBBPRunUserSpecifiedApplications = 618
    ngBBPRunStoredProcedures = 619

    ngCMShowEMRProblemList = 572
    ngCaseManagementSecure = 667
    'Document Operations
    ngICSDeleteDocumentSecure = 471

    ngICSHardDeletePageSecure = 472
    'Dashboard
    ngDashClinical = 692
    ngDashFinancialResults = 693
    ngDashPatientFlow = 694
    ngDashRevenueManagement = 695
    ngDashWorkflow = 696
    ngDashboardImportExportTool = 821
    ngDashboardToolAdminTab = 823
    ngDashAdmin = 824
    ngDashCustom = 828
    ngDashRegulatory = 867
    'Dupe Patients
    ngCreateDupePersonSecure = 747

    ngCCOWBreakRejoinContextSecure = 718

    ngAdvancedAuditSetup = 770
    'lab order
    ngMFLabTestsMasterSecure = 791
    ngLabResultsSignOffSecure = 792
    ngModifyProviderTestFavoritesSecure = 793
    ngCreateEHRTaskFromEPM = 798

    ngFileArchiveSearchSecure = 803

    ngProcessBatchSlidingFee = 806

    ngDeleteEncounterRateSIMandRate = 831
    ' MFS 195297
    ngCreditCardProcessorSecure = 840
    ngCreditCardCreditSecure = 841
    ngCreditCardPaymentSecure = 842

    ngUserLocationPreferencesSecure = 853

    ngAllowDelTranApproval = 864
    ngAllowApprForAnotherUser = 865
    ngAllowDelEncVoid = 866

    ngMFVoidNEnterCharges = 869
    ngMFEncChangesServiceDates = 870
    ngMFEncChangesPrimaryPayer = 871
    ngMFEncChangesLocation = 872

    ngAllowResetPrintDate = 875

    ngPaymentEntryAllModes = 876
    ngPaymentEntryAllowAcctMode = 877
    ngPaymentEntryAllowBudgetMode = 878
    ngPaymentEntryAllowEncMode = 879
    ngPaymentEntryAllowInvMode = 880

    ngMultiViewGroup = 885
    ngUpdatePatientEncounter = 889
    ngUpdateEncounterRemarks = 890
    ngAddPatientEncounter = 891

    ngChargePriceOverrideZeroChargeOnly = 949
    ngTransVendorMatchSecure = 952

    'partial day snapshot
    ngSnapshotAccess = 964
    ngSnapshotDelete = 966

    'concurrency audit
    ngConcurrencyAudit = 973
    ngRunConcurrencyAudit = 974
    'set med direction flag to available_for testing (under encounter tab)
    ngManuallySetMedicalDirection = 975

    ngConvertCompletePassingAnesthesiaBatchtoUnbilled = 976
    ngConvertPartialPassingAnesthesiaBatchtoUnbilled = 977

    'Proj 695287
    ngAllowImmChangesAcrossPractices = 980
    ngPatientPortalSendOnlineForm = 984
    ngPatientPortalImportOnlineForm = 985
    ''' <summary>
    ''' A member added after this one without "= value" takes the previous value plus one, here
    ''' 987. Every member in this enum is numbered explicitly. A new member needs a number not
    ''' already listed, or it will answer to an existing permission.
    ''' </summary>
    ngPatientPortalRevokeOnlineForm = 986
    ' Other versions' names (113 BusinessModel): a charge's price override and the override of the
    ' charge-entry contract edits.
    mmPermPosOperationOverridePrice = ngChargePriceOverrideSecure
    ctOverrideChargeEntryContractEdits = ngOverrideChargeEntryContractEditsSecure
    ' Operations of the business model (113 BusinessModel) that no number above stands for: batch
    ' owner, a charge changed on a history encounter, a charge transferred, an unapplied transaction,
    ' and the patient, encounter and entry edits of a new encounter.
    ctBatchOwner = 1101
    ChangeChargeHistorical = 1102
    mmPermPosOperationTransferCharge = 1103
    UnappliedTransaction = 1104
    SecurityPosEPMEntry = 1105
    SecurityPosEncounterEdit = 1106
    SecurityPosPatientEdit = 1107
    SecurityPosPatientPatientEdit = 1108
    ' A charge deleted, and a charge entered (113 BusinessModel, a procedure's delete).
    ngDeleteChargeSecure = 1109
    ngEnterChargeSecure = 1110
    ' Asked before a changed note is closed unsaved (235 SystemForms notes); without it changes
    ' are dropped on close.
    ngChartSaveChangesPrompt = 987
    ' Another version's names (229 ReportsFilter).
    MemorizeReports = ngMemorizedReportsSecure
    SystemReport = ngMemorizedSystemLevelReportsSecure
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    CanViewEligibilityRefferal = 9801
    EligibilityInquiry = 9802
    AllowAddData = 9803
    AllowDeleteData = 9804
    InsuranceEligibilityBenefitAddPerm = 9805
    InsuranceEligibilityBenefitViewPerm = 9806
    ' Another version's name (184 ReportLibrary): memorizing a report.
    RPTMEM = ngMemorizedReportsSecure
    ' Person lookup (094): names its screens use.
    addpat2include = 9401
    btnShowEligHist = 9402
    btnShowEligibility = 9403
    Contacts_Modify = 9404
    mmApptAdd = 9405
    Modify = 9406
    mpoSearchResultsEmergrent = 9407
    ngAccess = 9408
    ngCHOPatientPortalImportOnlineForm = 9409
    ngCHOPatientPortalRevokeOnlineForm = 9410
    ngCHOPatientPortalSendOnlineForm = 9411
    ngSecLookup = 9412
    OverrideDuplicatePatient = 9413
    PA_VIEW_PERSON_LOG = 9414
    PatientLookUpClearRoom = 9415
    ReadPatientListView = 9416
    SA_MBamBAMREOP = 9417
    SA_PA_PROMOTE_DEMOTE = 9418
    ViewOnlineFormMessages = 9419
    ViewPatientOnlineFormAnalysis = 9420
    ViewPatientOnlineFormMessages = 9421
    ' Rights the encounter payer (139) checks; no operation above stands for them, so they stay refused
    ' until granted. InTxEnc is that version's name for the Encounter Changes right.
    PERM_ENCOUNTER_CHANGES = 13901
    InTxEnc = PERM_ENCOUNTER_CHANGES
    OP_ENCOUNTER_PAYER_ADD = 13902
    OP_CHGTRAN_ADD = 13903
    OP_CHGTRAN_POST = 13904
    OP_CHGTRAN_UPD = 13905
    OP_CHGTRAN_DEL = 13906
    PsclProgramList_txtICD9 = 13907
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    ManageOneClick = 200001
    ModifyPreventExecutionAccess = 200002
    PermPosMovements = 200003
    SetupReportService = ngReportsChangeReportServerSettings
    mm3MPref = 200005
    mmInboxPref = 200006
    mmMedicationHistoryPref = 200007
    mmOtherEnclosuresPref = 200008
    mmOutboxPref = 200009
    mmRedactedDocsPref = 200010
    mmReportsDocsPref = 200011
    mmReturnMailPref = 200012
    mmSignDocPref = 200013
    mmTrashPref = 200014
    mmWebServicesPref = 200015
    ' Rights the report designer (010) checks under another version's names: memorizing a report and
    ' keeping system reports are the rights above; no operation above stands for the others, so they
    ' take new values and stay refused until granted.
    ngPermPosOpReportMemorized = ngMemorizedReportsSecure
    MaintainSystemReports = ngMemorizedSystemLevelReportsSecure
    ARFromTaskDetails = 10001
    BaseFilesViewPracticeProfile = 10002
    CDMCodesFromTaskDetails = 10003
    ClientViewPracticeInformation = 10004
    FinancialReferredFromTaskDetails = 10005
    HospClaimsListFromTaskDetails = 10006
    IRListingFromTaskDetails = 10007
    OwnerSaveReportSnapShot = 10008
    PayerLocationFromTaskDetails = 10009
    PermPosCopyMultiReportsType = 10010
    PermPosSystemFormsMaintenance = 10011
    PhyClaimFromTaskDetails = 10012
    ProviderSummaryFromTaskDetails = 10013
    QualityCheckView = 10014
    ReportsPrint = 10015
    ReportsView = 10016
    ReportsViewGeneralLedgerTransfers = 10017
    ReportsViewInvestmentEarnings = 10018
    ReportsViewReportDesigner = 10019
    SaveData = 10020
    TaskApprovalFromTaskDetails = 10021
    TaskDetailsFromTaskDetails = 10022
    TransListingFromTaskDetails = 10023
    WorksheetView = 10024
    ngPrintAnesthesiaConcurrencyAudit = 10025
    ' Another version's names (010 ReportDesigner): the report list's rights by their numbers, and the
    ' report copy's rights, which it asks for the same report types as the list's delete check.
    Operation_128 = ngATBReportSecure
    Operation_130 = ngReportsAcctsRecSecure
    Operation_131 = ngReportsSchedulingSecure
    Operation_133 = ngReportsDailySecure
    Operation_134 = ngReportsMonthlySecure
    Operation_136 = ngReportsSystemEvalSecure
    Operation_214 = ngReportsTasksSecure
    Operation_646 = ngReportsICSSecure
    Operation_807 = ngReportsHealthCenter
    epo1Modify = ngATBReportSecure
    epo3Export = ngReportsAcctsRecSecure
    epo4Duplicate = ngReportsSchedulingSecure
    epo6Modify = ngReportsDailySecure
    epo7Modify = ngReportsMonthlySecure
    epo9Modify = ngReportsSystemEvalSecure
    epo9Toolbar = ngReportsTasksSecure
End Enum

''' <summary>
''' Module identifiers, checked before a user may open a module. As in PermPosOperation, every
''' value is explicit and only the numbers matter to the lookups.
''' </summary>
Public Enum PermPosModule
    'System Administrator
    ngSystemAdministratorSecure = 0
    'Associations
    ngAssociationMaintSecure = 92
    'Statistics
    ngNetworkCountersSecure = 107
    ngPracticeCountersSecure = 108
    'Images
    ngImageExplorerSecure = 109
    'Clinical
    ngChartsSecure = 93
    'RCM
    ngChargeEntrySecure = 94
    'Scheduling
    ngAppointmentSecure = 95
    ngTemplateSecure = 96
    ngSchedAdminApptRemindSecure = 97
    ngEventSecure = 98
    ngResourceSecure = 99
    ngCategorySecure = 100
    ngClassSecure = 101
    ngEventChainSecure = 102
    'Utilities
    ngSchedulingPrefsSecure = 271
    ''' <summary>
    ''' These three share 103, 104 and 105 with the Utilities members of PermPosOperation.
    ''' </summary>
    ngPracticePrefsSecure = 103
    ngEntityPrefsSecure = 104
    ngUserPreferenceSecure = 105
    'System Defined Events
    ngSigEventsAdminSecure = 123
    'Payer list set up
    ngInsListingSecure = 59
    'EMR Configuration And Form SQL
    ngFormSQLSecure = 106
    'Code Tables
    ngCodeTablesSecure = 138
    'Master Lists
    ngMasterListsSecure = 140
    'Library
    ngLibrarySIMSecure = 110
    ngLibraryDiagSecure = 111
    ngLibraryReasonCodeSecure = 112
    ngLibraryPlaceofServiceSecure = 113
    ngLibrarySubmitterProfileSecure = 114
    ngLibraryClaimEditsSecure = 115
    ngLibraryTypeofServiceSecure = 116
    ngLibraryClaimPrintSecure = 117
    ngLibraryContractSecure = 141
    ngLibrarySIMGroupsSecure = 264
    ngLibrarySIMExceptionsSecure = 265
    ngLibraryContractExceptionsSecure = 266
    ''' <summary>
    ''' 649 is also ngMFWebServiceConfigurationSecure, and 650 below is also
    ''' ngOpkLensLensShapeSecure. Equal values compare equal, so a check against either member
    ''' of a pair gives the same answer. For such a value, ToString and Enum.GetName return only
    ''' one of the two names, and which one is not fixed.
    ''' </summary>
    ngLibraryRVUSecure = 649
    ngLibraryGPCISecure = 650
    ''' <summary>
    ''' 562 and 563 are separate from ngLibraryRVUSecure (649) and ngLibraryGPCISecure (650)
    ''' above, despite the similar names, so each pair is granted on its own.
    ''' </summary>
    ngLibRVUSecure = 562
    ngLibGPCISecure = 563
    ngLibraryTaxRateSecure = 730
    ngLibraryStateTaxExemption = 851

    'MasterFiles
    ngMFAllergySecure = 2
    ngMFAllergyReactionSecure = 238
    ngMFCollectionAgencySecure = 239
    ngMFCPT4_ProcedureSecure = 3
    ngMFDiagnosisCategorySecure = 4
    ngMFDiagnosisSeveritySecure = 240
    ngMFDiagnosisStatusSecure = 241
    ngMFProblemClinicalStatusSecure = 965
    ngMFDMERegionsSecure = 242
    ngMFDunningMessagesSecure = 243
    ngMFEmployerSecure = 5
    ngMFEnterpriseSecure = 13
    ngMFFormTemplatesSecure = 244
    ngMFFormatsSecure = 245
    ngMFGroupSecure = 246
    ngMFICD9CM_DiagnosisSecure = 11
    ngMFImageDescriptionSecure = 67
    ngMFNoteDescriptionSecure = 467
    ngMFLabComponentSecure = 64
    ngMFLabTestSecure = 65
    ngMFLabTestGroupSecure = 66
    ngMFLabResultSequencingSecure = 247
    ngMFLabResultNotificationSecure = 248
    ngMFLabelProductsSecure = 570
    ngMFLabelTemplatesSecure = 249
    ngMFLocationSecure = 7
    ngMFMarketPlanSecure = 250
    ngMFMedicationSecure = 8
    ngMFMedicationsbyPayerSecure = 251
    ngMFMedicationsbyProblemSecure = 252
    ngMFMedicationsbyProviderSecure = 253
    ngMFModifierSecure = 20
    ngMFModifierCategorySecure = 21
    ngMFPatientStatusSecure = 254
    ngMFPayerSecure = 6
    ngMFPharmacySecure = 9
    ngMFPracticeSecure = 14
    ngMFProcedure_ServiceCategorySecure = 16
    ngMFProviderSecure = 12
    ngMFRecallPlanSecure = 15
    ngMFReportTypesSecure = 256
    ngMFRevenueCodesSecure = 257
    ngMFRxUnitsSecure = 258
    ngMFSIGSecure = 17
    ngMFSlidingFeeSecure = 259
    ngMFSpecialtySecure = 18
    ngMFTaskTypesSecure = 260
    ngMFTaxonomySecure = 261
    ngMFTransactionCodesSecure = 262
    ngMFViewCategorySecure = 263
    ngMFZipCodeSecure = 19
    ngMFApptReminderSecure = 379
    ngMFMedicationsbyPayerGroupSecure = 382
    ngMFCountersSecure = 383
    ngMFExtSystemSetupSecure = 556
    ngMFUserPrefsGeneralSecure = 557
    ngMFUserPrefsSchedulingSecure = 558
    ngLibraryRemittanceProfile = 559
    ngLibraryStatements = 560
    ngMFStatementMessages = 561
    ngMFFinClassStmtLib = 564
    ngMFTaskWorkgroupsSecure = 566
    ngMarketingPlansSecure = 567
    'Library
    ngLibraryEligibilitySecure = 573
    ngLibraryClaimStatusSecure = 574

    ngBalanceControlSecure = 118
    ngAutoFlowSequencesSecure = 726
    ngMFScanTempates = 736

    ngTaskSecure = 119
    'Transactions
    ngPaymentEntryPaymentsSecure = 376
    ngPaymentEntryAdjustmentsSecure = 377
    ngBatchSecure = 378
    ngEntBatchGrouping = 735
    ngPatientStatusSecure = 120

    'tools
    ngPersonProviderSecure = 121
    lanroVoDefined = 122
    ngMFIntegratedEquipmentSecure = 335
    ngMFDBPickListManagerSecure = 337
    ngMFVaccinationsSecure = 338
    ngMFExtInterfaceMapSecure = 339

    'Doc Management
    ngMFDocTypesSecure = 392
    ngMFDocFieldsSecure = 393
    ngMFRemoteScanningSecure = 623

    'Image Configuration
    ngMFHotKeysSecure = 398
    ngMFQuickIndexSecure = 399
    'Clinical
    ngMFCTPreferencesSecure = 513
    ngMFCTPrintPrioritySecure = 514
    ngMFCTReportsSecure = 515
    ngMFCTLocationsSecure = 516
    'Library
    ngLibraryEncounterRateSecure = 396
    'Clinical
    ngMFCTPrintTypesSecure = 520
    'Parmanent Files
    ngMFNXMDOnlineFormsPublisher = 521
    ngMFNXMDOnlinePracticeSettings = 522
    'Patient Portal
    ngMFNXMDMessageRoutingRules = 655
    ngMFNXMDMedicalHistoryConfiguration = 656
    ngMFNXMDCertificates = 881
    ngMFNXMDNotificationEditor = 882
    ngMFNXMDApptNotification = 883
    ngMFNXMDOnlineProfiles = 907

    'Letter
    ngMFLettersSecure = 397

    'Permanent Files
    ngMFLetterTypesSecure = 550
    ngPersonMaintSecure = 555 'Permission to demographics/encounter (EPM-48)

    'BBP
    ngBBPTopLevelModuleSecure = 595
    ngBBPPackagesSecure = 596
    ngBBPJobsSecure = 597
    ngBBPSchedulesSecure = 598

    ngPersonPictureSecure = 724

    'OPTICALS
    ngOpkBrandSecure = 525
    ngOpkBridgesSecure = 526
    ngOpkFrameMaterialSecure = 527
    ngOpkLaboratoriesSecure = 528
    ngOpkLocationTaxSecure = 529
    ngOpkInventoryAdjustmentReasonSecure = 530
    ngOpkRemakeAccountabilitySecure = 531
    ngOpkRemakeReasonSecure = 532
    ngOpkTempleEngravementSecure = 533
    ngOpkTemplesSecure = 534
    ngOpkVendorsSecure = 535
    ngOpkLensMaterialsSecure = 536
    ngOpkLensStylesSecure = 537
    ngOpkLensChargesSecure = 538
    ngOpkLensTintsSecure = 539
    ngOpkLensOptionsSecure = 540
    ngOpkSIMMappingSecure = 541
    ngOpkLensTintGradientSecure = 542
    ngOpkAdditionalLensChargesSecure = 543
    ngOpkCategoryTypesSecure = 544
    ngOpkLensProgressiveSecure = 612
    ngOpkBarcodeConfigSecure = 614
    ngOpkBalanceControl = 955


    'Printer Aliases
    ngMFPrinterAliasesSecure = 615

    'Provider Preference
    ngMFCTResourcePreferencesSecure = 616

    'Formulary Provider
    ngMFFormularyProviderSecure = 617
    ''' <summary>
    ''' The member above is 617, the same number as
    ''' PermPosOperation.ngBBPViewPackagesForAllPractices.
    ''' </summary>
    ngMFFormularyProvider2Secure = 336

    'Lens Edge Types / Styles
    ngOpkLensEdgeTypesSecure = 621
    ngOpkLensEdgeStylesSecure = 622

    ''' <summary>
    ''' Same value as ngLibraryRVUSecure. Any check on one of these two members is a check on
    ''' both.
    ''' </summary>
    ngMFWebServiceConfigurationSecure = 649
    ''' <summary>
    ''' Same value as ngLibraryGPCISecure. Any check on one of these two members is a check on
    ''' both.
    ''' </summary>
    ngOpkLensLensShapeSecure = 650

    ngMFCaseCategorySecure = 653

    'ICS
    ngICSBatchProcessing = 648

    ngOpkRetailPriceFormulaSecure = 661

    'Practice Client Defined Files
    ngMFPracticeFileMaintSecure = 742
    ngMFPracticeProviderSecure = 743
    ngMFPracticePayerSecure = 744
    ngMFPracticeLocationSecure = 745
    ngMFPracticeDMERegionSecure = 746

    ' Lab Extract
    ngMFLabTestsMasterSecure = 786
    ngMFLabXMLCategoriesSecure = 787
    ngMFLabTestFavoritesSecure = 788
    ngMFLabAOEAnswersSecure = 789
    ngMFLabAOEQuestionsSecure = 790
    ngMFLoincCodesSecure = 799
    'Allergies, Family and Medical Histories, Performing Entity
    ngMFMedicationsbyPracticeSecure = 805
    ngMFPerformingEntitySecure = 837
    ' Pricing By Region
    ngLBPricingRegionSecure = 838
    ' Pricing By Template
    ngLBPricingTemplateSecure = 848

    ngMFApprovalProfileSecure = 849
    ngMFLocationTaxesSecure = 850

    ngMFUserPrefsLocationSecure = 852

    'Proj#198687
    ngEncounterMaintSecure = 854
    ngCreateInProgressEncounter = 855
    ngConvertInProgressDemandProcess = 856
    ngConvertInProgressBatchProcess = 857
    'MFS 198579
    ngMFCMNInformation = 893

    ngMFSpecimenChargeSecure = 884
    ngLibraryNDC = 894
    ngConvertInProgressIndicator = 895
    ngMFTaskApprovalSecure = 901
    'Behavioral Health & NC
    ngLibraryBHSecure = 947
    ngLibraryNCSecure = 948
    ' VFC 
    ngMFVFCReasonsSecure = 899
    'Vaccine Relationship
    ngMFVaccineRelshpSecure = 919

    'VIS setup
    ngMFVISSetUpSecure = 969
    'Anes Concurrency Audit
    ngLibAnesConAudit = 971
    ngLibraryASACrosswalk = 972

    ''' <summary>
    ''' An unvalued member added after this one would take 217. Any new value must avoid numbers
    ''' already listed, 649 and 650 among them, or it would join an existing permission.
    ''' </summary>
    ngMFVaccineBillingSecure = 216
    ' Other versions' names (113 BusinessModel): the balance control and charge entry modules.
    ModuleBalanceControl = ngBalanceControlSecure
    Charges = ngChargeEntrySecure
    ' Names the insurance screens (060 Insurance) use: its employer form's module.
    omConfidentialWarning = ngMFEmployerSecure
    ' Person lookup (094): names its screens use. A module that no member above stands for takes a
    ' position that neither this list nor PermPosOperation uses, inside the permission set's system
    ' positions (0 to 999, four strings of 250), so it stays refused until a group grants it.
    AccountManagement = 988
    Appointments = ngAppointmentSecure
    modPatRegApplicationMaint = 989
    mpmSearchResultsEmergrent = 990
    ngePersByGPI = 991
    ngiPPMEmp = ngMFEmployerSecure
    ngModPatient = ngPersonMaintSecure
    ngUDSDemoData = 992
    PA_PN2_PERSON = 993
    PA_PN3_PERSON_PRIVACY = 994
    PatientsProviders = ngPersonProviderSecure
    PersonDemographics = ngPersonMaintSecure
    PositionEmployer = ngMFEmployerSecure
    ' Scanner (025): its form checks this module only for the patient picture, so it is the person picture's.
    Scanner = ngPersonPictureSecure
    subPM = ngMFEmployerSecure
    ' Preferences (200): names its screens use.
    mmUserPreferences = ngUserPreferenceSecure
    ' Another version's name (010 ReportDesigner): no module above stands for it; a free position, refused until granted.
    ngReportTasks = 995
End Enum
