Imports GalraNo.Epm.Components.Odbc
' Report codes the general report setups name and no part declares. Each value is the number the
' report host reads for that property (134 ReportTempTbls for TempTblType and TabType, 134
' ReportAlignment for ColumnAlign, 170 TransTypeFormat for FormatCol, 134 ReportFilterType for a
' column's FilterType, 134 ReportFields for ColumnType, 134 ReportTotals for the total types, 134
' ReportFilterFields for a filter's DataType, 134 ReportSQL for FilterSQLType, 037
' DateComboSelections for a filter's DateType); where it comes from is noted on each member.
' Members marked "unique" have no source for their number: the value only needs to be unique,
' outside every host code of that property (Byte properties 201 up, Short properties 8201 up, as
' 82001 up does not fit them).

''' <summary>MITAREXReportColumns.ColumnType (data integrity history).</summary>
Friend Enum CTColType2ColumnType As Byte
    ceIgnore = 0                ' 134 ReportFields: 0 names no field
    ceDI_ErrorType = 21         ' 134 ReportFields.mmReportDIErrorType
End Enum

''' <summary>The report-type column value the data integrity history rows carry (selected as a literal and used as FilterColumn).</summary>
Friend Enum CTType2ColNo As Short
    ceRptType = 8393            ' unique
End Enum

''' <summary>MITAREXReportColumns.ColumnType (statement run).</summary>
Friend Enum ColumnTypeEnum As Byte
    COLTYPE_IGNORE = 0          ' 134 ReportFields: 0 names no field
    COLTYPE_PRACTICEID = 1      ' 134 ReportFields.mmReportPracticeID
    COLTYPE_ACCOUNTID = 201     ' unique
End Enum

''' <summary>The error-type codes the data integrity history report writes into its rows.</summary>
Friend Enum DataIntegrityErrorType As Short
    ceDI_Status_H_Non_Zero_Balance = 8394          ' unique
    ceDI_Status_B_Zero_Balance = 8395              ' unique
    ceDI_Status_Is_Diff_From_Chargs_AorH = 8396    ' unique
    ceDI_Status_B_Zero_Bal_Non_Zero_Bkts = 8397    ' unique
End Enum

''' <summary>MITAREXRptFilterFields.DataType (data maintenance audit log); 134 ReportFilterFields.</summary>
Friend Enum DataType As Short
    ePDTDateTime = 1            ' mmDateFilter
End Enum

''' <summary>Report FilterSQLType per statement (tasks); 134 ReportSQL.</summary>
Friend Enum DatabaseNativeDataTypes As Byte
    SQLChar = 1                 ' mmReportStandardSQL, as every report sets its statements
    SQLTinyInt = 1              ' mmReportStandardSQL
End Enum

''' <summary>
''' The temp tables of the task report (modTasks): BelraVo.TempTblType and, as text,
''' MITAREXRptFilterFields.TabType (the designer ties a filter to the table whose TempTblType
''' equals its TabType); 134 ReportTempTbls.
''' </summary>
Friend Enum Dissimilar As Byte
    FA = 1          ' mmCustomTempTbl: the report-rows table, as every report sets it
    PR = 6          ' mmPracticeTempTbl
    LO = 12         ' mmLocationTempTbl
    TT = 34         ' mmTaskTypeTempTbl
    ST = 35         ' mmTaskStatusTempTbl
    PI = 36         ' mmTaskPriorityTempTbl
    [AS] = 37       ' mmTaskAssignedToTempTbl
    TY = 38         ' mmTaskSourceTypeTempTbl (task_source_type)
    CB = 39         ' mmTaskCompletedByTempTbl (completed_by_user_id)
    AP = 100        ' mmTaskApprovalTempTbl
    PrefA = 109     ' mmTaskApprovalActionStatusTempTbl (approval_status_code, as its filter joins it)
    SF = 107        ' mmTaskSubGrouping1TempTbl
    SS = 108        ' mmTaskSubGrouping2TempTbl
End Enum

''' <summary>Report FilterSQLType per statement (statement run); 134 ReportSQL.</summary>
Friend Enum FilterSQLTypeEnum As Byte
    F_WhereSQL = 1              ' mmReportStandardSQL
End Enum

''' <summary>MITAREXReportColumns.FilterType (statement run); 134 ReportFilterType.</summary>
Friend Enum FilterTypeEnum As Byte
    F_DATE = 2                  ' mmReportDateType
    F_NUMERIC = 3               ' mmReportNumericType
    F_DOLLAR = 5                ' mmReportMoneyType
    F_CHAR = 6                  ' mmReportCharType
End Enum

''' <summary>MITAREXReportColumns.FilterType (tasks, eligibility referral); 134 ReportFilterType.</summary>
Friend Enum FilterTypes As Byte
    FTDateRange = 2             ' mmReportDateType
    FTNumeric = 3               ' mmReportNumericType
    FTGroupBy = 6               ' mmReportCharType
    FTRowFilter = 1             ' mmReportNoFilterType: not included in any drop downs
End Enum

