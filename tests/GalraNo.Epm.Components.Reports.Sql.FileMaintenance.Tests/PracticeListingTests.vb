Imports GalraNo.Epm.Shared

' The practice listing (043) from 129's listing to the designer's rows (010): each of the practice's locations with the
' practice's address, its city, state and zip joined by the EPM database object (170) from their three columns, and its
' phone.
Public Class PracticeListingTests
    Implements IDisposable

    Private Const Practice As String = "9497"
    Private Const Enterprise As String = "94907"
    Private Const Location As String = "b1111111-0000-0000-0000-000000009497"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("UPDATE practice SET address_line_1 = '5 Main St', city = 'Springfield', state = 'IL', zip = '62701', phone = '2175559999' WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'Main Clinic', 'N')", Location)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    <Fact>
    Public Sub PracticeListingShowsTheCityStateAndZipAndPhone()
        Dim report = RunReport(AddressOf modReportListings.MMRptPracticeList, Sub(filter) Return)
        Assert.Empty(report.Messages)
        Assert.Equal({"Report Practice"}, report.Column("Prac Name"))
        Assert.Equal({"5 Main St"}, report.Column("Addr 1"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("City, State Zip"))
        Assert.Equal({"2175559999"}, report.Column("Phone"))
        Assert.Equal({"Main Clinic"}, report.Column("Loc Name"))
    End Sub

End Class
