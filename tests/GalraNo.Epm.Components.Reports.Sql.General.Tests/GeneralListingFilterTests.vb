Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer's rows (010): the tasks
' listing as the menu calls it, narrowed by its due date range and a task type picked on its tab; the general
' statements listing narrowed by its statement date range and a rendering provider picked on its tab; the person
' employers listing of a session whose association no person lookup has set yet; the significant events listing
' narrowed by its create date range.
Public Class GeneralListingFilterTests
    Implements IDisposable

    Private Const Practice As String = "9451"
    Private Const Enterprise As String = "94501"
    Private Const Association As String = "a5555555-0000-0000-0000-000000009451"
    Private Const Alpha As String = "a1111111-0000-0000-0000-000000009451"
    Private Const Beta As String = "a2222222-0000-0000-0000-000000009451"
    Private Const CallBack As String = "71111111-0000-0000-0000-000000009451"
    Private Const Review As String = "72222222-0000-0000-0000-000000009451"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM sig_events WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM person_employers WHERE employer_id = 'b1111111-0000-0000-0000-000000009451'")
        Exec("DELETE FROM employer_mstr WHERE employer_id = 'b1111111-0000-0000-0000-000000009451'")
        Exec("DELETE FROM person_association_xref WHERE person_id IN (SELECT person_id FROM person WHERE practice_id = @p0)", Practice)
        Exec("DELETE FROM practice_assoc_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM charges WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM patient_encounter WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Alpha, Beta)
        Exec("DELETE FROM task_user_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_mstr WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM task_type_mstr WHERE task_type_id IN (@p0, @p1)", CallBack, Review)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Ticks every column of the filter screen's column list.</summary>
    Private Shared Sub AllColumns(ByVal filter As Form)
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            columns.Checked(i) = True
        Next
    End Sub

    ''' <summary>Sets the filter screen's first date filter to a custom range.</summary>
    Private Shared Sub DateRange(ByVal filter As Form, ByVal from As String, ByVal [to] As String)
        Dim f As Object = filter
        Dim cbo As Object = f.cboFilterDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(0S).CtlText = from
        f.txtFilterEndDate(0S).CtlText = [to]
    End Sub

    ''' <summary>In 144's report search, moves the item of that id alone to the chosen list and confirms.</summary>
    Private Shared Sub Pick(ByVal search As Form, ByVal id As String)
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

    ' Tasks, as 129's menu entry calls it: the user's tasks due in 2025 of the type picked on the Task Type tab (Ann's
    ' call back; not Ben's of 2024 nor Cy's review).
    <Fact>
    Public Sub TasksFromTheMenuNarrowedByDueDatesAndAPickedTaskType()
        Exec("INSERT INTO task_type_mstr (task_type_id, description) VALUES (@p0, 'Call back'), (@p1, 'Review')", CallBack, Review)
        For Each t In {New String() {"1", "Call Ann", "20250310", CallBack}, New String() {"2", "Call Ben", "20240310", CallBack}, New String() {"3", "Review Cy", "20250312", Review}}
            Dim id = "d" & New String(t(0)(0), 7) & "-0000-0000-0000-000000009451"
            Exec("INSERT INTO task_mstr (task_id, enterprise_id, practice_id, task_type_id, subject, due_date, start_date, task_source_type, delete_ind, created_by) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p5, 'HH', 'N', 9451)", id, Enterprise, Practice, t(3), t(1), t(2))
            Exec("INSERT INTO task_user_xref (practice_id, task_id, user_id, task_recipient_ind) VALUES (@p0, @p1, 9451, 'Y')", Practice, id)
        Next
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptTasks(),
                               Sub(filter)
                                   DateRange(filter, "01/01/2025", "12/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search) Pick(search, CallBack))
        Assert.Empty(report.Messages)
        Assert.Contains("Tasks", report.Header)
        Assert.Equal({"Call back"}, report.Column("Type Desc"))
        Assert.Equal({"03/10/2025"}, report.Column("Due Dt"))
    End Sub

    ''' <summary>A patient with an encounter whose last statement went out that day and a charge on it by that provider.</summary>
    Private Sub Statement(ByVal n As Integer, ByVal first As String, ByVal stmtDate As String, ByVal provider As String)
        Dim person = "c" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009451"
        Dim encounter = "e" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009451"
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '9451', 'Payer', @p3)", Enterprise, Practice, New Guid(person), first)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, last_statement_date) VALUES (@p0, @p1, @p2, 'B', @p3, @p4)", New Guid(encounter), Practice, 94510 + n, New Guid(person), stmtDate)
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, service_item_id, amt, begin_date_of_service, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, '99213', 75, '20250210', 'U')",
             New Guid("f" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009451"), Practice, New Guid(encounter), New Guid(person), New Guid(provider))
    End Sub

    ' General statements: Ann's statement of March 2025 on Dr Alpha's charge is listed; not Ben's of 2024 nor Cy's on
    ' Dr Beta's charge.
    <Fact>
    Public Sub GeneralStatementsNarrowedByStatementDatesAndAPickedProvider()
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Alpha', 'Alpha', 'Al', 'N'), (@p1, 'Dr Beta', 'Beta', 'Bo', 'N')", Alpha, Beta)
        Statement(1, "Ann", "20250305", Alpha)
        Statement(2, "Ben", "20240305", Alpha)
        Statement(3, "Cy", "20250310", Beta)
        Dim report = RunReport(Sub() modReportListings.MMRptGeneralStatements(),
                               Sub(filter)
                                   AllColumns(filter)
                                   DateRange(filter, "01/01/2025", "12/31/2025")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search) Pick(search, Alpha))
        Assert.Empty(report.Messages)
        Assert.Equal({"Payer, Ann"}, report.Column("Name"))
        Assert.Equal({"03/05/2025"}, report.Column("Stmt Dt"))
        Assert.Equal({"99213"}, report.Column("Sv It"))
    End Sub

    ' General statements with no column ticked: the filter screen's own message, and no report.
    <Fact>
    Public Sub GeneralStatementsWithNoColumnGiveTheFilterScreensMessage()
        Dim report = RunReport(Sub() modReportListings.MMRptGeneralStatements(),
                               Sub(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       columns.Checked(i) = False
                                   Next
                               End Sub)
        Assert.Equal({"There must be a minimum of 1 column in the report."}, report.Messages)
        Assert.Null(report.Designer)
    End Sub

    ' Person employers from the menu (no person lookup opened yet): the session practice's association is looked up
    ' and its people are listed with their employer (Ivy, of another association, is not).
    <Fact>
    Public Sub PersonEmployersOfTheSessionsAssociation()
        Exec("INSERT INTO practice_assoc_xref (practice_id, association_id) VALUES (@p0, @p1)", Practice, Association)
        Exec("INSERT INTO employer_mstr (employer_id, name, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009451', 'Acme Mills', 'N')")
        For Each p In {New String() {"c1111111-0000-0000-0000-000000009451", "Wes", Association}, New String() {"c2222222-0000-0000-0000-000000009451", "Ivy", "a6666666-0000-0000-0000-000000009451"}}
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '9451', 'Worker', @p3)", Enterprise, Practice, p(0), p(1))
            Exec("INSERT INTO person_association_xref (person_id, association_id) VALUES (@p0, @p1)", p(0), p(2))
            Exec("INSERT INTO person_employers (person_id, employer_id, primary_ind, created_by, modified_by) VALUES (@p0, 'b1111111-0000-0000-0000-000000009451', 'Y', @p1, @p1)", p(0), CInt(Practice))
        Next
        modCommon.gcMisc.AssociationID = ""
        Dim report = RunReport(Sub() modReportListings.MMRptPersonEmployers(), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Wes Worker"}, report.Column("Emloyee Name"))
    End Sub

    ' Significant events from 129's listing, narrowed by the create dates of 2025: Ann's chart event of a person source
    ' (kind 4) with its creator and source described, not Ben's of 2024.
    <Fact>
    Public Sub SignificantEventsNarrowedByCreateDates()
        For Each p In {New String() {"c1111111-0000-0000-0000-000000009451", "Ann", "2025-03-05 10:00"}, New String() {"c2222222-0000-0000-0000-000000009451", "Ben", "2024-03-05 10:00"}}
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '9451', 'Event', @p3)", Enterprise, Practice, p(0), p(1))
            Exec("INSERT INTO sig_events (practice_id, enterprise_id, source1_id, event_source_type, sig_id, sig_msg, created_by, create_timestamp) VALUES (@p0, @p1, @p2, 4, 1, 'Chart Created', @p3, @p4)",
                 Practice, Enterprise, p(0), CInt(Practice), DateTime.Parse(p(2)))
        Next
        Dim report = RunReport(Sub() modReportListings.MMRptSigEvents(), Sub(filter) DateRange(filter, "01/01/2025", "12/31/2025"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Ann Event"}, report.Column("Name"))
        Assert.Equal({"Person"}, report.Column("Src Type"))
        Assert.Equal({"Reporter, Rita"}, report.Column("Created By"))
    End Sub

End Class