''' <summary>MITAREXReportColumns.FormatCol (patient case); 170 TransTypeFormat.</summary>
Friend Enum FormatColTypes As Short
    SSN = 7                                     ' mmFormatSSNUM
    CombinedBusinessPhoneNumberAndExtension = 12 ' mmFormatPhoneWExt
    PhoneFormatingEnteredData = 5               ' mmFormatPhone
    YesNo = 29                                  ' mmFormatYesNo
    FirstInitialAndLastName = 8398              ' unique
    HcLtPrgNotesPreTxt = 8399                   ' unique
    PersonNbr = 8400                            ' unique
    PostGrid = 8401                             ' unique
    PracticeIDThenMedRecNbr = 8402              ' unique
    Time_HH_NN_SS = 8403                        ' unique
End Enum

''' <summary>MITAREXReportColumns.ColumnType (patient recall); 134 ReportFields.</summary>
Friend NotInheritable Class MITAREXColMgr
    Friend Enum ColumnTypes As Byte
        kPracticeID = 1         ' mmReportPracticeID
        kPersonID = 7           ' mmReportPersonID
    End Enum
End Class

''' <summary>MITAREXRptFilterFields.DateType (eligibility referral); 037 DateComboSelections.</summary>
Friend Enum MITAREXDateFilterTypes As Byte
    CREATE_DATE_FILTER = 204    ' unique
End Enum

''' <summary>MITAREXReportColumns.FilterType (data maintenance audit log); 134 ReportFilterType.</summary>
Friend Enum MITAREXReportFilterType As Byte
    gcComboBoxType = 11         ' ComboBox
End Enum

''' <summary>MITAREXRptFilterFields.DataType (data maintenance audit log); 134 ReportFilterFields.</summary>
Friend Module MITAREXReportsMiscGlobals
    Friend Enum gclsDataTypes As Short
        gsDTDateTime = 1        ' mmDateFilter
    End Enum
End Module

''' <summary>The patient recall report's print codes.</summary>
Namespace NGEP.Report
    ''' <summary>MITAREXRptFilterFields.DataType; 134 ReportFilterFields.</summary>
    Friend Enum PrintFieldTypes As Short
        kFieldTypeDate = 1              ' mmDateFilter
        kFieldTypeTable = 21            ' mmTabFilter: the temp-table filter
        kFieldTypeString = 12           ' mmIndicatorFilter: the " and (column" filters, as the task report's "Hidden" filter
    End Enum
    ''' <summary>MITAREXReportColumns.FormatCol; 170 TransTypeFormat.</summary>
    Friend Enum FormatsToApply As Short
        kformatRptDateMedium = 2        ' mmFormatDate
        kformatRptDateTimeMedium = 4    ' MMFormatDateTime
        kformatRptPhone = 5             ' mmFormatPhone
        kformatRptPhoneExt = 12         ' mmFormatPhoneWExt
        kformatRptTime = 14             ' mmFormatTimeChar4
        kformatRptZipCode = 19          ' mmFormatZip9
        kformatRptAge = 24              ' mmFormatAge
        kformatRptYNPaintCheckbox = 8405 ' unique
        kformatRptPersonNbr = 8406      ' unique
        kformatRptPerIdentMRN = 8407    ' unique
        kformatRptDateLong = 8408       ' unique
    End Enum
    ''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType.</summary>
    Friend Enum filterFieldDataType As Byte
        filFldTypeDate = 2              ' mmReportDateType
        filFldTypeComboBox = 11         ' ComboBox
    End Enum
End Namespace

''' <summary>SQLStatement of the task approval report's subgroup columns: the step numbers (gacTransTS) that fill them.</summary>
Friend Enum NGEPMRptColumnSQL As Short
    eSubG1 = 53                 ' the step that fills task_subgrouping1_desc
    eSubG2 = 54                 ' the step that fills task_subgrouping2_desc
End Enum

''' <summary>
''' The temp tables of the task approval report (modTasks.2): BelraVo.TempTblType and, as text,
''' MITAREXRptFilterFields.TabType; 134 ReportTempTbls.
''' </summary>
Friend Enum NGEPMRptTempTableTypes As Byte
    eTaskMstr = 1               ' mmCustomTempTbl: the report-rows table
    ePracticeMstr = 6           ' mmPracticeTempTbl
    eLocationMstr = 12          ' mmLocationTempTbl
    eTaskTypeMstr = 34          ' mmTaskTypeTempTbl
    eTaskStatusMstr = 35        ' mmTaskStatusTempTbl
    eTaskPriorityMstr = 36      ' mmTaskPriorityTempTbl
    eSpecWrkgrpFilter = 37      ' mmTaskAssignedToTempTbl (the assignment table)
    eTaskSourceMstr = 38        ' mmTaskSourceTypeTempTbl
    eUserMstr = 39              ' mmTaskCompletedByTempTbl
    eApprovalMstr = 100         ' mmTaskApprovalTempTbl
    eTaskSubGrouping1 = 107     ' mmTaskSubGrouping1TempTbl
    eTaskSubGrouping2 = 108     ' mmTaskSubGrouping2TempTbl
    eApprovalStatusMstr = 109   ' mmTaskApprovalActionStatusTempTbl
    eApprovalXref = 205         ' unique
End Enum

''' <summary>Report FilterSQLType per statement (data integrity history); 134 ReportSQL.</summary>
Friend Enum NGRptSQLFilterType As Byte
    ceSQLINDIVTRANS = 206       ' unique
