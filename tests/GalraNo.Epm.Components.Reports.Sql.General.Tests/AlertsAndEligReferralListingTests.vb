Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer's rows (010): the alerts
' listing narrowed by its create date range and a column's own filter (its work table's uuid columns joined to the
' person and account ids), and the eligibility/referral listing narrowed by its create date range, a payer picked on
' its Payers tab and a column's own filter.
Public Class AlertsAndEligReferralListingTests
    Implements IDisposable

    Private Const Practice As String = "9518"
    Private Const Enterprise As String = "95108"
    Private Const Acme As String = "a1111111-0000-0000-0000-000000009518"
    Private Const Best As String = "a2222222-0000-0000-0000-000000009518"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
    End Sub

    Private Sub Clean()
        For Each table In {"patient_alerts", "accounts", "person", "elig_ref_transactions"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Id("d", 1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    Private Shared Function Id(ByVal letter As String, ByVal n As Integer) As String
        Return letter & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009518"
    End Function

    Private Sub Person(ByVal n As Integer, ByVal first As String)
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, @p3, 'Patient', @p4)", Enterprise, Practice, Id("c", n), "95180" & n, first)
    End Sub

    ''' <summary>Sets a column's own filter on the custom filter tab: its operator by name and its value.</summary>
    Private Shared Sub ColumnFilter(ByVal filter As Form, ByVal column As String, ByVal op As String, ByVal value As String)
        Dim f As Object = filter
        For i As Integer = 0 To CInt(f.lblCustomField.Count) - 1
            If CStr(f.lblCustomField(i).Text) = column Then
                Dim combo As Object = f.cboCustomFilterExp(i)
                For j As Integer = 0 To CInt(combo.ListCount) - 1
                    If CStr(combo.List(j).Text) = op Then combo.ListIndex = j
                Next
                Dim custom = CType(filter.GetType().GetField("masCustomFilter", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), String(,))
                Dim box As Object = filter.GetType().GetMethod("MMGetTextBoxControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(filter, New Object() {custom(2, i), CShort(custom(1, i)), "FROM"})
                box.Text = value
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
    End Sub

    ''' <summary>Every column, the first date filter set to 2025, and one column's own filter.</summary>
    Private Shared Sub Filter(ByVal filter As Form, ByVal column As String, ByVal op As String, ByVal value As String)
        Dim f As Object = filter
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            columns.Checked(i) = True
        Next
        Dim cbo As Object = f.cboFilterDate(0S)
        For j As Integer = 0 To CInt(cbo.ListCount) - 1
            If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
        Next
        f.txtFilterStartDate(0S).CtlText = "01/01/2025"
        f.txtFilterEndDate(0S).CtlText = "12/31/2025"
        ColumnFilter(filter, column, op, value)
    End Sub

    ''' <summary>An alert of the practice on a chart (person) or an account, created that day by the session's user.</summary>
    Private Sub Alert(ByVal n As Integer, ByVal sourceType As String, ByVal sourceId As String, ByVal subject As String, ByVal created As String)
        Exec("INSERT INTO patient_alerts (practice_id, alert_id, source_id, source_type, subject, description, delete_ind, expiration_date, create_timestamp, created_by) " &
             "VALUES (@p0, @p1, @p2, @p3, @p4, 'Alert ' || @p5, 'N', '20261231', CAST(@p6 AS timestamp), @p7)",
             Practice, Id("f", n), sourceId, sourceType, subject, CStr(n), created, CInt(Practice))
    End Sub

    ' Alerts: Ann's chart alert and Dee's account alert (Dee the guarantor) of 2025 on "Allergy" are listed; not Ben's
    ' of 2024, Cy's on "Balance", nor the "Open Cases" alert that the listing leaves out.
    <Fact>
    Public Sub AlertsNarrowedByDatesAndAColumnsOwnFilter()
        Person(1, "Ann")
        Person(2, "Ben")
        Person(3, "Cy")
        Person(4, "Dee")
        Exec("INSERT INTO accounts (practice_id, acct_id, guar_id, guar_type, acct_nbr) VALUES (@p0, @p1, @p2, 'P', 95184)", Practice, Id("b", 4), Id("c", 4))
        Alert(1, "C", Id("c", 1), "Allergy", "2025-03-01 08:00")
        Alert(2, "C", Id("c", 2), "Allergy", "2024-03-01 08:00")
        Alert(3, "C", Id("c", 3), "Balance", "2025-04-01 08:00")
        Alert(4, "A", Id("b", 4), "Allergy", "2025-05-01 08:00")
        Alert(5, "C", Id("c", 1), "Open Cases", "2025-06-01 08:00")
        Dim report = RunReport(AddressOf modReportListings.MMRptAlerts, Sub(form) Filter(form, "Subject", "Equals", "Allergy"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Patient, Ann", "Patient, Dee"}, report.Column("Name"))
        Assert.Equal({"Chart", "Account"}, report.Column("Src Type"))
        Assert.Equal({"Reporter, Rita", "Reporter, Rita"}, report.Column("Created By"))
    End Sub

    ''' <summary>An eligibility or referral inquiry of the practice for a patient with that payer, made that day.</summary>
    Private Sub Inquiry(ByVal n As Integer, ByVal payer As String, ByVal created As String, ByVal encounters As String, Optional ByVal referredTo As String = Nothing)
        Exec("INSERT INTO elig_ref_transactions (trans_id, person_id, practice_id, insured_person_id, payer_id, inquiry_type, status, resp_status, results, number_of_enc, submit_number, created_by, create_timestamp, phys_receiving_referral_id) " &
             "VALUES (@p0, @p1, @p2, @p1, @p3, 'E', 'S', 'A', 'Active coverage', @p4, @p5, @p6, CAST(@p7 AS timestamp), @p8)",
             Id("e", n), Id("c", n), Practice, payer, encounters, "95181" & n, CInt(Practice), created, referredTo)
    End Sub

    ' Eligibility/referral: Ann's 2025 Acme inquiry for 5 encounters is listed; not Ben's of 2024, Cy's of Best Care
    ' nor Dee's for 3 encounters.
    <Fact>
    Public Sub EligReferralNarrowedByDatesAPickedPayerAndAColumnsOwnFilter()
        Person(1, "Ann")
        Person(2, "Ben")
        Person(3, "Cy")
        Person(4, "Dee")
        Inquiry(1, Acme, "2025-03-01 08:00", "5")
        Inquiry(2, Acme, "2024-03-01 08:00", "5")
        Inquiry(3, Best, "2025-04-01 08:00", "5")
        Inquiry(4, Acme, "2025-05-01 08:00", "3")
        Dim report = RunReport(AddressOf modReportListings.MMRptEligReferral,
                               Sub(form)
                                   Filter(form, "Number Of Encs", "Equals", "5")
                                   CObj(CObj(form).cmdDrill(1S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = Acme Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Ann Patient"}, report.Column("Pat Name"))
        Assert.Equal({"Acme Health"}, report.Column("Payer Name"))
    End Sub

    ' Eligibility/referral: the provider that a referral is sent to is named under Referred To also when the provider
    ' has no middle name.
    <Fact>
    Public Sub EligReferralNamesAReferredToProviderWithoutAMiddleName()
        Person(1, "Ann")
        Exec("INSERT INTO provider_mstr (provider_id, last_name, first_name, delete_ind) VALUES (@p0, 'Alpha', 'Al', 'N')", Id("d", 1))
        Inquiry(1, Acme, "2025-03-01 08:00", "5", Id("d", 1))
        Dim report = RunReport(AddressOf modReportListings.MMRptEligReferral, Sub(form) Filter(form, "Number Of Encs", "Equals", "5"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Alpha, Al"}, report.Column("Referred To"))
    End Sub

End Class
