Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Search.SearchAddRemove
Imports GalraNo.Epm.Components.UI

' 144's search/add/remove dialog as a report filter (229) or preferences screen (200) opens it for its list: the
' available items come from the database as the user types, the picked ones are moved over and handed back in the
' caller's list.
Public Class SearchAddRemoveTests
    Implements IDisposable

    Private ReadOnly m_Session As New EpmSession(93514, "9364", "93514")

    Public Sub New()
        Clean()
        m_Session.Exec("INSERT INTO code_tables (code_type, code, description) VALUES ('sys_task_priority', 'T35A', 'Urgent T35'), ('sys_task_priority', 'T35B', 'Routine T35')")
    End Sub

    Private Sub Clean()
        m_Session.Exec("DELETE FROM code_tables WHERE code_type = 'sys_task_priority' AND code LIKE 'T35%'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        m_Session.Dispose()
    End Sub

    <Fact>
    Public Sub TypedItemsAreListedAndThePickedOneHandedBack()
        ' The caller's list of priorities: code and description.
        Dim picked As New MITAREXListBox() With {.Columns = 2}
        Dim search As New SearchAddRemove(m_Session.Misc, m_Session.Odbc, New GalraNo.Epm.Components.Playbook.MITAREXPlayBook()) With {.Mode = AddRemoveSearchMode.ngTaskPriority, .ListPass = picked}
        Dim status As AddRemoveStatus
        Dim steps As New List(Of String)
        Dim typed As Boolean
        UiDriver.Run(Function()
                         status = search.SearchItems()
                         Return True
                     End Function,
                     Sub(form)
                         Dim available = UiDriver.Find(Of MITAREXListBox)(form, "lstAvailable")
                         If available Is Nothing Then
                             steps.Add(EpmSession.MessageText(form))
                             form.Close()
                             Return
                         End If
                         Dim box = UiDriver.Find(Of MITAREXMaskedTextBoxEx)(form, "txtSearch")
                         If Not typed Then
                             typed = True
                             box.Focus()
                             CodeSearchTests.TypeKeys(box, "t35")
                             Return
                         End If
                         For i As Integer = 0 To available.ListCount - 1
                             steps.Add(available.TextMatrix(i, 0) & " " & available.TextMatrix(i, 1))
                         Next
                         ' The list is in description order; the second (Urgent) is picked, moved over and confirmed.
                         available.Selected(0) = False
                         available.Selected(1) = True
                         UiDriver.Find(Of Button)(form, "cmdAdd").PerformClick()
                         UiDriver.Find(Of Button)(form, "cmdOK").PerformClick()
                     End Sub)
        Assert.Equal({"T35B Routine T35", "T35A Urgent T35"}, steps)
        Assert.Equal(AddRemoveStatus.ngSearchCompleted, status)
        Assert.Equal(1, picked.ListCount)
        Assert.Equal("T35A", picked.TextMatrix(0, 0))
    End Sub

End Class
