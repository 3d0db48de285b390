using System;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.EMR.Cache;
using GalraNo.Engine.EHR.ProviderApprovalQueue;
using Xunit;

namespace GalraNo.EMR.BusinessLogic.Tests
{
    /// <summary>Part 269: what the approval-queue engine lets a user do with an HIE document in the queue.</summary>
    public class ProviderApprovalHieDocumentTests
    {
        public ProviderApprovalHieDocumentTests()
        {
            Database.Ready();
            CurrentEnv.enterprise_id = Database.Enterprise;
            CurrentEnv.practice_id = Database.Practice;
            CurrentEnv.user_id = Database.User.ToString();
        }

        [Fact]
        public void HieDocumentOfARestrictedPatientCannotBeOpened()
        {
            ProviderApprovalQueueEngine engine = new ProviderApprovalQueueEngine(Database.Enterprise, Database.Practice, Database.User.ToString());
            QueueItem item = new QueueItem { ItemId = Guid.NewGuid(), ItemType = ItemType.HIEDocument, PracticeId = Database.Practice, HasViewPermission = true, IsRestricted = true };

            QueueDetailedItem details = engine.GetDetails(item);

            Assert.False(details.CanOpen);
            Assert.False(details.CanAddTask);
        }
    }
}
