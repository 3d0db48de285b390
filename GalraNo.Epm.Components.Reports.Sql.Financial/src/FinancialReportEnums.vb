' Codes that the financial report setups name by names no part declares. Unless a member says
' otherwise, its value is the number the other report setups of this part set as a literal on the
' same column or filter (the same FilterColumn, ColumnName, SQLInfo or CaptionInfo); where they set
' more than one number there, the one set most often.

''' <summary>MITAREXReportColumns.ColumnAlign (modActDtl.3.vb).</summary>
Friend Enum AlignConstants
    vbCenter = 1
    vbLeftJustify = 0
    vbRightJustify = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modColFup.vb).</summary>
Friend Enum AlignmentTypes
    CenterAlignment = 1
    LeftAlignment = 0
    RightAlignment = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnWidth (modInsAging.3.vb).</summary>
Friend Enum AppKeys
    AUTO_COL_WIDTH = -1
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls) (modPayments.vb).</summary>
Friend Enum CodedValueTypes
    CodedFieldDepartment = 64
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modAdjustments.vb).</summary>
Friend Enum ColumnAlign
    SFCenter = 1
    SFLeft = 0
    SFRight = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modPayments.vb).</summary>
Friend Enum ColumnAlignConstants
    CenterAlign = 2
    LeftAlign = 0
    RightAlign = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modAnesContractAnalysis.vb).</summary>
Friend Enum ColumnAlignType
    rptColAlignLeft = 0 ' as the left-aligned columns of the other setups
    rptColAlignRight = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modInsAging.3.vb, modInsAging.4.vb).</summary>
Friend Enum ColumnAlignment
    CENTER_JUSTIFY = 1
    Center = 1
    LEFT_JUSTIFY = 0
    Left = 0
    RIGHT_JUSTIFY = 2
    Right = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modRsnCodeLnItm.vb).</summary>
Friend Enum ColumnAligns
    Center = 2
    Left = 0
    Right = 1
End Enum

''' <summary>MITAREXReportColumns.FilterType (modRsnCodeLnItm.vb).</summary>
Friend Enum ColumnFilterType
    [CURRENCY] = 5
    DATE_TIME_RANGE = 9
    ENCOUNTERRANGE = 3
    GENERAL_NBR = 3
    LIKE2 = 6
    LIST = 1
    QUANTITY = 3
    RANGE = 2
    NONE = 6 ' the default every setup gives all columns before filling them
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modAdjustments.vb).</summary>
Friend Enum ColumnFormat
    PhoneNumberExtNumber = 12
    SFAccountNumber = 9
    SFCheckbox = 45
    SFCityStateZip = 48
    SFCurrency = 59
    SFDate = 13
    SFDateTime = 39
    SFFinAmt6Dec = 67
    SFMRN = 87
    SFMoney = 11
    SFPatientAge = 24
    SFPatientName = 16
    SFPhoneNumber = 5
    SFSimNotes = 53
    SFZipCodecountry = 19
    SFZipCodecountry_id = 75
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modInsAging.4.vb).</summary>
Friend Enum ColumnFormats
    AccountAgeF = 24
    Amount = 67
    DateString = 13
    DateTimeStamp = 39
    DateTimeString = 27
    Fac_PatId = 87
    FacilityProviderSequence = 16
    PersonNumber = 9
    PhoneNumberExt4 = 12
    TwoPlaces = 11
    UnformattedPhone = 5
    YNFormat = 45
    ZipNoStateAndCountry = 75
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modInsAging.3.vb).</summary>
Friend Enum ColumnType
    CHAR_FIELD = 4
    DRILL_OTHERS = 2
    DRILL_PERSON_ID = 7
    DRILL_PRACTICE_ID = 1
    DRILL_SOURCE_ID = 6
    HIDDEN_FIELD = 32
    NUMERIC_FIELD = 5
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls); MITAREXReportColumns.ColumnType (modActDtl.3.vb, modColFup.vb, modInsAging.4.vb, modRsnCodeLnItm.vb).</summary>
Friend Enum ColumnTypes
    DataNbr = 6
    Image = 6
    LocationCd = 5
    LocationID = 32
    LocationSubGrouping = 5
    Number = 2
    OLE = 7
    PersonID = 7
    PracticeGrouping = 4
    PracticeId = 1
    PracticeName = 4
    SelectableNot = 32
    SwapSource = 2
    Text = 1
    TypeDiagCat1 = 106
    TypeDiagSubGrp1 = 104
    TypeDiagSubGrp2 = 105
    ctGROUP = 4
    ctREFEREX = 32
    ctSUBGROUP = 5
