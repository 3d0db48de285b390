Imports GalraNo.Epm.Components.Reports.Sql.Ics

' The document-imaging report definitions (022) as the report designer (010) takes them: it makes
' the report object with its helpers, calls one MMRpt* method and reads the definition back
' (TransSQL, TransType, ReportColumns, ReportFilterFields, TempTables). Every definition starts
' from the database clock (DBGetDateTime) and takes its temp table names from DBGetKey2; both need
' 170's database connection, which waits for the SQL Server stand-in. The tests go up to that point.
Public Class IcsReportsTests

    Private Shared Function NewReports() As NGICSCReports
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        oODBC.MMMisc = oMisc
        Return New NGICSCReports(oMisc, oODBC,
                                 New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                 New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                 New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    ' Each canned report: without a database the clock gives no date, the month-start/week dates
    ' can't be made and the call raises before any statement is built; the designer reads back
    ' empty definitions, not a half-built one.
    <Theory>
    <InlineData("MMRptBatchStatusReport")>
    <InlineData("MMRptUnfiledDocumentsReport")>
    <InlineData("MMRptScanFilingProductivityReport")>
    <InlineData("MMRptProductivityFilingReport")>
    <InlineData("MMRptProviderSignatureReport")>
    <InlineData("MMRptICSSigEventsReport")>
    Public Sub DefinitionStopsAtTheDatabaseClock(ByVal sReport As String)
        Dim oReports = NewReports()
        Dim ex = Record.Exception(Sub() CallByName(oReports, sReport, CallType.Method))
        Assert.IsType(Of InvalidCastException)(ex)
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Assert.Equal(0, UBound(acTransTS))
        Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Assert.Equal(0, UBound(acColumns))
        Dim acFilters() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        oReports.ReportFilterFields(acFilters)
        Assert.Equal(0, UBound(acFilters))
        Dim acTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        oReports.TempTables(acTempTbls)
        Assert.Equal(0, UBound(acTempTbls))
    End Sub

End Class
