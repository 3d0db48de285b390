Imports GalraNo.Epm.Shared

' Insurance aging (243) from 129's listing narrowed by a payer picked on its Payer tab, whose id has
' letters and is held in lower case on the encounter's payers (the pick reaches the filter in capitals, as SQL Server
' gives ids): Cora's charge billed to Acme, not Dan's billed to Best.
Public Class InsuranceAgingPickedPayerTests
    Implements IDisposable

    Private Const Practice As String = "9661"
    Private Const Enterprise As String = "96611"
    Private Const Acme As String = "b1111111-bbbb-0000-0000-000000009661"
    Private Const Best As String = "b2222222-bbbb-0000-0000-000000009661"

    Public Sub New()
        Clean()
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        For Each p In {New String() {"1", "Cora", Acme, "OV1"}, New String() {"2", "Dan", Best, "OV2"}}
            Dim id = Function(c As String) c & New String(p(0)(0), 7) & "-0000-0000-0000-000000009661"
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '966101', 'Payer', @p3)", Enterprise, Practice, id("c"), p(1))
            Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000966101')", Enterprise, Practice, id("c"))
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, cob1_payer_id, billable_ind) VALUES (@p0, @p1, @p2, 'B', @p3, '2025-03-05 09:00', @p4, 'Y')",
                 id("e"), Practice, 966100 + CInt(p(0)), id("c"), New Guid(p(2)))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, quantity, amt, pat_amt, cob1_amt, begin_date_of_service, closing_date, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 1, 100, 0, 100, '20250305', '20250305', '20250305', 'U')",
                 New Guid(id("f")), Practice, New Guid(id("e")), New Guid(id("c")), p(3))
            Exec("INSERT INTO person_payer (person_payer_id, person_id, payer_id, payer_name, cob, practice_id, active_ind, policy_nbr) VALUES (@p0, @p1, @p2, @p3, '1', @p4, 'Y', 'POL9661')", id("d"), id("c"), p(2), p(1), Practice)
            Exec("INSERT INTO encounter_payer (practice_id, enc_id, person_payer_id, payer_id, insured_person_id, person_id, cob) VALUES (@p0, @p1, @p2, @p3, @p4, @p4, 1)", Practice, id("e"), id("d"), p(2), id("c"))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"encounter_payer", "person_payer", "charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    <Fact>
    Public Sub InsuranceAgingNarrowedByAPickedPayer()
        Dim report = RunReport(AddressOf modReportListings.MMRptInsuranceAgingAnalysis,
                               Sub(filter)
                                   Dim cbo As Object = CObj(filter).cboFilterSingleDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   CObj(filter).txtSingleDate(0S).CtlText = "03/31/2025"
                                   Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
                                   Dim payers As Object = tables.Cast(Of Object)().Single(Function(t) t IsNot Nothing AndAlso CInt(CObj(t).TempTblType) = 13)
                                   CObj(CObj(filter).cmdDrill(CShort(CInt(payers.TempTblFilterIndex) - 1))).PerformClick()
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
        Assert.Equal({"OV1"}, report.Column("Sv It").Where(Function(v) v <> "").ToArray())
    End Sub

End Class