End Enum

''' <summary>Codes of the patient status report.</summary>
Friend Enum NURSLibCRColumnType As Byte
    lnCharColumn = 207          ' MITAREXReportColumns.ColumnType; unique
End Enum
Friend Enum NURSLibColumnPosition As Byte
    lnCtrCol = 1                ' MITAREXReportColumns.ColumnAlign; 134 ReportAlignment.mmReportAlignCenter
End Enum
Friend Enum NURSLibFilterSQLStatement As Short
    lnWherePair = 2             ' MITAREXRptFilterFields.SQLStatement: the insert (slot 2) whose alias p the filter names
End Enum
Friend Enum NURSLibFilterSQLType As Byte
    lnGroupBy = 7               ' FilterSQLType; 134 ReportSQL.mmReportGroupBySQL
End Enum
Friend Enum NURSLibTempTblTypes As Byte
    lnFromTransTmpTbl = 1       ' BelraVo.TempTblType; mmCustomTempTbl, the report-rows table
    lnFkTempTable = 6           ' BelraVo.TempTblType; the practice filter joining it sets TabType 6 (mmPracticeTempTbl)
End Enum

''' <summary>MITAREXReportColumns.SubTotalType / ReportTotalType (statement run); 134 ReportTotals.</summary>
Friend Enum ReportTotalTypeEnum As Byte
    CurrencyType = 1            ' mmReportSum
End Enum

''' <summary>Codes of the pending rental encounter report.</summary>
Friend Enum ReportsColAlignType As Byte
    Center_Align = 1            ' ColumnAlign; 134 ReportAlignment.mmReportAlignCenter
    Right = 2                   ' ColumnAlign; mmReportAlignRight
End Enum
Friend Enum ReportsColFormatType As Short
    PlainText = 0               ' FormatCol; 170 mmFormatText
    [Date] = 2                  ' FormatCol; 170 mmFormatDate
    PlainNbr = 9                ' FormatCol; 170 mmFormatInt
    MoneyPositive = 70          ' FormatCol; 170 mmFormatMoneyNoNeg
End Enum
Friend Enum ReportsFieldType As Byte
    TypeGuid = 209              ' ColumnType; unique
End Enum
Friend Enum ReportsTempTableType As Byte
    TempTable = 1               ' TempTblType; mmCustomTempTbl, the report-rows table
End Enum
Friend Enum SQLType As Byte
    Initial = 1                 ' FilterSQLType; 134 ReportSQL.mmReportStandardSQL
End Enum
Friend Enum SortFieldType As Byte
    Money = 5                   ' FilterType; 134 ReportFilterType.mmReportMoneyType
    Number = 3                  ' FilterType; mmReportNumericType
    [Date] = 2                  ' FilterType; mmReportDateType
    Text = 6                    ' FilterType; mmReportCharType
End Enum

''' <summary>MITAREXReportColumns.ColumnType (patient case).</summary>
Friend Enum RptColumnTypes As Byte
    GroupCol = 210              ' unique
End Enum

''' <summary>Codes of the patient recall report.</summary>
Friend Enum RptFilterFieldDataType As Byte
    kFilFldTypeDate = 2         ' MITAREXReportColumns.FilterType; 134 ReportFilterType.mmReportDateType
    kFilFldTypeTimestamp = 9    ' mmReportDateTimeType
    kFilFldTypeComboBox = 11    ' ComboBox
    kFilFldTypeFuzzy = 211      ' unique
End Enum
Friend Enum RptFilterFieldDateType As Byte
    kFilFldDtRelative = 212     ' MITAREXRptFilterFields.DateType; unique
End Enum
Friend Enum RptFilterFieldSQLStatement As Short
    kFilFldSQLTempTable = 2     ' MITAREXRptFilterFields.SQLStatement: the insert (step 2) whose aliases the filters name
End Enum
''' <summary>MITAREXRptFilterFields.TabType: the TempTblType (134 ReportTempTbls) of the table a filter joins.</summary>
Friend Enum RptTableType As Byte
    kTblTypeResource = 3        ' mmResourceTempTbl
    kTblTypeEvent = 4           ' mmEventTempTbl
    kTblTypePractice = 6        ' mmPracticeTempTbl
    kTblTypeLocation = 12       ' mmLocationTempTbl
    kTblTypeRecallPlan = 22     ' mmPatientRecallTempTbl
