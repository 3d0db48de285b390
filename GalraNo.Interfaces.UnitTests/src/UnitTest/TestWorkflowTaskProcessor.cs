/*
 * Runs WorkflowTaskProcessor against a live database. A workflow message is loaded from an XML
 * file and processed with the shared AgentInfo. The wrappers on AgentInfo.WorkflowWrapperList are
 * then written through a DatabaseClient, and matching rows in user_todo_list are counted. Init
 * clears earlier data and configures the agent before each test, and TearDown disposes it. One
 * test expects a committed task, and the other expects a rolled-back transaction to leave no row.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.WorkflowNotification;
using NUnit.Framework;
using System.Collections.Generic;

namespace GalraNo.Interfaces.UnitTest
{
	[TestFixture]
	public class TestWorkflowTaskProcessor
	{
		private AgentInfo agentInfo;

		[SetUp]
		public void Init()
		{
			// Removing earlier 'Unit Test' tasks keeps the counts exact. Without it, a row left by
			// a previous run would make the first test see 2 and the rollback test see 1.
			DBHelpers.RemovePatient(Helpers.LastName);
			DBHelpers.RemoveWorkflowTasks("Unit Test");
			this.agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.COMING_IN, AgentBehaviorInfo.DTLFormatEnum.IS_DEFAULT_DTL, AgentBehaviorInfo.ProcessingTypeEnum.REALTIME);

			this.agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("No");
			this.agentInfo.Options["Update_Ordering_Provider_Workflow"] = new NGValue("Yes");
			this.agentInfo.Options["Update_Workflow_Group"] = new NGValue("Yes");
			this.agentInfo.Options["Use_Simple_Workflow_Notify"] = new NGValue("Yes");
			// This subject must match the task_subj used in both count queries below.
			this.agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");
			this.agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("Lab");
			this.agentInfo.Options["Backup_User_To_Notify"] = new NGValue(0);
			this.agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("");
			this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
			this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
			this.agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
			this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
			// Starts empty so the loops below see only wrappers that appear after this test's
			// processing.
			this.agentInfo.WorkflowWrapperList = new List<WorkflowWrapper>();
		}

		[TearDown]
		public void TearDown()
		{
			if (this.agentInfo != null)
			{
				this.agentInfo.Dispose();
				this.agentInfo = null;
			}
		}

		[Test]
		public void ShouldCreateTaskForUsersWithoutPatientOrEncounter()
		{
			EZiREM iREM = new EZiREM(agentInfo);
			iREM.Load("WorkflowTaskWithoutPatient.iREM.xml");
			WorkflowTaskProcessor processor = new WorkflowTaskProcessor(agentInfo);
			processor.Process(iREM, true);
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// The as-cast yields null if the list is not a List<WorkflowWrapper>, and the
				// foreach would then throw NullReferenceException.
				foreach (WorkflowWrapper workflowWrapper in agentInfo.WorkflowWrapperList as List<WorkflowWrapper>)
				{
					workflowWrapper.UpdateWorkflowAsNeeded(dbClient);
				}
				// The expected 1 assumes the loaded XML file yields exactly one task with this
				// subject and description.
				decimal result = dbClient.ExecuteScalar("SELECT COUNT(*) FROM user_todo_list WHERE task_subj = 'Unit Test' AND task_desc = 'Hey your car is on fire!'");
				Assert.AreEqual(1m, result);
			}
		}
		[Test]
		public void RollbackTransaction()
		{
			EZiREM iREM = new EZiREM(agentInfo);
			iREM.Load("WorkflowTaskWithoutPatient.iREM.xml");
			WorkflowTaskProcessor processor = new WorkflowTaskProcessor(agentInfo);
			processor.Process(iREM, true);
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// The updates run inside the transaction, and the count is taken after rollback on
				// the same client. A result of 0 shows that none of the writes survived.
				dbClient.BeginSmartTransaction();
				foreach (WorkflowWrapper workflowWrapper in agentInfo.WorkflowWrapperList as List<WorkflowWrapper>)
				{
					workflowWrapper.UpdateWorkflowAsNeeded(dbClient);
				}
				dbClient.RollbackSmartTransaction();
				decimal result = dbClient.ExecuteScalar("SELECT COUNT(*) FROM user_todo_list WHERE task_subj = 'Unit Test' AND task_desc = 'Hey your car is on fire!'");
				Assert.AreEqual(0m, result);
			}
		}
	}
}
