Imports GalraNo.Epm.Shared

' Scheduling listings (219) from 129's listings through the filter screen (229) to the designer's rows (010): the
' resource listing narrowed by a resource picked on its list tab through 144's search screen and a column's own
' filter; the event listing (its default resources) narrowed by a column's own filter.
Public Class ResourceAndEventListingTests
    Implements IDisposable

    Private Const Practice As String = "9471"
    Private Const Enterprise As String = "94701"

    Public Sub New()
        Clean()
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a1111111-0000-0000-0000-000000009471', 'Exam Room 1', 'Room', 'First floor', 15)", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a2222222-0000-0000-0000-000000009471', 'Exam Room 2', 'Room', 'Second floor', 15)", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a3333333-0000-0000-0000-000000009471', 'Dr Keller', 'Provider', 'Mornings', 20)", Practice)
        Exec("INSERT INTO events (practice_id, event_id, event, event_short, duration, details) VALUES (@p0, 'e1111111-0000-0000-0000-000000009471', 'Physical', 'PHY', 30, 'Yearly')", Practice)
        Exec("INSERT INTO events (practice_id, event_id, event, event_short, duration, details) VALUES (@p0, 'e2222222-0000-0000-0000-000000009471', 'Flu Shot', 'FLU', 15, 'Seasonal')", Practice)
        Exec("INSERT INTO event_resource_members (practice_id, event_id, resource_id) VALUES (@p0, 'e1111111-0000-0000-0000-000000009471', 'a1111111-0000-0000-0000-000000009471')", Practice)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each table In {"resources", "events", "event_resource_members"}
            Exec("DELETE FROM " & table & " WHERE practice_id = @p0", Practice)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Sets a column's own filter on the custom filter tab: its operator by name and its value.</summary>
    Friend Shared Sub ColumnFilter(ByVal filter As Form, ByVal column As String, ByVal op As String, ByVal value As String)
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

    ' Resource listing: "Res Type Equals Room" on the custom filter tab leaves the rooms, and the one room picked on
    ' the Resources tab (144's search screen, its available resources listed as it opens) leaves that room.
    <Fact>
    Public Sub ResourceListingNarrowedByAPickedResourceAndItsType()
        Dim available As New List(Of String)
        Dim picked As New List(Of String)
        Dim report = RunReport(AddressOf modReportListings.MMRptResourceList,
                               Sub(filter)
                                   ColumnFilter(filter, "Res Type", "Equals", "Room")
                                   CObj(FilterControl(filter, "_cmdDrill_0")).PerformClick()
                                   Dim list As Object = FilterControl(filter, "_lstTempTable_0")
                                   For i As Integer = 0 To CInt(list.ListCount) - 1
                                       picked.Add(CStr(list.TextMatrix(i, 1)))
                                   Next
                               End Sub,
                               dialog:=Sub(search)
                                           Dim items As Object = UiDriver.Find(Of Control)(search, "lstAvailable")
                                           For i As Integer = 0 To CInt(items.ListCount) - 1
                                               available.Add(CStr(items.TextMatrix(i, 1)))
                                               items.Selected(i) = False
                                           Next
                                           items.Selected(available.IndexOf("Exam Room 1")) = True
                                           CObj(UiDriver.Find(Of Control)(search, "cmdAdd")).PerformClick()
                                           UiDriver.Find(Of Button)(search, "cmdOK").PerformClick()
                                       End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"Dr Keller", "Exam Room 1", "Exam Room 2"}, available)
        Assert.Equal({"Exam Room 1"}, picked)
        Assert.Equal({"Exam Room 1"}, report.Column("Res Name"))
        Assert.Equal({"Room"}, report.Column("Res Type"))
    End Sub

    ' Event listing: the practice's events with their short name, duration and default resource; "Shrt Equals PHY"
    ' leaves the physical.
    <Fact>
    Public Sub EventListingNarrowedByAColumnsOwnFilter()
        Dim report = RunReport(AddressOf modReportListings.MMRptEventList, Sub(filter) ColumnFilter(filter, "Shrt", "Equals", "PHY"))
        Assert.Empty(report.Messages)
        Assert.Equal({"Physical"}, report.Column("Event"))
        Assert.Equal({"30"}, report.Column("Dur"))
        Assert.Equal({"Yearly"}, report.Column("Details"))
        Assert.Equal({"Exam Room 1"}, report.Column("Def Res"))
    End Sub

End Class
