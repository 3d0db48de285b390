Imports GalraNo.Epm.Components.Reports.Addendum
Imports GalraNo.Epm.Components.Reports.Misc

' The report run-time object (134) as the report designer and filter use it: a dialog mode is set,
' the report's parts are handed in, Go shows the screen, and the edited parts are read back.
Public Class ReportMiscTests

    Private Shared Function NewReportMisc() As MITAREXReportMisc
        Dim oODBC As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        Return New MITAREXReportMisc(New GalraNo.Epm.Components.Misc.MITAREXMisc(), oODBC, oODBC,
                                     New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                     New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(),
                                     New GalraNo.Epm.Components.Security.MITAREXSecurity())
    End Function

    ' Header/footer screen: the addendum line handed in shows in the editor, an edit is kept on OK
    ' and comes back through GetAddendum with its alignment.
    <Fact>
    Public Sub HeadFootScreenEditsTheAddendumLine()
        Dim oMisc = NewReportMisc()
        Dim acIn(1) As MITAREXRptAddendum
        acIn(1) = New MITAREXRptAddendum With {.TextInfo = "Prepared for audit", .Position = 2}
        oMisc.DisplayForm = oMisc.ModeReportHeadFoot
        oMisc.ReportHeader = New GalraNo.Epm.Components.Reports.Header.MITAREXReportHeader()
        oMisc.ReportFooter = New GalraNo.Epm.Components.Reports.Footer.MITAREXReportFooter()
        oMisc.ReportAddendum(acIn)
        Dim sShown As String = Nothing
        UiDriver.Run(Function()
                         oMisc.Go()
                         Return True
                     End Function,
                     Sub(form)
                         If form.Name = "frmReportHeadFoot" Then
                             Dim txt = UiDriver.Find(Of TextBox)(form, "txtAddendum")
                             If sShown Is Nothing Then
                                 sShown = txt.Text
                                 txt.Text = "Reviewed"
                                 UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                             End If
                         Else
                             form.Close()
                         End If
                     End Sub)
        Dim acOut() As MITAREXRptAddendum = Nothing
        oMisc.GetAddendum(acOut)
        Assert.Equal("Prepared for audit", sShown)
        Assert.Equal("Reviewed", acOut(1).TextInfo)
        Assert.Equal(CByte(2), acOut(1).Position)
    End Sub

    ' System reports: the listed report types run as system reports, a plain report type does not.
    <Fact>
    Public Sub OnlyListedTypesAreSystemReports()
        Dim oMisc = NewReportMisc()
        Assert.True(oMisc.ProcessSystemReport(CByte(ReportTypeID.AddendumAddReport)))
        Assert.False(oMisc.ProcessSystemReport(CByte(ReportTypes.mmReportGeneral)))
    End Sub

End Class
