Imports GalraNo.Epm.Shared

' The place of service master (043) as its listing (129) offers it: the designer (010) opens the filter screen (229),
' and on OK runs the select on the EPM database and shows the libraries' places of service under the report's columns.
Public Class PlaceOfServiceRunTests
    Implements IDisposable

    Private Const Practice As String = "9472"
    Private Const Library As String = "a1111111-0000-0000-0000-000000009472"
    Private Const OtherLibrary As String = "a2222222-0000-0000-0000-000000009472"

    Public Sub New()
        Clean()
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type) VALUES (@p0, 'Clinic Places', 'N', 'PS'), (@p1, 'Home Places', 'N', 'PS')", New Guid(Library), New Guid(OtherLibrary))
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'PS'), (@p0, @p2, 'PS')", Practice, New Guid(Library), New Guid(OtherLibrary))
        Exec("INSERT INTO code_tables (code_type, code, description, delete_ind) VALUES ('place_serv', 'Q1', 'Office 9472', 'N'), ('place_serv', 'Q2', 'Clinic 9472', 'N')")
        Exec("INSERT INTO place_of_service_mstr (library_id, place_of_service, place_of_service_override, pos_electronic_override, delete_ind) VALUES (@p0, 'Q1', '11', '12', 'N'), (@p0, 'Q2', '', '', 'Y'), (@p1, 'Q1', '', '', 'N'), (@p1, 'Q9', '', '', 'N')", New Guid(Library), New Guid(OtherLibrary))
        Session(Practice, "94702")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM place_of_service_mstr WHERE library_id IN (@p0, @p1)", New Guid(Library), New Guid(OtherLibrary))
        Exec("DELETE FROM code_tables WHERE code_type = 'place_serv' AND code IN ('Q1', 'Q2')")
        Exec("DELETE FROM practice_libraries WHERE library_id IN (@p0, @p1)", New Guid(Library), New Guid(OtherLibrary))
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1)", New Guid(Library), New Guid(OtherLibrary))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94702")
    End Sub

    ' Place of service: each library's places of service (those with a place_serv code) by library and name, with the
    ' paper override and whether hidden; the electronic override column is taken off on the filter screen.
    <Fact>
    Public Sub PlaceOfServiceListsTheLibrariesCodes()
        Dim report = RunReport(AddressOf modReportListings.MMRptPlaceOfService,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Elec Ovrd" Then columns.Checked(i) = False
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Place Of Service Master", report.Header)
        Assert.DoesNotContain("Elec Ovrd", report.Columns)
        Assert.Equal({"Clinic Places|Clinic 9472|Q2||Y", "|Office 9472|Q1|11|", "Home Places|Office 9472|Q1||"},
                     report.Rows.Select(Function(r) String.Join("|", r.Take(5))).ToArray())
    End Sub

End Class
