Imports GalraNo.Epm.Shared

' The tasks listing (082) narrowed by a task subgrouping picked on its tab, whose id has letters and
' is held in lower case on the tasks (the pick reaches the filter in capitals, as SQL Server gives ids).
Public Class TaskSubgroupingPickTests
    Implements IDisposable

    Private Const Practice As String = "9662"
    Private Const Enterprise As String = "96621"
    Private Const Urgent As String = "71111111-cccc-0000-0000-000000009662"
    Private Const Routine As String = "72222222-cccc-0000-0000-000000009662"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM task_mstr WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM mstr_lists WHERE mstr_list_item_id IN (@p0, @p1)", Urgent, Routine)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Ann's task in the Urgent subgrouping, not Cy's in Routine.
    <Fact>
    Public Sub TasksNarrowedByAPickedSubgrouping()
        Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('task_subgroupings', @p0, 'Urgent', 'N'), ('task_subgroupings', @p1, 'Routine', 'N')", Urgent, Routine)
        For Each t In {New String() {"d1111111-0000-0000-0000-000000009662", "Call Ann", Urgent}, New String() {"d3333333-0000-0000-0000-000000009662", "Review Cy", Routine}}
            Exec("INSERT INTO task_mstr (task_id, enterprise_id, practice_id, task_subgrouping1_id, subject, due_date, start_date, task_source_type, delete_ind, created_by) VALUES (@p0, @p1, @p2, @p3, @p4, '20250310', '20250310', 'HH', 'N', 9662)", t(0), Enterprise, Practice, t(2), t(1))
        Next
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(),
                               Sub(filter)
                                   Dim f As Object = filter
                                   Dim cbo As Object = f.cboFilterDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   f.txtFilterStartDate(0S).CtlText = "01/01/2025"
                                   f.txtFilterEndDate(0S).CtlText = "12/31/2025"
                                   Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
                                   Dim subgroupings As Object = tables.Cast(Of Object)().Single(Function(t) t IsNot Nothing AndAlso CInt(CObj(t).TempTblType) = 107)
                                   CObj(f.cmdDrill(CShort(CInt(subgroupings.TempTblFilterIndex) - 1))).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = Urgent Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Urgent"}, report.Column("Task Subgrouping 1"))
    End Sub

End Class
