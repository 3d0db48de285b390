Imports GalraNo.Epm.Shared

' Refunds as the program posts them (113's transaction detail: the amount in trans_detail.adj_amt,
' paid_amt NULL), two of them on two charges, listed with their amounts by the refunds report and the reason codes by
' line item for refunds, each run from 129's listing through the filter screen (229) to the designer's rows (010).
Public Class RefundAmountsTests
    Implements IDisposable

    Private Const Practice As String = "9651"
    Private Const Enterprise As String = "96501"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009651"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009651"

    Private Shared Function Id(ByVal prefix As String, ByVal n As Integer) As Guid
        Return New Guid(prefix & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009651")
    End Function

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '965101', 'Refund', 'Rhea')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000965101')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, billable_ind) VALUES (@p0, @p1, 965101, 'B', @p2, '2025-03-05 09:00', 'Y')",
             Visit, Practice, Cora)
        ' Refund 1 (25.00) on charge 1, refund 2 (12.50) on charge 2, both posted in March.
        For Each r In {New Object() {1, 25D}, New Object() {2, 12.5D}}
            Dim n = CInt(r(0))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, amt, pat_amt, begin_date_of_service, status) VALUES (@p0, @p1, @p2, 'V', @p3, 100, 0, '20250305', 'U')",
                 Id("f", n), Practice, New Guid(Visit), New Guid(Cora))
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, batch_nbr, batch_date, person_id, tran_date, type, tran_amt, source, post_ind, post_date, tracking_desc_40, created_by) " &
                 "VALUES (@p0, @p1, @p2, 'V', '0001', '20250313', @p3, '20250313', 'R', @p4, 'P', 'Y', '20250313', @p5, 9651)",
                 Id("d", n), Practice, New Guid(Visit), New Guid(Cora), r(1), "Refund " & n)
            Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, adj_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', NULL, @p4, 'Y')",
                 Id("d", n), Id("f", n), Practice, New Guid(Visit), r(1))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Posted in March 2025: each report lists both refunds with the amounts posted.
    <Fact>
    Public Sub RefundsPostedAsTheProgramPostsThemShowTheirAmounts()
        For Each listing In {CType(AddressOf modReportListings.MMRptRefunds, Action), CType(AddressOf modReportListings.MMRptRefundsWithLnItmRsnCd, Action)}
            Dim report = RunReport(listing,
                                   Sub(filter)
                                       Dim f As Object = filter
                                       Dim cbo As Object = f.cboFilterDate(0S)
                                       For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                           If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                       Next
                                       f.txtFilterStartDate(0S).CtlText = "03/01/2025"
                                       f.txtFilterEndDate(0S).CtlText = "03/31/2025"
                                   End Sub)
            Assert.Empty(report.Messages)
            Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("Track Desc")) <> "").OrderBy(Function(r) r(report.Columns.IndexOf("Track Desc"))).ToList()
            Assert.Equal({"Refund 1", "Refund 2"}, rows.Select(Function(r) r(report.Columns.IndexOf("Track Desc"))))
            Assert.Equal({"$25.00", "$12.50"}, rows.Select(Function(r) r(report.Columns.IndexOf("Ref Amt"))))
        Next
    End Sub

End Class
