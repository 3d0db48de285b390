/*
 * Tests the two WorkUnit0011 steps that move an agent from the "Immunization File Export Agent"
 * type to "Immunization Order File Export Agent". The single test creates an agent of the old type
 * and two intrf_queue rows for it. It runs UpdateAgentSettingInDb and checks intrf_interface_ids,
 * then runs UpdateAgentTypeInInterfaceQueue and counts queue rows that carry the new type. In the
 * finally block, queue rows are deleted by agent name before the agent and its options.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System.Reflection;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
  [TestFixture]
  internal class TestWorkUnit0011 : WorkUnitTestBase<WorkUnit0011>
  {
    private const string OldAgentType = "Immunization File Export Agent";
    private const string NewAgentType = "Immunization Order File Export Agent";

    [SetUp]
    protected override void SetUp()
    {
      base.SetUp();
      // The Helpers.LastName suffix lets this agent's queue rows be found and deleted by name,
      // without touching rows of other agent names.
      AgentName = $"UpdateTemplateBasedImmunizationAgentInDatabase_{Helpers.LastName}";
      AgentNames.Add(AgentName);
    }

    [Test]
    public void Call_UpdateAllTemplateBasedImmunizationAgentsInDatabase()
    {
      try
      {
        DBHelpers.CreateAgent(Guid.NewGuid(), OldAgentType, AgentName);
        AddInterfaceQueueItemsForTemplateBasedAgent();

        // The interface-ids table is checked right after this step, before the queue step runs, so
        // a failure here concerns only the settings step.
        Run_UpdateAgentSettingInDb();

        // Assert agent type updated in intrf_interface_ids table
        string agentTYpeFromInterfaceIds = ((NGValue)DbClient.ExecuteSmartValue("SELECT agent_type FROM intrf_interface_ids WHERE interface_name = @agentName",
          new SmartParam("@agentName", AgentName))).GetString();

        Assert.That(agentTYpeFromInterfaceIds, Is.EqualTo(NewAgentType));

        // Called with the same agent name and target type as the settings step. Both steps take a
        // DatabaseClient and two strings.
        Run_UpdateAgentTypeInInterfaceQueue();

        // Assert agent type in intrf_queue table
        decimal totalAgentInIQueue = DbClient.ExecuteScalar("SELECT COUNT(*) FROM intrf_queue WHERE agent_name = @agentName AND agent_type = @agentType",
          new SmartParam("@agentName", AgentName),
          new SmartParam("@agentType", NewAgentType));

        // Both inserted rows must now carry the new type. They differ in state (NEW and SUCCESS),
        // practice_id and type, so none of those columns may stop the update for these values.
        Assert.That(totalAgentInIQueue, Is.EqualTo(2));
      }
      finally
      {
        // Queue rows are removed by agent name first, then the agent and its options.
        ClearOutInterfaceQeue();
        DBHelpers.DeleteAgentAndOptions(AgentName);
      }
    }

    private void Run_UpdateAgentSettingInDb()
    {
      MethodInfo methodToTest = GetMethodToTest("UpdateAgentSettingInDb", new[] { typeof(DatabaseClient), typeof(string), typeof(string) }, BindingFlags.Instance | BindingFlags.NonPublic);
      InvokeTestMethod<string>(methodToTest, DbClient, AgentName, NewAgentType);
    }

    private void Run_UpdateAgentTypeInInterfaceQueue()
    {
      MethodInfo methodToTest = GetMethodToTest("UpdateAgentTypeInInterfaceQueue", new[] { typeof(DatabaseClient), typeof(string), typeof(string) }, BindingFlags.Instance | BindingFlags.NonPublic);
      InvokeTestMethod<string>(methodToTest, DbClient, AgentName, NewAgentType);
    }

    /// <summary>
    /// Both rows carry the old agent type so the queue step has rows to change. NEWID fills the id
    /// columns and GETDATE fills the timestamps.
    /// </summary>
    private void AddInterfaceQueueItemsForTemplateBasedAgent()
    {
      // INSERT two Immunization Interface Queue Items based on agent name
      DbClient.ExecuteSmartValue("INSERT INTO intrf_queue (queue_id, enterprise_id, practice_id, agent_name, agent_type, state, type, person_id, enc_id, clinical_id, created_by, modified_by, create_timestamp, modify_timestamp) VALUES " +
                                 "( NEWID(), '00001', '0002', @agentName, @agentType, 'NEW', 'ImmunizationInsert', NEWID(), NEWID(), NEWID(), 0, 0, GETDATE(), GETDATE() )",
                                 new SmartParam("@agentName", AgentName),
                                 new SmartParam("@agentType", OldAgentType));

      DbClient.ExecuteSmartValue("INSERT INTO intrf_queue (queue_id, enterprise_id, practice_id, agent_name, agent_type, state, type, person_id, enc_id, clinical_id, created_by, modified_by, create_timestamp, modify_timestamp) VALUES " +
                                 "( NEWID(), '00001', '0001', @agentName, @agentType, 'SUCCESS', 'ImmunizationUpdate', NEWID(), NEWID(), NEWID(), 0, 0, GETDATE(), GETDATE() )",
                                 new SmartParam("@agentName", AgentName),
                                 new SmartParam("@agentType", OldAgentType));
    }

    /// <summary>
    /// Deletes every intrf_queue row with this agent name, whatever its agent_type, so rows are
    /// removed whether or not the queue step updated them.
    /// </summary>
    private void ClearOutInterfaceQeue()
    {
      // Remove the queue items created for this agent
      DbClient.ExecuteSmartValue("DELETE FROM intrf_queue WHERE agent_name = @agentName", new SmartParam("@agentName", AgentName));
    }
  }
}
