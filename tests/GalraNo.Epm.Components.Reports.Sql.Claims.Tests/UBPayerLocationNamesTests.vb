Imports GalraNo.Epm.Shared

' The UB payer/location listing (029) from 129's listing through the filter screen (229) to the designer's rows (010):
' who last changed the settings is shown by name.
Public Class UBPayerLocationNamesTests
    Implements IDisposable

    Private Const Practice As String = "9485"
    Private Const Enterprise As String = "94805"
    Private Const Location As String = "b1111111-0000-0000-0000-000000009485"
    Private Const Payer As String = "a1111111-0000-0000-0000-000000009485"
    Private Const Provider As String = "c1111111-0000-0000-0000-000000009485"

    Public Sub New()
        Clean()
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Payer)
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N')", Location)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
        Exec("INSERT INTO provider_mstr (provider_id, description, delete_ind) VALUES (@p0, 'Dr North', 'N')", Provider)
        Exec("INSERT INTO practice_location_payers (practice_id, location_id, payer_id, ub92_facility_type, ub92_bill_class, ub92_frequency, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, '1', '3', '1', @p3, '2025-01-02 08:00', @p3, '2025-01-03 08:00')", Practice, Location, Payer, CInt(Practice))
        Exec("INSERT INTO pract_loc_payers_link (practice_id, location_id, payer_id, provider_id, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, '2025-01-02 08:00', @p4, '2025-01-03 08:00')", Practice, New Guid(Location), New Guid(Payer), New Guid(Provider), CInt(Practice))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM pract_loc_payers_link WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_payers WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Provider)
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Payer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' With every column on the report, Modified By shows the name of the user who last changed the settings, as Created
    ' By shows its creator's.
    <Fact>
    Public Sub ModifierIsShownByName()
        Dim report = RunReport(AddressOf modReportListings.MMRptUB92PayerLocationInfo,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       columns.Checked(i) = True
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Acme Health"}, report.Column("Payer Name"))
        Assert.Equal({"Reporter, Rita"}, report.Column("Created By"))
        Assert.Equal({"Reporter, Rita"}, report.Column("Modified By"))
    End Sub

End Class
