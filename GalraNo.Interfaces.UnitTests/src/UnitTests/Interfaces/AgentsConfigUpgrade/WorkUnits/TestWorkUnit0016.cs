/*
 * Tests WorkUnit0016's private UpdateStylesheetLocation, which rewrites a CCD Export Webservice
 * agent's DefaultStyleSheetURI option. Each test creates one agent with a seeded
 * DefaultStyleSheetURI, invokes the method by reflection with only the DbClient, and reads the
 * option back. Two known old stylesheet addresses must both be replaced by the same new address. A
 * local file path and an unrelated URL must be left exactly as stored.
 */
using System;
using System.Reflection;
using GalraNo.Data;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade.WorkUnits
{
    [TestFixture]
    // ReSharper disable once InconsistentNaming
    internal class TestWorkUnit0016 : WorkUnitTestBase<GalraNo.Interfaces.AgentsConfigUpgrade.WorkUnits.WorkUnit0016>
    {
        [SetUp]
        protected override void SetUp()
        {
            base.SetUp();
            AgentType = "CCD Export Webservice";
        }

        [Test]
        public void Should_update_Option_value_when_stylesheet_is_galrano_ccd_stylesheet()
        {
            // All four tests use the same agent name, so each one deletes it first to clear rows
            // that a previous test or run may have left.
            AgentName = String.Format("TestWorkUnit00016_StyleSheetLocationUpdate{0}", UnitTest.Helpers.LastName);
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // Seeds the first of the two old stylesheet addresses that the upgrade is expected
                // to replace.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName,
                                                                    "DefaultStyleSheetURI",
                                                                    "http://interoperability.vendor.example/Stylesheet/CCD.xsl");

                Run_UpdateStylesheetLocation();

                string actual = GetOptionValueFromConfigurationOptions("DefaultStyleSheetURI");
                // Both replaceable inputs map to this same target value.
                Assert.That(actual, Is.EqualTo("http://www.stylesheets.example/public/CDA_NGMU2.xsl"));

            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Should_update_Option_value_when_stylesheet_is_galrano_cda_stylesheet()
        {
            AgentName = String.Format("TestWorkUnit00016_StyleSheetLocationUpdate{0}", UnitTest.Helpers.LastName);
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // Second replaceable input, an address on a numeric host; it must give the same
                // result as the first test.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName,
                                                                    "DefaultStyleSheetURI",
                                                                    "http://10.137.11.45/Stylesheet/GalraNo/CDA_NGMU2Compatible_DONOTUSE.xsl");

                Run_UpdateStylesheetLocation();

                string actual = GetOptionValueFromConfigurationOptions("DefaultStyleSheetURI");
                Assert.That(actual, Is.EqualTo("http://www.stylesheets.example/public/CDA_NGMU2.xsl"));

            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Should_not_update_Option_value_when_stylesheet_location_is_invalid()
        {
            AgentName = String.Format("TestWorkUnit00016_StyleSheetLocationUpdate{0}", UnitTest.Helpers.LastName);
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // A local path matches neither known old address, so the stored value must come
                // back unchanged.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName,
                                                                    "DefaultStyleSheetURI",
                                                                    @"C:\invalidaLocation");

                Run_UpdateStylesheetLocation();

                string actual = GetOptionValueFromConfigurationOptions("DefaultStyleSheetURI");
                Assert.That(actual, Is.EqualTo(@"C:\invalidaLocation"));

            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }

        [Test]
        public void Should_not_update_Option_value_when_stylesheet_url_is_invalid()
        {
            AgentName = String.Format("TestWorkUnit00016_StyleSheetLocationUpdate{0}", UnitTest.Helpers.LastName);
            UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            try
            {
                UnitTest.DBHelpers.CreateAgent(Guid.NewGuid(), AgentType, AgentName);
                // An http URL that matches neither old address, showing that the rewrite is
                // limited to the listed addresses and not to any web URL.
                UnitTest.DBHelpers.CreateOptionForAgent(AgentName,
                                                                    "DefaultStyleSheetURI",
                                                                    "http://InvalidURL");

                Run_UpdateStylesheetLocation();

                string actual = GetOptionValueFromConfigurationOptions("DefaultStyleSheetURI");
                Assert.That(actual, Is.EqualTo("http://InvalidURL"));

            }
            finally
            {
                UnitTest.DBHelpers.DeleteAgentAndOptions(AgentName);
            }
        }


        private void Run_UpdateStylesheetLocation()
        {
            // No agent list is passed, so the seeded row is reached through DbClient alone.
            var methodToTest = GetMethodToTest("UpdateStylesheetLocation", new Type[] { typeof(DatabaseClient) },
                                                BindingFlags.Instance | BindingFlags.NonPublic);
            // The returned log string is discarded; these tests judge only the stored option
            // value.
            InvokeTestMethod<string>(methodToTest, new object[] { DbClient });
        }
    }
}
