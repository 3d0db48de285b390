Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance

' The file maintenance report definitions (043) as the report designer (010) takes them, built
' without a session: the report object is made with its helpers, one MMRpt* method is called and
' the definition is read back (the statements that fill each column). A definition run on the
' database as the listings offer it is FileMaintReportRunTests.
Public Class FileMaintReportsTests

    Private Shared Function NewReports() As MITAREXFileMaintRpts
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        oODBC.MMMisc = oMisc
        Return New MITAREXFileMaintRpts(oMisc, oODBC,
                                        New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                        New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                        New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    ' Provider group list: five temp tables (its "FI" table and the location, practice and two
    ' location-subgroup filter tables, by their 134 types), a create, a load and fourteen updates;
    ' every column fetched by an update names the update that sets it, and both temp-table
    ' filters go to the load, whose aliases ppm and ppp they use.
    <Fact>
    Public Sub ProviderGroupListNamesTheStatementsThatFillItsColumns()
        Dim oReports = NewReports()
        oReports.MMRptProviderGroupList()
        Dim acTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        oReports.TempTables(acTempTbls)
        Assert.Equal({CByte(1), CByte(12), CByte(6), CByte(41), CByte(42)},
                     Enumerable.Range(1, UBound(acTempTbls)).Select(Function(i) acTempTbls(i).TempTblType).ToArray())
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Assert.Equal(16, UBound(acTransTS))
        Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Dim iChecked As Integer
        For i = 1 To UBound(acColumns)
            If Not String.IsNullOrEmpty(acColumns(i).SQLStatement) Then
                For Each sStmt In acColumns(i).SQLStatement.Split(","c)
                    Assert.Contains("SET " & acColumns(i).FilterColumn & " =", acTransTS(CInt(sStmt)).Sql)
                    iChecked += 1
                Next
            End If
        Next
        Assert.Equal(12, iChecked)
        Dim acFilters() As GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields = Nothing
        oReports.ReportFilterFields(acFilters)
        Assert.Equal(2, UBound(acFilters))
        For i = 1 To 2
            Assert.Equal(CShort(GalraNo.Epm.Components.Reports.Misc.ReportFilterFields.mmTabFilter), acFilters(i).DataType)
            Dim sAlias = acFilters(i).TempTableSQL.Split({"AND "}, StringSplitOptions.None)(1).Split("."c)(0).Trim()
            Assert.Contains(" " & sAlias & " ", acTransTS(acFilters(i).SQLStatement).Sql)
        Next
    End Sub

    Private Shared Function Columns(ByVal oReports As MITAREXFileMaintRpts) As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
        Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Return acColumns.Skip(1).ToArray()
    End Function

    Private Shared Function Named(ByVal acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns, ByVal name As String) As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Return acColumns.Single(Function(c) c.ColumnName = name)
    End Function

    ' Contract exceptions of one library: Lib Name (the group the rows fall under) shows the library's description and
    ' Name each exception's own.
    <Fact>
    Public Sub ContractExceptionsShowTheLibraryUnderLibNameAndTheExceptionUnderName()
        Dim oReports = NewReports()
        oReports.MMRptContractExceptions("a1111111-0000-0000-0000-000000000047")
        Dim acColumns = Columns(oReports)
        Assert.Equal("c.description", Named(acColumns, "Lib Name").FilterColumn)
        Assert.Equal("ce.description", Named(acColumns, "Name").FilterColumn)
    End Sub

    ' Insurance number formats: the description, value, example, note and user name columns hold text, and take a text
    ' filter.
    <Fact>
    Public Sub FormatFiltersItsTextColumnsAsText()
        Dim oReports = NewReports()
        oReports.MMRptFormat()
        Dim acColumns = Columns(oReports)
        For Each name In {"Description", "Fmt Val", "Example", "Note", "Created By", "Modified By"}
            Assert.Equal(CByte(GalraNo.Epm.Components.Reports.Misc.ReportFilterType.mmReportCharType), Named(acColumns, name).FilterType)
        Next
    End Sub

    ' GEMs import exceptions: the load puts the master record's dates under Eff Date and Exp Date and the import's new
    ' dates under New Eff Date and New Exp Date (the load's column list and select list taken side by side).
    <Fact>
    Public Sub GEMsImportExceptionsLoadTheCurrentDatesFromTheMaster()
        Dim oReports = NewReports()
        oReports.MMRptGEMsImportExceptions()
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Dim sSql As String = acTransTS(2).Sql
        Dim iOpen = sSql.IndexOf("("c)
        Dim asInto = sSql.Substring(iOpen + 1, sSql.IndexOf(")"c) - iOpen - 1).Split(","c).Select(Function(c) c.Trim()).ToArray()
        Dim iSelect = sSql.IndexOf("select ", StringComparison.OrdinalIgnoreCase) + 7
        Dim asFrom = sSql.Substring(iSelect, sSql.IndexOf(" from ", StringComparison.OrdinalIgnoreCase) - iSelect).Split(","c).Select(Function(c) c.Trim().ToLowerInvariant()).ToArray()
        Assert.Equal(asInto.Length, asFrom.Length)
        Assert.Equal("m.eff_date", asFrom(Array.IndexOf(asInto, "eff_date")))
        Assert.Equal("m.exp_date", asFrom(Array.IndexOf(asInto, "exp_date")))
        Assert.Equal("t.new_eff_date", asFrom(Array.IndexOf(asInto, "new_eff_date")))
        Assert.Equal("t.new_exp_date", asFrom(Array.IndexOf(asInto, "new_exp_date")))
    End Sub

    ' Group: each column that names a statement names the update that fills it, so taking Created By or Modified By off
    ' the report skips only its own name update (the designer runs a statement only while a column that names it is
    ' shown or filtered).
    <Fact>
    Public Sub GroupNamesTheStatementsThatFillItsColumns()
        Dim oReports = NewReports()
        oReports.MMRptGroup()
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Dim iChecked As Integer
        For Each c In Columns(oReports)
            If Not String.IsNullOrEmpty(c.SQLStatement) Then
                For Each sStmt In c.SQLStatement.Split(","c)
                    Assert.Contains("SET " & c.FilterColumn & " =", acTransTS(CInt(sStmt)).Sql)
                    iChecked += 1
                Next
            End If
        Next
        Assert.Equal(11, iChecked)
    End Sub

    ' Service item payer settings: each User Def price column (currency filter) shows an amount column of the report's
    ' table and each pricing percentage column ("#0 %", number filter) a percentage column, at the facility as elsewhere.
    <Fact>
    Public Sub SIMPayerShowsTheUserDefPricesUnderPriceAndThePercentagesUnderPct()
        Dim oReports = NewReports()
        oReports.MMRptSIMPayer()
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Dim acColumns = Columns(oReports)
        For Each name In {"User Def 1 Cur Non Fac Price", "User Def 2 Cur Non Fac Price", "User Def 1 Cur Fac Price", "User Def 2 Cur Fac Price"}
            Assert.Contains(" " & Named(acColumns, name).FilterColumn & " numeric(19,2) ", acTransTS(1).Sql)
        Next
        For Each name In {"User Def 1 Child Non-Fac Pricing Pct", "User Def 2 Child Non-Fac Pricing Pct", "User Def 1 Child Fac Pricing Pct", "User Def 2 Child Fac Pricing Pct"}
            Assert.Contains(" " & Named(acColumns, name).FilterColumn & " int ", acTransTS(1).Sql)
        Next
    End Sub

End Class
