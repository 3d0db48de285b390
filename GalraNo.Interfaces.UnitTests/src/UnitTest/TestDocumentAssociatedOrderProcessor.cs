/*
 * NUnit fixture that runs DocumentAssociatedOrderProcessor against a live database. It checks,
 * through the lab result and order managers, whether a document or URL in an EZiREM message became
 * a result panel on an existing radiology order. Setup removes the test patient, builds an inbound
 * polling agent, turns on saving documents as blobs, fills the agent options, and inserts a
 * patient, encounter, provider, radiology order and stored document. TearDown restores the blob
 * setting and disposes the agent. Each test sets Link_Document_To_Order, builds a message with
 * iREMHelpers, runs ProcessAndCommit and asserts on what was stored under orderId.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.EMR.Lab.BLL.Results;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.Common.BusinessEntity;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.Results;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using LabOrder = GalraNo.Interfaces.DataModel.LabOrder;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestDocumentAssociatedOrderProcessor
    {
        /// <summary>
        /// Set when the fixture object is created, not per test, and used as the collection time in
        /// messages so the assertions compare against the same value.
        /// </summary>
        private DateTime now = DateTime.Now;
        private AgentInfo agentInfo;
        private Guid personId;
        private Guid encounterId;
        private Guid orderId;
        /// <summary>
        /// Holds what SaveDocumentAsBlob returned in Setup, so TearDown can write that value back
        /// after each test.
        /// </summary>
        private string previousBlobSetting;

        [SetUp]
        public void Setup()
        {
            // Clears any test patient left behind by an earlier run before the agent is built.
            DBHelpers.RemovePatient(Helpers.LastName);

            var info = DBInfo.Instance;

            // The agent name is used for both of the first two arguments, the connection comes
            // from DBInfo, and the agent is configured as inbound, XML and polling.
            agentInfo = new AgentInfo(
                Helpers.agentName, 
                Helpers.agentName, 
                new SubClassAgentOptions(), 
                info.DSN, 
                info.Login,
                info.Password,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.XML, 
                AgentBehaviorInfo.ProcessingTypeEnum.Poll);

            previousBlobSetting = DBHelpers.SaveDocumentAsBlob("1");
            
            // Options are filled before any rows are inserted, because the insert helpers below
            // receive this same agentInfo.
            SetAgentOptions();
            SetupPatientAndEncounter();
        }

        private void SetAgentOptions()
        {
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Interface_User_Id"] = 0;
            agentInfo.Options["External_System_Name"] = "Orchard";
            agentInfo.Options["Time_Zone"] = "Default Behavior";
            agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = "Yes";
            agentInfo.Options["USE_EXISTING_ENCOUNTER"] = "No";
            agentInfo.Options["Interface_Creates_Encounter"] = "Yes";
            agentInfo.Options["SAVE_ENC_ADMIT_DATE"] = "No";
            agentInfo.Options["Encounter_Billable_Ind"] = "No";
            agentInfo.Options["Encounter_Clinical_Ind"] = "No";
            agentInfo.Options["Get_Payer_From_Previous_Encounter"] = "No";
            agentInfo.Options["Export_Billable_Encounter"] = "No";
            agentInfo.Options["Export_Clinical_Encounter"] = "Yes";
            // Document_Category is replaced further down with a one-entry list, so only that later
            // value is seen by processing.
            agentInfo.Options["Document_Header_Fields"] = new ArrayList();
            agentInfo.Options["Use_Category_Name_From"] = "";
            agentInfo.Options["Document_Category"] = new ArrayList();
            agentInfo.Options["Move_Processed_ObsRes_File"] = "No";
            agentInfo.Options["Workflow_Subject"] = "Test";
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = "Test";
            agentInfo.Options["Backup_User_To_Notify"] = "Test";
            agentInfo.Options["Update_Order_Creator_Workflow"] = "No";
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = "No";
            agentInfo.Options["Update_Workflow_Group"] = "No";
            agentInfo.Options["Time_Zone"] = "Default Behavior";
            
            
            // Tests compare against documents filed under the UnitTests category.
            var documentCategories = new ArrayList();
            documentCategories.Add("UnitTests");
            agentInfo.Options["Document_Category"] = documentCategories;
            agentInfo.Options["Database_Query_Timeout"] = "60";

            agentInfo.Options["Enable_Advanced_Audit"] = "Yes";
            // Template_Fields maps these keys to template field names. ObsValue maps to the URL
            // field, which the URL test exercises.
            var template = new Hashtable();
            template.Add("ExtSystemName", "PACS:ExtSysName");
            template.Add("EncounterDate", "PACSEx:EncDate");
            template.Add("Description", "PACSEx:Description");
            template.Add("ObsValue", "PACSEx:URL");
            agentInfo.Options["Template_Fields"] = template;

            // Starts with an empty workflow wrapper list, so no workflow notifications are
            // configured.
            agentInfo.WorkflowWrapperList = new List<WorkflowNotification.WorkflowWrapper>();

            // Ensure this agent processes data from NG to match the data in the document
            agentInfo.Options["LoadDataToTemplate"] = "Yes";

            // Options for GalraNoOrders
            // "Yes" | "No"
            agentInfo.Options["Executed_By_RHT"] = "No";

            //Options for OrderResults
            agentInfo.Options["Results_Received_Date_Time"] = @"0000";
        }

        /// <summary>
        /// Removes the patient again before inserting, so exactly one patient with the test last
        /// name exists when a test runs.
        /// </summary>
        private void SetupPatientAndEncounter()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
            personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestRadiologyProcessor");
            encounterId = DBHelpers.AddEncounter(agentInfo, personId, true);
            DBHelpers.AddProvider(agentInfo);
            // The description xray, code XR and coding system H used here are the same values each
            // test puts in the associated order node and the panel assertions check.
            orderId = DBHelpers.AddRadiologyOrder(agentInfo, "xray", "XR", "H", personId, encounterId);
            // Stores a document as a blob on the new encounter, matching the blob setting that
            // Setup turned on.
            DBHelpers.AddDocumentAndStoreAsBlob(agentInfo, encounterId);
        }

        [TearDown]
        public void TearDown()
        {
            // Restored first, so the database setting goes back to its earlier value even if
            // disposing the agent fails.
            DBHelpers.SaveDocumentAsBlob(previousBlobSetting);
            // Checking for null keeps TearDown from failing when Setup threw before the agent was
            // assigned.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        /// <summary>
        /// Overload for document-only messages, where no URL processing step runs first.
        /// </summary>
        private void ProcessAndCommit(EZiREM iREM)
        {
            ProcessAndCommit(iREM, false);
        }

        /// <summary>
        /// When url is true, DocumentProcessor runs first, so the URL is processed before the
        /// association step looks for it. Both the person collection and the cross-reference jobs
        /// are then committed on one DB client, which is disposed when the using block ends.
        /// </summary>
        private void ProcessAndCommit(EZiREM iREM, bool url)
        {
            using (var dbClient = agentInfo.CreateDBClient())
            {
                if (url)
                {
                    var docProcessor = new DocumentProcessor(agentInfo);
                    docProcessor.Process(iREM);
                }

                var docManager = new DocumentAssociatedOrderProcessor(agentInfo);
                docManager.Process(iREM);

                (agentInfo.ActivePerson as Person).PersonCollection.Commit(dbClient);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
        }

        /// <summary>
        /// The order id node exists but has no value, so no result panel should be stored on the
        /// order.
        /// </summary>
        [Test]
        public void SkipsOrderAssociationForMissingOrderId()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            iREM.CreateNode("/iREM/encounters/encounter/documents/document/associatedOrder/galraNoOrderID");
            
            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        /// <summary>
        /// The message holds no associated order node at all, so the order should stay without
        /// results.
        /// </summary>
        [Test]
        public void SkipsOrderAssociationForMissingOrderNode()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            
            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        /// <summary>
        /// A full message with a valid order is sent, but the link option is "No", so nothing
        /// should be attached.
        /// </summary>
        [Test]
        public void SkipsAssociatingDocumentForOptionNotSet()
        {
            agentInfo.Options["Link_Document_To_Order"] = "No";

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", now);

            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        /// <summary>
        /// Link_Document_To_Order is never set here or in SetAgentOptions, so this covers the
        /// option being absent.
        /// </summary>
        [Test]
        public void SkipsAssociatingDocumentForOptionDoesNotExist()
        {
            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", now);

            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        [Test]
        public void SkipsForMissingCurrentEncounter()
        {
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", now);

            // Overwrites the loaded encounter id with Guid.Empty after the patient is loaded, so
            // no current encounter can be matched.
            iREM.SetNodeValue("iREM/encounters/encounter/id", Guid.Empty.ToString());
            
            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        /// <summary>
        /// Builds the same message and empty encounter id as the previous test and expects no
        /// result on the order.
        /// </summary>
        [Test]
        public void SkipsForMissingNewlyProcessedDocument()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", now);

            iREM.SetNodeValue("iREM/encounters/encounter/id", Guid.Empty.ToString());

            ProcessAndCommit(iREM);

            Assert.IsFalse(CurrentOrderHasResults());
        }

        /// <summary>
        /// Happy path: a valid patient, encounter, document and associated order, so a final panel
        /// with one document is expected.
        /// </summary>
        [Test]
        public void ShouldAssociateDocumentToOrderByAddingPanelResult()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var collectionDateTime = now;

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", collectionDateTime);

            ProcessAndCommit(iREM);

            AssertDocumentWasAssociatedToPanel(collectionDateTime);
        }

        /// <summary>
        /// Uses a URL instead of a document and passes true, so DocumentProcessor runs before
        /// association and a preliminary panel is expected.
        /// </summary>
        [Test]
        public void ShouldAssociateUrlToOrderByAddingPanelResult()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var collectionDateTime = now;

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddUrl(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", collectionDateTime);

            ProcessAndCommit(iREM, true);

            AssertUrlWasAssociatedToPanel(collectionDateTime);
        }


        private void AssertDocumentWasAssociatedToPanel(DateTime collectionDateTime)
        {
            // Thread data slots are set under a caller label before the lab managers are created.
            // They are freed in the finally block, so they are released even when an assertion
            // throws.
            LabOrder.SetThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertDocumentWasAssociatedToPanel", agentInfo);

            try
            {
                LabResultManager labResultManager = new LabResultManager(0, Application.NOE70);

                IList<ReportedPanel> panels = labResultManager.GetResultsAndDocuments(orderId);

                // There should be one order associated
                Assert.AreEqual(1, panels.Count);
                
                // There should be one document associated to that panel
                Assert.AreEqual(1, panels[0].Documents.Count);

                var panel = panels[0];

                // Make sure that dates match
                if(panel.CollectionDateTime.ZoneName == "EDT")
                    collectionDateTime = collectionDateTime.Add(new TimeSpan(-1, 0, 0));

                // Only the date part of the server time is compared, so differences in hour or
                // minute within the same day still pass.
                Assert.AreEqual(panel.CollectionDateTime.ServerTime.Date, new LocalizeDateTime(collectionDateTime).ServerTime.Date);

                // The same values from the order should be added
                Assert.AreEqual(panel.CodingSystem, "H");
                Assert.AreEqual(panel.Code, "XR");
                Assert.AreEqual(panel.Description, "xray");
                // A document gives a final panel ("F"), a Final document status and an order
                // TestStatus of "Final". The URL case below expects preliminary values for all
                // three.
                Assert.AreEqual(panel.ResultStatus, "F");

                var document = panel.Documents[0];
                Assert.AreEqual("DBHelpers 1", document.Description);
                Assert.AreEqual(ResultStatus.Final, document.ResultStatus);

                GalraNoOrderManager nom = new GalraNoOrderManager(0, Application.NOE70);

                var loOrder = nom.GetOrder(orderId);
                Assert.That(loOrder.TestStatus, Is.EqualTo("Final"));
            }
            finally
            {
                LabOrder.FreeThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertDocumentWasAssociatedToPanel", agentInfo);
            }

        }

        private void AssertUrlWasAssociatedToPanel(DateTime collectionDateTime)
        {
            LabOrder.SetThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertUrlWasAssociatedToPanel", agentInfo);

            try
            {
                LabResultManager labResultManager = new LabResultManager(0, Application.NOE70);

                // Same lookup as the document assertion, but the check below is on UrlResources
                // instead of Documents.
                IList<ReportedPanel> panels = labResultManager.GetResultsAndDocuments(orderId);


                // There should be one order associated
                Assert.AreEqual(1, panels.Count);

                // There should be one url associated to that panel
                Assert.AreEqual(1, panels[0].UrlResources.Count);

                var panel = panels[0];

                // Make sure that dates match!
                if (panel.CollectionDateTime.ZoneName == "EDT")
                    collectionDateTime = collectionDateTime.Add(new TimeSpan(-1, 0, 0));

                Assert.AreEqual(panel.CollectionDateTime.ServerTime.Date, new LocalizeDateTime(collectionDateTime).ServerTime.Date);

                // The same values from the order should be added
                Assert.AreEqual(panel.CodingSystem, "H");
                Assert.AreEqual(panel.Code, "XR");
                Assert.AreEqual(panel.Description, "xray");
                Assert.AreEqual(panel.ResultStatus, "P");

                var document = panel.UrlResources[0];

                Assert.AreEqual("[{Url}]", document.ObservationID);
                Assert.AreEqual(ResultStatus.Preliminary, document.ResultStatus);

                GalraNoOrderManager nom = new GalraNoOrderManager(0, Application.NOE70);

                var loOrder = nom.GetOrder(orderId);
                // The expected TestStatus is the enum name of Preliminary, not the single letter
                // checked on the panel.
                Assert.That(loOrder.TestStatus, Is.EqualTo(ResultStatus.Preliminary.ToString()));
            }
            finally
            {
                LabOrder.FreeThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertDocumentWasAssociatedToPanel", agentInfo);
            }
        }

        /// <summary>
        /// Returns true when at least one reported panel exists for the Setup order. The skip tests
        /// use it to show that no association was stored.
        /// </summary>
        private bool CurrentOrderHasResults()
        {
            LabOrder.SetThreadDataSlots("TestDocumentAssociatedOrderProcessor:CurrentOrderHasResults", agentInfo);

            try
            {
                LabResultManager labResultManager = new LabResultManager(0, Application.NOE70);

                IList<ReportedPanel> panels = labResultManager.GetResultsAndDocuments(orderId);

                return panels.Count > 0;
            }
            finally
            {
                LabOrder.FreeThreadDataSlots("TestDocumentAssociatedOrderProcessor:CurrentOrderHasResults", agentInfo);
            }
        }

        [Test]
        public void GetEncounterIdForExistingOrderId()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var collectionDateTime = now;

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", collectionDateTime);

            var docProcessor = new DocumentAssociatedOrderProcessor(agentInfo);
            // Resolves the encounter through the order id in the associated order node. It should
            // return the encounter that SetupPatientAndEncounter created for that order.
            var encId = docProcessor.GetMatchingEncounterIdForOrder(iREM);

            Assert.AreEqual(encounterId, encId);
        }

        [Test]
        public void GetEmptyEncounterIdForOrderNotFound()
        {
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            // A freshly generated order id matches no stored order, so the lookup should fall back
            // to Guid.Empty. The local encounterId hides the field of the same name.
            iREM.CreateNode("/iREM/encounters/encounter/documents/document/associatedOrder")
                .SetNodeValue("galraNoOrderID", Guid.NewGuid().ToString());
            var docProcessor = new DocumentAssociatedOrderProcessor(agentInfo);
            var encounterId = docProcessor.GetMatchingEncounterIdForOrder(iREM);

            Assert.AreEqual(Guid.Empty, encounterId);
        }

        [Test]
        public void GetEmptyEncounterIdForNoAssociatedOrderId()
        {
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var iREM = new EZiREM(agentInfo);
            // The order id node is present but empty, which should also give Guid.Empty.
            iREM.CreateNode("/iREM/encounters/encounter/documents/document/associatedOrder/galraNoOrderID");
            
            var docProcessor = new DocumentAssociatedOrderProcessor(agentInfo);
            var encounterId = docProcessor.GetMatchingEncounterIdForOrder(iREM);

            Assert.AreEqual(Guid.Empty, encounterId);
        }

        [Test]
        public void ShouldSucessfullyLinkDocumentToSignedOffOrder()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            var collectionDateTime = now;

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", collectionDateTime);

            // Marks the order as signed off directly in lab_nor before processing, so the test
            // covers linking to an order already in that state.
            using (var dbClient = agentInfo.CreateDBClient())
            {
                dbClient.ExecuteNonQuery(@"UPDATE lab_nor SET ngn_status = 'Signed-Off', sign_off_person = '1', signed_off = 'Y' WHERE order_num = @orderId",
                    new SmartParam("@orderId", orderId));
            }

            ProcessAndCommit(iREM);

            // After linking, the order status should have become ResultSentToProvider.
            AssertThatOrderStatusChanged(orderId);
        }

        private void AssertThatOrderStatusChanged(Guid oId)
        {
            LabOrder.SetThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertThatOrderStatusChanged", agentInfo);
            GalraNoOrderManager nom = new GalraNoOrderManager(0, Application.NOE70);

            var loOrder = nom.GetOrder(oId);
            // Reads the order back through the order manager and checks only its OrderStatus.
            Assert.That(loOrder.OrderStatus, Is.EqualTo(OrderStatus.ResultSentToProvider));
        }

        private void AssertThatOrder_WasUpdated(Guid oId)
        {
            LabOrder.SetThreadDataSlots("TestDocumentAssociatedOrderProcessor:AssertThatOrder_WasUpdated", agentInfo);
            OrderCollection orderCollection = new OrderCollection(agentInfo, oId.ToString());

            // Processing should record the receiver as "Electronic" and the received date as today
            // in yyyyMMdd form, an eight-digit year-month-day string.
            Assert.That(orderCollection[0].ReceivedBy, Is.EqualTo("Electronic"));
            Assert.That(orderCollection[0].ReceivedDate, Is.EqualTo(DateTime.Today.ToString("yyyyMMdd")));
        }

        [Test]
        public void ShouldSucessfullyUpdateOrder_ForDocument()
        {
            // Configure agent to link documents to orders
            agentInfo.Options["Link_Document_To_Order"] = "Yes";

            // Update_Order_Template turns on writing received fields to the order row, which
            // AssertThatOrder_WasUpdated checks.
            agentInfo.Options["Update_Order_Template"] = "Yes";

            var collectionDateTime = now;

            var iREM = new EZiREM(agentInfo);
            iREMHelpers.LoadTestPatient(iREM, personId, encounterId);
            iREMHelpers.AddDocument(iREM);
            iREMHelpers.AddAssociatedOrderToDocument(iREM, orderId, "xray", "XR", "H", collectionDateTime);

            // Clears receivedBy and receivedDate first, so the assertion passes only if processing
            // wrote them.
            using (var dbClient = agentInfo.CreateDBClient())
            {
                dbClient.ExecuteNonQuery(@"UPDATE order_ SET receivedBy = null, receivedDate = null WHERE order_module_order_num = @orderId",
                    new SmartParam("@orderId", orderId));
            }

            ProcessAndCommit(iREM);

            AssertThatOrder_WasUpdated(orderId);
        }
    }
}
