Imports GalraNo.Epm.Shared

' The UB payer/location listing (029) from 129's listing through the filter screen (229), whose Payers tab opens the
' report search (144 over 216's search), to the designer's rows (010): the payers listed on the tab, one picked.
Public Class UBPayersTabTests
    Implements IDisposable

    Private Const Practice As String = "9499"
    Private Const Enterprise As String = "94909"
    Private Const Location As String = "b1111111-0000-0000-0000-000000009499"
    Private ReadOnly Payers As String() = {"a1111111-0000-0000-0000-000000009499", "a2222222-0000-0000-0000-000000009499"}
    Private Const Provider As String = "c1111111-0000-0000-0000-000000009499"

    Public Sub New()
        Clean()
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Payers(0), Payers(1))
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N')", Location)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
        Exec("INSERT INTO provider_mstr (provider_id, description, delete_ind) VALUES (@p0, 'Dr North', 'N')", Provider)
        For i As Integer = 0 To 1
            Exec("INSERT INTO practice_location_payers (practice_id, location_id, payer_id, ub92_facility_type, ub92_bill_class, ub92_frequency, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, '1', '3', '1', @p3, '2025-01-02 08:00', @p3, '2025-01-03 08:00')", Practice, Location, Payers(i), CInt(Practice))
            Exec("INSERT INTO pract_loc_payers_link (practice_id, location_id, payer_id, provider_id, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, '2025-01-02 08:00', @p4, '2025-01-03 08:00')", Practice, New Guid(Location), New Guid(Payers(i)), New Guid(Provider), CInt(Practice))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM pract_loc_payers_link WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_payers WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Provider)
        Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Payers(0), Payers(1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' The Payers tab's search lists both payers by name; Best Care picked leaves its settings at the location.
    <Fact>
    Public Sub UBPayerLocationNarrowedByAPayerPickedOnThePayersTab()
        Dim listed As New List(Of String)
        Dim report = RunReport(AddressOf modReportListings.MMRptUB92PayerLocationInfo,
                               Sub(filter) CObj(CObj(filter).cmdDrill(0S)).PerformClick(),
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               listed.Add(CStr(items.TextMatrix(i, 2)))
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = Payers(1) Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Acme Health", "Best Care"}, listed.Where(Function(p) p = "Acme Health" OrElse p = "Best Care").OrderBy(Function(p) p))
        Assert.Equal({"Best Care"}, report.Column("Payer Name"))
    End Sub

End Class
