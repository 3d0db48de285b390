Imports GalraNo.Epm.Shared

' The document-imaging reports (022) as the report listings (129) offer them: the listing builds the definition,
' the designer (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the
' rows under the report's columns and header.
Public Class IcsReportsTests
    Implements IDisposable

    Private Const Practice As String = "9373"

    Public Sub New()
        Clean()
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, create_timestamp, created_by, modify_timestamp, modified_by, delete_ind) VALUES ('b1111111-0000-0000-0000-000000009373', 'Scans 2025', 'Closed', @p0, '2025-03-04 10:00', 93731, '2025-03-05 10:00', 93731, 'N')", Practice)
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, create_timestamp, created_by, modify_timestamp, modified_by, delete_ind) VALUES ('b2222222-0000-0000-0000-000000009373', 'Scans today', 'New', @p0, now(), 93731, now(), 93731, 'N')", Practice)
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, create_timestamp, created_by, modify_timestamp, modified_by, delete_ind) VALUES ('b3333333-0000-0000-0000-000000009373', 'Scans deleted', 'Closed', @p0, '2025-06-01 10:00', 93731, '2025-06-01 10:00', 93731, 'Y')", Practice)
        Exec("INSERT INTO document (document_id, batch_id, doc_number) VALUES ('d1111111-0000-0000-0000-000000009373', 'b1111111-0000-0000-0000-000000009373', 1)")
        Exec("INSERT INTO page (page_id, document_id, image_count) VALUES ('e1111111-0000-0000-0000-000000009373', 'd1111111-0000-0000-0000-000000009373', 3)")
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (93731, 'ics.scanner', 'N', 'Scanner', 'Ida')")
        Session(Practice, "93703")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM page WHERE page_id = 'e1111111-0000-0000-0000-000000009373'")
        Exec("DELETE FROM document WHERE document_id = 'd1111111-0000-0000-0000-000000009373'")
        Exec("DELETE FROM batch WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM user_mstr WHERE user_id = 93731")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "93703")
    End Sub

    ' Batch status: the scan-date range on the filter screen (this month by default) is set to 2025 and deleted
    ' batches are excluded, so only the batch scanned then is listed, with its document and page counts and who
    ' scanned it, under the report's header and date range.
    <Fact>
    Public Sub BatchStatusListsTheBatchesScannedInTheDatesSet()
        Dim report = RunReport(AddressOf modReportListings.MMRptICSBatchStatusReport,
                               Sub(filter)
                                   FilterControl(filter, "_txtFilterStartDate_0").CtlText = "01/01/2025"
                                   FilterControl(filter, "_txtFilterEndDate_0").CtlText = "12/31/2025"
                                   FilterControl(filter, "_optIndicator_1").Checked = True
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Batch Status", report.Header)
        Assert.Contains("From 1/1/2025 to 12/31/2025", report.Header)
        Assert.Equal({"Scans 2025"}, report.Column("Bch Name"))
        Assert.Equal({"1"}, report.Column("Doc Cnt"))
        Assert.Equal({"3"}, report.Column("Pages"))
        Assert.Equal({"Ida Scanner"}, report.Column("Scnd By"))
        Assert.Equal({"Closed"}, report.Column("Bch Status"))
    End Sub

End Class
