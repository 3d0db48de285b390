Imports GalraNo.Epm.Shared

' Payments with reason codes by transaction (243 modRsnCodeByTran) from 129's listing through the filter
' screen (229) to the designer's rows (010), on rows of this class's practice: three unposted payments of Cora's billed
' to Acme, of 03/10/2025 with reason code 45, of 03/12/2025 with reason code 2 and of 04/15/2025 with reason code 45.
Public Class ReasonCodesByTransactionTests
    Implements IDisposable

    Private Const Practice As String = "9597"
    Private Const Enterprise As String = "95971"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009597"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009597"
    Private Const Library As String = "b9999999-0000-0000-0000-000000009597"
    Private Const Code45 As String = "c9000001-0000-0000-0000-000000009597"
    Private Const Code2 As String = "c9000002-0000-0000-0000-000000009597"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '959701', 'Reason', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Acme)
        ' The transactions' source, a code of this class's own that the final select joins to its description.
        Exec("INSERT INTO code_tables (code_type, code, description) VALUES ('sys_trsrc', '~', 'Source 9597')")
        Exec("INSERT INTO library_mstr (library_id, description, library_type) VALUES (@p0, 'Reasons 9597', 'RC')", New Guid(Library))
        Exec("INSERT INTO reason_code_mstr (reason_code_id, library_id, reazon_code, description, reason_code_type) VALUES " &
             "(@p1, @p0, '45', 'Charge exceeds fee schedule', 'D'), (@p2, @p0, '2', 'Coinsurance', 'D')", New Guid(Library), New Guid(Code45), New Guid(Code2))
        For Each t In {New Object() {"1", -15, Code45, "20250310"}, New Object() {"2", -5, Code2, "20250312"}, New Object() {"3", -20, Code45, "20250415"}}
            Dim trans = New Guid("d" & New String(CStr(t(0))(0), 7) & "-0000-0000-0000-000000009597")
            Exec("INSERT INTO transactions (trans_id, practice_id, source_id, source_type, person_id, payer_id, type, tran_amt, source, post_ind, tracking_desc_40, tran_date, batch_date) " &
                 "VALUES (@p0, @p1, @p2, 'V', @p2, @p3, 'C', @p4, '~', 'N', @p5, @p6, @p6)", trans, Practice, New Guid(Cora), New Guid(Acme), t(1), "Pay " & CStr(t(0)), t(3))
            Exec("INSERT INTO reason_code_links (trans_id, practice_id, reason_code_id, reason_code_type, library_id) VALUES (@p0, @p1, @p2, 'T', @p3)", trans, Practice, t(2), Library)
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"reason_code_links", "transactions", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM reason_code_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM code_tables WHERE code_type = 'sys_trsrc' AND code = '~'")
        Exec("DELETE FROM library_mstr WHERE library_id = @p0", New Guid(Library))
        Exec("DELETE FROM payer_mstr WHERE payer_id = @p0", Acme)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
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

    ''' <summary>Clicks the list button of the filter screen's tab of the report's temp table of that type.</summary>
    Private Shared Sub OpenTab(ByVal filter As Form, ByVal tabType As Integer)
        Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
        For i As Integer = 1 To tables.Length - 1
            Dim table As Object = tables.GetValue(i)
            If CInt(table.TempTblType) = tabType Then
                CObj(CObj(filter).cmdDrill(CShort(CInt(table.TempTblFilterIndex) - 1))).PerformClick()
                Return
            End If
        Next
        Throw New InvalidOperationException("No tab of type " & tabType)
    End Sub

    ' Unposted payments of March 2025 (the screen's third date row, Tran Date, the one unposted transactions keep) with
    ' reason code 45 picked on the filter screen's Reason Codes tab (which, with its Creator tab, the screen sets up with
    ' no "Internal Error setting up Filter List Columns" box): the one payment of March with it, under its date.
    <Fact>
    Public Sub PaymentsWithTransactionReasonCodesNarrowedByTranDatesAndAPickedReasonCode()
        Dim report = RunReport(AddressOf modReportListings.MMRptPaymentsWithTransRsnCd,
                               Sub(filter)
                                   CObj(filter).optUnposted(0S).Checked = True
                                   DateRange(filter, 2, "03/01/2025", "03/31/2025")
                                   OpenTab(filter, 45)
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = LCase(CStr(items.TextMatrix(i, 0))) = Code45
                                           Next
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Pay 1"}, report.Column("Track Desc").Where(Function(v) v <> "").ToArray())
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Track Desc")) = "Pay 1")
        Assert.Equal("45", row(report.Columns.IndexOf("Rsn Cds/Remarks")))
        Assert.Equal("Charge exceeds fee schedule", row(report.Columns.IndexOf("Rsn Cds/Remarks Desc")))
        Assert.Equal("-$15.00", row(report.Columns.IndexOf("Pay Amt")))
        Assert.Equal("03/10/25", row(report.Columns.IndexOf("Tran Dt")))
    End Sub

End Class
