Imports GalraNo.Epm.Shared

' Financial report setups (243), each from 129's listing through the filter screen (229) to the designer's rows (010),
' on rows of this class's practice, narrowed by a date range and an item picked on a filter tab.
Public Class ReportsNarrowedByPickedItemTests
    Implements IDisposable

    Private Const Practice As String = "9511"
    Private Const Enterprise As String = "95101"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009511"
    Private Const Delta As String = "a2222222-0000-0000-0000-000000009511"
    Private Const North As String = "b1111111-0000-0000-0000-000000009511"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009511"
    Private Const Acme As String = "d1111111-0000-0000-0000-000000009511"
    Private Const Best As String = "d2222222-0000-0000-0000-000000009511"
    Private Const InsPayment As String = "a9999999-0000-0000-0000-000000009511"
    Private Const Library As String = "b9999999-0000-0000-0000-000000009511"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '951101', 'Collect', 'Cora')", Enterprise, Practice, New Guid(Cora))
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N'), (@p1, 'Dr Delta', 'Delta', 'Dee', 'N')", Gamma, Delta)
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N')", North)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1)", Practice, North)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "patient", "person", "practice_location_xref"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Gamma, Delta)
        Exec("DELETE FROM location_mstr WHERE location_id = @p0", North)
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
        Exec("DELETE FROM tran_code_mstr WHERE tran_code_id = @p0", New Guid(InsPayment))
        Exec("DELETE FROM service_item_mstr WHERE service_item_lib_id = @p0", New Guid(Library))
        Exec("DELETE FROM library_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM ac_audit_log WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>An encounter of Cora's with one charge of the provider on the date of service given.</summary>
    Private Sub Charge(ByVal n As Integer, ByVal provider As String, ByVal serviceDate As String, ByVal amount As Decimal)
        Dim encounter = New Guid("e" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511")
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, location_id, rendering_provider_id, billable_timestamp) VALUES (@p0, @p1, @p2, 'B', @p3, @p4, @p5, @p6)",
             encounter, Practice, 951100 + n, New Guid(Cora), New Guid(North), UCase(provider), CStr(serviceDate))
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, location_id, rendering_id, service_item_id, cpt4_code_id, quantity, amt, pat_amt, status, begin_date_of_service, closing_date, created_by) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, @p5, 'OV1', '99213', 1, @p6, @p6, 'U', @p7, @p7, @p8)",
             New Guid("f" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), Practice, encounter, New Guid(Cora), New Guid(North), New Guid(provider), amount, CStr(serviceDate), CInt(Practice))
    End Sub

    ' My Daily Charges: the charges the signed-on user entered today (the report's default date range), not another
    ' user's of today nor the user's of another day.
    <Fact>
    Public Sub MyDailyChargesListsTheUsersChargesEnteredToday()
        Charge(1, Gamma, "20250310", 100D)
        Charge(2, Gamma, "20250312", 80D)
        Charge(3, Gamma, "20250315", 60D)
        Exec("UPDATE charges SET create_timestamp = CASE WHEN amt = 60 THEN now() - interval '2 days' ELSE now() END, created_by = CASE WHEN amt = 80 THEN 1 ELSE created_by END WHERE practice_id = @p0", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptCharges("MyDailyCharges"), Sub(filter)
                                                                                        End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"951101"}, report.Column("E/I").Where(Function(v) v <> "").ToList())
    End Sub

    ''' <summary>Encounters billed to a primary payer, each with a charge whose insurance owes the amount given.</summary>
    Private Sub InsuranceOwes()
        For Each e In {New Object() {4, Acme, "20250310", 70D}, New Object() {5, Acme, "20250320", 30D},
                       New Object() {6, Best, "20250315", 50D}, New Object() {7, Acme, "20250402", 90D}}
            Dim n = CInt(e(0))
            Charge(n, Gamma, CStr(e(2)), 100D)
            Exec("UPDATE charges SET cob1_amt = @p0, pat_amt = 100 - @p0 WHERE source_id = @p1", e(3), New Guid("e" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"))
            Exec("UPDATE patient_encounter SET cob1_payer_id = @p0 WHERE enc_nbr = @p1", New Guid(CStr(e(1))), 951100 + n)
        Next
    End Sub

    ''' <summary>A posted payment of the payer on the encounter of that number, posted on the date given.</summary>
    Private Sub Payment(ByVal n As Integer, ByVal payer As String, ByVal postDate As String, ByVal amount As Decimal)
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_code_id, tran_amt, post_ind, post_date, tran_date, closing_date) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 'C', @p5, @p6, 'Y', @p7, @p7, @p7)",
             New Guid("9" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), Practice, New Guid("e" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), New Guid(Cora), New Guid(payer), New Guid(InsPayment), amount, CStr(postDate))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', @p4, 'Y')",
             New Guid("9" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), New Guid("f" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), Practice, New Guid("e" & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009511"), amount)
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

    ''' <summary>Picks the item of that id in the report search that a filter tab's button opens.</summary>
    Private Shared Function Pick(ByVal id As String) As Action(Of Form)
        Return Sub(search)
                   Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                   Dim picked As Integer = -1
                   For i As Integer = 0 To CInt(items.ListCount) - 1
                       items.Selected(i) = False
                       If LCase(CStr(items.TextMatrix(i, 0))) = id Then picked = i
                   Next
                   items.Selected(picked) = True
                   CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                   UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
               End Sub
    End Function

    ' Charges: March 2025 and Dr Gamma picked on the rendering tab leave encounter 951101's charge (Dr Delta's charge
    ' and Dr Gamma's April charge stay out), with its location, patient and service item.
    <Fact>
    Public Sub ChargesNarrowedByServiceDatesAndAPickedProvider()
        Charge(1, Gamma, "20250310", 100D)
        Charge(2, Delta, "20250312", 80D)
        Charge(3, Gamma, "20250420", 60D)
        Dim report = RunReport(Sub() modReportListings.MMRptCharges(),
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Assert.Equal({"951101"}, report.Column("E/I").Where(Function(v) v <> "").ToList())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("E/I")) = "951101")
        Assert.Equal("North Clinic", row(report.Columns.IndexOf("Loc Name")))
        Assert.Equal("Dr Gamma", row(report.Columns.IndexOf("Rendering")))
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Pat Name")))
        Assert.Equal("03/10/2025", row(report.Columns.IndexOf("Dt of Svc")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Chg Amt")))
    End Sub

    ' Collections insurance detail: March 2025 and Acme picked on the payer tab leave Acme's two March encounters with
    ' what the insurance and the patient owe (Best Care's and April's stay out).
    <Fact>
    Public Sub InsuranceDetailNarrowedByBillableDatesAndAPickedPayer()
        InsuranceOwes()
        Dim report = RunReport(AddressOf modReportListings.MMRptInsuranceDetail,
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("Encounter")) <> "").ToList()
        Assert.Equal({"951104", "951105"}, rows.Select(Function(r) r(report.Columns.IndexOf("Encounter"))))
        Assert.All(rows, Sub(r) Assert.Equal("Acme Health", r(report.Columns.IndexOf("Payer Name"))))
        Assert.Equal({"$70.00", "$30.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Ins Bal"))))
        Assert.Equal({"$30.00", "$70.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Pat Bal"))))
        Assert.Equal("03/10/2025", rows(0)(report.Columns.IndexOf("Bill Dt")))
    End Sub

    ' Collections insurance summary: the same narrowing gives one row for Acme, its two encounters and their balances.
    <Fact>
    Public Sub InsuranceSummaryNarrowedByBillableDatesAndAPickedPayer()
        InsuranceOwes()
        Dim report = RunReport(AddressOf modReportListings.MMRptInsuranceSummary,
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Payer Name")) = "Acme Health")
        Assert.Equal("2", row(report.Columns.IndexOf("Enc Count")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Ins Bal")))
        Assert.DoesNotContain("Best Care", report.Column("Payer Name"))
    End Sub

    ' Monthly transaction detail: posted in March 2025 and Acme picked on the payer tab leave Acme's March payment under
    ' its transaction code with its encounter (Best Care's March payment and Acme's April one stay out).
    <Fact>
    Public Sub MonthlyTransactionDetailNarrowedByPostDatesAndAPickedPayer()
        Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, delete_ind) VALUES (@p0, 'Insurance Payment 9511', 'C', 'N')", New Guid(InsPayment))
        For n As Integer = 1 To 3
            Charge(n, Gamma, "2025030" & n, 100D)
        Next
        Payment(1, Acme, "20250311", -60D)
        Payment(2, Best, "20250312", -40D)
        Payment(3, Acme, "20250405", -20D)
        Dim report = RunReport(AddressOf modReportListings.MMRptMonthlyTransDetail,
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Encounter")) <> "")
        Assert.Equal("951101", row(report.Columns.IndexOf("Encounter")))
        Assert.Equal("Insurance Payment 9511", row(report.Columns.IndexOf("Tran Code")))
        Assert.Equal("Acme Health", row(report.Columns.IndexOf("Payer Name")))
        Assert.Equal("03/11/2025", row(report.Columns.IndexOf("Post Date")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Tran Amt")))
    End Sub

    ''' <summary>Charges aged as of 03/31/2025: Dr Gamma's of 03/10 (100.00, 60.00 paid on 03/20) and of 01/15 (80.00, paid
    ''' on 04/05, after the as-of date), Dr Delta's of 03/12 and Dr Gamma's of 04/10 (processed after the as-of date).</summary>
    Private Sub AgedCharges()
        Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, delete_ind) VALUES (@p0, 'Insurance Payment 9511', 'C', 'N')", New Guid(InsPayment))
        Charge(1, Gamma, "20250310", 100D)
        Charge(2, Delta, "20250312", 50D)
        Charge(3, Gamma, "20250115", 80D)
        Charge(4, Gamma, "20250410", 70D)
        Payment(1, Acme, "20250320", -60D)
        Payment(3, Acme, "20250405", -80D)
    End Sub

    ' Aging by line item: as of 03/31/2025 and Dr Gamma picked, the 03/10 charge's 40.00 left is 21 days old (0-30) and
    ' the 01/15 charge's 80.00 is 75 days old (61-90).
    <Fact>
    Public Sub AgingByLineItemAsOfADateAndAPickedProvider()
        AgedCharges()
        Dim report = RunReport(AddressOf modReportListings.MMRptAgingCategories,
                               Sub(filter)
                                   AsOf(filter, "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("E/I")) <> "").OrderBy(Function(r) r(report.Columns.IndexOf("E/I"))).ToList()
        Assert.Equal({"951101", "951103"}, rows.Select(Function(r) r(report.Columns.IndexOf("E/I"))))
        Assert.Equal({"$40.00", "$80.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Ln Itm Amt"))))
        Assert.Equal({"$40.00", ""}, rows.Select(Function(r) r(report.Columns.IndexOf("0-30"))))
        Assert.Equal({"", "$80.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("61-90"))))
        Assert.Equal("03/10/2025", rows(0)(report.Columns.IndexOf("Dt of Svc")))
    End Sub

    ' Aging by encounter: the same narrowing gives the two encounters with their line items summed in their categories.
    <Fact>
    Public Sub AgingByEncounterAsOfADateAndAPickedProvider()
        AgedCharges()
        Dim report = RunReport(AddressOf modReportListings.MMRptATBFinAgingCategoriesByEncounter,
                               Sub(filter)
                                   AsOf(filter, "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("E/I")) <> "").OrderBy(Function(r) r(report.Columns.IndexOf("E/I"))).ToList()
        Assert.Equal({"951101", "951103"}, rows.Select(Function(r) r(report.Columns.IndexOf("E/I"))))
        Assert.Equal({"$40.00", "$80.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Ln Itm Amt"))))
        Assert.Equal({"", "$80.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("61-90"))))
    End Sub

    ''' <summary>Service items billed: Dr Gamma's office visits of 03/10 (100.00, 60.00 paid by ERA on 03/20) and 03/15 (60.00,
    ''' 20.00 paid by hand on 04/05), Dr Delta's of 03/12 and Dr Gamma's of 04/10.</summary>
    Private Sub ServiceItems()
        Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, delete_ind) VALUES (@p0, 'Insurance Payment 9511', 'C', 'N')", New Guid(InsPayment))
        Charge(1, Gamma, "20250310", 100D)
        Charge(2, Delta, "20250312", 50D)
        Charge(3, Gamma, "20250315", 60D)
        Charge(4, Gamma, "20250410", 70D)
        Payment(1, Acme, "20250320", -60D)
        Payment(3, Acme, "20250405", -20D)
        Exec("UPDATE transactions SET source = CASE WHEN tran_amt = -60 THEN 'ERA' ELSE 'Manual' END WHERE practice_id = @p0", Practice)
    End Sub

    ' Service item summary with extended amount and transactions: March 2025 and Dr Gamma picked sum his two March office
    ' visits with the payments on them.
    <Fact>
    Public Sub ServiceItemSummaryNarrowedByServiceDatesAndAPickedProvider()
        ServiceItems()
        Dim report = RunReport(Sub() modReportListings.MMRptMonthlySIMAmountTransactions("Service Item Summary with Extended Amt and Transactions"),
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
        Assert.Equal("2", row(report.Columns.IndexOf("Enc Count")))
        Assert.Equal("$160.00", row(report.Columns.IndexOf("Ext Amt")))
        Assert.Equal("-$80.00", row(report.Columns.IndexOf("Pay Amt")))
    End Sub

    ' Qualified encounter: of the same charges only the qualified encounter's (951101) is counted.
    <Fact>
    Public Sub QualifiedEncounterNarrowedByServiceDatesAndAPickedProvider()
        ServiceItems()
        Exec("UPDATE patient_encounter SET fqhc_enc_ind = CASE WHEN enc_nbr = 951101 THEN 'Y' ELSE 'N' END WHERE practice_id = @p0", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptMonthlySIMAmountTransactions("Qualified Encounter"),
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
        Assert.Equal("1", row(report.Columns.IndexOf("Enc Count")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Ext Amt")))
    End Sub

    ' Service item summary with transactions source: posted in March 2025 and Dr Gamma picked leave the ERA payment.
    <Fact>
    Public Sub ServiceItemTransactionsSourceNarrowedByPostDatesAndAPickedProvider()
        ServiceItems()
        Dim report = RunReport(AddressOf modReportListings.MMRptMonthlySIMTransactionsSource,
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
        Assert.Equal("ERA", row(report.Columns.IndexOf("Source")))
        Assert.Equal("1", row(report.Columns.IndexOf("Tran Count")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Pay Amt")))
    End Sub

    ' Monthly changes in A/R: processed in March 2025 and Dr Gamma picked, his two March charges and the payment processed
    ' in March make March's change (the April payment and charge and Dr Delta's charge stay out).
    <Fact>
    Public Sub MonthlyChangesInARNarrowedByProcessDatesAndAPickedProvider()
        ServiceItems()
        Dim report = RunReport(Sub() modReportListings.MMRptARPeriodSummary(False, False),
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Month")) <> "")
        Assert.Equal("202503", row(report.Columns.IndexOf("Month")))
        Assert.Equal("$160.00", row(report.Columns.IndexOf("Chg Amt")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Pay Amt")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("A/R Change")))
    End Sub

    ' Monthly changes in A/R by primary payer: the same month split by the encounters' primary payers.
    <Fact>
    Public Sub MonthlyChangesInARByPrimaryPayerSplitsTheMonthByPayer()
        ServiceItems()
        Exec("UPDATE patient_encounter SET cob1_payer_id = CASE WHEN enc_nbr = 951103 THEN @p1 ELSE @p0 END WHERE practice_id = @p2", New Guid(Acme), New Guid(Best), Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptARPeriodSummary(True, False),
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("Month")) <> "").ToList()
        Assert.Equal({"Acme Health", "Best Care"}, rows.Select(Function(r) r(report.Columns.IndexOf("Prim Payer"))))
        Assert.Equal({"$40.00", "$60.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("A/R Change"))))
    End Sub

    ' Provider productivity by RVU: March 2025 and Dr Gamma picked list his two March office visits with the RVU the
    ' practice's library names "Work RVU" (1.5 a visit) and its total for their quantity.
    <Fact>
    Public Sub ProviderProductivityByRVUNarrowedByServiceDatesAndAPickedProvider()
        Exec("INSERT INTO library_mstr (library_id, description, rvu1) VALUES (@p0, 'Library 9511', 'Work RVU')", New Guid(Library))
        Exec("INSERT INTO service_item_mstr (service_item_lib_id, service_item_id, description, rvu1) VALUES (@p0, 'OV1', 'Office visit', 1.5)", New Guid(Library))
        Exec("UPDATE practice_misc SET service_item_lib_id = @p0 WHERE practice_id = @p1", New Guid(Library), Practice)
        ServiceItems()
        Exec("UPDATE charges SET service_item_lib_id = @p0, quantity = CASE WHEN amt = 60 THEN 2 ELSE 1 END WHERE practice_id = @p1", New Guid(Library), Practice)
        Dim report = RunReport(AddressOf modReportListings.MMRptProviderProdRVU,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       columns.Checked(i) = True
                                   Next
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("E/I")) <> "").OrderBy(Function(r) r(report.Columns.IndexOf("E/I"))).ToList()
        Assert.Equal({"951101", "951103"}, rows.Select(Function(r) r(report.Columns.IndexOf("E/I"))))
        Assert.All(rows, Sub(r) Assert.Equal("Dr Gamma", r(report.Columns.IndexOf("Rendering"))))
        Assert.Equal({"1.5", "3"}, rows.Select(Function(r) r(report.Columns.IndexOf("Work RVU Total"))))
    End Sub

    ' Contractual analysis: March 2025 and Acme picked on the payer tab leave encounter 951101's charge (100.00), which
    ' Acme allowed at 80.00, paid 60.00 of and adjusted 20.00: 80.00 expected, 20.00 short of it.
    <Fact>
    Public Sub ContractualAnalysisNarrowedByServiceDatesAndAPickedPayer()
        Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, delete_ind) VALUES (@p0, 'Insurance Payment 9511', 'C', 'N')", New Guid(InsPayment))
        For Each e In {New Object() {1, Acme, "20250310"}, New Object() {2, Best, "20250312"}, New Object() {3, Acme, "20250402"}}
            Charge(CInt(e(0)), Gamma, CStr(e(2)), 100D)
            Exec("UPDATE patient_encounter SET cob1_payer_id = @p0 WHERE enc_nbr = @p1", New Guid(CStr(e(1))), 951100 + CInt(e(0)))
            Payment(CInt(e(0)), CStr(e(1)), CStr(e(2)), -60D)
        Next
        Exec("UPDATE trans_detail SET allowed_amt = 80 WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, payer_id, type, tran_amt, post_ind, post_date, closing_date) VALUES (@p0, @p1, @p2, 'V', @p3, 'A', -20, 'Y', '20250321', '20250321')",
             New Guid("8" & New String("1"c, 7) & "-0000-0000-0000-000000009511"), Practice, New Guid("e1111111-0000-0000-0000-000000009511"), New Guid(Acme))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, adj_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', -20, 'Y')",
             New Guid("8" & New String("1"c, 7) & "-0000-0000-0000-000000009511"), New Guid("f1111111-0000-0000-0000-000000009511"), Practice, New Guid("e1111111-0000-0000-0000-000000009511"))
        Dim report = RunReport(AddressOf modReportListings.MMRptContractualAnalysis,
                               Sub(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub, dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Encounter")) <> "")
        Assert.Equal("951101", row(report.Columns.IndexOf("Encounter")))
        Assert.Equal("Acme Health", row(report.Columns.IndexOf("Payer Name")))
        Assert.Equal("$80.00", row(report.Columns.IndexOf("Allowed Amt")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Act TP Pay Amt")))
        Assert.Equal("$80.00", row(report.Columns.IndexOf("Expected Reimb")))
        Assert.Equal("$20.00", row(report.Columns.IndexOf("Diff Pay Amt")))
    End Sub

    ' Anesthesia concurrency audit log (its listing hands the designer no filter fields): the two charges the audit
    ' logged, narrowed by a column's own filter to encounter 951103's, held with its status.
    <Fact>
    Public Sub AnesthesiaConcurrencyAuditLogNarrowedByAColumnsOwnFilter()
        Charge(1, Gamma, "20250310", 100D)
        Charge(3, Gamma, "20250315", 60D)
        Exec("INSERT INTO ac_audit_log (practice_id, charge_id, audit_pass_ind, audit_hold_ind, audit_status, old_amt, unit_price, contract_allwd_amt, create_timestamp, created_by) VALUES " &
             "(@p0, 'f1111111-0000-0000-0000-000000009511', 'Y', 'N', 'Passed', 100, 100, 90, '20250311', @p1), " &
             "(@p0, 'f3333333-0000-0000-0000-000000009511', 'N', 'Y', 'Concurrent with encounter 951101', 75, 60, 50, '20250316', @p1)", Practice, CInt(Practice))
        Dim report = RunReport(AddressOf modReportListings.MMRptAnesthesiaConcurrencyAuditLog,
                               Sub(filter) ColumnFilter(filter, "Encounter", "Equals", "951103"))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Encounter")) <> "")
        Assert.Equal("951103", row(report.Columns.IndexOf("Encounter")))
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Pat Name")))
        Assert.Equal("03/16/2025", row(report.Columns.IndexOf("Audit Dt")))
        Assert.Equal("$75.00", row(report.Columns.IndexOf("Old Amt")))
        Assert.Equal("$60.00", row(report.Columns.IndexOf("Chg Amt")))
        Assert.Equal("Y", row(report.Columns.IndexOf("Held")))
        Assert.Equal("Concurrent with encounter 951101", row(report.Columns.IndexOf("Audit Status")))
    End Sub

End Class
