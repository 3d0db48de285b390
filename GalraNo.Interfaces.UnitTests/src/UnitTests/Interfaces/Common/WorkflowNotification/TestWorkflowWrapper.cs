/*
 * Checks how WorkflowWrapper finds whom to notify: group members, users tied to a provider, and
 * the order creator. Each test builds a real AgentInfo from the shared test database settings and
 * sets a fixed group of workflow options. After construction it swaps the wrapper's Lookup for a
 * Rhino Mocks mock, so data calls return canned values. TearDown disposes the AgentInfo after
 * every test.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.WorkflowNotification
{
	using GalraNo.Interfaces.Common.WorkflowNotification;
	using GalraNo.Interfaces.Common;
	using GalraNo.Interfaces.Common.WorkflowNotification.DataAccessor;
	using GalraNo.Interfaces.UnitTest;
	using NUnit.Framework;
	using System;
	using System.Collections.Generic;
	using Rhino.Mocks;
	using GalraNo.Core;

	[TestFixture]
	public class TestWorkflowWrapper
	{
	    private WorkflowWrapper sut;
	    private AgentInfo agentInfo;
	    private ILookup lookup;
	    
		[SetUp]
		public void SetUp()
		{
		    // The DSN, login and password come from DBInfo.Instance, so setup depends on that
		    // shared configuration even though the lookups themselves are mocked.
		    this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                                           AgentBehaviorInfo.DirectionEnum.DTL2CLINICAL, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.REALTIME);
			
			// These option values are identical for every test; none of the tests below change
			// them.
			this.agentInfo.Options["Update_Workflow_Group"] = new NGValue("Yes");
			this.agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("No");
			this.agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue(string.Empty);
			this.agentInfo.Options["Update_Ordering_Provider_Workflow"] = new NGValue(false);
			this.agentInfo.Options["Use_Simple_Workflow_Notify"] = new NGValue(false);
			this.agentInfo.Options["Workflow_Subject"] = new NGValue("Subject");
			this.agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("TodoCategory");
			this.agentInfo.Options["Backup_User_To_Notify"] = new NGValue(false);
            this.agentInfo.Options["External_System_Name"] = new NGValue("Orchard");

            this.lookup = MockRepository.GenerateMock<ILookup>();

            this.sut = new WorkflowWrapper(this.agentInfo);
            // Lookup is replaced only after the constructor has run, so the mock affects only
            // calls made after construction.
            this.sut.Lookup = this.lookup;
		}

        [TearDown]
        public void TearDown()
        {
            // Returns early if setup failed before agentInfo was assigned. Setting the field to
            // null afterwards stops a second Dispose on the same object.
            if (this.agentInfo == null)
                return;

            this.agentInfo.Dispose();
            this.agentInfo = null;
        }

        [Test]
        public void Test_Find_Group_Members()
        {
            var providerId = "77";
            var locationId = "6";
            var externalSystemId = "100";
            var groups = new List<string> { "1", "2", "3" };

            // The mock returns the list only for these exact three arguments, so the count check
            // also shows that FindGroupMembers passes them through in this order.
            this.lookup.Expect(l => l.GetAllNotificationGroupMembers(providerId, locationId, externalSystemId)).Return(groups);

            var result = this.sut.FindGroupMembers(providerId, locationId, externalSystemId);

            Assert.AreEqual(result.Count, 3);
            Assert.IsTrue(result.Contains(groups[0]));
            Assert.IsTrue(result.Contains(groups[1]));
            Assert.IsTrue(result.Contains(groups[2]));
        }

        [Test]
        public void Test_Find_Users_Associated_With_Provider()
        {
            var providerId = Guid.Empty;
            var locationId = "6";
            var externalSystemId = "100";
            var userIds = new List<int>{ 4, 5, 6 };

            this.lookup.Expect(l => l.GetUserIDsFromProviderID(providerId, locationId, externalSystemId)).Return(userIds);

            // The outcome is read from UsersToUpdate rather than from the call, and the integer
            // ids 4, 5, 6 show up there as the strings "4", "5", "6".
            this.sut.FindUsersAssociatedWithProvider(providerId, locationId, externalSystemId);

            var result = this.sut.UsersToUpdate;

            Assert.AreEqual(result.Count, 3);
            Assert.IsTrue(result.Contains(userIds[0].ToString()));
            Assert.IsTrue(result.Contains(userIds[1].ToString()));
            Assert.IsTrue(result.Contains(userIds[2].ToString()));
        }

        [Test]
        public void Test_Add_Order_Creator_When_Order_Creator_Is_Blank()
        {
            var orderCreator = string.Empty;
            var useOrderCreator = true;
            // The mock answers true for any user id, so the empty list shows that a blank creator
            // is skipped on its own, not because of an inactive user.
            this.lookup.Expect(l => l.UserIsActive(Arg<int>.Is.Anything)).Return(true);
            var users = new List<string>();

            this.sut.AddOrderCreator(orderCreator, useOrderCreator, this.lookup, users);

            Assert.AreEqual(users.Count, 0);
        }
        
        [Test]
        public void Test_Add_Order_Creator_When_Use_Order_Creator_Is_False()
        {
            var orderCreator = "75";
            var useOrderCreator = false;
            // UserIsActive would report true, so the empty result comes only from useOrderCreator
            // being false.
            this.lookup.Expect(l => l.UserIsActive(Convert.ToInt32(orderCreator))).Return(true);
            var users = new List<string>();

            this.sut.AddOrderCreator(orderCreator, useOrderCreator, this.lookup, users);

            Assert.AreEqual(users.Count, 0);
        }

        [Test]
        public void Test_Add_Order_Creator_When_Order_Creator_Is_Deleted()
        {
            var orderCreator = "75";
            var useOrderCreator = true;
            // Only the inactive answer differs from the passing case below, which isolates the
            // active-user check.
            this.lookup.Expect(l => l.UserIsActive(Convert.ToInt32(orderCreator))).Return(false);
            var users = new List<string>();

            this.sut.AddOrderCreator(orderCreator, useOrderCreator, this.lookup, users);

            Assert.AreEqual(users.Count, 0);
        }

        [Test]
        public void Test_Add_Order_Creator()
        {
            var orderCreator = "75";
            var useOrderCreator = true;
            this.lookup.Expect(l => l.UserIsActive(Convert.ToInt32(orderCreator))).Return(true);
            var users = new List<string>();

            // Only when the id is non-blank, the flag is true and the user is active does the id
            // get appended, unchanged as a string.
            this.sut.AddOrderCreator(orderCreator, useOrderCreator, this.lookup, users);

            Assert.AreEqual(users.Count, 1);
            Assert.IsTrue(users.Contains(orderCreator));
        }
	}
}
