''' <summary>
''' Values run 1 to 15, and 0 names no member. A ReportFilterType left at its default therefore
''' holds 0 and matches none of these cases. A new member should take a number above 15 so
''' existing values keep their meaning.
''' </summary>
Public Enum ReportFilterType
    mmReportNoFilterType = 1
    mmReportDateType = 2
    mmReportNumericType = 3
    mmReportBooleanType = 4
    mmReportMoneyType = 5
    mmReportCharType = 6
    mmReportDecimalType = 7
    ''' <summary>
    ''' DateTime is 9, not 8; 8 is Age.
    ''' </summary>
    mmReportDateTimeType = 9
    ' Another version's names (184 ReportLibrary): Age takes 8, the code of 184
    ' ZALRONIXColumn.FieldType.Age_Field; the others have no counterpart here.
    Age = 8
    Memo = 10
    ComboBox = 11
    Sequence = 12
    ComputedNumeric = 13
    ridRptFilterTypeAmt = 14
    ridRptFilterTypeGeneralLedger = 15
End Enum

''' <summary>
''' This enum starts at 0, so an unset ReportFilter defaults to mmReportNoFilter. The values are
''' consecutive, not bit flags, so Or-ing two operators gives a different operator:
''' mmReportEqual Or mmReportGreater = 1 Or 3 = 3, which is mmReportGreater. A compound test has
''' its own member, such as mmReportGreaterAndEqual (6).
''' </summary>
Public Enum ReportFilter
    mmReportNoFilter = 0
    mmReportEqual = 1
    mmReportNotEqual = 2
    mmReportGreater = 3
    mmReportLess = 4
    mmReportLike = 5
    mmReportGreaterAndEqual = 6
    mmReportLessAndEqual = 7
    mmReportBetween = 8
    mmReportIN = 9
    mmReportNotIN = 10
    mmReportContains = 11
    ' Another version's operator (184 ReportLibrary), no counterpart here.
    NotLike = 12
    ' Another version's names (229 ReportsFilter).
    NoValue = mmReportNoFilter
    Equal = mmReportEqual
    Unequal = mmReportNotEqual
    GreaterThan = mmReportGreater
    LessThan = mmReportLess
    [Like] = mmReportLike
    Between = mmReportBetween
    FILTER_BETWEEN = mmReportBetween
End Enum

