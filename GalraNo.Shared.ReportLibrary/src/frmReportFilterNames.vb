' Names the report filter form reads that none of its files declares (gaps of this part); each
' value is the one the form's own controls, constants or handlers give for that thing.
Partial Friend Class frmReportFilter

    ''' <summary>
    ''' Indices into the Laboratory tab's filter combos: cboLFilter 0 and 1 are its two date
    ''' filters and 2 to 5 its four result values (chkLShowResult's handler); index 1 of the entry
    ''' filter controls is the Laboratory tab's.
    ''' </summary>
    Private Enum mePatientFilter
        Laboratory_Collect_Date = 0
        Lab_Result_Collect_Date = 1
        Laboratory_Result_Value = 2
        Laboratory_Result_Value1 = 3
        Laboratory_Result_Value2 = 4
        Laboratory_Result_Value3 = 5
        Modified_Date = 1
    End Enum

    ''' <summary>
    ''' Indices of the per-tab controls: chkMostRecentRecord(4) is the Laboratory tab's and
    ''' chkMostRecentRecord(6) sits on the Providers frame.
    ''' </summary>
    Private Enum mePatientSpec
        Laboratory = 4
        Providers = 6
    End Enum

    ''' <summary>
    ''' Tabs by their index in tabFilter (the form's mmTab constants; the custom filter rows sit on
    ''' tab 12, and the form's own comment gives 14 for the patient specific tab).
    ''' </summary>
    Private Enum ReportCode
        COLUMNS_TAB = mmTabColumns
        FILTERS_TAB = mmTabRptFilter
        TEMPLATES_TAB = mmTabTemplate
        CUSTOM_FIELDS_TAB = mmTabColFilter
        PATIENT_SPECIFIC_TAB = 14
    End Enum
    Private Enum eReportTab
        CustomFilters = mmTabColFilter
    End Enum

    ''' <summary>
    ''' Entry filter rows: row 0 is the vitals (custom filter) row, row 1 the Laboratory tab's.
    ''' </summary>
    Private Const ValVitals As Short = 0
    Private Const ValLab As Short = 1

    ''' <summary>
    ''' A column's FilterType as the custom filter rows are laid out: the 134 ReportFilterType codes
    ''' for the same kinds; the non-resizable date and user-defined code kinds have none there.
    ''' </summary>
    Private Const eReportDateFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportDateType
    Private Const eReportIntegerFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportNumericType
    Private Const eReportBoolFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportBooleanType
    Private Const eReportMoneyFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportMoneyType
    Private Const eReportCharFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportCharType
    Private Const eReportDecimalFilterType As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportDecimalType
    Private Const eReportNonResizableDateType As Byte = 16
    Private Const eReportUserDefinedCodeFilterType As Byte = 17

    ''' <summary>
    ''' A column's FilterExp: the 134 ReportFilter operators.
    ''' </summary>
    Private Const eReportBetweenDateExp As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilter.mmReportBetween
    Private Const eReportInINExp As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilter.mmReportIN
    Private Const eReportNotInINExp As Byte = GalraNo.Epm.Components.Reports.Misc.ReportFilter.mmReportNotIN

    ''' <summary>
    ''' Date-picking filter kinds a column's FilterType can hold (no counterpart in 134
    ''' ReportFilterType; they take the codes after the ones above).
    ''' </summary>
    Private Enum eFilterType As Byte
        DatePick = 18
        Monthly = 19
        ToFrom = 20
        Quarterly = 21
        ListRange = 22
    End Enum

    ''' <summary>
    ''' The filter kinds that total as numbers: numeric and decimal take the 134 ReportFilterType
    ''' codes; the account segment kinds have none there.
    ''' </summary>
    Private NotInheritable Class mclsGeneral
        Public Enum enumFilterTypes As Byte
            eNumValue = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportNumericType
            eDecimalValue = GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportDecimalType
            eAccountSegValue = 23
            eAccountSegItem = 24
        End Enum
        ''' <summary>
    ''' The medication search's return mode: the caller hands it a RestoreSQL and reads SQL back.
    ''' </summary>
    Private Const SEARCH As GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE = GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE.ngReturnSQL

End Class

    ''' <summary>
    ''' The medication search's return mode: the caller hands it a RestoreSQL and reads SQL back.
    ''' </summary>
    Private Const SEARCH As GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE = GalraNo.Shared.CmnDlgs.NGSearchDialogs.RETURN_MODE.ngReturnSQL

End Class
