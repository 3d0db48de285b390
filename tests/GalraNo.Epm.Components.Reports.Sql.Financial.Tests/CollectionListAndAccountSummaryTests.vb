Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' Financial reports (243) from 129's listings through the filter screen (229) to the designer's rows (010): the
' collection list's follow-up encounters of its follow-up date range, of the rendering provider picked on its tab (144's
' report search) and of a column's own filter, each in its columns (the rendering provider's name, the day phone with
' its extension and the zip beside its country joined by the EPM database object, 170); its encounter statuses are a
' required filter, whose emptiness the filter screen refuses with its own message. The account summary's accounts
' narrowed by a column's own filter. The encounters listing reads the practice's Advisor patient-responsible flag as a
' Boolean.
Public Class CollectionListAndAccountSummaryTests
    Implements IDisposable

    Private Const Practice As String = "9495"
    Private Const Enterprise As String = "94905"
    Private Const Gamma As String = "a1111111-0000-0000-0000-000000009495"
    Private Const Delta As String = "a2222222-0000-0000-0000-000000009495"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name, zip, day_phone, day_phone_ext) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009495', '949501', 'Collect', 'Cora', '62701', '2175551234', '12')", Enterprise, Practice)
        Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, 'c1111111-0000-0000-0000-000000009495', '000000949501')", Enterprise, Practice)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind) VALUES (@p0, 'Dr Gamma', 'Gamma', 'Gil', 'N'), (@p1, 'Dr Delta', 'Delta', 'Dee', 'N')", Gamma, Delta)
        ' Encounter 1 is the one the filters leave: encounter 2 is Dr Delta's, encounter 3's follow-up is in April and
        ' encounter 4 is another encounter number. The rendering provider is the id's text as the EPM writes it (upper case).
        For Each e In {New Object() {"1", "c1111111", Gamma, "20250310"}, New Object() {"2", "c1111111", Delta, "20250312"},
                       New Object() {"3", "c1111111", Gamma, "20250420"}, New Object() {"4", "c1111111", Gamma, "20250315"}}
            Dim encounter = New Guid("e" & New String(CStr(e(0))(0), 7) & "-0000-0000-0000-000000009495")
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, followup_ind, followup_date, rendering_provider_id) VALUES (@p0, @p1, @p2, 'B', @p3, '2025-03-05 09:00', 'Y', @p4, @p5)",
                 encounter, Practice, 949500 + CInt(e(0)), New Guid(CStr(e(1)) & "-0000-0000-0000-000000009495"), e(3), UCase(CStr(e(2))))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, rendering_id, amt, pat_amt, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 100, 100, 'U')",
                 New Guid("f" & New String(CStr(e(0))(0), 7) & "-0000-0000-0000-000000009495"), Practice, encounter, New Guid(CStr(e(1)) & "-0000-0000-0000-000000009495"), New Guid(CStr(e(2))))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"charges", "patient_encounter", "accounts", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Gamma, Delta)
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
                ' The screen's own box for the column's kind (its "FROM" box).
                Dim box As Object = filter.GetType().GetMethod("MMGetTextBoxControl", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(filter, New Object() {custom(2, i), CShort(custom(1, i)), "FROM"})
                box.Text = value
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

    ' Collection list: follow-ups in March 2025, Dr Gamma picked on the Rendering Phys tab and "Encounter Equals 949501"
    ' leave encounter 949501, its rendering provider, day phone and zip joined from their columns.
    <Fact>
    Public Sub CollectionListNarrowedByDatesAPickedProviderAndAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptCollectionList,
                               Sub(filter)
                                   AllColumns(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   ColumnFilter(filter, "Encounter", "Equals", "949501")
                                   CObj(CObj(filter).cmdDrill(3S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim picked As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If LCase(CStr(items.TextMatrix(i, 0))) = Gamma Then picked = i
                                           Next
                                           items.Selected(picked) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Dim encounters = report.Column("Encounter").Where(Function(v) v <> "").ToList()
        Assert.Equal({"949501"}, encounters)
        Dim row = report.Rows.First(Function(r) r(report.Columns.IndexOf("Encounter")) = "949501")
        Assert.Equal("Gil Gamma", row(report.Columns.IndexOf("Rendering")))
        Assert.Equal("2175551234 x12", row(report.Columns.IndexOf("Day Phone")))
        Assert.Equal("62701", row(report.Columns.IndexOf("Zip")))
        Assert.Equal("03/10/2025", row(report.Columns.IndexOf("Fup Dt")))
    End Sub

    ' Account summary: the practice's accounts with their guarantor's address and day phone and the balances of their
    ' encounters' charges; "Per Nbr Equals 949501" leaves Cora's account and its statement counter.
    <Fact>
    Public Sub AccountSummaryNarrowedByAColumnsOwnFilter()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, 'c2222222-0000-0000-0000-000000009495', '949502', 'Hale', 'Hal')", Enterprise, Practice)
        For Each acct In {New Object() {"1", 2}, New Object() {"2", 5}}
            Dim n = CStr(acct(0))
            Exec("INSERT INTO accounts (acct_id, guar_id, practice_id, guar_type, acct_nbr, statement_counter) VALUES (@p0, @p1, @p2, 'P', @p3, @p4)",
                 "d" & New String(n(0), 7) & "-0000-0000-0000-000000009495", "C" & New String(n(0), 7) & "-0000-0000-0000-000000009495", Practice, 949500 + CInt(n), acct(1))
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, guar_id, guar_type, billable_ind) VALUES (@p0, @p1, @p2, 'B', @p3, @p4, 'P', 'Y')",
                 New Guid("e" & New String(n(0), 6) & "9-0000-0000-0000-000000009495"), Practice, 949590 + CInt(n), New Guid("c" & New String(n(0), 7) & "-0000-0000-0000-000000009495"), "C" & New String(n(0), 7) & "-0000-0000-0000-000000009495")
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, amt, cob1_amt, pat_amt, status) VALUES (@p0, @p1, @p2, 'V', @p3, 100, 60, 40, 'U')",
                 New Guid("f" & New String(n(0), 6) & "9-0000-0000-0000-000000009495"), Practice, New Guid("e" & New String(n(0), 6) & "9-0000-0000-0000-000000009495"), New Guid("c" & New String(n(0), 7) & "-0000-0000-0000-000000009495"))
        Next
        Dim report = RunReport(AddressOf modReportListings.MMRptAccountSummary,
                               Sub(filter)
                                   AllColumns(filter)
                                   ColumnFilter(filter, "Per Nbr", "Equals", "949501")
                               End Sub)
        Assert.Empty(report.Messages)
        Dim row = report.Rows.Single(Function(r) r(report.Columns.IndexOf("Per Nbr")) <> "")
        Assert.Equal("Collect, Cora", row(report.Columns.IndexOf("Guar Name")))
        Assert.Equal("2175551234 x12", row(report.Columns.IndexOf("Day Phone")))
        Assert.Equal("$100.00", row(report.Columns.IndexOf("Acct Bal")))
        Assert.Equal("2", row(report.Columns.IndexOf("Stmt Counter")))
    End Sub

    ' Collection list: with no encounter status ticked the filter screen keeps the report from running and says why.
    <Fact>
    Public Sub CollectionListWithNoStatusGivesTheFilterScreensMessage()
        Dim report = RunReport(AddressOf modReportListings.MMRptCollectionList,
                               Sub(filter)
                                   For i As Short = 0 To 4
                                       CObj(CObj(filter).chkStatus(i)).CheckState = CheckState.Unchecked
                                   Next
                               End Sub)
        Assert.Equal({"This report requires a minimum of 1 status selected."}, report.Messages)
        Assert.Null(report.Designer)
    End Sub

    ' The encounters listing's Advisor patient-responsible flag (practice_misc.adv_patient_resp_code) reads as False until
    ' the practice sets it, and as True once it is set.
    <Fact>
    Public Sub AdvisorPatientResponsibleFlagReadsAsABoolean()
        Assert.False(CType(modCommon.gcODBC.GetPracticePref(PreferenceKeyID.mmAdvPatientRespCodeInd, False), Boolean))
        Exec("UPDATE practice_misc SET adv_patient_resp_code = 1 WHERE practice_id = @p0", Practice)
        Dim db As New GalraNo.Epm.Components.Odbc.NGEPMCDB()
        db.MMMisc = modCommon.gcMisc
        Assert.Equal(-1S, db.DBInitEnvironment())
        Assert.True(CType(db.GetPracticePref(PreferenceKeyID.mmAdvPatientRespCodeInd, False), Boolean))
    End Sub

End Class
