/*
 * Tests WorkUnit0020's private ProcessAgentOption by calling it through reflection against the
 * test database. Each test creates a Demographics File Import Agent with an old Use_Location_Xref
 * value and runs the method. It then reads Location_ID_Option back from the configuration options:
 * "Yes" should become the external location ID token and "No" the location GUID token. The agent
 * and its options are deleted in a finally block, so a failed assertion still cleans up.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System.Reflection;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    public class TestWorkUnit0020 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0020>
    {
        #region Overrides of WorkUnitTestBase

        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            // This fixed name is used both to create the agent and to look up and delete its
            // options, so all three calls must agree.
            AgentName = "WorkUnit_UnitTests_HL7_DemographicsImport";
            AgentNames.Add(AgentName);
            AgentType = "Demographics File Import Agent";
        }

        #endregion Overrides of WorkUnitTestBase

        [Test]
         public void Should_Update_to_external_location_when_old_value_Yes()
        {
            try
            {
                DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // The old option must exist before the work unit runs, because the method is given
                // this value and writes the new option for the same agent.
                DBHelpers.CreateOptionForAgent(AgentName, "Use_Location_Xref", "Yes");

                Run_ReplaceLocationXrefOption_Yes("Yes");

                var option = GetOptionValueFromConfigurationOptions("Location_ID_Option", AgentName);

                // The old value "Yes" is expected to map to the external location ID token.
                Assert.That(option, Is.EqualTo("{[External Location ID]}"));
            }
            finally
            {
                // Runs whether or not the assertion passed, so a later run does not find a
                // leftover agent with the same name.
                DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Should_Update_to_location_guid_when_old_value_No()
        {
            try
            {
                DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                DBHelpers.CreateOptionForAgent(AgentName, "Use_Location_Xref", "No");

                Run_ReplaceLocationXrefOption_Yes("No");

                var option = GetOptionValueFromConfigurationOptions("Location_ID_Option", AgentName);

                // The old value "No" is expected to map to the location GUID token.
                Assert.That(option, Is.EqualTo("{[Location GUID]}"));
            }
            finally
            {
                DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }
        private void Run_ReplaceLocationXrefOption_Yes(string oldAgentOptionValue)
        {
            AgentNames.Add(AgentName);

            // The method is found as a non-public instance overload with exactly these three
            // parameter types, so the argument array below must keep the same order: client, old
            // value, agent name.
            var agentOptionToTest = GetMethodToTest("ProcessAgentOption", new Type[] { typeof(DatabaseClient), typeof(string), typeof(string) }, BindingFlags.NonPublic | BindingFlags.Instance);
            InvokeTestMethod<string>(agentOptionToTest, new object[] { DbClient, oldAgentOptionValue, AgentName });
        }
    }
}
