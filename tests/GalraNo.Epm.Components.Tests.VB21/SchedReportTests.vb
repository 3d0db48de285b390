Imports GalraNo.Epm.Components.Reports.Sql.Scheduling

' The scheduling report definitions (219) as the report host (010, 129) drives them: InitCom hands
' over the session objects, one MMRpt call sets the report up, and the host reads the columns,
' filters, temp tables and statements back. Every setup first asks the EPM database object (170)
' for the database's date, directly or for a temp-table name (134 GetRptTempTableName ->
' DBGetKey2); 170 is not connected here (its connection waits for the SQL Server stand-in), so each
' setup stops at that call. The tests take the reports up to it.
Public Class SchedReportTests

    Private Shared Function NewReports() As MITAREXSchedRpts
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Dim oReports As New MITAREXSchedRpts()
        oReports.InitCom(New GalraNo.Epm.Components.Misc.MITAREXMisc(), oODBC, oODBC,
                         New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                         New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                         New GalraNo.Epm.Components.Security.MITAREXSecurity(),
                         New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc())
        Return oReports
    End Function

    Private Shared Sub RunReport(ByVal oReports As MITAREXSchedRpts, ByVal sReport As String)
        Select Case sReport
            Case "ThirdAvail" : oReports.MMRptThirdAvail()
            Case "ResourceList" : oReports.MMRptResourceList()
            Case "CategoryList" : oReports.MMRptCategoryList()
            Case "ClassificationList" : oReports.MMRptClassificationList()
            Case "DailyApptList" : oReports.MMRptDailyApptList()
            Case "WaitListMstr" : oReports.MMRptWaitListMstr()
            Case "WaitListSys" : oReports.MMRptWaitListSys("#WL")
            Case "StatAnalysisAppt" : oReports.MMRptStatAnalysisAppt()
            Case "KeptAppointments" : oReports.MMRptKeptAppointments()
            Case "EventChainList" : oReports.MMRptEventChainList()
            Case "EventList" : oReports.MMRptEventList()
        End Select
    End Sub

    ' Each report's setup reaches the database's date and stops there: no main query is handed
    ' back, and no statement was set up for the host to run.
    <Theory>
    <InlineData("ThirdAvail")>
    <InlineData("ResourceList")>
    <InlineData("CategoryList")>
    <InlineData("ClassificationList")>
    <InlineData("DailyApptList")>
    <InlineData("WaitListMstr")>
    <InlineData("WaitListSys")>
    <InlineData("StatAnalysisAppt")>
    <InlineData("KeptAppointments")>
    <InlineData("EventChainList")>
    <InlineData("EventList")>
    Public Sub ReportSetupStopsAtTheDatabaseDate(ByVal sReport As String)
        Dim oReports = NewReports()
        Dim ex = Record.Exception(Sub() RunReport(oReports, sReport))
        Assert.NotNull(ex)
        Assert.Contains("NGEPMCDBADO.DBGetDateTime", ex.StackTrace)
        Assert.Null(oReports.TransType)
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Assert.Equal(0, UBound(acTransTS))
    End Sub

End Class
