Imports GalraNo.Epm.Shared

' The appointment wait list (219) as the report listings (129) offer it, with the practice preferences it reads by
' 267's PreferenceKeyID: the labels of the appointment user-defined fields and the practice's several
' contact numbers a patient (practice_as).
Public Class WaitListPreferenceTests
    Implements IDisposable

    Private Const Practice As String = "9463"
    Private Const Enterprise As String = "94603"

    Public Sub New()
        Session(Practice, Enterprise)
        Exec("DELETE FROM practice_as WHERE practice_id = @p0", Practice)
        Exec("INSERT INTO practice_as (row_id, practice_id, as_user_defined_one, as_multi_contact_nbrs_ind) VALUES ('f9463000-0000-0000-0000-000000000001', @p0, 'Room', 'Y')", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Exec("DELETE FROM practice_as WHERE practice_id = @p0", Practice)
        EndSession(Practice, Enterprise)
    End Sub

    ' The wait list runs from its listing through its filter screen to the designer, which shows it, with no
    ' preference box.
    <Fact>
    Public Sub WaitListRunsWithNoPreferenceBox()
        Dim report = RunReport(AddressOf modReportListings.MMRptWaitListMstr, Sub(filter)
                                                                                End Sub)
        Assert.DoesNotContain(report.Messages, Function(m) m.Contains("Invalid practice preference") OrElse m.Contains("Invalid user preference") OrElse m.Contains("CheckCache error"))
        Assert.True(report.Designer IsNot Nothing, String.Join(" | ", report.Messages))
        Assert.Contains("Appointment Wait List", report.Header)
    End Sub

End Class
