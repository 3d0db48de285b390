Imports GalraNo.Epm.Shared

' The general reports (082) as the report listings (129) offer them: the listing builds the definition, the designer
' (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows under the
' report's columns and header.
Public Class GeneralReportRunTests
    Implements IDisposable

    Private Const Practice As String = "9376"

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note, created_by, create_timestamp) VALUES (@p0, 'd1111111-0000-0000-0000-000000009376', 'Deceased', 'C', 'Y', 'N', 'No appointments', 93761, '2025-01-02 08:00')", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind, note, created_by, create_timestamp) VALUES (@p0, 'd2222222-0000-0000-0000-000000009376', 'Collections', 'B', 'N', 'N', 'Warn', 93761, '2025-01-02 08:00')", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, delete_ind) VALUES ('9377', 'd3333333-0000-0000-0000-000000009376', 'Other practice', 'A', 'N')")
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (93761, 'status.keeper', 'N', 'Keeper', 'Stan')")
        Session(Practice, "93706")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM patient_status_mstr WHERE practice_id IN (@p0, '9377')", Practice)
        Exec("DELETE FROM user_mstr WHERE user_id = 93761")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "93706")
    End Sub

    ' Patient status: the session's practice's statuses (the practice list on the filter screen holds it), each with
    ' its scheduling option and who made it; the note column is taken off on the filter screen.
    <Fact>
    Public Sub PatientStatusListsThePracticesStatuses()
        Dim report = RunReport(AddressOf modReportListings.MMRptPatientStatus,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Note" Then columns.Checked(i) = False
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Patient Status Master", report.Header)
        Assert.DoesNotContain("Note", report.Columns)
        Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
        Assert.Equal({"Create a Conflict", "Prevent Scheduling"}, report.Column("Appt Sched"))
        Assert.Equal({"Stan Keeper", "Stan Keeper"}, report.Column("Created By"))
    End Sub

End Class
