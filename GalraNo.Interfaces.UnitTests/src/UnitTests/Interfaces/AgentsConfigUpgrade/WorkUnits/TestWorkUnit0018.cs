/*
 * Tests WorkUnit0018's private UpdateAckOptionsForLabAgents on a Lab File Export Agent. One test
 * seeds ACCEPT_ACK_TYPE and APPLICATION_ACK_TYPE with DoNotSend, and the other seeds no options.
 * Both expect the two options to read AL afterwards, so the method must overwrite existing values
 * and also create missing ones.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using GalraNo.Data;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    // ReSharper disable once InconsistentNaming
    internal class TestWorkUnit0018 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0018>
    {
        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            AgentName = "WU0018_LabFileExportAgent";
            AgentNames.Add(AgentName);
            AgentType = "Lab File Export Agent";
        }

        [Test]
        public void Call_UpdateAckOptionsForLabAgents_OptionsExist()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // Both acknowledgement options start at DoNotSend, so reading AL afterwards shows
                // that existing rows are overwritten.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, "ACCEPT_ACK_TYPE", "DoNotSend");
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, "APPLICATION_ACK_TYPE", "DoNotSend");
                Run_UpdateAckOptionsForLabAgents();

                string actual = GetOptionValueFromConfigurationOptions("ACCEPT_ACK_TYPE");
                Assert.That(actual, Is.EqualTo("AL"));

                actual = GetOptionValueFromConfigurationOptions("APPLICATION_ACK_TYPE");
                Assert.That(actual, Is.EqualTo("AL"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Call_UpdateAckOptionsForLabAgents_OptionsDoNotExist()
        {
            try
            {
                // No option rows are created here, so the same AL result can only come from the
                // method inserting them.
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                Run_UpdateAckOptionsForLabAgents();

                string actual = GetOptionValueFromConfigurationOptions("ACCEPT_ACK_TYPE");
                Assert.That(actual, Is.EqualTo("AL"));

                actual = GetOptionValueFromConfigurationOptions("APPLICATION_ACK_TYPE");
                Assert.That(actual, Is.EqualTo("AL"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        private string Run_UpdateAckOptionsForLabAgents()
        {
            // SetUp has already added this same name, and the method receives the list as it
            // stands.
            AgentNames.Add(AgentName);
            var methodToTest = GetMethodToTest("UpdateAckOptionsForLabAgents", new Type[] { typeof(DatabaseClient), typeof(List<string>) },
                                               BindingFlags.Instance | BindingFlags.NonPublic);
            return InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames });
        }
    }
}
