Imports GalraNo.Epm.MainApplication.Common
Imports GalraNo.Epm.Shared

' General reports (082) from 129's listings through the filter screen (229) to the designer's rows (010), issue 51:
' the person employers listing of a session whose association no person lookup has set yet.
Public Class Issue51GeneralReportsTests
    Implements IDisposable

    Private Const Practice As String = "9451"
    Private Const Enterprise As String = "94501"
    Private Const Association As String = "a5555555-0000-0000-0000-000000009451"

    Public Sub New()
        Clean()
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM person_employers WHERE employer_id = 'b1111111-0000-0000-0000-000000009451'")
        Exec("DELETE FROM employer_mstr WHERE employer_id = 'b1111111-0000-0000-0000-000000009451'")
        Exec("DELETE FROM person_association_xref WHERE person_id IN (SELECT person_id FROM person WHERE practice_id = @p0)", Practice)
        Exec("DELETE FROM practice_assoc_xref WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM person WHERE practice_id = @p0", Practice)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ''' <summary>Ticks every column of the filter screen's column list.</summary>
    Private Shared Sub AllColumns(ByVal filter As Form)
        Dim columns As Object = UiDriver.Find(Of Control)(filter, "lstColumns")
        For i As Integer = 0 To CInt(columns.ListCount) - 1
            columns.Checked(i) = True
        Next
    End Sub

    ' Person employers from the menu (no person lookup opened yet): the session practice's association is looked up
    ' and its people are listed with their employer (Ivy, of another association, is not).
    <Fact>
    Public Sub PersonEmployersOfTheSessionsAssociation()
        Exec("INSERT INTO practice_assoc_xref (practice_id, association_id) VALUES (@p0, @p1)", Practice, Association)
        Exec("INSERT INTO employer_mstr (employer_id, name, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009451', 'Acme Mills', 'N')")
        For Each p In {New String() {"c1111111-0000-0000-0000-000000009451", "Wes", Association}, New String() {"c2222222-0000-0000-0000-000000009451", "Ivy", "a6666666-0000-0000-0000-000000009451"}}
            Exec("INSERT INTO person (enterprise_id, practice_id, person_id, person_nbr, last_name, first_name) VALUES (@p0, @p1, @p2, '9451', 'Worker', @p3)", Enterprise, Practice, p(0), p(1))
            Exec("INSERT INTO person_association_xref (person_id, association_id) VALUES (@p0, @p1)", p(0), p(2))
            Exec("INSERT INTO person_employers (person_id, employer_id, primary_ind, created_by, modified_by) VALUES (@p0, 'b1111111-0000-0000-0000-000000009451', 'Y', @p1, @p1)", p(0), CInt(Practice))
        Next
        modCommon.gcMisc.AssociationID = ""
        Dim report = RunReport(Sub() modReportListings.MMRptPersonEmployers(), Sub(filter) AllColumns(filter))
        Assert.Empty(report.Messages)
        Assert.Equal({"Wes Worker"}, report.Column("Emloyee Name"))
    End Sub

End Class