''' <summary>
''' Values run 1 to 37 without gaps, and 0 names no member. Members from 33 on lack the SQL
''' suffix but share the same numbering, so a new member continues at 38 to avoid reusing a
''' value.
''' </summary>
Public Enum ReportSQL
    mmReportStandardSQL = 1
    mmReportSelfPaySQL = 2
    mmReportEncounterPayerSQL = 3
    mmReportInvoiceSQL = 4
    mmReportUnpostedTransSQL = 5
    mmReportUnappliedTransSQL = 6
    mmReportGroupBySQL = 7
    mmReportPostedTransSQL = 8
    mmReportUnpostedUnappliedSQL = 9
    mmReportPostedUnappliedSQL = 10
    mmReportUnappliedGroupBySQL = 11
    mmReportAccountSQL = 12
    mmReportBudgetSQL = 13
    mmReportUnPostedEncounterPayerSQL = 14
    mmReportPostedEncounterPayerSQL = 15
    mmReportUnPostedSelfPaySQL = 16
    mmReportPostedSelfPaySQL = 17
    mmReportAgingSQL = 18
    mmReportUnappliedSelfPaySQL = 19
    mmReportUnappliedPayerSQL = 20
    mmReportUnpostedUnappliedPayerSQL = 21
    mmReportUnpostedUnappliedSelfSQL = 22
    mmReportPostedUnappliedPayerSQL = 23
    mmReportPostedUnappliedSelfSQL = 24
    mmReportPostedUnappliedTransSQL = 25
    mmReportUnpostedUnappliedTransSQL = 26
    mmReportTransSelfPaySQL = 27
    mmReportOneToManyRelatColumnSQL = 28
    mmReportAgingInvoiceSQL = 29
    mmReportEncounterPayerAgingSQL = 30
    mmReportSelfPayAgingSQL = 31
    mmReportTransSelfPayAndAgingSQL = 32
    mmReportThirdAvailStoredProc = 33
    mmReportUseThisContract = 34
    mmReportIncludePatientInsurance = 35
    mmReportAssignedTo = 36
    mmReportGetContractInfo = 37
End Enum

''' <summary>
''' Values run 1 to 111 without gaps, and an unset ReportDrill holds 0, which names no target. A
''' new drill target takes the next free number, 112.
''' </summary>
Public Enum ReportDrill
    mmReportDrillAppt = 1
    mmReportDrillEncounter = 2
    mmReportDrillPeople = 3
    mmReportDrillResource = 4
    mmReportDrillEvent = 5
    mmReportDrillCategory = 6
    mmReportDrillClassification = 7
    mmReportDrillChain = 8
    mmReportDrillEncounterInvoice = 9
    mmReportDrillClaim = 10
    mmReportDrillPayer = 11
    mmReportDrillAgency = 12
    mmReportDrillFacility = 13
    mmReportDrillGroup = 14
    ''' <summary>
    ''' mmReportDrillModifiers (15) and mmReportDrillModifier (69) are different values. A Case
    ''' for one does not match the other.
    ''' </summary>
    mmReportDrillModifiers = 15
    mmReportDrillProvider = 16
    mmReportDrillPractice = 17
    mmReportDrillReportType = 18
    mmReportDrillTranCode = 19
    mmReportDrillZip = 20
    mmReportDrillCPT4 = 21
    mmReportDrillICD9CM = 22
    mmReportDrillEmployer = 23
    mmReportDrillCodeTable = 24
    mmReportDrillMstrList = 25
    mmReportDrillContract = 26
    mmReportDrillDiagnosis = 27
    mmReportDrillSIM = 28
    mmReportDrillHelp = 29
    mmReportDrillBalanceCtl = 30
    mmReportDrillAccount = 31
    mmReportDrillMarketing = 32
    mmReportDrillSubmitter = 33
    mmReportDrillTransDetail = 34
    mmReportDrillSigEvents = 35
    mmReportDrillRecallPlanMstr = 36
    mmReportDrillDunningMsgMstr = 37
    mmReportDrillWaitListSys = 38
    mmReportDrillSIMExceptions = 39
    mmReportDrillContractExceptions = 40
    mmReportDrillEligibilityReferral = 41
    mmReportDrillTaskType = 42               ' New Task Enhancement
    mmReportDrillTask = 43                   ' New Task Enhancement
    mmReportDrillReasonCode = 44             ' Reason Code
    mmReportDrillPOS = 45
    mmReportDrillSlidingFee = 46
    mmReportDrillAuth = 47
    mmReportDrillTOS = 48                    ' Type of service
    mmReportDrillClaimEdits = 49             ' Claim Edits
    mmReportDrillTaxonomy = 50               ' UDS.Net Interface
    mmReportDrillClaimPrinting = 51          ' Claim Printing
    mmReportDrillPharmacy = 52               ' Pharmacy Record Drill Down
    mmReportDrillAllergy = 53                ' Allergy Library
    mmReportDrillAllergyReaction = 54        ' Allergy Library - Allergy Reaction Library
    mmReportDrillDiagSeverity = 55           ' diag severity
    mmReportDrillDiagStatus = 56             ' diag status
    mmReportDrillLabComponent = 57           ' Lab Integration - Component Library
    mmReportDrillLabResult = 58              ' Lab Integration - Result Library
    mmReportDrillLabResultSeq = 59           ' Lab Integration - Result Seq Library
    mmReportDrillLabTest = 60                ' Lab Integration - Test Library
    mmReportDrillLabTestGroup = 61           ' Lab Integration - Test Library
    mmReportDrillMedication = 62
    mmReportDrillMedicationDiag = 63
    mmReportDrillMedicationPayer = 64
    mmReportDrillMedicationProvider = 65
    mmReportDrillICDCategory = 66
    mmReportDrillEnterprise = 67
    mmReportDrillFormat = 68
    mmReportDrillModifier = 69
    mmReportDrillModifierCat = 70
    mmReportDrillPatientStatus = 71 ' Patient Status Library
    mmReportDrillModifierSvc = 72           ' Office Visit Library
    mmReportDrillSIG = 73 ' SIG Library
    mmReportDrillUserImageDesc = 74 ' Report Grid
    mmReportDrillViewCategory = 75  ' Report Grid, drill on View Categories
    mmReportDrillRXUnits = 76
    mmReportDrillDME = 77
    mmReportDrillDocType = 78
    mmReportDrillDocField = 79
    mmReportDrillWorkGroup = 80                 ' Document Task Authorization by Work Group
    mmReportDrillStorageLocation = 81 ' Document Storage Locations
    mmReportDrillRemoteConnection = 82 ' Document Remote Connections
    mmReportDrillHotKeys = 83 ' Document Hot Keys
    mmReportDrillQuickIndex = 84 ' Document Quick Index
    mmReportDrillDataIntegrity = 85
    mmReportDrillWaitList = 86
    mmReportDrillRemoteScanning = 87
    mmReportDrillBatchStatus = 88
    mmReportDrillUnfiledDocuments = 89 ' Unfiled Documents Library
    mmReportDrillICSProviderSig = 90
    mmReportDrillScanTemplate = 91
    mmReportDrillAlerts = 92
    mmReportDrillURL = 93
    mmReportDrillTaskWorkGroup = 94                 ' Task Management by Work Group
    mmReportDrillAutoFlow = 95
    mmReportDrillLocation = 96
    mmReportDrillRevenueCode = 97 ' Revenue Codes Library
    mmReportDrillSpecialty = 98                     ' Specialty Library
    mmReportDrillStatementMsg = 99                  ' Statement Messages Library
    mmReportDrillStatementParmMap = 100
    mmReportDrillDefUserPref = 101
    mmReportDrillDefSchedPref = 102
    mmReportDrillAnesModifier = 103
    mmReportDrillRef = 104                          ' Referral reports
    mmReportDrillTaxRate = 105                      ' Tax Rate Library
    mmReportDrillPatientChart = 106                 ' Emergency Department - ED pre-registration
    mmReportDrillRentalInfo = 107 ' Rental Information report
    mmReportDrillPrblClinicalStatus = 108            ' to display the Clinical Status code in the Clinical Status Library
    mmReportDrillPricingRegion = 109                 ' to display the Sim Price by Pricing Region
    mmReportDrillTaxRateExemption = 110              ' drill down to Tax Rate Maintenance exemption from the library
    mmReportDrillConcurrency = 111                   ' Clinical Concurrency
End Enum

''' <summary>
''' Values run 1 to 32 without gaps. An unset ReportFields holds 0, which names no field.
''' </summary>
Public Enum ReportFields
    mmReportPracticeID = 1
    mmReportSourceType = 2
    mmReportDrillExtraData = 3
    mmReportPracticeName = 4
    mmReportLocationName = 5
    mmReportSourceID = 6
    mmReportPersonID = 7
    mmReportGuarType = 8
    mmReportTaskSourceType = 9 ' New Task Enhancement
    mmReportTaskSource1 = 10 ' New Task Enhancement
    mmReportTaskSource2 = 11 ' New Task Enhancement
    mmReportTaskSource3 = 12
    mmReportOneToMany = 13
    mmReportControlBreak = 14               ' Default drill down reports for data from one to many relationships
    mmReportAllergyTypeID = 15
    mmReportExtSystemID = 16                ' Lab Integration - Ext System ID
    mmReportUserImageID = 17                ' Image url
    mmReportAllergyTypeDesc = 18                ' Allergy Type Desc
    mmReportMedicationGroups = 19           ' user group
    mmReportDIReportType = 20               ' Data Integrity Report drill-down
    mmReportDIErrorType = 21               ' Data Integrity Report drill-down
    mmReportWaitlistID = 22
    mmReportApptDate = 23
    mmReportURL = 24
    mmReportCOB = 25
    mmReportClaimErrorSev = 26
    mmReportClaimNbr = 27
    mmReportProcessDate = 28
    mmReportTranAmt = 29 ' report field for Invoice Details Charge Liability Movement
    mmReportTaskSubGrp1ID = 30                 ' Global Task Authorization by Sub Group 1
    mmReportTaskSubGrp2ID = 31                 ' Global Task Authorization by Sub Group 2
    mmReportLocationID = 32