End Enum

''' <summary>MITAREXReportColumns.ColumnWidth (modActDtl.3.vb).</summary>
Friend Enum ColumnVisibilities
    Hidden = -1
End Enum

''' <summary>MITAREXReportColumns.FilterType (modColFup.vb).</summary>
Friend Enum CriteriaFilterType
    LEFT_DATETIME_LINK = 9 ' a date-time column (134 ReportFilterType.mmReportDateTimeType)
    LEFT_DATE_LINK = 2
    LEFT_LIKE_LINK = 6
    LEFT_LINK = 1
    LEFT_RANGE_LINK = 3
    RIGHT_RANGE_LINK = 5
End Enum

''' <summary>MITAREXRptFilterFields.DateType (modColFup.vb).</summary>
Friend Enum DateRangeType
    EnteredDateType = 1 ' as MITAREXFilterDateTypes.rptDTBasic on the same date filters
End Enum

''' <summary>MITAREXRptFilterFields.DataType (modBalancing.vb).</summary>
Friend Enum FilterFieldDataTypes
    DateField = 1
End Enum

''' <summary>MITAREXReportColumns.FilterType (modTranEncPayer.vb).</summary>
Friend Enum FilterType
    [Date] = 2
    DateTime = 9
    [Integer] = 3
    List = 1
    Money = 5
    Number = 7
    [String] = 6
End Enum

''' <summary>MITAREXReportColumns.FilterType; MITAREXReportColumns.ReportTotalType (modActDtl.3.vb, modInsAging.4.vb, modPayments.vb, modRefunds.vb).</summary>
Friend Enum FilterTypes
    Age = 3
    Amount = 5
    [Boolean] = 6
    City = 6
    [Currency] = 5
    [Date] = 2
    DateTime = 2
    FinancialClass = 1
    [Integer] = 1
    Location = 1
    Number = 3
    Numeric = 3
    NumericDetail = 7
    NumericNoround = 7
    OneConditionDate = 2
    OneConditionNum = 5
    OneConditionText = 6
    Payer = 1
    Picklist = 6
    Practice = 1
    Provider = 1
    SpecialNumeric = 7
    [String] = 1
    TOTAL = 1
    Text = 1
    ThreeConditionDate = 9
    ThreeConditionNum = 3
    ThreeConditionText = 1
    User = 6
    Users = 1
    VendorName = 1
    YearMonthTimeStamp = 9
    ZIP = 6
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modTranEncPayer.vb).</summary>
Friend Enum FormatCodes
    ExtPhone = 12
    Person = 16
    Phone = 5
    Zip = 75
    address = 48
    bools = 45
    calendar = 13
    comments = 53
    [currency] = 67
    datetime = 39
    money = 67
    mrnum = 87
    numeric = 67
    patage = 24
    pnbr = 9
    zip5 = 19
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modInsAging.3.vb).</summary>
Friend Enum FormatColumn
    ANSI_DATE = 13
    [CURRENCY] = 11
    DATE_TIME = 39
    FULL_NAME = 16
    MED_REC_NBR = 87
    MONEY = 67
    PERSON_NBR = 9
    PHONE_EXT = 12
    PHONE_NUMBER = 5
    PREF_AGE_OPTION = 24
    TIMESTAMP = 27
    YES_NO = 45
    ZIP_CODE = 75
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modColFup.vb).</summary>
Friend Enum FormattingTypes
    DATE_FORMAT = 27
    DAY_FORMAT = 13
    LEFT_FORMAT_NO_COMMA = 9
    MAIL_STOP_FORMAT = 87
    PHONE_FORMAT = 5
    PHONE_FORMAT_EXTENSION = 12
    RIGHT_FORMAT = 16
    RIGHT_FORMAT_NO_PARENS = 67
    YN_FORMAT = 45
    ZIP_FORMAT = 75
End Enum

