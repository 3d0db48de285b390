Imports GalraNo.Epm.Shared

' The report library's COM class (129 MITAREXShared) as a COM client reaches it, through its default interface
' INGEPMCShared: a report launched there runs its listing (modReportListings) to the report's rows.
Public Class ReportListingsComInterfaceTests
    Implements IDisposable

    Private Const Practice As String = "9473"
    Private Const Enterprise As String = "94703"

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note) VALUES (@p0, 'd1111111-0000-0000-0000-000000009473', 'Deceased', 'C', 'Y', 'N', 'No appointments')", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note) VALUES (@p0, 'd2222222-0000-0000-0000-000000009473', 'Collections', 'B', 'N', 'N', 'Warn')", Practice)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' The patient status report launched through the interface lists the practice's statuses.
    <Fact>
    Public Sub ReportLaunchedThroughTheComInterfaceRunsItsListing()
        Dim library As INGEPMCShared = New MITAREXShared()
        Dim report = RunReport(Sub() library.MMRptPatientStatus(), Sub(filter)
                                                                  End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Patient Status Master", report.Header)
        Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
    End Sub

End Class
