Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Shared.InclusionExclusionList

' Runs against the local database that db/setup.sh makes (DSN Interface58UD2), as enterprise T0050.
Public Class InclusionExclusionListTests
    Implements IDisposable

    Private Const Enterprise As String = "T0050"
    Private Const Practice As String = "0050"
    Private ReadOnly db As DatabaseClient

    Public Sub New()
        InstanceMgr.InitializeProcessInstance(New InstanceMgr("GalraNo.Shared.Dialogs.Tests"))
        db = New DatabaseClient(InstanceMgr.ProcessInstance, "Interface58UD2", "testuser", "<password>")
        CleanUp()
        ' User 5001 opens the dialogs; 5002 keeps an inclusion list, 5003 both lists, 5004 only an
        ' exclusion list. All four are in one security group of this practice.
        db.ExecuteNonQuery("INSERT INTO security_groups (group_id, enterprise_id, practice_id, group_name, description) VALUES (5050, @e, @p, 'zz T0050 nurses', 'Nurses')",
                           New SmartParam("@e", Enterprise), New SmartParam("@p", Practice))
        For Each row As String() In {New String() {"5001", "Able", "I"}, New String() {"5002", "Baker", "I"},
                                     New String() {"5003", "Cole", "B"}, New String() {"5004", "Dunn", "E"}}
            Dim iUser As Integer = CInt(row(0))
            db.ExecuteNonQuery("INSERT INTO user_mstr (user_id, login_id, last_name, first_name, mi, delete_ind) VALUES (@u, @l, @n, 'Pat', 'Q', 'N')",
                               New SmartParam("@u", iUser), New SmartParam("@l", "t050_" & row(0)), New SmartParam("@n", row(1)))
            db.ExecuteNonQuery("INSERT INTO user_group_xref (user_id, group_id) VALUES (@u, 5050)", New SmartParam("@u", iUser))
            db.ExecuteNonQuery("INSERT INTO user_filter (user_id, enterprise_id, practice_id, patient_share_type) VALUES (@u, @e, @p, @t)",
                               New SmartParam("@u", iUser), New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@t", row(2)))
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CleanUp()
        db.Dispose()
    End Sub

    Private Sub CleanUp()
        db.ExecuteNonQuery("DELETE FROM user_group_xref WHERE group_id = 5050")
        db.ExecuteNonQuery("DELETE FROM security_groups WHERE group_id = 5050")
        db.ExecuteNonQuery("DELETE FROM user_mstr WHERE user_id BETWEEN 5001 AND 5004")
        db.ExecuteNonQuery("DELETE FROM preference_list WHERE user_id = -1 AND preference_id = 121")
        For Each sTable As String In {"user_filter", "user_person_filter", "incl_list_audit", "user_patient_share", "person"}
            db.ExecuteNonQuery("DELETE FROM " & sTable & " WHERE enterprise_id = @e", New SmartParam("@e", Enterprise))
        Next
    End Sub

    Private Function Count(ByVal sSql As String, ByVal ParamArray params As SmartParam()) As Integer
        Return CInt(db.ExecuteScalar(sSql, params))
    End Function

    ' The share dialog's user picker moves users between the practice's users and the chosen
    ' ones: the caller's users arrive chosen, Add and Remove move the selected rows across, and OK
    ' hands back exactly the chosen rows.
    <Fact>
    Public Sub SharingDialogMovesUsersBetweenTheLists()
        Dim chosen As New List(Of UserInfoStruct) From {New UserInfoStruct With {.UserID = 5002}}

        Dim result As List(Of String) = UiDriver.Run(
            Function()
                Using dlg As New SelectUsersDlg(chosen, 5001, Enterprise, Practice)
                    dlg.Show()
                    Dim lvwUsers = UiDriver.Find(Of ListView)(dlg, "lvwUsers")
                    Dim lvwAssgn = UiDriver.Find(Of ListView)(dlg, "lvwAssgn")
                    Dim seen As New List(Of String)
                    seen.Add(String.Join(",", lvwUsers.Items.Cast(Of ListViewItem).Select(Function(i) i.Name)))
                    seen.Add(String.Join(",", lvwAssgn.Items.Cast(Of ListViewItem).Select(Function(i) i.Name)))

                    For Each item As ListViewItem In lvwUsers.Items
                        item.Selected = (item.Name = "5003")
                    Next
                    UiDriver.Find(Of Button)(dlg, "btnAdd").PerformClick()
                    lvwAssgn.Items("5002").Selected = True
                    UiDriver.Find(Of Button)(dlg, "btnRemove").PerformClick()
                    UiDriver.Find(Of Button)(dlg, "btnOK").PerformClick()
                    seen.Add(dlg.DialogResult.ToString())
                    Return seen
                End Using
            End Function,
            Sub(form) form.Close())

        ' 5001 is the user himself and never listed; 5002 came in chosen.
        Assert.Equal("5002,5003,5004", result(0))
        Assert.Equal("5002", result(1))
        Assert.Equal("OK", result(2))
        Assert.Equal(New Integer() {5003}, chosen.Select(Function(u) u.UserID).ToArray())
    End Sub

    ' Sharing through the share dialog: Add opens the user picker, the user picked is shared with (a user_patient_share
    ' row from the list's owner) and the dialog lists him.
    <Fact>
    Public Sub ShareDialogSharesTheListWithThePickedUser()
        Dim listed As New List(Of String)
        Dim bAdded As Boolean = False
        UiDriver.Run(
            Function()
                Using dlg As New ShareInclusionListDlg(5002, Enterprise, Practice)
                    dlg.ShowDialog()
                End Using
                Return True
            End Function,
            Sub(form)
                If TypeOf form Is SelectUsersDlg Then
                    Dim lvwUsers = UiDriver.Find(Of ListView)(form, "lvwUsers")
                    For Each item As ListViewItem In lvwUsers.Items
                        item.Selected = (item.Name = "5003")
                    Next
                    UiDriver.Find(Of Button)(form, "btnAdd").PerformClick()
                    UiDriver.Find(Of Button)(form, "btnOK").PerformClick()
                ElseIf TypeOf form Is ShareInclusionListDlg AndAlso Not bAdded Then
                    bAdded = True
                    UiDriver.Find(Of Button)(form, "btnAdd").PerformClick()
                    listed.AddRange(UiDriver.Find(Of System.Windows.Forms.ListBox)(form, "lstUsers").Items.Cast(Of Object).Select(Function(i) i.ToString()))
                    form.Close()
                Else
                    form.Close()
                End If
            End Sub)

        Assert.Equal(1, Count("SELECT COUNT(*) FROM user_patient_share WHERE enterprise_id = @e AND from_user_id = 5002 AND user_id = 5003", New SmartParam("@e", Enterprise)))
        Assert.Equal(1, listed.Count)
        Assert.Contains("Cole", listed(0))
    End Sub

    ' Adding a patient puts him on the user's inclusion list, audits the insert and copies the
    ' patient to the list of the user it is shared with.
    <Fact>
    Public Sub AddingAPatientIncludesItAndSharesIt()
        Dim personId As Guid = Guid.NewGuid()
        db.ExecuteNonQuery("INSERT INTO user_patient_share (enterprise_id, practice_id, from_user_id, user_id) VALUES (@e, @p, 5002, 5003)",
                           New SmartParam("@e", Enterprise), New SmartParam("@p", Practice))

        Assert.True(New InclExcL().AddPatientToInclList(Enterprise, Practice, 5002, personId.ToString()))

        Dim p As SmartParam() = {New SmartParam("@e", Enterprise), New SmartParam("@person", personId)}
        Assert.Equal(1, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND person_id = @person AND user_id = 5002 AND incl_ind = 'Y' AND excl_ind = 'N'", p))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM incl_list_audit WHERE enterprise_id = @e AND person_id = @person AND user_id = 5002 AND operation = 'I'", p))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND person_id = @person AND user_id = 5003 AND incl_ind = 'Y'", p))
    End Sub

    ' A list shared with two users reaches both of their lists in this practice; the row one of them keeps for the
    ' patient in another practice of the enterprise is left as it was.
    <Fact>
    Public Sub AddingAPatientSharesItWithEachUserInThisPracticeOnly()
        Dim personId As Guid = Guid.NewGuid()
        For Each iUser As Integer In {5001, 5003}
            db.ExecuteNonQuery("INSERT INTO user_patient_share (enterprise_id, practice_id, from_user_id, user_id) VALUES (@e, @p, 5002, @u)",
                               New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@u", iUser))
        Next
        db.ExecuteNonQuery("INSERT INTO user_person_filter (enterprise_id, practice_id, user_id, person_id, incl_ind, excl_ind, share_ind) VALUES (@e, '0051', 5003, @person, 'N', 'Y', 'N')",
                           New SmartParam("@e", Enterprise), New SmartParam("@person", personId))

        Assert.True(New InclExcL().AddPatientToInclList(Enterprise, Practice, 5002, personId.ToString()))

        Assert.Equal(2, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND practice_id = @p AND person_id = @person AND user_id IN (5001, 5003) AND incl_ind = 'Y'",
                              New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@person", personId)))
        Assert.Equal(1, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND practice_id = '0051' AND person_id = @person AND user_id = 5003 AND incl_ind = 'N' AND share_ind = 'N'",
                              New SmartParam("@e", Enterprise), New SmartParam("@person", personId)))
    End Sub

    ' The list editor's patient picker (admin, as ModifyListDlg opens it) adding two patients to a shared inclusion
    ' list: one already on the owner's exclusion list and a new one both reach the owner's inclusion list and the list
    ' of the user it is shared with.
    <Fact>
    Public Sub PickedPatientsAreAddedToASharedInclusionList()
        ' Person ids as SQL Server writes them (upper case), as the picker keys its rows.
        Dim asPersons As String() = {Guid.NewGuid().ToString().ToUpper(), Guid.NewGuid().ToString().ToUpper()}
        For i As Integer = 0 To 1
            db.ExecuteNonQuery("INSERT INTO person (person_id, enterprise_id, practice_id, person_nbr, last_name, first_name) VALUES (@id, @e, @p, @nbr, 'Zzpick', @first)",
                               New SmartParam("@id", asPersons(i)), New SmartParam("@e", Enterprise), New SmartParam("@p", Practice),
                               New SmartParam("@nbr", "50500000000" & i), New SmartParam("@first", "Pat" & i))
        Next
        db.ExecuteNonQuery("INSERT INTO user_person_filter (enterprise_id, practice_id, user_id, person_id, incl_ind, excl_ind, share_ind) VALUES (@e, @p, 5002, @person, 'N', 'Y', 'N')",
                           New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@person", New Guid(asPersons(0))))
        db.ExecuteNonQuery("INSERT INTO user_patient_share (enterprise_id, practice_id, from_user_id, user_id) VALUES (@e, @p, 5002, 5003)",
                           New SmartParam("@e", Enterprise), New SmartParam("@p", Practice))
        ' The picker's row limit (system preference 121).
        db.ExecuteNonQuery("INSERT INTO preference_list (user_id, preference_id, preference_value) VALUES (-1, 121, '200')")

        Dim iStep As Integer = 0
        Dim shown As New List(Of String)
        UiDriver.Run(
            Function()
                Dim modList As New ModifyListDlg(5001, 5002, Enterprise, Practice, True, True, False, True, True, True)
                Using dlg As New SelectPatientDlg(5001, 5002, Enterprise, Practice, True, False, True, True, modList)
                    dlg.ShowDialog()
                End Using
                modList.Dispose()
                Return True
            End Function,
            Sub(form)
                If Not TypeOf form Is SelectPatientDlg Then
                    shown.Add(form.Text)
                    form.Close()
                ElseIf iStep = 0 Then
                    iStep = 1
                    UiDriver.Find(Of TextBox)(form, "txtLastName").Text = "zzpick"
                    UiDriver.Find(Of Button)(form, "btnPerform").PerformClick()
                ElseIf iStep = 1 AndAlso UiDriver.Find(Of ListView)(form, "lvwPatients").Items.Count = 2 Then
                    iStep = 2
                    UiDriver.Find(Of CheckBox)(form, "chkSelectAll").Checked = True
                    UiDriver.Find(Of Button)(form, "btnPerform").PerformClick()
                Else
                    form.Close()
                End If
            End Sub)

        Assert.Empty(shown)
        Assert.Equal(2, iStep)
        For Each iUser As Integer In {5002, 5003}
            Assert.Equal(2, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND practice_id = @p AND user_id = @u AND incl_ind = 'Y'",
                                  New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@u", iUser)))
        Next
    End Sub

    ' A user who is no administrator and holds none of the list permissions, and has no list of his own, is refused:
    ' the list editor says so and does not open.
    <Fact>
    Public Sub ListEditorRefusesAUserWithoutPermissions()
        db.ExecuteNonQuery("DELETE FROM user_filter WHERE enterprise_id = @e AND user_id = 5001", New SmartParam("@e", Enterprise))

        Dim shown As New List(Of String)
        UiDriver.Run(
            Function()
                Using dlg As New ModifyListDlg(5001, Enterprise, Practice, False, True, False, False, False, False)
                    dlg.ShowDialog()
                End Using
                Return True
            End Function,
            Sub(form)
                ' The editor is closed here only once it stands alone, that is when it opened.
                If TypeOf form Is ModifyListDlg AndAlso Application.OpenForms.Count > 1 Then Return
                shown.Add(If(TypeOf form Is ModifyListDlg, "editor", form.Text))
                form.Close()
            End Sub)

        ' The message that he has no list of his own comes first, then the refusal.
        Assert.Equal(New String() {"No existing List.", "GalraNo"}, shown.ToArray())
    End Sub

    ' A patient on the user's exclusion list is refused, and nothing is written.
    <Fact>
    Public Sub AnExcludedPatientIsNotAdded()
        Dim personId As Guid = Guid.NewGuid()
        db.ExecuteNonQuery("INSERT INTO user_person_filter (enterprise_id, practice_id, user_id, person_id, incl_ind, excl_ind, share_ind) VALUES (@e, @p, 5002, @person, 'N', 'Y', 'N')",
                           New SmartParam("@e", Enterprise), New SmartParam("@p", Practice), New SmartParam("@person", personId))

        Dim ex = Assert.Throws(Of ApplicationException)(Function() New InclExcL().AddPatientToInclList(Enterprise, Practice, 5002, personId.ToString()))

        Assert.Contains("already in the Exclusion List", ex.Message)
        Assert.Equal(0, Count("SELECT COUNT(*) FROM user_person_filter WHERE enterprise_id = @e AND incl_ind = 'Y'", New SmartParam("@e", Enterprise)))
        Assert.Equal(0, Count("SELECT COUNT(*) FROM incl_list_audit WHERE enterprise_id = @e", New SmartParam("@e", Enterprise)))
    End Sub

End Class
