Imports System.Reflection
Imports GalraNo.Epm.Components.Preferences

' The appointment preferences (200), started as the EPM host starts them, for a practice that has
' saved no appointment settings (no practice_as row).
Public Class AppointmentPrefsWithoutSettingsTests

    Private Const UserId As Integer = 95391
    Private Const PracticeId As String = "9539"

    ' The practice's appointment increment (key 1107, practice_as.as_def_increment) that the practice has not saved is
    ' a number, 0, from which the screen builds its start times in steps of 15 minutes: 96 times.
    <Fact>
    Public Sub APracticeWithNoAppointmentSettingsGetsStartTimesInStepsOfFifteen()
        Using s As New EpmSession(UserId, PracticeId, "95391")
            s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            s.Open()
            Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                                 New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                                 New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                                 s.Security, Nothing)
            oPrefs.Mode = PreferenceMode.ngAppointmentPreferences
            Dim times As Integer = 0
            Dim messages As New List(Of String)
            Dim failure As Exception = Nothing
            UiDriver.Run(Function()
                             Try
                                 oPrefs.Go()
                             Catch ex As Exception
                                 failure = ex
                             End Try
                             Return True
                         End Function,
                         Sub(form)
                             Dim text = form.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                             If text IsNot Nothing Then
                                 messages.Add(CStr(text.GetValue(form)))
                             Else
                                 Dim combo = form.GetType().GetProperty("cboStartTime", BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic)
                                 If combo IsNot Nothing Then times = CInt(CallByName(combo.GetValue(form), "ListCount", CallType.Get))
                             End If
                             form.Close()
                         End Sub, 60000)
            Assert.Null(failure)
            Assert.Empty(messages)
            Assert.Equal(96, times)
        End Using
    End Sub
    ' A class default saved for the user (user_resource_defaults, source type C) whose class id is also the id of a
    ' resource of the practice: the screen checks the class row of the default resources list, not the resource's.
    <Fact>
    Public Sub AClassDefaultChecksTheClassRowAndNotAResourceOfTheSameId()
        Dim id As String = "95391000-0000-0000-0000-000000000001"
        Using s As New EpmSession(UserId, PracticeId, "95391")
            s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
            s.Exec("DELETE FROM user_resource_defaults WHERE practice_id = @p0", PracticeId)
            s.Exec("DELETE FROM resources WHERE practice_id = @p0", PracticeId)
            s.Exec("DELETE FROM classifications WHERE practice_id = @p0", PracticeId)
            s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, CAST(@p1 AS uuid), 'Room A', 'N')", PracticeId, id)
            s.Exec("INSERT INTO classifications (practice_id, class_id, description) VALUES (@p0, CAST(@p1 AS uuid), 'Surgeons')", PracticeId, id)
            s.Exec("INSERT INTO user_resource_defaults (practice_id, user_id, source_id, source_type, user_pref_id) VALUES (@p0, @p1, CAST(@p2 AS uuid), 'C', '00000000-0000-0000-0000-000000000000')", PracticeId, UserId, id)
            Try
                s.Open()
                Dim oPrefs As New MITAREXPreferences(s.Misc, s.Db, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook(),
                                                     New GalraNo.Epm.Components.EventSettings.MITAREXEventSettings(s.Misc, s.Db),
                                                     New GalraNo.Shared.Licensing.License.ZENREROLicense(s.Misc, s.Db),
                                                     s.Security, Nothing)
                oPrefs.Mode = PreferenceMode.ngAppointmentPreferences
                Dim checkedRows As String = Nothing
                Dim failure As Exception = Nothing
                UiDriver.Run(Function()
                                 Try
                                     oPrefs.Go()
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                                 Return True
                             End Function,
                             Sub(form)
                                 ' The default resources list: resource rows first, then class rows; column 4 is the name.
                                 Dim p = form.GetType().GetProperty("lstDefaultResources", BindingFlags.Instance Or BindingFlags.Public)
                                 If p IsNot Nothing Then
                                     Dim l = p.GetValue(form)
                                     Dim rows As New List(Of String)
                                     For i As Integer = 0 To CInt(CallByName(l, "ListCount", CallType.Get)) - 1
                                         If CBool(CallByName(l, "Checked", CallType.Get, i)) Then rows.Add(CStr(CallByName(l, "TextMatrix", CallType.Method, i, 4)))
                                     Next
                                     checkedRows = String.Join("|", rows)
                                 End If
                                 form.Close()
                             End Sub, 60000)
                Assert.Null(failure)
                Assert.Equal("Surgeons", checkedRows)
            Finally
                s.Exec("DELETE FROM user_resource_defaults WHERE practice_id = @p0", PracticeId)
                s.Exec("DELETE FROM resources WHERE practice_id = @p0", PracticeId)
                s.Exec("DELETE FROM classifications WHERE practice_id = @p0", PracticeId)
            End Try
        End Using
    End Sub

End Class
