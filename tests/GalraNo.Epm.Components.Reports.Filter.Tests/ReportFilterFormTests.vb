Imports GalraNo.Epm.Shared

' The filter screen (229) of the kept appointments listing (129's listings, 219's report) as a user signed on for a
' practice opens it and presses OK.
Public Class ReportFilterFormTests
    Implements IDisposable

    Public Sub New()
        Session("9229", "92209")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        EndSession("9229", "92209")
    End Sub

    ' OK with the appointment date range emptied: the screen says the date is invalid and stays open (Cancel then
    ' closes it), and no report is run.
    <Fact>
    Public Sub OkWithAnEmptiedDateKeepsTheScreenOpen()
        Dim report = RunReport(AddressOf modReportListings.MMRptKeptAppointments,
                               Sub(filter) FilterControl(filter, "_txtFilterStartDate_0").CtlText = "")
        Assert.Equal({"An invalid date was entered.  Please enter a valid date and try again."}, report.Messages.ToArray())
        Assert.Null(report.Designer)
    End Sub

End Class
