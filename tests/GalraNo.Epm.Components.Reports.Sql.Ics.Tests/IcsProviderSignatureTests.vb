Imports GalraNo.Epm.Shared

' The provider signature report (022) as the report listings (129) offer it: the listing builds the definition, the
' designer (010) opens its filter screen (229), and on OK runs the statements on the EPM database and shows the rows.
Public Class IcsProviderSignatureTests
    Implements IDisposable

    Private Const Practice As String = "9478"
    Private Const Batch As String = "b1111111-0000-0000-0000-000000009478"
    Private Const Document As String = "d1111111-0000-0000-0000-000000009478"
    Private Const Provider As String = "c1111111-0000-0000-0000-000000009478"

    Public Sub New()
        Clean()
        Exec("INSERT INTO batch (batch_id, description, status, practice_id, delete_ind) VALUES (@p0, 'Chart scans', 'Closed', @p1, 'N')", New Guid(Batch), Practice)
        Exec("INSERT INTO document (document_id, batch_id, doc_number, practice_id, create_timestamp, created_by, modify_timestamp, modified_by, delete_ind) VALUES (@p0, @p1, 4, @p2, '2025-03-04 10:00', 94781, '2025-03-04 10:00', 94781, 'N')", New Guid(Document), New Guid(Batch), Practice)
        ' A document of three pages, one image on each.
        Exec("INSERT INTO page (page_id, document_id, image_count) VALUES ('e1111111-0000-0000-0000-000000009478', @p0, 1), ('e2222222-0000-0000-0000-000000009478', @p0, 1), ('e3333333-0000-0000-0000-000000009478', @p0, 1)", New Guid(Document))
        Exec("INSERT INTO provider_mstr (provider_id, first_name, last_name, description, delete_ind) VALUES (@p0, 'Paula', 'Signer', 'Dr Signer', 'N')", New Guid(Provider))
        Exec("INSERT INTO patient_ics_images (practice_id, document_id, signoff_status, source_product_id, provider_id, created_by, create_timestamp, modified_by) VALUES (@p0, @p1, 'R', 'EPM', @p2, 94781, '2025-03-05 09:00', 94781)", Practice, New Guid(Document), New Guid(Provider))
        Exec("INSERT INTO user_mstr (user_id, login_id, delete_ind, last_name, first_name) VALUES (94781, 'ics.signer', 'N', 'Scanner', 'Sid')")
        Session(Practice, "94708")
    End Sub

    Private Sub Clean()
        Exec("DELETE FROM patient_ics_images WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM page WHERE document_id = @p0", New Guid(Document))
        Exec("DELETE FROM document WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM batch WHERE practice_id = @p0", Practice)
        Exec("DELETE FROM provider_mstr WHERE provider_id = @p0", New Guid(Provider))
        Exec("DELETE FROM user_mstr WHERE user_id = 94781")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94708")
    End Sub

    ' Provider signature: the date-signed range is set to 2025, so the three-page document with the sign-off status that
    ' the filter screen starts with (Rejected) is listed once, with its batch and the sum of its pages' images.
    <Fact>
    Public Sub ProviderSignatureListsASignedDocumentOnceWithItsPages()
        Dim report = RunReport(AddressOf modReportListings.MMRptICSProviderSigReport,
                               Sub(filter)
                                   FilterControl(filter, "_txtFilterStartDate_0").CtlText = "01/01/2025"
                                   FilterControl(filter, "_txtFilterEndDate_0").CtlText = "12/31/2025"
                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Contains("Provider Signature", report.Header)
        Assert.Equal({"4"}, report.Column("Doc Nbr"))
        Assert.Equal({"Chart scans"}, report.Column("Bch Name"))
        Assert.Equal({"3"}, report.Column("Pages"))
    End Sub

End Class
