Imports GalraNo.Epm.Shared

' The activity detail (243) from 129's listing narrowed by a payer picked on its Payer tab, whose id
' has letters and is held in lower case (the pick reaches the filter in capitals, as SQL Server gives ids): Cora's
' charge of March on her visit billed to Acme, not Dan's billed to Best.
Public Class ActivityDetailPickedPayerTests
    Implements IDisposable

    Private Const Practice As String = "9660"
    Private Const Enterprise As String = "96601"
    Private Const Acme As String = "b1111111-bbbb-0000-0000-000000009660"
    Private Const Best As String = "b2222222-bbbb-0000-0000-000000009660"

    Public Sub New()
        Clean()
        Exec("INSERT INTO payer_mstr (payer_id, payer_name, delete_ind) VALUES (@p0, 'Acme Health', 'N'), (@p1, 'Best Care', 'N')", Acme, Best)
        For Each p In {New String() {"1", "Cora", Acme, "OV1"}, New String() {"2", "Dan", Best, "OV2"}}
            Dim person = "c" & New String(p(0)(0), 7) & "-0000-0000-0000-000000009660"
            Dim visit = "e" & New String(p(0)(0), 7) & "-0000-0000-0000-000000009660"
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '966001', 'Payer', @p3)", Enterprise, Practice, person, p(1))
            Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000966001')", Enterprise, Practice, person)
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, cob1_payer_id, billable_ind) VALUES (@p0, @p1, @p2, 'B', @p3, '2025-03-05 09:00', @p4, 'Y')",
                 visit, Practice, 966000 + CInt(p(0)), person, New Guid(p(2)))
            Exec("INSERT INTO charges (charge_id, practice_id, source_id, source_type, person_id, service_item_id, quantity, amt, pat_amt, cob1_amt, begin_date_of_service, closing_date, create_timestamp, status) VALUES (@p0, @p1, @p2, 'V', @p3, @p4, 1, 100, 40, 60, '20250305', '20250305', '20250305', 'U')",
                 New Guid("f" & New String(p(0)(0), 7) & "-0000-0000-0000-000000009660"), Practice, New Guid(visit), New Guid(person), p(3))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"charges", "patient_encounter", "patient", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM payer_mstr WHERE payer_id IN (@p0, @p1)", Acme, Best)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    <Fact>
    Public Sub ActivityDetailNarrowedByAPickedPayer()
        Dim report = RunReport(AddressOf modReportListings.MMRptActivityDetail,
                               Sub(filter)
                                   Dim f As Object = filter
                                   Dim cbo As Object = f.cboFilterDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   f.txtFilterStartDate(0S).CtlText = "03/01/2025"
                                   f.txtFilterEndDate(0S).CtlText = "03/31/2025"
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
