' Step numbers (an index of the report's gacTransTS, or -1 for the final select gcTrans) and filter
' SQL types (134 ReportSQL codes, the host's gayFilterSQLType) that the financial report setups name by
' names no part declares. A column's SQLStatement lists the steps that fill it: each value below is the
' step of the same report whose SQL sets that column (where a column lists a base step and a second
' one, the base fills the ids and the second the description). Names whose step the report's own SQL
' does not settle are left out (see the part's report).

''' <summary>modAnesContractAnalysis.vb: column SQLStatement.</summary>
Friend Enum MITAREXReportStatments
    rptstmtcd = 20
    rptstmtpy = 21
    rptstmtfc = 22
    rptstmtap = 23
    rptstmtref = 24
    rptstmtpsc = 25
    rptstmtcb = 26
    rptstmtb = 27
    rptstmtsi = 28
    rptstmtapr = 29
    rptstmt1c = 30
    rptstmt2c = 31
    rptstmtpt = 32
    rptstmtsi1 = 36
    rptstmtsi2 = 37
    rptstmtsi3 = 38
    rptstmtli = 41
    rptstmtli1 = 74 ' adds the charge to what step 41 sums
    rptstmtts = 46
    rptstmtap1 = 53
    rptstmtap2 = 54
    rptstmtud1 = 55 ' fills the ud_demo ids the steps 56 to 65 and 84 to 87 describe
    rptstmtud1a = 56
    rptstmtud2 = 56
    rptstmtud3 = 57
    rptstmtud4 = 58
    rptstmtud5 = 59
    rptstmtud6 = 60
    rptstmtud7 = 61
    rptstmtud8 = 62
    rptstmtud9 = 63
    rptstmtud10 = 64
    rptstmtlos = 67
    rptstmtlosg = 69
    rptstmtpys1 = 70
    rptstmtsch = 71
    rptstmtlosg2 = 72
    rptstmtpy1 = 75
    rptstmtdi1 = 76
    rptstmtdi2 = 77
    rptstmtdi3 = 78
    rptstmtdi4 = 79
    rptstmtcln = 82
    rptstmtcln1 = 83 ' adds the charge to what step 82 sums
    rptstmtud11 = 84
    rptstmtud12 = 85
    rptstmtud13 = 86
    rptstmtud14 = 87
    rptstmtspc = 88
    rptstmtfam = 94
    rptstmtdsg1 = 99
    rptstmtdsg2 = 103
End Enum

''' <summary>modAnesContractAnalysis.vb: filter SQLStatement.</summary>
Friend Enum MITAREXFilterSQLTypes
    ' The charges insert (charges c, patient_encounter pe).
    rptfiltwhere = 2
    ' The transactions insert (transactions tr) that step 41 sums.
    rptfilttmpwhere = 40
    ' The final select over the charges table, whose columns these filters name.
    rptfiltwhereexists = -1
End Enum

''' <summary>modAnesContractAnalysis.vb: gayFilterSQLType.</summary>
Friend Enum MITAREXTransTSTypes
    rpttransql = 1
    ' Step 2 joins the encounter's primary payer (ReportSQL.mmReportEncounterPayerSQL).
    rpttransgo = 3
End Enum

''' <summary>modColFup.vb: gayFilterSQLType (step 2 encounters with a primary payer, step 3 without).</summary>
Friend Enum FilterSQLType
    AND_TYPE = 1
    JOIN_TYPE = 3
    NOT_EXISTS = 2
End Enum

''' <summary>modBalancing.vb: gayFilterSQLType of every step (ReportSQL.mmReportStandardSQL).</summary>
Friend Enum FilterSQLTypes
    Where = 1
End Enum

''' <summary>modOutsource.vb: gayFilterSQLType of every step (ReportSQL.mmReportStandardSQL).</summary>
Friend Enum eSQL
    WhereSQL = 1
End Enum