''' <summary>MITAREXReportColumns.SortOrder (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXColumnSortOrderTypes
    rptcolsrtother1 = 4
    rptcolsrtother2 = 3
    rptcolsrtsecond = 2
    rptcolsrttop = 1
End Enum

''' <summary>MITAREXRptFilterFields.DateType (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXFilterDateTypes
    rptDTBasic = 1
End Enum

''' <summary>MITAREXReportColumns.FilterType (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXFilterTypes
    rptfilttypecharacter = 1
    rptfilttypedate = 3
    rptfilttypelong = 2
    rptfilttypenumber = 5
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXFormatColumnTypes
    rptcolformbowi = 45
    rptcolformmyd2 = 13
    rptcolformmyd4 = 39
    rptcolformntltr = 9
    rptcolformtype = 11 ' the money columns (170 TransTypeFormat.mmFormatMoney)
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign; MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls); MITAREXReportColumns.ColumnType; MITAREXReportColumns.FilterType; MITAREXReportColumns.ReportTotalType (modTranSum.2.vb).</summary>
Friend Enum MITAREXGlobals
    ALNCENTER = 1
    ALNLEFT = 0
    ALNRIGHT = 2
    ALPHA = 1
    CHARACTER = 6
    FTDATE = 2
    LOCATION = 5
    LOCATION_ID = 32
    MONEY = 5
    NNNNCOUNT = 7
    NUMERIC = 3
    PRACTICE = 4
    STSUM = 1
    TMP_DEPARTMENT = 64
    TMP_DIAG_CAT1 = 106
    TMP_DIAG_SUBGRP1 = 104
    TMP_DIAG_SUBGRP2 = 105
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXRptColumnTypes
    dtrpttgfaciltytype = 32
    dtrpttypecharacter = 4
    dtrpttypenumber = 1
    rptcolloc = 5
    rptcolsrc = 2
End Enum

''' <summary>MITAREXRptFilterFields.DataType; MITAREXReportColumns.FilterType (modAnesContractAnalysis.vb).</summary>
Friend Enum MITAREXRptFldDataTypes
    dtfdtdatetime = 1
    dtftab = 21 ' a filter on a filter table (134 ReportFilterFields.mmTabFilter)
    dtftcurrency_0 = 5
    dtftdatetime = 9 ' a date-time column (134 ReportFilterType.mmReportDateTimeType)
    dtftdatetimehour = 9
    dtftdlookup = 6
    dtftdouble = 3
End Enum

''' <summary>MITAREXReportColumns.FilterType (modRefunds.vb).</summary>
Friend Enum NGBuilderFilterTypes
    Count = 7
    [Currency] = 5
    [Date] = 2
    DateTime = 9
    FreeText = 6
    Numeric = 3
    Text = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modRefunds.vb).</summary>
Friend Enum ReportAlign
    Center = 1
    Left = 0
    Right = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modAdjustments.vb).</summary>
Friend Enum ReportColumnAlign
    SFCenter = 1
    SFLeft = 0
    SFRight = 2
End Enum

''' <summary>MITAREXReportColumns.FilterType (modAdjustments.vb).</summary>
Friend Enum ReportColumnFilter
    SFCheckBox = 6
    SFDate = 2
    SFDateTime = 9
    SFFinancialAmount = 5
    SFNumeric = 3
    SFRVUNum = 7
    SFText = 1
End Enum

''' <summary>MITAREXReportColumns.SortOrder (modAdjustments.vb).</summary>
Friend Enum ReportColumnSort
    SFAscending = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modAdjustments.vb).</summary>
Friend Enum ReportColumnType
    SFLocationID = 32
    SFNumber = 2
    SFNumeric = 6
    SFText = 4
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls) (modAdjustments.vb).</summary>
Friend Enum ReportTempTableType
    ModalityComponentDepartment = 64
End Enum

''' <summary>MITAREXReportColumns.ReportTotalType (modAdjustments.vb, modTranEncPayer.vb).</summary>
Friend Enum ReportTotalType
    SFSumValue = 1
    SUM = 1
End Enum

''' <summary>MITAREXReportColumns.ReportTotalType (modColFup.vb, modInsAging.4.vb).</summary>
Friend Enum ReportTotalTypes
    SUM = 1
    SumReportTotal = 1
End Enum

''' <summary>MITAREXReportColumns.ReportTotalType; MITAREXReportColumns.SubTotalType and ReportTotalType (modActDtl.3.vb, modColFup.vb, modPayments.vb, modRsnCodeLnItm.vb).</summary>
Friend Enum SubTotalTypes
    SubTotalDollar = 1
    SubTotalSum = 1
    TotalSubTotal = 1 ' a sum (134 ReportTotals.mmReportSum)
    Sum_ = 1
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls) (modTranEncPayer.vb).</summary>
Friend Enum TempTableKey
    TempTable_104 = 104
    TempTable_105 = 105
    TempTable_106 = 106
    TempTable_64 = 64
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls) (modActDtl.3.vb).</summary>
Friend Enum TmpColTypes
    DiagCat1 = 106