End Enum
''' <summary>BelraVo.TempTblType: the record-set number is the 134 ReportTempTbls code.</summary>
Friend Enum RptTmpTblType As Byte
    kRptTmpTblRecordSet01 = 1   ' mmCustomTempTbl
    kRptTmpTblRecordSet03 = 3   ' mmResourceTempTbl
    kRptTmpTblRecordSet04 = 4   ' mmEventTempTbl
    kRptTmpTblRecordSet06 = 6   ' mmPracticeTempTbl
    kRptTmpTblRecordSet12 = 12  ' mmLocationTempTbl
    kRptTmpTblRecordSet22 = 22  ' mmPatientRecallTempTbl
    kRptTmpTblLocSubGrp1 = 41   ' mmLocationSubgrouping1TempTbl
    kRptTmpTblLocSubGrp2 = 42   ' mmLocationSubgrouping2TempTbl
End Enum
Friend NotInheritable Class Rpt_Base
    ''' <summary>MITAREXReportColumns.FormatCol; 170 TransTypeFormat.</summary>
    Friend Enum RptFormatCols As Short
        kRptFormatColPerName = 8413 ' unique
    End Enum
End Class

''' <summary>BelraVo.TempTblType (statement run).</summary>
Friend Enum RptTempTblTypeEnum As Byte
    R_ActiveTempTbl = 1         ' mmCustomTempTbl, the report-rows table
End Enum

''' <summary>BelraVo.TempTblType (data integrity history).</summary>
Friend Enum TempTableType As Byte
    cePermanent = 1             ' mmCustomTempTbl, the report-rows tables
    cePermanentNoRowFilter = 213 ' unique
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign; 134 ReportAlignment.</summary>
Friend Enum eColAlign As Byte
    eCenter = 1
    eRight = 2
End Enum
Friend Enum eColumnAlign As Byte
    AlignCenter = 1
    AlignRight = 2
End Enum
Friend Enum enuColAlign As Byte
    cCenter = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnType (eligibility referral reconciliation); 134 ReportFields.</summary>
Friend Enum eColumnType As Byte
    Person = 7                  ' mmReportPersonID
    Patient = 7                 ' mmReportPersonID
    Encounter = 6               ' mmReportSourceID
    Appointment = 23            ' mmReportApptDate
    Hide = 214                  ' unique
    ByPassLU = 215              ' unique
    GroupByThenBy = 216         ' unique
    OnlyBy = 217                ' unique
End Enum

''' <summary>MITAREXRptFilterFields.DataType (EMR manual charges); 134 ReportFilterFields.</summary>
Friend Enum eDataTypes As Short
    eDate = 1                   ' mmDateFilter
    eNumeric = 21               ' mmTabFilter: the practice and location list filters
End Enum

''' <summary>MITAREXRptFilterFields.DateType; 037 DateComboSelections.</summary>
Friend Enum eDateDataType As Byte
    CreateDate = 218            ' unique
End Enum
Friend Enum eDateTime As Byte
    eDTPeriod = 219             ' unique
End Enum
Friend Enum eDateTypes As Byte
    eDateRange = 220            ' unique
End Enum
Friend Enum eFilterDateType As Byte
    CreateDate = 221            ' unique
End Enum
Friend Enum enuDateKeywords As Byte
    DateON = 222                ' unique
End Enum

''' <summary>MITAREXRptFilterFields.DataType (patient case); 134 ReportFilterFields.</summary>
Friend Enum eFieldDataTypes As Short
    DateField = 1               ' mmDateFilter
    ExistsField = 21            ' mmTabFilter: the list-table filters
End Enum

''' <summary>Codes of the eligibility referral reconciliation report.</summary>
Friend Enum eFieldFilterTypes As Short
    Charr = 0                   ' FormatCol; 170 mmFormatText
    YYYYMMDD = 13               ' FormatCol; 170 mmFormatDateChar8
    Number = 9                  ' FormatCol; 170 mmFormatInt
    ShortDT = 2                 ' FormatCol; 170 mmFormatDate
    Name = 16                   ' FormatCol; 170 mmFormatFullName
    iDate = 1                   ' filter DataType; 134 ReportFilterFields.mmDateFilter
    MultiiEligRefStatuscbo = 19 ' filter DataType; mmEligRefStatusFilter
    MultiEligRefTypecbo = 20    ' filter DataType; mmEligRefTypeFilter
    TempTable = 21              ' filter DataType; mmTabFilter
    MultiEligRefRespStatuscbo = 47 ' filter DataType; mmEligRefRespStatusFilter
End Enum

