Imports GalraNo.Epm.Components.Reports.Misc

' The names the file maintenance reports give the report designer's codes (134, 170). Each group
' says where its values come from: the code the name says, or the code the part's reports that
' write numbers set on the same kind of column, or (marked so) a number only needed to be unique.

' Column alignment (MITAREXReportColumns.ColumnAlign, 134 ReportAlignment).
Module FileMaintRptAlignConstants
    Friend Const CLASSIC_HCENTER As Byte = ReportAlignment.mmReportAlignCenter      ' modProviderGrpList
    Friend Const COLUMN_ALIGN_LEFT As Byte = ReportAlignment.mmReportAlignLeft      ' modContractList, modStatementMessages, modStmtParmMappings, modStorageLocations
    Friend Const ColumnAlign_Center As Byte = ReportAlignment.mmReportAlignCenter   ' modGPCIList
    Friend Const ColumnAlign_Left As Byte = ReportAlignment.mmReportAlignLeft       ' modGEMsExceptions
    Friend Const ColumnAlign_Right As Byte = ReportAlignment.mmReportAlignRight     ' modGEMsExceptions, modGPCIList
    Friend Const GAL_CENTER As Byte = ReportAlignment.mmReportAlignCenter           ' modModifier, modModifierCat, modModifierSvc, modMrktPlan
    Friend Const NGALIGNRIGHT As Byte = ReportAlignment.mmReportAlignRight          ' modSIMRVUUpd
    Friend Const ZENRERO_ALIGN_CENTER As Byte = ReportAlignment.mmReportAlignCenter ' modLabNotify, modLabResSeq, modLabTest, modLabTestGroup
    Friend Const kColumnAlignLeft As Byte = ReportAlignment.mmReportAlignLeft       ' modTaxExemption, modTaxRate, modTaxonomy, modTranCode
    Friend Const kColumnAlignRight As Byte = ReportAlignment.mmReportAlignRight     ' modTaxRate
End Module

Friend Enum gcREPTS_ColumnAlign As Byte           ' modAdvSIMLibUpd
    ALIGN_RIGHT = ReportAlignment.mmReportAlignRight
End Enum

Friend Enum eHorizontalAlign As Byte
    Center = ReportAlignment.mmReportAlignCenter
    Left = ReportAlignment.mmReportAlignLeft
End Enum

Friend Enum NGCOLUMNALIGN As Byte
    CENTERJUST = ReportAlignment.mmReportAlignCenter
End Enum

Friend Enum eAlign As Byte
    eCenter = ReportAlignment.mmReportAlignCenter
    center = ReportAlignment.mmReportAlignCenter  ' modFormat
End Enum

Friend Enum NGEReportColumnAlignment As Byte
    enumNGEReportColumnCenter = ReportAlignment.mmReportAlignCenter
    enumNGEReportColumnLeft = ReportAlignment.mmReportAlignLeft
End Enum

Friend Enum NGMnemonicColumnAlignConstants As Byte
    COLUMN_ALIGN_LEFT = ReportAlignment.mmReportAlignLeft
    COLUMN_ALIGN_RIGHT = ReportAlignment.mmReportAlignRight
End Enum

Friend Enum ColumnAligns As Byte
    None = ReportAlignment.mmReportNoAlign
End Enum

