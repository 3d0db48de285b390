Imports GalraNo.Epm.Shared

' The claim reports (029) as the report listings (129) offer them: the listing builds the definition, the designer
' (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows under the
' report's columns and header.
Public Class ClaimReportRunTests
    Implements IDisposable

    Private Const Practice As String = "9374"
    Private Const Library As String = "c1111111-0000-0000-0000-000000009374"
    Private Const OtherLibrary As String = "c2222222-0000-0000-0000-000000009374"

    Public Sub New()
        Clean()
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, 'Commercial Edits', 'N', 93741, '2025-02-03 09:00', 93741, '2025-02-04 09:00')", New Guid(Library))
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind) VALUES (@p0, 'Medicare Edits', 'N')", New Guid(OtherLibrary))
        Exec("INSERT INTO practice_libraries (practice_id, library_id) VALUES (@p0, @p1)", Practice, New Guid(Library))
        Exec("INSERT INTO practice_libraries (practice_id, library_id) VALUES (@p0, @p1)", Practice, New Guid(OtherLibrary))
        Exec("INSERT INTO claim_edits (claim_edit_id, claim_edit_desc, severity_code, claim_edit_form) VALUES (937401, 'Missing referring provider', 'C', 'HCFA'), (937402, 'Diagnosis pointer unused', 'W', 'HCFA')")
        Exec("INSERT INTO claim_edit_mstr (library_id, claim_edit_id, claim_edit_enabled_ind, claim_edit_helptext) VALUES (@p0, 937401, 'Y', 'Enter the referring provider'), (@p0, 937402, 'N', 'Point each diagnosis'), (@p1, 937401, 'Y', 'Medicare rule')", New Guid(Library), New Guid(OtherLibrary))
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (93741, 'claims.editor', 'N', 'Editor', 'Cleo')")
        Session(Practice, "93704")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM claim_edit_mstr WHERE claim_edit_id IN (937401, 937402)")
        Exec("DELETE FROM claim_edits WHERE claim_edit_id IN (937401, 937402)")
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1)", New Guid(Library), New Guid(OtherLibrary))
        Exec("DELETE FROM user_mstr WHERE user_id = 93741")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "93704")
    End Sub

    ' Claim edit library: the practice's libraries' edits, each with its severity and who made the library; the help
    ' text column is taken off on the filter screen.
    <Fact>
    Public Sub ClaimEditLibraryListsThePracticesEdits()
        Dim report = RunReport(AddressOf modReportListings.MMRptClaimEditMstr,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Help Text" Then columns.Checked(i) = False
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Claim Edits Listing", report.Header)
        Assert.DoesNotContain("Help Text", report.Columns)
        Assert.Equal({"Commercial Edits", "Commercial Edits", "Medicare Edits"}, report.Column("Lib Name"))
        Assert.Equal({"Diagnosis pointer unused", "Missing referring provider", "Missing referring provider"}, report.Column("Edt Desc"))
        Assert.Equal({"Warning", "Critical", "Critical"}, report.Column("Sev Desc"))
        Assert.Equal({"Editor, Cleo", "Editor, Cleo", ""}, report.Column("Created By"))
    End Sub

End Class
