Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer's rows (010): the referral
' listing narrowed by its effective date range, a payer picked on the Payers tab (144's report search) and a column's
' own filter; it lists referrals (referral_ind "Y") only.
Public Class ReferralAndAuthorizationListingTests
    Implements IDisposable

    Private Const Practice As String = "9497"
    Private Const Enterprise As String = "94907"
    Private Const Acme As String = "a1111111-0000-0000-0000-000000009497"
    Private Const Best As String = "a2222222-0000-0000-0000-000000009497"
    Private Const Doc As String = "d1111111-0000-0000-0000-000000009497"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Doc', 'Doc', 'Dan', 'N')", Doc)
    End Sub

    Private Sub Clean()
        For Each table In {"authorizations", "auth_cpt4", "charges", "encounter_payer", "patient_encounter", "person_payer", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", Doc)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    Private Shared Function Id(ByVal letter As String, ByVal n As Integer) As String
        Return letter & New String(CChar(CStr(n)), 7) & "-0000-0000-0000-000000009497"
    End Function

    ''' <summary>A patient with that payer and a referral (referral "Y") or authorization ("N") of it from that day for so many encounters.</summary>
    Private Sub Authorization(ByVal n As Integer, ByVal first As String, ByVal payer As String, ByVal start As String, ByVal encounters As Integer, ByVal referral As String)
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, @p3, 'Patient', @p4)", Enterprise, Practice, Id("c", n), "94970" & n, first)
        Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, practice_id) VALUES (@p0, @p1, @p2, @p3, @p4)", Id("b", n), Id("c", n), payer, If(payer = Acme, "Acme Health", "Best Care"), Practice)
        Exec("INSERT INTO authorizations (practice_id, auth_code_id, person_id, insured_person_id, person_payer_id, payer_id, provider_id, auth_code, description, start_date, end_date, encounters, referral_ind, created_by, create_timestamp) " &
             "VALUES (@p0, @p1, @p2, @p2, @p3, @p4, @p5, 'REF' || @p1, 'Cardiology', @p6, '20251231', @p7, @p8, @p9, '2025-01-02 08:00')",
             Practice, Id("e", n), Id("c", n), Id("b", n), payer, Doc, start, encounters, referral, CInt(Practice))
        Exec("INSERT INTO auth_cpt4 (auth_code_id, practice_id, from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units) VALUES (@p0, @p1, '99201', '99215', @p2, 10)", Id("e", n), Practice, Doc)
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

    ''' <summary>
    ''' Runs the listing with every column, the effective date range of 2025, Acme picked on the Payers tab (the second
    ''' list tab's button) and "Enc Equals 5".
    ''' </summary>
    Private Shared Function Run(ByVal listing As Action) As ReportPage
        Return RunReport(listing,
                         Sub(filter)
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
                             ColumnFilter(filter, "Enc", "Equals", "5")
                             CObj(f.cmdDrill(1S)).PerformClick()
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
    End Function

    ' Referrals: Ann's 2025 Acme referral for 5 encounters is listed; not Ben's of 2024, Cy's of Best Care, Dee's for 3
    ' encounters nor Eve's authorization.
    <Fact>
    Public Sub ReferralsNarrowedByDatesAPickedPayerAndAColumnsOwnFilter()
        Authorization(1, "Ann", Acme, "20250301", 5, "Y")
        Authorization(2, "Ben", Acme, "20240301", 5, "Y")
        Authorization(3, "Cy", Best, "20250401", 5, "Y")
        Authorization(4, "Dee", Acme, "20250501", 3, "Y")
        Authorization(5, "Eve", Acme, "20250501", 5, "N")
        Dim report = Run(AddressOf modReportListings.MMRptReferrals)
        Assert.Empty(report.Messages)
        Assert.Equal({"Ann Patient"}, report.Column("Pat Name"))
        Assert.Equal({"Acme Health"}, report.Column("Payer Name"))
        Assert.Equal({"03/01/2025"}, report.Column("St Dt"))
    End Sub

    ' Authorizations: Ann's 2025 Acme authorization for 5 encounters is listed; not Ben's of 2024, Cy's of Best Care,
    ' Dee's for 3 encounters nor Eve's referral.
    <Fact>
    Public Sub AuthorizationsNarrowedByDatesAPickedPayerAndAColumnsOwnFilter()
        Authorization(1, "Ann", Acme, "20250301", 5, "N")
        Authorization(2, "Ben", Acme, "20240301", 5, "N")
        Authorization(3, "Cy", Best, "20250401", 5, "N")
        Authorization(4, "Dee", Acme, "20250501", 3, "N")
        Authorization(5, "Eve", Acme, "20250501", 5, "Y")
        Dim report = Run(AddressOf modReportListings.MMRptAuthorizations)
        Assert.Empty(report.Messages)
        Assert.Equal({"Ann Patient"}, report.Column("Pat Name"))
        Assert.Equal({"Acme Health"}, report.Column("Payer Name"))
    End Sub
End Class