' Column filter types (MITAREXReportColumns.FilterType, 134 ReportFilterType). Each name takes the
' code the part's reports that write numbers set on the same kind of column: 9 on timestamps, 2 on
' char(8) dates, 4 on Y/N indicators, 5 on amounts, 3 on counts and numbers, 7 on decimals, 6 on
' text and as the default in the set-up loops; names that say "none" take mmReportNoFilterType and
' list/combo names ComboBox.
Module FileMaintRptFilterConstants
    Friend Const OP_FILTER As Byte = ReportFilterType.mmReportCharType                      ' set-up loop default
    Friend Const OP_FILTER_DATE As Byte = ReportFilterType.mmReportDateTimeType
    Friend Const OP_FILTER_CHECK_BOX As Byte = ReportFilterType.mmReportBooleanType
    Friend Const OP_FILTER_SELECTION_SINGLE As Byte = ReportFilterType.ComboBox
    Friend Const ZENRERO_FLT_DATE As Byte = ReportFilterType.mmReportDateTimeType
    Friend Const ZENRERO_FLT_DATERANGE As Byte = ReportFilterType.mmReportDateType
    Friend Const ZENRERO_FLT_CHOICE As Byte = ReportFilterType.mmReportBooleanType
    Friend Const ZENRERO_FLT_NONE As Byte = ReportFilterType.mmReportNoFilterType
    Friend Const giFILTER_TYPE_DATE_NO_YEAR_TODAY_CURRENT_PERIOD As Byte = ReportFilterType.mmReportDateTimeType
    Friend Const giFILTER_TYPE_NONE As Byte = ReportFilterType.mmReportNoFilterType
    Friend Const FILTER_DATE As Byte = ReportFilterType.mmReportDateTimeType
    Friend Const FILTER_TEXT As Byte = ReportFilterType.mmReportCharType
    Friend Const FILTER_CHECK_BOX As Byte = ReportFilterType.mmReportBooleanType
    Friend Const FILTER_SELECT_FIN_CLASS As Byte = ReportFilterType.ComboBox
    Friend Const FilterType_Text As Byte = ReportFilterType.mmReportCharType
    Friend Const FilterType_Checkbox As Byte = ReportFilterType.mmReportBooleanType
    Friend Const kFFAlphaLeft As Byte = ReportFilterType.mmReportCharType
    Friend Const kFFDate As Byte = ReportFilterType.mmReportDateType
    Friend Const kFFDateTime As Byte = ReportFilterType.mmReportDateTimeType
    Friend Const kFFShort As Byte = ReportFilterType.mmReportCharType                       ' set-up loop default
    Friend Const kFFShortCode As Byte = ReportFilterType.mmReportBooleanType
    Friend Const SETUPREPORTS_NO_FILTER As Byte = ReportFilterType.mmReportNoFilterType
    Friend Const SETUPREPORTS_DATE_BOX As Byte = ReportFilterType.mmReportDateType
    Friend Const SETUPREPORTS_RANGE_BOX As Byte = ReportFilterType.mmReportCharType
    Friend Const NGFilterOptional As Byte = ReportFilterType.mmReportCharType               ' set-up loop default
    Friend Const NGFILTERMULTILIST As Byte = ReportFilterType.mmReportCharType              ' set-up loop default
End Module

Friend Enum eFilterType As Byte
    DATEFILTER = ReportFilterType.mmReportDateTimeType
    DEFAULTFILTER = ReportFilterType.mmReportCharType
    [Date] = ReportFilterType.mmReportDateTimeType
    YNFILTER = ReportFilterType.mmReportBooleanType
    [boolean] = ReportFilterType.mmReportBooleanType
    numeric = ReportFilterType.mmReportNumericType
End Enum

Friend Enum eFilterTypes As Byte
    NoFilter = ReportFilterType.mmReportNoFilterType
End Enum

Friend Enum FilterTypes As Byte
    Bit = ReportFilterType.mmReportBooleanType
    [Date] = ReportFilterType.mmReportDateTimeType
    Text = ReportFilterType.mmReportCharType
End Enum

Friend Enum NGFilterReportColumnType As Byte
    Grp = ReportFilterType.mmReportCharType
    IncludeSoftDeletes = ReportFilterType.mmReportBooleanType
    SingleText = ReportFilterType.mmReportCharType
    TimeStamp = ReportFilterType.mmReportDateTimeType
End Enum

Friend Enum NGEPMReportColumnsfilter As Byte
    NGEPMRptColFilterDate = ReportFilterType.mmReportDateType
    NGEPMRptColFilterDateTime = ReportFilterType.mmReportDateTimeType
    NGEPMRptColFilterDeletes = ReportFilterType.mmReportBooleanType
    NGEPMRptColFilterNone = ReportFilterType.mmReportNoFilterType
    NGEPMRptColFilterWildcard = ReportFilterType.mmReportCharType
End Enum

Friend Enum NGEEnumFilterFields As Byte
    enumNGEFFDateTime = ReportFilterType.mmReportDateTimeType
