Imports GalraNo.Epm.Shared

' The employer listing (043) from 129's listing through the filter screen (229) to the designer's rows (010): each
' employer with its country and county as the master lists name them.
Public Class EmployerListingTests
    Implements IDisposable

    Private Const Practice As String = "9436"
    Private Const Enterprise As String = "94306"
    Private Const Employer As String = "a1111111-0000-0000-0000-000000009436"
    Private ReadOnly Country As New Guid("f1111111-0000-0000-0000-000000009436")
    Private ReadOnly County As New Guid("f2222222-0000-0000-0000-000000009436")

    Public Sub New()
        Clean()
        Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('country', @p0, 'Rpte Land', 'N'), ('county', @p1, 'Rpte County', 'N')", Country, County)
        Exec("INSERT INTO employer_mstr (employer_id, name, address_line_1, city, state, zip, country_id, county_id, delete_ind) VALUES (@p0, 'Rpte Works 9436', '1 Mill Road', 'Springfield', 'IL', '62701', @p1, @p2, 'N')", Employer, Country.ToString(), County.ToString())
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM employer_mstr WHERE employer_id = @p0", Employer)
        Exec("DELETE FROM mstr_lists WHERE mstr_list_item_id IN (@p0, @p1)", Country, County)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' An employer with both a country and a county shows each under its own column.
    <Fact>
    Public Sub EmployerListingShowsTheCountyOfTheEmployer()
        Dim report = RunReport(AddressOf modReportListings.MMRptEmployer, Sub(filter) Return)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Name")) = "Rpte Works 9436")
        Assert.Equal("Rpte Land", row(report.Columns.IndexOf("Country")))
        Assert.Equal("Rpte County", row(report.Columns.IndexOf("County")))
    End Sub

End Class
