Imports GalraNo.Epm.Shared

' The unfiled documents report (022) as the report listings (129) offer it: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows.
Public Class UnfiledDocumentsRunTests
    Implements IDisposable

    Private Const Practice As String = "9465"
    Private Const Closed As String = "b1111111-0000-0000-0000-000000009465"
    Private Const Open As String = "b2222222-0000-0000-0000-000000009465"

    Public Sub New()
        Clean()
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, delete_ind) VALUES (@p0, 'Scans March', 'Closed', @p2, 'N'), (@p1, 'Scans open', 'New', @p2, 'N')", New Guid(Closed), New Guid(Open), Practice)
        ' Unfiled and scanned in 2025; filed (it has an index value); scanned in 2024; in a batch not yet closed.
        Exec("INSERT INTO document (document_id, batch_id, practice_id, doc_number, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by) VALUES " &
             "('d1111111-0000-0000-0000-000000009465', @p0, @p2, 7, 'N', '2025-03-04 10:00', 94651, '2025-03-05 10:00', 94651), " &
             "('d2222222-0000-0000-0000-000000009465', @p0, @p2, 8, 'N', '2025-03-04 10:00', 94651, '2025-03-05 10:00', 94651), " &
             "('d3333333-0000-0000-0000-000000009465', @p0, @p2, 9, 'N', '2024-11-02 10:00', 94651, '2024-11-02 10:00', 94651), " &
             "('d4444444-0000-0000-0000-000000009465', @p1, @p2, 10, 'N', '2025-03-04 10:00', 94651, '2025-03-05 10:00', 94651)", New Guid(Closed), New Guid(Open), Practice)
        Exec("INSERT INTO index_value (document_id) VALUES ('d2222222-0000-0000-0000-000000009465')")
        Exec("INSERT INTO page (page_id, document_id, image_count) VALUES ('e1111111-0000-0000-0000-000000009465', 'd1111111-0000-0000-0000-000000009465', 2), ('e2222222-0000-0000-0000-000000009465', 'd1111111-0000-0000-0000-000000009465', 3)")
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (94651, 'ics.filer', 'N', 'Filer', 'Una')")
        Session(Practice, "94605")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM page WHERE page_id IN ('e1111111-0000-0000-0000-000000009465', 'e2222222-0000-0000-0000-000000009465')")
        Exec("DELETE FROM index_value WHERE document_id = 'd2222222-0000-0000-0000-000000009465'")
        Exec("DELETE FROM document WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM batch WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM user_mstr WHERE user_id = 94651")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94605")
    End Sub

    ' Unfiled documents: the scan-date range is set to 2025, so of the closed batch's documents only the one scanned
    ' then with no index value is listed, with its pages and who scanned it.
    <Fact>
    Public Sub UnfiledDocumentsListsTheDocumentsScannedInTheDatesSetWithNoIndex()
        Dim report = RunReport(AddressOf modReportListings.MMRptICSUnfiledDocumentsReport,
                               Sub(filter)
                                   FilterControl(filter, "_txtFilterStartDate_0").CtlText = "01/01/2025"
                                   FilterControl(filter, "_txtFilterEndDate_0").CtlText = "12/31/2025"
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Unfiled Documents", report.Header)
        Assert.Contains("From 1/1/2025 to 12/31/2025", report.Header)
        Assert.Equal({"Scans March"}, report.Column("Bch Name"))
        Assert.Equal({"7"}, report.Column("Doc Nbr"))
        Assert.Equal({"5"}, report.Column("Pages"))
        Assert.Equal({"Una Filer"}, report.Column("Created By"))
    End Sub

End Class