End Enum

Friend Enum eFieldDataType As Short
    gc_eCombo = ReportFilterType.ComboBox
    gc_eDate = ReportFilterType.mmReportDateTimeType
    gc_eFloat = ReportFilterType.mmReportDecimalType
    gc_eNumeric = ReportFilterType.mmReportNumericType
    gc_eTextFrom = ReportFilterType.mmReportCharType
End Enum

Friend Enum gcFLT_FILTER As Byte
    FLT_AMOUNT_TO = ReportFilterType.mmReportMoneyType
    FLT_NEG_AMOUNT_TO = ReportFilterType.mmReportMoneyType
    FLT_DATE_TO2 = ReportFilterType.mmReportDateType
    FLT_ENTRY_CONTAINS_NO_DIALOG = ReportFilterType.mmReportCharType
End Enum

Friend Enum NGMnemonicFilterTypeConstants As Byte
    FILTER_NUMERIC0 = ReportFilterType.mmReportNumericType
End Enum

Friend NotInheritable Class MITAREXRptColumns
    Public Enum eFilterType As Byte
        DateBox = ReportFilterType.mmReportDateTimeType
        ListBox = ReportFilterType.ComboBox
        StringFilter = ReportFilterType.mmReportCharType
        YesNo = ReportFilterType.mmReportBooleanType
    End Enum
    Public Enum ColType As Byte
        Text = 0
    End Enum
    Public Enum ColAlign As Byte
        ColAlignLeft = ReportAlignment.mmReportAlignLeft
    End Enum
End Class

