Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' State shared by NGICSCReports and the NGSetup* modules: the constructor or InitCom sets the
''' helpers, each setup method fills the arrays and gcTrans, and the accessors read them back.
''' </summary>
Module NCICSReportsGlobals
    Friend gcMisc As MITAREXMisc
    Friend gcODBC As NGEPMCDB
    Friend gcReportMisc As MITAREXReportMisc
    Friend gcTrans As MITAREXTransType
    Friend gacTempTbls() As BelraVo
    Friend gacTransTS() As MITAREXTransTSType
    Friend gacColumns() As MITAREXReportColumns
    Friend gacFilterFields() As MITAREXRptFilterFields
    Friend gayFilterSQLType() As Byte

    ''' <summary>
    ''' Takes and returns a yyyymmdd string: the day before the same day next month, so for a
    ''' first-of-month date the month end ("20240201" gives "20240229").
    ''' </summary>
    Friend Function MMGetReportMonthEnd(ByRef sDate As String) As String
        Dim dTempDate As String

        dTempDate = VB6.Format(sDate, "####/##/##")
        dTempDate = VB6.Format(DateAdd(DateInterval.Month, 1, CDate(dTempDate)), "mm/dd/yyyy")
        dTempDate = VB6.Format(DateAdd(DateInterval.Day, -1, CDate(dTempDate)), "mm/dd/yyyy")
        MMGetReportMonthEnd = VB6.Format(dTempDate, "yyyymmdd")
    End Function
End Module
