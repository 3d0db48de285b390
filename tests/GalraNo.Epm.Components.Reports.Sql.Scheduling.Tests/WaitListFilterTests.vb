Imports GalraNo.Epm.Shared

' The appointment wait list (219) from 129's listing through the filter screen (229) to the designer's rows (010): the
' entries of the begin date range set, of the resource picked on the Resources tab (144's search) and of a column's own
' filter, each in its columns: the patient's city, state and zip and day phone with its extension joined by the EPM
' database object (170), dates and times formatted.
Public Class WaitListFilterTests
    Implements IDisposable

    Private Const Practice As String = "9492"
    Private Const Enterprise As String = "94902"
    Private Const Keller As String = "a1111111-0000-0000-0000-000000009492"
    Private Const Lane As String = "a2222222-0000-0000-0000-000000009492"

    Public Sub New()
        Clean()
        Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name, city, state, zip, day_phone, day_phone_ext) VALUES " &
             "(@p0, @p1, 'c1111111-0000-0000-0000-000000009492', '949201', 'Waite', 'Wendy', 'Springfield', 'IL', '62701', '2175551234', '12'), " &
             "(@p0, @p1, 'c2222222-0000-0000-0000-000000009492', '949202', 'Xavier', 'Xena', 'Peoria', 'IL', '61602', '3095550000', NULL)", Enterprise, Practice)
        Exec("INSERT INTO events (practice_id, event_id, event) VALUES (@p0, 'e1111111-0000-0000-0000-000000009492', 'Physical')", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description) VALUES (@p0, @p1, 'Dr Keller'), (@p0, @p2, 'Dr Lane')", Practice, Keller, Lane)
        Exec("INSERT INTO location_mstr (location_id, location_name, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009492', 'Main Office', 'N')")
        For Each appt In {"d1111111", "d2222222"}
            Exec("INSERT INTO appointments (appt_id, person_id, practice_id, appt_date, begintime, endtime, event_id, location_id, appt_kept_ind, cancel_ind, delete_ind) VALUES (@p0, 'c1111111-0000-0000-0000-000000009492', @p1, '20250305', '0900', '0930', 'e1111111-0000-0000-0000-000000009492', 'b1111111-0000-0000-0000-000000009492', 'N', 'N', 'N')", appt & "-0000-0000-0000-000000009492", Practice)
        Next
        ' Entry 1 is the one the filters leave: entry 2 begins after the range, entry 3 waits for the other resource and
        ' entry 4 is another patient's.
        For Each w In {New Object() {"f1111111", "c1111111", Keller, "20250301"}, New Object() {"f2222222", "c1111111", Keller, "20250601"},
                       New Object() {"f3333333", "c1111111", Lane, "20250302"}, New Object() {"f4444444", "c2222222", Keller, "20250303"}}
            Exec("INSERT INTO appointment_waitlist (practice_id, waitlist_id, person_id, event_id, resource_id, begindate, enddate, begintime, endtime, duration, status, delete_ind, interim_appt_id, final_appt_id, created_by, create_timestamp) " &
                 "VALUES (@p0, @p1, @p2, 'e1111111-0000-0000-0000-000000009492', @p3, @p4, '20251231', '0900', '1000', 30, 'O', 'N', 'd1111111-0000-0000-0000-000000009492', 'd2222222-0000-0000-0000-000000009492', 9492, '2025-02-01 10:00')",
                 Practice, w(0) & "-0000-0000-0000-000000009492", w(1) & "-0000-0000-0000-000000009492", w(2), w(3))
        Next
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"appointment_waitlist", "appointments", "events", "resources", "person"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
        Exec("DELETE FROM location_mstr WHERE location_id = 'b1111111-0000-0000-0000-000000009492'")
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

    ' Begin dates in March 2025, the resource Dr Keller picked on the Resources tab and "Per Nbr Equals 949201" leave the
    ' first entry, with the patient's city, state and zip and day phone joined and its dates and times formatted.
    <Fact>
    Public Sub WaitListNarrowedByDatesAPickedResourceAndAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptWaitListMstr,
                               Sub(filter)
                                   AllColumns(filter)
                                   DateRange(filter, 0, "03/01/2025", "03/31/2025")
                                   ColumnFilter(filter, "Per Nbr", "Equals", "949201")
                                   CObj(CObj(filter).cmdDrill(0S)).PerformClick()
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           Dim keller As Integer = -1
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               items.Selected(i) = False
                                               If CStr(items.TextMatrix(i, 1)) = "Dr Keller" Then keller = i
                                           Next
                                           items.Selected(keller) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"F1111111-0000-0000-0000-000000009492"}, report.Column("Waitlist ID"))
        Assert.Equal({"Dr Keller"}, report.Column("Res Name"))
        Assert.Equal({"Springfield, IL 62701"}, report.Column("City, State Zip"))
        Assert.Equal({"2175551234 x12"}, report.Column("Day Phone"))
        Assert.Equal({"03/01/2025"}, report.Column("Begin Dt"))
        Assert.Equal({"9:00 A"}, report.Column("Beg Tm"))
    End Sub

End Class
