/*
 * Tests how WorkflowWrapper creates and updates workflow tasks in the database, with
 * notification-group and provider-to-user lookups answered by a Rhino Mocks ILookup.
 * SetupWorkflowData sets the workflow options, adds a patient and an encounter, and returns a
 * wrapper aimed at one provider. Each test adjusts that wrapper, commits it, and counts successes
 * in agentInfo.AgentMetrics.SuccessCount after first resetting it to 0.
 * DBHelpers.VerifyWorkflowNotification is called with the subject kept in workflowSubject, which
 * SetUp also uses to clear tasks.
 */
using System;
using System.Collections.Generic;
using Rhino.Mocks;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.WorkflowNotification;
using NUnit.Framework;
using NUnit.Framework.Extensions;
using GalraNo.Core.Configuration; 
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestWorkflowNotification
	{
		#region Setup/Tear Down

		private AgentInfo agentInfo;
		private string workflowSubject;

		[SetUp]
		public void Init()
		{
			DBHelpers.RemovePatient( Helpers.LastName );
			// Runs before workflowSubject is reset below. With NUnit's single fixture instance, it
			// therefore removes tasks under the subject the previous test left in the field; on
			// the first test the field is still null.
			DBHelpers.RemoveWorkflowTasks( workflowSubject );
			agentInfo = new AgentInfo( Helpers.agentName,
									   Helpers.agentName,
									   new SubClassAgentOptions(),
									   DBInfo.Instance.DSN,
									   DBInfo.Instance.Login,
									   DBInfo.Instance.Password,
									   null,
									   AgentBehaviorInfo.DirectionEnum.OUT,
									   AgentBehaviorInfo.DTLFormatEnum.HL7,
									   AgentBehaviorInfo.ProcessingTypeEnum.TIMER );
			agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			workflowSubject = string.Empty;
		}

		[TearDown]
		public void TearDown()
		{
			if( agentInfo != null )
			{
				agentInfo.Dispose();
				agentInfo = null;
			}
		}

		#endregion

		[Test]
		public void UpdateWorkflow()
		{
		    agentInfo.AgentMetrics.SuccessCount = 0;
			WorkflowWrapper workflowWrapper = SetupWorkflowData();

			if( CommitWorkflow( workflowWrapper ) )
				agentInfo.AgentMetrics.SuccessCount = agentInfo.AgentMetrics.SuccessCount + 1;

			decimal providerWorkflowCount = DBHelpers.VerifyWorkflowNotification( 2, workflowSubject );
            Assert.AreEqual(3, providerWorkflowCount);

			// The second commit uses the same wrapper, changed only in priority and description.
			workflowWrapper.Priority = WorkflowWrapper.TaskPriority.Routine;
			workflowWrapper.WorkflowDescription = "Test Two";

			if( CommitWorkflow( workflowWrapper ) )
                agentInfo.AgentMetrics.SuccessCount = agentInfo.AgentMetrics.SuccessCount + 1;

			decimal groupWorkflowCount = DBHelpers.VerifyWorkflowNotification( 1, workflowSubject );
			if( providerWorkflowCount == groupWorkflowCount ) // all workflow notification should be the same
                agentInfo.AgentMetrics.SuccessCount = agentInfo.AgentMetrics.SuccessCount + 1;

		    // SuccessCount reaches 3 only when both commits return true (1 + 1) and the group
		    // count equals the provider count (+1), which matches the providerWorkflowCount of 3
		    // asserted above.
		    Assert.AreEqual(providerWorkflowCount, agentInfo.AgentMetrics.SuccessCount);
		}

		[Test]
		public void ShouldAddTaskForUserList()
		{
		    agentInfo.AgentMetrics.SuccessCount = 0;
			WorkflowWrapper workflowWrapper = SetupWorkflowData();

			// Clears patient, practice and provider so that only the explicit users "0" and "1"
			// remain as targets. The empty ProviderId matches the mock's empty-provider
			// expectation, which returns no group members.
			workflowWrapper.PersonID = Guid.Empty;
			workflowWrapper.PracticeId = string.Empty;
			workflowWrapper.ProviderId = string.Empty;

			List<string> users = new List<string>();
			users.Add("0");
			users.Add("1");

			workflowWrapper.UsersToUpdate = users;

			if( CommitWorkflow( workflowWrapper ) )
                agentInfo.AgentMetrics.SuccessCount = agentInfo.AgentMetrics.SuccessCount + 1;

			// The count returned here is not checked; the test asserts only that the commit
			// returned true.
			DBHelpers.VerifyWorkflowNotification( 2, workflowSubject );
		    Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
		}

		[Test]
		public void UpdateTaskForSingleUser()
		{
            agentInfo.AgentMetrics.SuccessCount = 0;
			WorkflowWrapper workflowWrapper = SetupWorkflowData();
			// This test uses its own subject, set on both the field and the wrapper, so the
			// cleanup at the end and the next SetUp remove tasks under this subject.
			workflowSubject = "UpdateTaskForSingleUser";
			workflowWrapper.WorkflowSubject = workflowSubject;
			workflowWrapper.PracticeId = string.Empty;
			workflowWrapper.ProviderId = string.Empty;

			List<string> users = new List<string>();
			users.Add("1");
            using (var client = agentInfo.CreateDBClient())
            {
                // Calls UpdateWorkflowForTheUsers directly instead of UpdateWorkflowAsNeeded. It
                // passes user "1" and the same enterprise "00001" and practice "0001" that
                // SetupWorkflowData gives the wrapper.
                if (workflowWrapper.UpdateWorkflowForTheUsers(client,users, "00001", "0001"))
                    agentInfo.AgentMetrics.SuccessCount = agentInfo.AgentMetrics.SuccessCount + 1;
            }

			DBHelpers.VerifyWorkflowNotification( 2, workflowSubject );
		    
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

			DBHelpers.RemoveWorkflowTasks( workflowSubject );
		}

		/// <summary>
		/// workflowSubject is set to "Unit Test", the same text as the Workflow_Subject option. The
		/// wrapper targets WorkflowProviderId with Urgent priority and the mocked lookup.
		/// </summary>
		private WorkflowWrapper SetupWorkflowData()
		{
			// Set up AgentInfo
			agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("No");
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = new NGValue("Yes");
			agentInfo.Options["Update_Workflow_Group"] = new NGValue("Yes");
			agentInfo.Options["Use_Simple_Workflow_Notify"] = new NGValue("Yes");
			agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");
			agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("Lab");
			agentInfo.Options["Backup_User_To_Notify"] = new NGValue(0);
			agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("");
			agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
			agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			agentInfo.Options["Practice_Id"] = new NGValue("0001");

			Guid personId = DBHelpers.AddPatient( agentInfo, Helpers.LastName, "Run_Workflow_Test", false );
			workflowSubject = "Unit Test";
			return new WorkflowWrapper( agentInfo )
			{
				PersonID = personId,
				EncounterID = DBHelpers.AddEncounter( agentInfo, personId ),
				EnterpriseId = "00001",
				PracticeId = "0001",
                ExternalSysIdForGroupWorkflow = "2210",
				ProviderId = DBHelpers.WorkflowProviderId.ToString(),
				Priority = WorkflowWrapper.TaskPriority.Urgent,
				WorkflowSubject = workflowSubject,
				WorkflowDescription = "Test One",
				Lookup = SetUpLookup()
			};
		}

		/// <summary>
		/// Opens a DB client for one UpdateWorkflowAsNeeded call and disposes it once the result
		/// returns. The tests count that bool result as a success.
		/// </summary>
		private bool CommitWorkflow( WorkflowWrapper workflow )
		{
            using (var client = agentInfo.CreateDBClient())
                	return workflow.UpdateWorkflowAsNeeded(client);
		}

		/// <summary>
		/// Builds a dynamic Rhino Mocks ILookup whose calls with exactly these arguments return the
		/// canned lists; calls with other arguments get the default return value.
		/// </summary>
		private ILookup SetUpLookup()
		{
			var lookup = MockRepository.GenerateMock<ILookup>();

            List<string> groupProviders = new List<string>() { "74", "75", "76" };
		    List<int> groupIds = new List<int>() {77,78};

            // An empty provider id, as used in the user-list tests, yields no group members;
            // "2210" matches the wrapper's ExternalSysIdForGroupWorkflow.
            lookup.Expect(l => l.GetAllNotificationGroupMembers(string.Empty, null, "2210"))
                .Return(new List<string>());

            lookup.Expect(l => l.GetAllNotificationGroupMembers(DBHelpers.WorkflowProviderId.ToString(), null, "2210"))
		              .Return(groupProviders);
            lookup.Expect(l => l.GetUserIDsFromProviderID(DBHelpers.WorkflowProviderId, "00001", "0001"))
		              .Return(groupIds);
			return lookup;
		}
	}
}
