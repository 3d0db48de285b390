Imports GalraNo.Epm.Components.Scheduling.Misc

' 137's cancel dialog on the local database behind the licence check: the appointment's day
' (appointments.appt_date, yyyymmdd text as the EPM writes it) is shown as a date, and the patient's other coming
' appointment is listed with its day and time.
Public Class SchedulingCancelDialogTests

    <Fact>
    Public Sub CancelDialogShowsTheAppointmentsDayAndTheOtherAppointmentsDay()
        Using s As New EpmSession("9447")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim appt1 = Guid.NewGuid().ToString().ToUpper()
            Dim appt2 = Guid.NewGuid().ToString().ToUpper()
            Dim ev = Guid.NewGuid().ToString().ToUpper()
            Dim res = Guid.NewGuid().ToString().ToUpper()
            Dim loc = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO events (practice_id, event_id, event, delete_ind) VALUES (@p0, @p1, 'Office visit', 'N')", s.PracticeId, ev)
                s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, @p1, 'Dr Test', 'N')", s.PracticeId, res)
                s.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'Main office', 'N')", loc)
                For Each a In New String() {appt1, appt2}
                    Dim day As String = If(a = appt1, "20300105", "20300110")
                    s.Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, endtime, event_id, location_id, appt_kept_ind, cancel_ind, delete_ind) VALUES (@p0, @p1, @p2, @p3, '0900', '0915', @p4, @p5, 'N', 'N', 'N')", a, person, s.PracticeId, day, ev, loc)
                    s.Exec("INSERT INTO appointment_members (row_id, appointment_id, practice_id, appt_id, appt_date, resource_id) VALUES (@p4, @p1, @p0, @p1, @p2, @p3)", s.PracticeId, a, day, res, Guid.NewGuid().ToString())
                Next
                Dim oSched As New MITAREXSchedulingMisc(s.Misc, s.ODBC, s.PlayBook)
                Dim shownDate As String = Nothing
                Dim listed As String = Nothing
                Dim cancelled As Boolean = True
                Dim messages = EpmSession.Messages(Sub() cancelled = oSched.CancelAppointment(appt1, res, "20300105", person, "Patient ill"),
                    Sub(form)
                        shownDate = UiDriver.Find(Of Control)(form, "lblDate").Text
                        Dim others As Object = UiDriver.Find(Of Control)(form, "lstNotGrouped")
                        listed = others.List(0)
                        UiDriver.Find(Of Button)(form, "cmdCancel").PerformClick()
                    End Sub)
                Assert.Empty(messages)
                Assert.False(cancelled)
                Assert.Equal("01/05/2030", shownDate)
                Assert.Contains(vbTab & "01/10/2030/", listed)
            Finally
                s.Exec("DELETE FROM appointment_members WHERE resource_id = @p0", res)
                s.Exec("DELETE FROM appointments WHERE person_id = @p0", person)
                s.Exec("DELETE FROM events WHERE event_id = @p0", ev)
                s.Exec("DELETE FROM resources WHERE resource_id = @p0", res)
                s.Exec("DELETE FROM location_mstr WHERE location_id = @p0", loc)
            End Try
        End Using
    End Sub

End Class
