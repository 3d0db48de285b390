Imports System.Reflection
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Sql.General
Imports GalraNo.Epm.Components.Reports.TempTables

' The general report definitions (082) as the report listings (129 modReportListings) use them,
' built without a session: the session objects are handed to MITAREXGeneralRpts, an MMRpt method
' sets the report up, and the temp tables, statements, columns and filter fields are read back for
' the report designer. The database object (170) is not opened here, so each database call of a
' setup shows its error and answers "ERROR", and the setups go on with that answer (the rules below
' hold for every definition). A definition run on the database as the listings offer it is
' GeneralReportRunTests.
Public Class GeneralReportsTests

    Public Class Definition
        Public Name As String
        Public TempTables() As BelraVo
        Public Statements() As MITAREXTransTSType
        Public Columns() As MITAREXReportColumns
        Public Filters() As MITAREXRptFilterFields
        Public Shown As New List(Of String)
    End Class

    ' One report set up as the listings do it (the database object holds the session's misc
    ' object, as the program's start sets it); the database errors' message boxes are closed.
    Private Shared Function Build(ByVal sMethod As String, ByVal ParamArray args() As Object) As Definition
        Dim d As New Definition With {.Name = sMethod}
        UiDriver.Run(Function()
                         Dim oMisc As New MITAREXMisc()
                         Dim oODBC As New NGEPMCDB()
                         oODBC.MMMisc = oMisc
                         Dim oReports As New MITAREXGeneralRpts(oMisc, oODBC, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                                                New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                                                New GalraNo.Epm.Components.Security.MITAREXSecurity(), New MITAREXTransMisc())
                         GetType(MITAREXGeneralRpts).GetMethod(sMethod).Invoke(oReports, args)
                         oReports.TempTables(d.TempTables)
                         oReports.TransSQL(d.Statements)
                         oReports.ReportColumns(d.Columns)
                         oReports.ReportFilterFields(d.Filters)
                         Return True
                     End Function,
                     Sub(form)
                         d.Shown.Add(form.GetType().Name)
                         form.Close()
                     End Sub, 60000)
        Return d
    End Function

    ' The reports whose setup runs through without the database (the others stop earlier: the
    ' chart, case, audit, significant events and statement run reports on the empty date or
    ' preference the database answers, the person payer, employer and duplicate insurance reports
    ' on the sys_info read).
    Public Shared ReadOnly Property Reports As IEnumerable(Of Object())
        Get
            Return New List(Of Object()) From {
                New Object() {"MMRptTasks"}, New Object() {"MMRptTaskApproval"}, New Object() {"MMRptTaskAnalysis"},
                New Object() {"MMRptEligReferral"}, New Object() {"MMRptEligRefRecon"}, New Object() {"MMRptPatientRecall"},
                New Object() {"MMRptPatientStatus"}, New Object() {"MMRptAuthorizations"}, New Object() {"MMRptReferrals"},
                New Object() {"MMRptAlerts"}, New Object() {"MMRptBBPSchedule"}, New Object() {"MMRptDowntime"},
                New Object() {"MMRptPatientInsuranceList"}, New Object() {"MMRptDataIntegrity"},
                New Object() {"MMRptDataIntegrityNonHistoryStatus"}, New Object() {"MMRptDataIntegrityHistoryStatus"},
                New Object() {"MMRptPendingRentalEncounterProcess"}, New Object() {"MMRptRentalInfoTracking"},
                New Object() {"MMRptBudgetStatementRun"}, New Object() {"NGRptDocuscanList"},
                New Object() {"MMRptEMRManualChargeProcessing"}, New Object() {"MMRptExtManualChargeProcessing"},
                New Object() {"MMRptAddressChange"}, New Object() {"MMRptBadAddress"},
                New Object() {"MMRptStatementLateFee"}, New Object() {"MMRptEligRefProcess"}}
        End Get
    End Property

    ' Each report is set up once for the rule tests below.
    Private Shared ReadOnly Built As New Dictionary(Of String, Definition)

    Private Shared Function BuildReport(ByVal sMethod As String) As Definition
        If Not Built.ContainsKey(sMethod) Then Built(sMethod) = BuildNew(sMethod)
        Return Built(sMethod)
    End Function

    Private Shared Function BuildNew(ByVal sMethod As String) As Definition
        Select Case sMethod
            Case "MMRptEMRManualChargeProcessing", "MMRptExtManualChargeProcessing"
                Return Build(sMethod, False)
            Case "MMRptAddressChange", "MMRptBadAddress", "MMRptEligRefProcess"
                Return Build(sMethod, "")
            Case "MMRptStatementLateFee"
                Return Build(sMethod, "Y", "Y", "10", "5")
            Case Else
                Return Build(sMethod)
        End Select
    End Function

    ' The designer ties a list filter to the temp table whose TempTblType equals the filter's
    ' TabType (010 frmRptDesigner.20; 0, the default, ties none): each such filter's type must be
    ' that of the table its SQL joins.
    <Theory>
    <MemberData(NameOf(Reports))>
    Public Sub ListFiltersJoinTheTempTableOfTheirType(ByVal sMethod As String)
        Dim d = BuildReport(sMethod)
        For i = 1 To UBound(d.Filters)
            Dim f = d.Filters(i)
            If String.IsNullOrEmpty(f.TabType) OrElse Trim(f.TabType) = "0" Then Continue For
            Dim tables = d.TempTables.Skip(1).Where(Function(t) CStr(t.TempTblType) = Trim(f.TabType)).ToList()
            Assert.True(tables.Count > 0, sMethod & " filter " & i & " (" & f.CaptionInfo & "): no temp table of type " & f.TabType)
            If Not String.IsNullOrEmpty(f.TempTableSQL) Then
                Assert.True(tables.Any(Function(t) f.TempTableSQL.Contains(t.TempTblName)),
                            sMethod & " filter " & i & " (" & f.CaptionInfo & ") joins a table of another type: " & f.TempTableSQL)
            End If
        Next
    End Sub

    ' A filter is added to the statement its SQLStatement names (-1 the main query, 0 none), and a
    ' column's SQLStatement lists the statements that fill it: each must be a statement the
    ' report has.
    <Theory>
    <MemberData(NameOf(Reports))>
    Public Sub FiltersAndColumnsNameStatementsOfTheReport(ByVal sMethod As String)
        Dim d = BuildReport(sMethod)
        Dim nLast = UBound(d.Statements)
        For i = 1 To UBound(d.Filters)
            Dim n = d.Filters(i).SQLStatement
            Assert.True(n >= -1 AndAlso n <= nLast AndAlso (n < 1 OrElse Not String.IsNullOrEmpty(d.Statements(n).Sql)),
                        sMethod & " filter " & i & " (" & d.Filters(i).CaptionInfo & ") names statement " & n & " of " & nLast)
        Next
        For i = 1 To UBound(d.Columns)
            Dim s = d.Columns(i).SQLStatement
            If String.IsNullOrEmpty(s) Then Continue For
            For Each part In s.Split(","c)
                Dim n = CInt(Trim(part))
                Assert.True(n >= 1 AndAlso n <= nLast, sMethod & " column " & d.Columns(i).ColumnName & " names statement " & n & " of " & nLast)
            Next
        Next
    End Sub

    ' The designer and the saved reports key a report's columns by ColumnAlias.
    <Theory>
    <MemberData(NameOf(Reports))>
    Public Sub ColumnAliasesAreUniqueWithinTheReport(ByVal sMethod As String)
        Dim d = BuildReport(sMethod)
        Dim dupes = d.Columns.Skip(1).GroupBy(Function(c) c.ColumnAlias).Where(Function(g) g.Count() > 1).
                        Select(Function(g) g.Key & ": " & String.Join(", ", g.Select(Function(c) c.ColumnName))).ToList()
        Assert.True(dupes.Count = 0, sMethod & " repeats aliases " & String.Join("; ", dupes))
    End Sub

    ' MMRptTasks and MMRptTaskApproval share one setup; the flag sends the approval report to its
    ' own definition (the approval and subgroup tables; both filter by approval status).
    <Fact>
    Public Sub TaskApprovalFlagBuildsTheApprovalDefinition()
        Dim approval = Build("MMRptTaskApproval")
        Dim approvalTypes = approval.TempTables.Skip(1).Select(Function(t) CInt(t.TempTblType)).ToList()
        Assert.Contains(109, approvalTypes)     ' approval status (134 mmTaskApprovalActionStatusTempTbl)
        Assert.Contains(approval.Columns.Skip(1), Function(c) c.FilterColumn = "task_subgrouping1_desc" AndAlso
                                                              approval.Statements(CInt(c.SQLStatement)).Sql.Contains("SET task_subgrouping1_desc"))
    End Sub

    ' The designer runs a statement that a column names only while that column is shown or filtered: the
    ' eligibility/referral report's Referred To column names the statement that fills the referred-to provider.
    <Fact>
    Public Sub EligReferralReferredToColumnNamesTheStatementThatFillsIt()
        Dim d = BuildReport("MMRptEligReferral")
        Dim referredTo = d.Columns.Skip(1).Single(Function(c) c.ColumnName = "Referred To")
        Assert.Contains("SET referring_to_provider_name", d.Statements(CInt(referredTo.SQLStatement)).Sql)
    End Sub

End Class