End Enum

''' <summary>MITAREXReportColumns.ColumnTempTblType (134 ReportTempTbls) (modRefunds.vb).</summary>
Friend Enum TmpTblType
    HashTable = 64
End Enum

''' <summary>MITAREXReportColumns.ReportTotalType (modInsAging.3.vb).</summary>
Friend Enum TotalType
    SUM_TOTAL = 1
End Enum

''' <summary>MITAREXRptFilterFields.DataType (modColFup.vb).</summary>
Friend Enum TypeCodes
    dtCHECKBOX = 46
    dtDATETYPE = 1 ' a date-range filter (134 ReportFilterFields.mmDateFilter)
    dtNUMERIC = 4
    dtPAGEBREAK = 21 ' a filter on a filter table (134 ReportFilterFields.mmTabFilter)
    dtTEXT = 3
End Enum

''' <summary>MITAREXReportColumns.ColumnAlign (modOutsource.vb).</summary>
Friend Enum eAlign
    Left = 0
    Right = 2
End Enum

''' <summary>MITAREXReportColumns.ColumnType (modOutsource.vb).</summary>
Friend Enum eColType
    Center = 2
    HiddenKey = 6
    Key = 1
    Left = 4
    PatientKey = 7
    Right = 5
End Enum

''' <summary>MITAREXReportColumns.FilterType (modOutsource.vb).</summary>
Friend Enum eFilterFieldType
    Balance = 1
    DateRange = 2
    DateTime = 9
    Distinct = 6
    MoneyRange = 5
    Number = 3
    NumberRange = 7
End Enum

''' <summary>MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modOutsource.vb).</summary>
Friend Enum eFormatCol
    AcctNumber = 87
    [Date] = 13
    DateYYYYMMDDhhmmss = 39
    PatAge = 24
    PhoneNbr = 5
    SSN = 7
    YN = 45
    Zip = 75
End Enum

''' <summary>MITAREXReportColumns.ReportTotalType (modOutsource.vb).</summary>
Friend Enum eSubTotalType
    ReportTotal = 1
End Enum

