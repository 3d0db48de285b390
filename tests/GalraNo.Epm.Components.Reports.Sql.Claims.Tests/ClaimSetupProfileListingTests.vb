Imports GalraNo.Epm.Shared

' The claim setup profile listings (029) from 129's listings through the filter screen (229) to the designer's rows
' (010): the practice's remittance and eligibility profile libraries with their settings, a column's own filter
' narrowing them.
Public Class ClaimSetupProfileListingTests
    Implements IDisposable

    Private Const Practice As String = "9474"
    Private Const Enterprise As String = "94704"
    Private Const User As Integer = 94741
    Private ReadOnly Libraries As Guid() = {New Guid("c1111111-0000-0000-0000-000000009474"), New Guid("c2222222-0000-0000-0000-000000009474"), New Guid("c3333333-0000-0000-0000-000000009474")}

    Public Sub New()
        Clean()
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (@p0, 'profile.keeper', 'N', 'Keeper', 'Pam')", User)
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type, created_by, create_timestamp, modified_by, modify_timestamp) VALUES " &
             "(@p0, 'Remit CAS', 'N', 'RP', @p3, '2025-02-03 09:00', @p3, '2025-02-04 09:00'), " &
             "(@p1, 'Remit Plain', 'N', 'RP', @p3, '2025-02-03 09:00', @p3, '2025-02-04 09:00'), " &
             "(@p2, 'Elig Daily', 'N', 'EP', @p3, '2025-02-03 09:00', @p3, '2025-02-04 09:00')", Libraries(0), Libraries(1), Libraries(2), User)
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'RP'), (@p0, @p2, 'RP'), (@p0, @p3, 'EP')", Practice, Libraries(0), Libraries(1), Libraries(2))
        Exec("INSERT INTO remittance_profile_mstr (remittance_profile_lib_id, use_cas_ind, on_the_fly_ind) VALUES (@p0, 'Y', 'N'), (@p1, 'N', 'Y')", Libraries(0), Libraries(1))
        Exec("INSERT INTO eligibility_profile_mstr (eligibility_profile_lib_id, days_in_advance, type_of_service_code) VALUES (@p0, 3, '30')", Libraries(2))
        Session(Practice, Enterprise)
        ' The user's group may run the practice's file maintenance reports (permission 140, in the first permission row).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(Practice), New String("_"c, 250))
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM remittance_profile_mstr WHERE remittance_profile_lib_id IN (@p0, @p1)", Libraries(0), Libraries(1))
        Exec("DELETE FROM eligibility_profile_mstr WHERE eligibility_profile_lib_id = @p0", Libraries(2))
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1, @p2)", Libraries(0), Libraries(1), Libraries(2))
        Exec("DELETE FROM user_mstr WHERE user_id = @p0", User)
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

    ' Remittance profiles: the practice's remittance libraries with their settings; "Use CAS Ind Equals Y" on the custom
    ' filter tab leaves the one that uses the adjustment codes (its check box columns show Y or nothing).
    <Fact>
    Public Sub RemittanceProfilesNarrowedByAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptRemittanceProfile, Sub(filter) ColumnFilter(filter, "Use CAS Ind", "Equals", "Y"))
        Assert.Empty(report.Messages)
        Assert.Contains("Remittance Profiles Listing", report.Header)
        Assert.Equal({"Remit CAS"}, report.Column("Name"))
        Assert.Equal({"Y"}, report.Column("Use CAS Ind"))
        Assert.Equal({""}, report.Column("On The Fly Ind"))
    End Sub

    ' Eligibility profiles: the practice's eligibility library with its request settings.
    <Fact>
    Public Sub EligibilityProfilesListThePracticesLibrary()
        Dim report = RunReport(AddressOf modReportListings.MMRptEligibilityProfile, Sub(filter)
                                                                                     End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Elig Daily"}, report.Column("Name"))
        Assert.Equal({"3"}, report.Column("Days in Advance"))
        Assert.Equal({"30"}, report.Column("Type of Serv"))
    End Sub

End Class
