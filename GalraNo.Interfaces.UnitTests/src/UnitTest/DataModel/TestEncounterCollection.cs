using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
	/// <summary>
	/// Unit tests for EncounterCollection.
	/// </summary>
    [TestFixture]
    public class TestEncounterCollection
    {
        /// <summary>
        /// The agent is built with this name both as its name and as its second constructor
        /// argument, so tests that share the database can tell this fixture's agent apart.
        /// </summary>
        private const string agentName = "TestEncounterCollection";

        /// <summary>
        /// AgentInfo object for database / configuration.
        /// </summary>
        private AgentInfo agentInfo;

        /// <summary>
        /// System Under Test : EncounterCollection - to pull encounter information.
        /// </summary>
        private EncounterCollection sut;
        /// <summary>
        /// Client opened in Init and disposed in TearDown; each test runs against a fresh
        /// connection.
        /// </summary>
        private DatabaseClient db;

        /// <summary>
        /// Method for Setup before each test
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Connection details come from the shared DBInfo singleton, so every test in this
            // fixture needs a reachable test database.
            agentInfo = new AgentInfo(agentName, agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
            // Practice "0001" matches the practice id passed to AddEncounter and GetLastVisit
            // below; changing one without the others leaves the lookups empty.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            // Query timeout is given as a string of seconds, 60 here.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");

            // Created before the cleanup call so the fixture holds an open client even if
            // RemovePatient throws.
            this.db = agentInfo.CreateDBClient();

            // cleanup any prior patients that were created as part of this test
            DBHelpers.RemovePatient(Helpers.LastName);

            // Built after the cleanup so the collection never holds rows from an earlier run.
            sut = new EncounterCollection(agentInfo, null);
        }

        /// <summary>
        /// Method to tear down after each test
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // Init can fail before the client is created, leaving db null, so the guard avoids a
            // second exception during teardown.
            if (this.db != null)
            {
                this.db.Dispose();
            }
        }

        /// <summary>
        /// Test when no visit exists.
        /// </summary>
        [Test]
        public void TestGetLastVisitNoVisit()
        {
            // Only a person is added, so GetLastVisit must return null and leave the collection
            // empty rather than throw.
            Guid personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "TestGetLastVisitNoVisit");

            Encounter encounter = sut.GetLastVisit(personId, "0001");
            Assert.That(sut.Count, Is.EqualTo(0));
            Assert.IsNull(encounter);
        }

        /// <summary>
        /// Test when multiple visits exist, but no filter set.
        /// </summary>
        [Test]
        public void TestGetLastVisitNoFilter()
        {
            Guid personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "TestGetLastVisitNoFilter");

            // Add encounters
            DBHelpers.AddEncounter(agentInfo, personId, false, "0001", DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.providerId);
            // The 2008 visit is one year later than the 2007 one, so it is the one GetLastVisit
            // must return; only the latest visit is loaded, which keeps Count at 1.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId, false, "0001", DateTime.Parse("1/1/2008 10:00:00 AM"), DBHelpers.providerId);

            // Run the test
            Encounter encounter = sut.GetLastVisit(personId, "0001");
            // Verify the results
            Assert.That(sut.Count, Is.EqualTo(1));
            // Only the id of the later encounter is kept, since that is the only one the assertion
            // compares against.
            Assert.That(encounter.EncId, Is.EqualTo(encounterId));
        }

        /// <summary>
        /// Test when multiple visits exist and the latest one is filtered out.
        /// </summary>
        [Test]
        public void TestGetLastVisitEncounterFilter()
        {
            Guid personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "TestGetLastVisitEncounterFilter");

            // Add encounters
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId, false, "0001", DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.providerId);
            // Passing this later encounter as the filter excludes it, so the 2007 visit becomes
            // the last one.
            Guid encounterIdFilter = DBHelpers.AddEncounter(agentInfo, personId, false, "0001", DateTime.Parse("1/1/2008 10:00:00 AM"), DBHelpers.providerId);

            // Run the test
            Encounter encounter = sut.GetLastVisit(personId, "0001", encounterIdFilter);
            // Verify the results
            Assert.That(sut.Count, Is.EqualTo(1));
            // The earlier visit is expected here, proving the filtered id was skipped instead of
            // being returned.
            Assert.That(encounter.EncId, Is.EqualTo(encounterId));
        }

        /// <summary>
        /// 9999999999 is above Int32.MaxValue (2147483647), so the encounter number must be stored
        /// and audited as a 64-bit value without overflow.
        /// </summary>
        [Test]
        public void TestEncounterNumberGreaterthanMaxIntegerVaule()
        {
            Guid pid = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "TestEncounterNumberGreaterthanMaxIntegerVaule");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, pid, false, "0001", DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.providerId);

            // This will load the open encounter
            Encounter encounter = sut.FindEncounter(encounterId);
            // Audit is switched on after FindEncounter has loaded the row, so only the update
            // below goes through the advanced audit path.
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

            // Ten digits, about 4.66 times Int32.MaxValue.
            Int64 encouterNumber = 9999999999;
            encounter.EncNbr = encouterNumber;

            // Needed to trigger the audit
            sut[0].auditList = new List<AuditItem>();
            // A separate client is created for the update rather than reusing db.
            this.sut.DataUpdate(agentInfo.CreateDBClient());

            // The count stays at 1 after the update, showing the save neither dropped nor
            // duplicated the encounter.
            Assert.That(sut.Count, Is.EqualTo(1));
        }

        /// <summary>
        /// Boundary case: exactly Int32.MaxValue, the largest number that still fits a 32-bit
        /// integer.
        /// </summary>
        [Test]
        public void TestEncounterNumberMaxIntegerVaule()
        {
            // The person's first name differs from the method name; it is only a label for this
            // test's record.
            Guid pid = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "TestEncounterNumberLessthanMaxIntegerVaule");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, pid, false, "0001", DateTime.Parse("1/1/2007 10:00:00 AM"), DBHelpers.providerId);

            // This will load the open encounter
            Encounter encounter = sut.FindEncounter(encounterId);
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

            // 2147483647 equals Int32.MaxValue; one more would need 64 bits.
            Int64 encouterNumber = 2147483647;
            encounter.EncNbr = encouterNumber;

            // Needed to trigger the audit
            sut[0].auditList = new List<AuditItem>();
            // Same update path as the larger-number test, so the two differ only in the stored
            // value.
            this.sut.DataUpdate(agentInfo.CreateDBClient());

            Assert.That(sut.Count, Is.EqualTo(1));
        }
    }
}