' Column formats (MITAREXReportColumns.FormatCol, 170 TransTypeFormat). Each name takes the code
' the part's reports that write numbers set on the same kind of column: 45 on Y/N indicators (one
' of them says "HiddenX"), 13 on char(8) dates, 39 on timestamps, 16 on names, 5 on phones (12
' with an extension), 77 on city/state/zip, 11 on amounts, 88 on IP addresses; names that say
' none or text take mmFormatText, SSN mmFormatSSNUM, whole numbers mmFormatInt.
Module FileMaintRptFormatConstants
    Friend Const MASK_YN As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const MASK_DATE As Short = TransTypeFormat.mmFormatDateChar8
    Friend Const MASK_STRING As Short = TransTypeFormat.mmFormatText
    Friend Const kFormatYesNo As TransTypeFormat = TransTypeFormat.mmFormatNotYBlank
    Friend Const COL_BOOLEAN As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const CA1 As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const ZENRERO_FRMT_TRANS As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const gc_bFormatCenter As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const SHOW_CHECK_Y As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const FormatCol_Checkbox As Short = TransTypeFormat.mmFormatNotYBlank
    Friend Const FormatCol_MMDDYYYY As Short = TransTypeFormat.mmFormatDateChar8
    Friend Const FormatCol_text As Short = TransTypeFormat.mmFormatText
    Friend Const D8 As Short = TransTypeFormat.mmFormatDateChar8
    Friend Const NGFORMATDATE As Short = TransTypeFormat.mmFormatDateChar8
    Friend Const ZENRERO_FRMT_DATE As Short = TransTypeFormat.mmFormatDateTimeMMDDYY
    Friend Const COL_DTTM_MDY_HMS_P As Short = TransTypeFormat.mmFormatDateTimeMMDDYY
    Friend Const gc_bFormatDate As Short = TransTypeFormat.mmFormatDateTimeMMDDYY
    Friend Const DTS As Short = TransTypeFormat.mmFormatDateTimeMMDDYY
    Friend Const SHOW_DATE As Short = TransTypeFormat.mmFormatDateTimeMMDDYY
    Friend Const ZENRERO_FRMT_NAME As Short = TransTypeFormat.mmFormatFullName
    Friend Const COL_FULL_NAME As Short = TransTypeFormat.mmFormatFullName
    Friend Const CC As Short = TransTypeFormat.mmFormatFullName
    Friend Const SHOW_AS_USER_NAME As Short = TransTypeFormat.mmFormatFullName
    Friend Const NGTTFContact As Short = TransTypeFormat.mmFormatFullName
    Friend Const NGTTFPhone As Short = TransTypeFormat.mmFormatPhone
    Friend Const NGTTFCityStateZip As Short = TransTypeFormat.mmFormatStateCityZipOriginal
    Friend Const NGTTFDate As Short = TransTypeFormat.mmFormatDateChar8
    Friend Const N19_2 As Short = TransTypeFormat.mmFormatMoney
    Friend Const N3 As Short = TransTypeFormat.mmFormatInt
    Friend Const SHOW_IP_ADDRESS As Short = TransTypeFormat.mmFormatIPAddress
End Module

Friend Enum eFormatType As Short
    MixedCase = TransTypeFormat.mmFormatNotYBlank   ' set on Y/N indicator columns
    MMSDDSYYYY = TransTypeFormat.mmFormatDateTimeMMDDYY
    Name = TransTypeFormat.mmFormatFullName
End Enum

Friend Enum FormatTypes As Short
    AddPhone = TransTypeFormat.mmFormatPhone        ' one selected phone column (modPractice, modPharmacy)
    CityStZip = TransTypeFormat.mmFormatStateCityZipOriginal
    HiddenX = TransTypeFormat.mmFormatNotYBlank
    LNCFI = TransTypeFormat.mmFormatFullName
    ShortDate = TransTypeFormat.mmFormatDateTimeMMDDYY
End Enum

Friend Enum eFormatColType As Short
    Address = TransTypeFormat.mmFormatStateCityZipOriginal
    CenterCheckbox = TransTypeFormat.mmFormatNotYBlank
    USPhone = TransTypeFormat.mmFormatPhone
End Enum

Friend Enum NGREPORTCOLFORMAT As Short
    NONE = TransTypeFormat.mmFormatText
    DESC_ONLY_FORMAT = TransTypeFormat.mmFormatCountry      ' on the country columns, as the others set them
    DELETE_IND_FORMAT = TransTypeFormat.mmFormatNotYBlank
    NAME_FORMAT = TransTypeFormat.mmFormatFullName
    PHONE_FORMAT = TransTypeFormat.mmFormatPhone
    SSN_FORMAT = TransTypeFormat.mmFormatSSNUM
End Enum

Friend Enum gcREPTS_ColumnFormat As Short
    FORMAT_DATE = TransTypeFormat.mmFormatDateChar8
End Enum

Friend Enum NGMnemonicFormatConstants As Short
    FORMAT_INDICATOR = TransTypeFormat.mmFormatNotYBlank
    FORMAT_NUMBER4 = TransTypeFormat.mmFormatInt
End Enum

' Column widths: -1 is what the part's reports that write numbers give the id columns carried for
' drilling and keys but not shown (one of them notes "Excluded '- (-1)").
Module FileMaintRptWidthConstants
    Friend Const CO_HIDDEN_COL As Short = -1
    Friend Const HIDE_COLUMN_WIDTH As Short = -1
    Friend Const gc_lHIDDEN_COL_WIDTH As Short = -1
    Friend Const kcDrillDownColWidth As Short = -1
    Friend Const gc_lDFLT_COL_WIDTH As Short = -1       ' "Route ID": -1 in the part's other reports
    Friend Const gl_COL_WIDTH_SET_TO_ZERO As Short = 0
End Module

Friend Enum NGEPMColumnWidths As Short
    Excluded = -1
End Enum

' Sort levels (MITAREXReportColumns.SortOrder): the reports that write numbers set 1, 2, 3.
Module FileMaintRptSortConstants
    Friend Const GSO_ASC As Short = 1
    Friend Const giSORT_ASCENDING As Short = 1
    Friend Const ZENRERO_SORT_1st As Short = 1
    Friend Const ZENRERO_SORT_2nd As Short = 2
    Friend Const ZENRERO_SORT_3rd As Short = 3
End Module

Friend Enum NGSORTCOL As Short
    ASCENDING = 1
End Enum

' The main query's verb (MITAREXTransType.Trans), as the reports that write it set it.
Module FileMaintRptTransConstants
    Friend Const TRANS_SELECT As String = "SELECT"
    Friend Const gc_sTransSelect As String = "SELECT"
End Module

' Statement filter types (gayFilterSQLType, 134 ReportSQL): every statement of the part's reports
' that write numbers takes 1 (mmReportStandardSQL).
Module FileMaintRptSQLTypeConstants
    Friend Const ALL_FILTERS As Byte = 1
    Friend Const INCLUDE_FILTER_SQL As Byte = 1
    Friend Const SQL_FILTER As Byte = 1
    Friend Const SQLTYPE_SELECTFROM_CRITERIA As Byte = 1
    Friend Const eFilterSQLGrouped As Byte = 1
    Friend Const gc_bFilterSQLTypeTransSQL As Byte = 1
    Friend Const gc_iSQL_TYPE_MSTR As Byte = 1
End Module

Friend Enum eFilterSQLType As Byte
    eStandard = 1
    ALLFILT = 1
End Enum

Friend Enum NGEnumFilterSQLType As Byte
    NoType = 1
End Enum

Friend Enum gcFLT_TSSQL As Byte
    SQL_FILTER_NODE_TYPE_AND_NODE = 1
End Enum

' Temp table types (BelraVo.TempTblType and the filters' TabType, 134 ReportTempTbls). The table a
' report builds and selects from takes mmCustomTempTbl, as the part's reports that write numbers
' give their "FA", "FI", "FC" and like tables; the others the 134 code their name says. Where no
' code says what the table is, the value only needs to be unique: a table and the filter that names
' it share it, and the report designer treats only its listed codes apart. TempTblType is a Byte,
' so these take 230 up, above every 134 code (at most 115).
Module FileMaintRptTempTableConstants
    Friend Const TABLE_SQL As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const TT_CREATE_PERM As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const TT_COPY As Byte = ReportTempTbls.mmPracticeTempTbl                   ' the "PR" table
    Friend Const TempTableType_CommonField As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const gc_iTEMP_TABLE_SQL_TYPE As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const gc_iTmpTblTypeSelect As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const kTempTblBase As Byte = ReportTempTbls.mmCustomTempTbl
    Friend Const TAU_TEMP_CONTRACT_EXC_DTL As Byte = ReportTempTbls.mmContractExceptionsTempTbl
    Friend Const FK_PRACTICE_ALIAS As String = "6"          ' TabType of the practice filter: mmPracticeTempTbl
    Friend Const FILEMAINTPROVIDER As String = "6"          ' TabType of the practice filter: mmPracticeTempTbl
