Imports GalraNo.Epm.Shared

' The service item RVU update report (043) as the RVU update hands the listing (129) its table of updated items: the
' designer (010) copies the items, each with its library's name, into the report's table and shows them.
Public Class SIMRVUUpdateRunTests
    Implements IDisposable

    Private Const Practice As String = "9436"
    Private Const Enterprise As String = "94361"
    Private Const Library As String = "a1111111-0000-0000-0000-000000009436"
    Private Const Updates As String = "rvu_update_9436"

    Public Sub New()
        Clean()
        Exec("INSERT INTO library_mstr (library_id, description, delete_ind, library_type) VALUES (@p0, 'RVU Library 9436', 'N', 'SI')", New Guid(Library))
        Exec("CREATE TABLE " & Updates & " (service_item_lib_id uuid, service_item_id varchar(12), cpt4_code_id varchar(13), description varchar(80), eff_date char(8), exp_date char(8), " &
             "old_rvu1 numeric(5,2), new_rvu1 numeric(5,2), old_rvu2 numeric(5,2), new_rvu2 numeric(5,2), old_rvu3 numeric(5,2), new_rvu3 numeric(5,2), old_rvu4 numeric(5,2), new_rvu4 numeric(5,2), " &
             "old_rvu5 numeric(5,2), new_rvu5 numeric(5,2), old_rvu6 numeric(5,2), new_rvu6 numeric(5,2), old_rvu7 numeric(5,2), new_rvu7 numeric(5,2), old_rvu8 numeric(5,2), new_rvu8 numeric(5,2), department uuid)")
        Exec("INSERT INTO " & Updates & " (service_item_lib_id, service_item_id, cpt4_code_id, description, eff_date, exp_date, old_rvu1, new_rvu1) " &
             "VALUES (@p0, '99213', '99213', 'Office Visit', '20250101', '20251231', 1.50, 1.75)", New Guid(Library))
        Session(Practice, Enterprise)
    End Sub

    Private Sub Clean()
        Exec("DROP TABLE IF EXISTS " & Updates)
        Exec("DELETE FROM library_mstr WHERE library_id = @p0", New Guid(Library))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, Enterprise)
    End Sub

    ' Both the updated items and the library master have a description: the item keeps its own under Sv It Desc.
    <Fact>
    Public Sub RVUUpdateListsEachItemWithItsOwnDescription()
        Dim labels(8) As String
        Dim report = RunReport(Sub() modReportListings.MMRptSIMRVUUpdList(Updates, labels), Sub(filter) Return)
        Assert.Empty(report.Messages)
        Assert.Equal({"Office Visit"}, report.Column("Sv It Desc").ToArray())
        Assert.Equal({"99213"}, report.Column("Sv It").ToArray())
    End Sub

End Class
