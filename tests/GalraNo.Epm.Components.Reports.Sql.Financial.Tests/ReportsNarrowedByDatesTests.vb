Imports GalraNo.Epm.Shared

' Financial reports (243), each from 129's listing through the filter screen (229) to the designer's rows (010), on
' rows of this class's practice, narrowed by dates: one charge of Dr Gamma's of 03/05/2025, created that day, on an
' encounter of Cora's billed to Acme (her plan, its first payer).
Public Class ReportsNarrowedByDatesTests
    Implements IDisposable

    Private Const Practice As String = "9586"
    Private Const Enterprise As String = "95861"
    Private Const Cora As String = "c1111111-0000-0000-0000-000000009586"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009586"
    Private Const Acme As String = "b1111111-0000-0000-0000-000000009586"
    Private Const Visit As String = "e1111111-0000-0000-0000-000000009586"
    Private Const Charge As String = "f1111111-0000-0000-0000-000000009586"
    Private Const Plan As String = "d1111111-0000-0000-0000-000000009586"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '958601', 'More', 'Cora')", Enterprise, Practice, Cora)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000958601')", Enterprise, Practice, Cora)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N')", Gamma)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N')", Acme)
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, rendering_provider_id, cob1_payer_id, billable_ind) VALUES (@p0, @p1, 958601, 'B', @p2, '2025-03-05 09:00', @p3, @p4, 'Y')",
             Visit, Practice, Cora, UCase(Gamma), New Guid(Acme))
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, service_item_id, cpt4_code_id, quantity, amt, pat_amt, cob1_amt, begin_date_of_service, closing_date, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 'OV1', '99213', 1, 100, 40, 60, '20250305', '20250305', '20250305', 'U')",
             New Guid(Charge), Practice, New Guid(Visit), New Guid(Cora), New Guid(Gamma))
        ' Cora's plan with Acme, the encounter's first payer (the aging's charge inserts join it by its cob).
        Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, 'Acme Health', '1', @p3, 'Y', 'POL9586')", Plan, Cora, Acme, Practice)
        Exec("INSERT INTO encounter_payer (practice_id, enc_id, person_payer_id, payer_id, insured_person_id, person_id, cob) VALUES (@p0, @p1, @p2, @p3, @p4, @p4, 1)", Practice, Visit, Plan, Acme, Cora)
        ' The practice's payer, as the anesthesia contractual analysis joins it.
        Exec("INSERT INTO practice_payers (practice_id, payer_id) VALUES (@p0, @p1)", Practice, Acme)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"provider_practice_payers", "practice_payers", "encounter_payer", "person_payer", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Gamma)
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

    Private Shared Sub March(ByVal filter As Form)
        DateRange(filter, 0, "03/01/2025", "03/31/2025")
    End Sub

    ' Monthly SIM amount as 129's menu entry starts it: the report under its title, the one service item of the
    ' charge of March with its amount.
    <Fact>
    Public Sub MonthlySIMAmountFromTheMenu()
        Dim report = RunReport(Sub() CType(New MITAREXShared(), INGEPMCShared).MMRptMonthlySIMAmountTransactions(), AddressOf March)
        Assert.Empty(report.Messages)
        Assert.Contains("Service Item Summary With Extended Amt And Transactions", report.Header)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Ext Amt")))
    End Sub

    ' The activity detail and the anesthesia contractual analysis, the charge created in March: its row, with no box
    ' of the filter screen.
    <Fact>
    Public Sub ActivityDetailAndAnesthesiaContractualAnalysisNarrowedByCreateDates()
        For Each listing In {CType(AddressOf modReportListings.MMRptActivityDetail, Action), CType(AddressOf modReportListings.MMRptAnesContractualAnalysis, Action)}
            Dim report = RunReport(listing, AddressOf March)
            Assert.Empty(report.Messages)
            Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) = "OV1")
            Assert.Equal("$100.00", row(report.Columns.IndexOf("Chg Amt")))
            Assert.Equal("More, Cora", row(report.Columns.IndexOf("Name")))
        Next
    End Sub

    ' Insurance aging from its listing as of 03/31/2025 (its process date, to which its ages run): the charge Acme
    ' owes, 26 days old, in the first bucket with its amount, and no box of the filter screen (its sliding fee detail
    ' tab, kind 72) or of the run (the invoice step's aging dates); a charge closed in April is not listed.
    <Fact>
    Public Sub InsuranceAgingAsOfAProcessDate()
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, service_item_id, quantity, amt, pat_amt, cob1_amt, begin_date_of_service, closing_date, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 'OV2', 1, 80, 0, 80, '20250410', '20250410', '20250410', 'U')",
             New Guid("f2222222-0000-0000-0000-000000009586"), Practice, New Guid(Visit), New Guid(Cora), New Guid(Gamma))
        Dim report = RunReport(AddressOf modReportListings.MMRptInsuranceAgingAnalysis,
                               Sub(filter)
                                   Dim cbo As Object = CObj(filter).cboFilterSingleDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   CObj(filter).txtSingleDate(0S).CtlText = "03/31/2025"
                               End Sub)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Sv It")) <> "")
        Assert.Equal({"OV1", "More, Cora", "1", "$100.00", "$100.00"},
                     {"Sv It", "Pat Name", "COB", "0-30", "Ln Itm Amt"}.Select(Function(c) row(report.Columns.IndexOf(c))))
    End Sub

    ' The activity detail with its Provider # column, the charge at a location where Dr Gamma has a number for Acme (the
    ' encounter's first payer) and a default one: Acme's number.
    <Fact>
    Public Sub ActivityDetailProviderNumberForTheFirstPayer()
        Dim location = New Guid("a9999999-0000-0000-0000-000000009586")
        Exec("UPDATE charges SET location_id = @p0 WHERE practice_id = @p1", location, Practice)
        Exec("INSERT INTO provider_practice_payers (provider_id, practice_id, location_id, payer_id, provider_nbr, default_payer_ind) VALUES (@p0, @p1, @p2, @p3, 'ACME77', 'N'), (@p0, @p1, @p2, NULL, 'DEF11', 'Y')",
             New Guid(Gamma), Practice, location, New Guid(Acme))
        Dim report = RunReport(AddressOf modReportListings.MMRptActivityDetail,
                               Sub(filter)
                                   March(filter)
                                   Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                                   For i As Integer = 0 To CInt(columns.ListCount) - 1
                                       If CStr(columns.TextMatrix(i, 3)) = "Provider #" Then columns.Checked(i) = True
                                   Next
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"ACME77"}, report.Column("Provider #").Where(Function(v) v <> "").ToArray())
    End Sub

End Class
