/*
 * Tests MedicationCollector against a real database. Init creates a patient, an encounter and a
 * medication, and builds an outbound EZiREM header with active practice 0001 plus an encounter
 * node that carries the new encounter id. Each test then runs Collect with a medication id or a
 * queue entry and reads either the medication node or the queue entry that Collect produced. The
 * cases cover the isSensitive attribute driven by intrf_medication_filter exclusion records,
 * linked diagnoses, the provider filter that ignores a queue entry, and how refill columns map to
 * refill nodes. TearDown deletes both exclusion codes and the test patient.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    /// <summary>
    ///  test medication collector to add isSensitive attribute based on exclusion 
    /// </summary>
    [TestFixture]
    public class TestMedicationCollector
    {
        #region Data Members
        private AgentInfo agentInfo;
        EZiREM iREM;
        /// <summary>
        /// Ids of the rows made in Init, shared by the tests that collect them or link to them.
        /// </summary>
        Guid medicationId;
        Guid personId;
        Guid encounterId;
        #endregion

        [TearDown]
        public void TearDown()
        {
            // Both codes are deleted after every test, whichever one it added, so no exclusion
            // record carries into the next test.
            DBHelpers.DeleteExclusionRecord("intrf_medication_filter", "65197000101");
            DBHelpers.DeleteExclusionRecord("intrf_medication_filter", "00007353321");
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new UnitTest.SubClassAgentOptions(),
                DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                AgentBehaviorInfo.DirectionEnum.Outbound, AgentBehaviorInfo.DTLFormatEnum.Default, AgentBehaviorInfo.ProcessingTypeEnum.RealTime);
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");
            iREM = new EZiREM(agentInfo);
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.ImmunizationMaintenance.ToString());
            EZNode node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            // Matches the Practice_Id option;
            // TestMedicationCollector_CodeExists_ButInOtherPractice changes this id to 0002.
            node.SetNodeValue("id", "0001");
            node.SetAttribute("active", "Y");
            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
            
           // The medication is added under this patient and encounter, so its id links back to the
           // encounter node built below.
           personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestMedicationCollectorForExclusion", false);
           encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            medicationId = DBHelpers.AddMedication(agentInfo, Helpers.LastName, personId, encounterId);

            // The collected medication nodes are read back from under this encounter path.
            EZNode encounterNode = iREM.CreateNode(null, "/iREM/encounters/encounter");
            encounterNode.AddChild("id", encounterId.ToString());
        }

        [Test]
        public void TestMedicationCollector_For_IsSensitive_As_True()
        {
            // Adds an NDC record for this code; the test expects it to match the seeded medication
            // and mark it sensitive.
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "65197000101", "NDC");
            MedicationCollector medication = new MedicationCollector(agentInfo);
            medication.Collect(iREM, medicationId);

            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");
            Assert.AreEqual( "true" ,encNode.GetAttributeValue("isSensitive"));
        }

        [Test]
        public void TestMedicationCollector_For_IsSensitive_As_False()
        {
            // The record is typed ICD rather than NDC, and the expected result is "false".
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "00007353321", "ICD");
            MedicationCollector medication = new MedicationCollector(agentInfo);
            medication.Collect(iREM, medicationId);

            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");
            Assert.AreEqual("false", encNode.GetAttributeValue("isSensitive"));
        }

        [Test]
        public void TestMedicationCollector_CodeExists_ButInOtherPractice()
        {
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "65197000101", "NDC");
            // Only the practice differs from the true case, so the expected "false" shows that the
            // exclusion match depends on the active practice id in the header.
            EZNode node = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            node.SetNodeValue("id", "0002");
            node.SetAttribute("active", "Y");
            MedicationCollector medication = new MedicationCollector(agentInfo);
            medication.Collect(iREM, medicationId);

            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");
            Assert.That(encNode.GetAttributeValue("isSensitive"), Is.EqualTo("false"));
        }

        [Test]
        public void TestMedicationCollector_For_Include_Diagnosis_Code()
        {
            // The test expects exactly these two codes, each with icdType "09", linked under the
            // medication.
            List<string> diagnosisCodes = new List<string> { "7871", "7872" };
            MedicationCollector medication = new MedicationCollector(agentInfo);
            medication.Collect(iREM, medicationId);
            EZNodeList diagnosisNode = iREM.GetNodes("/iREM/encounters/encounter/medications/medication/diagnoses/diagnosis");

            // The count is checked before the loop so that an empty list cannot pass the loop's
            // per-node checks.
            Assert.That(diagnosisNode.Count, Is.EqualTo(2), "Should have 2 diagnoses link to medication");
            foreach (EZNode node in diagnosisNode)
            {
                Assert.AreEqual("09", node.GetNodeValue("icdType"));
                Assert.IsTrue(diagnosisCodes.Contains(node.GetNodeValue("code")));
            }
        }

        [Test]
        public void TestMedicationCollector_ToExcludeProviderForExport_WhenProviderIsNotIncludedInOption()
        {
            Guid clinicianId = DBHelpers.ProviderId;
            // An empty location list and a provider list holding only a fresh GUID, which will not
            // equal the clinician's id, so the entry's provider matches nothing.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList());
            agentInfo.Options["Provider_To_Send"] = new NGValue(new ArrayList { Guid.NewGuid().ToString() });
           
            // Stores a queue entry that names clinicianId as its provider, then reloads it by id
            // so Collect gets the persisted entry.
            var qid = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.AcknowledgePatientAdmittedToDefinedLocation,
                       medicationId, null, null, QueueEntryState.State.Active, "0001", "", null, clinicianId);

            var queueEntryCollection = new QueueEntryCollection(agentInfo, qid);
            var queueEntry = queueEntryCollection[0];

            MedicationCollector medicationCollector = new MedicationCollector(agentInfo);
            medicationCollector.Collect(iREM, queueEntry);

            // Collect is expected to report the mismatch on the entry itself, setting its state to
            // Ignored and adding a comment.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Ignored.ToString(), "Expected a QueueEntryState.State Equal To 'IGNORED'!");
            Assert.IsTrue(queueEntry.Comments.Contains("does not match any providers in the providers to send option"));
        }

        [Test]
        public void TestMedicationCollector_For_WhiteSpaceValues()
        {
            var medicationCollector = new MedicationCollector(agentInfo);
            // Adds a second medication row; qid holds its id, and only this one is collected.
            var qid = DBHelpers.AddMedication(agentInfo, Helpers.LastName, personId, encounterId);
            // Both refill columns are set to blanks; the expected result is an empty
            // refillsDispensed and a 0 for refillsTotal and refillsRemaining.
            this.UpdateMedicationRefillValues(qid.ToString(),"  ","  ");
          
            medicationCollector.Collect(iREM, qid);

            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");

            Assert.AreEqual(string.Empty, encNode.GetNodeValue("refillsDispensed").ToString(), "Expected the refillsDispensed to be string.Empty but was populated");
            Assert.AreEqual("0", encNode.GetNodeValue("refillsTotal").ToString(), "Expected the refillsTotal to be 0 but was different");
            Assert.AreEqual("0", encNode.GetNodeValue("refillsRemaining").ToString(), "Expected the refillsRemaining to be 0 but was different");

        }
        [Test]
        public void Test_Collect_When_Refills_Is_Set_To_As_Needed_1()
        {
            var medicationCollector = new MedicationCollector(agentInfo);
            var qid = DBHelpers.AddMedication(agentInfo, Helpers.LastName, personId, encounterId);
            // An org_refills value of 3 is expected in refillsDispensed, while an rx_refills value
            // of "PR" is expected to leave refillsTotal and refillsRemaining empty.
            this.UpdateMedicationRefillValues(qid.ToString(), "3", "PR");
            medicationCollector.Collect(iREM, qid);
            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");

            Assert.AreEqual("3", encNode.GetNodeValue("refillsDispensed").ToString(), "Expected the refillsDispensed to be 3 but was not.");
            Assert.AreEqual(string.Empty, encNode.GetNodeValue("refillsTotal").ToString(), "Expected the refillsTotal to be Empty but was not");
            Assert.AreEqual(string.Empty, encNode.GetNodeValue("refillsRemaining").ToString(), "Expected the refillsRemaining to be Empty but was not");
        }
        [Test]
        public void Test_Collect_When_Refills_Is_Set_To_As_Needed_2()
        {
            var medicationCollector = new MedicationCollector(agentInfo);
            var qid = DBHelpers.AddMedication(agentInfo, Helpers.LastName, personId, encounterId);
            // Same as the test above with "PRN" instead of "PR", which is expected to give the
            // same empty totals.
            this.UpdateMedicationRefillValues(qid.ToString(), "3", "PRN");
            medicationCollector.Collect(iREM, qid);
            EZNode encNode = iREM.GetNode("/iREM/encounters/encounter/medications/medication");

            Assert.AreEqual("3", encNode.GetNodeValue("refillsDispensed").ToString(), "Expected the refillsDispensed to be 3 but was not.");
            Assert.AreEqual(string.Empty, encNode.GetNodeValue("refillsTotal").ToString(), "Expected the refillsTotal to be Empty but was not");
            Assert.AreEqual(string.Empty, encNode.GetNodeValue("refillsRemaining").ToString(), "Expected the refillsRemaining to be Empty but was not");
        }

        /// <summary>
        /// Writes org_refills and rx_refills for one patient_medication row, found by uniq_id,
        /// through parameters, and closes the client when done; the medicationId parameter here
        /// hides the field of the same name.
        /// </summary>
        private void UpdateMedicationRefillValues(string medicationId, string prescribedRefillsValue, string refillValue)
        {
            using (DatabaseClient client = this.agentInfo.CreateDBClient())
            {
                client.ExecuteNonQuery("UPDATE patient_medication SET org_refills = @prescribedRefillsValue, rx_refills = @refillValue WHERE uniq_id = @medicationId",
                    new SmartParam("@prescribedRefillsValue", prescribedRefillsValue),
                    new SmartParam("@refillValue", refillValue),
                    new SmartParam("@medicationId", medicationId));
            }
        }
    }
}
