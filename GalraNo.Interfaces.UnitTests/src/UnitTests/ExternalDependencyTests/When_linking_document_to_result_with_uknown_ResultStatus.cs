/*
 * An NUnit fixture that checks that a document attached to a lab result keeps an Unknown result
 * status after it is saved and read back. Before each test, setup configures an agent with
 * interface options, removes patients and lab orders left by earlier runs, creates a patient,
 * encounter, provider and stored document, then builds the order and result managers. The test
 * creates a diagnostic order for that encounter, adds a result panel carrying the document with
 * status Unknown, and reads the order's panels back to compare the first document's status. Thread
 * data slots set in setup are freed in teardown, along with the agent.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.EMR.Lab.BLL.Results;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.EMR.Lab.BLL.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.Orders;
using GalraNo.EMR.Lab.Common.BusinessEntity.Results;
using GalraNo.EMR.Lab.Common;
using System.Data;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests.ExternalDependencyTests
{
    [TestFixture]
    public class When_linking_document_to_result_with_uknown_ResultStatus
    {
        private AgentInfo agentInfo;
        private Guid personId;
        private Guid encounterId;
        private Guid orderId;
        private Guid documentId;
        private GalraNo.Interfaces.DataModel.Encounter encounter;
        private GalraNoOrderManager orderManager;
        private InterfaceResultsManager interfaceResultsManager;
        private LabResultManager resultsManager;
        /// <summary>
        /// The order is shared between AddNewOrder and AddDocumentResultWithUnknownStatus, so it
        /// must be created before the result panel is built from it.
        /// </summary>
        private GalraNo.EMR.Lab.Common.BusinessEntity.Orders.LabOrder order;

        [SetUp]
        public void Setup()
        {
            // Agent options must exist before the database helpers and managers read agentInfo.
            // Cleanup runs before the new patient is created, so removing by Helpers.LastName does
            // not delete this run's patient.
            SetupAgent();
            CleanupPreviousTests();
            SetupNewPatientWithDocument();
            InitializeLabOrderAndResultManagers();
        }

        private void SetupAgent()
        {
            agentInfo = Helpers.CreateTestAgentInfo();
            // Where a key is assigned twice, as Time_Zone and Document_Category are, the later
            // assignment is the value left in Options.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            // AddNewOrder reads this value back with GetInt32 and passes it as the user for
            // NewOrder.
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            agentInfo.Options["USE_EXISTING_ENCOUNTER"] = new NGValue("No");
            agentInfo.Options["Interface_Creates_Encounter"] = new NGValue("Yes");
            agentInfo.Options["SAVE_ENC_ADMIT_DATE"] = new NGValue("No");
            agentInfo.Options["Encounter_Billable_Ind"] = new NGValue("No");
            agentInfo.Options["Encounter_Clinical_Ind"] = new NGValue("No");
            agentInfo.Options["Get_Payer_From_Previous_Encounter"] = new NGValue("No");
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("Yes");
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Yes");
            agentInfo.Options["Document_Header_Fields"] = new NGValue(new ArrayList());
            agentInfo.Options["Use_Category_Name_From"] = new NGValue("");
            agentInfo.Options["Document_Category"] = new NGValue(new ArrayList());
            agentInfo.Options["Move_Processed_ObsRes_File"] = new NGValue("No");
            agentInfo.Options["Workflow_Subject"] = new NGValue("Test");
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("Test");
            agentInfo.Options["Backup_User_To_Notify"] = new NGValue("Test");
            agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("No");
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = new NGValue("No");
            agentInfo.Options["Update_Workflow_Group"] = new NGValue("No");
            agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            agentInfo.Options["Executed_By_RHT"] = new NGValue("No");
            agentInfo.Options["Results_Received_Date_Time"] = new NGValue("0000");
            // Replaces the empty Document_Category list set above with a one-item list.
            ArrayList tmpDocCat = new ArrayList();
            tmpDocCat.Add("UnitTests");
            agentInfo.Options["Document_Category"] = new NGValue(tmpDocCat);
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
        }

        private void InitializeLabOrderAndResultManagers()
        {
            // These slots are set before the managers are built and are freed in TearDown.
            GalraNo.Interfaces.DataModel.LabOrder.SetThreadDataSlots("Setup", agentInfo);
            orderManager = new GalraNoOrderManager(0, GalraNo.EMR.Lab.Common.Application.Interface);
            interfaceResultsManager = new InterfaceResultsManager(this.agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Interface);
            resultsManager = new LabResultManager(this.agentInfo.UserID, GalraNo.EMR.Lab.Common.Application.Interface);
        }

        private void SetupNewPatientWithDocument()
        {
            // The stored document's id is later placed in the result document's Value, which links
            // the blob to the lab result.
            personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestRadiologyProcessor", false);
            encounterId = DBHelpers.AddEncounter(agentInfo, personId, true);
            DBHelpers.AddProvider(agentInfo);
            documentId = DBHelpers.AddDocumentAndStoreAsBlob(agentInfo, encounterId, "DBHelpers 1");
            // Reloads the encounter so AddNewOrder can read its location, provider IDs, timestamp,
            // enterprise and practice.
            encounter = new EncounterCollection(agentInfo, encounterId, false)[0];
        }

        private void CleanupPreviousTests()
        {
            // Uses the same last name that AddPatient uses, so patients from earlier runs are
            // removed first.
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.RemoveLabOrderWithItsResults("TestLabResultsDAL");
        }

        [TearDown]
        public void TearDown()
        {
            // The agent is disposed only when it is non-null.
            GalraNo.Interfaces.DataModel.LabOrder.FreeThreadDataSlots("TearDown", agentInfo);
            if (agentInfo != null)
            {
                agentInfo.Dispose();
            }
        }

        [Test]
        public void Should_set_Document_ResultStatus_to_Unknown()
        {
            // Order matters: the panel is built from the saved order, and the assertion reads
            // results by the orderId set in AddNewOrder.
            AddNewOrder();
            AddDocumentResultWithUnknownStatus();
            AssertDocumentWasStoredAndHasValidStatus();
        }

        private void AssertDocumentWasStoredAndHasValidStatus()
        {
            // Indexing expects at least one panel holding at least one document; if either list is
            // empty, the test fails with an exception instead of the assertion.
            IList<ReportedPanel> reportedPanels = resultsManager.GetResultsAndDocuments(orderId);
            var panel = reportedPanels[0];
            var document = panel.Documents[0];
            Assert.AreEqual(ResultStatus.Unknown, document.ResultStatus);
        }

        private void AddNewOrder()
        {
            // Provider and location IDs equal to Guid.Empty are passed as null by ValidGuidOrNull.
            var encounterModel = new GalraNo.EMR.Lab.Common.BusinessEntity.Encounter(
                encounterId,
                personId,
                ValidGuidOrNull(encounter.LocationID),
                ValidGuidOrNull(encounter.RenderingProviderID),
                ValidGuidOrNull(encounter.ReferProviderID),
                encounter.EncTimestamp,
                null,
                "0001",
                "00001");
            order = GalraNoOrderManager.NewOrder(agentInfo.Options["Interface_User_Id"].GetInt32(), GalraNo.EMR.Lab.Common.Application.Interface, encounter.EnterpriseId, encounter.PracticeId, encounterModel, OrderType.Diagnostic);

            order.OrderingProviderID = DBHelpers.ProviderId;
            order.LabID = 2210;
            order.OrderDetail.BillingType = BillingType.InOffice;
            order.OrderDetail.OrderPriority = OrderPriority.Routine;
            order.OrderDetail.SpecimenActionCode = SpecimenAction.Normal;
            order.OrderDetail.ClinicalInfo = "Clinical info for order";
            order.TestStatus = "Pending";
            order.OrderStatus = GalraNo.EMR.Lab.Common.OrderStatus.Pending;
            order.IsCompleted = false;
            var tests = new GalraNo.EMR.Lab.Common.BusinessEntity.EntityList<OrderedTest>();
            var xr = new OrderedTest("XR", "XRAY", "H");
            tests.Add(xr);
            order.OrderDetail.OrderedTests = tests;
            order.TrimOnSave = true;
            // Overrides the earlier "Pending"; "F" is the value saved and passed to
            // Convert.ToResultStatus below.
            order.TestStatus = "F";
            orderManager.AddNewOrder("00001", "0001", TimeZone.CurrentTimeZone.StandardName, order);
            // OrderNumber is read only after AddNewOrder and serves as the key for setting status
            // and fetching results.
            orderId = order.OrderNumber;
            // Sets the stored order status from the converted TestStatus, with IsCompleted still
            // false.
            interfaceResultsManager.SetOrderStatus(order.OrderNumber, GalraNo.EMR.Lab.Common.Convert.ToResultStatus(order.TestStatus), order.IsCompleted);
        }

        private void AddDocumentResultWithUnknownStatus()
        {
            // The panel code "XR" matches the ordered test added in AddNewOrder, and the panel is
            // tied to the saved order.
            var result = resultsManager.NewPanel(0, "XR", string.Empty, string.Empty, false, order, null);
            result.TrimOnSave = true;
            result.CollectionDateTime = DateTime.Now;
            result.Priority = "R";
            result.Description = "xray";
            result.CodingSystem = "H";
            // The panel's status is "F" while its document is Unknown, so the test checks that the
            // document's status is kept separately from the panel's.
            result.ResultStatus = "F";
            var newDocument = result.NewDocument();
            newDocument.FilePath = string.Empty;
            newDocument.Value = documentId;
            newDocument.Description = "DBHelpers 1";
            newDocument.CategoryID = Guid.Empty;
            // This is the value the assertion expects to read back.
            newDocument.ResultStatus = ResultStatus.Unknown;
            result.Documents.Add(newDocument);

            // Saves the panel together with its documents under the same user-ID strings and time
            // zone that were used to save the order.
            resultsManager.AddNewDocuments("00001", "0001", TimeZone.CurrentTimeZone.StandardName, result);
        }

        /// <summary>
        /// Maps Guid.Empty to null and returns any other value unchanged, so a missing provider or
        /// location reaches the Encounter entity as null.
        /// </summary>
        private Guid? ValidGuidOrNull(Guid input)
        {
            if (input == Guid.Empty)
            {
                return null;
            }
            return input;
        }
    }
}