End Module

Friend Enum gctTempType As Byte
    Section = ReportTempTbls.mmCustomTempTbl
End Enum

Friend Enum eTableType As Byte
    Create = ReportTempTbls.mmCustomTempTbl
End Enum

Friend Enum NGEnumTempTableType As Byte
    MAINmsts = ReportTempTbls.mmCustomTempTbl
    Practice = ReportTempTbls.mmPracticeTempTbl
End Enum

Friend Enum NGTEMPTBLTYPE As Byte
    DATA = ReportTempTbls.mmCustomTempTbl
    EPMPROVPRAC = ReportTempTbls.mmPracticeTempTbl
    EPMPROVLICPRAC = 230        ' unique: the licence-practice table beside the practice table
End Enum

Friend Enum NGEPMLibTypes As Byte
    NGEPMLibTypeLibrary = ReportTempTbls.mmDiagLibTempTbl
End Enum

Friend Enum NGEPMDiagMappingLib As Byte
    NGEPMDiagCode1Type = 231    ' unique: the three mapped-code filter tables
    NGEPMDiagCode2Type = 232
    NGEPMDiagCode3Type = 233
End Enum

Friend Enum RptTmpTblType As Byte
    Library = ReportTempTbls.mmPOSLibTempTbl
End Enum

Friend Enum eSMTempTableType As Byte
    LIBRARYID = ReportTempTbls.mmTOSLibTempTbl
    USERLISTTEMPTABLE = ReportTempTbls.mmCustomTempTbl
    PRACTICE = ReportTempTbls.mmPracticeTempTbl
End Enum

Friend Enum enumTempTable As Byte
    enumRoleMstr = ReportTempTbls.mmRoleTempTbl
End Enum

