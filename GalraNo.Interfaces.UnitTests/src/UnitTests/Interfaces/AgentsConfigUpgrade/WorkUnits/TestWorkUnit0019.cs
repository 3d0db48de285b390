/*
 * Tests WorkUnit0019's private AddNewValueToCodingSystemStrings, which is passed a key prefix and
 * adds that key to an agent's CODING_SYSTEM_STRINGS option. Each test creates its own agent with a
 * seeded list, runs the method by reflection with the prefix {[UserIdentifierAssigningAuthority=
 * and the agent list, and compares the stored value. When the key is absent, it is appended at the
 * end with an empty value. When the key is already present, even with a value, the option must
 * stay unchanged.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using GalraNo.Data;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    public class TestWorkUnit0019 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0019>
    {
        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            AgentName = "WU0019_ImmunizationOrderFileExportAgent";
            AgentNames.Add(AgentName);
            AgentType = "Immunization Order File Export Agent";
        }

        [Test]
        public void ShouldAddValueTo_Coding_System_Strings()
        {
            // The test replaces the SetUp name with its own, so only this name gets an agent; the
            // list passed to the method also still holds the SetUp name.
            AgentName = string.Format("ShouldAddValueTo_Coding_System_Strings{0}", UnitTest.Helpers.LastName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, "CODING_SYSTEM_STRINGS",
                                                                    "{[ImmunizationAdministeredUnits=UCUM]}{[ImmunizationAdministeredAtLocation=HM]}{[CPT=CPT]}{[Ethnicity=]}{[ICD=I9]}{[ICD10=I10]}");
                Run_AddNewValueToCodingSystemStrings();

                string actual = GetOptionValueFromConfigurationOptions("CODING_SYSTEM_STRINGS");
                // Traced example: the seed ends in {[ICD10=I10]}, and the result is the same text
                // followed by {[UserIdentifierAssigningAuthority=]}, which is the prefix closed
                // with ]}.
                Assert.That(actual, Is.EqualTo("{[ImmunizationAdministeredUnits=UCUM]}{[ImmunizationAdministeredAtLocation=HM]}{[CPT=CPT]}{[Ethnicity=]}{[ICD=I9]}{[ICD10=I10]}{[UserIdentifierAssigningAuthority=]}"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void ShouldNotAddValueTo_Coding_System_Strings()
        {
            AgentName = string.Format("ShouldNotAddValueTo_Coding_System_Strings{0}", UnitTest.Helpers.LastName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // The key is already present with the value Mine, so the prefix match must stop a
                // second entry being added and must keep Mine.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, "CODING_SYSTEM_STRINGS",
                                                                    "{[ImmunizationAdministeredUnits=UCUM]}{[ImmunizationAdministeredAtLocation=HM]}{[CPT=CPT]}{[Ethnicity=]}{[ICD=I9]}{[UserIdentifierAssigningAuthority=Mine]}");
                Run_AddNewValueToCodingSystemStrings();

                string actual = GetOptionValueFromConfigurationOptions("CODING_SYSTEM_STRINGS");
                Assert.That(actual, Is.EqualTo("{[ImmunizationAdministeredUnits=UCUM]}{[ImmunizationAdministeredAtLocation=HM]}{[CPT=CPT]}{[Ethnicity=]}{[ICD=I9]}{[UserIdentifierAssigningAuthority=Mine]}"));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        private void Run_AddNewValueToCodingSystemStrings()
        {
            AgentNames.Add(AgentName);
            var methodToTest = GetMethodToTest("AddNewValueToCodingSystemStrings", new Type[] { typeof(DatabaseClient), typeof(string), typeof(List<string>) },
                                               BindingFlags.Instance | BindingFlags.NonPublic);
            // The prefix includes the opening {[ and the = sign, so the match is on the whole key
            // name, and the appended entry is this prefix plus a closing ]}.
            InvokeTestMethod<string>(methodToTest, new object[] { DbClient, "{[UserIdentifierAssigningAuthority=", AgentNames });
        }
    }
}
