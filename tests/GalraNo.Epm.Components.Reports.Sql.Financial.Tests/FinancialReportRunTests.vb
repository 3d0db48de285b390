Imports GalraNo.Epm.Shared

' The financial reports (243) as the report listings (129) offer them: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows
' under the report's columns and header.
Public Class FinancialReportRunTests
    Implements IDisposable

    Private Const Practice As String = "9378"

    Public Sub New()
        Clean()
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr) VALUES ('e1111111-0000-0000-0000-000000009378', @p0, 937801)", Practice)
        ' A payment of 100.00 spread as 60.00 paid and 30.00 adjusted (off by 10.00), and one spread in full.
        Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, tran_amt) VALUES ('a1111111-0000-0000-0000-000000009378', @p0, 'e1111111-0000-0000-0000-000000009378', 'V', 100.00), ('a2222222-0000-0000-0000-000000009378', @p0, 'e1111111-0000-0000-0000-000000009378', 'V', 50.00)", Practice)
        Exec("INSERT INTO trans_detail (trans_id, practice_id, paid_amt, adj_amt) VALUES ('a1111111-0000-0000-0000-000000009378', @p0, 60.00, 30.00), ('a2222222-0000-0000-0000-000000009378', @p0, 50.00, NULL)", Practice)
        Session(Practice, "93708")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM trans_detail WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM transactions WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM patient_encounter WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "93708")
    End Sub

    ' Transaction validation: of the practice's transactions only the one whose detail lines do not add up to its
    ' amount is listed, with the sum and its encounter; the source column is taken off on the filter screen.
    <Fact>
    Public Sub TransactionValidationListsTransactionsTheirDetailsDoNotSum()
        Dim report = RunReport(AddressOf modReportListings.MMRptTransValidate,
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Source ID" Then columns.Checked(i) = False
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Transaction Validation", report.Header)
        Assert.DoesNotContain("Source ID", report.Columns)
        Assert.Equal({"A1111111-0000-0000-0000-000000009378"}, report.Column("Tran ID"))
        Assert.Equal({"$100.00"}, report.Column("Amt"))
        Assert.Equal({"$90.00"}, report.Column("Trans Dtl Sum"))
        Assert.Equal({"937801"}, report.Column("Enc Nbr"))
    End Sub

End Class
