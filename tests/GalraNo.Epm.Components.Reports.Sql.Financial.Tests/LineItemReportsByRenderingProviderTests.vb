Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' The line item reports (payments, refunds, adjustments) and the encounters listing (243), run from 129's listings
' through the filter screen (229) to the designer's rows (010), on rows of this class's practice: a payment's line
' items narrowed by their post date range and by a rendering provider picked on its tab.
Public Class LineItemReportsByRenderingProviderTests
    Implements IDisposable

    Private Const Practice As String = "9551"
    Private Const Enterprise As String = "95501"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009551"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009551"
    Private Const Delta As String = "a2222222-0000-0000-0000-000000009551"
    Private Const Payer As String = "b1111111-0000-0000-0000-000000009551"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009551"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name, city, zip) VALUES (@p0, @p1, @p2, '955101', 'Collect', 'Cora', 'Springfield', '62701')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000955101')", Enterprise, Practice, Cora)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N'), (@p1, 'Dr Delta', 'Delta', 'Dee', 'N')", Gamma, Delta)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Payer)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, rendering_provider_id, billable_ind) VALUES (@p0, @p1, 955101, 'B', @p2, '2025-03-05 09:00', @p3, 'Y')",
             Visit, Practice, Cora, UCase(Gamma))
        ' Charge 1 is Dr Gamma's, charge 2 Dr Delta's, both of the one encounter.
        For Each c In {New Object() {"1", Gamma, 100}, New Object() {"2", Delta, 80}}
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, amt, pat_amt, begin_date_of_service, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, @p5, 0, '20250305', 'U')",
                 New Guid("f" & New String(CStr(c(0))(0), 7) & "-0000-0000-0000-000000009551"), Practice, New Guid(Visit), New Guid(Cora), New Guid(CStr(c(1))), c(2))
        Next
        ' Payment 1, adjustment 4 and refund 7 (March, on Dr Gamma's charge) are the ones the filters leave: payment 2,
        ' adjustment 5 and refund 8 are on Dr Delta's charge, payment 3, adjustment 6 and refund 9 are posted in April.
        For Each p In {New Object() {"1", "1", "20250310", -60, "C"}, New Object() {"2", "2", "20250312", -30, "C"}, New Object() {"3", "1", "20250420", -10, "C"},
                       New Object() {"4", "1", "20250311", -15, "A"}, New Object() {"5", "2", "20250312", -5, "A"}, New Object() {"6", "1", "20250421", -2, "A"},
                       New Object() {"7", "1", "20250313", 20, "R"}, New Object() {"8", "2", "20250313", 7, "R"}, New Object() {"9", "1", "20250422", 3, "R"}}
            Dim n = CStr(p(0))
            Dim trans = New Guid("d" & New String(n(0), 7) & "-0000-0000-0000-000000009551")
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, insured_person_id, payer_id, tran_date, type, tran_amt, source, post_ind, post_date, tracking_desc_40, created_by, refund_to_name) " &
                 "VALUES (@p0, @p1, @p2, 'V', '0001', @p3, @p4, @p4, @p5, @p3, @p8, @p6, 'T', 'Y', @p3, @p7, 9551, @p9)",
                 trans, Practice, New Guid(Visit), CStr(p(2)), New Guid(Cora), New Guid(Payer), p(3), "Tran " & n, p(4), If(CStr(p(4)) = "R", "Acme Refunds", Nothing))
            Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, " & If(CStr(p(4)) = "C", "paid_amt", "adj_amt") & ", post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', @p4, 'Y')",
                 trans, New Guid("f" & New String(CStr(p(1))(0), 7) & "-0000-0000-0000-000000009551"), Practice, New Guid(Visit), p(3))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Gamma, Delta)
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Payer)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets the filter screen's date filter of that index to a custom range.</summary>
    Private Shared Sub DateRange(ByVal filter As Form, ByVal index As Short, ByVal from As String, ByVal [to] As String)
        Dim f As Object = filter
        Dim cbo As Object = f.cboFilterDate(index)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(index).CtlText = from
        f.txtFilterEndDate(index).CtlText = [to]
    End Sub

    ''' <summary>Clicks the list button of the filter screen's tab of the report's temp table of that type.</summary>
    Private Shared Sub OpenTab(ByVal filter As Form, ByVal tabType As Integer)
        Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
        For i As Integer = 1 To tables.Length - 1
            Dim table As Object = tables.GetValue(i)
            If CInt(table.TempTblType) = tabType Then
                CObj(CObj(filter).cmdDrill(CShort(CInt(table.TempTblFilterIndex) - 1))).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No tab of type " & tabType)
    End Sub

    ''' <summary>In 144's search screen, takes the item whose first column is <paramref name="id"/> and presses OK.</summary>
    Private Shared Function Take(ByVal id As String) As Action(Of Form)
        Return Sub(search)
                   Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                   For i As Integer = 0 To CInt(items.ListCount) - 1
                       items.Selected(i) = LCase(CStr(items.TextMatrix(i, 0))) = id
                   Next
                   CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                   UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
               End Sub
    End Function

    ''' <summary>The filter step of the line item reports: posted in March 2025, Dr Gamma picked on the Rendering tab.</summary>
    Private Shared Sub MarchAndGamma(ByVal filter As Form)
        DateRange(filter, 0, "03/01/2025", "03/31/2025")
        OpenTab(filter, 2)
    End Sub

    ' Payments: posted in March 2025 with Dr Gamma picked on the Rendering tab, payment 1's line item is listed with its
    ' encounter, patient, payer and amounts.
    <Fact>
    Public Sub PaymentsNarrowedByPostDatesAndAPickedRenderingProvider()
        Dim report = RunReport(AddressOf modReportListings.MMRptPayments, AddressOf MarchAndGamma, dialog:=Take(Gamma))
        Assert.Empty(report.Messages)
        Assert.Contains("Payments", report.Header)
        Assert.Equal({"Tran 1"}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Track Desc")) = "Tran 1")
        Assert.Equal("955101", row(report.Columns.IndexOf("E/I/A/B")))
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Name")))
        Assert.Equal("Acme Health", row(report.Columns.IndexOf("Payer Name")))
        Assert.Equal("Gil Gamma", row(report.Columns.IndexOf("Rendering")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Billed Amt")))
        Assert.Contains("60.00", row(report.Columns.IndexOf("Pay Amt")))
    End Sub

    ' Refunds: the same filters leave refund 7's line item, with its amount and the name the refund is made to.
    <Fact>
    Public Sub RefundsNarrowedByPostDatesAndAPickedRenderingProvider()
        Dim report = RunReport(AddressOf modReportListings.MMRptRefunds, AddressOf MarchAndGamma, dialog:=Take(Gamma))
        Assert.Empty(report.Messages)
        Assert.Equal({"Tran 7"}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Track Desc")) = "Tran 7")
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Name")))
        Assert.Contains("20.00", row(report.Columns.IndexOf("Ref Amt")))
    End Sub

    ' Adjustments: the same filters leave adjustment 4's line item, with its amount.
    <Fact>
    Public Sub AdjustmentsNarrowedByPostDatesAndAPickedRenderingProvider()
        Dim report = RunReport(AddressOf modReportListings.MMRptAdjustments, AddressOf MarchAndGamma, dialog:=Take(Gamma))
        Assert.Empty(report.Messages)
        Assert.Contains("Adjustments", report.Header)
        Assert.Equal({"Tran 4"}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Track Desc")) = "Tran 4")
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Name")))
        Assert.Contains("15.00", row(report.Columns.IndexOf("Adj Amt")))
    End Sub

    ' Encounters listing: encounters of March 2025 with Dr Gamma picked on the Rendering tab leave encounter 955101 (Dr
    ' Delta's encounter 955102 and Dr Gamma's April encounter 955103 stay out), in its columns.
    <Fact>
    Public Sub EncountersListingNarrowedByDatesAndAPickedRenderingProvider()
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, rendering_provider_id, billable_ind) VALUES " &
             "('e2222222-0000-0000-0000-000000009551', @p0, 955102, 'B', @p1, '2025-03-06 09:00', @p2, 'Y'), ('e3333333-0000-0000-0000-000000009551', @p0, 955103, 'B', @p1, '2025-04-06 09:00', @p3, 'Y')",
             Practice, Cora, UCase(Delta), UCase(Gamma))
        Dim report = RunReport(Sub() modReportListings.MMRptEncounters("Encounters Listing", "('B')", 1), AddressOf MarchAndGamma, dialog:=Take(Gamma))
        Assert.Empty(report.Messages)
        Assert.Equal({"955101"}, report.Column("Encounter").Where(Function(v) v <> "").ToArray())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Encounter")) = "955101")
        Assert.Equal("Collect", row(report.Columns.IndexOf("Last Name")))
        Assert.Equal("03/05/2025", row(report.Columns.IndexOf("Enc Date")))
    End Sub

End Class
