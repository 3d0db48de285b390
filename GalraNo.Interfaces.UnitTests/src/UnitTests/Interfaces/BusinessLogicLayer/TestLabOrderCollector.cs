/*
 * Tests that LabOrderCollector rejects a lab order missing insurance or diagnosis when the
 * matching third-party billing requirement is on, and that no workflow task is created for it.
 * Init builds a scheduled, looped output agent with all requirement options set to "No". It then
 * builds an ExportLab iREM with practice 0001 and enterprise 00001, adds a patient and an
 * encounter, and writes that encounter and the test provider into the document. Each test adds a
 * lab order, queues a processed ExportLab entry, reloads it, turns on one requirement and
 * Provider_To_Send, and expects Collect to throw ExportErrorException. It then counts workflow
 * notifications for the patient whose description equals the exception message, expecting none.
 */
using System;
using System.Collections;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestLabOrderCollector
    {
        #region Fields

        private AgentInfo agentInfo;
        private EZiREM iREM;
        /// <summary>
        /// Set in Init and shared with the tests, which attach lab orders and queue entries to this
        /// patient.
        /// </summary>
        private Guid personId;
        private Guid encounterId;
        /// <summary>
        /// Taken from DBHelpers.ProviderId so that the encounter node, the queue entry and
        /// Provider_To_Send all name the same provider.
        /// </summary>
        private Guid providerId;
        /// <summary>
        /// Assigned per test from the lab order helper and passed as the clinical id of the queue
        /// entry.
        /// </summary>
        private Guid clinicalId;

        #endregion

        #region Setup/Teardown

        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                                                              new SubClassAgentOptions(),
                                                              DBInfo.Instance.DSN,
                                                              DBInfo.Instance.Login,
                                                              DBInfo.Instance.Password,
                                                              null,
                                                              AgentBehaviorInfo.DirectionEnum.OUTPUT,
                                                              AgentBehaviorInfo.DTLFormatEnum.XML_OUTPUT,
                                                              AgentBehaviorInfo.ProcessingTypeEnum.SCHEDULED_LOOPED);

            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
            // Location_To_Send and Event_To_Send are set to empty lists, unlike Practice_To_Send.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList());
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["Event_To_Send"] = new NGValue(new ArrayList());
            // Includes 0001, the practice written into the iREM header and given to the queue
            // entries.
            agentInfo.Options["Practice_To_Send"] = new NGValue(new ArrayList() { "0001", "0002" });
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("Ignore");
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Ignore");

            // All requirements start at "No"; each test turns on just the one it exercises, so the
            // other checks cannot cause the exception instead.
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = new NGValue("No");
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = new NGValue("No");
            agentInfo.Options["GT1_Required_For_Outside_Billing"] = new NGValue("No");
            agentInfo.Options["Always_Send_Insurance_Segment"] = new NGValue("No");
            agentInfo.Options["Required_Coll_DateTime"] = new NGValue("No");

            var payers = new ArrayList { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };
            // Payer_To_Send holds a list with one payer id.
            agentInfo.Options["Payer_To_Send"] = new NGValue(payers);

            iREM = new EZiREM(agentInfo);

            iREM.SetNodeValue("/iREM/header/purpose", Purpose.ExportLab.ToString());

            // The active attribute is set on the returned node to match the active='Y' predicate
            // in the path.
            var node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            node.SetNodeValue("id", "0001"); 
            node.SetAttribute("active", "Y");

            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");

            personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestLabOrderCollector", false);
            encounterId = DBHelpers.AddEncounter(agentInfo, personId);

            // The encounter node carries the same encounter id that the queue entries use, with
            // the test provider as a child node.
            var encounterNode = iREM.CreateNode(null, "/iREM/encounters/encounter");
            encounterNode.AddChild("id", encounterId.ToString());
            providerId = DBHelpers.ProviderId;
            var providerNode = encounterNode.AddChild("provider");
            providerNode.AddChild("id", providerId.ToString());
        }

        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
            // The null check lets teardown run without error when Init failed before the agent was
            // built.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }
        #endregion

        #region Test Insurance Required Methods/Tests

        [Test]
        public void TestLabCollector_Should_Not_Create_Workflow_Task_If_Insurance_Is_Missing()
        {
            // The encounter is loaded from the database by id, so the lab order helper gets a
            // loaded encounter object rather than just its id.
            var encounters = new EncounterCollection(agentInfo, encounterId, false);
            clinicalId = DBHelpers.AddLabOrderWithoutInsurance(agentInfo, personId, encounters[0], false);
            // The entry is queued as PROCESSED for practice 0001 and for the same provider as the
            // encounter node.
            var queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.ExportLab, clinicalId, null,
                 null, QueueEntryState.State.PROCESSED, "0001", "", null, providerId);
            var newQueueEntry = new QueueEntryCollection(agentInfo, queueId);
            var queueEntry = newQueueEntry[0];

            // These options change after Init but before the collector is built, so they are in
            // force whether the constructor or Collect reads them.
            agentInfo.Options["Ins_Required_For_3rd_Party_Billing"] = new NGValue("Yes");
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList() { DBHelpers.ProviderId.ToString() });

            LabOrderCollector collector = null;
            Decimal count;
            // If Collect throws no ExportErrorException, the test fails.
            try
            {
                collector = new LabOrderCollector(agentInfo);
                collector.Collect(iREM, queueEntry);
                // Assert.Fail throws an NUnit assertion exception rather than
                // ExportErrorException, so the catch below does not swallow it.
                Assert.Fail("Expected ExportErrorException for an order lacking insurance.");
            }
            catch (ExportErrorException ex)
            {
                // The error is logged on the agent and the failed count is raised before the
                // workflow check.
                agentInfo.Error("ExportErrorException detected " + ex.Message);
                agentInfo.IncrementFailedCount();
                // A count of zero means no workflow notification was created for this patient with
                // the exception's message as its description.
                count = DBHelpers.VerifyWorkflowNotificationUsingWorkflowDescription(personId, ex.Message);
                Assert.IsTrue(count == 0);
            }
        }
        #endregion

        #region Test Diagnosis Required Tests

        [Test]
        public void TestLabCollector_Should_Not_Create_Workflow_Task_If_Diagnosis_Is_Missing()
        {
            var encounters = new EncounterCollection(agentInfo, encounterId, false);
            // This order is made with the standard lab order helper, not the no-insurance one, so
            // insurance is present and the diagnosis requirement is the check expected to fail.
            clinicalId = DBHelpers.AddLabOrder(agentInfo, personId, encounters[0], false);
            var queueId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.ExportLab, clinicalId, null,
                 null, QueueEntryState.State.PROCESSED, "0001", "", null, providerId);
            var newQueueEntry = new QueueEntryCollection(agentInfo, queueId);
            var queueEntry = newQueueEntry[0];

            // Only the diagnosis requirement is turned on here; insurance stays at "No" from Init.
            agentInfo.Options["Diag_Required_For_3rd_Party_Billing"] = new NGValue("Yes");
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList() { DBHelpers.ProviderId.ToString() });

            LabOrderCollector collector;
            Decimal count;

            try
            {
                collector = new LabOrderCollector(agentInfo);
                collector.Collect(iREM, queueEntry);
                Assert.Fail("Expected ExportErrorException for an order lacking a diagnosis.");
            }
            catch (ExportErrorException ex)
            {
                // Unlike the insurance test, this one checks the notification count directly,
                // without logging or raising the failed count.
                count = DBHelpers.VerifyWorkflowNotificationUsingWorkflowDescription(personId, ex.Message);
                Assert.IsTrue(count == 0);
            }
        }
        #endregion
    }
}
