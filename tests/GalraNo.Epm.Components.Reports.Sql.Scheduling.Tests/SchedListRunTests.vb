Imports GalraNo.Epm.Shared

' The scheduling master-file listings (219) as the report listings (129) offer them: the classification and the
' category listing, each run from its listing through the filter screen (229, OK as it opens) to the designer (010).
Public Class SchedListRunTests
    Implements IDisposable

    Private Const Practice As String = "9461"
    Private Const Enterprise As String = "94601"
    ' A practice that the session is not signed on for: its rows stay off the reports.
    Private Const Other As String = "9462"

    Public Sub New()
        Clean()
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type) VALUES (@p0, 'a1111111-0000-0000-0000-000000009461', 'Exam Room 2', 'Room')", Practice)
        Exec("INSERT INTO resources (practice_id, resource_id, description, resource_type) VALUES (@p0, 'a2222222-0000-0000-0000-000000009461', 'Exam Room 3', 'Room')", Practice)
        Exec("INSERT INTO classifications (practice_id, class_id, description, details) VALUES (@p0, 'c1111111-0000-0000-0000-000000009461', 'Rooms', 'Exam rooms')", Practice)
        Exec("INSERT INTO classifications (practice_id, class_id, description, details) VALUES (@p0, 'c2222222-0000-0000-0000-000000009461', 'Labs', 'No members yet')", Practice)
        Exec("INSERT INTO classifications (practice_id, class_id, description, details) VALUES (@p0, 'c3333333-0000-0000-0000-000000009462', 'Other Rooms', '')", Other)
        Exec("INSERT INTO class_members (practice_id, resource_id, class_id) VALUES (@p0, 'a1111111-0000-0000-0000-000000009461', 'c1111111-0000-0000-0000-000000009461')", Practice)
        Exec("INSERT INTO class_members (practice_id, resource_id, class_id) VALUES (@p0, 'a2222222-0000-0000-0000-000000009461', 'c1111111-0000-0000-0000-000000009461')", Practice)
        Exec("INSERT INTO events (practice_id, event_id, event) VALUES (@p0, 'e1111111-0000-0000-0000-000000009461', 'Physical')", Practice)
        Exec("INSERT INTO events (practice_id, event_id, event) VALUES (@p0, 'e2222222-0000-0000-0000-000000009461', 'Flu Shot')", Practice)
        Exec("INSERT INTO categories (practice_id, category_id, category) VALUES (@p0, 'f1111111-0000-0000-0000-000000009461', 'Adult Visits')", Practice)
        Exec("INSERT INTO categories (practice_id, category_id, category) VALUES (@p0, 'f2222222-0000-0000-0000-000000009461', 'Vaccines')", Practice)
        Exec("INSERT INTO categories (practice_id, category_id, category) VALUES (@p0, 'f3333333-0000-0000-0000-000000009461', 'Telehealth')", Practice)
        Exec("INSERT INTO categories (practice_id, category_id, category) VALUES (@p0, 'f4444444-0000-0000-0000-000000009462', 'Other Visits')", Other)
        Exec("INSERT INTO category_members (practice_id, category_id, event_id) VALUES (@p0, 'f1111111-0000-0000-0000-000000009461', 'e1111111-0000-0000-0000-000000009461')", Practice)
        Exec("INSERT INTO category_members (practice_id, category_id, event_id) VALUES (@p0, 'f2222222-0000-0000-0000-000000009461', 'e2222222-0000-0000-0000-000000009461')", Practice)
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        For Each t In {"resources", "classifications", "class_members", "events", "categories", "category_members"}
            Exec("DELETE FROM " & t & " WHERE practice_id IN (@p0, @p1)", Practice, Other)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Classification listing: each of the practice's classifications by name with its details, its member resources
    ' on the lines under it (one with none keeps its line).
    <Fact>
    Public Sub ClassificationListingShowsEachClassWithItsResources()
        Dim report = RunReport(AddressOf modReportListings.MMRptClassificationList, Sub(filter)
                                                                                     End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Classification Listing", report.Header)
        Assert.Equal({"Labs", "Rooms", ""}, report.Column("Classification"))
        Assert.Equal({"No members yet", "Exam rooms", ""}, report.Column("Details"))
        Assert.Equal({"", "Exam Room 2", "Exam Room 3"}, report.Column("Member Resources"))
    End Sub

    ' Category listing: each of the practice's categories by name with its member events (one with none keeps its line).
    <Fact>
    Public Sub CategoryListingShowsEachCategoryWithItsEvents()
        Dim report = RunReport(AddressOf modReportListings.MMRptCategoryList, Sub(filter)
                                                                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Category Listing", report.Header)
        Assert.Equal({"Adult Visits", "Telehealth", "Vaccines"}, report.Column("Category"))
        Assert.Equal({"Physical", "", "Flu Shot"}, report.Column("Member Events"))
    End Sub

End Class