''' <summary>modInsAging.3.vb: column SQLStatement, steps of modInsAging.vb.</summary>
Friend Enum AppModules
    ATTENDING_PROVIDER = 12
    PAYER = 16
    SRC_TYPE = 33
    ADMIT_PROVIDER = 34
    CONSULTING1_PROVIDER = 35
    CONSULTING2_PROVIDER = 36
    REFERRING_PROVIDER = 37
    SUPERVISING_PROVIDER = 38
    ENC_RENDERING_PROV = 39
    DEPARTMENT = 40
    COMPONENT = 41
    ENC_DEPARTMENT = 42
    MODALITY = 43
    RENDERING_PROVIDER_SUBGROUP_1 = 44
    RENDERING_PROVIDER_SUBGROUP_2 = 45
    REIMBURSEMENT_ENC = 57
    ANESTHESIA = 59
    LOCATION = 60
    LOCATION_SUBGROUP_1 = 62
    ENC_CHARGE_STS = 63
    PAYER_SUBGROUP_1 = 64
    CHG_REFERRING = 65
    OUTSOURCE_AGENCY = 66
    LOCATION_SUBGROUP_2 = 67
    PATIENT_COUNTY = 68
    HOMELESS_STATUS = 69
    MIGRANT_WORKER_STATUS = 70
    LANGUAGE_BARRIER = 71
    PRIMARY_MED_COVERAGE = 72
    CPT_CODE_DIM = 73
    DOCUMENT_CONTXT = 74
    MARKETING = 78
    MARKETING_PLAN = 79
    PATIENT_TYPE = 83
    PATIENT_STATUS = 84
    PATIENT_STATUS_RSN_CHNG = 85
    MEDICAL_RECORD = 86
    ICD_TYPE = 87
    ICD_TYPE_2 = 88
    ICD_TYPE_3 = 89
    ICD_TYPE_4 = 90
    FAMILY_FINANCIAL = 91
    SLIDE_FEE_AMT = 92
    USER = 93
    CASE_EMP = 94
    AGENCY = 95
    ETHNICITY = 97
    TRIBAL_AFFILIATION = 98
    SCHOOL_HEALTH = 100
    PUBLIC_HOUSING_PRIMARY_CARE = 101
    VETERAN_STATUS = 102
    PLACE_OF_SERVICE = 105
    VALID_SF_CHECK = 106
    DESCENDANCY_STATUS = 107
    IHS_ELIG_STATUS = 108
    HEALTH_TRIBES = 109
    COMMUNITY_CODE = 110
    ENCOUNTER_HOMELESS_STATUS = 111
    PRIMARY_FAMILY_DENTAL_PROV_NAME = 112
    ENC_BALANCE = 113
    SECTION = 119 ' steps 119 to 121 set section_name in the order the column lists them
    USER_SECTION = 120
    PROV_SECTION = 121
    DIAGNOSIS_GROUP_1 = 126
    DIAGNOSIS_GROUP_1_2 = 127
    DIAGNOSIS_GROUP_1_3 = 128
    DIAGNOSIS_GROUP_1_4 = 129
    DIAGNOSIS_GROUP_2 = 130
    DIAGNOSIS_GROUP_2_2 = 131
    DIAGNOSIS_GROUP_2_3 = 132
    DIAGNOSIS_GROUP_2_4 = 133
    ' Steps 17 to 22 set the guarantor columns: 17, 19 and 21 for person guarantors (the only ones
    ' with day_phone), 18, 20 and 22 for employers; the columns list five of them in this order, so
    ' step 20 is named by none.
    GUARANTOR = 17
    GUAR_EMP = 18
    GUAR_SCHOOL = 19
    GUAR_STUD_RECORD = 21
    GUAR_ADDT_INFO = 22
    ' GetUpdateForFacility (step 61), race (96), BuildPovertyPctSQL (103), diag_cat to diag_cat_4 (138 to 141).
    LOCATION_FACILITY = 61
    RACE = 96
    POVERTY = 103
    DIAGNOSIS_CODE = 138
    DIAG_CAT_2 = 139
    DIAG_CAT_3 = 140
    DIAG_CAT_4 = 141
End Enum

''' <summary>gayFilterSQLType codes the setups name without an enum.</summary>
Friend Module FinancialReportSqlTypes
    ' modBatchPost: every step (ReportSQL.mmReportStandardSQL).
    Friend Const gcsFROM As Byte = 1
    ' modRsnCodeByTran: every step, and the inserts 3 (posted, no payer) and 4 (unposted, with payer)
    ' beside 2 = 15 (mmReportPostedEncounterPayerSQL) and 5 = 16 (mmReportUnPostedSelfPaySQL).
    Friend Const Union_All_Only As Byte = 1
    Friend Const Refund_Only As Byte = 17
    Friend Const Payments_Only As Byte = 14
