Imports GalraNo.Epm.Shared

' The line item reports' dates and the anesthesia contractual analysis's payer payment (243),
' each from 129's listing through the filter screen (229) to the designer's rows (010), on rows of this class's practice:
' a charge of 03/05/2025, created that day, on an encounter of Cora's billed to Acme (its first payer, a payer of the
' practice), and Acme's payment of 60.00 on it, of batch 0001 of 03/10/2025, posted on 03/11/2025.
Public Class LineItemDatesAndPayerPaymentTests
    Implements IDisposable

    Private Const Practice As String = "9664"
    Private Const Enterprise As String = "96641"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009664"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009664"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009664"
    Private Const Charge As String = "f1111111-0000-0000-0000-000000009664"
    Private Const Payment As String = "d1111111-0000-0000-0000-000000009664"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '966401', 'Item', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000966401')", Enterprise, Practice, Cora)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Acme)
        Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", Practice, Acme)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, cob1_payer_id, billable_ind) VALUES (@p0, @p1, 966401, 'B', @p2, '2025-03-05 09:00', @p3, 'Y')",
             Visit, Practice, Cora, New Guid(Acme))
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, quantity, amt, pat_amt, cob1_amt, begin_date_of_service, closing_date, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, 'OV1', 1, 100, 40, 60, '20250305', '20250305', '20250305', 'U')",
             New Guid(Charge), Practice, New Guid(Visit), New Guid(Cora))
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, payer_id, tran_date, type, tran_amt, source, post_ind, post_date, closing_date, tracking_desc_40) " &
             "VALUES (@p0, @p1, @p2, 'V', '0001', '20250310', @p3, @p4, '20250310', 'C', -60, 'T', 'Y', '20250311', '20250311', 'Tran 1')",
             New Guid(Payment), Practice, New Guid(Visit), New Guid(Cora), New Guid(Acme))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', -60, 'Y')",
             New Guid(Payment), New Guid(Charge), Practice, New Guid(Visit))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "practice_payers", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Acme)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>The filter screen's first date range (the post dates; the anesthesia analysis's create dates) set to March 2025.</summary>
    Private Shared Sub March(ByVal filter As Form)
        Dim f As Object = filter
        Dim cbo As Object = f.cboFilterDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(0S).CtlText = "03/01/2025"
        f.txtFilterEndDate(0S).CtlText = "03/31/2025"
    End Sub

    ' Payments posted in March 2025: the payment's line item under its batch date.
    <Fact>
    Public Sub PaymentsShowTheBatchDate()
        Dim report = RunReport(AddressOf modReportListings.MMRptPayments, AddressOf March)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Track Desc")) <> "")
        Assert.Equal("03/10/2025", row(report.Columns.IndexOf("Bt Dt")))
    End Sub

    ' The anesthesia contractual analysis, the charge created in March: Acme's payment on it, posted.
    <Fact>
    Public Sub AnesthesiaContractualAnalysisShowsThePrimaryPayersPayment()
        Dim report = RunReport(AddressOf modReportListings.MMRptAnesContractualAnalysis, AddressOf March)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Act TP Pay Amt")))
        Assert.Equal("Y", row(report.Columns.IndexOf("Pmt Pst")))
    End Sub

End Class
