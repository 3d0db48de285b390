' Report filter enums the form reads and no part declares (own gaps of this part).
' epmFilterTypes: the filter-table type byte of a report's temp table; a member takes the value of the
' 134 ReportTempTbls member for the same table, the rest (no such table there) take 210 and up. The
' library lists that the filter list loader (frmReportFilter.7) reads from library_mstr (types 14, 113, 52,
' 53, 73, 54, 19, 46, 47, 51, in its order) are the members that the "Libraries" column setup names, in its
' order (which name stood for which library is not known; the setup treats them alike).
Public Enum epmFilterTypes As Byte
    edrReportingPhysicians = 2
    Resource = 3
    EventFilter = 4
    CategoryFilter = 5
    PracticeFilter = 6
    FinancialClassesFilter = 7
    PatientTypesFilter = 8
    TransCodes = 11
    LocationFilter = 12
    Payers = 13
    AdjustmentTransCodes = 15
    PaymentTransCodes = 16
    RefundTransCodes = 17
    edrRefPhysicians = 18
    ContractLibraries = 20
    PrimaryPhysician = 21
    RecallPlans = 22
    SimFilter = 23
    PatientFilter = 24
    SignificantEventFilter = 27
    ResponsiblePayers = 28
    PrimaryPayers = 30
    SimExceptionsFilter = 31
    ContractExceptionsFilter = 32
    TaskTypeFilter = 34
    TaskStatusFilter = 35
    TaskPriorityFilter = 36
    AssignedToFilter = 37
    TaskSourceTypeFilter = 38
    CompletedByFilter = 39
    DiagnosisCodes = 40
    LocSubgrp1 = 41
    LocSubgrp2 = 42
    ProvSubgrp1 = 43
    ProvSubgrp2 = 44
    PatientStatusFilter = 48
    SlidingFeeSchedules = 50
    AllergyTypes = 55
    ClaimTypeFilter = 57
    ClaimFormFilter = 58
    EmployerFilter = 59
    EmployeeStatusFilter = 60
    OccupationFilter = 61
    PrimPayers2Subgrp1 = 62
    PrimPayers2Subgrp2 = 63
    DepartmentFilter = 64
    MidLevelPhysicians = 65
    PatientProvidersFilter = 66
    MarketingPlanType = 67
    CreatedByFilter = 68
    ModifiedByFilter = 69
    PostedByFilter = 70
    ScannedByFilter = 71
    RcSubgrp1 = 74
    RcSubgrp2 = 75
    SchoolBasedHealthCenterFilter = 77
    TribalAffiliationFilter = 78
    MigrantWorkerStatusFilter = 79
    RaceFilter = 80
    HomelessStatusFilter = 81
    BloodQuantumFilter = 82
    LanguageBarrierFilter = 83
    EthnicityFilter = 84
    IHSEligibilityFilter = 85
    PublicHousingPrimaryCareFilter = 86
    VeteranStatusFilter = 87
    TribalClassificationFilter = 88
    PrimaryMedicalCoverageFilter = 89
    DescendancyFilter = 90
    PatientDemoZipCodeFilter = 91
    SecPayers = 92
    TetPayers = 93
    EncRateDepartmentFilter = 94
    EncRateServiceItems = 95
    EncRateFinancialClassesFilter = 96
    EncRatePrimaryPayers = 97
    SupervisingPhysicians = 98
    ProviderSpecialty = 99
    ApproverFilter = 100
    ProviderLicence = 102
    RecalcMessageFilter = 103
    Diag1Subgrp = 104
    Diag2Subgrp = 105
    DiagnosisCategory = 106
    TasksSubgrp1 = 107
    TasksSubgrp2 = 108
    TaskApprovalFilter = 109
    Diagnosis1Codes = 110
    Diagnosis2Codes = 111
    Diagnosis3Codes = 112
    MdaProviders = 114
    AutoLetterClaimFilter = 211
    BrcAppealsEvent = 212
    BrcFollowupLetters = 73
    BrcInitialLetters = 54
    BrcLetters = 113
    BrcMiscLetters = 19
    BrcReports = 52
    BrcReviewEvent = 53
    CpReasonCodes = 49
    CreatorFilter = 26
    DenReasonCodes = 45
    EobCommentLibraries = 47
    EobPrintLibraries = 46
    EobTranCommentLibraries = 51
    FinancialAssistCodes = 72
    GuarantorFilter = 226
    PayPrCodeFrom = 227
    PrintPrevLibraries = 14
    ProviderTitle = 229
    TransCodeMessageLibraries = 230
End Enum
' MMEnumClippedDataTypes: a column's data type, the values the form's own comments give
' (frmReportFilter.24.vb), the same as 134 ReportFilterType.
Public Enum MMEnumClippedDataTypes
    mmTypeClippedDateTime = 2
    mmTypeClippedNumeric = 3
    mmTypeClippedBool = 4
    mmTypeClippedMoney = 5
    mmTypeClippedCharacter = 6
    mmTypeClippedDeciml = 7
    mmTypeClippedDateAndTime = 9
End Enum

' FilterDataTypes: a filter field's DataType, the codes the form's own Select Case handles the same
' fields under (frmReportFilter.20.vb/.21.vb); Bool and Contract have no such code there.
Public Enum FilterDataTypes
    mmeDate = 1
    mmeNumeric = 4
    mmeSDate = 9
    mmeChar = 14
    mmeDateTime = 18
    mmePeriodLen = 36
    mmeMoney = 38
    mmeTime = 40
    mmeBool = 201
    mmeContract = 202
End Enum

' FilterTypes: kinds of column filter the column list tests (no such kinds in 134 ReportFilterType).
Public Enum FilterTypes
    eNumericSimpleFilter = 101
    eNumericRangeFilter = 102
    eNumericSpecificFilter = 103
    eBooleanNOTFilter = 104
    eUserFilter = 105
End Enum

' NGEPMReportColumnTypes: a column's kind (rate column).
Public Enum NGEPMReportColumnTypes
    NGEPMRRATECOLUMN = 101
End Enum
