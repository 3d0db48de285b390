Imports GalraNo.Epm.Shared

' The financial report setups (243) of reason codes by line item, transactions by encounter payer and
' collection receivable, each from 129's listing through the filter screen (229) to the designer's rows (010), on rows
' of this class's practice, narrowed by a date range and an item picked on a filter tab.
Public Class ReasonPayerCollectionTests
    Implements IDisposable

    Private Const Practice As String = "9544"
    Private Const Enterprise As String = "95441"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009544"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009544"
    Private Const Delta As String = "a2222222-0000-0000-0000-000000009544"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009544"
    Private Const Best As String = "b2222222-0000-0000-0000-000000009544"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009544"
    Private Const Library As String = "b9999999-0000-0000-0000-000000009544"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '954401', 'Collect', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000954401')", Enterprise, Practice, Cora)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N'), (@p1, 'Dr Delta', 'Delta', 'Dee', 'N')", Gamma, Delta)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        ' The encounter's primary payer is Acme; the transactions name Best as theirs.
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, rendering_provider_id, cob1_payer_id, billable_ind) VALUES (@p0, @p1, 954401, 'B', @p2, '2025-03-05 09:00', @p3, @p4, 'Y')",
             Visit, Practice, Cora, UCase(Gamma), New Guid(Acme))
        ' Charge 1 is Dr Gamma's, charge 2 Dr Delta's, both of the one encounter.
        For Each c In {New Object() {"1", Gamma, 100}, New Object() {"2", Delta, 80}}
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, amt, pat_amt, begin_date_of_service, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, @p5, 0, '20250305', 'U')",
                 New Guid("f" & New String(CStr(c(0))(0), 7) & "-0000-0000-0000-000000009544"), Practice, New Guid(Visit), New Guid(Cora), New Guid(CStr(c(1))), c(2))
        Next
        ' Payment 1, adjustment 4 and refund 7 (March, on Dr Gamma's charge) are the ones the filters leave: payment 2,
        ' adjustment 5 and refund 8 are on Dr Delta's charge, payment 3, adjustment 6 and refund 9 are posted in April.
        For Each p In {New Object() {"1", "1", "20250310", -60, "C"}, New Object() {"2", "2", "20250312", -30, "C"}, New Object() {"3", "1", "20250420", -10, "C"},
                       New Object() {"4", "1", "20250311", -15, "A"}, New Object() {"5", "2", "20250312", -5, "A"}, New Object() {"6", "1", "20250421", -2, "A"},
                       New Object() {"7", "1", "20250313", 20, "R"}, New Object() {"8", "2", "20250313", 7, "R"}, New Object() {"9", "1", "20250422", 3, "R"}}
            Dim n = CStr(p(0))
            Dim trans = New Guid("d" & New String(n(0), 7) & "-0000-0000-0000-000000009544")
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, payer_id, tran_date, type, tran_amt, source, post_ind, post_date, closing_date, tracking_desc_40, created_by) " &
                 "VALUES (@p0, @p1, @p2, 'V', '0001', @p3, @p4, @p5, @p3, @p8, @p6, 'T', 'Y', @p3, @p3, @p7, 9544)",
                 trans, Practice, New Guid(Visit), CStr(p(2)), New Guid(Cora), New Guid(Best), p(3), "Tran " & n, p(4))
            Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, " & If(CStr(p(4)) = "C", "paid_amt", "adj_amt") & ", post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', @p4, 'Y')",
                 trans, New Guid("f" & New String(CStr(p(1))(0), 7) & "-0000-0000-0000-000000009544"), Practice, New Guid(Visit), p(3))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"reason_code_links", "trans_detail", "transactions", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM reason_code_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Gamma, Delta)
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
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

    ''' <summary>Sets the filter screen's as-of date (its first single date).</summary>
    Private Shared Sub AsOf(ByVal filter As Form, ByVal [date] As String)
        Dim f As Object = filter
        Dim cbo As Object = f.cboFilterSingleDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtSingleDate(0S).CtlText = [date]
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

    ''' <summary>Posted in March 2025, Dr Gamma picked on the Rendering tab.</summary>
    Private Shared Sub MarchAndGamma(ByVal filter As Form)
        DateRange(filter, 0, "03/01/2025", "03/31/2025")
        OpenTab(filter, 2)
    End Sub

    ' Reason codes by line item, for payments, adjustments and refunds: posted in March 2025 with Dr Gamma picked, the
    ' one line item of the kind is listed with its amount and its two reason codes (a row each, which the designer
    ' joins under the line item's break).
    <Fact>
    Public Sub ReasonCodesByLineItemNarrowedByPostDatesAndAPickedRenderingProvider()
        Exec("INSERT INTO reason_code_mstr (reason_code_id, library_id, reazon_code, description, reason_code_type) VALUES " &
             "('c9000001-0000-0000-0000-000000009544', @p0, '45', 'Charge exceeds fee schedule', 'D'), ('c9000002-0000-0000-0000-000000009544', @p0, '2', 'Coinsurance', 'D')", New Guid(Library))
        For Each n In {"1", "2", "4", "7"}
            For Each code In {"c9000001-0000-0000-0000-000000009544", "c9000002-0000-0000-0000-000000009544"}
                Exec("INSERT INTO reason_code_links (trans_id, charge_id, practice_id, reason_code_id, reason_code_type, library_id) SELECT trans_id, charge_id, practice_id, @p1, 'D', @p2 FROM trans_detail WHERE trans_id = @p0",
                     New Guid("d" & New String(n(0), 7) & "-0000-0000-0000-000000009544"), code, Library)
            Next
        Next
        For Each kind In {New Object() {CType(AddressOf modReportListings.MMRptPaymentsWithLnItmRsnCd, Action), "Tran 1", "Pay Amt", "-$60.00"},
                          New Object() {CType(AddressOf modReportListings.MMRptAdjustmentsWithLnItmRsnCd, Action), "Tran 4", "Adj Amt", "-$15.00"},
                          New Object() {CType(AddressOf modReportListings.MMRptRefundsWithLnItmRsnCd, Action), "Tran 7", "Ref Amt", "$20.00"}}
            Dim report = RunReport(CType(kind(0), Action), AddressOf MarchAndGamma, dialog:=Take(Gamma))
            Assert.Empty(report.Messages)
            Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Track Desc")) <> "")
            Assert.Equal(CStr(kind(1)), row(report.Columns.IndexOf("Track Desc")))
            Assert.Equal({"2", "45"}, row(report.Columns.IndexOf("Rsn Cds/Remarks")).Split(";"c).Select(Function(v) Trim(v)).OrderBy(Function(v) v))
            Assert.Contains("Coinsurance", row(report.Columns.IndexOf("Rsn Cds/Remarks Desc")))
            Assert.Equal(CStr(kind(3)), row(report.Columns.IndexOf(CStr(kind(2)))))
        Next
    End Sub

    ' Payments, adjustments and refunds by the encounter's primary payer: the same filters leave the one line item of
    ' the kind under Acme, the encounter's primary payer (the transactions name Best).
    <Fact>
    Public Sub TransactionsByEncounterPayerNarrowedByPostDatesAndAPickedRenderingProvider()
        For Each kind In {New Object() {CType(AddressOf modReportListings.MMRptPaymentsPrimaryPayer, Action), "Tran 1", "Pay Amt", "-$60.00"},
                          New Object() {CType(AddressOf modReportListings.MMRptAdjustmentsPrimaryPayer, Action), "Tran 4", "Adj Amt", "-$15.00"},
                          New Object() {CType(AddressOf modReportListings.MMRptRefundsPrimaryPayer, Action), "Tran 7", "Ref Amt", "$20.00"}}
            Dim report = RunReport(CType(kind(0), Action), AddressOf MarchAndGamma, dialog:=Take(Gamma))
            Assert.Empty(report.Messages)
            Assert.Equal({CStr(kind(1))}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
            Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Track Desc")) = CStr(kind(1)))
            Assert.Equal("Acme Health", row(report.Columns.IndexOf("Payer Name")))
            Assert.Equal("954401", row(report.Columns.IndexOf("E/I/A/B")))
            Assert.Equal(CStr(kind(3)), row(report.Columns.IndexOf(CStr(kind(2)))))
        Next
    End Sub

    ' Receivable analysis by type: as of 03/31/2025, aged from the date of service, with Dr Gamma picked, adjustment 4,
    ' payment 1 and refund 7 (the line items of his charge processed by then) under their types, as the payer's amounts.
    <Fact>
    Public Sub ReceivableAnalysisByTypeAsOfADateAndAPickedRenderingProvider()
        Exec("UPDATE charges SET closing_date = '20250305' WHERE practice_id = @p0", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptCollectionReceivable(False, "TYPE"),
                               Sub(filter)
                                   AsOf(filter, "03/31/2025")
                                   ' The aging date picked in the drop-down list (its rows, which the list sorts).
                                   Dim aging As Object = CObj(filter).cboAgingDates
                                   For k As Integer = 0 To CInt(aging.ListCount) - 1
                                       If CStr(aging.ListItems.Item(k).Text) = "Date of Service" Then aging.ListIndex = k
                                   Next
                                   OpenTab(filter, 2)
                               End Sub, dialog:=Take(Gamma))
        Assert.Empty(report.Messages)
        Assert.Contains("As of 3/31/2025", report.Header)
        ' The rows of each type (its group, in the order of the types' names), then the type's totals.
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("Name")) <> "").ToList()
        Assert.Equal({"-$15.00", "-$60.00", "$20.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Ins Amt"))))
        Assert.All(rows, Sub(r) Assert.Equal("Best Care", r(report.Columns.IndexOf("Payer Name"))))
        Assert.All(rows, Sub(r) Assert.Equal("954401", r(report.Columns.IndexOf("E/I/A/B"))))
    End Sub

End Class
