Imports GalraNo.Epm.Shared

' The payments report, the transactions by encounter payer and the activity detail (243) from 129's
' listings with every column of the filter screen ticked, the poverty columns among them, run to their rows.
Public Class AllColumnsTickedTests
    Implements IDisposable

    Private Const Practice As String = "9575"
    Private Const Enterprise As String = "95751"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009575"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009575"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009575"
    Private Const Charge As String = "f1111111-0000-0000-0000-000000009575"
    Private Const Payment As String = "d1111111-0000-0000-0000-000000009575"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '957501', 'Column', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr, head_of_household_id) VALUES (@p0, @p1, @p2, '000000957501', @p3)", Enterprise, Practice, Cora, New Guid(Cora))
        ' Cora heads a household of 57 earning 30000 a year; its guideline (row 59 = size + 2, column 1) is 20000.
        Exec("INSERT INTO practice_person_family_info (practice_id, person_id, person_family_info_id, family_size_nbr, family_annual_income, eff_date, exp_date) VALUES (@p0, @p1, @p1, 57, 30000, '20000101', '20991231')", Practice, New Guid(Cora))
        Exec("INSERT INTO patient_poverty_detail (patient_pov_row, patient_pov_col, patient_pov_data) VALUES (59, 1, 20000)")
        Exec("INSERT INTO patient_poverty_det_cat (patient_pov_col, patient_pov_cat) VALUES (1, 'Fin5 Cat')")
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Acme)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, guar_id, guar_type, billable_timestamp, cob1_payer_id, billable_ind) VALUES (@p0, @p1, 957501, 'B', @p2, @p3, 'P', '2025-03-05 09:00', @p4, 'Y')",
             Visit, Practice, Cora, New Guid(Cora), New Guid(Acme))
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, amt, pat_amt, begin_date_of_service, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, 100, 0, '20250305', '20250305', 'U')",
             New Guid(Charge), Practice, New Guid(Visit), New Guid(Cora))
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, payer_id, tran_date, type, tran_amt, source, post_ind, post_date, closing_date, tracking_desc_40, created_by) " &
             "VALUES (@p0, @p1, @p2, 'V', '0001', '20250310', @p3, @p4, '20250310', 'C', -60, 'T', 'Y', '20250310', '20250310', 'Tran 1', 9575)",
             New Guid(Payment), Practice, New Guid(Visit), New Guid(Cora), New Guid(Acme))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', -60, 'Y')",
             New Guid(Payment), New Guid(Charge), Practice, New Guid(Visit))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "practice_person_family_info", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Acme)
        Exec("DELETE FROM patient_poverty_detail WHERE patient_pov_row = 59")
        Exec("DELETE FROM patient_poverty_det_cat WHERE patient_pov_cat = 'Fin5 Cat'")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Every column of the filter screen's column list ticked, posted in March 2025.</summary>
    Private Shared Sub AllColumnsInMarch(ByVal filter As Form)
        Dim f As Object = filter
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            columns.Checked(i) = True
        Next
        Dim cbo As Object = f.cboFilterDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(0S).CtlText = "03/01/2025"
        f.txtFilterEndDate(0S).CtlText = "03/31/2025"
    End Sub

    ' The payments report and the payments by encounter payer, every column shown: the one payment's line item, its
    ' amount and its poverty columns (the guarantor's income as a percentage of its household's guideline, and the
    ' guideline's category).
    <Fact>
    Public Sub PaymentsAndEncounterPayerPaymentsWithEveryColumn()
        For Each listing In {CType(AddressOf modReportListings.MMRptPayments, Action), CType(AddressOf modReportListings.MMRptPaymentsPrimaryPayer, Action)}
            Dim report = RunReport(listing, AddressOf AllColumnsInMarch)
            Assert.Empty(report.Messages)
            Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Track Desc")) <> "")
            Assert.Equal("Tran 1", row(report.Columns.IndexOf("Track Desc")))
            Assert.Equal("-$60.00", row(report.Columns.IndexOf("Pay Amt")))
            Assert.Equal("150", row(report.Columns.IndexOf("Pct Poverty")))
            Assert.Equal("Fin5 Cat", row(report.Columns.IndexOf("Poverty Cat")))
        Next
    End Sub

    ' The activity detail, every column shown (the guarantor's and payers' one-field zips among them): the charge's row.
    <Fact>
    Public Sub ActivityDetailWithEveryColumn()
        Dim report = RunReport(AddressOf modReportListings.MMRptActivityDetail, AddressOf AllColumnsInMarch)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Name")) <> "")
        Assert.Equal("Column, Cora", row(report.Columns.IndexOf("Name")))
        Assert.Equal("03/05/2025", row(report.Columns.IndexOf("Dt of Svc")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Chg Amt")))
    End Sub

End Class