''' <summary>MITAREXReportColumns.FilterType (EMR manual charges); 134 ReportFilterType.</summary>
Friend Enum eFieldType As Byte
    eNone = 1                   ' mmReportNoFilterType
    eDateColumns = 2            ' mmReportDateType
    eAmountTotal = 5            ' mmReportMoneyType
    eTableColumns = 6           ' mmReportCharType
    eFilterColumn = 223         ' unique
    ePadding = 224              ' unique
    eReportSection = 225        ' unique
End Enum

''' <summary>
''' Step numbers (gacTransTS) of the EMR manual charge report: MITAREXReportColumns.SQLStatement
''' and MITAREXRptFilterFields.SQLStatement name the step that fills or filters a column.
''' </summary>
Friend Enum eFieldsTable As Short
    eCharges = 2                ' the insert of the report rows
    eModifyBy = 6               ' signature_name
    eCreatedBy = 5              ' creator_name
    ePractice = 7               ' practice_name
    eChargeManual = 8           ' status_desc 'Processed'
    eChargeAuto = 9             ' status_desc 'Rejected'
    eRenderingProvider = 10     ' attend_phys_name
    ePayerFinClass = 11         ' fin_class_desc
    eLocation = 12              ' location_desc
    eIcdDiagnosis = 13          ' icd9cm_code_desc
    eIcdDiagnosis2 = 14
    eIcdDiagnosis3 = 15
    eIcdDiagnosis4 = 16
    eReferring = 17             ' refer_provider_name
    eSupervisingProvider = 18   ' supervisor_provider_name
    ePlaceOfService = 19        ' place_of_service_desc
    eSecPayer = 21              ' sec_payer_name
    eServiceItem = 22           ' service_item_description
    eIcdType = 24               ' diag1 risk-adjust indicator and ICD type
    eIcdTypeDiag2 = 25
    eIcdTypeDiag3 = 26
    eIcdTypeDiag4 = 27
    eMiscInsContractedPayerSecondary = 29 ' sec_payer_ind
End Enum

''' <summary>MITAREXReportColumns.FilterType (patient case); 134 ReportFilterType.</summary>
Friend Enum eFilterDataTypes As Byte
    ReportFilterNumber = 3      ' mmReportNumericType
    ReportFilterDate = 2        ' mmReportDateType
    ReportFilterRange = 226     ' unique
    RptFilterRange = 227        ' unique
End Enum

''' <summary>MITAREXRptFilterFields.SQLStatement (eligibility referral reconciliation).</summary>
Friend Enum eFilterLevelType As Short
    Header = 2                  ' the step 2 insert (aliases m, a, pe)
End Enum

''' <summary>Report FilterSQLType per statement; 134 ReportSQL.mmReportStandardSQL, as every report sets it.</summary>
Friend Enum eFilterSQLSection As Byte
    Tbl_joins = 1
End Enum
Friend Enum eFilterSQLType As Byte
    FilterCriteria = 1
End Enum
Friend Enum eFilterTypes As Byte
    eInsert = 1
End Enum

''' <summary>MITAREXReportColumns.FilterType; 134 ReportFilterType.</summary>
Friend Enum eFilterType As Byte
    eDate = 2                   ' mmReportDateType
    eNumber = 3                 ' mmReportNumericType
    eString = 6                 ' mmReportCharType
    Exclude = 228               ' unique
    eConstructName = 229        ' unique
End Enum

''' <summary>MITAREXReportColumns.ColumnType (patient case).</summary>
Friend Enum eLegalFields As Byte
    ID = 230                    ' unique
End Enum

''' <summary>Codes of the EMR manual charge report's columns.</summary>
Friend Enum eObjectType As Byte
    eDate = 2                   ' FormatCol; 170 mmFormatDate
    eDateTime = 4               ' FormatCol; 170 MMFormatDateTime
    eYesNo = 29                 ' FormatCol; 170 mmFormatYesNo
    eName = 16                  ' FormatCol; 170 mmFormatFullName
    eChartNumber = 231          ' FormatCol; unique
    eLocationID = 32            ' ColumnType; 134 ReportFields.mmReportLocationID
    ePracticeCode = 232         ' ColumnType; unique
    eDescription = 233          ' ColumnType; unique
    eString = 234               ' ColumnType; unique
End Enum

''' <summary>Temp tables of the eligibility referral reconciliation report: TempTblType and TabType; 134 ReportTempTbls.</summary>
Friend Enum eRpt As Byte
    EligLoadSum = 1             ' mmCustomTempTbl, the report-rows table
    PracticeMSTR = 6            ' mmPracticeTempTbl
    LocationMSTR = 12           ' mmLocationTempTbl
    PayerMSTR = 13              ' mmPayerTempTbl
    EligCliCoverage = 6         ' the "PR" table the practice filter (TabType PracticeMSTR) joins: mmPracticeTempTbl
End Enum

''' <summary>
''' MITAREXRptFilterFields.SQLStatement (budget billing schedule, patient case): the step a filter
''' is added to; -1 is the report's main query (010 frmRptDesigner.25).
''' </summary>
Friend Enum eSQLStatement As Short
    eSS_Where = 2               ' the step 2 insert
    SEWhereOpt = 2              ' the step 2 insert (alias pc)
    SEWhereMayExist = -1        ' the main query (alias f of gcTrans.Table)
End Enum

''' <summary>MITAREXReportColumns.SortOrder (eligibility referral reconciliation): the sort position.</summary>
Friend Enum eSortOrder As Short
    GroupBy = 1                 ' the practice, sorted first
    Ascending = 2               ' the columns sorted within it
End Enum

''' <summary>Temp tables of the EMR manual charge report: TempTblType and TabType; 134 ReportTempTbls.</summary>
Friend Enum eTblType As Byte
    ePractice = 6               ' mmPracticeTempTbl
    eLocation = 12              ' mmLocationTempTbl
    eFacility = 1               ' mmCustomTempTbl, the report-rows table
