Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Sql.FileMaintenance

' The practice name columns of two file maintenance listings (043), as the designer (010) takes their definitions: it
' formats each column's values by the column's FormatCol, and the Y/N indicator format (mmFormatNotYBlank) blanks
' every value but "Y", so a practice name under it never shows.
Public Class PracticeNameColumnFormatTests

    Private Shared Function NewReports() As MITAREXFileMaintRpts
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oODBC As New NGEPMCDB()
        oODBC.MMMisc = oMisc
        Return New MITAREXFileMaintRpts(oMisc, oODBC,
                                        New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                        New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                        New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    Private Shared Function PracticeNameFormat(ByVal oReports As MITAREXFileMaintRpts) As Integer
        Dim acColumns() As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns = Nothing
        oReports.ReportColumns(acColumns)
        Return acColumns.Skip(1).Single(Function(c) c.FilterColumn = "practice_name").FormatCol
    End Function

    <Fact>
    Public Sub MarketPlansShowThePracticeNameAsText()
        Dim oReports = NewReports()
        oReports.MMRptMarketPlans()
        Assert.NotEqual(CInt(TransTypeFormat.mmFormatNotYBlank), PracticeNameFormat(oReports))
    End Sub

    <Fact>
    Public Sub StorageLocationsShowThePracticeNameAsText()
        Dim oReports = NewReports()
        oReports.MMRptStorageLocations()
        Assert.NotEqual(CInt(TransTypeFormat.mmFormatNotYBlank), PracticeNameFormat(oReports))
    End Sub

End Class
