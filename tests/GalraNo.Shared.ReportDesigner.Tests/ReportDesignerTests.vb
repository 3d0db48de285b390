Imports GalraNo.Shared.ReportDesigner
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Properties

' The report designer (010) as its entry object SydeNia runs a report definition: the definition's
' properties and columns are handed over and Go opens the designer form, which checks the definition
' before anything is read from the database (silent mode, the report server's, raises instead of
' showing messages). A definition run on the database is ReportDesignerRunTests.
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

    ' Every column needs its own ColumnAlias: a column without one, or two sharing one, ends the load
    ' with the designer's message before anything is read from the database.
    <Theory>
    <InlineData(0, 1)>
    <InlineData(1, 1)>
    Public Sub ColumnsWithoutTheirOwnAliasStopBeforeTheDatabase(ByVal iFirst As Short, ByVal iSecond As Short)
        Assert.Null(RunDefinition("Zip Code", iFirst, iSecond))
    End Sub

End Class
