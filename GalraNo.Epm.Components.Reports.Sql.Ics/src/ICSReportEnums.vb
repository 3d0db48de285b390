Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' Codes the productivity-filed report sets by name. Each value is the one the batch status
''' report (modBatchStatusRpt, the same report's other copy) sets as a number in the same place.
''' </summary>
Public Enum ReportFieldType
    ' Filter field DataType: the ReportFilterFields codes.
    eDateType = ReportFilterFields.mmDateFilter
    eGridType = ReportFilterFields.mmIndicatorFilter
    eTempTable = ReportFilterFields.mmTabFilter
    eBatchStatus = ReportFilterFields.mmBchStatusFilter
    ' Column FilterType: the ReportFilterType codes.
    eINTType = ReportFilterType.mmReportNumericType
    eStringType = ReportFilterType.mmReportCharType
End Enum

Public Enum ColumnType
    eTextType = 1
    eSortType = 4
    ePrimaryKeyType = 6
End Enum

Public Enum ReportColumnAlignment
    eRight = ReportAlignment.mmReportAlignRight
End Enum

' The provider signature report's names for the same alignment and column filter codes.
Public Enum eAlignConstants
    eRightAlign = ReportAlignment.mmReportAlignRight
End Enum

Public Enum eFilterColType
    geLookupNumeric = ReportFilterType.mmReportNumericType
    geLookupChar = ReportFilterType.mmReportCharType
End Enum

Module ICSReportConstants
    ' Width of a column carried for keys and drilling but not shown.
    Friend Const NGCLOSEDCOLUMNWIDTH As Integer = -1
End Module

Namespace Global.GalraNo.Epm
    ' The productivity-filed report adds three of these together as one column format. No source
    ' gives the parts, and the host reads the sum as one 170 TransTypeFormat code (the base
    ' Mod 1000, the flags in the thousands), so their sum is what the report's copy with literals
    ' (modScanFileProductivity) sets on the same columns: 101, mmFormatDateTimeDateTimeTZ. The
    ' first carries it; nothing tells what the other two add, so they add nothing.
    Public Enum ColDataType As Short
        eSQLDateLocal = Global.GalraNo.Epm.Components.Odbc.TransTypeFormat.mmFormatDateTimeDateTimeTZ
        eASCDateMMDDYYYY = 0
        eSQLIMG = 0
    End Enum

    Public Enum TempTableType
        Activity = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmCustomTempTbl
        Practice = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmPracticeTempTbl
    End Enum
End Namespace

' The productivity-filed report's names; each value is what modScanFileProductivity (the same
' report's copy with literals) sets on the same column or statement.
Public Enum FormatType As Short
    eUpperAllChar = 16  ' name columns (170 TransTypeFormat.mmFormatFullName)
    eNumeric = 54       ' Doc Nbr (170 TransTypeFormat.mmFormatCounter)
    eRound = 67         ' Pages (170 TransTypeFormat.mmFormatNullToZero)
End Enum

Namespace Global.GalraNo.Epm.Components.Reports
    Public Enum SQLStatementType As Byte
        ' FilterSQLType of every statement: modScanFileProductivity sets 1.
        NGTransTS = 1
    End Enum
End Namespace

' The provider signature report's names; each value is what the part's other ICS reports
' (modScanFileProductivity, modBatchStatusRpt, modUnFiledDocumentsRpt) set as a number on the same
' temp table, filter or column.
Public Enum eTempTableTypes As Byte
    eFA = ReportTempTbls.mmCustomTempTbl            ' the "FA" report-rows table: 1
    ePR = ReportTempTbls.mmPracticeTempTbl          ' "PR": 6
    eCR = ReportTempTbls.mmCreatedByTempTbl         ' "CR": 68
    eMO = ReportTempTbls.mmModifiedByTempTbl        ' "MO": 69
End Enum

Public Enum eFilterSQLType As Byte
    gePrimarySQL = 1    ' every statement's FilterSQLType is 1 in the other reports
End Enum

Public Enum eFieldTypes As Short
    giFT_DateRange = ReportFilterFields.mmDateFilter        ' the date-range filters: 1
    giFT_EmployeeLkUp = ReportFilterFields.mmTabFilter      ' the temp-table (practice/user) filters: 21
    ' The "Statuses" filter: 229's filter form shows the provider-signature status list
    ' (MMLoadICSProviderSigStatusCombo, default "none") for DataType 41.
    giFT_MultiDrop = ReportFilterFields.mmProviderSigStatusFilter
End Enum

Public Enum eFilterSQLStmt As Short
    ' SQLStatement is the index of the statement a filter is added to (010 frmRptDesigner.25);
    ' these filters use the aliases pii and d of gacTransTS(2), as the other reports' filters use 2.
    geSecondarySQL = 2
    ' The document-side practice filter (d.practice_id). No source gives this member's value. The
    ' host indexes the report's statements with SQLStatement (010 frmRptDesigner.25
    ' macTransRptTS(SQLStatement)) and puts the filter's temp table into that statement's FROM
    ' (MMAddTableName), so it has to be a statement with the alias d other than 2, where the
    ' pii.practice_id filter already puts the same PR table: statement 3, the update from document d.
    ePreTbl = 3
End Enum

' The provider signature report's date filter type. No source gives its value, and it is only
' needed to be unique: the host matches DateType against the 037 DateComboSelections codes and
' keeps the report's DefaultData where none matches. DateType is a Byte, so it takes 202.
Public Enum eDateType As Byte
    giDT_Daily = 202
End Enum

Public Enum eSortBreakColType As Byte
    eHidden = 1         ' Practice ID: the other reports set 1 (134 ReportFields.mmReportPracticeID)
    eGroupBreak = 4     ' Prac Name: the other reports set 4 (134 ReportFields.mmReportPracticeName)
End Enum

Public Enum eFormatColumn As Short
    ftNoFormat = 0      ' Bch Name, Bch Status, Stat Id: 0
    eWholeNumber = 9    ' Pages: 9 in modBatchStatusRpt and modUnFiledDocumentsRpt (170 mmFormatInt)
    esUserObjButton = 16 ' name columns: 16
    eTimeStamp = 101    ' timestamp columns with their _tz: 101 (170 mmFormatDateTimeDateTimeTZ)
End Enum

Namespace Global.GalraNo.Epm.Components.Reports.FilterFields
    ' The productivity-filed report's date filter type. No source gives AllDates' value (the
    ' report's copy with literals sets 5, the current month, which the name does not mean). It is
    ' only needed to be unique: the host matches DateType against the 037 DateComboSelections
    ' codes and keeps the report's DefaultData where none matches. DateType is a Byte, so 201.
    Public Enum DateFilterType As Byte
        AllDates = 201
    End Enum
End Namespace
