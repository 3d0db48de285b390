Imports GalraNo.Epm.Shared

' The late fee report (082) from 129's listing to the designer's rows (010), over a statement run's late fee table: the
' encounter's billable date-time in its date-only column (format 27, mmFormatDateTimeDate) as mm/dd/ccyy.
Public Class StatementLateFeeTests
    Implements IDisposable

    Private Const Practice As String = "9498"
    Private Const Enterprise As String = "94908"
    Private Const LateFees As String = "late_fee_9498"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("CREATE TABLE " & LateFees & " (practice_id char(4), acct_id varchar(36), acct_nbr numeric, guar_id varchar(36), guar_type char(1), person_id varchar(36), next_stmt_date char(8), StmtPatBal numeric(19,2), " &
             "enc_id varchar(36), enc_nbr numeric, enc_status char(1), pat_resp_date char(8), billable_timestamp timestamp, days integer, VisPatBal numeric(19,2), rendering_provider_id varchar(36), location_id varchar(36))")
    End Sub

    Private Sub Clean()
        Exec("DROP TABLE IF EXISTS " & LateFees)
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    <Fact>
    Public Sub LateFeeShowsTheEncountersBillableDate()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009498', '949801', 'Payer', 'Gus'), (@p0, @p1, 'c2222222-0000-0000-0000-000000009498', '949802', 'Payer', 'Pat')", Enterprise, Practice)
        Exec("INSERT INTO " & LateFees & " VALUES (@p0, 'a1111111-0000-0000-0000-000000009498', 949801, 'c1111111-0000-0000-0000-000000009498', 'P', 'c2222222-0000-0000-0000-000000009498', '20250601', 80, " &
             "'e1111111-0000-0000-0000-000000009498', 949801, 'B', '20250415', '2025-03-05 09:30', 45, 80, NULL, NULL)", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptStatementLateFee("", "0", "5", "", LateFees), Sub(filter) Return)
        Assert.Empty(report.Messages)
        ' The encounter's row, then the report's totals.
        Assert.Equal("Payer, Gus", report.Column("Guarantor")(0))
        Assert.Equal("03/05/2025", report.Column("Enc Date")(0))
    End Sub
End Class