End Enum

''' <summary>Temp tables of the patient case report: TempTblType and TabType; 134 ReportTempTbls.</summary>
Friend Enum eTempTables As Byte
    PatientCase = 1             ' mmCustomTempTbl, the report-rows table
    Practice = 6                ' mmPracticeTempTbl
    ReferringProv = 18          ' mmReferPhysTempTbl
    PatProv = 66                ' mmPatProvTempTbl
    DiagCat = 106               ' mmDiagCatTempTbl
    AllProvider = 237           ' unique
    ICPatSubgrouping = 238      ' unique
    ICSubgrouping1 = 239        ' unique
    ICSubgrouping2 = 240        ' unique
    MiscPrac = 241              ' unique
    Subgroup1 = 242             ' unique
    Subgroup2 = 243             ' unique
End Enum

''' <summary>BelraVo.TempTblType (budget billing schedule, bad address): their report-rows table.</summary>
Friend Enum eTempTblType As Byte
    PermanentTable = 1          ' mmCustomTempTbl
End Enum

''' <summary>Codes of the Docuscan report.</summary>
Friend Enum enuCTableType As Byte
    PRtype = 6                  ' TabType; 134 ReportTempTbls.mmPracticeTempTbl
End Enum
Friend Enum enuColformat As Short
    cFormatDate = 2             ' FormatCol; 170 mmFormatDate
    cFormatDateTime = 4         ' FormatCol; 170 MMFormatDateTime
    cFormatTime = 14            ' FormatCol; 170 mmFormatTimeChar4
    cFormatName = 16            ' FormatCol; 170 mmFormatFullName
End Enum
Friend Enum enuDBCol As Byte
    ty1Char = 244               ' ColumnType; unique
    tyGuidChar = 245            ' ColumnType; unique
End Enum
Friend Enum enuDBColSortType As Byte
    None = 1                    ' FilterType; 134 ReportFilterType.mmReportNoFilterType
    Date_ = 2                   ' FilterType; mmReportDateType
    DateTime = 9                ' FilterType; mmReportDateTimeType
    vValue = 246                ' FilterType; unique
End Enum
Friend Enum enuDataType As Short
    DateType = 1                ' filter DataType; 134 ReportFilterFields.mmDateFilter
    YesNoType = 22              ' filter DataType; mmSingleCheckBoxFilter
    PracticeIDType = 21         ' filter DataType; mmTabFilter (the practice list filter)
End Enum
Friend Enum enuSelectFilterCaption As Short
    BuildDateTypeFilterCaption = 2    ' filter SQLStatement: the step 2 insert (alias l)
    BuildSpecialCaption = 2           ' filter SQLStatement: the step 2 insert (alias l)
End Enum
Friend Enum enuTempTblType As Byte
    FixedAll = 1                ' TempTblType; mmCustomTempTbl, the report-rows table
    SelectedKeys = 6            ' TempTblType; the practice table the PRtype filter joins (mmPracticeTempTbl)
End Enum

Friend Enum enumLocationType As Byte
    LocationID = 32             ' ColumnType; 134 ReportFields.mmReportLocationID
End Enum

''' <summary>
''' Filter and column codes the task, referral and chart-demographics setups name bare. The task
''' report's values are those the task approval report (modTasks.2) sets with literals on the same
''' filters.
''' </summary>
Friend Module GeneralRptCodes
    ' MITAREXRptFilterFields.DataType; 134 ReportFilterFields.
    Friend Const SQLVarChar As Short = 1       ' the due-date range filters: mmDateFilter
    Friend Const SQLGroupID As Short = 12      ' the "Hidden" filter: mmIndicatorFilter
    Friend Const SQLTemp As Short = 21         ' the list-table filters: mmTabFilter
    Friend Const SQLDate As Short = 22         ' the "Expired Tasks" filter: mmSingleCheckBoxFilter
    ' MITAREXRptFilterFields.DateType; 037 DateComboSelections.mmDtToday, as modTasks.2 sets it.
    Friend Const DateRangeHistory As Byte = 1
    ' MITAREXRptFilterFields.SQLStatement: -1 ties a filter to none of the steps but to the final select
    ' (010's designer adds it to that select's WHERE, as 243's reports set it).
    Friend Const NoSQL As Short = -1
    ' MITAREXReportColumns.FilterType (referral); 134 ReportFilterType.mmReportDateType.
    Friend Const FullDate As Byte = 2
    ' NGEPMCDB.DBMS (chart demographics); 170 DBMSList.
    Friend Const ODBCDBMS_MSSQL As Integer = DBMSList.ngSqlServer
    Friend Const ODBCDBMS_ORACLE As Integer = DBMSList.ngOracle
End Module