End Module

''' <summary>
''' modEncounterRates.vb, which sets its columns and filters one by one: the report's own codes for
''' temp tables (as the other setups give the table of the same key), filter kinds (134
''' ReportFilterFields), steps (3 and 4 the primary and secondary inserts from patient_encounter,
''' 21 the one statement over the report table alone), date ranges (010's Today and Month-to-date)
''' and column codes (as the other setups set them on the same columns).
''' </summary>
Friend Enum RptEnum
    DateType_DOS = 1
    DateType_RangeOfMonths = 2
    TempTableType_FindClass = 1
    TempTableType_SECONDARY_PAYERS = 13
    TempTableType_PRACTICE_LOC = 12
    TempTableType_PRIMARY_PAYERS = 6
    TempTableType_EVENTS = 2
    Dates_DateWhere = 1
    DataType_Date = 1
    DataType_PrimErBillStatus = 29
    DataType_SecErBillStatus = 30
    DataType_PayerType = 31
    ReportLevels_Providers = 21
    FilterFields_FromClause = 3
    FilterFields_WhereClause = 4
    FilterFields_TempWhereClause = 21
    ' The fifth column of the final select (enc_timestamp), and its char(8) date format (170
    ' TransTypeFormat.mmFormatDateChar8).
    Enc_Timestamp = 5
    FormatColumn_DateYYYYMMDD = 13
    FilterList_None = 6
    FilterList_Text = 1
    FilterList_Date = 2
    FilterList_Currency = 5
    Description = 4
    LOCATION_NAME = 5
    HiddenNonKey = 6
    FormatColumn_Text = 9
    FormatColumn_DateWithTime = 39
    FormatColumn_TextCenter = 45
    FormatColumn_Currency2 = 67
    HORIZ_CENTER = 2
    SUM = 1
End Enum

''' <summary>
''' modColFup.vb: filter and column SQLStatement. Every filter is set once for each of the two
''' encounter inserts, 2 (joined to the primary payer) and 3 (encounters without one).
''' </summary>
Friend Enum ReportSQLStatement
    Charge_Join_SQL = 2
    Main_SQL = 3
    Descendancy_SQL = 44
    IHS_Elig_Status_SQL = 45
    Tribal_Class_Benefit_SQL = 46
    CommunityCode_SQL = 47
    Enc_Homeless_Status_SQL = 48
    PrimDentProv_SQL = 49
End Enum

''' <summary>modOutsource.vb: column SQLStatement.</summary>
Friend Enum eSqlStatement
    UDS_Descendancy = 71
    UDS_IHS_Elig_Status = 72
    UDS_Tribal_Class = 73
    Community_code = 74
    Prim_Dental_Prov_Desc = 76
End Enum

''' <summary>modInsAging.3.vb: the age columns, filled by step 104 of modInsAging.vb.</summary>
Friend Enum MMAppKeys
    AGING_AGE_GROUP_PRPTY = 104
End Enum

''' <summary>Step numbers the setups name without an enum.</summary>
Friend Module FinancialReportSqlStepConstants
    ' modRsnCodeByTran: filters on the filled work table (alias f) go to the final select.
    Friend Const BOTH_SQL As Short = -1
    ' modBudgetPrelist: step 2, the one statement over accounts_budget ab.
    Friend Const SimpleFilter As Short = 2
    ' modBatchPost: the transactions insert (step 2) takes the transaction-type filter; the name
    ' column is filled by steps 3 to 6 (person and employer guarantors, encounters and accounts).
    Friend Const gcsWHERE As Short = 2
    Friend Const gcsSELECT As String = "3,4,5,6"
End Module
