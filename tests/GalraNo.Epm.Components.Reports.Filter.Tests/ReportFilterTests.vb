Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Filter
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Properties
Imports GalraNo.Epm.Components.Reports.TempTables

' The report filter object (229) as the report designer (010) drives it: it gets the report's
' parts, Go runs the filter dialog (or, without DisplayFilter, its OK path silently), and the
' edited parts are read back. The dialog's tab control holds its redraw back around a tab switch
' through user32's LockWindowUpdate, which here answers as a call with no effect.
Public Class ReportFilterTests

    Private Shared Function NewFilter(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc,
                                      ByVal oSecurity As GalraNo.Epm.Components.Security.MITAREXSecurity) As MITAREXReportFilter
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Return New MITAREXReportFilter(oMisc, oODBC, oODBC,
                                       New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                       New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                       oSecurity)
    End Function

    ' Addenda: the lines handed in are the lines GetAddendum gives back, text and position.
    <Fact>
    Public Sub AddendaComeBackAsHandedIn()
        Dim oFilter = NewFilter(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Security.MITAREXSecurity())
        Dim acIn(2) As MITAREXRptAddendum
        acIn(1) = New MITAREXRptAddendum With {.TextInfo = "Prepared for audit", .Position = 2}
        acIn(2) = New MITAREXRptAddendum With {.TextInfo = "Page totals only", .Position = 1}
        oFilter.ReportAddendum(acIn)
        Dim acOut() As MITAREXRptAddendum = Nothing
        oFilter.GetAddendum(acOut)
        Assert.Equal(2, UBound(acOut))
        Assert.Equal("Prepared for audit", acOut(1).TextInfo)
        Assert.Equal(CByte(2), acOut(1).Position)
        Assert.Equal("Page totals only", acOut(2).TextInfo)
    End Sub

    ' Column order: with no reordering done in the dialog, the caller's columns stay as they were.
    <Fact>
    Public Sub ColumnsStayWhenNothingWasReordered()
        Dim oFilter = NewFilter(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Security.MITAREXSecurity())
        Dim acCols(1) As MITAREXReportColumns
        acCols(1) = New MITAREXReportColumns()
        oFilter.ReportColumns(acCols)
        Dim acBack() As MITAREXReportColumns = acCols
        oFilter.ReorderedReportColumns(acBack)
        Assert.Same(acCols, acBack)
        Assert.Same(acCols(1), acBack(1))
    End Sub

    ' A filter object holding a report's parts (columns, filter tables, filter fields), as the
    ' designer hands them over for a run signed on through the batch login.
    Private Shared Function NewReportFilter(ByVal oMisc As GalraNo.Epm.Components.Misc.MITAREXMisc) As MITAREXReportFilter
        Dim oSecurity As New GalraNo.Epm.Components.Security.MITAREXSecurity()
        oSecurity.LoginForBBP("0001", "Practice", "0001", "Enterprise", "")
        Dim oFilter = NewFilter(oMisc, oSecurity)
        oFilter.ReportProperties = New MITAREXRptProperties With {.ReportName = "Charges"}
        Dim acCols(1) As MITAREXReportColumns
        acCols(1) = New MITAREXReportColumns()
        oFilter.ReportColumns(acCols)
        Dim acTbls(0) As BelraVo
        oFilter.ReportTempTables(acTbls)
        Dim acFlds(0) As MITAREXRptFilterFields
        oFilter.ReportFilterFields(acFlds)
        Return oFilter
    End Function

    ' A report's filter screen opened from its listing (129's resource listing, 219) on the EPM database: with every
    ' column taken off the list, OK gives the screen's own message and leaves it open; Cancel then closes it and
    ' no report is run.
    <Fact>
    Public Sub ReportWithoutColumnsIsRefused()
        ReportRun.Session("9372", "93702")
        Try
            Dim report = RunReport(AddressOf GalraNo.Epm.Shared.modReportListings.MMRptResourceList,
                                   Sub(filter)
                                       Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                       For i As Integer = 0 To CInt(columns.ListCount) - 1
                                           columns.Checked(i) = False
                                       Next
                                   End Sub)
            Assert.True(report.FilterShown)
            Assert.Equal({"There must be a minimum of 1 column in the report."}, report.Messages.ToArray())
            Assert.Null(report.Designer)
        Finally
            EndSession("9372", "93702")
        End Try
    End Sub

    ' Report-server run (batch login, silent, no dialog): Go loads the report's columns, totals and
    ' filter tables into the form without raising.
    <Fact>
    Public Sub SilentRunLoadsTheReportWithoutRaising()
        Dim oMisc As New GalraNo.Epm.Components.Misc.MITAREXMisc()
        oMisc.SilentMode = True
        Dim oFilter = NewReportFilter(oMisc)
        oFilter.DisplayFilter = False
        oFilter.ReportCallBack = True
        Dim ex = Record.Exception(Sub() UiDriver.Run(Function()
                                                         oFilter.Go()
                                                         Return True
                                                     End Function,
                                                     Sub(form) form.Close()))
        Assert.Null(ex)
        ' The flags Go hands the form before its load are in place; nothing was taken as run.
        Assert.True(oFilter.ReportCallBack)
        Assert.Null(oFilter.ReportFiltersUsed)
    End Sub

End Class
