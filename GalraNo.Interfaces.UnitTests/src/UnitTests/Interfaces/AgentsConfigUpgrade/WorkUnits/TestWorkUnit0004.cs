/*
 * Tests the work unit's non-public UpdateMstrListExternalSystemValueForExportAgents against the
 * database. Each test creates an agent of a given type with a Use_Ext_Id_From_System option, runs
 * the method by reflection, then reads Mstr_lists_External_System_Name for that agent. An export
 * agent with a value gets the option created or overwritten with that value. An empty value, or an
 * import agent, leaves no option. Every test deletes its agent and options in finally, so a failed
 * assertion leaves no rows behind.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

using Helpers = GalraNo.Interfaces.UnitTest.Helpers;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
	[TestFixture]
	public class TestWorkUnit0004 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0004>
	{
		[Test]
		public void ShouldCreate_Mstr_Lists_External_System_Name_ForExportAgent()
		{
			// The agent name joins the test's purpose with Helpers.LastName, and the base class
			// helpers filter their queries on AgentName.
			AgentName = string.Format("ShouldCreate_Option_ForExportAgent_{0}", Helpers.LastName);

			try
			{
				DBHelpers.CreateAgent(Guid.NewGuid(), "Demographics and EPM Appointment TCP/IP Export Agent", AgentName);
				DBHelpers.CreateOptionForAgent(AgentName, "Use_Ext_Id_From_System", "{[Orchard]}");

				Run_UpdateMstrListExternalSystemValueForExportAgents();

				string result = GetOptionValueFromConfigurationOptions("Mstr_lists_External_System_Name");

				Assert.That(result, Is.EqualTo("{[Orchard]}"));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		[Test]
		public void ShouldUpdate_Mstr_Lists_External_System_Name_ForExportAgent()
		{
			AgentName = string.Format("ShouldUpdate_Option_ForExportAgent_{0}", Helpers.LastName);

			try
			{
				DBHelpers.CreateAgent(Guid.NewGuid(), "Demographics and EPM Appointment TCP/IP Export Agent", AgentName);
				DBHelpers.CreateOptionForAgent(AgentName, "Use_Ext_Id_From_System", "{[Orchard]}");
				// An existing option with a different value shows that the method overwrites the
				// option, not only inserts it when it is absent.
				DBHelpers.CreateOptionForAgent(AgentName, "Mstr_lists_External_System_Name", "Some value");

				Run_UpdateMstrListExternalSystemValueForExportAgents();

				string result = GetOptionValueFromConfigurationOptions("Mstr_lists_External_System_Name");

				Assert.That(result, Is.EqualTo("{[Orchard]}"));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		[Test]
		public void ShouldSkip_Mstr_Lists_External_System_Name_ForExportAgent()
		{
			AgentName = string.Format("ShouldSkip_Option_ForExportAgent_{0}", Helpers.LastName);

			try
			{
				DBHelpers.CreateAgent(Guid.NewGuid(), "Demographics and EPM Appointment TCP/IP Export Agent", AgentName);
				DBHelpers.CreateOptionForAgent(AgentName, "Use_Ext_Id_From_System", "");

				Run_UpdateMstrListExternalSystemValueForExportAgents();

				// Counting rows tells an absent option apart from one stored with an empty value.
				decimal result = ConfigurationOptionsCount("Mstr_lists_External_System_Name");

				Assert.That(result, Is.EqualTo(0));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		[Test]
		public void ShouldSkip_Mstr_Lists_External_System_Name_ForImportAgent()
		{
			AgentName = string.Format("ShouldSkip_Option_ForImportAgent_{0}", Helpers.LastName);

			try
			{
				// This uses the same option and value as the create test, but an import agent
				// type, so the type alone decides that nothing is written.
				DBHelpers.CreateAgent(Guid.NewGuid(), "EHR Workflow IREM Import Agent", AgentName);
				DBHelpers.CreateOptionForAgent(AgentName, "Use_Ext_Id_From_System", "{[Orchard]}");

				Run_UpdateMstrListExternalSystemValueForExportAgents();

				decimal result = ConfigurationOptionsCount("Mstr_lists_External_System_Name");

				Assert.That(result, Is.EqualTo(0));
			}
			finally
			{
				DBHelpers.DeleteAgentAndOptions(AgentName);
			}
		}

		private void Run_UpdateMstrListExternalSystemValueForExportAgents()
		{
			// Resolves the non-public instance overload that takes a DatabaseClient; if the name
			// or signature no longer matches, GetMethod returns null and the invoke throws.
			var method = GetMethodToTest("UpdateMstrListExternalSystemValueForExportAgents", new Type[] { typeof(DatabaseClient) });

			string result = InvokeTestMethod<string>(method, new object[]{ DbClient });
		}
	}
}
