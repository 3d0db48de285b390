Imports GalraNo.Epm.Components.Tasks.Action

' The task actions (211) as the EPM components call them on a practice event, with the session's misc and
' database objects, on the local database behind the licence check (EpmSession): a rule of the test's own
' practice raises a task for the event.
Public Class TaskActionTests

    Private Const PracticeId As String = "9442"
    Private Const BadAddressAction As Integer = 107
    Private Const PersonId As String = "c4420000-0000-0000-0000-000000000002"

    Private Shared Sub Rule(ByVal s As EpmSession, ByVal remove As Boolean, Optional ByVal iAction As Integer = BadAddressAction)
        s.Exec("DELETE FROM task_mstr WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM task_type_action WHERE task_type_action_id = 'T442-A'")
        s.Exec("DELETE FROM task_type_action_members WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM task_type_mstr WHERE task_type_id = '74420000-0000-0000-0000-000000000001'")
        s.Exec("DELETE FROM task_actions WHERE task_action_id = @p0 AND description = 'T442'", iAction)
        If remove Then Return
        s.Exec("INSERT INTO task_actions (task_action_id, description) VALUES (@p0, 'T442')", iAction)
        s.Exec("INSERT INTO task_type_action (task_type_action_id, task_action_id, action_type, source_type) VALUES ('T442-A', @p0, '1', 'BB')", iAction)
        s.Exec("INSERT INTO task_type_action_members (task_type_action_member_id, task_type_action_id, practice_id, task_type_id) VALUES ('T442-M', 'T442-A', @p0, '74420000-0000-0000-0000-000000000001')", PracticeId)
        s.Exec("INSERT INTO task_type_mstr (task_type_id, description, delete_ind) VALUES ('74420000-0000-0000-0000-000000000001', 'Check the address', 'N')")
    End Sub

    ' A person's bad address data raises the practice's task for it: the task of the rule's type is added for the
    ' person and its id comes back.
    <Fact>
    Public Sub BadAddressDataRaisesTheRulesTask()
        Using s As New EpmSession(94402, PracticeId, "94402")
            Rule(s, False)
            s.Open()
            Try
                Dim oAction As New MITAREXTaskAction(s.Misc, s.Db)
                Dim shown As New List(Of String)
                UiDriver.Run(Function()
                                 oAction.CheckBadFFAdrressData(PersonId)
                                 Return True
                             End Function,
                             Sub(form)
                                 shown.Add(form.Name)
                                 form.Close()
                             End Sub)
                Assert.Empty(shown)
                Assert.Equal("Check the address/" & PersonId & "/BB/94402", s.Value("SELECT subject || '/' || source1_id || '/' || source_type || '/' || created_by FROM task_mstr WHERE task_id = @p0", oAction.TaskID))
            Finally
                Rule(s, True)
            End Try
        End Using
    End Sub

    ' Whether an event has a rule of the practice: the bad-address event has one, an event without rules has none.
    <Fact>
    Public Sub TaskActionInUseOnlyWhereThePracticeHasARule()
        Using s As New EpmSession(94402, PracticeId, "94402")
            Rule(s, False)
            s.Open()
            Try
                Dim oAction As New MITAREXTaskAction(s.Misc, s.Db)
                Assert.True(oAction.IsTaskActionInUse(BadAddressAction))
                Assert.False(oAction.IsTaskActionInUse(22))
            Finally
                Rule(s, True)
            End Try
        End Using
    End Sub

    ' Checked-in appointments raise the rule's task for each one's person; an appointment that the practice doesn't have
    ' is passed over and the rest of the list still raises its task.
    <Fact>
    Public Sub KeptAppointmentsPassOverOneThePracticeLacks()
        Const ApptId As String = "c4420000-0000-0000-0000-000000000003"
        Using s As New EpmSession(94402, PracticeId, "94402")
            Rule(s, False, TaskActions.mmApptCheckedIn)
            s.Exec("DELETE FROM appointments WHERE appt_id = @p0", New Guid(ApptId))
            s.Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date) VALUES (@p0, @p1, @p2, '20261201')", New Guid(ApptId), New Guid(PersonId), PracticeId)
            s.Open()
            Try
                Dim oAction As New MITAREXTaskAction(s.Misc, s.Db)
                UiDriver.Run(Function()
                                 oAction.CheckKeptAppt("'c4420000-0000-0000-0000-000000000009','" & ApptId & "'")
                                 Return True
                             End Function,
                             Sub(form) form.Close())
                Assert.Equal(PersonId & "/" & ApptId, s.Value("SELECT lower(source1_id || '/' || source2_id) FROM task_mstr WHERE practice_id = @p0", PracticeId))
            Finally
                s.Exec("DELETE FROM appointments WHERE appt_id = @p0", New Guid(ApptId))
                Rule(s, True, TaskActions.mmApptCheckedIn)
            End Try
        End Using
    End Sub

End Class
