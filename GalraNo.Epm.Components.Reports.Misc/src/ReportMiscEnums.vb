''' <summary>
''' Temp-table types CreateRptTempTable builds (iType). Members with a ReportTempTbls counterpart
''' (the same table: its key column) take its value, the number the report definitions store in
''' TempTblType; the others have numbers of their own, above the ReportTempTbls range.
''' </summary>
Public Enum ListItemType
    dbReportAccountableDept = 150
    dbReportAccounts = 151
    dbReportAdjCodes = 152
    dbReportAgencyContracts = 153
    dbReportAgencyPracticeProviders = 154
    dbReportAgencyProviders = 155
    dbReportAllDenialCodes = 156
    dbReportAllDenialReasonCodes = ReportTempTbls.mmReasonCodesTransTempTbl
    dbReportAllLibraries = 158
    dbReportAllergyType = ReportTempTbls.mmAllergyTypesTempTbl
    dbReportAuthLetterCode = 159
    dbReportChargeLabel = 160
    dbReportClaimTypes = ReportTempTbls.mmClaimTypeTempTbl
    dbReportClientPayers = 161
    dbReportClientPrimPhys = 162
    dbReportClientProviders = 163
    dbReportClientsFacility4125 = 164
    dbReportCntrctMsgsExceptions = ReportTempTbls.mmContractExceptionsTempTbl
    dbReportCollectionPractices = 165
    dbReportCollectionUsers = 166
    dbReportContractGroupPayers = 167
    dbReportContractGroupProviders = 168
    dbReportContractPayers = 169
    dbReportContractProviders = 170
    dbReportContracts = ReportTempTbls.mmContractsTempTbl
    dbReportCrgMsgExceptions = ReportTempTbls.mmSIMExceptionsTempTbl
    dbReportCrgMsgs = 171
    dbReportCrgstatus = 172
    dbReportDenialActionCode = 173
    dbReportDenialCodes = 174
    dbReportDenialLetterCode = 175
    dbReportDenialReasonCodes = ReportTempTbls.mmReasonCodesTempTbl
    dbReportDepartments = ReportTempTbls.mmDepartmentTempTbl
    dbReportDiagCodeMap1 = 177
    dbReportDiagCodeMap2 = 178
    dbReportDiagCodeMap3 = 179
    dbReportDiagnosisCategories = ReportTempTbls.mmDiagCatTempTbl
    dbReportDiagnosisSubgroup1 = 180
    dbReportDiagnosisSubgroup2 = 181
    dbReportEmployeeStatus = ReportTempTbls.mmEmployeeStatusTempTbl
    dbReportEmployer = ReportTempTbls.mmemployertemptbl
    dbReportEthnicity = ReportTempTbls.mmUDSEthnicity
    dbReportEvent = ReportTempTbls.mmEventTempTbl
    dbReportEventCategory = ReportTempTbls.mmCategoryTempTbl
    dbReportFacilityBillFrmCodes = 182
    dbReportFinClasses = ReportTempTbls.mmFinancialClsTempTbl
    dbReportHL7Location = 183
    dbReportHL7MessageCode = 184
    dbReportICD9Code = 185
    dbReportInsOfficeMgrs = 186
    dbReportInsurance = 187
    dbReportLibrary = 188
    dbReportLocationSubgrouping1 = ReportTempTbls.mmLocationSubgrouping1TempTbl
    dbReportLocationSubgrouping2 = ReportTempTbls.mmLocationSubgrouping2TempTbl
    dbReportLocations = ReportTempTbls.mmLocationTempTbl
    dbReportMarketingPlan = 189
    dbReportMgrLeads = 190
    dbReportMkrtMgrLeads = 191
    dbReportMrktOfficeMgrs = 192
    dbReportOccupation = ReportTempTbls.mmOccupationTempTbl
    dbReportPatientDOB = ReportTempTbls.mmUDSDescendancy
    dbReportPatientStatus = ReportTempTbls.mmPatientStatusTempTbl
    dbReportPatientTypes = ReportTempTbls.mmPatientTypeTempTbl
    dbReportPayLabel = 193
    dbReportPayerSubgrouping1 = ReportTempTbls.mmPayerSubGrouping1TempTbl
    dbReportPayerSubgrouping2 = ReportTempTbls.mmPayerSubGrouping2TempTbl
    dbReportPayers = ReportTempTbls.mmPayerTempTbl
    dbReportPersons = 194
    dbReportPractices = ReportTempTbls.mmPracticeTempTbl
    dbReportPrimaryPayer = 195
    dbReportProviderSubgrouping1 = ReportTempTbls.mmProviderSubgrouping1TempTbl
    dbReportProviderSubgrouping2 = ReportTempTbls.mmProviderSubgrouping2TempTbl
    dbReportProviders = ReportTempTbls.mmAttendPhysTempTbl
    dbReportRace = ReportTempTbls.mmUDSRace
    dbReportReasonCode1 = ReportTempTbls.mmReasonCodeSubgrouping1TempTbl
    dbReportReasonCode2 = ReportTempTbls.mmReasonCodeSubgrouping2TempTbl
    dbReportReasonCodeNumeric = 197
    dbReportRecallPayers = 198
    dbReportRecallPlan = 199
    dbReportRejLetterCode = 200
    dbReportReservedProviders = 201
    dbReportResources = ReportTempTbls.mmResourceTempTbl
    dbReportSecondaryPayer = 202
    dbReportServiceItems = 203
    dbReportSlidingFee = ReportTempTbls.mmSlidingFeeTempTbl
    dbReportSlidingFeeDetail = ReportTempTbls.mmSlidingFeeDetailTempTbl
    dbReportSpecialty = ReportTempTbls.mmProviderSpecialtyTempTbl
    dbReportStatusChangedMsgs = 204
    dbReportStatusCode = 205
    dbReportTaskPriority = ReportTempTbls.mmTaskPriorityTempTbl
    dbReportTaskSourceType = ReportTempTbls.mmTaskSourceTypeTempTbl
    dbReportTaskStatus = ReportTempTbls.mmTaskStatusTempTbl
    dbReportTaskSubGrouping1 = ReportTempTbls.mmTaskSubGrouping1TempTbl
    dbReportTaskSubGrouping2 = ReportTempTbls.mmTaskSubGrouping2TempTbl
    dbReportTaskType = ReportTempTbls.mmTaskTypeTempTbl
    dbReportTransactions = 206
    dbReportUDSBloodQuantum = ReportTempTbls.mmUDSBloodQuantum
    dbReportUDSHomelessStatus = ReportTempTbls.mmUDSHomelessStatus
    dbReportUDSIHSEligStatus = ReportTempTbls.mmUDSIHSEligStatus
    dbReportUDSLanguageBarrier = ReportTempTbls.mmUDSLanguageBarrier
    dbReportUDSMigrantWorkerStatus = ReportTempTbls.mmUDSMigrantWorkerStatus
    dbReportUDSPubHsngPriCare = ReportTempTbls.mmUDSPublicHousePriCare
    dbReportUDSSchoolHlthCtr = ReportTempTbls.mmUDSSchoolBasedHealthCenter
    dbReportUDSTribalAffilation = ReportTempTbls.mmUDSTribalAffiliation
    dbReportUDSTribalClass = ReportTempTbls.mmUDSTribalClassification
    dbReportUDSVeteranStatus = ReportTempTbls.mmUDSVeteranStatus
    dbReportUserCollection = 207
    dbReportUserOfficeMgrs = 208
    dbReportXrefServiceItems = 209
    dbReportZipCodes = ReportTempTbls.mmZipCode
End Enum

''' <summary>
''' Codes the report run reads back from mcMisc.Process(DBLoadArray(...)): -1 rows read, -2 none.
''' </summary>
Public Enum ProcReturnCode
    Success = -1
    NoDBRows = -2
