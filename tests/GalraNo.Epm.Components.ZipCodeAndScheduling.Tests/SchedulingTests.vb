Imports GalraNo.Epm.Components.Scheduling.Misc

' The appointment operations of the scheduling helpers (137) on the EPM database object (170) with the session objects
' of the EPM start, and the rules the booking screens rest on.
Public Class SchedulingTests

    Private Shared Function NewScheduling() As MITAREXSchedulingMisc
        Return New MITAREXSchedulingMisc(New GalraNo.Epm.Components.Misc.MITAREXMisc(), New GalraNo.Epm.Components.Odbc.NGEPMCDB(), New GalraNo.Epm.Components.Playbook.MITAREXPlayBook())
    End Function

    ' Cancelling an appointment as the scheduler asks for it: the patient's other future appointment is found and
    ' listed, the user ticks it and confirms, and it is cancelled with the reason given, its slot freed. The
    ' appointment asked about is the caller's to cancel (the call answers True).
    <Fact>
    Public Sub CancelFindsThePatientsOtherAppointmentAndCancelsTheOneTicked()
        Using s As New EpmSession("9362")
            Dim person = Guid.NewGuid().ToString().ToUpper()
            Dim appt1 = Guid.NewGuid().ToString().ToUpper()
            Dim appt2 = Guid.NewGuid().ToString().ToUpper()
            Dim ev = Guid.NewGuid().ToString().ToUpper()
            Dim res = Guid.NewGuid().ToString().ToUpper()
            Dim loc = Guid.NewGuid().ToString().ToUpper()
            Dim slot = Guid.NewGuid().ToString().ToUpper()
            Try
                s.Exec("INSERT INTO events (practice_id, event_id, event, delete_ind) VALUES (@p0, @p1, 'Office visit', 'N')", s.PracticeId, ev)
                s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, @p1, 'Dr Test', 'N')", s.PracticeId, res)
                s.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'Main office', 'N')", loc)
                For Each a In New String() {appt1, appt2}
                    Dim day As String = If(a = appt1, "20300105", "20300110")
                    s.Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, endtime, event_id, location_id, appt_kept_ind, cancel_ind, delete_ind) VALUES (@p0, @p1, @p2, @p3, '0900', '0915', @p4, @p5, 'N', 'N', 'N')", a, person, s.PracticeId, day, ev, loc)
                    s.Exec("INSERT INTO appointment_members (row_id, appointment_id, practice_id, appt_id, appt_date, resource_id) VALUES (@p4, @p1, @p0, @p1, @p2, @p3)", s.PracticeId, a, day, res, Guid.NewGuid().ToString())
                Next
                s.Exec("INSERT INTO appointment_slots (slot_id, nx_practice_id, resource_id, location_id, slot_date, begintime, endtime, appt_id) VALUES (@p0, @p1, @p2, @p3, '20300110', '0900', '0915', @p4)", slot, s.PracticeId, res, loc, appt2)
                Dim oSched As New MITAREXSchedulingMisc(s.Misc, s.ODBC, s.PlayBook)
                Dim listed As String = Nothing
                Dim cancelled As Boolean
                Dim messages = EpmSession.Messages(Sub() cancelled = oSched.CancelAppointment(appt1, res, "20300105", person, "Patient ill"),
                    Sub(form)
                        Dim others As Object = UiDriver.Find(Of Control)(form, "lstNotGrouped")
                        listed = others.List(0)
                        others.Checked(0) = True
                        UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                    End Sub, Function(text) If(text.StartsWith("Confirm Cancel"), "OK", Nothing))
                Assert.True(cancelled)
                Assert.Equal(New String() {"Confirm Cancel of this Appointment(s)"}, messages.ToArray())
                Assert.Contains("Dr Test" & vbTab & "Main office" & vbTab & appt2, listed)
                Assert.Equal("N", s.Value("SELECT cancel_ind FROM appointments WHERE appt_id = @p0", appt1))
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

    ' A kept appointment reads "Kept"; a pending status outranks it, and a cancellation outranks
    ' both.
    <Fact>
    Public Sub CancelledOutranksPendingWhichOutranksKept()
        Dim oSched = NewScheduling()
        Assert.Equal("Kept", oSched.GetApptStatus("y", "20260101", "", "N"))
        Assert.Equal("Pending", oSched.GetApptStatus("Y", "20260101", "p", "N"))
        Assert.Equal("Cancelled", oSched.GetApptStatus("Y", "20260101", "P", "Y"))
    End Sub

    ' The base duration of a set of event durations is the largest of 60, 45, 30, 20, 15, 10 and 5
    ' that divides them all; none fitting gives an empty answer.
    <Fact>
    Public Sub BaseDurationIsTheLargestStepDividingAll()
        Dim oSched = NewScheduling()
        Assert.Equal("60", oSched.CalculateBaseDuration("60,120"))
        Assert.Equal("30", oSched.CalculateBaseDuration("30,90,60"))
        Assert.Equal("15", oSched.CalculateBaseDuration("45,30"))
        Assert.Equal(String.Empty, oSched.CalculateBaseDuration("7"))
    End Sub

End Class
