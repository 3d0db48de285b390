Imports GalraNo.Epm.Shared

' The collection receivable from 129's listing with the filter screen's aging date left as it opens (the
' sorted drop-down list's default, Date of Service) runs to its rows, on rows of this class's practice.
Public Class AgingDateDefaultTests
    Implements IDisposable

    Private Const Practice As String = "9591"
    Private Const Enterprise As String = "95911"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009591"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009591"
    Private Const Best As String = "b2222222-0000-0000-0000-000000009591"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009591"
    Private Const Charge As String = "f1111111-0000-0000-0000-000000009591"
    Private Const Payment As String = "d1111111-0000-0000-0000-000000009591"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '959101', 'Aging', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000959101')", Enterprise, Practice, Cora)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N')", Gamma)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Best Care', 'N')", Best)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, rendering_provider_id, cob1_payer_id, billable_ind) VALUES (@p0, @p1, 959101, 'B', @p2, '2025-03-05 09:00', @p3, @p4, 'Y')",
             Visit, Practice, Cora, UCase(Gamma), New Guid(Best))
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, amt, pat_amt, begin_date_of_service, closing_date, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 100, 0, '20250305', '20250305', 'U')",
             New Guid(Charge), Practice, New Guid(Visit), New Guid(Cora), New Guid(Gamma))
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, payer_id, tran_date, type, tran_amt, source, post_ind, post_date, closing_date, tracking_desc_40, created_by) " &
             "VALUES (@p0, @p1, @p2, 'V', '0001', @p3, @p4, @p5, @p3, 'C', -60, 'T', 'Y', @p3, @p3, 'Tran 1', 9591)",
             New Guid(Payment), Practice, New Guid(Visit), "20250310", New Guid(Cora), New Guid(Best))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', -60, 'Y')",
             New Guid(Payment), New Guid(Charge), Practice, New Guid(Visit))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Gamma)
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Best)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Receivable analysis by type as of 03/31/2025, the aging date as the screen opens: the payment is listed.
    <Fact>
    Public Sub ReceivableAnalysisRunsWithTheAgingDateLeftAtItsDefault()
        Dim report = RunReport(Sub() modReportListings.MMRptCollectionReceivable(False, "TYPE"),
                               Sub(filter)
                                   Dim cbo As Object = CObj(filter).cboFilterSingleDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   CObj(filter).txtSingleDate(0S).CtlText = "03/31/2025"
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"-$60.00"}, report.Rows.Where(Function(r) r(report.Columns.IndexOf("Name")) <> "").Select(Function(r) r(report.Columns.IndexOf("Ins Amt"))))
    End Sub

End Class