End Enum

''' <summary>
''' System report types ProcessSystemReport recognises (yType, a Byte); numbers of their own,
''' above the ReportTypes range.
''' </summary>
Public Enum ReportTypeID As Byte
    BenchmarkPeerSummary = 101
    BenchmarkPeerComparison = 102
    ODAExecLevelComp = 103
    ODAPatLevelComp = 104
    ODAPatLevelOut = 105
    ODADataAggregation = 106
    ODADataSegregation = 107
    ODAClinical = 108
    LoadReport = 109
    ODAGrantBenchmark = 110
    AddendumAddReport = 111
    ConvertR9Report = 112
    ODAAudit = 113
    ODAEOBADiagCodes = 114
    TransactionalDataLoadReport = 115
    ODAClinicalQuality = 116
    ODADashboards = 117
    QueueReportAllPractices = 118
    OutcomesDataAggregation = 119
    ' Another version's names (010 ReportDesigner): no source numbers them; unused Byte values (only
    ' uniqueness matters).
    ngAuditDoc = 243
    ngTransStatsUserDefined = 244
    ngCreatingTransStatusDoc = 245
    ngTempChargeAudit = 246
End Enum

''' <summary>
''' Column positions of the report type list (description, report_type_id, delete_ind).
''' </summary>
Public Enum TransTypeGeneral
    Description = 1
End Enum
