Imports GalraNo.Epm.Components.Scheduling.Misc

' 137's cancel dialog for a linked appointment, as the scheduler opens it: the whole link group is cancelled and
' the slots of its appointments freed.
Public Class SchedulingCancelLinkedTests

    ' Linked appointments whose cancel flag was never set (NULL, as a new booking leaves it): confirming the
    ' dialog with "cancel linked" ticked cancels the other appointment of the group and frees its slot.
    <Fact>
    Public Sub LinkedAppointmentIsCancelledAndItsSlotFreed()
        Using s As New EpmSession("9773")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim appt1 = Guid.NewGuid().ToString().ToUpper()
            Dim appt2 = Guid.NewGuid().ToString().ToUpper()
            Dim link = Guid.NewGuid().ToString().ToUpper()
            Dim ev = Guid.NewGuid().ToString().ToUpper()
            Dim res = Guid.NewGuid().ToString().ToUpper()
            Dim loc = Guid.NewGuid().ToString().ToUpper()
            Dim slot = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO events (practice_id, event_id, event, delete_ind) VALUES (@p0, @p1, 'Office visit', 'N')", s.PracticeId, ev)
                s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, @p1, 'Dr Test', 'N')", s.PracticeId, res)
                s.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'Main office', 'N')", loc)
                For Each a In New String() {appt1, appt2}
                    Dim begin As String = If(a = appt1, "0900", "0930")
                    s.Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, endtime, event_id, location_id, appt_kept_ind, delete_ind, appt_link_id, appt_link_ind) VALUES (@p0, @p1, @p2, '20300105', @p3, @p3, @p4, @p5, 'N', 'N', @p6, 'Y')", a, person, s.PracticeId, begin, ev, loc, link)
                    s.Exec("INSERT INTO appointment_members (row_id, appointment_id, practice_id, appt_id, appt_date, resource_id) VALUES (@p3, @p1, @p0, @p1, '20300105', @p2)", s.PracticeId, a, res, Guid.NewGuid().ToString())
                Next
                s.Exec("INSERT INTO appointment_slots (slot_id, nx_practice_id, resource_id, location_id, slot_date, begintime, endtime, appt_id) VALUES (@p0, @p1, @p2, @p3, '20300105', '0930', '0945', @p4)", slot, s.PracticeId, res, loc, appt2)
                Dim oSched As New MITAREXSchedulingMisc(s.Misc, s.ODBC, s.PlayBook)
                Dim cancelled As Boolean
                Dim messages = EpmSession.Messages(Sub() cancelled = oSched.CancelAppointment(appt1, res, "20300105", person, "Patient ill"),
                    Sub(form) UiDriver.Find(Of Button)(form, "cmdOK").PerformClick(),
                    Function(text) If(text.StartsWith("Confirm Cancel"), "OK", Nothing))
                Assert.Equal(New String() {"Confirm Cancel of this Appointment(s)"}, messages.ToArray())
                Assert.True(cancelled)
                Assert.Equal("Y Patient ill", s.Value("SELECT cancel_ind || ' ' || cancel_reason FROM appointments WHERE appt_id = @p0", appt2))
                Assert.Null(s.Value("SELECT appt_id FROM appointment_slots WHERE slot_id = @p0", slot))
            Finally
                s.Exec("DELETE FROM appointment_slots WHERE slot_id = @p0", slot)
                s.Exec("DELETE FROM appointment_members WHERE resource_id = @p0", res)
                s.Exec("DELETE FROM appointments WHERE person_id = @p0", person)
                s.Exec("DELETE FROM events WHERE event_id = @p0", ev)
                s.Exec("DELETE FROM resources WHERE resource_id = @p0", res)
                s.Exec("DELETE FROM location_mstr WHERE location_id = @p0", loc)
            End Try
        End Using
    End Sub

End Class
