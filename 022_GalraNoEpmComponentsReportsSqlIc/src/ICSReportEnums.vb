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
    Public Enum TempTableType
        Activity = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmCustomTempTbl
        Practice = Global.GalraNo.Epm.Components.Reports.Misc.ReportTempTbls.mmPracticeTempTbl
    End Enum
End Namespace