End Enum

''' <summary>
''' Values run 1 to 53 without gaps. An unset ReportFilterFields holds 0, which names no filter.
''' </summary>
Public Enum ReportFilterFields
    mmDateFilter = 1
    mmTransSourceFilter = 2
    mmTransStatusFilter = 3
    mmChargeAgeFilter = 4
    mmUnpostedTransFilter = 5
    mmUnappliedTransFilter = 6
    mmCancelledApptsFilter = 7
    mmAggregateFilter = 8
    mmSingleDateFilter = 9
    mmBadDebtFilter = 10
    mmAgingDateFilter = 11
    mmIndicatorFilter = 12
    mmApptStatusFilter = 13
    mmNameRangeFilter = 14
    mmSpecialSingleDateFilter = 15
    mmIDFilter = 16
    mmEventSourceTypeFilter = 17 ' Event Records By Source Type Value For Tasks ResultsSets
    mmAsOfDateRangeFilter = 18
    mmEligRefStatusFilter = 19
    mmEligRefTypeFilter = 20
    mmTabFilter = 21
    mmSingleCheckBoxFilter = 22
    mmRequestStatusFilter = 23
    mmCOBFilter = 24
    mmMediaTypeFilter = 25
    mmStatementFilter = 26
    mmPrimaryEmpFilter = 27
    mmAgingDateInvoiceFilter = 28
    mmPrimEncRateBillStatusFilter = 29
    mmSecEncRateBillStatusFilter = 30
    mmPayerTypeFilter = 31
    mmClaimStatusCatDescFilter = 32
    mmClaimStatusCodeDescFilter = 33
    mmWaitlistStatusFilter = 34
    mmProvPrefNameFilter = 35
    mmNoEncounterDaysFilter = 36
    mmBchStatusFilter = 37
    mmNumberFilter = 38
    mmUnappliedTransOnlyFilter = 39 ' Unapplied Only checkbox on Accounts Receivable Age by Transaction Detail report
    mmTimeRangeFilter = 40
    mmProviderSigStatusFilter = 41
    mmContractFilter = 42   ' Written/Mod Orders filter
    mmPatientInsuranceFilter = 43 ' Restrict orders upon active insurance
    mmBookedFromNextMD = 44
    mmInProgressFilter = 45
    mmInProgressFilterWithOnly = 46
    mmEligRefRespStatusFilter = 47
    mmItemTypeFilter = 48 ' Item Type as Filter and Field
    mmSecurityItemTypeFilter = 49 ' Data Access Filter Type based on Item Type Setup (Library)
    mmEligRefReconTypeFilter = 50 ' Recon Type filter for Recon Report
    mmEligRefReconRespStatusFilter = 51 ' Recon Status filter for Recon Report
    mmClaimStatusCodeFilter = 52
    mmClaimStatusCategoryCodeFilter = 53
End Enum

''' <summary>
''' These are single choices, not flags. mmReportSum Or mmReportCount = 1 Or 2 = 3, which is
''' mmReportAverage, so a sum together with a count has its own member, mmReportSumCount (4).
''' </summary>
Public Enum ReportTotals
    mmReportSum = 1
    mmReportCount = 2
    mmReportAverage = 3
    mmReportSumCount = 4
    mmReportSumColumns = 5
End Enum

''' <summary>
''' Values run 1 to 8. An unset ReportHeader holds 0, which names no header part.
''' </summary>
Public Enum ReportHeader
    mmReportHdrMainTitle = 1
    mmReportHdrReportTitle = 2
    mmReportHdrSubTitle = 3
    mmReportHdrPrepDate = 4
    mmReportHdrPageNum = 5
    mmReportHdrPractice = 6
    mmReportHdrLogo = 7        ' Corporate Logos
    mmReportAddendumLines = 8
