using System;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Data;
using GalraNo.EMR.Cache;
using GalraNo.Engine.EHR.ProviderApprovalQueue;
using Xunit;

namespace GalraNo.EMR.BusinessLogic.Tests
{
    /// <summary>Part 269: the approval-queue engine over the local database.</summary>
    public class ProviderApprovalEngineTests
    {
        public ProviderApprovalEngineTests()
        {
            Database.Ready();
            CurrentEnv.enterprise_id = Database.Enterprise;
            CurrentEnv.practice_id = Database.Practice;
            CurrentEnv.user_id = Database.User.ToString();
        }

        private static Guid QueueDocument()
        {
            Guid documentId = Guid.NewGuid();
            using (DatabaseClient db = Database.Open())
            {
                db.ExecuteNonQuery("INSERT INTO patient_documents (document_id, enterprise_id, practice_id, person_id, document_desc, document_file, file_format, "
                    + "signoff_status, paq_provider_id, created_by, create_timestamp) VALUES (@id, @e, @p, @person, 'Outside lab report', 'report.pdf', 'PDF', 'P', @prov, @u, now())",
                    new SmartParam("@id", documentId), new SmartParam("@e", Database.Enterprise), new SmartParam("@p", Database.Practice),
                    new SmartParam("@person", Database.PersonId), new SmartParam("@prov", Database.ProviderId), new SmartParam("@u", Database.User));
            }
            return documentId;
        }

        private static ProviderApprovalQueueEngine Engine()
        {
            return new ProviderApprovalQueueEngine(Database.Enterprise, Database.Practice, Database.User.ToString());
        }

        [Fact]
        public void QueuedDocumentIsApprovedAndItsHistoryWritten()
        {
            Guid documentId = QueueDocument();
            ProviderApprovalQueueEngine engine = Engine();
            QueueItem queued = engine.GetDocument(documentId);
            Assert.Equal(SignOffStatus.Pending, queued.SignOffStatus);
            Assert.Equal("Patient", queued.PersonLastName);
            Assert.Equal("Queue Practice", queued.PracticeName);

            engine.AcceptDocument(documentId, Database.ProviderId);

            Assert.Equal(SignOffStatus.Accepted, engine.GetDocument(documentId).SignOffStatus);
            using (DatabaseClient db = Database.Open())
            using (var rows = new SmartDataTable("SELECT signoff_action, item_type FROM paq_signoff_history WHERE item_id = @id", db, new SmartParam("@id", documentId)))
            {
                Assert.Equal(1, rows.Count);
                Assert.Equal("A", rows[0]["signoff_action"].GetString());
                Assert.Equal("D", rows[0]["item_type"].GetString());
            }
        }

        [Fact]
        public void UnknownDocumentCannotBeApproved()
        {
            Assert.Null(Engine().GetDocument(Guid.NewGuid()));
            Assert.Throws<ApplicationException>(() => Engine().AcceptDocument(Guid.NewGuid(), Database.ProviderId));
        }

        [Fact]
        public void WithoutTheAcceptRightTheDetailsGiveTheReason()
        {
            ProviderApprovalQueueEngine engine = Engine();
            QueueDetailedItem details = engine.GetDetails(engine.GetDocument(QueueDocument()));

            Assert.False(details.CanAccept);
            Assert.Equal("Cannot accept item. Accept permission required.", details.AcceptNotAllowedReason);
        }

        [Fact]
        public void GeneralOptionsAreKeptInTheUsersSettings()
        {
            var prefs = new ProviderApprovalQueuePreferencesEngine();
            prefs.UpdateGeneralOptions(new GeneralOptions
            {
                AutoSelect = true,
                SortByType = SortByType.Patient,
                SortOrder = SortOrder.Ascending,
                DateTimeSortType = DateTimeSortType.Descending,
                RefreshTimeout = 5,
                ShowTestDescription = false
            });

            GeneralOptions read = prefs.GetGeneralOptions();

            Assert.True(read.AutoSelect);
            Assert.False(read.KeepSignedIn);
            Assert.Equal(SortByType.Patient, read.SortByType);
            Assert.Equal(SortOrder.Ascending, read.SortOrder);
            Assert.Equal(DateTimeSortType.Descending, read.DateTimeSortType);
            Assert.Equal(5, read.RefreshTimeout);
            Assert.False(read.ShowTestDescription);
        }
    }
}
