''' <summary>
''' Two enumerations of Integer codes: AddRemoveStatus holds status codes and AddRemoveSearchMode
''' holds mode codes. In both enums, the later members are second names bound to earlier members, so
''' an alias and its target are one value. No comparison, Select Case or stored number can tell them
''' apart. After the first numbered block of AddRemoveSearchMode, only ngEncounterBasedInsurance,
''' Ops_Analyst, SetRaceOrder and the 2000xx members carry numbers of their own.
''' </summary>
Public Enum AddRemoveStatus
    ''' <summary>
    ''' Zero is the default of any unassigned AddRemoveStatus variable or field, so code that never
    ''' sets a status sees ngSearchUndefined.
    ''' </summary>
    ngSearchUndefined = 0
    ngSearchCancelled = 1
    ngSearchCompleted = 2
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    mmCmdOK = ngSearchCompleted
    ''' <summary>
    ''' Items_Added_Flag and Save have their own values, far above the three outcomes, so they never
    ''' collide with them; mmCmdOK is just ngSearchCompleted, that is 2.
    ''' </summary>
    Items_Added_Flag = 200001
    Save = 200002
End Enum

''' <summary>
''' Values are set explicitly and are neither contiguous nor ordered: 2, 4 and 151 have no member,
''' and ngLinkedVaccines (501) sits between 149 and 150. CType of an Integer with no member still
''' yields an AddRemoveSearchMode; only Enum.IsDefined reports it as undefined.
''' </summary>
Public Enum AddRemoveSearchMode
    ngUndefined = 0
    ngRendering = 1
    ngPatientStatus = 3
    ngServiceItems = 5
    ngServiceItemsForLib = 6
    ngMasterLists = 7
    ngRptMasterLists = 8
    ngICD9 = 9
    ngResources = 10
    ngEvents = 11
    ngCategories = 12
    ngPractices = 13
    ngRptRendering = 14
    ngLibrary = 15
    ngTransCode = 16
    ngRptTransCode = 17
    ngRptReferPhys = 18
    ngContract = 19
    ngRptPrimaryPhys = 20
    ngRptPatientRecall = 21
    ngRecallPlans = 22
    ngSIM = 23
    ngLocations = 24
    ngValidLocations = 25
    ngFinancialClass = 26
    ngPatientType = 27
    ngPayers = 28
    ngUserName = 29
    ngSigEventsMsg = 30
    ngSIMExceptions = 31
    ngContractExceptions = 32
    ngTaskType = 33
    ngTaskStatus = 34
    ngTaskPriority = 35
    ngTaskSourceType = 36
    ngDiag = 37
    ngTaskAssignedTo = 38
    ngLocationSubgrouping1 = 39
    ngLocationSubgrouping2 = 40
    ngProviderSubgrouping1 = 41
    ngProviderSubgrouping2 = 42
    ngReasonCodesDetail = 43
    ngReasonCodesTrans = 44
    ngSlidingFee = 45
    ngCPT4 = 46
    ngModifier = 47
    ngMedication = 48
    ngLabComponents = 49
    ngLabResultSequencing = 50
    ngICD9Category = 51
    ngCPT4Category = 52
    ngAllergyTypes = 53
    ngClaimFormCode = 54
    ngClaimTypeCode = 55
    ngClaimTemplateCode = 56
    ngUserLocations = 57
    ngUserPractices = 58
    ngUserEnterprises = 59
    ngAllRendering = 60
    ngEmployerCode = 61
    ngEmpStatusCode = 62
    ngOccupationCode = 63
    ngPayerSubgrouping1 = 64
    ngPayerSubgrouping2 = 65
    ngDepartment = 66
    ngFields = 67
    ngSchedulableLocations = 68
    ngHotKeys = 69
    ngMidLevelPhys = 70
    ngClaimStatusCode = 71
    ngAllLocations = 72
    ngProviderSpecialty = 73
    ngClaimCategoryCode = 74
    ngClaimStatusMsg = 75
    ngNoteTemplates = 76
    ngServiceItemsRpt = 77
    ngPatProv = 78
    ngSecurityGroupsSystem = 79
    ngAutoFlowItems = 80
    ngTaskWorkgroups = 81
    ngRelatedCases = 82
    ngPracticeUsers = 83
    ngTaskTypeNotHidden = 84
    ngMarketPlans = 85
    ngCaseContacts = 86
    ngCaseCategory = 87
    ngSlidingFeeDetail = 88
    ngICD9ProcCodes = 89
    ngRevenueCodes = 90
    ngServiceItemsWithSIMGroups = 91     'Service Items, Rental SIMs, and SIM Groups used within Library
    ngReasonCodeSubgrouping1 = 92
    ngReasonCodeSubgrouping2 = 93
    ngRptPayers = 94
    ngRptPracticeAccessPayers = 95
    ngRptMidLevelPhys = 96
    ngLabTestMstr = 97
    ngLabXMLCategories = 98
    ngLabAOEQuestions = 99
    ngLabTestFavorites = 100
    ngPushProviderTestFavorites = 101
    ngPracticeTestFavorites = 102
    ngLabTestFavoritesSpecialties = 103
    ngPayersOrderModule = 104
    ngCompendiumTestKey = 105
    ngComponentLoincCodes = 106
    ngRptUDSSchoolBasedHealthCenter = 107
    ngRptUDSTribalAffiliation = 108
    ngRptUDSMigrantWorkerStatus = 109
    ngRptUDSRace = 110
    ngRptUDSHomelessStatus = 111
    ngRptUDSBloodQuantum = 112
    ngRptUDSLanguageBarrier = 113
    ngRptUDSEthnicity = 114
    ngRptUDSIHSEligStatus = 115
    ngRptUDSPublicHousePriCare = 116
    ngRptUDSVeteranStatus = 117
    ngRptUDSTribalClassification = 118
    ngRptUDSPrimaryMedCov = 119
    ngRptUDSDescendancy = 120
    ngRptZipCode = 121
    ngEncRateFinancialClass = 122
    ngRptSupervisingPhys = 123
    ngLabAOEQuestionsTest = 124
    ngServiceItemsSpecimenSIMs = 125
    ngOrderTestSIM = 126
    ngSIMLibrary = 127
    ngStates = 128
    ngTaskApprovalProfileUsers = 129
    ngRentalSims = 130
    ngPreferredLocations = 131
    ngProcedureCodes = 132
    ngTransCodePayments = 133
    ngTransCodeAdjustments = 134
    ngTransCodeRefunds = 135
    ngPreferredLocationsOnly = 136
    ngTaskApprovalSourceType = 137
    ngRecalculateMessageResult = 138
    ngDiagSubGrp1 = 139
    ngDiagSubGrp2 = 140
    ngDiagCat = 141
    ngVaccineGroups = 142
    ngVaccineOrderSIM = 143
    ngPracticeImmVacFavorites = 144
    ngLabPerformingEntities = 145
    ngTaskSubgrouping1 = 146
    ngTaskSubgrouping2 = 147
    ngTaskApprovers = 148
    ngTaskApproverActionStatus = 149
    ''' <summary>
    ''' ngLinkedVaccines and the 50x members break the running sequence. A new numbered member needs
    ''' a value not already used anywhere in this enum, including 9401, 9801, 9942 and 200001 to
    ''' 200005, or it silently becomes an alias.
    ''' </summary>
    ngLinkedVaccines = 501
    ngLabLocPerformingEntities = 150
    ngRptMDAnesProv = 152
    ngRptEncMDAnesProv = 153
    ngMultipleRHIOs = 154
    ngOnlineForms = 155
    ngSIMGroups = 502
    ngCPT4ForVaccineBilling = 503
    ngSIMListForVaccineBilling = 504
    ngOrdersModuleAdminSIMSelection = 506
    ngRaceOrderSelection = 507
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngEncounterBasedInsurance = 9801
    ' Another version's names (229 ReportsFilter): each list tab opens the mode of the list that its tab type (134's
    ' ReportTempTbls) names; the rest have no list here.
    Provider_SubGroups_1 = ngProviderSubgrouping1
    ''' <summary>
    ''' Each alias takes its target's number, for example Provider_SubGroups_2 =
    ''' ngProviderSubgrouping2 = 42. Enum.ToString and Enum.GetName on a value with several names
    ''' may return any of them, so a displayed or persisted name can differ from the one written in
    ''' code; compare and store the number instead.
    ''' </summary>
    Provider_SubGroups_2 = ngProviderSubgrouping2
    PayerSubGroups1 = ngPayerSubgrouping1
    PayerSubGroups2 = ngPayerSubgrouping2
    Location_Subgroup_1 = ngLocationSubgrouping1
    Location_Subgroup_2 = ngLocationSubgrouping2
    Reason_Code_SubGroups_1 = ngReasonCodeSubgrouping1
    Reason_Code_SubGroups_2 = ngReasonCodeSubgrouping2
    SharedMtnTaskSubgroup1 = ngTaskSubgrouping1
    SharedMtnTaskSubgroup2 = ngTaskSubgrouping2
    ''' <summary>
    ''' Alias names need not match their target's name: Department is 43 (ngReasonCodesDetail),
    ''' while ngDepartment is 66 and is reached through HumanPayer; Revenue_Codes is 35
    ''' (ngTaskPriority), not ngRevenueCodes (90). Read the right-hand side to know which mode is
    ''' used.
    ''' </summary>
    Department = ngReasonCodesDetail
    Revenue_Codes = ngTaskPriority
    library = ngLibrary
    Contract = ngContract
    Accommodation_Contract_Type = ngRptUDSLanguageBarrier
    Analyst = ngFinancialClass
    AncillaryDepartment = ngPatientType
    BilledPaid_Code = ngClaimTemplateCode
    Blue_Cross_Service = ngRptUDSMigrantWorkerStatus
    BundleSpecialCodes = ngRecalculateMessageResult
    C_Account = ngReasonCodesTrans
    C_Account_Status = ngSlidingFee
    C_Coded_Status = ngSIMExceptions
    Chart_Subgroups = ngDiagCat
    Comp_Med_Roles = ngRptUDSTribalClassification
    DensityFlag = ngRptReferPhys
    Diag_Proc_Code = ngAllergyTypes
    Discount_Schedule = ngProviderSpecialty
    Facility = ngResources
    FacilityGroup = ngEvents
    FacilityGroupType = ngRptRendering
    FinancialContract = ngRptMDAnesProv
    Financial_Account_User = ngDiagSubGrp1
    GR_Contract = ngRptUDSIHSEligStatus
    GR_Type_Contract = ngRptUDSHomelessStatus
    GenericLookup = ngPractices
    GoalID = ngEmployerCode
    GoalSpecialCode = ngEmpStatusCode
    GoalUnitType = ngOccupationCode
    Guaranter_Insurance_Codes = ngClaimFormCode
    Guaranter_Visit_Bill = ngClaimTypeCode
    Guarantor = ngRptPrimaryPhys
    Guarantor_SubType = ngRptPatientRecall
    Guarantor_Type = ngSIM
    Guarantors = ngLocations
    Health_Plan_Label = ngRptUDSSchoolBasedHealthCenter
    Hospital_Date_Delay = ngRptUDSTribalAffiliation
    HumanPayer = ngDepartment
    HumanPayer_Contract = ngRptPayers
    Location_Lock = ngCategories
    Location_User = ngDiagSubGrp2
    Net_Revenue_Contract = ngRptUDSEthnicity
    Net_Revenue_Contract_Type = ngRptUDSBloodQuantum
    Non_Covered_Reason = ngMarketPlans
    Occurrence_Codes = ngSlidingFeeDetail
    ''' <summary>
    ''' Ops_Analyst has a number of its own, 9942, which no other member uses, so it is the one name
    ''' in this block that is not a second name for another mode.
    ''' </summary>
    Ops_Analyst = 9942
    Payor_Contract = ngUserName
    Payors = ngPatientStatus
    Pcs_Blue_Cross_Service = ngRptUDSPrimaryMedCov
    PermitNDC = ngTaskApproverActionStatus
    Provider = ngSigEventsMsg
    ProviderType = ngTaskAssignedTo
    Rate_Type_Modifier = ngRptMidLevelPhys
    Rate_Type_Schedule = ngRptSupervisingPhys
    Relation_Codes = ngTaskStatus
    Risk_Pool_Account_Group = ngRptUDSDescendancy
    Risk_Pool_Contract = ngRptZipCode
    ScreenContract = ngRptEncMDAnesProv
    Stop_Loss_Contract_Type = ngRptUDSRace
    TaskApprovalStatus = ngTaskApprovalSourceType
    TaxCode = ngEncRateFinancialClass
    Transaction_Type = ngTaskType
    UBConditionCodes = ngPatProv
    Ucc_Contract = ngRptUDSVeteranStatus
    Ucc_Provider = ngRptUDSPublicHousePriCare
    User = ngDiag
    billing_Codes = ngTransCode
    financial = ngRptTransCode
    recordstatus = ngTaskSourceType
    tdl_codes = ngContractExceptions
    ' Person lookup (094): names its screens use.
    SetRaceOrder = 9401
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    ImmunizationVaccineOrder = 200001
    ''' <summary>
    ''' These five, starting at ImmunizationVaccineOrder, run 200001 to 200005. AddRemoveStatus uses
    ''' 200001 and 200002 too, but as separate enum types the two only meet if code converts through
    ''' Integer.
    ''' </summary>
    PreferredRHIOs = 200002
    Test_Search = 200003
    gclRCHMultiRHIOLst = 200004
    mmModeEntities = 200005
End Enum