Friend Enum eGenericGenRptTempTblType As Byte
    gc_eSIMPricingTemplate = ReportTempTbls.mmSimPriceTemplateLibTempTbl
End Enum


' Column display masks (MITAREXReportColumns.ColumnFormat, a VB format string), as the reports
' that write them give amounts: with and without the dollar sign, and whole numbers.
Module FileMaintRptColumnFormatConstants
    Friend Const FMT_DLR10_2 As String = "$#,##0.00;-$#,##0.00"
    Friend Const FMT_ZD7 As String = "##0.00"
End Module

' modAdvSIMLibUpd's names: its "FC" table and its amount masks (with the dollar sign, and
' without it for the _N amounts).
Friend NotInheritable Class gcEPMU
    Public Const ENTTYPES_FIXED As Byte = ReportTempTbls.mmCustomTempTbl
    Public Const FORMAT_CURR2_SIGN As String = "$#,##0.00;-$#,##0.00"
    Public Const FORMAT_CURR2_SIGN_N As String = "#,##0.00;-#,##0.00"
    Private Sub New()
    End Sub
End Class

' modContractList's names for its tables, statement type and column codes (each as above).
Friend NotInheritable Class gcRptTempTables
    Public Const HELPER_EMPLOYER As Byte = ReportTempTbls.mmCustomTempTbl             ' its "FA" table
    Public Const CONTRACT_LISTING_TOP_GROUP As Byte = ReportTempTbls.mmContractsTempTbl
    Public Const RPTX_USE_ONLY_AND As Byte = 1
    Public Const FORMAT_DATE As Short = TransTypeFormat.mmFormatDateChar8
    Public Const FORMAT_INDICATOR As Short = TransTypeFormat.mmFormatNotYBlank
    Public Const FORMAT_WHOLE_NUMBER As String = "##,###,##0"
    Public Const FILTER_DATE As Byte = ReportFilterType.mmReportDateType
    Public Const FILTER_NUMERIC0 As Byte = ReportFilterType.mmReportNumericType
    Public Const FILTER_NUMERIC2 As Byte = ReportFilterType.mmReportDecimalType
    Public Const FILTER_CHECK_BOX As Byte = ReportFilterType.mmReportBooleanType
    Public Const COLUMN_ALIGN_RIGHT As Byte = ReportAlignment.mmReportAlignRight
    Public Const RPT_SECTION_HEADER_GROUP As Byte = ReportFilterType.mmReportCharType  ' on the contract name
    Public Const RPTX_CONTRACT_SUBGROUPING As Short = ReportFilterFields.mmTabFilter  ' the contract listing table's filter
    Public Const COLUMN_TYPE_ICD9CM_CODE As Byte = ReportFields.mmReportOneToMany      ' "Req Diag", repeated per code
    Public Const COLUMN_SUBGROUP_BAND As Byte = ReportFields.mmReportControlBreak      ' "Control Break"
    Private Sub New()
    End Sub
End Class

' Column types (MITAREXReportColumns.ColumnType, 134 ReportFields: the role the report designer
' gives a column). Names that tell the data's kind (text, number, check box) and no role take 0, what
' a column with no ColumnType carries; a drill column takes mmReportDrillExtraData.
' Where the part's reports that write numbers give the same column a ColumnType, the name takes it.
Module FileMaintRptColumnTypeConstants
    Friend Const CHECKBOX_COLUMN As Byte = ReportFields.mmReportPracticeName    ' "Prac Name" (022's reports: 4)
    Friend Const ZENRERO_COL_INTEGER As Byte = ReportFields.mmReportSourceID    ' l.system_id: 6
End Module

Friend Enum eColType As Byte
    Number = 0
    MultiEntryID = ReportFields.mmReportDrillExtraData    ' the "ID" column, as library_id: 3
End Enum

Friend Enum NGReportColumnType As Byte
    Hidden = ReportFields.mmReportLocationID    ' the hidden location_id
End Enum

Friend Enum eGridTextAlign As Byte
    RIGHT_ALIGN_COL = ReportFields.mmReportUserImageID    ' user_image_id
End Enum

