Imports GalraNo.Epm.Shared

' The encounters listing (243) from 129's listing, encounters of March 2025, narrowed by a location or
' a referring provider picked on its tab, whose id has letters and is held in lower case on the encounter (the pick
' reaches the filter in capitals, as SQL Server gives ids): Cora's encounter at North referred by Dr Ames, not Dan's at
' South referred by Dr Berg.
Public Class EncountersPickedLocationTests
    Implements IDisposable

    Private Const Practice As String = "9667"
    Private Const Enterprise As String = "96671"
    Private Const North As String = "a1111111-aaaa-0000-0000-000000009667"
    Private Const South As String = "a2222222-aaaa-0000-0000-000000009667"
    Private Const Ames As String = "d1111111-dddd-0000-0000-000000009667"
    Private Const Berg As String = "d2222222-dddd-0000-0000-000000009667"

    Public Sub New()
        Clean()
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES (@p0, 'North Clinic', 'N'), (@p1, 'South Clinic', 'N')", North, South)
        Exec("INSERT INTO practice_location_xref (practice_id, location_id) VALUES (@p0, @p1), (@p0, @p2)", Practice, North, South)
        Exec("INSERT INTO provider_mstr (provider_id, description, last_name, first_name, delete_ind, provider_type_referring_ind) VALUES (@p0, 'Dr Ames', 'Ames', 'Al', 'N', 'Y'), (@p1, 'Dr Berg', 'Berg', 'Bo', 'N', 'Y')", Ames, Berg)
        For Each p In {New String() {"1", "Cora", North, Ames}, New String() {"2", "Dan", South, Berg}}
            Dim id = Function(c As String) c & New String(p(0)(0), 7) & "-0000-0000-0000-000000009667"
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '966701', 'Place', @p3)", Enterprise, Practice, id("c"), p(1))
            Exec("INSERT INTO patient (enterprise_id, practice_id, person_id, med_rec_nbr) VALUES (@p0, @p1, @p2, '000000966701')", Enterprise, Practice, id("c"))
            Exec("INSERT INTO patient_encounter (enc_id, practice_id, enc_nbr, enc_status, person_id, billable_timestamp, location_id, refer_provider_id, billable_ind) VALUES (@p0, @p1, @p2, 'B', @p3, '2025-03-05 09:00', @p4, @p5, 'Y')",
                 id("e"), Practice, 966700 + CInt(p(0)), id("c"), p(2), p(3))
        Next
        ' The Locations tab shows for a practice of more than one location to a user with the listing's right (130).
        Exec("INSERT INTO gperms (group_id, seqno, info) VALUES (@p0, 1, repeat('_', 250))", CInt(Practice))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"patient_encounter", "patient", "person", "practice_location_xref"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM location_mstr WHERE location_id IN (@p0, @p1)", North, South)
        Exec("DELETE FROM provider_mstr WHERE provider_id IN (@p0, @p1)", Ames, Berg)
        Exec("DELETE FROM gperms WHERE group_id = @p0", CInt(Practice))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Runs the encounters listing of March 2025 with the item <paramref name="id"/> picked on the tab of that type.</summary>
    Private Shared Function Encounters(ByVal tabType As Integer, ByVal id As String) As String()
        Dim report = RunReport(Sub() modReportListings.MMRptEncounters("Encounters Listing", "('B')", 1),
                               Sub(filter)
                                   Dim f As Object = filter
                                   Dim cbo As Object = f.cboFilterDate(0S)
                                   For j As Integer = 0 To CInt(cbo.ListCount) - 1
                                       If CStr(cbo.List(j).Text) = "Custom Date" Then cbo.ListIndex = j
                                   Next
                                   f.txtFilterStartDate(0S).CtlText = "03/01/2025"
                                   f.txtFilterEndDate(0S).CtlText = "03/31/2025"
                                   Dim tables = CType(filter.GetType().GetField("macTempTbls", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(filter), Array)
                                   Dim tab As Object = tables.Cast(Of Object)().Single(Function(t) t IsNot Nothing AndAlso CInt(CObj(t).TempTblType) = tabType)
                                   CObj(f.cmdDrill(CShort(CInt(tab.TempTblFilterIndex) - 1))).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           ' The row set last is the list's active row, which counts as picked: the pick is set last.
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                           Next
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               If LCase(CStr(items.TextMatrix(i, 0))) = id Then items.Selected(i) = True
                                           Next
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Return report.Column("Encounter").Where(Function(v) v <> "").ToArray()
    End Function

    ' A location (tab 12) and a referring provider (tab 18, 134's referring providers' table).
    <Theory>
    <InlineData(12, North)>
    <InlineData(18, Ames)>
    Public Sub EncountersNarrowedByAPickedItem(ByVal tabType As Integer, ByVal id As String)
        Assert.Equal({"966701"}, Encounters(tabType, id))
    End Sub

End Class
