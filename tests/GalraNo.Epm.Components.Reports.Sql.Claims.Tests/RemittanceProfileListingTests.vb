Imports GalraNo.Epm.Shared

' The remittance profile listing (029) from 129's listing through the filter screen (229) to the
' designer's rows (010): the practice's remittance libraries narrowed by libraries picked on their tab and a column's
' own filter; and for a user whom no practice lets run the listing, its own message only.
Public Class RemittanceProfileListingTests
    Implements IDisposable

    Private Const Practice As String = "9538"
    Private Const Enterprise As String = "95308"
    Private Const User As Integer = 95381
    Private ReadOnly Libraries As Guid() = {New Guid("c1111111-0000-0000-0000-000000009538"), New Guid("c2222222-0000-0000-0000-000000009538"), New Guid("c3333333-0000-0000-0000-000000009538")}

    Public Sub New()
        Clean()
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (@p0, 'rptb.remit', 'N', 'Remit', 'Rob')", User)
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type, created_by, create_timestamp, modified_by, modify_timestamp) VALUES " &
             "(@p0, 'Remit March', 'N', 'RP', @p3, '2025-03-10 09:00', @p3, '2025-03-11 09:00'), " &
             "(@p1, 'Remit April', 'N', 'RP', @p3, '2025-04-10 09:00', @p3, '2025-04-11 09:00'), " &
             "(@p2, 'Remit Late March', 'N', 'RP', @p3, '2025-03-20 09:00', @p3, '2025-03-21 09:00')", Libraries(0), Libraries(1), Libraries(2), User)
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'RP'), (@p0, @p2, 'RP'), (@p0, @p3, 'RP')", Practice, Libraries(0), Libraries(1), Libraries(2))
        Exec("INSERT INTO remittance_profile_mstr (remittance_profile_lib_id, use_cas_ind) VALUES (@p0, 'Y'), (@p1, 'Y'), (@p2, 'N')", Libraries(0), Libraries(1), Libraries(2))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM remittance_profile_mstr WHERE remittance_profile_lib_id IN (@p0, @p1, @p2)", Libraries(0), Libraries(1), Libraries(2))
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1, @p2)", Libraries(0), Libraries(1), Libraries(2))
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", User)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>The user's group may run the practice's file maintenance reports (permission 140, in the first row).</summary>
    Private Sub MayReport()
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(Practice), New String("_"c, 250))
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

    ''' <summary>Clicks the list button of the library tab and adds the library of that name in the search it opens.</summary>
    Private Shared Sub LibraryTab(ByVal filter As Form)
        Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
        For i As Integer = 1 To tables.Length - 1
            Dim table As Object = tables.GetValue(i)
            If CInt(table.TempTblType) = 73 Then CObj(CObj(filter).cmdDrill(CShort(CInt(table.TempTblFilterIndex) - 1))).PerformClick()
        Next
    End Sub

    Private Shared Function Pick(ByVal names As String()) As Action(Of Form)
        Return Sub(search)
                   Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                   For i As Integer = 0 To CInt(items.ListCount) - 1
                       items.Selected(i) = names.Contains(CStr(items.TextMatrix(i, 2)))
                   Next
                   CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                   UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
               End Sub
    End Function

    ' Two libraries picked on the library tab and "Use CAS Ind Equals Y" leave the one of them that uses the adjustment
    ' codes (the third library uses them too, but is not picked).
    <Fact>
    Public Sub RemittanceProfilesNarrowedByPickedLibrariesAndAColumnsOwnFilter()
        MayReport()
        Dim report = RunReport(AddressOf modReportListings.MMRptRemittanceProfile,
                               Sub(filter)
                                   ColumnFilter(filter, "Use CAS Ind", "Equals", "Y")
                                   LibraryTab(filter)
                               End Sub, dialog:=Pick({"Remit March", "Remit Late March"}))
        Assert.Empty(report.Messages)
        Assert.Equal({"Remit March"}, report.Column("Name"))
        Assert.Equal({"Y"}, report.Column("Use CAS Ind"))
        Assert.Equal({"03/10/25"}, report.Column("Crt Dt"))
    End Sub

    ' A user whom no practice lets run the listing has no practice to list: the listing says there is no data, and the
    ' designer no longer stops on the empty practice list with an index error.
    <Fact>
    Public Sub WithNoPracticeToReportOnOnlyTheNoDataMessageShows()
        Dim report = RunReport(AddressOf modReportListings.MMRptRemittanceProfile, Sub(filter) LibraryTab(filter), dialog:=Pick({"Remit March"}))
        Assert.Equal({"There is no data to report!"}, report.Messages)
    End Sub

End Class
