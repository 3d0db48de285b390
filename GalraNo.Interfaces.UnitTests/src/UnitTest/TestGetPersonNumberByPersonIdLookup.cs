/*
 * Checks that Lookup.GetPersonNumber throws for a person id that has no record, with a message
 * that exactly names that id.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Configuration;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
	public class TestGetPersonNumberByPersonIdLookup
	{
        [Test]
        public void WhenPassingWrongGuidShouldThrow()
        {
            // A fresh random Guid is used so that no stored person record is expected to carry it.
            var wrongGuid = Guid.NewGuid();

            SubClassAgentOptions options = new SubClassAgentOptions();
            AgentInfo agent = new AgentInfo("TestAgentInfo","noType",options,DBInfo.Instance.ConnectionString);
            
            // Only the message is checked; if GetPersonNumber does not throw, the test fails.
            try
            {
                Lookup lkp = new Lookup(agent);
                lkp.GetPersonNumber(wrongGuid);
                // Assert.Fail also throws; the catch below then compares that exception's
                // different message, and that comparison makes the test fail.
                Assert.Fail(string.Format("Expected an exception for personID='{0}'", wrongGuid));
            }
            catch (Exception ex)
            {
                Assert.AreEqual(ex.Message, string.Format("PersonNbr not found for personID='{0}'", wrongGuid));
            }
        }
	}
}
