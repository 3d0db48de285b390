using System;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Data;
using GalraNo.DataAccess.EHR.ProviderApprovalQueue;
using Xunit;

namespace GalraNo.EMR.Tests
{
    [Collection("Database")]
    public class ProviderApprovalTests
    {
        private readonly string m_User = Database.Recipient.ToString();

        public ProviderApprovalTests()
        {
            Database.Ready();
        }

        /// <summary>A document queued (pending) for the provider.</summary>
        private static Guid QueueDocument()
        {
            Guid documentId = Guid.NewGuid();
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient_documents (document_id, enterprise_id, practice_id, person_id, document_desc, signoff_status, paq_provider_id) "
                    + "VALUES (@id, @e, @p, @person, 'Outside lab report', 'P', @prov)",
                    new SmartParam("@id", documentId), new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice),
                    new SmartParam("@person", Database.PersonId), new SmartParam("@prov", Database.ProviderId));
            }
            return documentId;
        }

        [Fact]
        public void QueuedDocumentIsAcceptedAndTheSignOffRecorded()
        {
            var paq = new ProviderApprovalQueueDataAccess(Database.Enterprise, Database.Practice, m_User);
            var history = new SignoffHistoryDataAccess(Database.Enterprise, Database.Practice, m_User);
            Guid documentId = QueueDocument();
            Assert.Equal(SignOffStatus.Pending, paq.GetDocumentSignOffStatus(documentId));

            paq.AcceptDocument(documentId, Database.ProviderId);
            var item = new QueueItem
            {
                ItemId = documentId,
                ItemType = ItemType.Document,
                SignOffStatus = paq.GetDocumentSignOffStatus(documentId),
                PersonId = Database.PersonId,
                Description = "Outside lab report",
                FileName = "report.pdf",
                Format = "PDF"
            };
            Guid historyId = history.AddHistoryRecord(item, Database.ProviderId, null);

            Assert.Equal(SignOffStatus.Accepted, item.SignOffStatus);
            using (DatabaseClient db = Database.Open())
            using (var row = new SmartDataTable("SELECT signoff_action, signoff_desc, item_type, signoff_user_id FROM paq_signoff_history WHERE unique_id = @id", db,
                new SmartParam("@id", historyId)))
            {
                Assert.Equal(1, row.Count);
                Assert.Equal("A", row[0]["signoff_action"].GetString());
                Assert.Equal("Accepted by Quinn Queue", row[0]["signoff_desc"].GetString());
                Assert.Equal("D", row[0]["item_type"].GetString());
                Assert.Equal(Database.Recipient, row[0]["signoff_user_id"].GetInt32());
            }
        }

        [Fact]
        public void HistoryWithNoStatusOrNoItemTypeChosenIsEmpty()
        {
            var history = new SignoffHistoryDataAccess(Database.Enterprise, Database.Practice, m_User);

            Assert.Empty(history.GetItems(Database.ProviderId, false, false, false, true, null, null, ViewItemTypes.ViewDocuments, false));
            Assert.Empty(history.GetItems(Database.ProviderId, true, true, true, true, null, null, ViewItemTypes.None, false));
        }

        [Fact]
        public void ReassignedDocumentGoesBackToPendingForTheOtherProvider()
        {
            var paq = new ProviderApprovalQueueDataAccess(Database.Enterprise, Database.Practice, m_User);
            Guid documentId = QueueDocument();
            Guid other = Guid.NewGuid();

            paq.ReassignDocument(documentId, Database.ProviderId, other);

            Assert.Equal(SignOffStatus.Pending, paq.GetDocumentSignOffStatus(documentId));
            using (DatabaseClient db = Database.Open())
                Assert.Equal(other, db.ExecuteSmartValue("SELECT paq_provider_id FROM patient_documents WHERE document_id = @id", new SmartParam("@id", documentId)).GetSysGuid());
        }

        [Fact]
        public void UnknownDocumentHasNoSignOffStatus()
        {
            var paq = new ProviderApprovalQueueDataAccess(Database.Enterprise, Database.Practice, m_User);
            Assert.Equal(SignOffStatus.NotApplicable, paq.GetDocumentSignOffStatus(Guid.NewGuid()));
        }

        [Fact]
        public void CommentsAreAppendedUpToTheLengthLimit()
        {
            var paq = new ProviderApprovalQueueDataAccess(Database.Enterprise, Database.Practice, m_User);
            Guid itemId = Guid.NewGuid();
            var first = new SignOffComment { AuthorName = "Quinn Queue", CommentText = "Looks fine.", CreatedDateTime = new DateTime(2024, 3, 5, 9, 30, 0), CreatedTimeZone = "EST" };
            var second = new SignOffComment { AuthorName = "Quinn Queue", CommentText = "Follow up in 2 weeks.", CreatedDateTime = new DateTime(2024, 3, 6, 14, 0, 0), CreatedTimeZone = "EST" };

            paq.AddSignOffComment(itemId, first, ItemType.Document);
            paq.AddSignOffComment(itemId, second, ItemType.Document);

            Assert.Equal("Quinn Queue\t03/05/2024 09:30 AM EST\r\nLooks fine.\r\nQuinn Queue\t03/06/2024 02:00 PM EST\r\nFollow up in 2 weeks.",
                paq.GetSignOffComments(itemId));

            var tooLong = new SignOffComment { AuthorName = "Quinn Queue", CommentText = new string('x', ProviderApprovalQueueDataAccess.MaxPAQNotesLength), CreatedDateTime = DateTime.Now, CreatedTimeZone = "EST" };
            Assert.Throws<PAQValidationException>(() => paq.AddSignOffComment(itemId, tooLong, ItemType.Document));
            Assert.Throws<PAQValidationException>(() => paq.AddSignOffComment(Guid.NewGuid(), tooLong, ItemType.Document));
        }
    }
}
