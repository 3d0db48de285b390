Imports GalraNo.Epm.Shared

' Patient status (082) from 129's listing, run twice in one session: each run gives the practice's
' statuses (the first run's designer, an MDI child, is let go of when it closes, so the second run opens its own).
Public Class PatientStatusRunTwiceTests
    Implements IDisposable

    Private Const Practice As String = "9505"
    Private Const Enterprise As String = "95005"

    Public Sub New()
        Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, delete_ind) VALUES (@p0, 'd1111111-0000-0000-0000-000000009505', 'Deceased', 'C', 'N'), (@p0, 'd2222222-0000-0000-0000-000000009505', 'Collections', 'B', 'N')", Practice)
        Session(Practice, Enterprise)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
        EndSession(Practice, Enterprise)
    End Sub

    <Fact>
    Public Sub PatientStatusRunTwiceInOneSessionGivesItsRowsBothTimes()
        For run As Integer = 1 To 2
            Dim report = RunReport(AddressOf modReportListings.MMRptPatientStatus, Sub(filter)
                                                                                   End Sub)
            Assert.Empty(report.Messages)
            Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
        Next
    End Sub

End Class
