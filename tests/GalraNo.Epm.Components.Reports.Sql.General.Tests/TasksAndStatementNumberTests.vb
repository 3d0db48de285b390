Imports GalraNo.Epm.Shared

' The tasks listing (082) narrowed by a task type picked on its tab (an id with letters,
' held in lower case; the pick reaches the filter in capitals, as SQL Server gives ids); its tasks that have no
' recipient; the balance of an account task and of a transaction approval task (on the task approval report too); the
' general statements' encounter number.
Public Class TasksAndStatementNumberTests
    Implements IDisposable

    Private Const Practice As String = "9460"
    Private Const Enterprise As String = "94601"
    Private Const CallBack As String = "71111111-aaaa-0000-0000-000000009460"
    Private Const Review As String = "72222222-aaaa-0000-0000-000000009460"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM task_account_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_trans_approval_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM charges WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM patient_encounter WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_user_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_mstr WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_type_mstr WHERE task_type_id IN (@p0, @p1)", CallBack, Review)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets the filter screen's first date filter to the year 2025.</summary>
    Private Shared Sub In2025(ByVal filter As Form)
        Dim f As Object = filter
        Dim cbo As Object = f.cboFilterDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(0S).CtlText = "01/01/2025"
        f.txtFilterEndDate(0S).CtlText = "12/31/2025"
    End Sub

    ''' <summary>Ticks the filter screen's columns of those titles.</summary>
    Private Shared Sub ShowColumns(ByVal filter As Form, ByVal ParamArray titles() As String)
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            If titles.Contains(CStr(columns.TextMatrix(i, 3))) Then columns.Checked(i) = True
        Next
    End Sub

    ''' <summary>Ann, an encounter of hers that she is the guarantor of, with a charge of 40.00 to her insurance and 20.00 to her, and a task of that source type due in 2025.</summary>
    Private Sub ChargedTask(ByVal sourceType As String)
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009460', '9460', 'Payer', 'Ann')", Enterprise, Practice)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, guar_id, guar_type) VALUES ('e1111111-0000-0000-0000-000000009460', @p0, 7731201, 'B', 'c1111111-0000-0000-0000-000000009460', 'c1111111-0000-0000-0000-000000009460', 'P')", Practice)
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, cob1_amt, pat_amt, amt, begin_date_of_service, status) VALUES ('f1111111-0000-0000-0000-000000009460', @p0, 'e1111111-0000-0000-0000-000000009460', 'V', 'c1111111-0000-0000-0000-000000009460', '99213', 40, 20, 60, '20250210', 'U')", Practice)
        Exec("INSERT INTO task_mstr (task_id, enterprise_id, practice_id, subject, due_date, start_date, task_source_type, delete_ind, created_by) VALUES ('d1111111-0000-0000-0000-000000009460', @p0, @p1, 'Call Ann', '20250310', '20250310', @p2, 'N', 9460)", Enterprise, Practice, sourceType)
    End Sub

    ''' <summary>Task types Call back and Review, and a task of each due in 2025 (Ann's call back and Cy's review); Ann's has a recipient when asked.</summary>
    Private Sub Tasks(ByVal recipient As Boolean)
        Exec("INSERT INTO task_type_mstr (task_type_id, description) VALUES (@p0, 'Call back'), (@p1, 'Review')", CallBack, Review)
        For Each t In {New String() {"d1111111-0000-0000-0000-000000009460", "Call Ann", CallBack}, New String() {"d3333333-0000-0000-0000-000000009460", "Review Cy", Review}}
            Exec("INSERT INTO task_mstr (task_id, enterprise_id, practice_id, task_type_id, subject, due_date, start_date, task_source_type, delete_ind, created_by) VALUES (@p0, @p1, @p2, @p3, @p4, '20250310', '20250310', 'HH', 'N', 9460)", t(0), Enterprise, Practice, t(2), t(1))
        Next
        If recipient Then Exec("INSERT INTO task_user_xref (practice_id, task_id, user_id, task_recipient_ind) VALUES (@p0, 'd1111111-0000-0000-0000-000000009460', 9460, 'Y')", Practice)
    End Sub

    ' Tasks narrowed by the Call back type picked on the Task Type tab: Ann's task, not Cy's review.
    <Fact>
    Public Sub TasksNarrowedByAPickedTaskTypeWhoseIdHasLetters()
        Tasks(True)
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(),
                               Sub(filter)
                                   In2025(filter)
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = CallBack Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Call back"}, report.Column("Type Desc"))
    End Sub

    ' Tasks with no recipient (nor workgroup) are listed too.
    <Fact>
    Public Sub TasksWithNoRecipient()
        Tasks(False)
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(), AddressOf In2025)
        Assert.Empty(report.Messages)
        Assert.Equal({"Call back", "Review"}, report.Column("Type Desc").OrderBy(Function(s) s))
    End Sub

    ' An account task's balance: the charges of the encounters the account's guarantor is guarantor of (60.00) and the
    ' account's own charges (15.00).
    <Fact>
    Public Sub AccountTaskBalanceTakesTheAccountsOwnChargesToo()
        ChargedTask("AA")
        Exec("INSERT INTO task_account_xref (practice_id, task_id, acct_id, acct_nbr, guar_id, guar_type) VALUES (@p0, 'd1111111-0000-0000-0000-000000009460', 'a1111111-0000-0000-0000-000000009460', 7, 'c1111111-0000-0000-0000-000000009460', 'P')", Practice)
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, pat_amt, amt, begin_date_of_service, status) VALUES ('f2222222-0000-0000-0000-000000009460', @p0, 'a1111111-0000-0000-0000-000000009460', 'A', 'c1111111-0000-0000-0000-000000009460', 'FEE', 15, 15, '20250211', 'U')", Practice)
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(), Sub(filter)
                                                                                              In2025(filter)
                                                                                              ShowColumns(filter, "Bal Amt")
                                                                                          End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"75", "75"}, report.Column("Bal Amt")) ' the task's row and the report's total
    End Sub

    ' A transaction approval task's balance: the charges of the encounter that its approval is about.
    <Fact>
    Public Sub TransactionApprovalTaskBalanceIsItsEncountersCharges()
        ChargedTask("JJ")
        Exec("INSERT INTO task_trans_approval_xref (task_id, practice_id, source_id, person_id) VALUES ('d1111111-0000-0000-0000-000000009460', @p0, 'e1111111-0000-0000-0000-000000009460', 'c1111111-0000-0000-0000-000000009460')", Practice)
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(), Sub(filter)
                                                                                              In2025(filter)
                                                                                              ShowColumns(filter, "Bal Amt")
                                                                                          End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"60", "60"}, report.Column("Bal Amt")) ' the task's row and the report's total
    End Sub

    ' The same task on the task approval report, which lists the tasks that have an approval.
    <Fact>
    Public Sub TransactionApprovalTaskBalanceOnTheApprovalReport()
        ChargedTask("JJ")
        Exec("INSERT INTO task_trans_approval_xref (task_id, practice_id, source_id, person_id) VALUES ('d1111111-0000-0000-0000-000000009460', @p0, 'e1111111-0000-0000-0000-000000009460', 'c1111111-0000-0000-0000-000000009460')", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptTasks("Task Approval"), Sub(filter)
                                                                                     In2025(filter)
                                                                                     ShowColumns(filter, "Bal Amt")
                                                                                 End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal("$60.00", report.Column("Bal Amt").First())
    End Sub

    ' General statements: the encounter number as the other setups show it, with no thousands separators.
    <Fact>
    Public Sub GeneralStatementsShowThePlainEncounterNumber()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009460', '9460', 'Payer', 'Ann')", Enterprise, Practice)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, last_statement_date) VALUES ('e1111111-0000-0000-0000-000000009460', @p0, 7731201, 'B', 'c1111111-0000-0000-0000-000000009460', '20250305')", Practice)
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, amt, begin_date_of_service, status) VALUES ('f1111111-0000-0000-0000-000000009460', @p0, 'e1111111-0000-0000-0000-000000009460', 'V', 'c1111111-0000-0000-0000-000000009460', '99213', 75, '20250210', 'U')", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptGeneralStatements(), AddressOf In2025)
        Assert.Empty(report.Messages)
        Assert.Equal({"7731201"}, report.Column("Encounter"))
    End Sub

End Class
