' The temp-table types (BelraVo.TempTblType, and MITAREXRptFilterFields.TabType of the filters
' joined to a table) that the financial report setups name by names no part declares. The host
' reads them as 134 ReportTempTbls codes (6 practices, 12 locations, 1 the report's own rows). Each
' value is the type the other setups of this part give the table of the same key (the
' GetRptTempTableName code, e.g. "LO" 12, "L1" 41, "A1" 62), or, where none does, the
' ReportTempTbls code of what the filters join the table on.

''' <summary>modInsAging.vb.</summary>
Friend Enum RptTempTableType
    mmTransientType = 1
    mmFinancialClassType = 7
    mmPracticeType = 6
    mmProviderType = 2
    mmPayerTypeFromPayments = 13
    mmLocationType = 12
    mmPayerSubgroup1 = 41
    mmPayerSubgroup2 = 42
    mmServiceSubgroup1 = 43
    mmServiceSubgroup2 = 44
    mmDiagnosisType = 40
    mmProviderSubgroup1 = 62
    mmProviderSubgroup2 = 63
    mmSrvcItemType = 23
    mmMarketingPlanType = 67
    mmPatientStatusType = 48
    mmSlidingFeeType = 72
    mmSupervisingProvider = 98
    mmDiagnosisSubgroup1 = 104
    mmDiagnosisSubgroup2 = 105
    mmDiagnosisCategory = 106
    mmReferralProvType = 18
End Enum

''' <summary>modEncounter.2.vb; the UDS tables by the column their filters join on (77 to 91).</summary>
Friend Enum TempTableList
    FT = 1
    RE = 2
    PT = 8
    FC = 7
    PY = 13
    LO = 12
    PR = 6
    L1 = 41
    L2 = 42
    P1 = 43
    P2 = 44
    A1 = 62
    A2 = 63
    MP = 67
    RF = 18
    US = 77
    UT = 78
    UW = 79
    UR = 80
    UH = 81
    UB = 82
    UL = 83
    UE = 84
    UI = 85
    UP = 86
    UV = 87
    UC = 88
    UM = 89
    UD = 90
    ZI = 91
End Enum

''' <summary>modActDtl.2.vb; the secondary and tertiary payer tables take 92 and 93.</summary>
Friend Enum TempTableType
    FinTransView = 1
    AttendProvNames = 2
    Payers = 13
    FinClasses = 7
    Locations = 12
    Practice = 6
    ListOne = 41
    ListTwo = 42
    PatListOne = 43
    PatListTwo = 44
    DiagCodes = 40
    UserVisits = 26
    ServiceItems = 23
    SlidingFeeActionLog = 72
    ListThree = 92
    ListFour = 93
    DListOne = 104
    DListTwo = 105
    DListThree = 106
    RefProvUpins = 18
End Enum

''' <summary>modColFup.vb.</summary>
Friend Enum TempTableTypes
    FinancialSQL = 1
    PatientType = 8
    FinancialClass = 7
    Payer = 13
    Location = 12
    Provider = 2
    Practice = 6
    FinancialLevel1Provider = 41
    FinancialLevel2Provider = 42
    FinancialPayer1 = 43
    FinancialPayer2 = 44
    OSCAAgingBuckets = 62
    OSCAAgingBuckets2 = 63
End Enum

''' <summary>modAnesContractAnalysis.vb; the specialty table takes 99 (provider specialty).</summary>
Friend Enum MITAREXRptTempTableTypes
    rpttemptablechrgs = 1
    rpttemptableap = 2
    rpttemptablelo = 12
    rpttemptablecp = 6
    RPTTEMPTABLETYPE_SI = 23
    RPTTEMPTABLETYPE_PM = 13
    RPTTEMPTABLETYPE_L1 = 41
    RPTTEMPTABLETYPE_L2 = 42
    RPTTEMPTABLETYPE_P1 = 43
    RPTTEMPTABLETYPE_P2 = 44
    RPTTempTableType_DG = 40
    RPTTempTableType_A1 = 62
    RPTTempTableType_A2 = 63
    RPTTempTableTypePS = 99
    RPTTempTableType_S1 = 104
    RPTTempTableType_S2 = 105
    RPTTempTableType_DC = 106
    rpttemptablerf = 18
End Enum

''' <summary>modOutsource.vb: the charges table of the report's own rows.</summary>
Friend Enum eTempTblType
    All = 1
End Enum

Partial Friend Module modReport
    ''' <summary>modMngCare.vb; the payers table is filled per practice (TempTblAll off) as "PR" is elsewhere.</summary>
    Friend Enum eTempTableType
        Transactions = 1
        AllProviders = 2
        FinancialClass = 7
        Payers = 6
        Subgrouping_one = 43
        Subgrouping_two = 44
    End Enum

    ''' <summary>The filter SQL type of each statement; every other setup sets 1.</summary>
    Friend Enum eFilterSQLType
        Standard = 1
    End Enum
End Module

Namespace Global.GalraNo.Epm.Components.Reports.TempTables
    ''' <summary>MITAREXRptFilterFields.TabType in modActDtl.4.vb; the users table takes 26.</summary>
    Friend Enum NGTableEnum
        PRACTICE = 6
        USER = 26
        LOCATION = 12
        ATTEND_PROV = 2
        SERV_ITEM = 23
        REFERR_PROV = 18
        DIAG = 40
        DIAGSUBGRP1 = 104
        DIAGSUBGRP2 = 105
        DIAGCATEGORY = 106
        FINACIALCLASS = 7
        PAYER = 13
        Player_Secondary = 92
        Player_Tertiary = 93
        SLIDING_FEE_TMP_TBL = 72
    End Enum
End Namespace
