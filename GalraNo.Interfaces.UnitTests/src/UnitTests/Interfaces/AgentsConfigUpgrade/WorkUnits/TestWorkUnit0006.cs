/*
 * Tests the work unit's non-public UpdateIntrfSubscriptionsForMultipleRace against
 * intrf_subscriptions. One test subscribes a new import agent to PersonInsert and PersonUpdate
 * through AgentsOptionsUpgradeMgr.AddEvent and expects PersonRaceInsert and PersonRaceUpdate rows
 * to be added for it. The other test adds no events and expects neither row. The count query
 * filters on agent name, so other agents' subscriptions do not affect the result.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.AgentsConfigUpgrade;
using NUnit.Framework;

using Helpers = GalraNo.Interfaces.UnitTest.Helpers;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestWorkUnit0006 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0006>
	{
		[SetUp]
		protected override void SetUp()
		{
			base.SetUp();
			AgentType = "Demographics and EPM Appointment TCP/IP Import Agent";
		}

		[Test]
		public void ShouldAdd_Two_Events_If_Person_Add_Update_Is_Set()
		{
			AgentName = string.Format("TestWorkUnit0006_GoodUpdate{0}", Helpers.LastName);

			try
			{
				// Create an agent
				DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
				AgentsOptionsUpgradeMgr.AddEvent(DbClient, AgentName, "PersonInsert");
				AgentsOptionsUpgradeMgr.AddEvent(DbClient, AgentName, "PersonUpdate");
				// Both person events exist before the run; these tests do not cover the case where
				// only one of them is set.
				Run_UpdateIntrfSubscriptionsForMultipleRace();

				// Check that there are more rows
				int countResult = DbClient.ExecuteSmartValue("Select count(*) from intrf_subscriptions " + 
																							"where agent_name = @instanceName " + 
																							"and event in ('PersonRaceInsert', 'PersonRaceUpdate')", 
																							new SmartParam("@instanceName", AgentName)).GetInt32Safe();
				
				// PersonRaceInsert and PersonRaceUpdate should have been added
				Assert.That(countResult, Is.EqualTo(2));
			}
			finally
			{
				// The cleanup in finally runs even when the assertion fails.
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		[Test]
		public void ShouldNot_Add_Events_If_Person_Add_Update_Are_Not_Set()
		{
			AgentName = string.Format("TestWorkUnit0006_BadUpdate{0}", Helpers.LastName);

			try
			{
				// Create an agent
				DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
				// With no person events, the agent starts with no race subscriptions, so any rows
				// counted afterwards would have to come from the method.
				Run_UpdateIntrfSubscriptionsForMultipleRace();

				int countResult = DbClient.ExecuteSmartValue("Select count(*) from intrf_subscriptions " +
				                                             "where agent_name = @instanceName " +
				                                             "and event in ('PersonRaceInsert', 'PersonRaceUpdate')",
				                                             new SmartParam("@instanceName", AgentName)).GetInt32Safe();
				
				// No events added
				Assert.That(countResult, Is.EqualTo(0));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		private void Run_UpdateIntrfSubscriptionsForMultipleRace()
		{
			var method = GetMethodToTest("UpdateIntrfSubscriptionsForMultipleRace", new Type[] { typeof(DatabaseClient) });
			string result = InvokeTestMethod<string>(method, new object[] { DbClient });
		}
	}
}
