/*
 * NUnit fixture that runs DocumentCollection against a live database. It covers archiving an
 * existing document to an alternate blob DSN or to the main database, saving and loading content
 * through storage locations and the EMR local document path preference, unique descriptions, and
 * the constructor's failure cases. Fixture setup builds one agent and one patient with one
 * encounter, and opens one DatabaseClient that every test reuses for commits and checks. Tests
 * change the global save-as-blob flag and two EMR preferences through helpers that record only the
 * first replaced value, so fixture teardown can put back the state from before the run.
 */
using System;
using System.IO;
using GalraNo.Core;


using GalraNo.Data;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.StorageLocations;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class TestDocumentCollection
    {
        /// <summary>
        /// Preference id whose value is the base folder for on-disk documents; it is read to build
        /// file paths and set to empty by ThrowsForInvalidEmrDocumentPathPreference.
        /// </summary>
        private const int LOCAL_DOC_PATH_PREFID = 501;
        /// <summary>
        /// Preference id set to ALTERNATE_DSN, to the agent's own DSN or to empty, depending on
        /// which database a test expects the document or archive rows to land in.
        /// </summary>
        private const int DOCUMENT_DSN_PREFID = 512;
        /// <summary>
        /// DSN name that the alternate-database check and cleanup connect to, using the agent's UID
        /// and password.
        /// </summary>
        private const string ALTERNATE_DSN = "BLOBDB";
        private const string AGENT_NAME = "TestDocumentCollection";

        /// <summary>
        /// First value replaced by SetSaveDocumentAsBlobAndPreserveSetting; empty means no test has
        /// changed the setting yet.
        /// </summary>
        private string initialBlobSetting;
        /// <summary>
        /// First values replaced by SetEmrPreferenceAndPreserve; null means not yet captured, so a
        /// replaced empty string is still restored.
        /// </summary>
        private string initialDsnPreference;
        private string initialDocumentPathPreference;
        private AgentInfo agentInfo;
        private string storageDirectory;
        /// <summary>
        /// Set by AddDocumentReadyForCommit and read by GetCurrentTestDocument to reload the
        /// committed document.
        /// </summary>
        private Guid currentDocumentId;
        private Guid currentEncounterId;
        private Encounter currentEncounter;
        /// <summary>
        /// Created once in fixture setup, shared by all tests, and disposed in fixture teardown.
        /// </summary>
        private DatabaseClient currentDatabaseClient;

        [TestFixtureSetUp]
        public void SetupFixture()
        {
            SetupAgent();
            // Removing any patient with the test last name first clears rows left by earlier runs
            // before the new patient is added.
            DBHelpers.RemovePatient(Helpers.LastName);
            SetupNewPatientAndEncounter();
            // Created after the patient and encounter exist; every Commit and assertion query in
            // the tests goes through this client.
            currentDatabaseClient = agentInfo.CreateDBClient();
        }

        private void SetupAgent()
        {
            agentInfo = new AgentInfo(AGENT_NAME, AGENT_NAME,
                                    new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password,
                                    AgentBehaviorInfo.DirectionEnum.In, AgentBehaviorInfo.DTLFormatEnum.TextAlignment, AgentBehaviorInfo.ProcessingTypeEnum.TX);

            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("No");
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Yes");
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
            // Reassigning this key replaces the string "60" set above with a numeric 60; only the
            // last assignment stays in the options.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue(60);
        }

        private void SetupNewPatientAndEncounter()
        {            
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldSaveToStorageLocation", false);
            currentEncounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // The encounter is loaded by the new id, and its first entry is the one every
            // DocumentCollection in the tests is built on.
            EncounterCollection encounters = new EncounterCollection(agentInfo, currentEncounterId, false);
            currentEncounter = encounters[0];
        }

        [SetUp]
        public void Setup()
        {
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            // Global settings are put back first, while the agent is still alive, then the shared
            // client and agent are disposed.
            RestoreBlobSetting();
            RestoreEmrPreferences();
            currentDatabaseClient.Dispose();
            currentDatabaseClient = null;
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [TearDown]
        public void TearDown()
        {
            // ArchiveDocumentIgnoreDocumentDSN sets this option to Yes on the shared agent;
            // resetting it after each test keeps IgnoreDocumentDSN false for the other tests.
            agentInfo.Options["Archive_Document_Ignore_Document_DSN"] = new NGValue("No");
            // localDocPath is only set by ThrowsForDocumentWithoutBinaryDataDoc, which ends in an
            // expected exception, so any file at that path is removed here; File.Exists on the
            // default empty string is false.
            if (File.Exists(localDocPath))
            {
                File.Delete(localDocPath);
            }

        }

        #region Test preparation

        private void RestoreBlobSetting()
        {
            // An empty value means the flag was never changed, so nothing is written back.
            if (!string.IsNullOrEmpty(initialBlobSetting))
            {
                DBHelpers.SaveDocumentAsBlob(initialBlobSetting);
            }
        }

        private void RestoreEmrPreferences()
        {
            if (initialDsnPreference != null)
            {
                DBHelpers.SetGlobalEMRPreference(DOCUMENT_DSN_PREFID, initialDsnPreference);
            }
            if (initialDocumentPathPreference != null)
            {
                DBHelpers.SetGlobalEMRPreference(LOCAL_DOC_PATH_PREFID, initialDocumentPathPreference);
            }
        }
        #endregion

        #region Archive tests
        /// <summary>
        /// Archives into ALTERNATE_DSN with blob storage on, then checks that the archive row
        /// landed in that database.
        /// </summary>
        [Test]
        public void ArchivesUsingAlternateBlobDsn()
        {
            SetEmrPreferenceAndPreserve(DOCUMENT_DSN_PREFID, ALTERNATE_DSN);
            agentInfo.Options["Archive_Document"] = new NGValue("Yes");
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            // The document, its archive rows, the alternate blob row and the on-disk file are then
            // removed in turn.
            Guid documentId = ArchiveADocument();
            AssertArchiveDocumentInAlternateDatabase(documentId);          
            DBHelpers.RemoveDocumentDatabaseEntries(documentId);
            RemoveDocumentFromAlternateDatabase(documentId);
            RemoveTestDocumentFromDisk();
        }

        [Test]
        public void ArchiveDocumentIgnoreDocumentDSN()
        {
            SetEmrPreferenceAndPreserve(DOCUMENT_DSN_PREFID, ALTERNATE_DSN);
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            agentInfo.Options["Archive_Document"] = new NGValue("Yes");
            // With this option Yes, AssertArchiveDocumentInAlternateDatabase looks for the archive
            // row in the main database rather than in ALTERNATE_DSN.
            agentInfo.Options["Archive_Document_Ignore_Document_DSN"] = new NGValue("Yes");
            agentInfo.Options["Use_Doc_Xref"] = new NGValue("Yes");
            Guid documentId = ArchiveADocument();
            AssertArchiveDocumentInAlternateDatabase(documentId);
            DBHelpers.RemoveDocumentDatabaseEntries(documentId);
            RemoveDocumentFromAlternateDatabase(documentId);

        }

        /// <summary>
        /// Requires exactly one patient_documents row in the main database. It then looks for one
        /// archive row, in the main database when the ignore-DSN option is on and in ALTERNATE_DSN
        /// otherwise, and deletes that archive row.
        /// </summary>
        private void AssertArchiveDocumentInAlternateDatabase(Guid documentId)
        {
            string whereParams;
            string docId = documentId.ToString();
            // The id is embedded as a quoted literal in one WHERE clause that is reused for every
            // count and delete below.
            whereParams = string.Format(" WHERE document_id = '{0}'", docId);
            Assert.AreEqual(1m, currentDatabaseClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents" + whereParams));
            if (IgnoreDocumentDSN())
            {
                Assert.AreEqual(1m, currentDatabaseClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents_archive" + whereParams));
                currentDatabaseClient.ExecuteNonQuery("DELETE FROM patient_documents_archive" + whereParams);
            }
            else
            {
                // A separate connection to the alternate DSN, closed by the using block once the
                // check and delete are done.
                using (DatabaseClient dbClient = new DatabaseClient(agentInfo, ALTERNATE_DSN, agentInfo.UID, agentInfo.Password))
                {
                    Assert.AreEqual(1m, dbClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents_archive" + whereParams));
                    dbClient.ExecuteNonQuery("DELETE FROM patient_documents_archive" + whereParams);
                }
            }
        }

        /// <summary>
        /// An agent without the option yields false; otherwise the option's value is read through
        /// GetBooleanSafe.
        /// </summary>
        private bool IgnoreDocumentDSN()
        {
            bool result = false;
            // The cast to AgentOptions gives access to OptionExist, so a missing key is tested
            // before the indexer is used.
            if (((AgentOptions)agentInfo.Options).OptionExist("Archive_Document_Ignore_Document_DSN"))
            {
                result = agentInfo.Options["Archive_Document_Ignore_Document_DSN"].GetBooleanSafe();
            }

            return result;
        }

        private void RemoveDocumentFromAlternateDatabase(Guid documentId)
        {
            using (DatabaseClient dbClient = new DatabaseClient(agentInfo, ALTERNATE_DSN, agentInfo.UID, agentInfo.Password))
            {
                // The blob row is keyed by binaryid equal to the document id and is bound as a
                // parameter.
                dbClient.ExecuteNonQuery("DELETE FROM binarydatadoc WHERE binaryid = @documentId",
                new SmartParam("@documentId", documentId));
            }
        }

        [Test]
        public void ArchiveUsinDsnWhenBlobSettingIsOff()
        {
            // A file left by an earlier run is removed first, so leftovers from a prior run are
            // cleared before this test writes.
            RemoveTestDocumentFromDisk();
            // Pointing the DSN preference at the agent's own DSN, with blob storage off, makes
            // AssertArchiveDocumentInDatabase expect both rows in the main database.
            SetEmrPreferenceAndPreserve(DOCUMENT_DSN_PREFID, agentInfo.DSN);
            agentInfo.Options["Archive_Document"] = new NGValue("Yes");
            SetSaveDocumentAsBlobAndPreserveSetting(false);
            Guid documentId = ArchiveADocument();
            AssertArchiveDocumentInDatabase(documentId);
            DBHelpers.RemoveDocumentDatabaseEntries(documentId);
            RemoveTestDocumentFromDisk();
        }

        private void RemoveTestDocumentFromDisk()
        {
            // Joins the local document path preference with "DBHelpers 1", the DocumentFile that
            // AddDocumentReadyForArchival sets; for a preference of C:\Docs this gives
            // C:\Docs\DBHelpers 1.
            string docPath = string.Format("{0}\\{1}", DBHelpers.GetGlobalEMRPreference(LOCAL_DOC_PATH_PREFID), "DBHelpers 1");
            if (File.Exists(docPath))
            {
                File.Delete(docPath);
            }
        }

        /// <summary>
        /// Checks one row each in patient_documents and patient_documents_archive on the main
        /// database, without deleting either.
        /// </summary>
        private void AssertArchiveDocumentInDatabase(Guid documentId)
        {
            string whereParams;
            string docId = documentId.ToString();
            whereParams = string.Format(" WHERE document_id = '{0}'", docId);
            Assert.AreEqual(1m, currentDatabaseClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents" + whereParams));
            Assert.AreEqual(1m, currentDatabaseClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents_archive" + whereParams));
        }

        /// <summary>
        /// Two commits are needed: the first, inside AddDocumentReadyForArchival, saves the
        /// document so it exists; the second saves the archive and update made with the same
        /// content, a new description, "Approved", "ASC" and the current time.
        /// </summary>
        private Guid ArchiveADocument()
        {
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter);
            Document document = AddDocumentReadyForArchival(documents);
            documents.ArchiveAndUpdateExistingDocument(document, document.Content, Helpers.LastName + "ArchivedUsingBlobDsn", "Approved", "ASC", DateTime.Now);
            documents.Commit(currentDatabaseClient);
            return document.DocumentID;
        }

        private Document AddDocumentReadyForArchival(DocumentCollection documents)
        {
            Document newDocument = documents.New();
            newDocument.Content = System.Text.Encoding.ASCII.GetBytes("INSERT YOUR FAVORITE HL7 HERE");
            newDocument.DocumentDescription = Helpers.LastName + "ArchiveUsingBlobDsn";
            newDocument.DocumentStatus = "Approved";
            newDocument.FileFormat = "binary";
            newDocument.DocumentFile = "DBHelpers 1";
            documents.AddToCollection(newDocument);
            documents.Commit(currentDatabaseClient);
            return newDocument;
        }

        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void ArchiveAndUpdateThrowsForNoExistingDocumentArgument()
        {
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter);
            // A null existing document must raise ArgumentNullException; the other arguments are
            // placeholders.
            documents.ArchiveAndUpdateExistingDocument(null, new byte[1], string.Empty, string.Empty, string.Empty, DateTime.MinValue);
        }

        #endregion

        #region Storage location tests
        [Test]
        public void SavesContentToStorageLocation()
        {
            Document document = CommitOneDocumentUsingStorageLocations();
            // Searches the whole storage folder tree, because the file may be written into a
            // subfolder, and expects exactly one test.txt.
            Assert.AreEqual(1, Directory.GetFiles(storageDirectory, "test.txt", SearchOption.AllDirectories).Length);
            RemoveStorageLocations();
            DBHelpers.RemoveDocumentDatabaseEntries(document.DocumentID);
        }

        [Test]
        public void LoadsContentFromStorageLocation()
        {
            Document document = CommitOneDocumentUsingStorageLocations();
            // Reloads through currentDocumentId, which AddDocumentReadyForCommit recorded before
            // the commit.
            AssertDocumentLoadsFromStorageLocation();
            DBHelpers.RemoveDocumentDatabaseEntries(document.DocumentID);
            RemoveStorageLocations();
        }

        private void AssertDocumentLoadsFromStorageLocation()
        {
            Document document = GetCurrentTestDocument();
            Assert.IsNotNull(document);
            Assert.IsNotNull(document.Content);
            Assert.IsTrue(document.Content.Length > 0);
        }

        /// <summary>
        /// The storage location is registered and blob storage turned off before the commit, so
        /// content is written through the location.
        /// </summary>
        private Document CommitOneDocumentUsingStorageLocations()
        {
            SetupStorageLocations();
            SetSaveDocumentAsBlobAndPreserveSetting(false);
            return StoreDocumentUsingStorageLocation();
        }

        private Document StoreDocumentUsingStorageLocation()
        {
            DocumentCollection documents = SetupDocumentCollection();
            AddDocumentReadyForCommit(documents);
            documents.Commit(currentDatabaseClient);
            // Index 0 is the only document added to this fresh collection.
            return documents[0];
        }

        private void SetupStorageLocations()
        {
            // Old locations and the cache are cleared first so the location added below is the one
            // in use.
            RemoveStorageLocations();
            StorageLocation.ClearCache();
            // The Documents folder sits under the current working directory and is deleted again
            // by RemoveStorageLocations.
            storageDirectory = Directory.GetCurrentDirectory() + @"\Documents";
            if (!Directory.Exists(storageDirectory))
            {
                Directory.CreateDirectory(storageDirectory);
            }
            DBHelpers.AddDocumentStorageLocation(agentInfo, storageDirectory);
        }

        private void RemoveStorageLocations()
        {
            DBHelpers.RemoveStorageLocations();
            if (Directory.Exists(storageDirectory))
            {
                Directory.Delete(storageDirectory, true);
            }
            // The cache is cleared after the database rows are removed, so later tests do not see
            // a location that no longer exists.
            StorageLocation.ClearCache();
        }

        private DocumentCollection SetupDocumentCollection()
        {
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter);
            return documents;
        }

        private Document GetCurrentTestDocument()
        {
            // The three-argument constructor loads the single document with the recorded id.
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter, currentDocumentId);
            return documents[0];
        }

        #endregion

        #region Commit tests
        [Test]
        public void SavesToAgentBlobDatabaseForNewDocument()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            // An empty DSN preference, with blob storage on, makes the blob row go to the agent's
            // own database, where the count below looks for it.
            SetEmrPreferenceAndPreserve(DOCUMENT_DSN_PREFID, string.Empty);
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter);
            Document document = AddDocumentReadyForCommit(documents);
            documents.Commit(currentDatabaseClient);
            SmartParam param = new SmartParam("@documentId", document.DocumentID);
            int count = (int)currentDatabaseClient.ExecuteScalar("SELECT COUNT(*) FROM binarydatadoc WHERE binaryid = @documentId",
                param);
            Assert.AreEqual(1, count);
            DBHelpers.RemoveDocumentDatabaseEntries(document.DocumentID);
        }

        private Document AddDocumentReadyForCommit(DocumentCollection documents)
        {
            Document newDocument = documents.New();
            newDocument.Content = System.Text.Encoding.ASCII.GetBytes("INSERT YOUR FAVORITE HL7 HERE");
            newDocument.DocumentDescription = Helpers.LastName + AGENT_NAME;
            newDocument.DocumentStatus = "Approved";
            newDocument.FileFormat = "binary";
            newDocument.DocumentFile = "test.txt";
            documents.AddToCollection(newDocument);
            // Recorded for GetCurrentTestDocument; the id is available before the commit.
            currentDocumentId = newDocument.DocumentID;
            return newDocument;
        }

        #endregion

        #region Load document from emr file preference
        /// <summary>
        /// Stays empty unless ThrowsForDocumentWithoutBinaryDataDoc sets it; TearDown deletes the
        /// file it names.
        /// </summary>
        string localDocPath = string.Empty;

        [Test]
        public void LoadsContentFromEmrFilePreferenceLocation()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(false);
            string expectedPath = DBHelpers.GetGlobalEMRPreference(LOCAL_DOC_PATH_PREFID) + @"\test.doc";
            Guid documentId = DBHelpers.AddDocumentAndStoreOnDisk(agentInfo, currentEncounterId, expectedPath);
            // Built from the document id alone, without an encounter.
            DocumentCollection documents = new DocumentCollection(agentInfo, documentId);
            Assert.AreEqual(1, documents.Count);
            Document loadedDocument = documents[0];
            // DocumentFile holds only the file name, here "test.doc", while the content is read
            // from the full path.
            Assert.AreEqual(Path.GetFileName(expectedPath), loadedDocument.DocumentFile);
            Assert.IsTrue(loadedDocument.Content.Length > 0);
            File.Delete(expectedPath);
            DBHelpers.RemoveDocumentDatabaseEntries(documentId);
        }
            
        #endregion

        [Test]
        public void CreatesUniqueDocumentDescription()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            SetEmrPreferenceAndPreserve(DOCUMENT_DSN_PREFID, agentInfo.DSN);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(agentInfo, currentEncounterId);
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter, documentId);

            // The stored document already uses "DBHelpers 1", so the expected result appends " 1",
            // giving "DBHelpers 1 1".
            string description = documents.CreateUniqueDescription("DBHelpers 1");

            Assert.AreEqual(string.Format("{0} 1", "DBHelpers 1"), description);

            DBHelpers.RemoveDocumentDatabaseEntries(documentId);
        }

        [Test, ExpectedException(typeof(ApplicationException))]
        public void ThrowsForInvalidEmrDocumentPathPreference()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(false);
            // With blob storage off and an empty document path preference, constructing the
            // collection must throw ApplicationException; the original path is kept for fixture
            // teardown.
            SetEmrPreferenceAndPreserve(LOCAL_DOC_PATH_PREFID, string.Empty);
            new DocumentCollection(agentInfo, currentEncounter);
        }

        [Test]
        public void ContainsEmptyCollectionForNoDocumentFound()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            Guid badDocumentId = Guid.NewGuid();
            // A random id matches no document, so the collection loads empty instead of throwing.
            DocumentCollection documents = new DocumentCollection(agentInfo, currentEncounter, badDocumentId);
            Assert.AreEqual(0, documents.Count);
        }

        [Test, ExpectedException(typeof(ApplicationException))]
        public void ThrowsForDocumentWithoutBinaryDataDoc()
        {
            SetSaveDocumentAsBlobAndPreserveSetting(true);
            // A random file name under the document path preference; it is stored in the field so
            // TearDown can delete the file after the expected ApplicationException.
            localDocPath = string.Format(@"{0}\{1}.doc", DBHelpers.GetGlobalEMRPreference(LOCAL_DOC_PATH_PREFID), Guid.NewGuid());
            DBHelpers.AddDocumentAndStoreOnDisk(agentInfo, currentEncounterId, localDocPath);
        }

        /// <summary>
        /// Writes "1" or "0" and keeps only the first replaced value; if the helper returns empty,
        /// a later call records its value instead.
        /// </summary>
        private void SetSaveDocumentAsBlobAndPreserveSetting(bool value)
        {
            string blobSetting = value ? "1" : "0";
            string initialSetting = DBHelpers.SaveDocumentAsBlob(blobSetting);
            if (String.IsNullOrEmpty(initialBlobSetting))
            {
                initialBlobSetting = initialSetting;
            }
        }

        /// <summary>
        /// Only the two preference ids are accepted; any other id throws InvalidOperationException,
        /// and for each id only the first replaced value is kept.
        /// </summary>
        private void SetEmrPreferenceAndPreserve(int preferenceId, string preferenceValue)
        {
            switch (preferenceId)
            {
                case DOCUMENT_DSN_PREFID:
                    string replacedDsn = DBHelpers.SetGlobalEMRPreference(preferenceId, preferenceValue);
                    if (initialDsnPreference == null)
                    {
                        initialDsnPreference = replacedDsn;
                    }
                    break;          
                case LOCAL_DOC_PATH_PREFID:
                    string replacedPath = DBHelpers.SetGlobalEMRPreference(preferenceId, preferenceValue);
                    if (initialDocumentPathPreference == null)
                    {
                        initialDocumentPathPreference = replacedPath;
                    }
                    break;
                default:
                    throw new InvalidOperationException();
            }
        }
    }
}
