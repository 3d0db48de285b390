Imports GalraNo.Epm.Components.Outlook
Imports OL = Microsoft.Office.Interop.Outlook

' The Outlook export's appointments (230) as its host opens it (MITAREXOutlook.Go), on the local database
' behind the licence check: Load Data copies the chosen resource's coming appointments (appointments.appt_date, the
' day as yyyymmdd text) into the user's Outlook calendar (stubs/Outlook).
Public Class OutlookExportCalendarTests

    Private Const PracticeId As String = "9446"
    Private Const ResourceId As String = "f4460000-0000-0000-0000-000000000001"
    Private Const ApptId As String = "f4460000-0000-0000-0000-000000000002"
    Private Const PersonId As String = "f4460000-0000-0000-0000-000000000003"
    Private Const EventId As String = "f4460000-0000-0000-0000-000000000004"
    Private Const LocationId As String = "f4460000-0000-0000-0000-000000000005"

    Private Shared Sub Rows(ByVal s As EpmSession, ByVal day As String, ByVal remove As Boolean, Optional ByVal cancelled As String = "N")
        s.Exec("DELETE FROM appointment_members WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM appointments WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM events WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM location_mstr WHERE location_id = @p0", New Guid(LocationId))
        s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM resources WHERE practice_id = @p0", PracticeId)
        If remove Then Return
        s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, @p1, 'Dr Welby', 'N')", PracticeId, ResourceId)
        s.Exec("INSERT INTO practice_as (row_id, practice_id, as_user_defined_one, as_user_defined_two) VALUES ('f4460000-0000-0000-0000-000000000006', @p0, 'Room', 'Copay')", PracticeId)
        s.Exec("INSERT INTO events (practice_id, event_id, event, delete_ind) VALUES (@p0, @p1, 'Office visit', 'N')", PracticeId, EventId)
        s.Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'Main office', 'N')", New Guid(LocationId))
        s.Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, endtime, duration, event_id, location_id, last_name, first_name, appt_type, cancel_ind, delete_ind) " &
               "VALUES (@p0, @p1, @p2, @p3, '1300', '1330', 30, @p4, @p5, 'Payne', 'Ann', 'U', @p6, 'N')", New Guid(ApptId), New Guid(PersonId), PracticeId, day, New Guid(EventId), New Guid(LocationId), cancelled)
        s.Exec("INSERT INTO appointment_members (row_id, appointment_id, practice_id, appt_id, appt_date, resource_id) VALUES ('f4460000-0000-0000-0000-000000000007', @p4, @p0, @p1, @p2, @p3)", PracticeId, New Guid(ApptId), day, New Guid(ResourceId), ApptId)
    End Sub

    ''' <summary>Opens the export, clicks Load Data once, then Exit; returns the messages shown.</summary>
    Private Shared Function LoadData(ByVal s As EpmSession) As List(Of String)
        Dim loaded As Boolean = False
        Dim messages As New List(Of String)
        UiDriver.Run(Function()
                         Call New MITAREXOutlook(s.Misc, s.Db).Go()
                         Return True
                     End Function,
                     Sub(form)
                         Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                         If text IsNot Nothing Then
                             messages.Add(CStr(text.GetValue(form)))
                             form.Close()
                         ElseIf Not loaded Then
                             loaded = True
                             UiDriver.Find(Of Button)(form, "cmdLoadData").PerformClick()
                         Else
                             UiDriver.Find(Of Button)(form, "cmdExit").PerformClick()
                         End If
                     End Sub)
        Return messages
    End Function

    Private Shared Function Calendar() As List(Of OL.AppointmentItem)
        Dim items = New OL.Application().GetNamespace("MAPI").GetDefaultFolder(OL.OlDefaultFolders.olFolderCalendar).Items
        Return Enumerable.Range(1, items.Count).Select(Function(i) CType(items.Item(i), OL.AppointmentItem)).ToList()
    End Function

    ' Load Data puts the resource's appointment of today (the dialog's first span, one day) into Outlook's calendar at
    ' its day and times.
    <Fact>
    Public Sub LoadDataCopiesTheResourcesAppointmentIntoTheCalendar()
        Dim today As Date = Date.Today
        Using s As New EpmSession(94406, PracticeId, "94406")
            Rows(s, today.ToString("yyyyMMdd"), False)
            s.Open()
            Try
                Assert.Empty(LoadData(s))
                Dim copied = Calendar().Single(Function(a) a.Subject = "Payne, Ann - Office visit")
                Assert.Equal(today.AddHours(13), copied.Start)
                Assert.Equal("Main office", copied.Location)
                Assert.Equal(30, copied.Duration)
            Finally
                Rows(s, Nothing, True)
            End Try
        End Using
    End Sub

    ' A cancelled appointment of today, and an appointment of a day past the span, are not copied.
    <Fact>
    Public Sub CancelledAndLaterAppointmentsAreNotCopied()
        For Each c In New String()() {New String() {Date.Today.ToString("yyyyMMdd"), "Y"}, New String() {Date.Today.AddDays(3).ToString("yyyyMMdd"), "N"}}
            Using s As New EpmSession(94406, PracticeId, "94406")
                Rows(s, c(0), False, c(1))
                s.Open()
                Try
                    Assert.Empty(LoadData(s))
                    Assert.DoesNotContain(Calendar(), Function(a) a.Subject = "Payne, Ann - Office visit" AndAlso a.Start.Date = Date.ParseExact(c(0), "yyyyMMdd", Nothing))
                Finally
                    Rows(s, Nothing, True)
                End Try
            End Using
        Next
    End Sub

End Class
