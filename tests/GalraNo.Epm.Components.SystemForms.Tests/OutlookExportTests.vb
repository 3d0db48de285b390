Imports GalraNo.Epm.Components.Outlook
Imports OL = Microsoft.Office.Interop.Outlook

' The Outlook export (230) as its host opens it (MITAREXOutlook.Go), on the local database behind the licence check
' (EpmSession): the practice's resources are listed, and Load Data copies the chosen resource's appointments and the
' user's open tasks into the user's Outlook (stubs/Outlook: one mailbox per process).
Public Class OutlookExportTests

    Private Const PracticeId As String = "9442"

    Private Shared Sub Rows(ByVal s As EpmSession, ByVal remove As Boolean)
        s.Exec("DELETE FROM task_user_xref WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM task_mstr WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM practice_as WHERE practice_id = @p0", PracticeId)
        s.Exec("DELETE FROM resources WHERE practice_id = @p0", PracticeId)
        If remove Then Return
        s.Exec("INSERT INTO resources (practice_id, resource_id, description, delete_ind) VALUES (@p0, 'f4420000-0000-0000-0000-000000000001', 'Dr Welby', 'N')", PracticeId)
        s.Exec("INSERT INTO practice_as (row_id, practice_id, as_user_defined_one, as_user_defined_two) VALUES ('f4420000-0000-0000-0000-000000000005', @p0, 'Room', 'Copay')", PracticeId)
        s.Exec("INSERT INTO task_mstr (task_id, practice_id, subject, task_details, start_date, due_date, task_status, delete_ind) VALUES ('T442-1', @p0, 'Call the lab 9442', 'Results for Ann Payne', '20261201', '20261231', 1, 'N')", PracticeId)
        s.Exec("INSERT INTO task_user_xref (practice_id, task_id, user_id, task_recipient_ind) VALUES (@p0, 'T442-1', 94402, 'Y')", PracticeId)
    End Sub

    ''' <summary>Runs Go; the dialog gets onDialog each time it is idle (no message box open); messages are noted and closed.</summary>
    Private Shared Function Open(ByVal oOutlook As MITAREXOutlook, ByVal onDialog As Action(Of Form)) As List(Of String)
        Dim messages As New List(Of String)
        Dim text = Function(f As Form) f.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        UiDriver.Run(Function()
                         oOutlook.Go()
                         Return True
                     End Function,
                     Sub(form)
                         If text(form) IsNot Nothing Then
                             messages.Add(CStr(text(form).GetValue(form)))
                             form.Close()
                         ElseIf Not Application.OpenForms.Cast(Of Form)().Any(Function(f) text(f) IsNot Nothing) Then
                             onDialog(form)
                         End If
                     End Sub)
        Return messages
    End Function

    Private Shared Function Button(ByVal form As Form, ByVal name As String) As Button
        Return CType(form.GetType().GetProperty(name, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.NonPublic).GetValue(form), Button)
    End Function

    ' Load Data copies the user's open task into Outlook's task list, with its details and dates.
    <Fact>
    Public Sub LoadDataCopiesTheUsersOpenTaskIntoOutlook()
        Using s As New EpmSession(94402, PracticeId, "94402")
            Rows(s, False)
            s.Open()
            Try
                Dim loaded As Boolean = False
                Dim messages = Open(New MITAREXOutlook(s.Misc, s.Db), Sub(form)
                                                                         If Not loaded Then
                                                                             loaded = True
                                                                             Button(form, "cmdLoadData").PerformClick()
                                                                         Else
                                                                             Button(form, "cmdExit").PerformClick()
                                                                         End If
                                                                     End Sub)
                Assert.Empty(messages)
                Dim tasks = New OL.Application().GetNamespace("MAPI").GetDefaultFolder(OL.OlDefaultFolders.olFolderTasks).Items
                Dim copied = Enumerable.Range(1, tasks.Count).Select(Function(i) CType(tasks.Item(i), OL.TaskItem)).Single(Function(t) t.Subject = "Call the lab 9442")
                Assert.Equal("Results for Ann Payne", copied.Body)
                Assert.Equal(New Date(2026, 12, 31), copied.DueDate)
                Assert.Equal("ZendeZa", copied.Categories)
            Finally
                Rows(s, True)
            End Try
        End Using
    End Sub

    ' A practice without resources to schedule: the dialog says the scheduling preferences are not set up.
    <Fact>
    Public Sub APracticeWithoutResourcesIsReported()
        Using s As New EpmSession(94402, PracticeId, "94402")
            Rows(s, True)
            s.Open()
            Dim messages = Open(New MITAREXOutlook(s.Misc, s.Db), Sub(form) Button(form, "cmdExit").PerformClick())
            Assert.Equal(New String() {"Your user preferences for Appointment Scheduling have not been set up for this practice." & vbCrLf & "Proceeding to Appointment Scheduling Setup."}, messages.ToArray())
        End Using
    End Sub

End Class
