Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties

' The report designer (010) as its entry object SydeNia runs a report definition: the definition's
' properties and columns are handed over, Go opens the designer form, which checks the definition and
' then reads the practice's large-report preferences from the EPM database (170). That database is not
' connected here (it waits for the SQL Server stand-in), so the preference read gives
' nothing and the run stops there; the tests take the run up to that read. Silent mode (the report
' server's) raises instead of showing messages.
Public Class ReportDesignerTests

    Private Shared Function RunDefinition(ByVal sReportName As String, ParamArray ByVal aiAliases() As Short) As Exception
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Dim oDesigner As New SydeNia(oMisc, oODBC, oODBC,
                                     New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                     New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                     New GalraNo.Epm.Components.Security.MITAREXSecurity(),
                                     New GalraNo.Epm.Components.BusinessModel.MITAREXTransMisc())
        oDesigner.RptDesignerMode = SydeNia.ReportDesignerMode.ngReportDesignerShowReport
        oDesigner.ReportProperties = New MITAREXRptProperties With {.ReportName = sReportName, .ReportType = 10}
        Dim acCols(aiAliases.Length) As MITAREXReportColumns
        For i As Integer = 1 To aiAliases.Length
            acCols(i) = New MITAREXReportColumns With {.ColumnName = "Zip " & i, .ColumnWidth = 1000, .ColumnAlias = aiAliases(i - 1)}
        Next
        oDesigner.ReportColumns(acCols)
        Return Record.Exception(Sub() UiDriver.Run(Function()
                                                       oDesigner.Go()
                                                       Return True
                                                   End Function,
                                                   Sub(form) form.Close()))
    End Function

    ' A definition with a name and aliased columns passes the designer's checks and runs up to the
    ' practice preference read, where it stops with no database.
    <Fact>
    Public Sub ReportDefinitionRunsUpToTheDatabase()
        Dim ex = RunDefinition("Zip Code", 1, 2)
        Assert.NotNull(ex)
        Assert.Contains("Object reference not set", ex.Message)
    End Sub

    ' Every column needs its own ColumnAlias: a column without one, or two sharing one, ends the load
    ' with the designer's message before anything is read from the database.
    <Theory>
    <InlineData(0, 1)>
    <InlineData(1, 1)>
    Public Sub ColumnsWithoutTheirOwnAliasStopBeforeTheDatabase(ByVal iFirst As Short, ByVal iSecond As Short)
        Assert.Null(RunDefinition("Zip Code", iFirst, iSecond))
    End Sub

End Class
