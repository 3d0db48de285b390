/*
 * Tests the private UpdateSegments method of WorkUnit0014, reached through reflection, which
 * removes the PV1 entry from a Demographics File Export Agent's segment-list option. Each test
 * creates the agent and may seed one option with a segment list. It then invokes UpdateSegments
 * with the shared DbClient, the AgentNames list and the option name, and checks both the returned
 * log text and the stored option value. The agent name is set once per test in SetUp. Its rows are
 * deleted in each test's finally block and again in TearDown, so a failed assertion still leaves
 * no agent behind.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using GalraNo.Data;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    // ReSharper disable once InconsistentNaming
    internal class TestWorkUnit0014 :  WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0014>
    {
        /// <summary>
        /// Segment list with PV1 included; it differs from _PV1UnCheckedSegmentList only by the
        /// {[PV1]} entry between {[PD1]} and {[GT1]}, so removing exactly that entry turns one into
        /// the other.
        /// </summary>
        private const string _PV1CheckedSegmentList = "{[MSH]}{[EVN]}{[PID]}{[PD1]}{[PV1]}{[GT1]}{[IN1]}{[IN2]}";
        /// <summary>
        /// Expected result after the upgrade and also the seed value for the no-change tests; the
        /// remaining segments must keep this exact order for the equality checks to pass.
        /// </summary>
        private const string _PV1UnCheckedSegmentList = "{[MSH]}{[EVN]}{[PID]}{[PD1]}{[GT1]}{[IN1]}{[IN2]}";

        /// <summary>
        /// Option names passed as the third argument of UpdateSegments; each one is tested with PV1
        /// both present and absent.
        /// </summary>
        private const string _NewPersonOption = "ADTA28";
        private const string _UpdatePersonOption = "ADTA31";

        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            // The LastName suffix gives the agent a run-specific name; the same name goes into
            // AgentNames, the list UpdateSegments receives.
            AgentName = string.Format("UpdateSegments_{0}", UnitTest.Helpers.LastName);
            AgentNames.Add(AgentName);
            AgentType = "Demographics File Export Agent";
            // GetMethodToTest looks up this name in each test together with the parameter types
            // DatabaseClient, IEnumerable<string> and string.
            MethodNameToTest = "UpdateSegments";
        }

        [TearDown]
        protected override void TearDown()
        {
            // Clears the agent before base.TearDown runs, covering a test that stopped before
            // reaching its own finally block.
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            base.TearDown();
        }
        
        [Test]
        public void Test_UnChecking_PV1_When_PV1_Is_Checked_For_New_Person_Messages()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, _NewPersonOption, _PV1CheckedSegmentList);

                // Reflection matches on these parameter types, so they must follow UpdateSegments'
                // signature; a change there must be mirrored in every test of this fixture.
                var methodToTest = GetMethodToTest(MethodNameToTest, new Type[] { typeof(DatabaseClient), typeof(IEnumerable<string>), typeof(string) },
                                                   BindingFlags.Instance | BindingFlags.NonPublic);
                // The string returned is the log built by UpdateSegments; the assertions below
                // look in it for the change message that names the option.
                var returnLog = InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames, _NewPersonOption });

                var actual = GetOptionValueFromConfigurationOptions(_NewPersonOption);
                Assert.IsTrue(returnLog.Contains(string.Format("Changed value for option \"{0}\"", _NewPersonOption)));
                // Traced example: the seeded list containing {[PV1]} must come back as
                // {[MSH]}{[EVN]}{[PID]}{[PD1]}{[GT1]}{[IN1]}{[IN2]}.
                Assert.That(actual, Is.EqualTo(_PV1UnCheckedSegmentList));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Test_UnChecking_PV1_When_PV1_Is_Checked_For_Update_Person_Messages()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // Same scenario as the new-person test, but the PV1-checked list is stored under
                // _UpdatePersonOption.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, _UpdatePersonOption, _PV1CheckedSegmentList);

                var methodToTest = GetMethodToTest(MethodNameToTest, new Type[] { typeof(DatabaseClient), typeof(IEnumerable<string>), typeof(string) },
                                                   BindingFlags.Instance | BindingFlags.NonPublic);
                var returnLog = InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames, _UpdatePersonOption });

                var actual = GetOptionValueFromConfigurationOptions(_UpdatePersonOption);
                Assert.IsTrue(returnLog.Contains(string.Format("Changed value for option \"{0}\"", _UpdatePersonOption)));
                Assert.That(actual, Is.EqualTo(_PV1UnCheckedSegmentList));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Test_Not_Checking_PV1_When_PV1_Is_Not_Checked_For_New_Person_Messages()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // Seeding the list without PV1 checks that the method reports PV1 as not checked
                // instead of changing the value.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, _NewPersonOption, _PV1UnCheckedSegmentList);

                var methodToTest = GetMethodToTest(MethodNameToTest, new Type[] { typeof(DatabaseClient), typeof(IEnumerable<string>), typeof(string) },
                                                   BindingFlags.Instance | BindingFlags.NonPublic);
                var returnLog = InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames, _NewPersonOption });

                var actual = GetOptionValueFromConfigurationOptions(_NewPersonOption);
                Assert.IsTrue(
                    returnLog.Contains(string.Format("does not have the \"PV1\" segment 'checked' for option \"{0}\".", _NewPersonOption)));
                // The stored value must still equal the seed, which shows nothing was written.
                Assert.That(actual, Is.EqualTo(_PV1UnCheckedSegmentList));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Test_Not_Checking_PV1_When_PV1_Is_Not_Checked_For_Update_Person_Messages()
        {
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName, _UpdatePersonOption, _PV1UnCheckedSegmentList);

                var methodToTest = GetMethodToTest(MethodNameToTest, new Type[] { typeof(DatabaseClient), typeof(IEnumerable<string>), typeof(string) },
                                                   BindingFlags.Instance | BindingFlags.NonPublic);
                var returnLog = InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames, _UpdatePersonOption });

                var actual = GetOptionValueFromConfigurationOptions(_UpdatePersonOption);
                Assert.IsTrue(
                    returnLog.Contains(string.Format("does not have the \"PV1\" segment 'checked' for option \"{0}\".", _UpdatePersonOption)));
                Assert.That(actual, Is.EqualTo(_PV1UnCheckedSegmentList));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Test_Option_Does_Not_Exist_And_No_Exception_Is_Thrown()
        {
            try
            {
                // Only the agent is created, with no option row. UpdateSegments must therefore
                // handle the missing option and return a log containing "No update performed."
                // without throwing.
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);

                var methodToTest = GetMethodToTest(MethodNameToTest, new Type[] { typeof(DatabaseClient), typeof(IEnumerable<string>), typeof(string) },
                                                   BindingFlags.Instance | BindingFlags.NonPublic);
                var returnLog = InvokeTestMethod<string>(methodToTest, new object[] { DbClient, AgentNames, _UpdatePersonOption });

                Assert.IsTrue(returnLog.Contains("No update performed."));
            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

    }
}
