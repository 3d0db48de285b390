Imports GalraNo.Epm.Components.Tasks.Action

' An interface's task (211 CheckInterfaceTaskByVal, which 173's wrapper calls) on a practice without a rule for the
' interface event: no task is raised, and the task's details are not written to one, so no error reaches the host.
Public Class TaskActionInterfaceEventTests

    Private Const PracticeId As String = "9445"

    <Fact>
    Public Sub InterfaceEventWithoutARuleRaisesNothingAndReportsNoError()
        Using s As New EpmSession(94405, PracticeId, "94405")
            s.Exec("DELETE FROM task_mstr WHERE practice_id = @p0", PracticeId)
            s.Open()
            Dim oAction As New MITAREXTaskAction(s.Misc, s.Db)
            Dim shown As New List(Of String)
            UiDriver.Run(Function()
                             oAction.CheckInterfaceTaskByVal("c4450000-0000-0000-0000-000000000001", "c4450000-0000-0000-0000-000000000002", "HL7 result", "LabImport")
                             Return True
                         End Function,
                         Sub(form)
                             Dim text = form.GetType().GetField("msgbox_text", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                             shown.Add(If(text Is Nothing, form.Name, CStr(text.GetValue(form))))
                             form.Close()
                         End Sub)
            Assert.Empty(shown)
            Assert.Equal(0L, CLng(s.Value("SELECT count(*) FROM task_mstr WHERE practice_id = @p0", PracticeId)))
        End Using
    End Sub

End Class
