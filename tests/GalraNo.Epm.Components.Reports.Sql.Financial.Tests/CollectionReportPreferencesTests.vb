Imports GalraNo.Epm.Shared

' The collection list and the encounters listing (243) as the report listings (129) offer them, with the practice
' preferences they read by 267's PreferenceKeyID: the billing-collections captions (practice_ud), the
' follow-up filters' financial classes and the encounter's financial and eligibility information links.
Public Class CollectionReportPreferencesTests
    Implements IDisposable

    Private Const Practice As String = "9465"
    Private Const Enterprise As String = "94605"

    Public Sub New()
        Session(Practice, Enterprise)
        Exec("DELETE FROM practice_ud WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO practice_ud (practice_id, ud_billing_collections1) VALUES (@p0, 'Collector')", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DELETE FROM practice_ud WHERE practice_id = @p0", Practice)
        EndSession(Practice, Enterprise)
    End Sub

    Private Shared Function PreferenceBoxes(ByVal report As ReportPage) As List(Of String)
        Return report.Messages.Where(Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error")).ToList()
    End Function

    ' The collection list is built from its preferences and reaches its filter screen, with no preference box.
    <Fact>
    Public Sub CollectionListReachesItsFilterWithNoPreferenceBox()
        Dim report = RunReport(AddressOf modReportListings.MMRptCollectionList, Sub(filter)
                                                                                  End Sub)
        Assert.Empty(PreferenceBoxes(report))
        Assert.True(report.FilterShown, String.Join(" | ", report.Messages))
    End Sub

    ' The encounters listing reads the practice's preferences with no preference box.
    <Fact>
    Public Sub EncountersListingReadsItsPreferencesWithNoPreferenceBox()
        Dim report = RunReport(Sub() modReportListings.MMRptEncounters("Encounters Listing", "", 1), Sub(filter)
                                                                                                   End Sub)
        Assert.Empty(PreferenceBoxes(report))
    End Sub

End Class
