/*
 * Tests how DemographicsCollector fills the birth information in an iREM document from a patient's
 * stored birth history. Init builds an output, event-driven agent with a fixed option set. It then
 * builds an iREM whose header carries the UpdatePatient purpose, active practice 0001 and
 * enterprise 00001. Each test inserts a patient, an encounter and one birth history row, queues an
 * UpdatePatient entry and reloads it as a QueueEntry. It then runs the collector, validates the
 * document against the schema and checks wasMultipleBirth and birthOrder. TearDown removes test
 * patients by the shared last name after every test.
 */
using System;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    [TestFixture]
    public class TestBirthHistoryCollector
    {
        #region Fields

        /// <summary>
        /// Rebuilt in Init before each test, so option changes do not carry between tests.
        /// </summary>
        private AgentInfo agentInfo;
        /// <summary>
        /// A fresh document per test, so nodes collected by one test cannot satisfy another test's
        /// assertions.
        /// </summary>
        private EZiREM iREM;

        #endregion Fields

        #region Setup/Teardown

        /// <summary>
        /// NUnit runs this after each test, even a failed one, so patient rows added under
        /// Helpers.LastName do not pile up across runs.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
        }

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
                                      AgentBehaviorInfo.ProcessingTypeEnum.EVENT_DRIVEN);

            // Practice_Id and Enterprise_Id use the same ids written into the iREM header below,
            // 0001 and 00001.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Enterprise_Id"] = new NGValue("00001");
            // Stored as the number 0, as in the shared test context.
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("No");
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
            agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
            // The export options are set explicitly so that a collector reading them finds a value
            // rather than a missing key.
            agentInfo.Options["Export_Changed_By_Interface"] = new NGValue("Yes");
            agentInfo.Options["Export_Patient_Updated"] = new NGValue("Yes");
            agentInfo.Options["SEND_WORKPHONE_FROM_PERSON_EMPLOYRES"] = new NGValue("No");
            agentInfo.Options["Export_Billable_Encounter"] = new NGValue("Ignore");
            agentInfo.Options["Export_Clinical_Encounter"] = new NGValue("Ignore");

            iREM = new EZiREM(agentInfo);

            // The purpose is written as the enum member's name, matching the UpdatePatient purpose
            // used for the queue entries below.
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.UpdatePatient.ToString());

            // One practice element is created, then given id 0001 and marked active with "Y".
            var node = iREM.CreateNode("/iREM/header/practices/practice");

            node.SetNodeValue("id", "0001");
            node.SetAttribute("active", "Y");

            iREM.SetNodeValue("/iREM/header/enterprise/id", "00001");
        }
        #endregion Setup/Teardown

        #region Methods/Tests

        [Test]
        public void TestThatDemographicsAreCollectedWithNoBirthHistory()
        {
            // The shared last name ties this patient to the cleanup in TearDown.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestThatDemographicsAreCollectedWithNoBirthHistory", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // Birth order 1 is stored, but the test expects an empty birthOrder, because the
            // multiple-birth flag is "No".
            DBHelpers.AddBirthHistory(agentInfo, patientId, encounterId, "No", 1); // Set did not have Birth Order/Multiple Births

            // Guid.Empty is passed in the slot after the purpose, since this entry has no clinical
            // record.
            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.UpdatePatient, Guid.Empty,
                                                   null); // Add person to agents queue
            // The entry is read back from the database by its id, so the collector sees it as
            // stored; index 0 relies on the queue id giving exactly this one entry.
            var queueEntryCollection = new QueueEntryCollection(agentInfo, queueId);
            QueueEntry queueEntry = queueEntryCollection[0];

            var collector = new DemographicsCollector(agentInfo);
            collector.Collect(iREM, queueEntry);
            iREM.Validate(); // Test the iREM document is valid, i.e. meets project XML Schema requirements

            string wasMultipleBirth = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth");
            Assert.AreEqual("N", wasMultipleBirth,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "N", wasMultipleBirth));

            string birthOrder = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder");
            // An empty string is expected even though order 1 was stored.
            Assert.AreEqual("", birthOrder,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "", birthOrder));
        }

        [Test]
        public void TestThatDemographicsAreCollectedWithValidBirthHistory()
        {
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestThatDemographicsAreCollectedWithValidBirthHistory", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // With "Yes" and order 50, the collector is expected to output "Y" and "50".
            DBHelpers.AddBirthHistory(agentInfo, patientId, encounterId, "Yes", 50);

            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.UpdatePatient, Guid.Empty,
                                                   null); // Add person to agents queue
            var queueEntryCollection = new QueueEntryCollection(agentInfo, queueId);
            QueueEntry queueEntry = queueEntryCollection[0];

            var collector = new DemographicsCollector(agentInfo);
            collector.Collect(iREM, queueEntry);
            iREM.Validate(); // Test the iREM document is valid, i.e. meets project XML Schema requirements

            string wasMultipleBirth = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth");
            Assert.AreEqual("Y", wasMultipleBirth,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "Y", wasMultipleBirth));

            string birthOrder = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder");
            // Compared as text, so the stored number 50 must come out as the string "50".
            Assert.AreEqual("50", birthOrder,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "50", birthOrder));
        }

        [Test]
        public void TestThatDemographicsAreCollectedWithBadBirthHistory()
        {
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestThatDemographicsAreCollectedWithBadBirthHistory", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            // "XYZ" is neither "Yes" nor "No"; the test expects both birth fields to be empty, and
            // the document must still pass validation.
            DBHelpers.AddBirthHistory(agentInfo, patientId, encounterId, "XYZ", 50);

            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.UpdatePatient, Guid.Empty,
                                                   null); // Add person to agents queue
            var queueEntryCollection = new QueueEntryCollection(agentInfo, queueId);
            QueueEntry queueEntry = queueEntryCollection[0];

            var collector = new DemographicsCollector(agentInfo);
            collector.Collect(iREM, queueEntry);
            // Validation runs before the field checks, so a schema failure from the unrecognized
            // value shows up here rather than as a wrong field.
            iREM.Validate(); // Test the iREM document is valid, i.e. meets project XML Schema requirements

            string wasMultipleBirth = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/wasMultipleBirth");
            Assert.AreEqual("", wasMultipleBirth,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "", wasMultipleBirth));

            string birthOrder = iREM.GetNodeValue("/iREM/demographics/patientInfo/birthInformation/birthOrder");
            Assert.AreEqual("", birthOrder,
                            string.Format("Expected a wasMultipeBirth value of : \"{0}\" but was \"{1}\".", "", birthOrder));
        }
        #endregion
    }
}
