Imports GalraNo.Epm.Shared

' 129's patient status listing (082's definition) for a user whose security groups are in four practices (issue 45):
' the filter screen offers the Practices tab, and with all the user's practices taken the practice filter table holds
' four rows, which the designer joins into the statement that reads patient_status_mstr.
Public Class PatientStatusIssue45Tests
    Implements IDisposable

    Private Const Practice As String = "9574"
    Private Const Enterprise As String = "95706"
    Private ReadOnly Others As String() = {"9571", "9572", "9573"}

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind) VALUES (@p0, 'd1111111-0000-0000-0000-000000009574', 'Deceased', 'C', 'Y', 'N')", Practice)
        Exec("INSERT INTO patient_status_mstr (practice_id, patient_status_id, description, appt_sched_opt, alerts_ind, delete_ind) VALUES (@p0, 'd2222222-0000-0000-0000-000000009574', 'Collections', 'B', 'N', 'N')", Practice)
        Session(Practice, Enterprise)
        ' The user's groups in three more practices; every group holds all rights (reports, master lists).
        For Each p In Others
            Exec("INSERT INTO practice (enterprise_id, practice_id, practice_name, delete_ind) VALUES (@p0, @p1, 'Other Practice', 'N')", Enterprise, p)
            Exec("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name) VALUES (@p0, @p1, @p2, 'Reports')", CInt(p), Enterprise, p)
            Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (@p0, @p1)", CInt(Practice), CInt(p))
        Next
        For Each g In {Practice}.Concat(Others)
            Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(g), New String("_"c, 250))
        Next
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM patient_status_mstr WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM gperms WHERE group_id IN (9574, 9571, 9572, 9573)")
        For Each p In Others
            Exec("DELETE FROM user_group_xref WHERE group_id = @p0", CInt(p))
            Exec("DELETE FROM security_groups WHERE group_id = @p0", CInt(p))
            Exec("DELETE FROM practice WHERE practice_id = @p0", p)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' All the user's practices taken on the Practices tab: the current practice's two statuses are listed.
    <Fact>
    Public Sub FourPracticeUserListsTheStatuses()
        Dim report = RunReport(AddressOf modReportListings.MMRptPatientStatus,
                               Sub(filter)
                                   Dim f As Object = filter
                                   f.chkTempTable(0).CheckState = CheckState.Checked
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Collections", "Deceased"}, report.Column("Description"))
    End Sub

End Class
