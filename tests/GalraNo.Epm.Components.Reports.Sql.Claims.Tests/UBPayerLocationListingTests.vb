Imports GalraNo.Epm.Shared

' The UB payer/location listing (029) from 129's listing through the filter screen (229) to the designer's rows (010):
' the practice location's UB settings for each payer with the provider linked to them, narrowed by a column's own filter.
Public Class UBPayerLocationListingTests
    Implements IDisposable

    Private Const Practice As String = "9496"
    Private Const Enterprise As String = "94906"
    Private Const Location As String = "b1111111-0000-0000-0000-000000009496"
    Private ReadOnly Payers As String() = {"a1111111-0000-0000-0000-000000009496", "a2222222-0000-0000-0000-000000009496"}
    Private ReadOnly Providers As String() = {"c1111111-0000-0000-0000-000000009496", "c2222222-0000-0000-0000-000000009496"}

    Public Sub New()
        Clean()
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Payers(0), Payers(1))
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N')", Location)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
        Exec("INSERT INTO provider_mstr (provider_id, description, delete_ind) VALUES (@p0, 'Dr North', 'N'), (@p1, 'Dr South', 'N')", Providers(0), Providers(1))
        For i As Integer = 0 To 1
            Exec("INSERT INTO practice_location_payers (practice_id, location_id, payer_id, ub92_facility_type, ub92_bill_class, ub92_frequency, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, '1', '3', '1', @p3, '2025-01-02 08:00', @p3, '2025-01-03 08:00')", Practice, Location, Payers(i), CInt(Practice))
            Exec("INSERT INTO pract_loc_payers_link (practice_id, location_id, payer_id, provider_id, created_by, create_timestamp, modified_by, modify_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, '2025-01-02 08:00', @p4, '2025-01-03 08:00')", Practice, New Guid(Location), New Guid(Payers(i)), New Guid(Providers(i)), CInt(Practice))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM pract_loc_payers_link WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_payers WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Providers(0), Providers(1))
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Payers(0), Payers(1))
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
                Dim box As Object = filter.GetType().GetMethod("MMGetTextBoxControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(filter, New Object() {custom(2, i), CShort(custom(1, i)), "FROM"})
                box.Text = value
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
    End Sub

    ' "Rendering Equals Dr North" on the custom filter tab leaves Acme Health's settings at the location, with their
    ' dates formatted and who made them.
    <Fact>
    Public Sub UBPayerLocationNarrowedByAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptUB92PayerLocationInfo,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       columns.Checked(i) = True
                                   Next
                                   ColumnFilter(filter, "Rendering", "Equals", "Dr North")
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Acme Health"}, report.Column("Payer Name"))
        Assert.Equal({"Dr North"}, report.Column("Rendering"))
        Assert.Equal({"01/02/25"}, report.Column("Crt Dt"))
        Assert.Equal({"Reporter, Rita"}, report.Column("Created By"))
    End Sub

End Class
