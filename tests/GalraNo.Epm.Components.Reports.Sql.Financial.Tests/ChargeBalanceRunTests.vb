Imports GalraNo.Epm.Shared

' The line item/bucket charge balance (243) as the report listing (129) offers it: charges whose buckets (payers'
' and patient's amounts) do not add up to the charge less its posted payments and adjustments are listed with their
' encounter's or invoice's number.
Public Class ChargeBalanceRunTests
    Implements IDisposable

    Private Const Practice As String = "9476"

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr) VALUES ('e1111111-0000-0000-0000-000000009476', @p0, 947601)", Practice)
        Exec("INSERT INTO invoices (invoice_id, invoice_nbr) VALUES ('b1111111-0000-0000-0000-000000009476', 947602)")
        ' 100.00 less 60.00 paid and 10.00 adjusted leaves 30.00, its buckets hold 75.00; 80.00 with 80.00 in its
        ' buckets balances; the invoice's 40.00 has 10.00 in its buckets.
        Exec("INSERT INTO charges (practice_id, charge_id, source_id, source_type, amt, cob1_amt, pat_amt) VALUES " &
             "(@p0, 'c1111111-0000-0000-0000-000000009476', 'e1111111-0000-0000-0000-000000009476', 'V', 100.00, 50.00, 25.00), " &
             "(@p0, 'c2222222-0000-0000-0000-000000009476', 'e1111111-0000-0000-0000-000000009476', 'V', 80.00, 80.00, 0), " &
             "(@p0, 'c3333333-0000-0000-0000-000000009476', 'b1111111-0000-0000-0000-000000009476', 'I', 40.00, NULL, 10.00)", Practice)
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, paid_amt, adj_amt, post_ind) VALUES " &
             "('a1111111-0000-0000-0000-000000009476', 'c1111111-0000-0000-0000-000000009476', @p0, -60.00, NULL, 'Y'), " &
             "('a2222222-0000-0000-0000-000000009476', 'c1111111-0000-0000-0000-000000009476', @p0, NULL, -10.00, 'Y')", Practice)
        Session(Practice, "94706")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM trans_detail WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM charges WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM invoices WHERE invoice_id = 'b1111111-0000-0000-0000-000000009476'")
        Exec("DELETE FROM patient_encounter WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94706")
    End Sub

    ' The balanced charge stays out; the encounter's and the invoice's charges are listed with their numbers.
    <Fact>
    Public Sub ChargeBalanceListsChargesTheirBucketsDoNotMatch()
        Dim report = RunReport(AddressOf modReportListings.MMRptChargeBalance, Sub(filter)
                                                                                  End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("(NETWORK) Line Item Out-Of-Balance Report", report.Header)
        Assert.Equal({"Encounter", "Invoice"}, report.Column("Src Type"))
        Assert.Equal({"947601", "947602"}, report.Column("E/I"))
        Assert.Equal({"$100.00", "$40.00"}, report.Column("Chg Amt"))
        Assert.Equal({"$75.00", "$10.00"}, report.Column("Bal Control"))
        Assert.Equal({"$30.00", "$40.00"}, report.Column("Fin Tab Amt"))
    End Sub

End Class