End Enum

''' <summary>
''' Values run 1 to 3. An unset ReportFooter holds 0, which names no footer part.
''' </summary>
Public Enum ReportFooter
    mmReportFootFreeForm = 1
    mmReportFootPrepDate = 2
    mmReportFootPageNum = 3
End Enum

''' <summary>
''' Value 9 is unassigned, between mmPatientTypeTempTbl (8) and mmCPT4TempTbl (10). Values after
''' that run without gaps to 115. Enum.IsDefined returns False for 9, and a new member should
''' take 9 or 116 so no value is reused.
''' </summary>
Public Enum ReportTempTbls
    mmCustomTempTbl = 1
    mmAttendPhysTempTbl = 2
    mmResourceTempTbl = 3
    mmEventTempTbl = 4
    mmCategoryTempTbl = 5
    mmPracticeTempTbl = 6
    mmFinancialClsTempTbl = 7
    mmPatientTypeTempTbl = 8
    mmCPT4TempTbl = 10
    mmTransCodeTempTbl = 11
    mmLocationTempTbl = 12
    mmPayerTempTbl = 13
    mmSimLibTempTbl = 14
    mmAdjTransCodeTempTbl = 15
    mmPayTransCodeTempTbl = 16
    mmRefTransCodeTempTbl = 17
    mmReferPhysTempTbl = 18
    mmDiagLibTempTbl = 19
    mmContractLibTempTbl = 20
    mmPrimaryCarePhysTempTbl = 21
    mmPatientRecallTempTbl = 22
    mmSIMTempTbl = 23
    mmPatientNameTempTbl = 24
    mmAccountNameTempTbl = 25
    mmUserNameTempTbl = 26
    mmSigEventsMsgTempTbl = 27     ' Significant Events Message
    mmRespPayerTempTbl = 28
    mmRoleTempTbl = 29
    mmPayerNameTempTbl = 30
    mmSIMExceptionsTempTbl = 31    ' SIM Exceptions Drill Down
    mmContractExceptionsTempTbl = 32  ' Contract Exceptions Drill Down
    mmContractsTempTbl = 33
    mmTaskTypeTempTbl = 34         ' New Task Enhancement
    mmTaskStatusTempTbl = 35       ' New Task Enhancement
    mmTaskPriorityTempTbl = 36     ' New Task Enhancement
    mmTaskAssignedToTempTbl = 37   ' New Task Enhancement
    mmTaskSourceTypeTempTbl = 38   ' New Task Enhancement
    mmTaskCompletedByTempTbl = 39  ' New Task Enhancement
    mmDiagCodeTempTbl = 40         ' DX Sub grouping
    mmLocationSubgrouping1TempTbl = 41
    mmLocationSubgrouping2TempTbl = 42
    mmProviderSubgrouping1TempTbl = 43
    mmProviderSubgrouping2TempTbl = 44
    mmReasonCodesTempTbl = 45      ' Reason Code Transactions
    mmReasonCodeLibTempTbl = 46
    mmPOSLibTempTbl = 47                       ' Place of service drill down on library
    mmPatientStatusTempTbl = 48                ' A/R by patient status
    mmReasonCodesTransTempTbl = 49
    mmSlidingFeeTempTbl = 50
    mmTOSLibTempTbl = 51                            ' Type of service
    mmClaimEditLibTempTbl = 52                      ' Claim Edits
    mmSubmitterProfileLibTempTbl = 53
    mmClaimPrintingLibTempTbl = 54                  ' Claim Printing
    mmAllergyTypesTempTbl = 55                      ' Allergy Library
    mmClaimFormCodeTempTbl = 56
    mmClaimTypeTempTbl = 57
    mmClaimFormTempTbl = 58
    ''' <summary>
    ''' Visual Basic identifiers are case-insensitive, so mmEmployerTempTbl in other code
    ''' resolves to this member. Adding a member that differs from it only in case would not
    ''' compile.
    ''' </summary>
    mmemployertemptbl = 59                         ' Report grid binding on referral and prior auth reports
    mmEmployeeStatusTempTbl = 60
    mmOccupationTempTbl = 61
    mmPayerSubGrouping1TempTbl = 62
    mmPayerSubGrouping2TempTbl = 63
    mmDepartmentTempTbl = 64
    mmMidLevelTempTbl = 65
    mmPatProvTempTbl = 66
    mmMrktTempTbl = 67
    mmCreatedByTempTbl = 68
    mmModifiedByTempTbl = 69
    mmPostedByTempTbl = 70
    mmScannedByTempTbl = 71
    mmSlidingFeeDetailTempTbl = 72
    mmRemitProfileTempTbl = 73
    mmReasonCodeSubgrouping1TempTbl = 74
    mmReasonCodeSubgrouping2TempTbl = 75
    mmAnesModLibTempTbl = 76
    mmUDSSchoolBasedHealthCenter = 77
    mmUDSTribalAffiliation = 78
    mmUDSMigrantWorkerStatus = 79
    mmUDSRace = 80
    mmUDSHomelessStatus = 81
    mmUDSBloodQuantum = 82
    mmUDSLanguageBarrier = 83
    mmUDSEthnicity = 84
    mmUDSIHSEligStatus = 85
    mmUDSPublicHousePriCare = 86
    mmUDSVeteranStatus = 87
    mmUDSTribalClassification = 88
    mmUDSPrimaryMedCov = 89
    mmUDSDescendancy = 90
    mmZipCode = 91
    mmPayerSecNameTempTbl = 92               ' Secondary Payer drill down support
    mmPayerTertNameTempTbl = 93              ' Tertiary Payer drill down support
    mmEncRateDepartmentTempTbl = 94
    mmEncRateSIMTempTbl = 95
    mmEncRateFinClassTempTbl = 96
    mmEncRatePayerTempTbl = 97
    mmSupervisingPhysTempTbl = 98           ' Supervising Physician
    mmProviderSpecialtyTempTbl = 99         ' Provider Specialty
    mmTaskApprovalTempTbl = 100         ' Task Approval in Task Library report
    mmPrefLocationsTempTbl = 101 ' Pref Locations in Registration Preference
    mmProviderLicenseTempTbl = 102
    mmRecalcResultMessageTempTbl = 103 ' recalc result messages report
    mmDiagCodeSubGrp1TempTbl = 104      ' Diag Sub 1 for the diag code drill down ID
    mmDiagCodeSubGrp2TempTbl = 105      ' Diag Sub 2 for the diag code drill down ID
    mmDiagCatTempTbl = 106
    mmTaskSubGrouping1TempTbl = 107             ' Task Sub Group ID
    mmTaskSubGrouping2TempTbl = 108             ' Task Sub Group ID
    mmTaskApprovalActionStatusTempTbl = 109
    mmGnrlDiag1TempTbl = 110 ' General Diag Sub 1 for the diag code drill down ID
    mmGnrlDiag2TempTbl = 111
    mmGnrlDiag3TempTbl = 112
    mmSimPriceTemplateLibTempTbl = 113 ' drill down on Sim Price Template
    mmMDAnesProvTempTbl = 114 ' Supervising Phys report
    mmEncMDAnesProvTempTbl = 115 ' Supervising Phys report
    ' Another version's names (229 ReportsFilter).
    eTLLocationGroupings1 = mmLocationSubgrouping1TempTbl
    eTLLocationGroupings2 = mmLocationSubgrouping2TempTbl
    eTLProviderGroupings1 = mmProviderSubgrouping1TempTbl
    eTLProviderGroupings2 = mmProviderSubgrouping2TempTbl
    eTLPayerGroupings1 = mmPayerSubGrouping1TempTbl
    eTLPayerGroupings2 = mmPayerSubGrouping2TempTbl
    eTLReasonGroupings1 = mmReasonCodeSubgrouping1TempTbl
    eTLReasonGroupings2 = mmReasonCodeSubgrouping2TempTbl
    eTLTaskGroupings1 = mmTaskSubGrouping1TempTbl
    eTLTaskGroupings2 = mmTaskSubGrouping2TempTbl
End Enum

''' <summary>
''' mmReportUnspecified is 1, not 0. An unset ReportTypes therefore holds 0, which is neither
''' mmReportUnspecified nor any other member. Code that relies on the Unspecified case has to
''' assign it explicitly.
''' </summary>
Public Enum ReportTypes
    mmReportUnspecified = 1
    mmReportATB = 2
    mmReportAcctRec = 3
    mmReportSched = 4
    mmReportDaily = 5
    mmReportMonthly = 6
    mmReportGeneral = 7
    mmReportSystem = 8
    mmReportBadDebt = 9
    mmReportMstrFile = 10
    mmReportCollection = 11
    mmReportClaimStatus = 12
    mmReportBatchDetails = 13
    mmReportWaitList = 14
    mmReportTasks = 15
    mmReportAddressChange = 16        ' Address Management Reports
    mmReportElecRemit = 17            ' Posting and Calculation Reports
    mmReportSimContractLib = 18        ' SIM/Contract Library Custom Report
    mmReportBatchListing = 19         ' Batch Listing Reports
    mmReportSIMGlobalUpdate = 20
    mmReportStatementRun = 21
    mmReportStatementLateFee = 22
    mmReportClaims = 23                ' Claim reports
    mmReportGeneralStatement = 24      ' General Statement
    mmReportAcknowledgement = 25
    mmReportOutsource = 26
    mmReportTransOverride = 27             ' Transaction Override Audit Report
    mmReportICS = 28                       ' ICS Reports
    mmReportElecRemitPatPay = 29   ' allows filtering by report type
    mmReportSIMRVUUpd = 30
    mmReportContractGlobalUpd = 31
    mmReportClaimElecSend = 32       ' Claim Send Report
    mmReportBudgetStatementRun = 33     ' Budget Statement Run Log
    mmReportBadAddress = 34        ' Patient Address Change report
    mmReportCHC = 35             ' Change Healthcare CHC Changes
    mmReportReverseAADJ = 36        ' Allow adjustments for Secondary Payer
    mmReportAdvSIMLibUpdate = 37    ' remove special characters from CDM Description
    mmReportConvertInProgress = 38  ' Convert In Progress data report
    mmReportRentalInfo = 39 ' Rental Information report
    mmReportConvertInProgressShowFilter = 40
    mmReportChargeLiabilityMovement = 41    ' Report for Liability Movement
    mmReportAnesthesiaConcurrencyAudit = 42 ' Anesthesia Concurrency Audit Report
    ' The report snapshot loader's (010) names of another version's report types; no source gives their
    ' codes and no report sets them, so they take new values; report types are kept in a Byte, so from 201
    ' (a snapshot of another type is refused as unknown).
    FinancialReport = 201
    FinancialSummary = 202
    ARAnalysis = 203
    FormB = 204
    TransactionListing = 205
    InfoRecordListing = 206
    HospClaimsList = 207
    PhySummary = 208
    ProviderSummary = 209
    CdmCodeLookup = 210
    PlaybookListings = 211
    TaskReport = 212
    TaskApproval = 213
    GeneralListing = 214
    FileMaintenanceListing = 215
    ClaimsListing = 216
    SchedulingListing = 217
    AppointmentListing = 218
    ChargeListing = 219
    PaymentListing = 220
    AdjustmentListing = 221
    BatchListing = 222
    RecallListing = 223
    ReferralListing = 224
    EncounterListing = 225
    StatementListing = 226
    AlertSearch = 227
    TCMDueDate = 228
    AuditListing = 229
    EligibilityListing = 230
    DocumentListing = 231
    WorkflowListing = 232
    IcsListing = 233
    ' Another version's name (129 report listings): the master file listings.
    FileMaintenance = mmReportMstrFile
