Imports GalraNo.Epm.Shared

' The tasks report (082) as the report listings (129) offer it, with the practice preference it reads by 267's
' PreferenceKeyID: the medical record number format (MedMgrAcctCaption, practice_defaults.def_req_mr_nbr).
Public Class TasksReportPreferenceTests
    Implements IDisposable

    Private Const Practice As String = "9464"
    Private Const Enterprise As String = "94604"

    Public Sub New()
        Session(Practice, Enterprise)
        Exec("DELETE FROM practice_defaults WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO practice_defaults (practice_id, def_req_mr_nbr) VALUES (@p0, 'C')", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DELETE FROM practice_defaults WHERE practice_id = @p0", Practice)
        EndSession(Practice, Enterprise)
    End Sub

    ' The tasks report runs from its listing through its filter screen to the designer, which shows it, with no
    ' preference box.
    <Fact>
    Public Sub TasksReportRunsWithNoPreferenceBox()
        Dim report = RunReport(Sub() modReportListings.MMRptTasks("Tasks"), Sub(filter)
                                                                             End Sub)
        Assert.DoesNotContain(report.Messages, Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error"))
        Assert.True(report.Designer IsNot Nothing, String.Join(" | ", report.Messages))
        Assert.Contains("Tasks", report.Header)
    End Sub

End Class