' The anesthesia reports' names, under 170's namespace as they call them.
Namespace Global.GalraNo.Epm.Components.Odbc
    Friend Enum TempTableType As Byte
        ANESTHESIA_AUDIT_RPT = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmCustomTempTbl   ' its "AD" table
        STD_LIBRARY = 234       ' unique: the modifier library table and its filter
    End Enum

    Friend Enum SqlDbType As Short
        STD_LIBRARY = Global.GalraNo.Epm.Components.Reports.Misc.ReportFilterFields.mmTabFilter
    End Enum
End Namespace

' Preference keys under the reports' own names: a provider type's column header (the same
' practice preference as 267 PreferenceKeyID.ProviderType1-12), and the caption of the two
' user-defined price columns of the SIM library update report, an enterprise preference no source
' gives a key for: a new key (43016, 43017) that no preference row holds, so the report keeps its
' own "UD1/UD2 Price" captions.
Module FileMaintRptPreferenceConstants
    Friend Const NGPREF_PROVIDER1_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType1
    Friend Const NGPREF_PROVIDER2_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType2
    Friend Const NGPREF_PROVIDER3_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType3
    Friend Const NGPREF_PROVIDER4_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType4
    Friend Const NGPREF_PROVIDER5_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType5
    Friend Const NGPREF_PROVIDER6_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType6
    Friend Const NGPREF_PROVIDER7_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType7
    Friend Const NGPREF_PROVIDER8_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType8
    Friend Const NGPREF_PROVIDER9_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType9
    Friend Const NGPREF_PROVIDER10_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType10
    Friend Const NGPREF_PROVIDER11_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType11
    Friend Const NGPREF_PROVIDER12_DESC As GalraNo.Epm.Components.App.PreferenceKeyID = GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType12
End Module

Friend NotInheritable Class gcToolBox
    Public Const EMC_ENTR_PREF_UDA1_PRICE As GalraNo.Epm.Components.App.EnterprisePreferenceKeyID = CType(43016, GalraNo.Epm.Components.App.EnterprisePreferenceKeyID)
    Public Const EMC_ENTR_PREF_UDA2_PRICE As GalraNo.Epm.Components.App.EnterprisePreferenceKeyID = CType(43017, GalraNo.Epm.Components.App.EnterprisePreferenceKeyID)
    Private Sub New()
    End Sub
End Class

' modProviderGrpList: its five temp table slots in the order it fills them, the filter DataType of
' its temp-table filters (mmTabFilter, as every report's), and the statement that fills each of its
' fetched columns (the "^" statement number a column names, as 022's reports do): 2 is the load
' step whose aliases ppm and ppp the filters use.
Module FileMaintRptProviderGroupConstants
    Friend Const CONSTTBLMAIN As Short = 1
    Friend Const CONSTTBLLOC As Short = 2
    Friend Const CONSTTBLPRAC As Short = 3
    Friend Const CONSTTBLL1 As Short = 4
    Friend Const CONSTTBLL2 As Short = 5
    Friend Const LABEL_TYPE_RANGE_SELECT As Short = ReportFilterFields.mmTabFilter
    Friend Const FETCH_TEMPTABLE_DATA As Short = 2
    Friend Const FETCH_MULTI_PROVTYPE_LOW As Short = 3      ' prov_type_desc
    Friend Const FETCH_MULTI_SPEC_LOW As Short = 4          ' spec_type_desc
    Friend Const FETCH_MULTI_PAYER_LOW As Short = 5         ' group_payer_name 'Default'
    Friend Const FETCH_MULTI_PAYER_HIGH As Short = 6        ' group_payer_name from payer_mstr
    Friend Const FETCH_MULTI_GROUP_LOW As Short = 7         ' group_name
    Friend Const FETCH_MULTI_COUNTY_LOW As Short = 9        ' county_desc
    Friend Const FETCH_MULTI_COUNTRY_LOW As Short = 10      ' country_desc
    Friend Const FETCH_MULTI_SIMEXCP_LOW As Short = 12      ' sie_description
    Friend Const FETCH_MULTI_CONEXCP_LOW As Short = 13      ' ce_description
    Friend Const FETCH_MULTI_GRP1_LOW As Short = 14         ' location_subgrouping1_desc
    Friend Const FETCH_MULTI_SUBMITTERGROUP_LOW As Short = 15   ' submitter_group_desc
    Friend Const FETCH_MULTI_GRP2_LOW As Short = 16         ' location_subgrouping2_desc
    Friend Const MASK_PROVTYPE As Short = TransTypeFormat.mmFormatCountry   ' on "Country", as the others set it
