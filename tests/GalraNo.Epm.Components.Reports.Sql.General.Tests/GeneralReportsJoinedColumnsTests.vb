Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer's rows (010), with the
' columns that the EPM database object (170) joins from several selected ones: the downtime listing narrowed by its
' create date range, a rendering provider picked on its tab (144's report search) and a column's own filter; the bad
' address, address change and person employer listings with their city, state and zip and phones with extensions; the
' data maintenance report's billed encounters without an accepted, unpaid claim.
Public Class GeneralReportsJoinedColumnsTests
    Implements IDisposable

    Private Const Practice As String = "9494"
    Private Const Enterprise As String = "94904"
    Private Const Alpha As String = "a1111111-0000-0000-0000-000000009494"
    Private Const Beta As String = "a2222222-0000-0000-0000-000000009494"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM claim_requests WHERE claim_id IN (SELECT claim_id FROM claims WHERE practice_id = @p0)", Practice)
        For Each table In {"claims", "encounter_payer", "charges", "patient_encounter", "patient", "bad_address", "address_changes"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM person_employers WHERE employer_id IN ('b1111111-0000-0000-0000-000000009494', 'b2222222-0000-0000-0000-000000009494')")
        Exec("DELETE FROM employer_mstr WHERE employer_id IN ('b1111111-0000-0000-0000-000000009494', 'b2222222-0000-0000-0000-000000009494')")
        Exec("DELETE FROM user_mstr WHERE user_id = 94941")
        Exec("DELETE FROM person_association_xref WHERE association_id = 'a9999999-0000-0000-0000-000000009494'")
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Alpha, Beta)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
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
                Dim box As Object = CallByName(f, "txtCustom" & StrConv(custom(2, i), VbStrConv.ProperCase), CallType.Get)
                box(CShort(custom(1, i))).Text = value
                Return
            End If
        Next
        Throw New InvalidOperationException("No custom filter for " & column)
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

    ''' <summary>Ticks every column of the filter screen's column list.</summary>
    Private Shared Sub AllColumns(ByVal filter As Form)
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            columns.Checked(i) = True
        Next
    End Sub

    ''' <summary>A patient of the practice made on that day, with a billed encounter and a charge by that provider.</summary>
    Private Sub Patient(ByVal n As Integer, ByVal first As String, ByVal last As String, ByVal created As String, ByVal provider As String, ByVal ssn As String)
        Dim person = New Guid("c" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009494")
        Dim encounter = New Guid("e" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009494")
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name, ssn, city, state, zip, day_phone, day_phone_ext, create_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, 'Springfield', 'IL', '62701', '2175551234', '12', @p7)",
             Enterprise, Practice, person, "94940" & n, last, first, ssn, DateTime.Parse(created))
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr, create_timestamp) VALUES (@p0, @p1, @p2, @p3, @p4)", Enterprise, Practice, person, "00000094940" & n, DateTime.Parse(created))
        Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp) VALUES (@p0, @p1, @p2, 'U', @p3, '2025-03-05 09:00')", encounter, Practice, 94940 + n, person)
        Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, amt, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 100, 'U')",
             New Guid("f" & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009494"), Practice, encounter, person, New Guid(provider))
    End Sub

    ' Downtime listing: patients created in 2025 (Otto, 2024, is not), treated by Dr Alpha picked on the Rendering Phys
    ' tab (Bea is Dr Beta's) and with "SSN Equals 123456789" (not Carl's) leave Dana, her city, state and zip and day
    ' phone joined from their columns.
    <Fact>
    Public Sub DowntimeListingNarrowedByDatesAPickedProviderAndAColumnsOwnFilter()
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Alpha', 'Alpha', 'Al', 'N'), (@p1, 'Dr Beta', 'Beta', 'Bo', 'N')", Alpha, Beta)
        Patient(1, "Dana", "Down", "2025-03-01 09:00", Alpha, "123456789")
        Patient(2, "Otto", "Other", "2024-06-01 09:00", Alpha, "123456789")
        Patient(3, "Bea", "Bright", "2025-03-01 09:00", Beta, "123456789")
        Patient(4, "Carl", "Cole", "2025-03-01 09:00", Alpha, "555555555")
        Dim report = RunReport(AddressOf modReportListings.MMRptDowntime,
                               Sub(filter)
                                   AllColumns(filter)
                                   DateRange(filter, 0, "01/01/2025", "12/31/2025")
                                   ColumnFilter(filter, "SSN", "Equals", "123456789")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = Alpha Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Dana Down"}, report.Column("Pat Name"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("City, State Zip"))
        Assert.Equal({"2175551234 x12"}, report.Column("Day Phone"))
        Assert.Equal({"03/01/25"}, report.Column("Crt Dt"))
    End Sub

    ' Bad address: the addresses of the run asked for, each address's city, state and zip in one column.
    <Fact>
    Public Sub BadAddressShowsTheRunsAddressesWithTheirCityStateAndZip()
        Exec("INSERT INTO bad_address (practice_id, acct_nbr, full_name, address_line_1, city, state, zip, message, run_info, created_by, modified_by) VALUES " &
             "(@p0, 949401, 'Mail, Max', '1 Elm St', 'Springfield', 'IL', '62701', 'Undeliverable', 'run9494', 9494, 9494), " &
             "(@p0, 949402, 'Post, Pia', '2 Oak St', 'Chicago', 'IL', '60601', 'Moved', 'other9494', 9494, 9494)", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptBadAddress("run9494"), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Mail, Max"}, report.Column("Full Name"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("City, State Zip"))
    End Sub

    ' Address change: the old and the forwarding address's city, state and zip each in one column.
    <Fact>
    Public Sub AddressChangeShowsTheOldAndForwardingCityStateAndZip()
        Exec("INSERT INTO address_changes (practice_id, person_id, person_nbr, first_name, last_name, old_address_line_1, old_city, old_state, old_zip, ff_address, ff_city, ff_state, ff_zip, effective_date, run_info, created_by, modified_by) " &
             "VALUES (@p0, 'c1111111-0000-0000-0000-000000009494', '949401', 'Ann', 'Mover', '1 Elm St', 'Springfield', 'IL', '62701', '9 Pine Rd', 'Peoria', 'IL', '61602', '20250301', 'run9494', 9494, 9494)", Practice)
        Dim report = RunReport(Sub() modReportListings.MMRptAddressChange("run9494"), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Ann Mover"}, report.Column("Pat Name"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("Old City, State Zip"))
        Assert.Equal({"Peoria, IL 61602"}, report.Column("FF City, State Zip"))
    End Sub

    ' Person employer: the session association's people with their employer's city, state and zip (its country selected
    ' beside them) and the phones with their extensions.
    <Fact>
    Public Sub PersonEmployerShowsTheEmployersCityStateZipAndPhones()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009494', '949401', 'Worker', 'Wes')", Enterprise, Practice)
        Exec("INSERT INTO person_association_xref (person_id, association_id) VALUES ('c1111111-0000-0000-0000-000000009494', 'a9999999-0000-0000-0000-000000009494')")
        Exec("INSERT INTO employer_mstr (employer_id, name, phone, phone_ext, city, state, zip, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009494', 'Acme Mills', '2175554321', '77', 'Springfield', 'IL', '62701', 'N')")
        Exec("INSERT INTO person_employers (person_id, employer_id, phone, extension, primary_ind, created_by, modified_by) VALUES ('c1111111-0000-0000-0000-000000009494', 'b1111111-0000-0000-0000-000000009494', '2175550101', '5', 'Y', @p0, @p0)", CInt(Practice))
        modCommon.gcMisc.AssociationID = "a9999999-0000-0000-0000-000000009494"
        Dim report = RunReport(Sub() modReportListings.MMRptPersonEmployers(), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Wes Worker"}, report.Column("Emloyee Name"))
        Assert.Equal("Springfield, IL 62701", report.Rows.Single()(report.Columns.IndexOf("City, State Zip")))
        Assert.Equal({"2175550101 x5"}, report.Column("Emp Phone"))
        Assert.Equal({"2175554321 x77"}, report.Column("Comp Phone"))
    End Sub

    ' Person employer: a person with two employers is listed once for each, with the user who created the record and
    ' the one who last changed it.
    <Fact>
    Public Sub PersonEmployerListsEachEmployerOnceWithItsCreatorAndModifier()
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (94941, 'editor.94904', 'N', 'Editor', 'Ed')")
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009494', '949401', 'Worker', 'Wes')", Enterprise, Practice)
        Exec("INSERT INTO person_association_xref (person_id, association_id) VALUES ('c1111111-0000-0000-0000-000000009494', 'a9999999-0000-0000-0000-000000009494')")
        Exec("INSERT INTO employer_mstr (employer_id, name, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009494', 'Acme Mills', 'N'), ('b2222222-0000-0000-0000-000000009494', 'Best Foods', 'N')")
        Exec("INSERT INTO person_employers (person_id, employer_id, primary_ind, created_by, modified_by) VALUES ('c1111111-0000-0000-0000-000000009494', 'b1111111-0000-0000-0000-000000009494', 'Y', @p0, 94941), " &
             "('c1111111-0000-0000-0000-000000009494', 'b2222222-0000-0000-0000-000000009494', 'N', @p0, 94941)", CInt(Practice))
        modCommon.gcMisc.AssociationID = "a9999999-0000-0000-0000-000000009494"
        Dim report = RunReport(Sub() modReportListings.MMRptPersonEmployers(), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Y", ""}, report.Column("Prm Emp"))
        Assert.Equal({"Rita Reporter", "Rita Reporter"}, report.Column("Created By"))
        Assert.Equal({"Ed Editor", "Ed Editor"}, report.Column("Modified By"))
    End Sub

    ' Data maintenance report: a billed encounter whose primary claim is not accepted is listed to be rebilled; one with an
    ' accepted claim (claim_requests.status 'A') and no payment is not.
    <Fact>
    Public Sub DataMaintenanceListsBilledEncountersWithoutAnAcceptedClaim()
        For Each n In {"1", "2"}
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, cob1_payer_id, person_id) VALUES (@p0, @p1, @p2, 'B', 'a1111111-0000-0000-0000-000000009494', 'c1111111-0000-0000-0000-000000009494')", New Guid("e" & New String(n(0), 7) & "-0000-0000-0000-000000009494"), Practice, 949400 + CInt(n))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, proc_claim_cob1_ind, cob1_amt, status, amt) VALUES (@p0, @p1, @p2, 'V', 'Y', 80, 'U', 100)", New Guid("f" & New String(n(0), 7) & "-0000-0000-0000-000000009494"), Practice, New Guid("e" & New String(n(0), 7) & "-0000-0000-0000-000000009494"))
        Next
        Exec("INSERT INTO encounter_payer (practice_id, enc_id, person_payer_id, payer_id, insured_person_id, cob) VALUES (@p0, 'e2222222-0000-0000-0000-000000009494', 'b1111111-0000-0000-0000-000000009494', 'a1111111-0000-0000-0000-000000009494', 'c1111111-0000-0000-0000-000000009494', 1)", Practice)
        Exec("INSERT INTO claims (claim_id, practice_id, enc_id, person_payer_id) VALUES ('d1111111-0000-0000-0000-000000009494', @p0, 'e2222222-0000-0000-0000-000000009494', 'b1111111-0000-0000-0000-000000009494')", Practice)
        Exec("INSERT INTO claim_requests (claim_request_id, claim_id, status) VALUES ('d2222222-0000-0000-0000-000000009494', 'd1111111-0000-0000-0000-000000009494', 'A')")
        Dim report = RunReport(Sub() modReportListings.MMRptDataIntegrity("Data Maintenance Report"), Sub(filter) Return)
        Assert.Equal({"Encounter 949401 is potentially a billed encounter that should be in a rebill status."}, report.Column("Error Description"))
    End Sub

End Class
