Imports GalraNo.Epm.Shared

' A list tab of the filter screen (229) opens 144's search screen in the mode of its list: an item picked
' there narrows the report's rows in the designer (010), from 129's listings. The UB payer/location listing by a
' financial class (a list mode) and the claim edit listing by a claim edit library (the library mode and its type).
Public Class ListTabSearchTests
    Implements IDisposable

    Private Const Practice As String = "9516"
    Private Const Enterprise As String = "95106"
    Private Const Location As String = "b1111111-0000-0000-0000-000000009516"
    Private Const Provider As String = "d1111111-0000-0000-0000-000000009516"
    Private ReadOnly Payers As String() = {"a1111111-0000-0000-0000-000000009516", "a2222222-0000-0000-0000-000000009516"}
    Private ReadOnly Classes As String() = {"f1111111-0000-0000-0000-000000009516", "f2222222-0000-0000-0000-000000009516"}
    Private ReadOnly Libraries As String() = {"c1111111-0000-0000-0000-000000009516", "c2222222-0000-0000-0000-000000009516"}

    Public Sub New()
        Clean()
        Exec("INSERT INTO mstr_lists (mstr_list_type, mstr_list_item_id, mstr_list_item_desc, delete_ind) VALUES ('fin_class', @p0, 'Commercial 9516', 'N'), ('fin_class', @p1, 'Medicaid 9516', 'N')", New Guid(Classes(0)), New Guid(Classes(1)))
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind, financial_class) VALUES (@p0, 'Acme Health', 'N', @p2), (@p1, 'Best Care', 'N', @p3)", Payers(0), Payers(1), New Guid(Classes(0)), New Guid(Classes(1)))
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N')", Location)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, Location)
        For i As Integer = 0 To 1
            Exec("INSERT INTO practice_location_payers (practice_id, location_id, payer_id, ub92_facility_type, ub92_bill_class, ub92_frequency) VALUES (@p0, @p1, @p2, '1', '3', '1')", Practice, Location, Payers(i))
            Exec("INSERT INTO pract_loc_payers_link (practice_id, location_id, payer_id, provider_id) VALUES (@p0, @p1, @p2, @p3)", Practice, New Guid(Location), New Guid(Payers(i)), New Guid(Provider))
        Next
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type) VALUES (@p0, 'Commercial Edits', 'N', 'CE'), (@p1, 'Medicare Edits', 'N', 'CE')", New Guid(Libraries(0)), New Guid(Libraries(1)))
        Exec("INSERT INTO practice_libraries (practice_id, library_id, library_type) VALUES (@p0, @p1, 'CE'), (@p0, @p2, 'CE')", Practice, New Guid(Libraries(0)), New Guid(Libraries(1)))
        Exec("INSERT INTO claim_edits (claim_edit_id, claim_edit_desc, severity_code, claim_edit_form) VALUES (951601, 'Missing referring provider', 'C', 'HCFA'), (951602, 'Diagnosis pointer unused', 'W', 'HCFA')")
        Exec("INSERT INTO claim_edit_mstr (library_id, claim_edit_id, claim_edit_enabled_ind) VALUES (@p0, 951601, 'Y'), (@p0, 951602, 'N'), (@p1, 951601, 'Y')", New Guid(Libraries(0)), New Guid(Libraries(1)))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM claim_edit_mstr WHERE claim_edit_id IN (951601, 951602)")
        Exec("DELETE FROM claim_edits WHERE claim_edit_id IN (951601, 951602)")
        Exec("DELETE FROM practice_libraries WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM library_mstr WHERE library_id IN (@p0, @p1)", New Guid(Libraries(0)), New Guid(Libraries(1)))
        Exec("DELETE FROM pract_loc_payers_link WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_payers WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM practice_location_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", Location)
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Payers(0), Payers(1))
        Exec("DELETE FROM mstr_lists WHERE mstr_list_item_id IN (@p0, @p1)", New Guid(Classes(0)), New Guid(Classes(1)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>
    ''' On the filter screen, clicks the list button of the tab of the report's temp table of <paramref name="tabType"/>;
    ''' in 144's search screen that opens, the item named <paramref name="item"/> is added and OK pressed. Returns the
    ''' items the search screen listed and those the tab then holds.
    ''' </summary>
    Private Shared Function Pick(ByVal tabType As Integer, ByVal item As String, ByVal listing As Action) As Tuple(Of List(Of String), List(Of String), ReportPage)
        Dim available As New List(Of String)
        Dim picked As New List(Of String)
        Dim report = RunReport(listing,
                               Sub(filter)
                                   Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
                                   Dim index As Short = -1
                                   For i As Integer = 1 To tables.Length - 1
                                       Dim table As Object = tables.GetValue(i)
                                       If CInt(table.TempTblType) = tabType Then index = CShort(CInt(table.TempTblFilterIndex) - 1)
                                   Next
                                   CObj(CObj(filter).cmdDrill(index)).PerformClick()
                                   Dim list As Object = CObj(filter).lstTempTable(index)
                                   For i As Integer = 0 To CInt(list.ListCount) - 1
                                       picked.Add(CStr(list.TextMatrix(i, 2)))
                                   Next
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               available.Add(CStr(items.TextMatrix(i, 2)))
                                               items.Selected(i) = False
                                           Next
                                           If available.Contains(item) Then items.Selected(available.IndexOf(item)) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Return Tuple.Create(available, picked, report)
    End Function

    ' UB payer/location: the Financial Classes tab lists the financial classes; Medicaid picked leaves its payer.
    <Fact>
    Public Sub UBPayerLocationNarrowedByAFinancialClassPickedOnItsTab()
        Dim result = Pick(7, "Medicaid 9516", AddressOf modReportListings.MMRptUB92PayerLocationInfo)
        Assert.Empty(result.Item3.Messages)
        Assert.Contains("Commercial 9516", result.Item1)
        Assert.Contains("Medicaid 9516", result.Item1)
        Assert.Equal({"Medicaid 9516"}, result.Item2)
        Assert.Equal({"Best Care"}, result.Item3.Column("Payer Name"))
    End Sub

    ' Claim edit listing: the claim edit library tab lists the practice's claim edit libraries; one picked leaves its edits.
    <Fact>
    Public Sub ClaimEditListingNarrowedByALibraryPickedOnItsTab()
        Dim result = Pick(52, "Medicare Edits", AddressOf modReportListings.MMRptClaimEditMstr)
        Assert.Empty(result.Item3.Messages)
        Assert.Equal({"Commercial Edits", "Medicare Edits"}, result.Item1)
        Assert.Equal({"Medicare Edits"}, result.Item2)
        Assert.Equal({"Medicare Edits"}, result.Item3.Column("Lib Name"))
    End Sub

End Class
