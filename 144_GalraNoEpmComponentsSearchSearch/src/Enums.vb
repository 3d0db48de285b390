''' <summary>
''' ngSearchUndefined is 0, the default of an unassigned AddRemoveStatus, so a status that is
''' never set reads as undefined rather than as cancelled or completed.
''' </summary>
Public Enum AddRemoveStatus
    ngSearchUndefined = 0
    ngSearchCancelled = 1
    ngSearchCompleted = 2
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    mmCmdOK = ngSearchCompleted
    Items_Added_Flag = 200001
    Save = 200002
End Enum

''' <summary>
''' Every member has an explicit value, and the set has gaps: 2, 4, 151 and 505 are unused, and
''' the last members jump to 501 and above. Don't treat the values as one dense range or use
''' them as array indexes. Give a new member an unused number rather than renumbering existing
''' ones.
''' </summary>
Public Enum AddRemoveSearchMode
    ''' <summary>
    ''' 0 is the default of an unassigned AddRemoveSearchMode, so a mode that is never set reads
    ''' as ngUndefined.
    ''' </summary>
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
    ''' This member is declared among the 140s but has the value 501. In a VB enum the assigned
    ''' number is the value, not the position, so ordering by value puts it after ngOnlineForms.
    ''' </summary>
    ngLinkedVaccines = 501
    ngLabLocPerformingEntities = 150
    ngRptMDAnesProv = 152
    ngRptEncMDAnesProv = 153
    ngMultipleRHIOs = 154
    ngOnlineForms = 155
    ''' <summary>
    ''' Members 501 to 507 form a separate block, and 505 is not assigned.
    ''' </summary>
    ngSIMGroups = 502
    ngCPT4ForVaccineBilling = 503
    ngSIMListForVaccineBilling = 504
    ngOrdersModuleAdminSIMSelection = 506
    ngRaceOrderSelection = 507
    ' Names the insurance screens (060 Insurance) use; no member above stands for them.
    ngEncounterBasedInsurance = 9801
    ' Another version's names (229 ReportsFilter); the list tabs of resources, rendering providers and payers take the
    ' report modes of those lists.
    Provider_SubGroups_1 = ngProviderSubgrouping1
    Provider_SubGroups_2 = ngProviderSubgrouping2
    PayerSubGroups1 = ngPayerSubgrouping1
    PayerSubGroups2 = ngPayerSubgrouping2
    Location_Subgroup_1 = ngLocationSubgrouping1
    Location_Subgroup_2 = ngLocationSubgrouping2
    Reason_Code_SubGroups_1 = ngReasonCodeSubgrouping1
    Reason_Code_SubGroups_2 = ngReasonCodeSubgrouping2
    SharedMtnTaskSubgroup1 = ngTaskSubgrouping1
    SharedMtnTaskSubgroup2 = ngTaskSubgrouping2
    Department = ngDepartment
    Revenue_Codes = ngRevenueCodes
    library = ngLibrary
    Contract = ngContract
    Accommodation_Contract_Type = 9901
    Analyst = 9902
    AncillaryDepartment = 9903
    BilledPaid_Code = 9904
    Blue_Cross_Service = 9905
    BundleSpecialCodes = 9906
    C_Account = 9907
    C_Account_Status = 9908
    C_Coded_Status = 9909
    Chart_Subgroups = 9910
    Comp_Med_Roles = 9911
    DensityFlag = 9912
    Diag_Proc_Code = 9913
    Discount_Schedule = 9914
    Facility = ngResources
    FacilityGroup = 9916
    FacilityGroupType = ngRptRendering
    FinancialContract = 9918
    Financial_Account_User = 9919
    GR_Contract = 9920
    GR_Type_Contract = 9921
    GenericLookup = 9922
    GoalID = 9923
    GoalSpecialCode = 9924
    GoalUnitType = 9925
    Guaranter_Insurance_Codes = 9926
    Guaranter_Visit_Bill = 9927
    Guarantor = 9928
    Guarantor_SubType = 9929
    Guarantor_Type = 9930
    Guarantors = 9931
    Health_Plan_Label = 9932
    Hospital_Date_Delay = 9933
    HumanPayer = 9934
    HumanPayer_Contract = ngRptPayers
    Location_Lock = 9936
    Location_User = 9937
    Net_Revenue_Contract = 9938
    Net_Revenue_Contract_Type = 9939
    Non_Covered_Reason = 9940
    Occurrence_Codes = 9941
    Ops_Analyst = 9942
    Payor_Contract = 9943
    Payors = 9944
    Pcs_Blue_Cross_Service = 9945
    PermitNDC = 9946
    Provider = 9947
    ProviderType = 9948
    Rate_Type_Modifier = 9949
    Rate_Type_Schedule = 9950
    Relation_Codes = 9951
    Risk_Pool_Account_Group = 9952
    Risk_Pool_Contract = 9953
    ScreenContract = 9954
    Stop_Loss_Contract_Type = 9955
    TaskApprovalStatus = 9956
    TaxCode = 9957
    Transaction_Type = 9958
    UBConditionCodes = 9959
    Ucc_Contract = 9960
    Ucc_Provider = 9961
    User = 9962
    billing_Codes = 9963
    financial = 9964
    recordstatus = 9965
    tdl_codes = 9966
    ' Person lookup (094): names its screens use.
    SetRaceOrder = 9401
    ' Preferences (200): names its screens use; the numbered ones have no counterpart above.
    ImmunizationVaccineOrder = 200001
    PreferredRHIOs = 200002
    Test_Search = 200003
    gclRCHMultiRHIOLst = 200004
    mmModeEntities = 200005
End Enum
