/*
 * Tests WorkUnitIncludePatientGuidelines' private UpdateClinicalGuidelineOptionForCcdExportAgents
 * on a CCD Locked Encounter Export Exchange agent. Both tests expect
 * Include_ClinicalGuidelines_In_PlanofCare to read No after the method runs. One starts with no
 * such option, so the method must add it; the other starts at Yes, so the method must overwrite
 * it.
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
    internal class TestWorkUnitIncludePatientGuidelines : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnitIncludePatientGuidelines>
    {
        /// <summary>
        /// Set once per fixture instance and used in place of the base AgentName; AgentNames is not
        /// filled here, and the method receives its own one-item list instead.
        /// </summary>
        private readonly string agentName = String.Format("TestWorkUnit00022_{0}", UnitTest.Helpers.LastName);

        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            AgentType = "CCD Locked Encounter Export Exchange";
        }

        [Test]
        public void Should_add_option_includeclinicalguidelinesinplanofcare_and_set_to_No()
        {
            UnitTest.DBHelpers.DeleteAgentAndOptions(agentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, agentName);

                Run_UpdateClinicalGuidelineOptionForCcdExportAgents();

                // The lookup is given agentName explicitly because this fixture keeps its name in
                // its own field rather than in AgentName.
                string actual = GetOptionValueFromConfigurationOptions("Include_ClinicalGuidelines_In_PlanofCare", agentName);
                Assert.That(actual, Is.EqualTo("No"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(agentName);
            }
        }

        [Test]
        public void Should_update_option_includeclinicalguidelinesinplanofcare_to_No()
        {
            UnitTest.DBHelpers.DeleteAgentAndOptions(agentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, agentName);
                UnitTest.DBHelpers.CreateOptionForAgent(agentName, "Include_ClinicalGuidelines_In_PlanofCare", "Yes");

                Run_UpdateClinicalGuidelineOptionForCcdExportAgents();

                string actual = GetOptionValueFromConfigurationOptions("Include_ClinicalGuidelines_In_PlanofCare", agentName);
                Assert.That(actual, Is.EqualTo("No"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(agentName);
            }
        }

        private void Run_UpdateClinicalGuidelineOptionForCcdExportAgents()
        {
            var methodToTest = GetMethodToTest("UpdateClinicalGuidelineOptionForCcdExportAgents", new Type[] { typeof(DatabaseClient), typeof(List<string>) },
                                               BindingFlags.Instance | BindingFlags.NonPublic);
            // A fresh list holding only agentName is built for each call, so the method is given
            // exactly this one agent.
            InvokeTestMethod<string>(methodToTest, new object[] { DbClient, new List<string>() { agentName } });
        }

    }
}