Namespace Global.GalraNo.Epm
    ''' <summary>
    ''' MITAREXReportColumns.ColumnAlias of the pending rental encounter report. No source numbers
    ''' them; the designer only needs each alias unique within the report, so they take 8424 up.
    ''' </summary>
    Friend Enum TextMessages As Short
        PersonID = 8424
        EncDt = 8425
        EncNbr = 8426
        EncStatus = 8427
        Name = 8428
        SIM = 8429
        CPT = 8430
        SIMDesc = 8431
        ChgAmt = 8432
        RentalSerialNbr = 8433
        RentalType = 8434
        FromDt = 8435
        Dt = 8436
        NextBillDt = 8437
        EquipRtnDt = 8438
        EncsLeft = 8439
        Rendering = 8440
    End Enum
End Namespace

Namespace Global.GalraNo.Epm.Components.Reports.Columns
    Friend NotInheritable Class MITAREXColumnsBase
        ''' <summary>MITAREXReportColumns.ColumnType (patient recall).</summary>
        Friend Enum ColumnType As Byte
            GroupID = 252           ' unique
        End Enum
    End Class
End Namespace

Namespace Global.GalraNo.Epm.Components.Reports.TempTables
    ''' <summary>Temp tables of the external manual charge report: TempTblType and TabType; 134 ReportTempTbls.</summary>
    Friend Enum eTempTableType As Byte
        FinArchivePrimary = 1       ' mmCustomTempTbl, the report-rows table
        PracticeMstr = 6            ' mmPracticeTempTbl
        LocationMstr = 12           ' mmLocationTempTbl
    End Enum
