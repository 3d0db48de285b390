/*
 * Tests WorkUnit0017's private ChangeOptionNameFromConsetTableNameToConfidentialityTableName on an
 * Immunization Order File Export Agent. The test seeds IMM_CONSENT_FIELD with a list of key-value
 * pairs and runs the method by reflection. It expects only the first key to be renamed from
 * ConsetTableName to ConfidentialityTableName, with that key's value and every other pair kept in
 * place and in order.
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
    internal class TestWorkUnit0017 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0017>
    {
        private const string _ImmConsentFieldOption = "IMM_CONSENT_FIELD";
        /// <summary>
        /// Only the first pair differs from _newOptionValue; the remaining four pairs and their
        /// order are identical.
        /// </summary>
        private const string _oldOptionValue = "{[ConsetTableName=Patient]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityCodeEffectiveDateField=modify_timestamp]}{[PublicityFieldName=publicity_code]}{[ConsentFieldName=consent_ind]}";
        private const string _newOptionValue = "{[ConfidentialityTableName=Patient]}{[ConsentEffectiveDateField=modify_timestamp]}{[PublicityCodeEffectiveDateField=modify_timestamp]}{[PublicityFieldName=publicity_code]}{[ConsentFieldName=consent_ind]}";

        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            // This fixture uses a fixed agent name with no run-specific suffix.
            AgentName = "WU0017_ImmunizationOrderFileExportAgent";
            AgentNames.Add(AgentName);
            AgentType = "Immunization Order File Export Agent";
        }

        [Test]
        public void Call_ChangeOptionNameFromConsetTableNameToConfidentialityTableName()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, _ImmConsentFieldOption, _oldOptionValue);
                Run_ChangeOptionNameFromConsetTableNameToConfidentialityTableName();

                string actual = GetOptionValueFromConfigurationOptions(_ImmConsentFieldOption);
                Assert.That(actual, Is.EqualTo(_newOptionValue));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        private string Run_ChangeOptionNameFromConsetTableNameToConfidentialityTableName()
        {
            AgentNames.Add(AgentName);
            var methodToTest = GetMethodToTest("ChangeOptionNameFromConsetTableNameToConfidentialityTableName", new Type[] { typeof(DatabaseClient), typeof(List<string>) },
                                               BindingFlags.Instance | BindingFlags.NonPublic);
            // Returns the method's log string, which the test does not check.
            return InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames });
        }
    }
}
