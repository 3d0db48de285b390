Imports GalraNo.Epm.Shared

' The practice summary (243's balancing report) as the report listing (129) offers it: its filter screen (229) holds
' a process date range for each of its statements, the charges and posted payments, adjustments and refunds closed in
' that range are summed for the signed-on practice.
Public Class PracticeSummaryRunTests
    Implements IDisposable

    Private Const Practice As String = "9475"

    Public Sub New()
        Clean()
        Dim today = Date.Today
        Dim older = today.AddMonths(-2)
        Exec("INSERT INTO charges (practice_id, charge_id, amt, closing_date) VALUES (@p0, 'c1111111-0000-0000-0000-000000009475', 100.00, @p1), (@p0, 'c2222222-0000-0000-0000-000000009475', 500.00, @p2)", Practice, today.ToString("yyyyMMdd"), older.ToString("yyyyMMdd"))
        Exec("INSERT INTO transactions (trans_id, practice_id, type, closing_date) VALUES ('a1111111-0000-0000-0000-000000009475', @p0, 'C', @p1), ('a2222222-0000-0000-0000-000000009475', @p0, 'A', @p1), ('a3333333-0000-0000-0000-000000009475', @p0, 'C', @p2), ('a4444444-0000-0000-0000-000000009475', @p0, 'R', @p2)", Practice, today.ToString("yyyyMMdd"), older.ToString("yyyyMMdd"))
        Exec("INSERT INTO trans_detail (trans_id, practice_id, paid_amt, adj_amt, post_ind) VALUES ('a1111111-0000-0000-0000-000000009475', @p0, -60.00, NULL, 'Y'), ('a2222222-0000-0000-0000-000000009475', @p0, NULL, -15.00, 'Y'), ('a3333333-0000-0000-0000-000000009475', @p0, -400.00, NULL, 'Y'), ('a4444444-0000-0000-0000-000000009475', @p0, NULL, -20.00, 'Y')", Practice)
        Session(Practice, "94705")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM trans_detail WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM transactions WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM charges WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94705")
    End Sub

    ' The process date range (today by default) is set to the month two months back: only the charge, payment and
    ' refund closed then are summed.
    <Fact>
    Public Sub PracticeSummarySumsWhatClosedInTheDatesSet()
        Dim older = Date.Today.AddMonths(-2)
        Dim first = New Date(older.Year, older.Month, 1)
        Dim last = first.AddMonths(1).AddDays(-1)
        Dim report = RunReport(AddressOf modReportListings.MMRptBalancing,
                               Sub(filter)
                                   FilterControl(filter, "_txtFilterStartDate_0").CtlText = first.ToString("MM/dd/yyyy")
                                   FilterControl(filter, "_txtFilterEndDate_0").CtlText = last.ToString("MM/dd/yyyy")
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Practice Summary", report.Header)
        Assert.Equal({"Prac Name", "Chg Amt", "Pay Amt", "Adj Amt", "Ref Amt", "Total"}, report.Columns)
        Assert.Equal({"Report Practice", "$500.00", "-$400.00", "$0.00", "-$20.00", "$80.00"}, report.Rows(0))
    End Sub

End Class
