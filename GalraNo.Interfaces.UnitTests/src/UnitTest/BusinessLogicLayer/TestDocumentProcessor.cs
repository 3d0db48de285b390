/*
 * Runs the document import end to end against a live database. Each test sets options on an agent,
 * seeds a patient and an encounter, and sometimes an existing document, through DBHelpers. It then
 * loads an iREM XML template, overwrites the nodes it cares about and passes the message to the
 * nested TestDocumentImport. That class wraps CDTImport so one call processes the message, saves
 * it through the given DatabaseClient and counts a success when the acknowledgement text contains
 * "ACK". Tests then check AgentMetrics counters, rows in patient_documents and related tables, or
 * the exception the import throws. Every test assigns the shared agentInfo field, which TearDown
 * disposes, and many call SaveDocumentAsBlob before importing and hand its returned value back
 * afterwards.
 */
namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    using System;
    using System.Collections;
    using System.IO;

    using GalraNo.Core;
    using GalraNo.Core.Xml;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.UnitTests;
    using GalraNo.Data;
    using GalraNo.EMR.Data;

    using NUnit.Framework;

    /// <summary>
    /// The tests share the agentInfo field and the database, so each one relies on Init running
    /// before it and TearDown running after it.
    /// </summary>
    [TestFixture]
    public class TestDocumentProcessor
    {
        /// <summary>
        /// Assigned at the start of every test and released in TearDown. ToIrem and every EZiREM
        /// built here read it, so a test must assign it before loading any message.
        /// </summary>
        private AgentInfo agentInfo;

        [SetUp]
        public void Init()
        {
            // Runs before every test. It removes patients filed under Helpers.LastName, the
            // surname each test gives the patient it seeds, so a test starts without records an
            // earlier test left under that surname.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // The null check covers a test that fails before it assigns agentInfo. Setting the
            // field back to null keeps a later TearDown from disposing the same instance a second
            // time.
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo = null;
            }
        }

        /// <summary>
        /// With Archive_Document set to Yes, a message that carries more than one document must be
        /// rejected. NUnit passes this test only when an Exception is thrown whose message equals
        /// the text in the attribute.
        /// </summary>
        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "This agent does not support multiple documents when the Document Archive option is set.")]
        public void ThrowsForMultipleDocumentsWhenArchivingIsEnabled()
        {
            // Loads a configured agent and then overrides only the options this scenario depends
            // on. The same MultipleDocuments file, without Archive_Document being set here,
            // imports successfully in ShouldImportMoreThanOneDocument.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport"); 
            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            // An empty ArrayList is stored as Document_Header_Fields.
            // ShouldImportWithoutHeaderFields shows the import accepts an empty list.
            this.agentInfo.Options["Document_Header_Fields"] = header;

            // Seeds the patient the message will match; the first name written into the message
            // below is the same string. AddEncounter gives this patient an encounter to file
            // documents under.
            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportWithoutCategories", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);
            // Test files are opened by relative path, so the tests need a working directory that
            // contains the TestFiles folder.
            iREM.Load("TestFiles\\MultipleDocuments.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportWithoutCategories");

            // The value returned here is handed back in the finally block. That way the call made
            // with "1" is always followed by a call with the returned value, even when the import
            // throws as this test expects.
            var oldContent = DBHelpers.SaveDocumentAsBlob("1");
            try
            {
                // The importer is built with a null IImporter. DoProcess stores db so the Save
                // that follows base processing writes through this same connection.
                TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
                using (var db = agentInfo.CreateDBClient())
                {
                    documentImporter.DoProcess(iREM, db);
                    int count = Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) from patient_documents WHERE person_id=@personID", new SmartParam("@personID", personId)));
                    Assert.AreEqual(2, count);
                }
            }
            finally
            {
                DBHelpers.SaveDocumentAsBlob(oldContent);
            }
        }

        [Test]
        public void ShouldArchiveDocumentWithDifferentName()
        {
            // UnitTests_CDA_DocumentImport is the agent used by the tests that archive an existing
            // document. Here the message updates that document with a new description.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";

            // Captured before any seeding; the returned value is handed back once the import has
            // run.
            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldArchiveDocumentWithDifferentName", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            // Creates the document the message will point at. Its id is written into the message's
            // document id node, so the import meets an existing document, which the asserts below
            // expect to find both in the database and in the archive.
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldArchiveDocumentWithDifferentName");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "A new description");
            // Status z is checked again in the query below, which shows the updated document takes
            // its status from the message.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z"); 

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            // Placed before the assertions so that a failing assertion cannot skip handing back
            // the captured value.
            DBHelpers.SaveDocumentAsBlob(oldContent);
            // TestDocumentImport increments SuccessCount when the acknowledgement contains "ACK",
            // so a value of 1 means the single import was acknowledged.
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
            // The document must still exist under its own id in patient_documents and must also
            // have a copy in the archive.
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId));
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId));
        
            using (var db = agentInfo.CreateDBClient())
            {
                // The stored description is the message's description with " 1" appended. For
                // example, "A new description" in the message is expected back as "A new
                // description 1", with status z, on the seeded encounter.
                var sqlString = string.Format("SELECT COUNT(*) FROM patient_documents WHERE document_desc LIKE 'A new description 1' AND document_status = 'z' AND enc_id = '{0}'", encId);
                // The scalar is compared with the decimal 1M, not the int 1.
                Assert.AreEqual(1M, db.ExecuteScalar(sqlString));
            }
        }

        [Test]
        public void ShouldArchiveDocumentWithSameName()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            // Unlike the different-name test, this one also supplies category options:
            // Use_Category_Name_From is Agent and Document_Category lists the single entry
            // UnitTests.
            this.agentInfo.Options["Use_Category_Name_From"] = "Agent";
            ArrayList categories = new ArrayList();
            categories.Add("UnitTests");
            this.agentInfo.Options["Document_Category"] = categories;

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldArchiveDocumentWithSameName", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldArchiveDocumentWithSameName");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            // The description "DBHelpers" is expected back as "DBHelpers 1", the same suffix the
            // different-name test checks for another description.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "DBHelpers");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
            
            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId));
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId));
            
            using (var db = agentInfo.CreateDBClient())
            {
                // The description and encounter id are formatted into the query text, while status
                // z is fixed in the SQL.
                var sqlString = string.Format(@"SELECT COUNT(*) FROM patient_documents WHERE document_desc = '{0}' AND document_status = 'z' AND enc_id = '{1}'", "DBHelpers 1", encId);  
                Assert.AreEqual(1M, db.ExecuteScalar(sqlString));
            }
        }

        [Test]
        public void ShouldArchiveDocumentAndClearSignOffStatus()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            // Allow_Archive_Of_Locked_Document is Yes here. ShouldThrowHoldingTankOnLockedDocument
            // uses the same sign-off setup with No and expects a HoldingTankException instead.
            this.agentInfo.Options["Allow_Archive_Of_Locked_Document"] = "Yes";

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldArchiveDocumentWithDifferentName", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);
            Guid providerId = Guid.NewGuid();
            // Gives the seeded document sign-off status A and a new provider id. This is the state
            // the asserts below expect the archiving import to reset.
            DBHelpers.SetSignOffStatus(documentId, "A", providerId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldArchiveDocumentWithDifferentName");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "A new description");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");
            // The incoming message carries an empty sign-off provider.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/signOffProviderID", "");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId));
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId));
            
            using (var db = agentInfo.CreateDBClient())
            {
                // Reads the updated row back by document id. The test expects signoff_status to no
                // longer be A and paq_provider_id to be empty.
                SmartDataTable attributesTable = new SmartDataTable("select * from patient_documents WHERE document_id = @documentID", db, new SmartParam("@documentID", documentId));
                var signOffStatus = attributesTable[0]["signoff_status"];
                Assert.AreNotEqual(signOffStatus, "A");
                var signOffProvider = attributesTable[0]["paq_provider_id"];
                Assert.IsTrue(signOffProvider.IsNullOrEmpty);
            }
        }

        [Test]
        public void ShouldImportWithoutHeaderFields()
        {
            // The baseline import of a new ASC document with an empty header field list. A fresh
            // Guid as the document id gives an id that no seeded document has.
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportWithoutHeaderFields", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportWithoutHeaderFields");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            // Plain text content paired with content type ASC, the pairing most of these tests use
            // for a text document.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
        }

        [Test]
        public void ShouldImportWithoutCategories()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportWithoutCategories", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportWithoutCategories");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");

            // Adds a categories node holding two empty entries around one random Guid. The test
            // still expects one success, so these entries do not stop the import.
            EZNode category = iREM.CreateNode("/iREM/encounters/encounter/documents/document/categories");
            category.AddChild("category", string.Empty);
            category.AddChild("category", Guid.NewGuid().ToString());
            category.AddChild("category", string.Empty);

            // Captured after the message is built and handed back after the import; neither call
            // touches the message.
            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
        }

        [Test]
        public void ShouldImportWithAllHeaderFields()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            // Five header field names the import accepts together.
            // ThrowsExceptionForBadHeaderField shows that a name outside the accepted set raises
            // AckErrorException instead.
            header.Add("NAME");
            header.Add("OTHERIDNUMBER");
            header.Add("EXTPATIENTID");
            header.Add("ENCOUNTERDATE");
            header.Add("DESCRIPTION");
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportWithAllHeaderFields", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportWithAllHeaderFields");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
        }

        [Test]
        public void ShouldImportMoreThanOneDocument()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportWithoutCategories", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            // MultipleDocuments.iREM.xml holds the documents counted below. After one import, the
            // seeded person must own exactly 2 rows in patient_documents.
            iREM.Load("TestFiles\\MultipleDocuments.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportWithoutCategories");

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
                // Convert.ToInt32 turns whatever numeric type the scalar comes back as into an int
                // for the comparison with 2.
                int count = Convert.ToInt32(db.ExecuteScalar("SELECT COUNT(*) from patient_documents WHERE person_id=@personID", new SmartParam("@personID", personId)));
                Assert.AreEqual(2, count);
            }
            
            DBHelpers.SaveDocumentAsBlob(oldContent);
            // Two documents in one message still give a success count of 1, because DoProcess
            // checks the acknowledgement once per call.
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
        }

        [Test]
        [ExpectedException(typeof(AckErrorException))]
        public void ThrowsExceptionForBadHeaderField()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList header = new ArrayList();
            // A header field name outside the accepted set. The test passes only if the import
            // throws AckErrorException.
            header.Add("PATIENTFAVORITEICECREAM");
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ThrowsExceptionForBadHeaderField", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ThrowsExceptionForBadHeaderField");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
        }

        [Test]
        public void ShouldImportTiffFormat()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";

            // No Document_Header_Fields option is set in this test, so the header fields come from
            // the loaded agent's own configuration.
            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportTiffFormat", false);
            
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportTiffFormat");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            // Reads the sample TIFF as bytes and Base64-encodes it, because the content node holds
            // text.
            byte[] testBytes = File.ReadAllBytes("TestFiles\\Test.tif");
            string content = Convert.ToBase64String(testBytes);
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", content);
            // The TIFF content type tells the import how to treat the encoded bytes; the same
            // bytes under XNB are rejected in ThrowsExceptionForInvalidDocumentType.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "TIFF");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", Helpers.LastName + "Test");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/source", Helpers.LastName + "Source");
           
            string oldCOntent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldCOntent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
        }

        [ExpectedException(typeof(HoldingTankException))]
        [Test]
        public void ThrowsExceptionWhenArchivingNonExistingDocument()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            // Archive_Document is Yes, but the message's document id is a fresh Guid, so there is
            // no earlier document to archive. The test expects a HoldingTankException.
            this.agentInfo.Options["Archive_Document"] = "Yes";
            ArrayList header = new ArrayList();
            this.agentInfo.Options["Document_Header_Fields"] = header;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ThrowsExceptionWhenArchivingNonExistingDocument", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ThrowsExceptionWhenArchivingNonExistingDocument");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
        }

        [Test]
        [ExpectedException(typeof(AckErrorException))]
        public void ThrowsExceptionForInvalidDocumentType()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ThrowsExceptionForInvalidDocumentType", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ThrowsExceptionForInvalidDocumentType");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            byte[] testBytes = File.ReadAllBytes("TestFiles\\Test.tif");
            string content = Convert.ToBase64String(testBytes);
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", content);
            // XNB is given as the content type, with TIFF bytes as the content. The test expects
            // AckErrorException for this type.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "XNB");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", Helpers.LastName + "Test");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/source", Helpers.LastName + "Source");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
        }

        [Test]
        [ExpectedException(typeof(AckErrorException))]
        public void ThrowsExceptionForNoURLTemplateFields()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            // An empty Template_Fields table combined with URL content. The test expects
            // AckErrorException, while ShouldNotErrorOnMultipeUrlImport succeeds with a filled
            // table.
            Hashtable fields = new Hashtable();
            this.agentInfo.Options["Template_Fields"] = fields;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ThrowsExceptionForNoURLTemplateFields", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ThrowsExceptionForNoURLTemplateFields");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            string content = "http://localhost";
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", content);
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "URL");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
        }

        [Test]
        [ExpectedException(typeof(AckErrorException))]
        public void ThrowsExceptionForInvalidTemplateField()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            Hashtable fields = new Hashtable();
            // The only template field uses the key INVALID_KEY, mapped to a colon-separated
            // target. The test expects AckErrorException for it.
            fields.Add("INVALID_KEY", "master_im:dept");
            this.agentInfo.Options["Template_Fields"] = fields;

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ThrowsExceptionForInvalidTemplateField", false);
            DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ThrowsExceptionForInvalidTemplateField");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            string content = "http://localhost";
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", content);
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "URL");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }
        }

        [Test]
        [ExpectedException(typeof(HoldingTankException))]
        public void HoldingTankOnInvalidCategory()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            ArrayList categories = new ArrayList();

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "HoldingTankOnInvalidCategory", false);

            DBHelpers.AddEncounter(this.agentInfo, personId); 
            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "HoldingTankOnInvalidCategory");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            // The message points at the seeded person directly through ngPersonID.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");
            // A category entry whose originalValue attribute holds a name that matches no
            // category.
            EZNode category = iREM.CreateNode("/iREM/encounters/encounter/documents/document/categories");
            EZNode cat = category.AddChild("category");
            cat.SetAttribute("originalValue", "INVALID CATEGORY HERE");

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            // Set after the importer is constructed but before processing. With Yes, the first
            // import is expected to throw the HoldingTankException the attribute checks for.
            this.agentInfo.Options["Invalid_Category_Send_To_Holding_Tank"] = "Yes";
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            Assert.AreEqual(0, this.agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.HoldingTankCount);

            this.agentInfo.Options["Invalid_Category_Send_To_Holding_Tank"] = "No"; 
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.HoldingTankCount);
        }

        [Test]
        public void ShouldThrowHoldingTankExceptionForDocumentExistingForDifferentPatient()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Archive_Document"] = "Yes";

            // The patient who already owns the document is filed under a second surname,
            // Helpers.LastName + "First". Init clears only Helpers.LastName, so this surname is
            // cleared here as well.
            DBHelpers.RemovePatient(Helpers.LastName + "First");
            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName + "First", "ExistingDocumentDifferentPatient", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);

            // A second patient under Helpers.LastName with the same first name. The message points
            // at this patient but reuses the first patient's document id.
            Guid newPersonId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ExistingDocumentDifferentPatient", false);
            Guid newEncounterId = DBHelpers.AddEncounter(this.agentInfo, newPersonId);

            EZiREM iREM = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ExistingDocumentDifferentPatient");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", newPersonId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            // EXTERNALID is the external id quoted in the exception message this test expects.
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/externalID", "EXTERNALID");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", "AHHHH SOME TEXT IN A FILE");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "ASC");
            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            using (var db = agentInfo.CreateDBClient())
            {
                try
                {
                    // The importer is created inside the try, so the catch below sees any
                    // HoldingTankException raised during processing.
                    TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
                    documentImporter.DoProcess(iREM, db);
                    // Reached only when DoProcess returns without throwing, which fails the test.
                    Assert.Fail();
                }
                catch (HoldingTankException ex)
                {
                    Assert.That(ex, Is.TypeOf(typeof(HoldingTankException)));
                    // The message must match word for word. It states that the external id already
                    // belongs to another patient and that committing the message bypasses
                    // archival.
                    Assert.That(ex.Message, 
                        Is.EqualTo("An existing document exists with the externalId [EXTERNALID], but for a different patient. " +
                                   "Committing this message will bypass archival of any previously received documents with the same ID."));
                    // After throwing, the import has emptied both the externalID and the id nodes
                    // of the message, which matches the warning that committing it bypasses
                    // archival of earlier documents with that id.
                    Assert.That(iREM.GetNodeValue("/iREM/encounters/encounter/documents/document/externalID"), Is.Empty);
                    Assert.That(iREM.GetNodeValue("/iREM/encounters/encounter/documents/document/id"), Is.Empty);
                }
            }
        }

        [Test]
        public void ShouldArchiveAndUpdateCategoriesAndCategoryDescription()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            this.agentInfo.Options["Use_Category_Name_From"] = "Agent";
            // The first categories, set before AddDocumentAndCategories seeds the document with
            // this agentInfo.
            ArrayList categories = new ArrayList { "UnitTests", "Consults" };
            this.agentInfo.Options["Document_Category"] = categories;
            
            var personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "TestPatientName", false);
            var encId = DBHelpers.AddEncounter(this.agentInfo, personId);

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            // Captured before the document is seeded; the seeded document is named "A Test
            // Document 1".
            var documentId = DBHelpers.AddDocumentAndCategories(this.agentInfo, encId, "A Test Document 1");
            
            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "TestPatientName");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "TestDocumentThatWillArchiveAndUpdateCategories");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");
            // The encounter id node is given a date-and-time string instead of an encounter Guid.
            iREM.SetNodeValue("/iREM/encounters/encounter/id", "2013/07/18 09:33AM"); 
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "RTF");

            //Update categories
            categories = new ArrayList { "Medications", "Pathology" };
            // Replaces Document_Category before the import, so the archived document is checked
            // against Medications and Pathology rather than the categories it was seeded with.
            this.agentInfo.Options["Document_Category"] = categories;

            var lookup = new Lookup(this.agentInfo);
            var categoryList = new System.Collections.Generic.List<Guid>();
            // Resolves each new category name to its id through Lookup before the import runs. The
            // final assert expects view_history to show all of these ids for the person and
            // encounter.
            categories.ToArray().ForEach(c => categoryList.Add(lookup.CategoryID(c.ToString())));

            var documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(this.agentInfo.AgentMetrics.SuccessCount, 1, string.Format("Expected a success count of 1, but received : '{0}'", this.agentInfo.AgentMetrics.SuccessCount));
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId), string.Format("Expected 1 tuple in patient_documents with a document_id of '{0}', but none were found.", documentId));
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId), string.Format("Expected 1 tuple in patient_documents_archive with a document_id of '{0}', but none were found.", documentId));
            // GetCategoryCountfromViewHistory receives the encounter, a null, the person and the
            // expected ids. With the two new categories the count must equal categoryList.Count,
            // which is 2.
            Assert.AreEqual(DBHelpers.GetCategoryCountfromViewHistory(encId.ToString(), null, personId.ToString(), categoryList), categoryList.Count, string.Format("Expected {0} categories to be found updated in view_history.", categoryList.Count));
        }

        [Test]
        public void ShouldUsePreviousDocumentEncounterAndProviderWhenArchiving()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            this.agentInfo.Options["Use_Category_Name_From"] = "Agent";
            ArrayList categories = new ArrayList();
            categories.Add("UnitTests");
            this.agentInfo.Options["Document_Category"] = categories;

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldArchiveDocumentWithSameName", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldArchiveDocumentWithSameName");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "DBHelpers");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");
            // A date-and-time string as the encounter id. The count below expects the person to
            // still have only the encounter seeded earlier, so the import keeps the archived
            // document's encounter rather than creating one from this value.
            iREM.SetNodeValue("/iREM/encounters/encounter/id", "2010/10/01 10:00PM");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount, "Success Count Assertion Failed");
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId), "Document Is Not In Database");
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId), "Document Is Not In Archive");

            using (var db = agentInfo.CreateDBClient())
            {
                var sqlString = "select count(*) from patient_encounter where person_id = @personId";
                // Counts every patient_encounter row for the person; 1M means the archiving import
                // added none.
                Assert.AreEqual(1M, db.ExecuteScalar(sqlString, new SmartParam("@personId", personId)), "Patient Encounter Count Assertion Failed");
            }

            // Checks for a workflow notification for this person with the subject set in
            // Workflow_Subject.
            DBHelpers.VerifyDocumentWorkflowNotification(personId, "Unit Test");
        }

        [Test]
        [ExpectedException(typeof(HoldingTankException), ExpectedMessage = "Unable to update previously received document.  If committed from the holding tank this document will be a NEW document in the patients chart.  The document is locked due to the following reason(s): The document has been signed off in the PAQ.")]
        public void ShouldThrowHoldingTankOnLockedDocument()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            // Forbids archiving a locked document. Combined with the sign-off set below, the
            // import is expected to throw a HoldingTankException whose message names the PAQ
            // sign-off as the reason for the lock.
            this.agentInfo.Options["Allow_Archive_Of_Locked_Document"] = "No";

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldThrowHoldingTankOnLockedDocument", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);
            Guid providerId = Guid.NewGuid();
            // Sign-off status A with a provider id is the state the expected message reports as a
            // PAQ sign-off lock.
            DBHelpers.SetSignOffStatus(documentId, "A", providerId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldThrowHoldingTankOnLockedDocument");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "A new description");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/signOffProviderID", "");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId));
            Assert.IsTrue(!DBHelpers.IsDocumentInArchive(documentId));
        }

        [Test]
        public void ShouldCreateNewDocumentOnLockedDocument()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");

            this.agentInfo.Options["Archive_Document"] = "Yes";
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            this.agentInfo.Options["Allow_Archive_Of_Locked_Document"] = "No";
            // The same locked setup as the holding-tank test, but Executed_By_RHT is Yes and
            // Results_Received_Date_Time is supplied. With these, the import must not use the
            // holding tank, and the document ends up archived.
            this.agentInfo.Options["Executed_By_RHT"] = "Yes";
            this.agentInfo.Options["Results_Received_Date_Time"] = "20110201174522670";

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldThrowHoldingTankOnLockedDocument", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);
            Guid documentId = DBHelpers.AddDocumentAndStoreAsBlob(this.agentInfo, encId);
            Guid providerId = Guid.NewGuid();
            DBHelpers.SetSignOffStatus(documentId, "A", providerId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldThrowHoldingTankOnLockedDocument");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", documentId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", "A new description");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/status", "z");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/signOffProviderID", "");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            // A HoldingTankCount of 0 plus an archive entry shows the locked document was archived
            // rather than held.
            Assert.AreEqual(0, this.agentInfo.AgentMetrics.HoldingTankCount);
            Assert.IsTrue(DBHelpers.IsDocumentInDatabase(documentId));
            Assert.IsTrue(DBHelpers.IsDocumentInArchive(documentId));
        }

        [Test]
        public void ShouldNotErrorOnMultipeUrlImport()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_CDA_DocumentImport");
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";

            // Maps four template names to colon-separated targets. The final queries count rows in
            // PACS_ and PACSEX_, the names these targets carry before the colon.
            Hashtable fieldmapping = new Hashtable
                {
                      { "ExtSystemName", "PACS:ExtSysName" },
                      { "EncounterDate", "PACSEx:EncDate" },
                      { "Description", "PACSEx:Description" },
                      { "ObsValue", "PACSEx:URL" },
                };

            this.agentInfo.Options["Template_Fields"] = fieldmapping;
            this.agentInfo.Options["LoadDataToTemplate"] = "Yes";
            // Categories are taken from the message here, which is why the category Guids below
            // are added to the document node.
            this.agentInfo.Options["Use_Category_Name_From"] = "Message";
            string oldContent = DBHelpers.SaveDocumentAsBlob("1");

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldNotErrorOnMultipeUrlImport", false);
            Guid encId = DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldNotErrorOnMultipeUrlImport");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            EZNode document = iREM.GetNode("/iREM/encounters/encounter/documents/document");
            // The URL content is supplied as encoded text together with content type URL.
            document.SetNodeValue("content", "aHR0cDovL3d3dy5taWNyb3NvZnQuY29t");
            document.SetNodeValue("description", "URL Test");
            document.SetNodeValue("contentType", "URL");
            document.SetNodeValue("serviceDate", "1/1/2007 10:00:00 AM");
            
            // Two category Guids are added under a new categories node on the document.
            EZNode catsNode = document.AddChild("categories");
            catsNode.AddChild("category", "48A6A176-9CA2-4902-8481-090E91B19640");
            catsNode.AddChild("category", "97282007-6F1F-43ED-BCC2-19E448D5E686");

            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            
            // Clears the cached storage preference before either import runs.
            DocumentDataFileHelper.ClearStoragePreferenceCache();

            using (var db = agentInfo.CreateDBClient())
            {
                // The same message is imported twice over one connection. Each call checks its own
                // acknowledgement, so SuccessCount is expected to reach 2.
                documentImporter.DoProcess(iREM, db);
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            // The log summary is passed as the message of each assertion below, so a failure shows
            // what the agent logged.
            string logInfo = Helpers.GetLogEntriesSummary(agentInfo);
            Assert.AreEqual(2, this.agentInfo.AgentMetrics.SuccessCount, logInfo);

            using (var db = agentInfo.CreateDBClient())
            {
                // After two imports the test expects one PACS_ row, two PACSEX_ rows and two
                // view_history rows, but only one distinct object_id in view_history. So the
                // second import must not create a second view_history object for the person and
                // encounter.
                Assert.AreEqual(1M, db.ExecuteScalar("SELECT COUNT(*) FROM PACS_ WHERE person_id = @PersonId and enc_id = @EncId",
                    new SmartParam("@PersonId", personId), new SmartParam("@EncId", encId)), logInfo);
                Assert.AreEqual(2M, db.ExecuteScalar("SELECT COUNT(*) FROM PACSEX_ WHERE person_id = @PersonId and enc_id = @EncId",
                    new SmartParam("@PersonId", personId), new SmartParam("@EncId", encId)), logInfo);
                Assert.AreEqual(2M, db.ExecuteScalar("SELECT COUNT(*) FROM view_history WHERE person_id = @PersonId and enc_id = @EncId",
                    new SmartParam("@PersonId", personId), new SmartParam("@EncId", encId)), logInfo);
                Assert.AreEqual(1M, db.ExecuteScalar("SELECT count(distinct object_id)  from view_history WHERE person_id = @PersonId and enc_id = @EncId",
                    new SmartParam("@PersonId", personId), new SmartParam("@EncId", encId)), logInfo);
            }
        }

        [Test]
        public void ShouldImportDocFormat()
        {
            this.agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DocumentImport");
            this.agentInfo.Options["Use_Doc_Xref"] = "Yes";
            this.agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = "Yes";
            this.agentInfo.Options["Lock_New_Visit"] = "No";

            Guid personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportDocFormat", false);
            Guid encounterId = DBHelpers.AddEncounter(this.agentInfo, personId);

            EZiREM iREM = new EZiREM(this.agentInfo);
            EZiREM iREM2 = new EZiREM(this.agentInfo);

            iREM.Load("TestFiles\\ArchiveDocument.iREM.xml");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldImportDocFormat");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            // Sets the encounter id node to the seeded encounter's Guid, which the file_format
            // query below filters on.
            iREM.SetNodeValue("/iREM/encounters/encounter/id", encounterId.ToString());
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/id", Guid.NewGuid().ToString());

            // Reads the sample DOC file as bytes; it is Base64-encoded into the content node.
            byte[] testBytes = File.ReadAllBytes("TestFiles\\TestDocImport.doc");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/content", Convert.ToBase64String(testBytes));
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/contentType", "DOC");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/description", Helpers.LastName + "Test");
            iREM.SetNodeValue("/iREM/encounters/encounter/documents/document/source", Helpers.LastName + "Source");

            string oldContent = DBHelpers.SaveDocumentAsBlob("1");
            TestDocumentImport documentImporter = new TestDocumentImport(this.agentInfo, null);
            using (var db = agentInfo.CreateDBClient())
            {
                documentImporter.DoProcess(iREM, db);
            }

            DBHelpers.SaveDocumentAsBlob(oldContent);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);

            using (var db = agentInfo.CreateDBClient())
            {
                // A document imported with content type DOC is expected to be stored with
                // file_format WRD.
                Assert.AreEqual("WRD", db.ExecuteSmartValue("SELECT file_format FROM patient_documents WHERE person_id = @PersonId and enc_id = @EncId", new SmartParam("@PersonId", personId), new SmartParam("@EncId", encounterId)).GetString());
            }
        }

        [Test]
        public void ShouldImportDocumentWithMultipleProviders()
        {
            string primaryProviderId = DBHelpers.ProviderId.ToString();
            string secondProviderId = DBHelpers.SecondProviderId.ToString();
            const string ProcessId = "2210";
            // Builds an agent with CreateTestAgentInfo instead of loading a configured one, so the
            // options used by this HIE import are set explicitly below.
            this.agentInfo = Helpers.CreateTestAgentInfo();
            this.agentInfo.Options["Practice_Id"]= "0001";
            this.agentInfo.Options["Interface_User_Id"] = 0;
            ArrayList ccdFormatCodeCLassCodes = new ArrayList { "CDAR2/IHE 1.0" };
            this.agentInfo.Options["CCD_ClassCodes"] = ccdFormatCodeCLassCodes;
            ArrayList category = new ArrayList { "HIE Documents" };
            this.agentInfo.Options["Document_Category"] = category;
            ArrayList scategory = new ArrayList { "HIE Documents (Sent)" };
            this.agentInfo.Options["Sent_HIE_Document_Category"] = scategory;
            this.agentInfo.Options["Database_Query_Timeout"] = "60"; //seconds
            this.agentInfo.Options["Ignore_FormatCodes"] = new ArrayList { "ExcludeMe" };

            // ToIrem reads the agentInfo field, so it is called only after the agent has been
            // created.
            EZiREM iRem = ToIrem(@"TestFiles\DirectImportWithMultipleProvider.iREM.xml");

            //Necessary values for the import
            this.agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "Orchard"; //name of external system
            this.agentInfo.Options["Interface_User_Id"] = 0;
            this.agentInfo.Options["Use_Ext_Id_From_System"] = "Orchard";
            this.agentInfo.Options["Code_Tables_External_System_Name"] = "Orchard";
            this.agentInfo.Options["Mstr_lists_External_System_Name"] = "Orchard"; //external system name for master lists
            this.agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "Orchard";
            this.agentInfo.Options["External_System_Name"] = "Orchard";
            this.agentInfo.Options["Practice_Options"] = "DefaultPractice";
            this.agentInfo.Options["Default_Provider_Id"] = DBHelpers.providerId;
            this.agentInfo.Options["Use_HPD"] = "No";
            this.agentInfo.Options["IDSettings"] = new NGValue();
            this.agentInfo.Options["DefaultStyleSheetURI"] = "http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl";
            this.agentInfo.Options["Use_Simple_Workflow_Notify"] = "Yes";
            this.agentInfo.Options["Update_Order_Creator_Workflow"] = "No";
            this.agentInfo.Options["Update_Ordering_Provider_Workflow"] = "Yes";
            this.agentInfo.Options["Update_Workflow_Group"] = "Yes";
            this.agentInfo.Options["RosettaHoldingTankUserToNotify"] = "13";
            this.agentInfo.Options["Update_Order_Template"] = "Yes";
            this.agentInfo.Options["Executed_By_RHT"] = "No";
            this.agentInfo.Options["Results_Received_Date_Time"] = "0000";
            this.agentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = "Yes";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            this.agentInfo.Options["GalraNo_Workflow_Todo_Category"] = "Test";
            this.agentInfo.Options["Backup_User_To_Notify"] = "Test";
            
            // Act
            int userIdPrimary=0;
            // Both ids start at 0 so the finally block can pass them to RemoveUser even when setup
            // fails before the users are added.
            int userIdSecondary=0;
            try
            {
                // Clears the patient and any earlier copy of the HIE document with this id, so a
                // document left from a previous run cannot affect the counts below.
                DBHelpers.RemovePatient(Helpers.LastName);
                DBHelpers.DeleteHieDocument(agentInfo, @"urn:uuid:cb02d000-a027-421b-b8b0-9e93f66fb841");
                var personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "ShouldImportDocumentWithMultipleProviders", false);
                DBHelpers.SetEnterpriseEnterpriseChart("00001", "N"); 
                // Points the message at the person just created, whose id is only known at run
                // time.
                iRem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());

                // Registers both providers as inbound referral recipients under process id 2210.
                DBHelpers.AddInboundReferralRecipient("primary.provider@provider.example", HieRecipientType.Provider, ProcessId, false, primaryProviderId);
                DBHelpers.AddInboundReferralRecipient("secondary.provider@provider.example", HieRecipientType.Provider, ProcessId, false, secondProviderId);
            
                // Links a user to each provider; the workflow checks below look for tasks for
                // these users.
                userIdPrimary = DBHelpers.AddUserToProvider(this.agentInfo, primaryProviderId, Helpers.LastName + "Primary");
                userIdSecondary = DBHelpers.AddUserToProvider(this.agentInfo, secondProviderId, Helpers.LastName + "Secondary");
                var documentImporter = new TestDocumentImport(this.agentInfo, null);
                using (var db = agentInfo.CreateDBClient())
                {
                    // Uses the overload that takes a Purpose, passing HIE instead of the Archive
                    // purpose the other tests get.
                    documentImporter.DoProcess(iRem, db, Purpose.HIE);
                }

                // The document is counted once for the primary provider and not at all for the
                // second provider, yet both providers' users must have a workflow task with
                // subject Unit Test.
                Assert.AreEqual(DBHelpers.GethieDocumentCount(personId.ToString(), primaryProviderId), 1);
                Assert.AreEqual(DBHelpers.GethieDocumentCount(personId.ToString(), secondProviderId), 0);
                Assert.IsTrue(DBHelpers.IsWorkflowTasked(userIdPrimary, "Unit Test"));
                Assert.IsTrue(DBHelpers.IsWorkflowTasked(userIdSecondary, "Unit Test"));
            }
            // Tear Down
            finally
            {
                // Cleanup runs whether or not an assertion fails: recipients, linked users and
                // workflow tasks with subject Unit Test are removed.
                DBHelpers.RemoveReferralRecipients("primary.provider@provider.example");
                DBHelpers.RemoveReferralRecipients("secondary.provider@provider.example");
                DBHelpers.RemoveUser(this.agentInfo, userIdPrimary);
                DBHelpers.RemoveUser(this.agentInfo, userIdSecondary);
                DBHelpers.RemoveWorkflowTasks(this.agentInfo.CreateDBClient(), "Unit Test") ;
            }
        }

        [Test]
        [ExpectedException(typeof (HoldingTankException))]
        public void ShouldThrowHoldingTankExceptionIfProvidersAreNotValid()
        {
            string primaryProviderId = DBHelpers.ProviderId.ToString();
            string secondProviderId = DBHelpers.SecondProviderId.ToString();
            const string ProcessId = "2210";
            // Agent setup is the same as in the multiple-provider test; only the recipients
            // differ.
            this.agentInfo = Helpers.CreateTestAgentInfo();
            this.agentInfo.Options["Practice_Id"] = "0001";
            this.agentInfo.Options["Interface_User_Id"] = 0;
            ArrayList ccdFormatCodeCLassCodes = new ArrayList { "CDAR2/IHE 1.0" };
            this.agentInfo.Options["CCD_ClassCodes"] = ccdFormatCodeCLassCodes;
            ArrayList category = new ArrayList { "HIE Documents" };
            this.agentInfo.Options["Document_Category"] = category;
            ArrayList scategory = new ArrayList { "HIE Documents (Sent)" };
            this.agentInfo.Options["Sent_HIE_Document_Category"] = scategory;
            this.agentInfo.Options["Database_Query_Timeout"] = "60"; //seconds
            this.agentInfo.Options["Ignore_FormatCodes"] = new ArrayList { "ExcludeMe" };

            EZiREM iRem = ToIrem(@"TestFiles\DirectImportWithMultipleProvider.iREM.xml");

            //Necessary values for the import
            this.agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "Orchard"; //name of external system
            this.agentInfo.Options["Interface_User_Id"] = 0;
            this.agentInfo.Options["Use_Ext_Id_From_System"] = "Orchard";
            this.agentInfo.Options["Code_Tables_External_System_Name"] = "Orchard";
            this.agentInfo.Options["Mstr_lists_External_System_Name"] = "Orchard"; //external system name for master lists
            this.agentInfo.Options["External_System_To_Xref_Encounter_Id"] = "Orchard";
            this.agentInfo.Options["External_System_Name"] = "Orchard";
            this.agentInfo.Options["Practice_Options"] = "DefaultPractice";
            this.agentInfo.Options["Default_Provider_Id"] = DBHelpers.providerId;
            this.agentInfo.Options["Use_HPD"] = "No";
            this.agentInfo.Options["IDSettings"] = new NGValue();
            this.agentInfo.Options["DefaultStyleSheetURI"] = "http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl";
            this.agentInfo.Options["Use_Simple_Workflow_Notify"] = "Yes";
            this.agentInfo.Options["Update_Order_Creator_Workflow"] = "No";
            this.agentInfo.Options["Update_Ordering_Provider_Workflow"] = "Yes";
            this.agentInfo.Options["Update_Workflow_Group"] = "Yes";
            this.agentInfo.Options["RosettaHoldingTankUserToNotify"] = "13";
            this.agentInfo.Options["Update_Order_Template"] = "Yes";
            this.agentInfo.Options["Executed_By_RHT"] = "No";
            this.agentInfo.Options["Results_Received_Date_Time"] = "0000";
            this.agentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = "Yes";
            this.agentInfo.Options["Workflow_Subject"] = "Unit Test";
            this.agentInfo.Options["GalraNo_Workflow_Todo_Category"] = "Test";
            this.agentInfo.Options["Backup_User_To_Notify"] = "Test";

            // Act
            try
            {
                DBHelpers.RemovePatient(Helpers.LastName);
                DBHelpers.DeleteHieDocument(agentInfo, @"urn:uuid:cb02d000-a027-421b-b8b0-9e93f66fb841");
                var personId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName,
                    "ShouldImportDocumentWithMultipleProviders", false);
                DBHelpers.SetEnterpriseEnterpriseChart("00001", "N");
                iRem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());

                // Recipients are registered under different names from those in the passing test,
                // and no users are linked. The test expects a HoldingTankException.
                DBHelpers.AddInboundReferralRecipient("Invalid1@provider.example", HieRecipientType.Provider, ProcessId, false,
                    primaryProviderId);
                DBHelpers.AddInboundReferralRecipient("Invalid2@provider.example", HieRecipientType.Provider, ProcessId, false,
                    secondProviderId);
                
                var documentImporter = new TestDocumentImport(this.agentInfo, null);
                using (var db = agentInfo.CreateDBClient())
                {
                    documentImporter.DoProcess(iRem, db, Purpose.HIE);
                }
            }
            // Tear Down
            finally
            {
                // The finally block removes these recipients whether or not the import throws; the
                // expected exception still reaches NUnit afterwards.
                DBHelpers.RemoveReferralRecipients("Invalid1@provider.example");
                DBHelpers.RemoveReferralRecipients("Invalid2@provider.example");
            }
        }

        /// <summary>
        /// Creates an EZiREM bound to the current agentInfo and loads the given file into it.
        /// </summary>
        private EZiREM ToIrem(string filename)
        {
            var iRem = new EZiREM(agentInfo);
            iRem.Load(filename);
            return iRem;
        }

        /// <summary>
        /// Test harness over CDTImport. DoProcess stores the connection and runs base processing on
        /// the message, then the Process override saves through that connection, and DoProcess
        /// counts a success from the acknowledgement.
        /// </summary>
        private class TestDocumentImport : CDTImport
        {
            /// <summary>
            /// Set by each DoProcess call before processing and read by Process for Save. An
            /// instance reused across calls, as in the double-import test, saves through the
            /// connection passed most recently.
            /// </summary>
            private DatabaseClient db;

            /// <summary>
            /// Passes the agent and the importer straight to CDTImport; every test here passes null
            /// for the importer.
            /// </summary>
            public TestDocumentImport(AgentInfo agentInfo, IImporter importer)
                : base(agentInfo, importer)
            {
            }

            protected override void Process(Purpose purpose, MessageParsedEventArgs e)
            {
                // Save runs only after base processing returns. When base.Process throws, this
                // override saves nothing and the exception propagates out of DoProcess to the
                // test, leaving SuccessCount unchanged.
                base.Process(purpose, e);
                base.Save(db);
            }

            public void DoProcess(EZiREM iREM, DatabaseClient db)
            {
               this.db = db;
               // An empty EZiREM passed in the event arguments to receive the acknowledgement
               // produced during processing.
               var ackReceivedEventArgs = new EZiREM(agentInfo);
               Process(Purpose.Archive, new MessageParsedEventArgs(iREM, ackReceivedEventArgs));
               // A success is counted when the acknowledgement text contains ACK anywhere. An
               // acknowledgement that stays empty leaves SuccessCount unchanged.
               if (ackReceivedEventArgs.InnerText.Contains("ACK"))
               {
                   agentInfo.AgentMetrics.SuccessCount++;
               }
            }

            /// <summary>
            /// Same steps as the other DoProcess overload, except the caller supplies the Purpose
            /// instead of Archive.
            /// </summary>
            public void DoProcess(EZiREM iREM, DatabaseClient db, Purpose purpose)
            {
                this.db = db;
                var ackReceivedEventArgs = new EZiREM(agentInfo);
                Process(purpose, new MessageParsedEventArgs(iREM, ackReceivedEventArgs));
                if (ackReceivedEventArgs.InnerText.Contains("ACK"))
                {
                    agentInfo.AgentMetrics.SuccessCount++;
                }
            }
        }
    }
}
