/*
 * Checks that PlanOfCareCollector turns a referral order stored in the database into a planOfCare
 * entry in an iREM document. Setup writes a patient, an encounter, an outbound Direct referral
 * recipient, a referral order and an ExportReferral queue entry to the database, then seeds the
 * iREM with an active practice and that encounter's id. act hands the same iREM and encounter id
 * to CollectNewReferrals. The test then reads the iREM back and expects exactly one planOfCare
 * node whose id is the order id.
 */
using System;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTests;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    public class When_collecting_new_template_referral : AgentBasedTestContext<PlanOfCareCollector>
    {
        /// <summary>
        /// Shared by setup, act and the test: setup seeds it, CollectNewReferrals writes into it,
        /// and the assertions read it back.
        /// </summary>
        private EZiREM iRem;
        private QueueEntry queueEntry;
        private Guid personId;
        private Guid encounterId;
        private Guid recipientId;
        private Guid orderId;

        /// <summary>
        /// The base options are applied first, so these two assignments override any value the base
        /// sets for the same keys.
        /// </summary>
        protected override void SetupAgentInfo()
        {
            base.SetupAgentInfo();
            // Matches the practice id written into the iREM header in setupContext.
            AgentInfo.Options["Practice_Id"] = "0001";
            AgentInfo.Options["Enable_Advanced_Audit"] = false;
        }

 	    public override void setupContext()
        {
            base.setupContext();

            iRem = new EZiREM(AgentInfo);
            // The order of these inserts follows their dependencies: the encounter needs the
            // patient, and the order needs the patient, the encounter and the recipient.
            personId = DBHelpers.AddPatient(AgentInfo, Helpers.LastName, "PlanOfCareCollector");
            encounterId = DBHelpers.AddEncounter(AgentInfo, personId);
            recipientId = DBHelpers.AddOutboundReferralRecipient("When_collecting_new_template_referral@domain.com", HieRecipientType.Direct, Convert.ToInt32("2210"));
            // This order id is the value the test expects to find as the planOfCare id.
            orderId = DBHelpers.AddReferralOrderInTemplate(AgentInfo, personId, encounterId, recipientId);
            SetupQueueEntry();

            // The XPath predicate selects the active practice node, creating it if absent; its id
            // is then set to the same practice id as the agent option.
            var practice = iRem.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            practice.SetNodeValue("id", "0001");
            practice.SetAttribute("active", "Y");
            var encounterNode = iRem.CreateNode(null, "/iREM/encounters/encounter");
            encounterNode.AddChild("id", encounterId.ToString());
            // The lookup dependency is a mock, so only the database rows and the iREM seeded above
            // feed the collector.
            sut = new PlanOfCareCollector(AgentInfo, Mocked<ILookup>());
        }

        private void SetupQueueEntry()
        {
            // The queue entry links the patient and encounter to the referral order through the
            // ExportReferral purpose.
            var savedQueueItemId = DBHelpers.AddQueueEntry(AgentInfo, personId, encounterId, Purpose.ExportReferral, orderId);
            var queueItemCollection = new QueueEntryCollection(AgentInfo, savedQueueItemId);
            queueEntry = queueItemCollection[0];
        }

        public override void tearDownContext()
        {
            base.tearDownContext();

            // Deletes the patient inserted in setupContext, by its id.
            DBHelpers.RemovePatient(personId);
        }

        public override void act()
        {
            // The collector receives the iREM seeded in setup and the encounter id whose order was
            // inserted.
            sut.CollectNewReferrals(iRem, encounterId);
        }

        [Test]
        public void Should_collect_data_in_the_Plan_of_care_section()
        {
            var planOfCareList = iRem.GetNodes("/iREM/planOfCareList/planOfCare");
            // Exactly one node: an extra collected order or a missing one both fail this check.
            Assert.AreEqual(1, planOfCareList.Count, "The planOfCare nodes have not been populated.");
            Assert.AreEqual(orderId, iRem.GetNodeGuid("/iREM/planOfCareList/planOfCare/id"), "/iREM/planOfCareList/planOfCare/id is different than expected.");
        }

    }
}
