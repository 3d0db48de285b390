Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance
Imports GalraNo.Epm.Components.Reports.Columns

' File maintenance report definitions (043) that fill their column and temp-table arrays by slot: each slot that a
' definition sets is read back, so that none is written twice and lost. The definitions are built as in
' FileMaintReportsTests, without a session.
Public Class FileMaintOverwrittenSlotTests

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

    Private Shared Function Columns(ByVal oReports As MITAREXFileMaintRpts) As MITAREXReportColumns()
        Dim acColumns() As MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Return acColumns.Skip(1).ToArray()
    End Function

    Private Shared Function Named(ByVal acColumns() As MITAREXReportColumns, ByVal name As String) As MITAREXReportColumns
        Return acColumns.Single(Function(c) c.ColumnName = name)
    End Function

    ' DME region payers: the hidden flag and the assigned states are both columns, and the states keep their own
    ' (plain) format rather than the hidden flag's checkbox.
    <Fact>
    Public Sub DmePayerKeepsTheHiddenFlagBesideTheAssignedStates()
        Dim oReports = NewReports()
        oReports.MMRptDMEMstrPayer()
        Dim acColumns = Columns(oReports)
        Assert.All(acColumns, Sub(c) Assert.False(String.IsNullOrEmpty(c.ColumnName)))
        Assert.Equal("drp.delete_ind", Named(acColumns, "Hid").FilterColumn)
        Dim states = Named(acColumns, "Assigned States")
        Assert.Equal("drs.state", states.FilterColumn)
        Assert.Equal(CShort(0), states.FormatCol)
    End Sub

    ' DME regions of the practice: the region's provider number and its ERA payer number are both columns.
    <Fact>
    Public Sub DmePracticeKeepsTheProviderNumberBesideTheEraPayerNumber()
        Dim oReports = NewReports()
        oReports.MMRptDMEMstrPractice()
        Dim acColumns = Columns(oReports)
        Assert.All(acColumns, Sub(c) Assert.False(String.IsNullOrEmpty(c.ColumnName)))
        Assert.Equal("dm.dme_rc_provider_nbr", Named(acColumns, "Prov Nbr").FilterColumn)
        Assert.Equal("dm.dme_era_payer_nbr", Named(acColumns, "ERA Payer Nbr").FilterColumn)
    End Sub

    ' DME regions with the practice's settings: the same two columns.
    <Fact>
    Public Sub DmePayerPracticeKeepsTheProviderNumberBesideTheEraPayerNumber()
        Dim oReports = NewReports()
        oReports.MMRptDMEMstrPayerPractice()
        Dim acColumns = Columns(oReports)
        Assert.All(acColumns, Sub(c) Assert.False(String.IsNullOrEmpty(c.ColumnName)))
        Assert.Equal("dm.dme_rc_provider_nbr", Named(acColumns, "Provider Nbr").FilterColumn)
        Assert.Equal("dm.dme_era_payer_nbr", Named(acColumns, "ERA Payer Nbr").FilterColumn)
    End Sub

    ' Default scheduling preferences: the final table (type 1, the select's source) and the practice filter's process
    ' table (type 6) are both temp tables of the report.
    <Fact>
    Public Sub DefaultSchedulingPrefsKeepTheFinalTableBesideTheProcessTable()
        Dim oReports = NewReports()
        oReports.MMRptDefaultUserPrefsSched("RESOURCES")
        Dim acTempTbls() As GalraNo.Epm.Components.Reports.TempTables.BelraVo = Nothing
        oReports.TempTables(acTempTbls)
        Assert.Equal({CByte(1), CByte(6)}, acTempTbls.Skip(1).Select(Function(t) t.TempTblType).ToArray())
        Dim acTransTS() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType = Nothing
        oReports.TransSQL(acTransTS)
        Assert.Contains(acTempTbls(1).TempTblName, acTransTS(1).Sql)
        Assert.Contains(acTempTbls(1).TempTblName, oReports.TransType.Table)
    End Sub

End Class
