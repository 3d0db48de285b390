Imports GalraNo.Epm.Shared

' The monthly transaction summaries of 243 (the transaction summary, by primary payer, and with transaction code by
' primary payer), each from 129's listing through the filter screen (229) to the designer's rows (010), on rows of
' this class's practice, narrowed by a date range and an item picked on a filter tab.
Public Class MonthlySummaryTests
    Implements IDisposable

    Private Const Practice As String = "9563"
    Private Const Enterprise As String = "95631"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009563"
    Private Const Delta As String = "a2222222-0000-0000-0000-000000009563"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009563"
    Private Const Acme As String = "d1111111-0000-0000-0000-000000009563"
    Private Const Best As String = "d2222222-0000-0000-0000-000000009563"
    Private Const InsPayment As String = "b1111111-0000-0000-0000-000000009563"
    Private Const Writeoff As String = "b2222222-0000-0000-0000-000000009563"

    ' Encounter 956301 (Dr Gamma, Acme primary) and 956302 (Dr Delta, Best Care primary) charged and paid in March
    ' 2025; encounter 956303 (Dr Gamma, Acme) charged in April. Encounter 956301's charge has a payment (60.00) and an
    ' adjustment (15.00) in March and a payment (10.00) in April; 956302's a payment (30.00) in March.
    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '956301', 'Collect', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N'), (@p1, 'Dr Delta', 'Delta', 'Dee', 'N')", Gamma, Delta)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        Exec("INSERT INTO tran_code_mstr (tran_code_id, description, type, delete_ind) VALUES (@p0, 'Insurance Payment 9563', 'C', 'N'), (@p1, 'Writeoff 9563', 'A', 'N')", New Guid(InsPayment), New Guid(Writeoff))
        For Each e In {New Object() {1, Gamma, Acme, "20250305", 100D}, New Object() {2, Delta, Best, "20250306", 80D}, New Object() {3, Gamma, Acme, "20250402", 50D}}
            Dim n = CInt(e(0))
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, rendering_provider_id, cob1_payer_id, billable_timestamp) VALUES (@p0, @p1, @p2, 'B', @p3, @p4, @p5, @p6)",
                 Id("e", n), Practice, 956300 + n, New Guid(Cora), UCase(CStr(e(1))), New Guid(CStr(e(2))), CStr(e(3)))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, service_item_id, quantity, amt, pat_amt, status, begin_date_of_service, closing_date) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 'OV1', 1, @p5, 0, 'U', @p6, @p6)",
                 Id("f", n), Practice, Id("e", n), New Guid(Cora), New Guid(CStr(e(1))), e(4), CStr(e(3)))
        Next
        For Each t In {New Object() {1, 1, "C", InsPayment, Acme, "20250310", -60D}, New Object() {2, 1, "A", Writeoff, Acme, "20250311", -15D},
                       New Object() {3, 1, "C", InsPayment, Acme, "20250410", -10D}, New Object() {4, 2, "C", InsPayment, Best, "20250312", -30D}}
            Dim n = CInt(t(1))
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_code_id, tran_amt, post_ind, post_date, tran_date, closing_date) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, @p5, @p6, @p7, 'Y', @p8, @p8, @p8)",
                 Id("9", CInt(t(0))), Practice, Id("e", n), New Guid(Cora), New Guid(CStr(t(4))), t(2), New Guid(CStr(t(3))), t(6), CStr(t(5)))
            Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, " & If(CStr(t(2)) = "A", "adj_amt", "paid_amt") & ", post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', @p4, 'Y')",
                 Id("9", CInt(t(0))), Id("f", n), Practice, Id("e", n), t(6))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Shared Function Id(ByVal prefix As String, ByVal n As Integer) As Guid
        Return New Guid(prefix & New String(CStr(n)(0), 7) & "-0000-0000-0000-000000009563")
    End Function

    Private Sub Clean()
        For Each table In {"trans_detail", "transactions", "charges", "patient_encounter", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Gamma, Delta)
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
        Exec("DELETE FROM tran_code_mstr WHERE tran_code_id IN (@p0, @p1)", New Guid(InsPayment), New Guid(Writeoff))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets the filter screen's first date filter to March 2025 and opens the list of the tab of that type.</summary>
    Private Shared Function MarchAndTab(ByVal tabType As Integer) As Action(Of Form)
        Return Sub(filter)
                   Dim f As Object = filter
                   Dim cbo As Object = f.cboFilterDate(0S)
                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                   Next
                   f.txtFilterStartDate(0S).CtlText = "03/01/2025"
                   f.txtFilterEndDate(0S).CtlText = "03/31/2025"
                   Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
                   For i As Integer = 1 To tables.Length - 1
                       Dim table As Object = tables.GetValue(i)
                       If CInt(table.TempTblType) = tabType Then
                           CObj(f.cmdDrill(CShort(CInt(table.TempTblFilterIndex) - 1))).PerformClick()
                           Return
                       End If
                   Next
                   Throw New InvalidOperationException("No tab of type " & tabType)
               End Sub
    End Function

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

    ' Transaction summary: processed in March 2025 with Dr Gamma picked on the rendering tab, one row for him with his
    ' March charge and its March payment and adjustment (Dr Delta's and the April ones stay out).
    <Fact>
    Public Sub TransactionSummaryNarrowedByProcessDatesAndAPickedProvider()
        Dim report = RunReport(AddressOf modReportListings.MMRptMonthlyTransSummary, MarchAndTab(2), dialog:=Pick(Gamma))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Rendering")) <> "")
        Assert.Equal("Gil Gamma", row(report.Columns.IndexOf("Rendering")))
        Assert.Equal("1", row(report.Columns.IndexOf("Chg Count")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Chg Amt")))
        Assert.Equal("1", row(report.Columns.IndexOf("Pay Count")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Pay Amt")))
        Assert.Equal("-$15.00", row(report.Columns.IndexOf("Adj Amt")))
    End Sub

    ' Transaction summary by primary payer: processed in March 2025 with Acme picked on the payer tab, the charge and
    ' line items of Acme's encounter (Best Care's encounter, Dr Delta's, stays out).
    <Fact>
    Public Sub TransactionSummaryByPrimaryPayerNarrowedByProcessDatesAndAPickedPayer()
        Dim report = RunReport(AddressOf modReportListings.MMRptMonthlyTransSummaryPrimaryPayer, MarchAndTab(13), dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Rendering")) <> "")
        Assert.Equal("Gil Gamma", row(report.Columns.IndexOf("Rendering")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Chg Amt")))
        Assert.Equal("-$60.00", row(report.Columns.IndexOf("Pay Amt")))
        Assert.Equal("-$15.00", row(report.Columns.IndexOf("Adj Amt")))
    End Sub

    ' Transaction summary with transaction code by primary payer: posted in March 2025 with Acme picked on the payer
    ' tab, Acme's encounter's March payment (here with a second line item of 5.00, on a second charge) and adjustment,
    ' each under its type and code with its count (the payment once) and amount.
    <Fact>
    Public Sub TransactionDetailByPrimaryPayerNarrowedByPostDatesAndAPickedPayer()
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, service_item_id, quantity, amt, pat_amt, status, begin_date_of_service, closing_date) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 'OV2', 1, 20, 0, 'U', '20250305', '20250305')",
             Id("f", 5), Practice, Id("e", 1), New Guid(Cora), New Guid(Gamma))
        Exec("INSERT INTO trans_detail (trans_id, charge_id, practice_id, source_id, source_type, paid_amt, post_ind) VALUES (@p0, @p1, @p2, @p3, 'V', -5, 'Y')", Id("9", 1), Id("f", 5), Practice, Id("e", 1))
        Dim report = RunReport(AddressOf modReportListings.MMRptMonthlyTransDetailPrimaryPayer, MarchAndTab(13), dialog:=Pick(Acme))
        Assert.Empty(report.Messages)
        Dim rows = report.Rows.Where(Function(r) r(report.Columns.IndexOf("Tran Cd")) <> "").OrderBy(Function(r) r(report.Columns.IndexOf("Tran Cd"))).ToList()
        Assert.Equal({"Insurance Payment 9563", "Writeoff 9563"}, rows.Select(Function(r) r(report.Columns.IndexOf("Tran Cd"))))
        Assert.Equal({"Payments", "Adjustments"}, rows.Select(Function(r) r(report.Columns.IndexOf("Type"))))
        Assert.Equal({"1", "1"}, rows.Select(Function(r) r(report.Columns.IndexOf("Count"))))
        Assert.Equal({"-$65.00", "-$15.00"}, rows.Select(Function(r) r(report.Columns.IndexOf("Tran Amt"))))
    End Sub

End Class