''' <summary>MITAREXReportColumns.SubTotalType and ReportTotalType (modOutsource.vb).</summary>
Friend Enum e_SubTotalType
    SubTotal = 1
End Enum

''' <summary>Codes the setups name without an enum.</summary>
Friend Module FinancialReportCodes
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const AMOUNT As Short = 67
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const BASECURRENCY1 As Short = 11
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const BASECURRENCY2 As Short = 59
    ' MITAREXReportColumns.ColumnAlign (modBudgetPrelist.vb)
    Friend Const ColumnAlignCenter As Short = 2
    ' MITAREXReportColumns.ColumnAlign (modReverseAADJ.vb)
    Friend Const ColumnAlignLeft As Short = 0
    ' MITAREXReportColumns.ColumnAlign (modReverseAADJ.vb)
    Friend Const ColumnAlignRight As Short = 2
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypeLocName As Short = 5
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypePatientID As Short = 7
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypePracID As Short = 1
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypePracName As Short = 4
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypeSourceId As Short = 6
    ' MITAREXReportColumns.ColumnType (modReverseAADJ.vb)
    Friend Const ColumnTypeSourceType As Short = 2
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const DATETYPE As Short = 13
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const DECIMALCOLUMN2 As Short = 24
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const DISPLAYZIP As Short = 75
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const FINMEDREC As Short = 87
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modReverseAADJ.vb)
    Friend Const FORMATCOLLABEL_AGE As Short = 24
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modReverseAADJ.vb)
    Friend Const FORMATCOLLABEL_DATE As Short = 13
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modReverseAADJ.vb)
    Friend Const FORMATCOLLABEL_DATETIME As Short = 39
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeCurrency As Short = 5
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeDate As Short = 2
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeDateTime As Short = 9
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeFromColumn As Short = 1
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeIDRangeText As Short = 3
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeNumeric As Short = 7
    ' MITAREXReportColumns.FilterType (modReverseAADJ.vb)
    Friend Const FilterTypeText As Short = 6
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const GENERALNUMBERTYPE As Short = 9
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const GENERALYESNOTYPE As Short = 45
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const MI_NAME As Short = 16
    ' MITAREXReportColumns.FilterType (modBudgetPrelist.vb)
    Friend Const RF_CURRENCY As Short = 5
    ' MITAREXReportColumns.FilterType (modBudgetPrelist.vb)
    Friend Const RF_DATE As Short = 2
    ' MITAREXReportColumns.FilterType (modBudgetPrelist.vb)
    Friend Const RF_INTEGER As Short = 3
    ' MITAREXReportColumns.FilterType (modBudgetPrelist.vb)
    Friend Const RF_USER_POPULATED As Short = 9
    ' MITAREXReportColumns.ColumnWidth (modBudgetPrelist.vb)
    Friend Const RPT_HIDDEN As Short = -1
    ' MITAREXReportColumns.ColumnWidth (modBudgetPrelist.vb)
    Friend Const RPT_INVISIBLE As Short = 0
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const SHORTDATE As Short = 39
    ' MITAREXReportColumns.ColumnType (modBudgetPrelist.vb)
    Friend Const SQLC_BDG_NEXT_LTR_DT As Short = 2
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBudgetPrelist.vb)
    Friend Const SQLC_DATE As Short = 13
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBudgetPrelist.vb)
    Friend Const SQLC_PHONE_EXT As Short = 12
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBudgetPrelist.vb)
    Friend Const SQLC_TIMESTAMP As Short = 39
    ' MITAREXReportColumns.SubTotalType and ReportTotalType (modReverseAADJ.vb)
    Friend Const SumColumn As Short = 1
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modRsnCodeLnItm.vb)
    Friend Const TEXTTYPE As Short = 53
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBatchPost.vb)
    Friend Const gcALPHA As Short = 53
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBatchPost.vb); a yes/no column, as the other setups' yes/no formats
    Friend Const gcBOOLFMT As Short = 45
    ' TempTblType (modBatchPost.vb); the report-rows table (134 ReportTempTbls.mmCustomTempTbl)
    Friend Const gcCOMMONTEMP As Short = 1
    ' MITAREXReportColumns.FilterType (modBatchPost.vb)
    Friend Const gcCURRENCYFIELD As Short = 5
    ' MITAREXReportColumns.FilterType (modBatchPost.vb)
    Friend Const gcDATE As Short = 2
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBatchPost.vb)
    Friend Const gcDateFmt As Short = 13
    ' MITAREXReportColumns.FilterType (modBatchPost.vb); a date column (134 ReportFilterType.mmReportDateType)
    Friend Const gcDropDateField As Short = 2
    ' MITAREXReportColumns.FilterType (modBatchPost.vb); the default every setup gives all columns before filling them
    Friend Const gcHDNFIELD As Short = 6
    ' MITAREXReportColumns.ColumnAlign (modBatchPost.vb)
    Friend Const gcLEFTALIGN As Short = 0
    ' MITAREXReportColumns.ColumnType (modBatchPost.vb)
    Friend Const gcPRACTICEID As Short = 1
    ' MITAREXReportColumns.ColumnAlign (modBatchPost.vb)
    Friend Const gcRIGHTALIGN As Short = 2
    ' MITAREXReportColumns.FormatCol (170 TransTypeFormat codes) (modBatchPost.vb)
    Friend Const gcSHORTDTFMT As Short = 39
    ' MITAREXRptFilterFields.DataType (modBatchPost.vb)
    Friend Const gcSTRINGDT As Short = 2
    ' MITAREXReportColumns.SubTotalType and ReportTotalType (modBatchPost.vb)
    Friend Const gcSUM As Short = 1
    ' MITAREXReportColumns.FilterType (modBatchPost.vb); as the text columns of the other setups
    Friend Const gcTEXTFIELD As Short = 1
    ' MITAREXReportColumns.FilterType (modBatchPost.vb)
    Friend Const gcVISIBLECOMBOFIELD As Short = 1
    ' MITAREXReportColumns.ColumnAlias (modBatchPost): the batch description and source type take the
    ' numbers the other setups set on those columns; the others are new and only need to be unique.
    Friend Const gclBatchDescription As Short = 108
    Friend Const gcl___Sourcetype As Short = 93
    Friend Const gclBGDescription As Short = 24752
    Friend Const gclBatchGroupDate As Short = 24753
    Friend Const gclBatchGroupnumber As Short = 24754
    Friend Const gclImageExist As Short = 24755
    ' MITAREXReportColumns.SubTotal and ReportTotal (modBatchPost): the column is totalled.
    Friend Const gcSHOWSUBTOTAL As Boolean = True
    Friend Const gcSHOWREPTOTAL As Boolean = True
    ' The joining word of a filter's TempTableSQL (modBudgetLetters: "AND Fi.guar_id = Pr.ref_id").
    Friend Const gc_AND As String = "AND"