End Enum

' Data Integrity and Validation Reports
Public Enum DataIntegrityReportType
    ''' <summary>
    ''' An unset DataIntegrityReportType holds 0, which names no report kind. mmDIReportHistory
    ''' (3) and mmDIReportNonHistory (5) are separate values, not one value and its negation.
    ''' </summary>
    mmDIReportCharges = 1
    mmDIReportTransValidation = 2
    mmDIReportHistory = 3
    mmDIReportMiscellaneous = 4
    mmDIReportNonHistory = 5
    ' Another version's names (010 ReportDesigner): the charges report; the others have no source and take new values.
    Charges = mmDIReportCharges
    Encounters = 10001
    Appointments = 10002
    Persons = 10003
End Enum

' Data Integrity Report Errors
Public Enum DataIntegrityErrorMsg
    ''' <summary>
    ''' An unset DataIntegrityErrorMsg holds 0, which names no error kind.
    ''' </summary>
    mmDIErrorClaimWithoutEnc = 1
    mmDIErrorOrphanedCharge = 2
    mmDIErrorNoTransIDinTransactions = 3
    mmDIErrorNoTransIDinTransDetail = 4
    mmDIErrorNoSIMOverrideInd = 5
    mmDIErrorEncWithoutBilledDate = 6
    mmDIErrorOrphanedChart = 7
    mmDIErrorChargeEncPersonID = 8
    mmDIErrorNullProcessDatePostedCharge = 9
    mmDIErrorGuarNoRelationPatient = 10
    mmDIErrorUnpostedTranPostedBatch = 11
    mmDIErrorPostedTranUnpostedBatch = 12
    mmDIErrorProcessDatePostIndNotSet = 13
    mmDIErrorUnmatchingPostInd = 14
    ''' <summary>
    ''' mmDIErrorPersonPayerIDisNull (15) and mmDIErrorPersonPayerIDNull (17) are different
    ''' values. A Case for one does not match the other.
    ''' </summary>
    mmDIErrorPersonPayerIDisNull = 15
    mmDIErrorChargeRendering = 16
    mmDIErrorPersonPayerIDNull = 17
    mmDIErrorNoPersonPayerRecord = 18
    mmDIErrorNoPersonRecord = 19
    mmDIErrorOutOfBalanceSystemTran = 20
    mmDIErrorCOB1BucketNoPayer = 21
    mmDIErrorCOB2BucketNoPayer = 22
    mmDIErrorCOB3BucketNoPayer = 23
    mmDIErrorInvalidChargeLinkID = 24
    mmDIErrorChargeCPT4NotInMstr = 25
    ''' <summary>
    ''' Numbering jumps from 25 to 50, leaving 26 to 49 unassigned. Enum.IsDefined returns False
    ''' for those numbers. A new member placed in the gap keeps 50 to 53 unchanged, and
    ''' renumbering 50 to 53 would change the value behind each of these names.
    ''' </summary>
    mmDIErrorEncStatusToHistory = 50
    mmDIErrorEncChargeStatusNotMatch = 51           ' open Transaction with closed Encounter and closed charge
    mmDIErrorEncStatusNotHistory = 52
    mmDIErrorEncStatusToHistoryBucketsNotZero = 53
End Enum

''' <summary>
''' Values run 1 to 3. An unset ReportNegNumbers holds 0, which names no display style.
''' </summary>
Public Enum ReportNegNumbers
    mmReportOptNegNumNormal = 1
    mmReportOptNegNumParenth = 2
    mmReportOptNegNumTrail = 3
End Enum

''' <summary>
''' This has only one member, value 1. An unset ReportColorSchemes holds 0, which names no
''' scheme.
''' </summary>
Public Enum ReportColorSchemes
    mmReportClaimColorScheme = 1 ' Claim Error Severity Colors
End Enum

''' <summary>
''' This starts at 0, so an unset ReportAlignment defaults to mmReportAlignLeft. mmReportNoAlign
''' comes last, at 3, so a test of value &lt;= mmReportAlignRight covers the three real
''' alignments and excludes NoAlign.
''' </summary>
Public Enum ReportAlignment
    mmReportAlignLeft = 0
    mmReportAlignCenter = 1
    mmReportAlignRight = 2
    mmReportNoAlign = 3 ' for footer
End Enum
