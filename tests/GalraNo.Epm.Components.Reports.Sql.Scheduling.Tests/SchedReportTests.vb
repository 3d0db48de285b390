Imports GalraNo.Epm.Shared

' The scheduling reports (219) as the report listings (129) offer them: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the definition's statements on the EPM database and
' shows the rows under the report's columns and header.
Public Class SchedReportTests
    Implements IDisposable

    Private Const Practice As String = "9371"

    Public Sub New()
        Clean()
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a1111111-0000-0000-0000-000000009371', 'Exam Room 1', 'Room', 'First floor', 15)", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type, details, interval) VALUES (@p0, 'a2222222-0000-0000-0000-000000009371', 'Dr Keller', 'Provider', 'Mornings', 20)", Practice)
        Exec("INSERT INTO classifications (practice_id, class_id, description) VALUES (@p0, 'c1111111-0000-0000-0000-000000009371', 'Rooms')", Practice)
        Exec("INSERT INTO class_members (practice_id, resource_id, class_id) VALUES (@p0, 'a1111111-0000-0000-0000-000000009371', 'c1111111-0000-0000-0000-000000009371')", Practice)
        Exec("INSERT INTO resource_templates (practice_id, resource_id, seq_nbr, week_end_date) VALUES (@p0, 'a1111111-0000-0000-0000-000000009371', 0, '20261231')", Practice)
        Session(Practice, "93701")
    End Sub

    Private Sub Clean()
        For Each t In {"resources", "classifications", "class_members", "resource_templates"}
            Exec("DELETE FROM " & t & " WHERE practice_id = @p0", Practice)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "93701")
    End Sub

    ' Resource listing: the Details column is taken off on the filter screen's column list; the practice's
    ' resources come back sorted by name, each with its classification and latest template week.
    <Fact>
    Public Sub ResourceListingShowsThePracticesResources()
        Dim report = RunReport(AddressOf modReportListings.MMRptResourceList,
                         Sub(filter)
                             Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
                             For i As Integer = 0 To CInt(columns.ListCount) - 1
                                 If CStr(columns.TextMatrix(i, 3)) = "Details" Then columns.Checked(i) = False
                             Next
                         End Sub)
        Assert.Contains("Resource Listing", report.Header)
        Assert.DoesNotContain("Details", report.Columns)
        Assert.Equal({"Dr Keller", "Exam Room 1"}, report.Column("Res Name"))
        Assert.Equal({"", "Rooms"}, report.Column("Class Name"))
        Assert.Equal({"Provider", "Room"}, report.Column("Res Type"))
    End Sub

End Class