End Namespace

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the task approval report (modTasks.2). No source numbers them; the report designer
''' only needs each alias unique within the report (it keys the columns, and the saved reports,
''' by it), so they take 8201 up, in the order the setup uses them (outside the literal aliases).
''' </summary>
Friend Enum NGEPMRptColumnDef As Short
    ePracticeName = 8201
    eScheduleSourceTypeDesc = 8202
    eSourceNumber = 8203
    ePatientName = 8204
    eScheduleLocationName = 8205
    ePatientNumber = 8206
    eTaskTypeDesc = 8207
    eApprovalAmount = 8208
    eApprovalUser1 = 8209
    eApprovalUserid1 = 8210
    eApprovalStatus1 = 8211
    eApprovalQueue1 = 8212
    eApprovalDt1 = 8213
    eApprovalAge1 = 8214
    eApprovalUser2 = 8215
    eApprovalUserid2 = 8216
    eApprovalStatus2 = 8217
    eApprovalQueue2 = 8218
    eApprovalDt2 = 8219
    eApprovalAge2 = 8220
    eApprovalUser3 = 8221
    eApprovalUserid3 = 8222
    eApprovalStatus3 = 8223
    eApprovalQueue3 = 8224
    eApprovalDt3 = 8225
    eApprovalAge3 = 8226
    eApprovalUser4 = 8227
    eApprovalUserid4 = 8228
    eApprovalStatus4 = 8229
    eApprovalQueue4 = 8230
    eApprovalDt4 = 8231
    eApprovalAge4 = 8232
    eApprovalUser5 = 8233
    eApprovalUserid5 = 8234
    eApprovalStatus5 = 8235
    eApprovalQueue5 = 8236
    eApprovalDt5 = 8237
    eApprovalAge5 = 8238
    eApprovalUser6 = 8239
    eApprovalUserid6 = 8240
    eApprovalStatus6 = 8241
    eApprovalQueue6 = 8242
    eApprovalDt6 = 8243
    eApprovalAge6 = 8244
    eApprovalUser7 = 8245
    eApprovalUserid7 = 8246
    eApprovalStatus7 = 8247
    eApprovalQueue7 = 8248
    eApprovalDt7 = 8249
    eApprovalAge7 = 8250
    eApprovalUser8 = 8251
    eApprovalUserid8 = 8252
    eApprovalStatus8 = 8253
    eApprovalQueue8 = 8254
    eApprovalDt8 = 8255
    eApprovalAge8 = 8256
    eApprovalUser9 = 8257
    eApprovalUserid9 = 8258
    eApprovalStatus9 = 8259
    eApprovalQueue9 = 8260
    eApprovalDt9 = 8261
    eApprovalAge9 = 8262
    eApprovalUser10 = 8263
    eApprovalUserid10 = 8264
    eApprovalStatus10 = 8265
    eApprovalQueue10 = 8266
    eApprovalDt10 = 8267
    eApprovalAge10 = 8268
    eActiveApproverName = 8269
    eValue = 8270
    eSubject = 8271
    eStartDate = 8272
    eDueDate = 8273
    eExpirationDate = 8274
    eFollowupDate = 8275
    eCompletionDate = 8276
    eCompletionReason = 8277
    eStatusDescription = 8278
    ePriorityDescription = 8279
    eTaskInstructions = 8280
    eTaskDetails = 8281
    eTaskOrgin = 8282
    eAssignedTo = 8283
    eCompletedBy = 8284
    eAppointmentDate = 8285
    eFinancialClass = 8286
    ePayerName = 8287
    eContractedInd = 8288
    eRsnCodeRespPayer = 8289
    eBalanceAmount = 8290
    eCreateAge = 8291
    eModifyAge = 8292
    eBatchDate = 8293
    eBatchNumber = 8294
    ePostInd = 8295
    ePostedBy = 8296
    eDeleteIndicator = 8297
    eTransactionDate = 8298
    eTransactionCode = 8299
    eTransactionAmount = 8300
    eTrackingDesc = 8301
    eResubmissionRefNbr = 8302
    eTransactionNotes = 8303
    eCreatedBy = 8304
    eCreateDate = 8305
    eModifiedBy = 8306
    eModifyDate = 8307
    eSource1ID = 8308
    eSource2ID = 8309
    eSource3ID = 8310
    eScheduleSourceType = 8311
    eTaskId = 8312
    eTaskSubgrouping1Desc = 8313
    eTaskSubgrouping2Desc = 8314
End Enum

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the Docuscan report. No source numbers them; the report designer
''' only needs each alias unique within the report (it keys the columns, and the saved reports,
''' by it), so they take 8315 up, in the order the setup uses them (outside the literal aliases).
''' </summary>
Friend Enum enuColumns As Short
    pnm = 8315
    pid = 8316
    prs = 8317
    ptn = 8318
    Adt = 8319
    tmb = 8320
    pds = 8321
    bi = 8322
    ei = 8323
    sts = 8324
    sd = 8325
    msg = 8326
    eds = 8327
    pgn = 8328
    cby = 8329
    crd = 8330
    mby = 8331
    mdd = 8332
    aid = 8333
End Enum

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the data integrity history report. No source numbers them; the report designer
''' only needs each alias unique within the report (it keys the columns, and the saved reports,
''' by it), so they take 8334 up, in the order the setup uses them (outside the literal aliases).
''' </summary>
Friend Enum NGRptAlias As Short
    ceAlias_Prac_name = 8334
    ceAlias_Error_Desc = 8335
    ceAlias_Table_Name = 8336
    ceAlias_Source_ID = 8337
    ceAlias_Rpt_Type = 8338
    ceAlias_DI_ErrorType = 8339
End Enum

''' <summary>
''' MITAREXReportColumns.ColumnAlias of the EMR manual charge report. No source numbers them; the report designer
''' only needs each alias unique within the report (it keys the columns, and the saved reports,
''' by it), so they take 8340 up, in the order the setup uses them (outside the literal aliases).
''' </summary>
Friend Enum eFieldCaptions As Short
    ePracticeName = 8340
    eLocationDescription = 8341
    eEncounterNbr = 8342
    eChargesDOS = 8343
    eChargesServiceItemId = 8344
    eChargesServiceItemDesc = 8345
    ePatientProcedureUnits = 8346
    eChargesChargeAmt = 8347
    ePatientName = 8348
    ePersonNumber = 8349
    eChargesStatus = 8350
    ePayerName = 8351
    eContractedPayerSearchInd = 8352
    ePayerFinClass = 8353
    eMiscInsNameSecondary = 8354
    eMiscInsContractedPayerSecondary = 8355
    eSourceProductID = 8356
    eIcdDiag1 = 8357
    eIcdDiag2 = 8358
    eIcdDiag3 = 8359
    eIcdDiag4 = 8360
    eIcdDiagDesc1 = 8361
    eIcdDiagDesc2 = 8362
    eIcdDiagDesc3 = 8363
    eIcdDiagDesc4 = 8364
    eIcdTypeDiag = 8365
    eIcdType2 = 8366
    eIcdType3 = 8367
    eIcdType4 = 8368
    eChargesModifier1 = 8369
    eChargesModifier2 = 8370
    eChargesModifier3 = 8371
    eChargesModifier4 = 8372
    ePlaceOfService = 8373
    ePatientServiceType = 8374
    eChargesAttendPhysName = 8375
    eReferringProvider = 8376
    eSupervisingProvider = 8377
    ePatientEncounterAdmitDate = 8378
    ePatientEncounterDischargeDate = 8379
    eChargesDateCreated = 8380
    eChargesCreator = 8381
    eChargesModifyTime = 8382
    eModifySignature = 8383
    ePersonID = 8384
    eChargesEncounterId = 8385
    eChargesDiag1RiskAdjInd = 8386
    eChargesDiag2RiskAdjInd = 8387
    eChargesDiag3RiskAdjInd = 8388
    eChargesDiag4RiskAdjInd = 8389
    ePracticeID = 8390
    eLocationID = 8391
    eArchiveChargesError = 8392
End Enum


Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    ''' <summary>
    ''' MITAREXReportColumns.FormatCol of the eligibility referral process report, under the names it
    ''' sets; 170 TransTypeFormat.
    ''' </summary>
    Friend Enum TextAlignConstants As Short
        cgTextAlignleft = 0                 ' mmFormatText
        cgTextAlignRightDateTime = 4        ' MMFormatDateTime
    End Enum
End Namespace
