Imports GalraNo.Epm.Shared

' The 275 claim attachment report (029) as the report listings (129) offer it to the claim run: the caller's table of
' claims sent, each with its image and HL7 indicators, read into the report's table and shown by the designer (010).
Public Class ClaimAttachmentReportTests
    Implements IDisposable

    Private Const Practice As String = "9489"
    Private Const Source As String = "claims_275_sent_9489"

    Public Sub New()
        Clean()
        Exec("CREATE TABLE " & Source & " (emc_prov_id varchar(30), enc_id uuid, enc_nbr varchar(15), pat_name varchar(85), claim_id_nbr varchar(13), claim_id uuid, practice_id varchar(4), image_ind varchar(1), hl7_ind varchar(1))")
        ' An attachment with an image; none (both indicators N); none, its image indicator not set.
        Exec("INSERT INTO " & Source & " VALUES ('PROV1', 'e1111111-0000-0000-0000-000000009489', '101', 'Ann Able', '1001', 'f1111111-0000-0000-0000-000000009489', @p0, 'Y', 'N'), " &
             "('PROV1', 'e2222222-0000-0000-0000-000000009489', '102', 'Bob Baker', '1002', 'f2222222-0000-0000-0000-000000009489', @p0, 'N', 'N'), " &
             "('PROV1', 'e3333333-0000-0000-0000-000000009489', '103', 'Cal Cole', '1003', 'f3333333-0000-0000-0000-000000009489', @p0, NULL, 'N')", Practice)
        Session(Practice, "94809")
    End Sub

    Private Sub Clean()
        Exec("DROP TABLE IF EXISTS " & Source)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
        EndSession(Practice, "94809")
    End Sub

    ' Each claim sent is listed by provider and encounter with whether an attachment was made; a claim whose image
    ' indicator was never set has no attachment either.
    <Fact>
    Public Sub EachClaimSentShowsWhetherAnAttachmentWasCreated()
        Dim report = RunReport(Sub() modReportListings.MMRpt275ClaimCreate("275 Claim Attachments", Source), Sub(filter)
                                                                                                               End Sub)
        Assert.Empty(report.Messages)
        Assert.Equal({"101", "102", "103"}, report.Column("Encounter"))
        Assert.Equal({"275 Attachment created", "No attachment created", "No attachment created"}, report.Column("Created"))
    End Sub

End Class
