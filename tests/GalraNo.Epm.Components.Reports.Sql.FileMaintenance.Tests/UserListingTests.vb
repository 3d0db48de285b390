Imports GalraNo.Epm.Shared

' The user listing (043) from 129's listing through the filter screen (229) to the designer's rows (010): a user's
' groups in the practice with the practice's name among its columns, narrowed by a column's own filter.
Public Class UserListingTests
    Implements IDisposable

    Private Const Practice As String = "9475"
    Private Const Enterprise As String = "94705"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("UPDATE user_mstr SET practice_id = @p0, enterprise_id = @p1 WHERE user_id = @p2", Practice, Enterprise, CInt(Practice))
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name, practice_id, enterprise_id) VALUES (94751, 'front.desk', 'N', 'Desk', 'Fran', @p0, @p1)", Practice, Enterprise)
        Exec("INSERT INTO user_group_xref (user_id, group_id) VALUES (94751, @p0)", CInt(Practice))
        ' The user's group may run the practice's file maintenance reports (permission 140, in the first permission row).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(Practice), New String("_"c, 250))
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM user_group_xref WHERE user_id = 94751")
        Exec("DELETE FROM user_mstr WHERE user_id = 94751")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets a column's own filter on the custom filter tab: its operator by name and its value.</summary>
    Private Shared Sub ColumnFilter(ByVal filter As Form, ByVal column As String, ByVal op As String, ByVal value As String)
        Dim f As Object = filter
        For i As Integer = 0 To CInt(f.lblCustomField.Count) - 1
            If CStr(f.lblCustomField(i).Text) = column Then
                Dim combo As Object = f.cboCustomFilterExp(i)
                For j As Integer = 0 To CInt(combo.ListCount) - 1
                    If CStr(combo.List(j).Text) = op Then combo.ListIndex = j
                Next
                Dim custom = CType(filter.GetType().GetField("masCustomFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), String(,))
                Dim box As Object = CallByName(f, "txtCustom" & StrConv(custom(2, i), VbStrConv.ProperCase), CallType.Get)
                box(CShort(custom(1, i))).Text = value
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
    End Sub

    ' User listing: the users of the practice's groups, each with its practice and group; "User Name Equals Desk" leaves
    ' that user.
    <Fact>
    Public Sub UserListingShowsThePracticeUsersGroups()
        Dim report = RunReport(AddressOf modReportListings.MMRptUserList, Sub(filter) ColumnFilter(filter, "User Name", "Equals", "Desk"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Fran Desk"}, report.Column("User Name"))
        Assert.Equal({"front.desk"}, report.Column("Login Id"))
        Assert.Equal({"Report Practice"}, report.Column("Practice"))
        Assert.Equal({"Reports"}, report.Column("Group"))
    End Sub

End Class
