Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Sql.Financial

' The financial report definitions (243) as the report listings (129) take them for the report
' designer (010), built without a session: InitCom hands over the session objects, an MMRpt method
' sets the report up, and the statements and columns are read back (the database object is not
' opened here, so its calls fail silently and the setups go on as after any such failure). A
' definition run on the database as the listings offer it is FinancialReportRunTests.
Public Class FinancialReportTests

    Private Shared Function NewReports() As MITAREXFinancialRpts
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.PracticeID = "0001"
        oMisc.SilentMode = True
        Dim oODBC As New NGEPMCDB()
        oODBC.MMMisc = oMisc
        Dim oReports As New MITAREXFinancialRpts()
        oReports.InitCom(oMisc, oODBC, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                         New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                         New GalraNo.Epm.Components.Security.MITAREXSecurity(),
                         New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc())
        Return oReports
    End Function

    Private Shared Sub Run(ByVal oReports As MITAREXFinancialRpts, ByVal sReport As String)
        Select Case sReport
            Case "CollectionList" : oReports.MMRptCollectionList()
            Case "BudgetPlans" : oReports.MMRptBudgetPlans()
            Case "AccountSummary" : oReports.MMRptAccountSummary()
            Case "ManagedCare" : oReports.MMRptManagedCare()
            Case "ChargeBalance" : oReports.MMRptChargeBalance()
            Case "UnduplicatedPatients" : oReports.MMRptUnduplicatedPatients()
        End Select
    End Sub

    ' Each report hands the designer its statements and columns; every column names statements of
    ' the report (a list such as "8,30" where several fill it), and no two columns share an alias.
    <Theory>
    <InlineData("CollectionList")>
    <InlineData("BudgetPlans")>
    <InlineData("AccountSummary")>
    <InlineData("ManagedCare")>
    <InlineData("ChargeBalance")>
    <InlineData("UnduplicatedPatients")>
    Public Sub ReportColumnsNameTheReportsStatementsAndUniqueAliases(ByVal sReport As String)
        Dim oReports = NewReports()
        Run(oReports, sReport)
        Dim acTransTS() As MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Dim acCols() As MITAREXReportColumns = Nothing
        oReports.ReportColumns(acCols)
        Assert.True(UBound(acTransTS) > 0)
        Assert.True(UBound(acCols) > 0)
        Dim aliases As New HashSet(Of Integer)
        For i = 1 To UBound(acCols)
            For Each sStep In (CStr(acCols(i).SQLStatement) & "").Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                Assert.InRange(CInt(sStep), 0, UBound(acTransTS))
            Next
            Assert.True(aliases.Add(acCols(i).ColumnAlias), sReport & ": alias " & acCols(i).ColumnAlias & " twice")
        Next
    End Sub

End Class