End Module

Namespace Global.GalraNo.Epm.Components.Reports.TempTables
    ' modProviderGrpList's table types (TempTblType and its filters' TabType, 134 ReportTempTbls).
    Friend Module FileMaintProviderGroupTables
        Public Const FILEMAINTLOOKUP As Byte = 1        ' its "FI" table: mmCustomTempTbl
        Public Const PROVPRACFILTER As Byte = 6         ' "PR": mmPracticeTempTbl
        Public Const PROVLOCFILTER As Byte = 12         ' "LO": mmLocationTempTbl
        Public Const FILEMAINTLOCATION As Byte = 12     ' the location filter's TabType
        Public Const PROVL1FILTER As Byte = 41          ' "L1": mmLocationSubgrouping1TempTbl
        Public Const PROVL2FILTER As Byte = 42          ' "L2": mmLocationSubgrouping2TempTbl
    End Module
End Namespace

' Filter codes of single reports, each as above: temp-table filters take mmTabFilter as every
' report's do (DataType), and a filter's SQLStatement is the statement that holds the alias its
' TempTableSQL names.
Module FileMaintRptFilterFieldConstants
    Friend Const FILTER_TAU As Short = ReportFilterFields.mmTabFilter              ' modContractExcDtl
    Friend Const TAU_TEMP_FIO As Byte = ReportTempTbls.mmCustomTempTbl              ' its "FI" table
    Friend Const DT_PRACTICE As Short = ReportFilterFields.mmTabFilter             ' modMrktPlan
    Friend Const SQL_WHERE_EXISTS As Short = 2                                      ' mm: statement 2
    Friend Const DM_FIN_CLASS As Short = ReportFilterFields.mmTabFilter            ' modStmtParmMappings
    Friend Const PARAMETER As Short = 3                                              ' ml: statement 3
    Friend Const gc_sTEMP_TABLE_PREFIX_DIAG_MSTR As String = "FI"                   ' the report's own table, as the others name theirs
    Friend Const kSysTableIDTransactionCodes As String = "TR"                       ' the call notes 'TR
End Module

Friend Enum ePAF As Byte
    FIN_CLASS_TAB = ReportTempTbls.mmFinancialClsTempTbl
End Enum

Friend Enum DataTypes As Short
    Library = ReportFilterFields.mmTabFilter
End Enum

Friend Enum eTableID As Short
    LibraryId = ReportFilterFields.mmTabFilter
End Enum

Friend Enum ePLDataType As Short
    NG_BIT = ReportFilterFields.mmTabFilter       ' the SIM pricing template table's filter
End Enum

Friend Enum NGSQLDataTypes As Short
    NGVarChar = ReportFilterFields.mmTabFilter
End Enum

Friend Enum NGEnumTempTables As Short
    CreatePracticeTbl = 2                         ' twm: statement 2
End Enum

Friend Enum MITAREXFileMaintRptsTypes As Short
    iSQLColSortFileMaint = 3                      ' department_desc: filled by statement 3
    iDateTypeFilter = ReportFilterType.mmReportDateType
End Enum

Friend NotInheritable Class NGEComboFilterFields
    Public Enum enumNGEFilterTypes As Byte
        enumNGEDetailDueFilter = ReportFilterType.mmReportCharType     ' set-up loop default
        enumNGEComboFilter = ReportFilterType.ComboBox
    End Enum
    Private Sub New()
    End Sub
End Class

Friend NotInheritable Class FilterField
    Public Enum eFilterFieldType As Byte
        LIST = ReportFilterType.mmReportCharType                       ' set-up loop default
        DATE_RANGE = ReportFilterType.mmReportDateTimeType
    End Enum
    Private Sub New()
    End Sub
End Class
