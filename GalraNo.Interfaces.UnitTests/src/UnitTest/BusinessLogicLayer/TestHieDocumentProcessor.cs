/*
 * NUnit tests that run HieDocumentProcessor against an iREM XML message loaded from a test file
 * and a test database filled through DBHelpers. Init builds the agent options, constructs the
 * processor from them and loads a fresh iREM for each test. Each test then edits nodes by XPath
 * (patient id, document ids, submission set ids), calls Process or ProcessWithWorkflow, and checks
 * either the exception message or the submission sets and documents left on
 * agentInfo.ActivePerson. TearDown deletes any person the test created and disposes the agent info
 * and its log writer.
 */
#region Using Directives
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Text;
using System.Xml;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.WorkflowNotification;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using Convert = System.Convert;

#endregion

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    [TestFixture]
    public class TestHieDocumentProcessor
    {
        /// <summary>
        /// Shared by the processor, the iREM and every helper, so options changed in a test only
        /// reach the processor if it is rebuilt afterwards.
        /// </summary>
        private AgentInfo agentInfo;
        private HieDocumentProcessor sut;
        private EZiREM irem;
        /// <summary>
        /// Stays Guid.Empty unless a test adds a person; TearDown uses that to decide whether there
        /// is a patient to remove.
        /// </summary>
        private Guid personId;

        /// <summary>
        /// Clears the node's text but keeps the node, so the processor sees the element as present
        /// but empty. The path must match a node in the loaded test file, because the result of
        /// GetNode is dereferenced directly.
        /// </summary>
        private void BlankValue(string xpath)
        {
            EZNode node = irem.GetNode(xpath);
            node.InnerNode.InnerText = "";
        }

        /// <summary>
        /// Gives the submission set a new UUID in "urn:uuid:&lt;guid&gt;" form and a new external
        /// ID on each call. Repeated runs against the same database therefore do not reuse the ids
        /// of earlier submission sets.
        /// </summary>
        private void SetSubmissionSetDefaultValues()
        {
            irem.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalUuid",
                string.Format("urn:uuid:{0}", Guid.NewGuid().ToString()));

            irem.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalID",
                Guid.NewGuid().ToString());
        }

        [SetUp]
        public void Init()
        {
            // Practice_Id "0001" is the value the enterprise-chart-on test later expects on the
            // stored document.
            this.agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);

            var ccdClassCodes = new ArrayList();
            ccdClassCodes.Add("CDAR2/IHE 1.0");

            // Multi-valued options are passed as ArrayList-backed NGValues, even when they hold a
            // single entry.
            agentInfo.Options["CCD_ClassCodes"] = new NGValue(ccdClassCodes);
            // Resolved against the current working directory, so the TestFiles folder must sit
            // beside the test run.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));

            // Holds one category, so the view-history test expects exactly one history entry per
            // document.
            var documentCategoryValues = new ArrayList { "HIE Documents" };
            agentInfo.Options["Document_Category"] = new NGValue(documentCategoryValues);

            var sentHieDocumentCategoryValues = new ArrayList { "HIE Documents (Sent)" };
            agentInfo.Options["Sent_HIE_Document_Category"] = new NGValue(sentHieDocumentCategoryValues);
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            // "ExcludeMe" is the format code the skip test writes into the document, so that
            // document is dropped.
            agentInfo.Options["Ignore_FormatCodes"] = new NGValue(new ArrayList { "ExcludeMe" });
            // Built only after all options are set; tests that change an option afterwards
            // construct a new processor.
            this.sut = new HieDocumentProcessor(agentInfo);
            personId = Guid.Empty;
            // ToIrem needs agentInfo to exist already, which is why it runs after the agent is
            // created.
            this.irem = this.ToIrem(@"TestFiles\CcdDocument.iREM.xml");
            // Puts enterprise "00001" back to chart-off before each test, because one test
            // switches it to "Y".
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "N");
        }

        [TearDown]
        public void TearDown()
        {
            // Only tests that added a person set personId, so other tests skip the database
            // cleanup.
            if (this.personId != Guid.Empty)
            {
                DBHelpers.RemovePatient(personId);
            }

            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                // LogWriter is read after agentInfo.Dispose(), and is disposed separately when it
                // is not null.
                if (this.agentInfo.LogWriter != null)
                {
                    this.agentInfo.LogWriter.Dispose();
                }

                this.agentInfo = null;
            }
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The option 'Document_Category' is not set.")]
        public void Test_ThatAnExceptionIsThrownIfTheDocumentCategoryIsMissing()
        {
            // An empty list counts as "not set", giving the exact message in the attribute above.
            agentInfo.Options["Document_Category"] = new NGValue(new ArrayList());
            
            // Rebuilt because the processor from Init was created with the original category list.
            this.sut = new HieDocumentProcessor(this.agentInfo);
            
            sut.Process(irem);
        }

        [Test]
        public void Test_ThatAnExceptionIsThrownIfTheDocumentCategoryDoesNotExist()
        {
            // "asda" is a category name that does not exist, so lookup fails instead of the option
            // check.
            agentInfo.Options["Document_Category"] = new NGValue(new ArrayList { "asda" });

            try
            {
                this.sut = new HieDocumentProcessor(this.agentInfo);
                sut.Process(irem);
                // Assert.Fail throws NUnit's AssertionException, which the catch below also
                // receives; its message lacks "Category not found", so the test still fails.
                Assert.Fail();
            }
            catch (Exception exception)
            {
                // Only a substring is checked, so the try/catch form is used here instead of
                // ExpectedException.
                Assert.That(exception.Message.Contains("Category not found"));
            }
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The option 'Sent_HIE_Document_Category' is not set.")]
        public void Test_ThatAnExceptionIsThrownIfTheSentHieDocumentCategoryIsMissing()
        {
            // Same empty-list check as for Document_Category, applied to the sent-documents
            // category.
            agentInfo.Options["Sent_HIE_Document_Category"] = new NGValue(new ArrayList());

            this.sut = new HieDocumentProcessor(this.agentInfo);

            sut.Process(irem);
        }

        [Test]
        public void Test_ThatAnExceptionIsThrownIfTheSentHieDocumentCategoryDoesNotExist()
        {
            // A non-existent sent category must fail with the same "Category not found" text as
            // the import category.
            agentInfo.Options["Sent_HIE_Document_Category"] = new NGValue(new ArrayList { "asda" });

            try
            {
                this.sut = new HieDocumentProcessor(this.agentInfo);
                sut.Process(irem);
                Assert.Fail();
            }
            catch (Exception exception)
            {
                Assert.That(exception.Message.Contains("Category not found"));
            }
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "Document 'creation time' was not provided\r\n")]
        public void Test_ThatAnExceptionIsThrownIfIremHasNoCreationDate()
        {
            // A real person is created and its id written into the iREM, so the failure comes from
            // the blanked creation date.
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatAnExceptionIsThrownIfIremHasNoCreationDate");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            
            // The expected message ends in "\r\n", and ExpectedMessage must match it exactly.
            BlankValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/creationDate");
            SetSubmissionSetDefaultValues();

            sut.Process(irem);
        }

        [Test]
        public void Test_ThatIfIremHasNoDescriptionItUsesADefaultOne()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatIfIremHasNoDescriptionItUsesADefaultOne");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            // With the description blank, the stored document must carry the literal "(No
            // description)".
            BlankValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/description");
            SetSubmissionSetDefaultValues();

            sut.Process(irem);

            // The result is read from the person the processor leaves on agentInfo.ActivePerson,
            // first submission set, first document.
            Assert.That(
                ((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0]).HieDocumentCollection[0].Description,
                Is.EqualTo("(No description)"));
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "Document 'format' was not provided\r\n")]
        public void Test_ThatAnExceptionIsThrownIfIremHasNoFormat()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatAnExceptionIsThrownIfIremHasNoFormat");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            // Blanking the format code's external ID must give "Document 'format' was not
            // provided".
            BlankValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/format/id/@externalID");
            SetSubmissionSetDefaultValues();

            sut.Process(irem);
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "Document 'type' was not provided\r\n")]
        public void Test_ThatAnExceptionIsThrownIfIremHasNoType()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatAnExceptionIsThrownIfIremHasNoType");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            // Blanking the type code's external ID must give "Document 'type' was not provided".
            BlankValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/type/id/@externalID");
            SetSubmissionSetDefaultValues();

            sut.Process(irem);
        }

        [Test]
        public void Test_ProcessMoreThanOneDocument()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ProcessMoreThanOneDocument");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());

            var documentNodes = irem.GetNodes("/iREM/hie/import/submissionSet/documents/hieDocument");

            //clone the first one and add to document list
            if (documentNodes.Count > 0)
            {
                // A deep clone copies all metadata, including the providerID set by ToIrem and the
                // same external document ID. The set then holds two documents that differ only in
                // position, and both must be stored (count 2).
                var clone = documentNodes[0].InnerNode.CloneNode(true);
                var documentNode = irem.GetNode("/iREM/hie/import/submissionSet/documents");
                documentNode.InnerNode.AppendChild(clone);
            }

            // Runs after the clone because it only touches submission-set ids, not per-document
            // nodes.
            SetSubmissionSetDefaultValues();

            sut.Process(irem);
            var actual = ((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0]).HieDocumentCollection.Count;

            Assert.That(actual, Is.EqualTo(2));
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "The HieDocumentProcessor requires a submission set to process.")]
        public void Test_ThatAnExceptionIsThrownIfIremDoesNotHaveSubmissionSet()
        {
            var importNode = irem.GetNode("/iREM/hie/import");
            // Clears the import element's content, leaving no submissionSet under
            // /iREM/hie/import.
            importNode.SetNodeValue("/iREM/hie/import", string.Empty, true);

            // personId is still Guid.Empty here, so the empty GUID is written and TearDown removes
            // nothing.
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());

            sut.Process(irem);
        }

        [Test]
        public void Test_ThatIfTheDocumentAlreadyExistItShouldUpdateContent()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatIfTheDocumentAlreadyExistItIsSkipped");
            // Stores a document for the person first; its DocumentId becomes the incoming
            // document's external ID, so the import matches an existing record.
            var document = DBHelpers.AddHieDocumentToDatabase(agentInfo, personId, null);
            
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", document.DocumentId.ToString());

            SetSubmissionSetDefaultValues();

            this.sut.Process(irem);

            // Matching an existing document must leave the person with one submission set.
            Assert.That((agentInfo.ActivePerson as Person).HieSubmissionSetCollection.Count, Is.EqualTo(1));
        }

        [Test]
        public void Test_ThatANewDocumentIsInserted()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatANewDocumentIsInserted");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            // A new GUID as external ID matches nothing in the database, so one new document is
            // expected.
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", Guid.NewGuid().ToString());

            SetSubmissionSetDefaultValues();
            sut.Process(irem);

            Assert.That(((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0]).HieDocumentCollection.Count, Is.EqualTo(1));
        }

        [Test]
        public void Test_ThatTheViewHistoryIsPopulated()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatTheViewHistoryIsPopulated");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", Guid.NewGuid().ToString());

            SetSubmissionSetDefaultValues();
            sut.Process(irem);

            // The expected count is the length of the Document_Category option: one entry from
            // Init gives one history row.
            Assert.That((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0].HieDocumentCollection[0].ViewHistoryCollection.Count, Is.EqualTo(agentInfo.Options["Document_Category"].GetArrayList().Count));
        }

        [Test]
        public void Test_ThatANewDocumentIsReplaced()
        {
            // Kept in a variable so the second submission can name this exact document in
            // replacementOf.
            string documentUuid = string.Format("urn:uuid:{0}", Guid.NewGuid());

            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatANewDocumentIsReplaced");
            // A separate iREM is loaded so both submissions can be built from the same message
            // object in turn.
            var iremSubmission1 = ToIrem(@"TestFiles\CcdDocument.iREM.xml");

            iremSubmission1.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID",
                Guid.NewGuid().ToString());

            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalUuid",
                documentUuid);

            // submission set 1
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalUuid",
                string.Format("urn:uuid:{0}", Guid.NewGuid().ToString()));

            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalID",
                Guid.NewGuid().ToString());

            // First submission: stores the document under documentUuid.
            sut.Process(iremSubmission1);

            // replacement document
            string newHashValue = ToBase64String(@"TestFiles\CcdPseudoHash1.xml");
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/documents/hieDocument/content",
                newHashValue);

            // Points the document at documentUuid, marking it as a replacement of the one stored
            // by the first call.
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/documents/hieDocument/replacementOf",
                documentUuid);

            // submission set 2
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalUuid",
                string.Format("urn:uuid:{0}", Guid.NewGuid().ToString()));

            // New submission-set ids make the second call a separate submission, while the
            // document external ID stays the same as the first.
            iremSubmission1.SetNodeValue(
                "/iREM/hie/import/submissionSet/id/@externalID",
                Guid.NewGuid().ToString());

            // After replacement, the first submission set must still hold one document, not two.
            sut.Process(iremSubmission1);

            // replaced
            Assert.That(((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0]).HieDocumentCollection.Count, Is.EqualTo(1));
        }

        [Test]
        public void Test_ThatItThrowsIfTheHashDoesNotMatch()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatItThrowIfTheHashDoesNotMatch");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", Guid.NewGuid().ToString());
            // The literal "hash" cannot equal any value computed from the content, so integrity
            // validation must fail.
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/hash", "hash");

            SetSubmissionSetDefaultValues();

            try
            {
                sut.Process(irem);
                // If this Assert.Fail is reached, the catch below receives its AssertionException,
                // and the StartsWith check then fails on that message.
                Assert.Fail("Should have thrown because the hash calculated does not equal the hash provided");
            }
            catch (Exception exception)
            {
                Assert.True(exception.Message.StartsWith("Integrity validation failed for document with title"));
            }
        }

        [Test]
        public void Test_ThatADocumentIsSkippedIfTheFormatCodeIsExcluded()
        {
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatADocumentIsSkippedIfTheFormatCodeIsExcluded");
            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", Guid.NewGuid().ToString());
            // Matches the Ignore_FormatCodes entry from Init, so the document is skipped.
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/format/id/@externalID", "ExcludeMe");

            SetSubmissionSetDefaultValues();

            sut.Process(irem);

            // No submission set is stored at all, not even an empty one, when its only document is
            // skipped.
            Assert.That((agentInfo.ActivePerson as Person).HieSubmissionSetCollection.Count, Is.EqualTo(0));
        }

        [Test]
        public void Test_ThatIfTheDocumentAlreadyExistAnyPracticeItShouldUpdateContent_When_EnterpriseChartIsOn()
        {
            // Resets the cached enterprise flag so the database change below is seen by the
            // processor.
            TestLookup.ResetEnterpriseFlag();
            personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_ThatIfTheDocumentAlreadyExistItIsSkipped");
            var document = DBHelpers.AddHieDocumentToDatabase(this.agentInfo, personId, null);

            // On
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "Y");
            // Turns the chart on for enterprise "00001" and for this patient within it.
            DBHelpers.InsertPatientEnterpriseChart("00001", personId, "Y");

            // Add Practice to make enterprise chart
            // that the patient was inserted into with 00001 the Enterprise
            var practiceNode = irem.QueryCreateNode(null, "/iREM/header/practices/practice");
            practiceNode.SetNodeValue("id", "0002");
            practiceNode.SetAttribute("active", "Y");

            // Ties the message to the enterprise whose chart was just turned on.
            irem.SetNodeValue("/iREM/header/enterprise/id", "00001");

            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", document.DocumentId.ToString());

            SetSubmissionSetDefaultValues();

            this.sut.Process(irem);                        

            Assert.That((this.agentInfo.ActivePerson as Person).HieSubmissionSetCollection.Count, Is.EqualTo(1));
            // With the enterprise chart on, the existing document is updated and keeps practice
            // "0001" instead of moving to "0002".
            Assert.That(((this.agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0]).HieDocumentCollection[0].PracticeId, Is.EqualTo("0001"));
       }

        [Test]
        public void Test_ThatIfTheDocumentAlreadyExistAnyPracticeItShouldCreateDocument_When_EnterpriseChartIsOff()
        {
            TestLookup.ResetEnterpriseFlag();
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Test_ThatIfTheDocumentAlreadyExistItIsSkipped");
            var document = DBHelpers.AddHieDocumentToDatabase(agentInfo, personId, null);

            // Off
            DBHelpers.SetEnterpriseEnterpriseChart("00001", "N");

            // Add Practice to make enterprise chart
            // that the patient was inserted into with 00001 the Enterprise
            var practiceNode = irem.QueryCreateNode(null, "/iREM/header/practices/practice");
            practiceNode.SetNodeValue("id", "0002");
            practiceNode.SetAttribute("active", "Y");


            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", document.DocumentId.ToString());

            SetSubmissionSetDefaultValues();

            sut.Process(irem);

            Assert.That((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0].HieDocumentCollection.Count, Is.EqualTo(1));
            // With the chart off, the document is expected under the header's practice "0002".
            Assert.That((agentInfo.ActivePerson as Person).HieSubmissionSetCollection[0].HieDocumentCollection[0].PracticeId, Is.EqualTo("0002"));
        }

        [Test]
        public void Test_ThatIfAllDocumentWorkflowPrereqsExist_NoWorkflowWrapperIsAdded()
        {
            SetupForWorkflowTests();
            sut.ProcessWithWorkflow(irem);
            // No provider is set in the workflow section, so no wrapper is expected even though
            // the other prerequisites are present.
            Assert.AreEqual(0, ((List<WorkflowWrapper>)agentInfo.WorkflowWrapperList).Count);
        }

        [Test]
        public void Test_ThatIfAllDocumentWorkflowPrereqsExist_AndProviderExists_WorkflowWrapperIsAdded()
        {
            SetupForWorkflowTests();
            // A provider id under /iREM/workflow is the only difference from the previous test,
            // and it yields exactly one wrapper.
            irem.SetNodeValue("/iREM/workflow/providers/provider/id", Guid.NewGuid().ToString());
            sut.ProcessWithWorkflow(irem);
            Assert.AreEqual(1, ((List<WorkflowWrapper>)agentInfo.WorkflowWrapperList).Count);
        }

        /// <summary>
        /// Prepares a person, a stored document matched by external ID, workflow text nodes and
        /// workflow options. Submission-set ids are left as they are in the test file.
        /// </summary>
        private void SetupForWorkflowTests()
        {
            this.personId = DBHelpers.AddPerson(this.agentInfo, Helpers.LastName, "Test_BW8");
            var document = DBHelpers.AddHieDocumentToDatabase(this.agentInfo, this.personId, null);

            irem.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", personId.ToString());
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/metadata/id/@externalID", document.DocumentId.ToString());
            irem.SetNodeValue("/iREM/workflow/taskDescription", "taskDescription");
            irem.SetNodeValue("/iREM/workflow/taskSubject", "taskSubject");

            agentInfo.Options["Update_Workflow_Group"] = new NGValue(true);
            agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue(true);
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("Unit Test Category");

            // A new empty list per test, so the wrapper counts in the assertions start from zero;
            // the tests cast it back to List to read Count.
            agentInfo.WorkflowWrapperList = new List<WorkflowWrapper>();
        }

        /// <summary>
        /// Loads the file as XML and returns the re-serialised markup from InnerXml, encoded with
        /// Encoding.Default, so the bytes can differ from the file on disk.
        /// </summary>
        private static byte[] GetContents(string path)
        {
            XmlDocument doc = new EZDom();
            doc.Load(path);
            return Encoding.Default.GetBytes(doc.InnerXml);
        }

        /// <summary>
        /// Base64 of those bytes is the form the content node takes in the replacement test.
        /// </summary>
        static string ToBase64String(string path)
        {
            byte[] fileContents = GetContents(path);
            return Convert.ToBase64String(fileContents);
        }

        private EZiREM ToIrem(string filename)
        {
            var irem = new EZiREM(agentInfo);
            irem.Load(filename);

            // Sets providerID on the hieDocument in the loaded file to the provider from
            // DBHelpers. Documents cloned later inherit this value.
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID", DBHelpers.ProviderId.ToString());
            return irem;
        }
    }
}
