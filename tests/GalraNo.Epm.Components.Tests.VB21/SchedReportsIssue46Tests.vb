Imports GalraNo.Epm.Shared

' The resource listing (219) from 129's listing through the filter screen (229) to the designer's rows (010): a
' resource picked on its list tab through 144's search screen and a column's own filter narrow the rows.
Public Class SchedReportsIssue46Tests
    Implements IDisposable

    Private Const Practice As String = "9471"
    Private Const Enterprise As String = "94701"

    Public Sub New()
        Clean()
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a1111111-0000-0000-0000-000000009471', 'Exam Room 1', 'Room', 'First floor', 15)", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a2222222-0000-0000-0000-000000009471', 'Exam Room 2', 'Room', 'Second floor', 15)", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a3333333-0000-0000-0000-000000009471', 'Dr Keller', 'Provider', 'Mornings', 20)", Practice)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM resources WHERE practice_id = @p0", Practice)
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

End Class
