using System;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;

using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;

using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest
{
    /// <summary>
    /// Integration tests for CrossReferenceManager. They run against a live database and need
    /// external system "2210" in table external_system. Many of the tests also rely on seeded
    /// cross-reference and code-set rows that the fixture does not create itself.
    /// </summary>
    [TestFixture]
    public class TestCrossReferenceManager
    {
        /// <summary>
        /// Used as both the agent name and its display name when AgentInfo is built in Init.
        /// </summary>
        private const string name = "TestCrossReferenceManager";

        /// <summary>
        /// Never assigned in this fixture, so AgentInfo receives null for its log writer.
        /// </summary>
        private TextLogWriter logWriter;
        /// <summary>
        /// This is a fresh connection for each test. SetUp opens it and TearDown disposes it and
        /// sets it back to null.
        /// </summary>
        private DatabaseClient db;
        private AgentInfo agentInfo;
        /// <summary>
        /// Only the document test assigns this, inside its own using block. After that test it
        /// points at a disposed client.
        /// </summary>
        private DatabaseClient currentDb;

        /// <summary>
        /// Removes every location cross-reference row for this external id under system "2210". It
        /// returns the number of rows deleted. Callers call it once before inserting, so a leftover
        /// row from an earlier failed run does not skew the counts. The later count asserts depend
        /// on that.
        /// </summary>
        private int RemoveLocation(string externalLocationId)
        {
            return db.ExecuteNonQuery(
                "DELETE FROM intrf_location_mstr " +
                "WHERE external_system_id = @externalSystemId AND external_rec_id = @externalRecId",
                new SmartParam("@externalSystemId", "2210"),
                new SmartParam("@externalRecId", externalLocationId));
        }

        /// <summary>
        /// Adds one location cross-reference row under system "2210" with a new uniq_id. Duplicates
        /// of the same external id are allowed, and Test_FindInternalIDInDB depends on that. The
        /// return value is the number of rows inserted, which is 1 on success.
        /// </summary>
        private int InsertLocation(string externalLocationId, string internalLocationId)
        {
            return db.ExecuteNonQuery(
                "INSERT into intrf_location_mstr (uniq_id, external_system_id, external_rec_id, internal_rec_id, created_by, modified_by) " +
                "VALUES(@uniqId, @externalSystemId, @externalRecId, @internalRecId, @createdBy, @modifiedBy)",
                new SmartParam("@uniqId", Guid.NewGuid()),
                new SmartParam("@externalSystemId", "2210"),
                new SmartParam("@externalRecId", externalLocationId),
                new SmartParam("@internalRecId", internalLocationId),
                new SmartParam("@createdBy", 0),
                new SmartParam("@modifiedBy", 0));
        }

        /// <summary>
        /// Removes person cross-reference rows for this external id under system "2210" and returns
        /// the number deleted. A test asserts 1 after it created exactly one row. It asserts 0 when
        /// the row should already have been moved to a new external id.
        /// </summary>
        private int RemovePersonFromExternalPersonXref(string externalPersonId)
        {
            return db.ExecuteNonQuery(
                "DELETE person_external_xref " +
                "where external_id = @externalId AND external_system_id = @externalSystemId",
                new SmartParam("@externalId", externalPersonId),
                new SmartParam("@externalSystemId", "2210"));
        }

        /// <summary>
        /// Links an internal person Guid to an external id under system "2210". The caller is
        /// expected to have removed any earlier row for that external id first.
        /// </summary>
        private int InsertPersonIntoExternalPersonXref(Guid personId, string externalPersonId)
        {
            return db.ExecuteNonQuery(
                "INSERT into person_external_xref (person_id, external_id, external_system_id, created_by, modified_by) " +
                "VALUES(@personId, @externalId, @externalSystemId, @createdBy, @modifiedBy)",
                new SmartParam("@personId", personId),
                new SmartParam("@externalId", externalPersonId),
                new SmartParam("@externalSystemId", "2210"),
                new SmartParam("@createdBy", 0),
                new SmartParam("@modifiedBy", 0));
        }

        /// <summary>
        /// This runs before every test, so each test starts from the same baseline options. Tests
        /// that change Options only affect themselves.
        /// </summary>
        [SetUp]
        public void Init()
        {
            db = new DatabaseClient(new InstanceMgr("Test"), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password);
            // Stop early if the database cannot be reached. Otherwise every later test fails with
            // a less clear error.
            Assert.IsTrue(db.IsConnected);

            // The cast assumes the provider returns COUNT(*) as decimal. If the provider returns
            // int, this throws InvalidCastException.
            // AssertDocumentCrossReferenceEqualsLastInternalId casts the same COUNT to int, so the
            // two casts conflict.
            decimal externalSystemExists = (decimal)db.ExecuteScalar(
                "SELECT COUNT(*) " +
                "FROM external_system " +
                "WHERE external_system_id = @externalSystemId",
                new SmartParam("@externalSystemId", "2210"));

            // A count of exactly 1 is required. Both zero rows and duplicate rows for "2210" stop
            // the test here.
            Assert.IsTrue(externalSystemExists == 1,
                string.Format("External system id '{0}' must be present in table 'external_system' to run these tests.", "2210"));

            // The agent is configured as an outbound, XML, scheduler agent. CrossReferenceManager
            // reads its options from this AgentInfo.
            agentInfo = new AgentInfo(
                name,
                name,
                new SubClassAgentOptions(),
                DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password,
                logWriter,
                AgentBehaviorInfo.DirectionEnum.Outbound,
                AgentBehaviorInfo.DTLFormatEnum.XML,
                AgentBehaviorInfo.ProcessingTypeEnum.Scheduler);

            // These are the baseline options for every test. Empty strings leave the per-type
            // external-system overrides unset.
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["External_System_Name_To_Xref_Patient_Id"] = new NGValue("");
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            // This default makes location lookups go through intrf_location_mstr by external id.
            // Individual tests switch it to "Location NPI", "Location GUID" or "Ignore".
            agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");
            // Both cross-reference switches must be "Yes". The code-set tests below expect mapped
            // values rather than pass-through values.
            agentInfo.Options["Use_Code_Xref"] = new NGValue("Yes");
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("Yes");
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Code_Tables_External_System_Name"] = new NGValue("");
            agentInfo.Options["Mstr_lists_External_System_Name"] = new NGValue("");
        }

        [TearDown]
        public void TearDown()
        {
            // The null check covers a failure in Init before db was assigned. It also keeps a
            // second TearDown call harmless.
            if (db != null)
            {
                db.Dispose();
                db = null;
            }
        }

        /// <summary>
        /// Constructing the manager with no AgentInfo must be rejected at the constructor, not
        /// later.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_NullAgentInfo()
        {
            new CrossReferenceManager(null);
        }

        /// <summary>
        /// Casting 1000 to the enum gives a value the enum does not define. The manager must report
        /// "Unknown type" rather than return an empty result.
        /// </summary>
        [Test]
        public void Test_FindInternalID_UnknownType()
        {
            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);

            try
            {
                // Assert.Fail throws an AssertionException, and the catch below also catches it.
                // Its message lacks "Unknown type", so the IndexOf check then fails the test,
                // which is correct.
                crossReferenceManager.FindInternalID("internalID", (CrossReferenceManager.CrossReferenceType)1000);
                Assert.Fail();
            }
            catch (Exception ex)
            {
                Assert.IsTrue(ex.Message.IndexOf("Unknown type") != -1);
            }
        }

        [Test]
        public void Test_FindExternalID_UnknownType()
        {
            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);

            try
            {
                crossReferenceManager.FindExternalID(new NGValue("externalID"), (CrossReferenceManager.CrossReferenceType)1000);
                Assert.Fail();
            }
            catch (Exception ex)
            {
                Assert.IsTrue(ex.Message.IndexOf("Unknown type") != -1);
            }
        }

        /// <summary>
        /// The unknown type is only caught at commit time, or at AddJob. Both calls sit inside the
        /// try so either one satisfies the test.
        /// </summary>
        [Test]
        public void Test_Link_UnknownType()
        {
            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);

            try
            {
                using (DatabaseClient db = agentInfo.CreateDBClient())
                {
                    crossReferenceManager.AddJob(new NGValue(Guid.NewGuid()), "externalID", (CrossReferenceManager.CrossReferenceType)1000);
                    crossReferenceManager.CommitJobs(db);
                }
                Assert.Fail();
            }
            catch (Exception ex)
            {
                Assert.IsTrue(ex.Message.IndexOf("Unknown type") != -1);
            }
        }

        /// <summary>
        /// This expects no row for this external id. A leftover row from an aborted Find test would
        /// make this fail. The result for a miss is an empty string, not null.
        /// </summary>
        [Test]
        public void Test_FindInternalID_Location_NoMatch()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");

            string externalLocationId = "InterfacesUnitTest_Location";

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            string internalLocationId = crossReferenceManager.FindInternalID(externalLocationId, CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();
            Assert.IsTrue(internalLocationId == string.Empty);
        }

        /// <summary>
        /// This is a round trip: insert a known mapping, look it up, then delete it.
        /// </summary>
        [Test]
        public void Test_FindInternalID_Location_Find()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("External Location ID");

            string externalLocationId = "InterfacesUnitTest_Location";
            string expectedInternalLocationId = Guid.NewGuid().ToString();

            // Clear any stale row first, so that exactly one row exists and the finally can assert
            // a delete count of 1.
            RemoveLocation(externalLocationId);
            Assert.IsTrue(1 == InsertLocation(externalLocationId, expectedInternalLocationId));

            string actualInternalLocationId;
            CrossReferenceManager crossReferenceManager;
            try
            {
                crossReferenceManager = new CrossReferenceManager(agentInfo);
                actualInternalLocationId = crossReferenceManager.FindInternalID(externalLocationId, CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();
            }
            finally
            {
                // Cleanup runs even if the lookup throws, so the next run starts clean. The
                // equality check is kept outside so a cleanup failure is reported first.
                Assert.IsTrue(1 == RemoveLocation(externalLocationId));
            }

            Assert.IsTrue(actualInternalLocationId == expectedInternalLocationId);
        }

        /// <summary>
        /// This depends on seeded data: a location with NPI "123456" and this fixed Guid must
        /// already exist. The comparison ignores case because the Guid may come back upper or lower
        /// case.
        /// </summary>
        [Test]
        public void Test_FindInternalID_Location_ByNPI()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location NPI");

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            var id = crossReferenceManager.FindInternalID("123456", CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();

            Assert.That(id.Equals("B093D562-0410-4668-81D5-FB4C1E7E47F2", StringComparison.CurrentCultureIgnoreCase));
        }

        /// <summary>
        /// This is the reverse of the NPI test. The internal location Guid maps back to the seeded
        /// NPI.
        /// </summary>
        [Test]
        public void Test_FindLocationNPI_ByGuid()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location NPI");

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            string actualInternalLocationId = crossReferenceManager.FindExternalID(new NGValue("B093D562-0410-4668-81D5-FB4C1E7E47F2"), CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();

            Assert.AreEqual(actualInternalLocationId, "123456");
        }

        /// <summary>
        /// With "Location GUID" the external id is the internal Guid itself, in both directions.
        /// </summary>
        [Test]
        public void Test_FindExternalLocationGuid()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            string actualInternalLocationId = crossReferenceManager.FindExternalID(new NGValue("B093D562-0410-4668-81D5-FB4C1E7E47F2"), CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();

            Assert.That(actualInternalLocationId.Equals("B093D562-0410-4668-81D5-FB4C1E7E47F2", StringComparison.CurrentCultureIgnoreCase));
        }

        [Test]
        public void Test_FindLocationGuid()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            string actualInternalLocationId = crossReferenceManager.FindInternalID("B093D562-0410-4668-81D5-FB4C1E7E47F2", CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();

            Assert.That(actualInternalLocationId.Equals("B093D562-0410-4668-81D5-FB4C1E7E47F2", StringComparison.CurrentCultureIgnoreCase));
        }

        /// <summary>
        /// With "Ignore" no lookup happens. The result is null, empty or whitespace, never the
        /// Guid.
        /// </summary>
        [Test]
        public void Test_FindLocation_Option_Ignored()
        {
            agentInfo.Options["Location_ID_Option"] = new NGValue("Ignore");

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            string actualInternalLocationId = crossReferenceManager.FindExternalID(new NGValue("B093D562-0410-4668-81D5-FB4C1E7E47F2"), CrossReferenceManager.CrossReferenceType.LocationGuid).GetString();

            Assert.That(string.IsNullOrWhiteSpace(actualInternalLocationId));
        }

        /// <summary>
        /// A person miss yields Guid.Empty from GetSysGuid, not an exception.
        /// </summary>
        [Test]
        public void Test_FindInternalID_Person_NoMatch()
        {
            string externalPersonId = "InterfacesUnitTest_Person";

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            Guid internalLocationId = crossReferenceManager.FindInternalID(externalPersonId, CrossReferenceManager.CrossReferenceType.PersonGuid).GetSysGuid();
            Assert.IsTrue(internalLocationId == Guid.Empty);
        }

        [Test]
        public void Test_FindInternalID_Person_Find()
        {
            // The variable names say location, but these hold person Guids.
            Guid expectedInternalLocationId = Guid.NewGuid();
            Guid actualInternalLocationId = Guid.Empty;

            string externalPersonId = "InterfacesUnitTest_Person";

            RemovePersonFromExternalPersonXref(externalPersonId);
            InsertPersonIntoExternalPersonXref(expectedInternalLocationId, externalPersonId);

            try
            {
                CrossReferenceManager cm = new CrossReferenceManager(agentInfo);
                // This overload passes the external system explicitly. It has to match the "2210"
                // used by the helper that inserted the row.
                actualInternalLocationId = cm.FindInternalID(externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid).GetSysGuid();
            }
            finally
            {
                Assert.IsTrue(1 == RemovePersonFromExternalPersonXref(externalPersonId));
            }

            Assert.IsTrue(actualInternalLocationId == expectedInternalLocationId);
        }

        /// <summary>
        /// AddJob only queues the link. Nothing reaches the database until CommitJobs.
        /// </summary>
        [Test]
        public void Test_Link_Person_Insert()
        {
            Guid internalPersonId = Guid.NewGuid();
            string externalPersonId = "InterfacesUnitTest_Person";

            RemovePersonFromExternalPersonXref(externalPersonId);

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                crossReferenceManager.AddJob(new NGValue(internalPersonId), externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid);
                crossReferenceManager.CommitJobs(db);
            }

            // Exactly one row proves that the commit inserted the link. The removal also cleans it
            // up.
            Assert.IsTrue(1 == RemovePersonFromExternalPersonXref(externalPersonId));
        }

        /// <summary>
        /// The internal person is already linked to the old external id. Committing a new external
        /// id for the same person must replace that row, not add a second one.
        /// </summary>
        [Test]
        public void Test_Link_Person_Update()
        {
            Guid internalPersonId = Guid.NewGuid();
            string externalPersonId = "InterfacesUnitTest_Person";
            string newExternalPersonId = "InterfacesUnitTest_PersonUpdated";

            RemovePersonFromExternalPersonXref(externalPersonId);
            InsertPersonIntoExternalPersonXref(internalPersonId, externalPersonId);

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                crossReferenceManager.AddJob(new NGValue(internalPersonId), newExternalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid);
                crossReferenceManager.CommitJobs(db);
            }

            // The row under the old external id is gone, which shows an update rather than an
            // insert. There is exactly one row under the new id.
            Assert.IsTrue(0 == RemovePersonFromExternalPersonXref(externalPersonId));
            Assert.IsTrue(1 == RemovePersonFromExternalPersonXref(newExternalPersonId));
        }

        /// <summary>
        /// This checks the two-level lookup. Queued jobs answer lookups from memory until commit,
        /// then only the database answers. The private methods are reached through reflection, so
        /// renaming them breaks this test.
        /// </summary>
        [Test]
        public void Test_Job()
        {
            Guid internalPersonId = Guid.NewGuid();
            string externalPersonId = "InterfacesUnitTest_Person";

            RemovePersonFromExternalPersonXref(externalPersonId);

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);

            // This is looked up by name alone. It only works while FindInternalIDInMemory has a
            // single overload.
            MethodInfo findInternalIDInMemoryMethodInfo = crossReferenceManager.GetType().GetMethod(
                "FindInternalIDInMemory",
                BindingFlags.NonPublic | BindingFlags.Instance);

            // This picks the (string, string, CrossReferenceType) overload of FindInternalIDInDB.
            // A second overload with a different signature is used in Test_FindInternalIDInDB.
            MethodInfo findInternalIDInDBMethodInfo = crossReferenceManager.GetType().GetMethod(
                "FindInternalIDInDB",
                BindingFlags.NonPublic | BindingFlags.Instance,
                null,
                CallingConventions.Any,
                new Type[] { typeof(string), typeof(string), typeof(CrossReferenceManager.CrossReferenceType) },
                null);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // Before adding to job list
                Assert.IsTrue(Guid.Empty == crossReferenceManager.FindInternalID(externalPersonId, CrossReferenceManager.CrossReferenceType.PersonGuid).GetSysGuid());

                // This AddJob has no external system argument. The lookups after it pass "2210",
                // so the queued job has to match under the configured default system.
                crossReferenceManager.AddJob(new NGValue(internalPersonId), externalPersonId, CrossReferenceManager.CrossReferenceType.PersonGuid);

                // After adding to job list
                Assert.IsTrue(Guid.Empty != ((NGValue)findInternalIDInMemoryMethodInfo.Invoke(crossReferenceManager, new object[] { externalPersonId, CrossReferenceManager.CrossReferenceType.PersonGuid })).GetSysGuid());
                // Before the commit, the database must still have no row. This shows AddJob does
                // not write early.
                Assert.IsTrue(Guid.Empty == ((NGValue)findInternalIDInDBMethodInfo.Invoke(crossReferenceManager, new object[] { externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid })).GetSysGuid());
                // The public lookup still finds the Guid while the job is only queued, because it
                // checks memory as well as the database.
                Assert.IsTrue(Guid.Empty != crossReferenceManager.FindInternalID(externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid).GetSysGuid());

                // Committing must move the job out of memory. The next assert expects the
                // in-memory lookup to return null, not an empty value.
                crossReferenceManager.CommitJobs(db);

                // After committing to DB
                Assert.IsNull(findInternalIDInMemoryMethodInfo.Invoke(crossReferenceManager, new object[] { externalPersonId, CrossReferenceManager.CrossReferenceType.PersonGuid }));
                Assert.IsTrue(Guid.Empty != ((NGValue)findInternalIDInDBMethodInfo.Invoke(crossReferenceManager, new object[] { externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid })).GetSysGuid());
                Assert.IsTrue(Guid.Empty != crossReferenceManager.FindInternalID(externalPersonId, "2210", CrossReferenceManager.CrossReferenceType.PersonGuid).GetSysGuid());
            }

            Assert.IsTrue(1 == RemovePersonFromExternalPersonXref(externalPersonId));
        }

        /// <summary>
        /// Committing one document job and one patient job must empty the private jobList. If
        /// CommitJobs leaves jobs behind, a later commit writes them twice.
        /// </summary>
        [Test]
        public void Test_Commit_Clears_Jobs()
        {
            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            crossReferenceManager.AddJob(new NGValue(Guid.NewGuid()), "XYZ", CrossReferenceManager.CrossReferenceType.DocumentGuid);
            crossReferenceManager.AddJob(new NGValue(Guid.NewGuid()), "ABC", CrossReferenceManager.CrossReferenceType.PatientGuid);
            // This reads the private field by name. The test breaks if jobList is renamed or stops
            // implementing IList.
            IList jobList = crossReferenceManager.GetType().GetField("jobList", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(crossReferenceManager) as IList;
            Assert.AreEqual(2, jobList.Count);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                crossReferenceManager.CommitJobs(db);
            }

            // jobList holds the same list instance the manager uses, so the count shows the state
            // after the commit.
            Assert.AreEqual(0, jobList.Count);
        }

        /// <summary>
        /// Two commits for one external document id with different internal ids must leave one row
        /// pointing at the second id. That is an update, not a duplicate.
        /// </summary>
        [Test]
        public void Test_Document_CommitJobs_UpdatesExternalId_WithNewInternalId()
        {
            Guid firstDocumentId = Guid.NewGuid();
            Guid secondDocumentId = Guid.NewGuid();
            // Helpers.LastName varies the external id, so leftover rows from other runs are less
            // likely to collide.
            string externalDocumentId = Helpers.LastName + "ZZAABB";

            // Document cross-referencing only happens when Use_Doc_Xref is "Yes". Without it the
            // commits would store nothing.
            agentInfo.Options["Use_Doc_Xref"] = new NGValue("Yes");
            using (currentDb=agentInfo.CreateDBClient())
            {
                RemoveExistingDocumentCrossReferences(externalDocumentId);
                CommitTwoDocumentCrossReferences(externalDocumentId,firstDocumentId,secondDocumentId);
                AssertDocumentCrossReferenceEqualsLastInternalId(externalDocumentId, secondDocumentId);
            }
        }

        /// <summary>
        /// This deletes by external id for any system, to guarantee the count of 1 asserted later.
        /// </summary>
        private void RemoveExistingDocumentCrossReferences(string externalId)
        {
            currentDb.ExecuteNonQuery(
                    "DELETE FROM intrf_doc_xref WHERE external_rec_id = @externalId",
                    new SmartParam("@externalId", externalId));
        }

        /// <summary>
        /// The commits use db, not currentDb. ClearJobs after each commit makes sure the second
        /// commit only carries the second id.
        /// </summary>
        private void CommitTwoDocumentCrossReferences(string externalId, Guid firstInternalId, Guid secondInternalId)
        {
            var xrefMgr = new CrossReferenceManager(agentInfo);
            xrefMgr.AddJob(new NGValue(firstInternalId), externalId, CrossReferenceManager.CrossReferenceType.DocumentGuid);
            xrefMgr.CommitJobs(db);
            xrefMgr.ClearJobs();
            xrefMgr.AddJob(new NGValue(secondInternalId), externalId, CrossReferenceManager.CrossReferenceType.DocumentGuid);
            xrefMgr.CommitJobs(db);
            xrefMgr.ClearJobs();
        }

        /// <summary>
        /// This uses a fresh manager so the answer comes from the database, not from jobs held in
        /// memory. The row count of 1 rules out a duplicate insert.
        /// </summary>
        private void AssertDocumentCrossReferenceEqualsLastInternalId(string externalId, Guid expectedInternalId)
        {
            var xrefMgr = new CrossReferenceManager(agentInfo);
            Guid actualInternalId = xrefMgr.FindInternalID(externalId, CrossReferenceManager.CrossReferenceType.DocumentGuid).GetSysGuid();
            Assert.AreEqual(expectedInternalId, actualInternalId);
            int countByExternalId = (int)db.ExecuteScalar(
                    "SELECT COUNT(*) FROM intrf_doc_xref WHERE external_rec_id = @externalId",
                    new SmartParam("@externalId", externalId));
            Assert.AreEqual(1, countByExternalId);
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the gender code for the 
        /// gender code "M" using the correct Gender Code Set.
        /// </summary>
        [Test]
        public void Test_CodingSystem_CodeTable_GetCode()
        {
            // For gender the internal code and the standard code are the same, so "M" is both the
            // input and the expected Code.
            string formCode = "M";
            // Sets the Code_Set_For_Gender option to the Gender Code Set
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Gender"] = new NGValue("2.16.840.1.113883.1.11.1");
            // Calls FindCodingSystemCode to get the Coding System Code 
            // associated with this Gender Code and Code Set
            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(formCode),
                CrossReferenceManager.CrossReferenceType.Gender, true);
            // Checks the Code
            Assert.IsTrue(codingSystemCode.Code == formCode);
            // Checks the Display Name
            Assert.IsTrue(codingSystemCode.DisplayName == "Male");
            // Checks the Code Set
            Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.5.1");
            // Checks the Code Set Name
            Assert.IsTrue(codingSystemCode.CodingSystem.Name == "HL7 AdministrativeGender");
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the dosage form code for the 
        /// dosage formCode "JF" using the correct Dosage FormCode Code Set.
        /// </summary>
        [Test]
        public void Test_CodingSystem_CodeTable_GetCode_For_Dosage_FormCode()
        {
            // The internal dosage form "JF" maps to a different standard code, "C42934" (GEL). The
            // lookup goes through a mapping, not a copy.
            string formCode = "JF";
            // Sets the Code_Set_For_Form_Dosage_Form_Code option to the Dosage Form Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Form_Dosage_Form_Code"] = new NGValue("2.16.840.1.113883.3.88.12.3221.8.11");
            // Calls FindCodingSystemCode to get the Coding System Code 
            // associated with this Dosage FormCode and Code Set
            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(formCode),
                CrossReferenceManager.CrossReferenceType.DosageFormCode, true);
            // Checks the Code
            Assert.IsTrue(codingSystemCode.Code == "C42934");
            // Checks the Display Name
            Assert.IsTrue(codingSystemCode.DisplayName == "GEL");
            // Checks the Code Set
            Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.3.26.1.1");
            // Checks the Code Set Name
            Assert.IsTrue(codingSystemCode.CodingSystem.Name == "NCI");
        }

        /// <summary>
        /// Tests that FindCodingSystemCode throws an exception for the gender
        /// code "W", which does not exist.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ApplicationException))]
        public void Test_CodingSystem_CodeTable_CodeDoesNotExist()
        {
            // Init does not set Code_Set_For_Gender. The test relies on an unknown internal code
            // throwing ApplicationException before any code-set lookup.
            string genderCode = "W";
            // Calls FindCodingSystemCode to get the Coding System Code 
            // associated with this Gender Code and Code Set
            agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(genderCode),
                CrossReferenceManager.CrossReferenceType.Gender, true);
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the country code for the 
        /// country "United States" using the correct Country Code Code Set.
        /// </summary>
        [Test]
        public void Test_CodingSystem_MasterLists_GetCode()
        {
            // Master-list items are looked up by their Guid, not by their name. The Guid comes
            // from the seeded mstr_lists rows.
            string country = "United States";
            // Retrieving the ID for the country "United States"
            Guid countryId = DBHelpers.GetMstrListsID("country", country);
            string expectedCountryCodeSetIdentifier = "ISO 3166"; 
            // Sets the Code_Set_For_Country option to the Country Code Set
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Country"] = new NGValue("ISO 3166");
            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this country and country Code Set
            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(                
                new NGValue(countryId),
                CrossReferenceManager.CrossReferenceType.CountryGuid, true);
            // Checks the Code which should be "US"
            Assert.IsTrue(codingSystemCode.Code == "US");
            // Checks the Display Name which should be "UNITED STATES"
            Assert.IsTrue(codingSystemCode.DisplayName == country.ToUpper());
            // Checks the Code Set
            Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == expectedCountryCodeSetIdentifier);
            // Checks the Code Set Name
            Assert.IsTrue(codingSystemCode.CodingSystem.Name == "ISO 3166: Country ISO codes");
        }

        /// <summary>
        /// Tests that FindCodingSystemCode returns an empty code for the 
        /// country "Brunei", which is not mapped in the Country Code Code Set.
        /// </summary>
        [Test]
        public void Test_CodingSystem_MasterLists_CodeNotMapped()
        {
            // The country exists internally but has no mapping in this code set. That gives an
            // empty CodingSystemCode with all fields null, not an exception. Compare this with
            // Test_CodingSystem_MasterLists_CodeDoesNotExist.
            string country = "Brunei";
            // Retrieving the ID for the country "Brunei"
            Guid countryId = DBHelpers.GetMstrListsID("country", country);

            // Sets the Code_Set_For_Country option to the Country Code Set
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Country"] = new NGValue("ISO 3166");
            // Calls FindCodingSystemCode to get the Coding System Code 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(countryId),
                CrossReferenceManager.CrossReferenceType.CountryGuid, true);

            // Checks the Code 
            Assert.IsTrue(codingSystemCode.Code == null);
            // Checks the Display Name 
            Assert.IsTrue(codingSystemCode.DisplayName == null);
            // Checks the Code Set
            Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
            // Checks the Code Set Name
            Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
        }

        /// <summary>
        /// Tests that FindCodingSystemCode correctly throws an exception if the Code passed in is not present
        /// in the database.
        /// </summary>
        [Test]
        [ExpectedException(typeof(ApplicationException))]
        public void Test_CodingSystem_MasterLists_CodeDoesNotExist()
        {
            // A random Guid matches no master-list item. An unknown item throws, unlike an item
            // that exists but is unmapped.
            Guid countryId = Guid.NewGuid();
            // Calls FindCodingSystemCode to get the Coding System Code
            // associated with this Code and Code Set
            agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(countryId),
                CrossReferenceManager.CrossReferenceType.CountryGuid, true);
        }

        /// <summary>
        /// Links a document Guid to an integer ID in the Guid xref,
        /// verifies that the xref resolves back to the Guid and then deletes the xref 
        /// from the intrf_doc_g_xref table
        /// </summary>
        [Test]
        public void Test_GuidXref_Document()
        {
            // This Guid must not already be in intrf_doc_g_xref, or the delete count below would
            // not be 1. The last step removes the row this test creates.
            string masterDocumentID = "951D447D-9B97-4B33-9215-EC94746BD32B";
            int documentXrefIntID = agentInfo.CrossReferenceManager.GetGuidXrefIntID(masterDocumentID, CrossReferenceManager.CrossReferenceType.DocumentGuid);
            // Zero means that no integer id was assigned.
            Assert.AreNotEqual(0, documentXrefIntID);

            // The reverse lookup takes the integer as a string and must return the original Guid.
            Guid guidID = agentInfo.CrossReferenceManager.GetGuidXrefGuidID(documentXrefIntID.ToString(), CrossReferenceManager.CrossReferenceType.DocumentGuid);
            Assert.IsTrue(new Guid(masterDocumentID) == guidID);

            int numberOfDeletedRows = db.ExecuteNonQuery(
                "DELETE FROM intrf_doc_g_xref WHERE guid_id = @GuidID",
                new SmartParam("@GuidID", masterDocumentID));
            Assert.AreEqual(1, numberOfDeletedRows);
        }

        /// <summary>
        /// Verify FindInternalIDInDB returns the correct value.
        /// </summary>
        [Test]
        public void Test_FindInternalIDInDB()
        {
            // Two internal ids are stored under one external id. The lookup must still return a
            // value rather than fail on more than one match. The test does not fix which of the
            // two is returned.
            string externalLocationId = "UnitTest";
            string internalLocationId1 = "CE2664FB-B445-4170-8294-C7CC468A7F38";
            string internalLocationId2 = "6B194E65-EF62-41A1-8A82-131730BADC8D";

            CrossReferenceManager crossReferenceManager = new CrossReferenceManager(agentInfo);
            // This picks the (string, CrossReferenceType) overload, which has no external system
            // argument.
            MethodInfo findInternalIDInDBMethodInfo = crossReferenceManager.GetType().GetMethod(
                "FindInternalIDInDB",
                BindingFlags.NonPublic | BindingFlags.Instance,
                null,
                CallingConventions.Any,
                new Type[] { typeof(string), typeof(CrossReferenceManager.CrossReferenceType) },
                null);

            RemoveLocation(externalLocationId);

            Assert.IsTrue(1 == InsertLocation(externalLocationId, internalLocationId1));
            Assert.IsTrue(1 == InsertLocation(externalLocationId, internalLocationId2));

            try
            {
                NGValue result = (NGValue)findInternalIDInDBMethodInfo.Invoke(crossReferenceManager, new object[] { externalLocationId, CrossReferenceManager.CrossReferenceType.LocationGuid });
                Assert.AreNotEqual(result, new NGValue(null));

            }
            finally
            {
                // The cleanup deletes both inserted rows, which confirms that neither was lost or
                // merged.
                Assert.IsTrue(2 == RemoveLocation(externalLocationId));
            }
        }

        #region CCHIT Cross Reference Validation

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal gender code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_GenderCode_Compliance()
        {
            // SetC32Options sets the shared C32 options before the code-set option for this type
            // is overridden.
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Gender option to the Gender Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Gender"] = new NGValue("2.16.840.1.113883.1.11.1");

            // The arrays are parallel and matched by index, so their lengths and order must agree.
            // "O" and "U" both collapse to "UN" (Undifferentiated).
            string[] internalTestDataArray = { "M", "F", "O", "U" };
            string[] expectedCodeArray = { "M", "F", "UN", "UN" };
            string[] expectedDisplayNameArray = { "Male", "Female", "Undifferentiated", "Undifferentiated" };

            //Calls FindCodingSystemCode to get the Coding System Codes 
            //associated with this Code and Code Set
            for (int i = 0; i < internalTestDataArray.Length; i++)
            {

                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(internalTestDataArray[i]),
                CrossReferenceManager.CrossReferenceType.Gender, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.5.1");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "HL7 AdministrativeGender");
            }
        }


        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal marital status code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_MaritalStatusCode_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Marital_Status option to the Marital Status Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Marital_Status"] = new NGValue("2.16.840.1.113883.1.11.12212");

            // The arrays are matched by index. The internal code "X" becomes "L" and the internal
            // "L" becomes "T", so a letter can be reused with another meaning. Reordering one
            // array breaks the pairing.
            string[] internalTestDataArray = { "D", "M", "S", "W", "X", "L", "A", "I", "P" };
            string[] expectedCodeArray = { "D", "M", "S", "W", "L", "T", "A", "I", "P" };
            string[] expectedDisplayNameArray = { "Divorced", "Married", "Never Married", "Widowed", "Legally Separated","Domestic Partner", "Annulled", "Interlocutory", "Polygamous" };

            CodingSystemCode codingSystemCode;

            //Calls FindCodingSystemCode to get the Coding System Codes 
            //associated with this Code and Code Set
            for (int i = 0; i < internalTestDataArray.Length; i++)
            {                
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(internalTestDataArray[i]),
                CrossReferenceManager.CrossReferenceType.MaritalStatus, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.5.2");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "HL7 MaritalStatus");
            }

            // Even mapping defines 'U' but external system does not contain it. So in the agent, it will be set to null
            codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue("U"),
                CrossReferenceManager.CrossReferenceType.MaritalStatus, true);

            Assert.IsTrue(codingSystemCode.Code == null);
            // Checks the Display Name
            Assert.IsTrue(codingSystemCode.DisplayName == null);
            // Checks the Code Set
            Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
            // Checks the Code Set Name
            Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal religion code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_ReligiousAffiliation_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Religion option to the Religion Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Religion"] = new NGValue("2.16.840.1.113883.1.11.19185");

            // These names must match mstr_lists item descriptions exactly, or GetMstrListsID fails
            // to find them. The three arrays are paired by index.
            string[] religionItemNames = { "Adventist", "Anglican", "Assembly Of God", "Bahai", "Baptist",
                                   "Christian", "Christian Scientist", "Church of Christ",
                                   "Church Of God", "Disciples Of Christ", "Eastern Orthodox",
                                   "Episcopal", "Evangelist", "Hindu", "Islamic", "Jewish", "Latter Day Saints",
                                   "Lutheran", "Methodist", "Nazarene", "Pentecostal",
                                   "Protestant", "Presbyterian", "Salvation Army", "Scientology", "Seventh Day Adventist",
                                   "Unitarian", "United Church Of Christ", "Catholic"};

            List<Guid> internalTestDataArray = new List<Guid>();

            //Retrieving the ID for the religion name
            foreach (string religionName in religionItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("religion", religionName));
            }

            // "Seventh Day Adventist" maps to the same "1001" / "Adventist" as plain Adventist, so
            // standard codes can repeat.
            string[] expectedCodeArray = { "1001", "1005", "1061", "1008", "1009", 
                                   "1013", "1063", "1064",
                                   "1065", "1067", "1068",
                                   "1069", "1070", "1020", "1023", "1026", "1027",
                                   "1028", "1073", "1075", "1038", 
                                   "1077", "1076", "1080", "1043", "1001",
                                   "1081", "1082", "1041"};

            string[] expectedDisplayNameArray = { "Adventist", "Anglican", "Assembly Of God", "Babi & Baha'i Faiths", "Baptist",
                                   "Christian (non-Catholic, non-specific)", "Christian Scientist", "Church of Christ",
                                   "Church Of God", "Disciples Of Christ", "Eastern Orthodox",
                                   "Episcopalian", "Evangelical Covenant", "Hinduism", "Islam", "Judaism", "Latter Day Saints",
                                   "Lutheran", "Methodist", "Nazarene", "Pentecostal",
                                   "Protestant", "Presbyterian", "Salvation Army", "Scientology", "Adventist",
                                   "Unitarian Universalist",  "United Church Of Christ", "Roman Catholic Church"};

            //Calls FindCodingSystemCode to get the Coding System Codes 
            //associated with this Code and Code Set
            for (int i = 0; i < religionItemNames.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Religion, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName.ToLower() == expectedDisplayNameArray[i].ToLower());
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.5.1076");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "HL7 Religious Affiliation");
            }
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal race code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_Race_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Race option to the Race Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Race"] = new NGValue("2.16.840.1.113883.1.11.14914");

            // "Unknown / Other" and "More than one race" both map to "2131-1" (Other Race).
            string[] raceItemNames = { "African American", "Asian", "White", "Hawaiian",
                                   "Native American Indian", "Unknown / Other", "More than one race" };

            List<Guid> internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the race names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("race", religionName));
            }

            string[] expectedCodeArray = { "2054-5","2028-9", "2106-3", "2076-8",
                                   "1002-5", "2131-1", "2131-1"};

            string[] expectedDisplayNameArray = { "Black or African American", "Asian", "White", "Native Hawaiian or Other Pacific Islander",
                                   "American Indian or Alaska Native", "Other Race", "Other Race"};

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {                
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Race, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName.ToLower() == expectedDisplayNameArray[i].ToLower());
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.6.238");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "CDC Race and Ethnicity");
            }

            // "Declined to specify" returns the marker code "DeclineToSpecify" with every other
            // field null. This is different from an unmapped item, where every field is null.
            raceItemNames = new string[] { "Declined to specify" };

            internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the race names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("race", religionName));
            }

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Race, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == "DeclineToSpecify");
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }

            // This item is unmapped, so every field is null and nothing is thrown.
            raceItemNames = new string[] { "Unknown/Not Reported" };

            internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the race names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("race", religionName));
            }

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Race, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }



        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal ethnicity code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_Ethnicity_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Ethnicity option to the Ethnicity Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Ethnicity"] = new NGValue("2.16.840.1.113883.1.11.15836");

            // The name raceItemNames is reused here for ethnicity items.
            string[] raceItemNames = { "Hispanic or Latino", "Not Hispanic or Latino" };

            List<Guid> internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the ethnicity names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("ethnicity", religionName));
            }

            string[] expectedCodeArray = { "2135-2", "2186-5" };

            string[] expectedDisplayNameArray = { "Hispanic or Latino", "Not Hispanic or Latino" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Ethnicity, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName.ToLower() == expectedDisplayNameArray[i].ToLower());
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.6.238");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "CDC Race and Ethnicity");
            }

            raceItemNames = new string[] { "Declined to specify" };

            internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the ethnicity names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("ethnicity", religionName));
            }

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Ethnicity, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == "DeclineToSpecify");
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }

        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal country code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_CountryCode_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Country option to the Country Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Country"] = new NGValue("ISO 3166");

            // Country display names come back in upper case.
            string[] raceItemNames = { "United States", "Canada", "Mexico" };

            List<Guid> internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the country names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("country", religionName));
            }

            string[] expectedCodeArray = { "US", "CA", "MX" };

            string[] expectedDisplayNameArray = { "UNITED STATES", "CANADA", "MEXICO" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.CountryGuid, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "ISO 3166");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "ISO 3166: Country ISO codes");
            }

        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal language code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_LanguageCode_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Language option to the Language Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Language"] = new NGValue("2.16.840.1.113883.1.11.11526");

            string[] raceItemNames = { "English", "Spanish", "French", "German" };

            List<Guid> internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the language names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("language", religionName));
            }

            string[] expectedCodeArray = { "en", "es", "fr", "de" };

            // The ISO 639-2 display name for Spanish is "Spanish; Castilian". The match is exact
            // and case-sensitive.
            string[] expectedDisplayNameArray = { "English", "Spanish; Castilian", "French", "German" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Language, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "ISO 639-2");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "ISO 639-2: Language ISO codes");
            }


            raceItemNames = new string[] { "Declined to specify" };

            internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the language names
            foreach (string religionName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetMstrListsID("language", religionName));
            }

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.Language, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == "DeclineToSpecify");
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }


        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal confidentiality code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_ConfidentialityCode_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Confidentiality option to the Confidentiality Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Confidentiality"] = new NGValue("2.16.840.1.113883.1.11.16926");

            // Confidentiality is passed as plain text, not as a master-list Guid.
            string[] raceItemNames = { "Normal", "Restricted" };

            string[] expectedCodeArray = { "N", "R" };

            string[] expectedDisplayNameArray = { "Normal Sharing", "Restricted Sharing" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.ConfidentialityCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.5.25");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "HL7 Confidentiality");
            }

        }


        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal prescription type code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_PrescriptionType_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Prescription_Type option to the Prescription Type Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Prescription_Type"] = new NGValue("2.16.840.1.113883.6.96");

            string[] raceItemNames = { "O", "F" };

            string[] expectedCodeArray = { "329505003", "73639000" };

            string[] expectedDisplayNameArray = { "Over the counter products", "Prescription Drug" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.PrescriptionTypeCode, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNameArray[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.6.96", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("SNOMED CT", codingSystemCode.CodingSystem.Name);
            }

        }
        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the internal allergy severity code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_AllergySeverity_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Allergy_Severity option to the allergy severity Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Allergy_Severity"] = new NGValue("2.16.840.1.113883.6.96");

            // The internal severities "1" to "6" map in order from mild to fatal.
            string[] raceItemNames = { "1", "2", "3", "4", "5", "6" };

            string[] expectedCodeArray = { "255604002", "371923003", "6736007", "371924009", "24484000", "399166001" };

            string[] expectedDisplayNameArray = { "mild", "mild to moderate", "moderate", "moderate to severe", "severe", "fatal" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.AllergySeverityCode, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNameArray[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.6.96", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("SNOMED CT", codingSystemCode.CodingSystem.Name);
            }

        }
        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the insurance releationship code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_InsuranceRelationship_Compliance()
        {
            //Insured party related to the subscriber-how the patient (insured party) ins is Involved 
            //in this person's insurance policy
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Insurance_Relation option to the patient's insurance involvement in the person's insurance policy
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Insurance_Relation"] = new NGValue("2.16.840.1.113883.1.11.19809");

            // Only these four internal relation codes map to HL7 RoleCode. The order of the input
            // here is not the order of the outputs.
            string[] raceItemNames = { "22", "41", "99", "23" };

            string[] expectedCodeArray = { "HANDIC", "INJ", "SELF", "SPON" };

            string[] expectedDisplayNameArray = { "handicapped dependent", "injured plaintiff", "self", "sponsored dependent" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.PolicyParticipantQualifier, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNameArray[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.5.111", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("HL7 RoleCode", codingSystemCode.CodingSystem.Name);
            }


            //According to CCHIT test tool, only the 4 codes above follow the rule,
            //all the remainder codes should not be supported
            raceItemNames = new string[] { "15", "20", "21", "39", "40", "G8", "34", "24" };

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.PolicyParticipantQualifier, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }


        }


        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the insurance type code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_InsuranceType_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Insurance_Type option to the insurance type Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Insurance_Type"] = new NGValue("2.16.840.1.113883.3.88.12.3221.5.2");
            

            // Codes pass through unchanged. expectedDisplayNameArray repeats the same 24 names
            // three times, and only the first 24 are reached because the loop uses
            // raceItemNames.Length.
            string[] raceItemNames = { "12", "13", "14", "15", "16", "41", "42", "43", "47", "AP", "C1", 
                                         "CP", "GP", "HM", "IP", "LD", "LT", "MB", "MC", "MI", "MP", "OT",
                                         "PP", "SP" };

            string[] expectedCodeArray = { "12", "13", "14", "15", "16", "41", "42", "43", "47", "AP", "C1", 
                                         "CP", "GP", "HM", "IP", "LD", "LT", "MB", "MC", "MI", "MP", "OT",
                                         "PP", "SP" };

            string[] expectedDisplayNameArray = { "Medicare Secondary Working Aged Beneficiary or Spouse with Employer Group Health Plan", 
                                             "Medicare Secondary End-Stage Renal Disease Beneficiary in the 12 month coordination period with an employer's group health plan",
                                             "Medicare Secondary, No-fault Insurance including Auto is Primary", 
                                             "Medicare Secondary Worker's Compensation",
                                             "Medicare Secondary Public Health Service (PHS)or Other Federal Agency", 
                                             "Medicare Secondary Black Lung", "Medicare Secondary Veteran's Administration",
                                             "Medicare Secondary Disabled Beneficiary Under Age 65 with Large Group Health Plan (LGHP)", 
                                             "Medicare Secondary, Other Liability Insurance is Primary",
                                             "Auto Insurance Policy", "Commercial", "Medicare Conditionally Primary", "Group Policy", 
                                             "Health Maintenance Organization (HMO)","Individual Policy",
                                             "Long Term Policy", "Litigation", "Medicare Part B", "Medicaid", 
                                             "Medigap Part B", "Medicare Primary",
                                             "Other", "Personal Payment (Cash - No Insurance)", "Supplemental Policy", 
                                             "Medicare Secondary Working Aged Beneficiary or Spouse with Employer Group Health Plan", 
                                             "Medicare Secondary End-Stage Renal Disease Beneficiary in the 12 month coordination period with an employer's group health plan",
                                             "Medicare Secondary, No-fault Insurance including Auto is Primary", 
                                             "Medicare Secondary Worker's Compensation", 
                                             "Medicare Secondary Public Health Service (PHS)or Other Federal Agency", 
                                             "Medicare Secondary Black Lung", "Medicare Secondary Veteran's Administration",
                                             "Medicare Secondary Disabled Beneficiary Under Age 65 with Large Group Health Plan (LGHP)", 
                                             "Medicare Secondary, Other Liability Insurance is Primary",
                                             "Auto Insurance Policy", "Commercial", "Medicare Conditionally Primary", "Group Policy", 
                                             "Health Maintenance Organization (HMO)","Individual Policy",
                                             "Long Term Policy", "Litigation", "Medicare Part B", "Medicaid", 
                                             "Medigap Part B", "Medicare Primary",
                                             "Other", "Personal Payment (Cash - No Insurance)", "Supplemental Policy", 
                                             "Medicare Secondary Working Aged Beneficiary or Spouse with Employer Group Health Plan", 
                                             "Medicare Secondary End-Stage Renal Disease Beneficiary in the 12 month coordination period with an employer's group health plan",
                                             "Medicare Secondary, No-fault Insurance including Auto is Primary", 
                                             "Medicare Secondary Worker's Compensation", 
                                             "Medicare Secondary Public Health Service (PHS)or Other Federal Agency", 
                                             "Medicare Secondary Black Lung", "Medicare Secondary Veteran's Administration",
                                             "Medicare Secondary Disabled Beneficiary Under Age 65 with Large Group Health Plan (LGHP)", 
                                             "Medicare Secondary, Other Liability Insurance is Primary",
                                             "Auto Insurance Policy", "Commercial", "Medicare Conditionally Primary", "Group Policy", 
                                             "Health Maintenance Organization (HMO)","Individual Policy",
                                             "Long Term Policy", "Litigation", "Medicare Part B", "Medicaid", 
                                             "Medigap Part B", "Medicare Primary",
                                             "Other", "Personal Payment (Cash - No Insurance)", "Supplemental Policy"
                                         };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            // The configured value-set option differs from the Identifier returned. Identifier is
            // the code-system OID, not the option value.
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.InsuranceType, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNameArray[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.6.255.1336", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("X12N-1336", codingSystemCode.CodingSystem.Name);
            }

        }
        

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the relationship code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_FamilyRelationship_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Family_Relation option to the dependent's relationship status with regard to the subscriber
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Family_Relation"] = new NGValue("2.16.840.1.113883.1.11.19579");

            // "32" and "33" both map to CHILD. The leading zeros in "09", "05" and so on are part
            // of the internal code.
            string[] raceItemNames = { "32", "33", "09", "10", "17", "05", "04", "07", "19", "29", "01", "53" };

            string[] expectedCodeArray = { "CHILD", "CHILD", "CHLDADOPT", "CHLDFOST", "STPCHLD", "GRNDCHILD", 
                                             "GRPRN", "NIENEPH", "PRN", "SIGOTHR", "SPS", "DOMPART" };

            string[] expectedDisplayNameArray = { "Child", "Child", "adopted child", "foster child", "step child", "grandchild", 
                                                      "Grandparent", "niece/nephew", "Parent", "significant other", "spouse", 
                                                      "domestic partner" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.Relationship, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNameArray[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.5.111", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("HL7 RoleCode", codingSystemCode.CodingSystem.Name);
            }

        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the Allergy code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_AllergyCode_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // "10011" and "1605" are internal allergy codes. expectedCodes holds the expected UNII
            // Code, and expectedDisplayNames holds the display text.
            string[] allergyCodes = { "10011", "1605" };
            string[] expectedCodes = { "TGD87RII2U", "362O9ITL9D" };
            string[] expectedDisplayNames = { "FIG", "ACETAMINOPHEN" };
            // Sets the Code_Set_For_Allergy_Ingredient option to the allergy ingredient Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Allergy_Ingredient"] = new NGValue("2.16.840.1.113883.4.9");


            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < allergyCodes.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(allergyCodes[i]),
                    CrossReferenceManager.CrossReferenceType.AllergyCode, true);
                // Checks the Code
                Assert.AreEqual(expectedCodes[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayNames[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.4.9", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("UNII", codingSystemCode.CodingSystem.Name);
            }

            //According to USHIK IP specification, only the 2 codes above follow the rule,
            //all the remainder codes should not be supported
            allergyCodes = new string[]{"10010", "4015" };

            for (int i = 0; i < allergyCodes.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(allergyCodes[i]),
                    CrossReferenceManager.CrossReferenceType.AllergyCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }

        }
        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the Dosage Form code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_Dosage_Form_Code_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Form_Dosage_Form_Code option to the medication Form Code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Form_Dosage_Form_Code"] = new NGValue("2.16.840.1.113883.3.88.12.3221.8.11");


            string[] raceItemNames = { "TW", "AA", "AB", "AC", "AJ", "AK" };

            // Four internal forms collapse onto one NCI code, C42887 (AEROSOL).
            string[] expectedCodeArray = { "C43003", "C42887", "C42887", "C42887", "C42887", "C42971" };

            string[] expectedDisplayNameArray = { "WAFER", "AEROSOL", "AEROSOL", "AEROSOL", "AEROSOL", "AEROSOL, POWDER" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.DosageFormCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.3.26.1.1");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "NCI");
            }

            //According to USHIK IP specification, the following codes
            //should not be supported
            raceItemNames = new string[]{ "HE", "BI", "HH", "HR", "AL" };
            // These internal forms exist but have no NCI mapping, so every field is null.
            foreach(string racecode in raceItemNames)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(racecode),
                    CrossReferenceManager.CrossReferenceType.DosageFormCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);

            }
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the Doses code for the Route 
        /// of administration using the correct Code Set according to the code from IP. 
        /// </summary>
        [Test]
        public void Test_CCHIT_RouteOfAdministration_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            //Sets the Code_Set_For_Route_Of_Administration option to the Route of Administration Code
            //in the agent configuration
            agentInfo.Options["Code_Set_For_Route_Of_Administration"] = new NGValue("2.16.840.1.113883.3.26.1.1.1");


            string[] raceItemNames = { "BC", "DT", "EP", "IC", "ID", "IH", "IM", "IO", "IP", "IR", "IS",
                                         "IT", "IU", "IV", "IX", "MM", "NS", "OP", "OT", "PO", "RC", "SL",
                                         "SQ", "TD", "TP", "UR", "VG"};

            string[] expectedCodeArray = { "C38193", "C38197", "C38210", "C38235", "C38238", "C38216", "C28161", "C38255", 
                                           "C38258", "C38281", "C38278", "C38267", "C38223", "C38276", "C38259", "C38283", 
                                           "C38284", "C38287", "C38192", "C38288", "C38295", "C38300", "C38299", "C38305", 
                                           "C38304", "C38271", "C38313" };

            string[] expectedDisplayNameArray = { "BUCCAL", "DENTAL", "EPIDURAL", "INTRACORPORUS CAVERNOSUM", "INTRADERMAL", 
                                                    "RESPIRATORY (INHALATION)",     "INTRAMUSCULAR", "INTRAOCULAR",
                                                    "INTRAPERITONEAL", "IRRIGATION", "INTRAVESICAL", 
                                                    "INTRATHECAL", "INTRA-ARTICULAR", "INTRAVENOUS", "INTRAPLEURAL", "TRANSMUCOSAL", "NASAL", "OPHTHALMIC", 
                                                    "AURICULAR (OTIC)", "ORAL", "RECTAL", "SUBLINGUAL", "SUBCUTANEOUS", "TRANSDERMAL", 
                                                    "TOPICAL", "URETHRAL", "VAGINAL" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.RouteOfAdministrationCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == expectedDisplayNameArray[i]);
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.3.26.1.1");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "NCI");
            }

            //According to USHIK IP specification, only the following listed codes are not supported by USHIK  
            raceItemNames = new string[] { "IL", "IN", "IJ", "MC"};
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(raceItemNames[i]),
                    CrossReferenceManager.CrossReferenceType.RouteOfAdministrationCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }

        }

        
        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the interpretation code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_AbnormalResultFlag_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Abnormal_Result_Flag option to the interpretation code set
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Abnormal_Result_Flag"] = new NGValue("2.16.840.1.113883.5.83");
            //retrieved from External System ID is Orchard 2210
            string[] expectedCodeArray = { "L", "H","LL","HH","<",">","N","A","AA","U","D","B","W","S","R","I","MS", "VS"};
            string[] expectedDisplayNameArray = { "L", "H", "LL","HH","<",">","N","A","AA","U","D","B","W","S","R","I","MS", "VS" };
            string[] expectedDisplayName = { "Below low normal", "Above high normal", "Below lower panic limits", "Above upper panic limits", 
                                               "Below absolute low-off instrument scale", "Above absolute high-off instrument scale", "Normal", "Abnormal",
                                               "Very abnormal", "Significant change up", "Significant change down", "Better", "Worse", 
                                               "Susceptible", "Resistant", "Intermediate", "Moderately susceptible", "Very susceptible"
                                           };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            for (int i = 0; i < expectedCodeArray.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue( expectedCodeArray[i]),
                    CrossReferenceManager.CrossReferenceType.AbnormalResultFlagCode, true);
                // Checks the Code
                Assert.That(codingSystemCode.Code, Is.EqualTo(expectedDisplayNameArray[i]));
                // Checks the Display Name
                Assert.That(codingSystemCode.DisplayName, Is.EqualTo(expectedDisplayName[i]));
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier,
                    Is.EqualTo("2.16.840.1.113883.5.83"));
                // Checks the Code Set Name
                Assert.That(codingSystemCode.CodingSystem.Name,
                    Is.EqualTo("HL7 Observation Interpretation"));
            }
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the diagnosis status code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_Diagnosis_Status_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // Sets the Code_Set_For_Diagnosis_Clinical_Status option to the diagnosis clinical status code
            // in the agent configuration
            agentInfo.Options["Code_Set_For_Diagnosis_Clinical_Status"] = new NGValue("2.16.840.1.113883.6.96");

            string[] raceItemNames = { "Active","Inactive","Resolved"};

            List<Guid> internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the diagnosis clinical status names
            foreach (string diagnosisStatusName in raceItemNames)
            {
                // The spelling GetDiangnosisStatusGuid is the helper's actual name.
                internalTestDataArray.Add(DBHelpers.GetDiangnosisStatusGuid(diagnosisStatusName));
            }

            string[] expectedCodeArray = { "55561003", "73425007", "413322009" };

            string[] expectedDisplayNameArray = { "Active", "Inactive", "Resolved" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            CodingSystemCode codingSystemCode;
            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.DiagnosisStatusCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == expectedCodeArray[i]);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName.ToLower() == expectedDisplayNameArray[i].ToLower());
                // Checks the Code Set
                Assert.That(codingSystemCode.CodingSystem.Identifier == "2.16.840.1.113883.6.96");
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == "SNOMED CT");
            }

            // Even mapping defines the following status but external system does not contain it. So in the agent, it will be set to null
            raceItemNames = new string[] { "Acute", "Asymptomatic", "CCS Class I", "CCS Class II", "CCS Class III", "CCS Class IV",
                                           "Chronic", "Controlled", "Fair Control", "Healed", "Improved", "Metastatic", "Mild", 
                                            "Moderate", "NED", "No evidence of disease", "NYHA Class I", "NYHA Class II", 
                                            "NYHA Class III", "NYHA Class IV", "Old", "Pending workup", "Poor control", "Poorly Controlled", 
                                            "Recurrent", "Routine", "Severe", "Slowing resolving", "Stable", "Status post surgery", 
                                            "Sub-optimal control", "Symptomatic", "Terminal", "Uncertain", "Uncontrolled", "Unstable",
                                            "Well Controlled", "Worse" };

            internalTestDataArray = new List<Guid>();

            // Retrieving the ID for the diagnosis clinical status names
            foreach (string diagnosisStatusName in raceItemNames)
            {
                internalTestDataArray.Add(DBHelpers.GetDiangnosisStatusGuid(diagnosisStatusName));
            }

            for (int i = 0; i < raceItemNames.Length; i++)
            {
                codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.DiagnosisStatusCode, true);
                // Checks the Code
                Assert.IsTrue(codingSystemCode.Code == null);
                // Checks the Display Name
                Assert.IsTrue(codingSystemCode.DisplayName == null);
                // Checks the Code Set
                Assert.IsTrue(codingSystemCode.CodingSystem.Identifier == null);
                // Checks the Code Set Name
                Assert.IsTrue(codingSystemCode.CodingSystem.Name == null);
            }

            // Guid.Empty either throws or returns. The catch accepts an exception and the test
            // passes either way.
            Guid Null = Guid.Empty;
            try
            {
                agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(Null),
                    CrossReferenceManager.CrossReferenceType.DiagnosisStatusCode, true);

            }
            catch (Exception)
            {
                Assert.IsTrue(true);
            }


        }

        /// <summary>
        /// Tests whether FindExternalID gets the correct external value for each internal name prefix.
        /// </summary>
        [Test]
        public void Test_CCHIT_Prefix_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // The name-prefix cross-reference rows are refreshed for the C32 system first, so
            // every mstr_lists prefix has a mapping to check.
            DBHelpers.RefreshMstrListXref("name_prefix", ExternalSystem.C32.Id);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                SmartDataTable prefix = new SmartDataTable("select mstr_list_item_id, mstr_list_item_desc from mstr_lists where mstr_list_type = 'name_prefix'", dbClient);

                // Expect to have at least 1 entry with mstr_list_type ='name_prefix'
                if (prefix.Count == 0)
                {
                    // An empty list would make the loop assert nothing and pass without testing
                    // anything, so it is treated as a setup error instead.
                    throw new Exception("Cannot run this test before mstr_lists does not have any entries of mstr_list_type='name_prefix'");
                }

                for (int i = 0; i < prefix.Count; i++)
                {
                    NGValue xRef = agentInfo.CrossReferenceManager.FindExternalID(
                        (NGValue)prefix[i]["mstr_list_item_id"],
                        CrossReferenceManager.CrossReferenceType.PrefixGuid);

                    // Each prefix must map to its own description text.
                    Assert.That(xRef.GetString(),Is.EqualTo(((NGValue)prefix[i]["mstr_list_item_desc"]).GetString()));
                }
            }

        }

        /// <summary>
        /// Tests whether FindExternalID gets the correct external value for each internal name suffix.
        /// </summary>
        [Test]
        public void Test_CCHIT_Suffix_Compliance()
        {
            Helpers.SetC32Options(agentInfo);
            // This refreshes the suffix cross-reference before comparing, the same way as for
            // prefixes.
            DBHelpers.RefreshMstrListXref("name_suffix", ExternalSystem.C32.Id);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                SmartDataTable suffix = new SmartDataTable("select mstr_list_item_id, mstr_list_item_desc from mstr_lists where mstr_list_type = 'name_suffix'", dbClient);
  
                // Expect to have at least 1 entry with mstr_list_type ='name_suffix'
                if (suffix.Count == 0)
                {
                    // This guards against an empty table that would make the test pass without
                    // checking anything.
                    throw new Exception("Cannot run this test before mstr_lists does not have any entries of mstr_list_type='name_suffix'");
                }
  
                for (int i = 0; i < suffix.Count; i++)
                {
                    NGValue xRef = agentInfo.CrossReferenceManager.FindExternalID(
                        (NGValue)suffix[i]["mstr_list_item_id"],
                        CrossReferenceManager.CrossReferenceType.SuffixGuid);

                    Assert.That( xRef.GetString(),Is.EqualTo(((NGValue)suffix[i]["mstr_list_item_desc"]).GetString()));
                }
            }
        }


        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the healthcare service location code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_HealthcareServiceLocation_Compliance()
        {
            // This uses the CCDA options, not the C32 options used elsewhere.
            Helpers.SetCcdaOptions(agentInfo);

            // The input codes equal the expected codes, so the mapping must keep them unchanged.
            string[] expectedCodeArray = { "1162-7","1184-1" };
            string[] expectedCodeArray2 = { "1162-7","1184-1" };
            string[] expectedDisplayName = { "24-Hour Observation Area", "Administrative Areas"};

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            for (int i = 0; i < expectedCodeArray.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(expectedCodeArray[i]),
                    CrossReferenceManager.CrossReferenceType.HealthcareServiceLocationCode, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray2[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayName[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("2.16.840.1.113883.6.259", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("HL7 Healthcare Service Location", codingSystemCode.CodingSystem.Name);
            }
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the XDS confidentiality code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_XDS_Confidentiality_Compliance()
        {
            // No SetC32Options here. The XDS mappings work with the baseline options, and items
            // are passed as Guid strings.
            string[] internalTestDataArray = {
             DBHelpers.GetMstrListsID("xds_confidentiality", "Normal Sharing").ToString(),
             DBHelpers.GetMstrListsID("xds_confidentiality", "Restricted Sharing").ToString(),
             DBHelpers.GetMstrListsID("xds_confidentiality", "No Sharing").ToString()
            };
            // The Code is an OID-style value, while the display name is the readable label.
            string[] expectedCodeArray = {"1.3.6.1.4.1.21367.2006.7.107", "1.3.6.1.4.1.21367.2006.7.109", "1.3.6.1.4.1.21367.2006.7.106" };
            string[] expectedDisplayName = { "Normal Sharing", "Restricted Sharing", "No Sharing" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            for (int i = 0; i < internalTestDataArray.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.XDSConfidentiality, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayName[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("Connect-a-thon confidentialityCodes", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("Connect-a-thon confidentialityCodes", codingSystemCode.CodingSystem.Name);
            }
        }

        /// <summary>
        /// Tests whether FindCodingSystemCode gets the correct coding system code for the XDS practice setting code to
        /// CCHIT compliant code. 
        /// </summary>
        [Test]
        public void Test_CCHIT_XDS_Practice_Compliance()
        {
            string[] internalTestDataArray = {
             DBHelpers.GetMstrListsID("xds_practice", "Gynecology").ToString(), 
             DBHelpers.GetMstrListsID("xds_practice", "Podiatry").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Radiology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Pulmonary").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Psychiatry").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Cardiology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Multidisciplinary").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Gastroenterology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Orthopedics").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Otorhinolaryngology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Dentistry").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Endocrinology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Ophthalmology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Neurosurgery").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Obstetrics").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "Urology").ToString(),
             DBHelpers.GetMstrListsID("xds_practice", "General Medicine").ToString()
            };
            // The practice setting passes the item text through as both Code and display name.
            string[] expectedCodeArray = {"Gynecology", "Podiatry", "Radiology", "Pulmonary", "Psychiatry", "Cardiology", 
                                             "Multidisciplinary", "Gastroenterology", "Orthopedics", "Otorhinolaryngology",
                                             "Dentistry", "Endocrinology", "Ophthalmology", "Neurosurgery", "Obstetrics",
                                             "Urology", "General Medicine"};
            string[] expectedDisplayName = {"Gynecology", "Podiatry", "Radiology", "Pulmonary", "Psychiatry", "Cardiology", 
                                             "Multidisciplinary", "Gastroenterology", "Orthopedics", "Otorhinolaryngology",
                                             "Dentistry", "Endocrinology", "Ophthalmology", "Neurosurgery", "Obstetrics",
                                             "Urology", "General Medicine"};

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            for (int i = 0; i < internalTestDataArray.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.XDSPractice, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayName[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("Connect-a-thon practiceSettingCodes", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("Connect-a-thon practiceSettingCodes", codingSystemCode.CodingSystem.Name);
            }
            
        }

        [Test]
        public void Test_CCHIT_XDS_ClassCode_Compliance()
        {
            // The internal description and the external Code differ in wording and in
            // capitalization.
            string[] internalTestDataArray = {
             DBHelpers.GetMstrListsID("xds_class_code", "Consult Note").ToString(),
             DBHelpers.GetMstrListsID("xds_class_code", "Summarization of Episode Note").ToString(),
             DBHelpers.GetMstrListsID("xds_class_code", "Transfer of Care Referral Note").ToString()
            };
            string[] expectedCodeArray = { "Consult", "Summarization of episode", "Transfer of care referral" };
            string[] expectedDisplayName = { "Consult", "Summarization of episode", "Transfer of care referral" };

            // Calls FindCodingSystemCode to get the Coding System Codes 
            // associated with this Code and Code Set
            for (int i = 0; i < internalTestDataArray.Length; i++)
            {
                CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                    new NGValue(internalTestDataArray[i]),
                    CrossReferenceManager.CrossReferenceType.XDSClass, true);
                // Checks the Code
                Assert.AreEqual(expectedCodeArray[i], codingSystemCode.Code);
                // Checks the Display Name
                Assert.AreEqual(expectedDisplayName[i], codingSystemCode.DisplayName);
                // Checks the Code Set
                Assert.AreEqual("Connect-a-thon classCodes", codingSystemCode.CodingSystem.Identifier);
                // Checks the Code Set Name
                Assert.AreEqual("Connect-a-thon classCodes", codingSystemCode.CodingSystem.Name);
            }
        }

        [Test]
        public void Test_CCHIT_XDS_FormatCode_Compliance()
        {
            // The variable names say array, but each holds a single value.
            string internalTestDataArray = DBHelpers.GetMstrListsID("xds_format", "CDAR2/IHE 1.0").ToString();
            string expectedCodeArray = "CDAR2/IHE 1.0";
            string expectedDisplayName = "CDAR2/IHE 1.0";

            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(internalTestDataArray),
                CrossReferenceManager.CrossReferenceType.DocumentFormat, true);
            // Checks the Code
            Assert.AreEqual(expectedCodeArray, codingSystemCode.Code);
            // Checks the Display Name
            Assert.AreEqual(expectedDisplayName, codingSystemCode.DisplayName);
            // Checks the Code Set
            Assert.AreEqual("Connect-a-thon formatCodes", codingSystemCode.CodingSystem.Identifier);
            // Checks the Code Set Name
            Assert.AreEqual("Connect-a-thon formatCodes", codingSystemCode.CodingSystem.Name);
        }

        [Test]
        public void Test_CCHIT_XDS_HealthcareFacility_Compliance()
        {
            // These hold single values despite their array-style names.
            string internalTestDataArray = DBHelpers.GetMstrListsID("xds_healthcare_facility", "Outpatient").ToString();
            string expectedCodeArray = "Outpatient";
            string expectedDisplayName = "Outpatient";

            CodingSystemCode codingSystemCode = agentInfo.CrossReferenceManager.FindCodingSystemCode(
                new NGValue(internalTestDataArray),
                CrossReferenceManager.CrossReferenceType.HealthCareFacilityType, true);
            // Checks the Code
            Assert.AreEqual(expectedCodeArray, codingSystemCode.Code);
            // Checks the Display Name
            Assert.AreEqual(expectedDisplayName, codingSystemCode.DisplayName);
            // Checks the Code Set
            Assert.AreEqual("Connect-a-thon healthcareFacilityTypeCodes", codingSystemCode.CodingSystem.Identifier);
            // Checks the Code Set Name
            Assert.AreEqual("Connect-a-thon healthcareFacilityTypeCodes", codingSystemCode.CodingSystem.Name);
        }

        #endregion

    }
 }
