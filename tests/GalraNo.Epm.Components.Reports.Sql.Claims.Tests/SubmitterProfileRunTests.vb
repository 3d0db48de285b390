Imports GalraNo.Epm.Shared

' The submitter profiles listing (029) as the report listings (129) offer it: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the select on the EPM database and shows the rows.
Public Class SubmitterProfileRunTests
    Implements IDisposable

    Private Const Practice As String = "9466"
    Private Const Library As String = "c1111111-0000-0000-0000-000000009466"
    Private Const OtherLibrary As String = "c2222222-0000-0000-0000-000000009466"
    Private Const RemitLibrary As String = "c3333333-0000-0000-0000-000000009466"

    Public Sub New()
        Clean()
        ' Two submitter ('SU') libraries of the practice and a remittance ('RP') library that holds a profile row too.
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type, created_by, create_timestamp, modified_by, modify_timestamp) VALUES " &
             "(@p0, 'Clearinghouse East', 'N', 'SU', 94661, '2025-02-03 09:00', 94661, '2025-02-04 09:00'), " &
             "(@p1, 'Clearinghouse West', 'N', 'SU', 94661, '2025-02-03 09:00', 94661, '2025-02-04 09:00'), " &
             "(@p2, 'Remit Profile', 'N', 'RP', 94661, '2025-02-03 09:00', 94661, '2025-02-04 09:00')", New Guid(Library), New Guid(OtherLibrary), New Guid(RemitLibrary))
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'SU'), (@p0, @p2, 'SU'), (@p0, @p3, 'RP')", Practice, New Guid(Library), New Guid(OtherLibrary), New Guid(RemitLibrary))
        Exec("INSERT INTO submitter_profile_mstr (submitter_profile_lib_id, submitter_last_name, submitter_contact_name) VALUES (@p0, 'East Billing', 'Sam Sender'), (@p1, 'West Billing', 'Wes Sender'), (@p2, 'Remit Billing', 'Rex Sender')", New Guid(Library), New Guid(OtherLibrary), New Guid(RemitLibrary))
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (94661, 'claims.setup', 'N', 'Setup', 'Sue')")
        Session(Practice, "94606")
        ' The user's group may run the practice's file maintenance reports (permission 140, in the first permission row).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, @p1)", CInt(Practice), New String("_"c, 250))
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
        Exec("DELETE FROM submitter_profile_mstr WHERE submitter_profile_lib_id IN (@p0, @p1, @p2)", New Guid(Library), New Guid(OtherLibrary), New Guid(RemitLibrary))
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1, @p2)", New Guid(Library), New Guid(OtherLibrary), New Guid(RemitLibrary))
        Exec("DELETE FROM user_mstr WHERE user_id = 94661")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94606")
    End Sub

    ' Submitter profiles listing: the practice's submitter libraries' profiles by library name, with the submitter,
    ' contact and who made the library; the remittance library's row is not listed.
    <Fact>
    Public Sub SubmitterProfilesListsThePracticesSubmitterLibraries()
        Dim report = RunReport(AddressOf modReportListings.MMRptSubmitterProfile,
                               Sub(filter)
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Submitter Profiles Listing", report.Header)
        Assert.Equal({"Clearinghouse East", "Clearinghouse West"}, report.Column("Name"))
        Assert.Equal({"East Billing", "West Billing"}, report.Column("Submitter Lst Name"))
        Assert.Equal({"Sam Sender", "Wes Sender"}, report.Column("Cont"))
        Assert.Equal({"Setup", "Setup"}, report.Column("Created By"))
    End Sub

End Class