End Module

''' <summary>
''' MITAREXReportColumns.FilterType (modInsAging.3.vb), as the numbers the other setups set on the
''' same columns; None is the default every setup gives all columns before filling them.
''' </summary>
Friend NotInheritable Class MITAREXFilterFields
    Friend Enum FilterFieldType
        None = 6
        MultipleSelection = 1
        IntegerandNull = 3
        MultipleDate = 2
        MultipleTimeStampDate = 9
        GreaterThanLessThanAmount = 5
        Numeric = 7
    End Enum
End Class

''' <summary>
''' MITAREXReportColumns.ColumnFormat masks (modInsAging.3.vb): the masks the other setups set on
''' the same columns (encounter number, amounts, quantity, RVUs).
''' </summary>
Friend NotInheritable Class MITAREXMatrix
    Friend Const INTEGER_MASK As String = "############"
    Friend Const CURRENCY_MASK As String = "$#,##0.00;-$#,##0.00"
    Friend Const DOLLARS_MASK As String = "#,##0.00;-#,##0.00"
    Friend Const AMOUNT_MASK As String = "##0.00"
End Class

''' <summary>
''' The enterprise preferences modInsAging.3.vb reads, under its own names: the UDS columns shown or
''' hidden, the pricing captions and the captions of the user-defined demographic fields.
''' </summary>
Friend Enum EnterprisePreferenceKeys
    UdsFlag = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDisplayUDSFields
    EnterprisePricSchedUD1 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedPricing1Name
    EnterprisePricSchedUD2 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedPricing2Name
    DemographicUD1 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo1Caption
    DemographicUD2 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo2Caption
    DemographicUD3 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo3Caption
    DemographicUD4 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo4Caption
    DemographicUD5 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo5Caption
    DemographicUD6 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo6Caption
    DemographicUD7 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo7Caption
    DemographicUD8 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo8Caption
    DemographicUD9 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo9Caption
    DemographicUD10 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo10Caption
    DemographicUD11 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo11Caption
    DemographicUD12 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo12Caption
    DemographicUD13 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo13Caption
    DemographicUD14 = Global.GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.mmEntDefinedDemo14Caption
End Enum

''' <summary>
''' The practice preferences modInsAging.3.vb reads, under its own names: the additional provider
''' caption, the case number filtered as a number, and the outsource agency column.
''' </summary>
Friend Enum PreferenceKeys
    INS_AGING_RPT_ADD_PROV = Global.GalraNo.Epm.Components.App.PreferenceKeyID.mmChargePhysCaption
    COMMUNITY_HOSPITAL = Global.GalraNo.Epm.Components.App.PreferenceKeyID.mmCaseMgmtEnabled
    OUT_ACCOUNT_TRACKING_ON = Global.GalraNo.Epm.Components.App.PreferenceKeyID.mmGenOutsource
End Enum

