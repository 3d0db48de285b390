/*
 * Runs ImmunizationCollector against database rows created through DBHelpers and checks the state
 * the collector leaves on the queue entry, plus one value it writes into the iREM message. Each
 * test adds a patient, an encounter, an immunization and a queue entry that points at that
 * immunization. It then loads the entry through QueueEntryCollection and calls Collect with the
 * EZiREM built in Init. Init first removes any patient with the shared test last name, so rows
 * left by earlier runs do not leak into lookups. It then sets the agent options and prepares the
 * iREM header and immunizations node. Most outcomes are checked as Done or Abort strings on the
 * entry's State.
 */
namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    using System;

    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.DataModel.MainAppDB;
    using GalraNo.Core;
    using GalraNo.Core.Configuration;

    using NUnit.Framework;

    [TestFixture]
    public class TestImmunizationCollector
    {
        private AgentInfo agentInfo;
        /// <summary>
        /// Recreated by each Init, so immunization nodes written by one test do not carry into the
        /// next.
        /// </summary>
        private EZiREM iRem;

        [SetUp]
        public void Init()
        {
            // Cleanup happens here rather than in TearDown, so a run starts clean even if an
            // earlier run failed before it removed its data.
            DBHelpers.RemovePatient(Helpers.LastName);

            this.agentInfo = new AgentInfo(
                Helpers.agentName,
                Helpers.agentName,
                new SubClassAgentOptions(),
                DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password,
                null,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.None,
                AgentBehaviorInfo.ProcessingTypeEnum.Scheduled);

            this.agentInfo.Options["EXPORT_MINORS_ONLY"] = new NGValue("No");
            this.agentInfo.Options["IMM_USE_CONSENT_OPTIONS"] = new NGValue("No");
            this.agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            this.agentInfo.Options["Practice_Id"] = new NGValue("0001");
            this.agentInfo.Options["Time_Zone"] = new NGValue("Default Behavior");
            this.agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            this.agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

            this.iRem = new EZiREM(this.agentInfo);
            // Collect runs after these two nodes exist, and the last test reads the collected
            // cvxCode from beneath the immunizations node.
            this.iRem.SetNodeValue("/iREM/header/purpose", "ImmunizationInsert");
            this.iRem.CreateNode("/iREM/encounters/encounter/immunizations");
        }

        [TearDown]
        public void TearDown()
        {
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                // Nulling the field lets TearDown skip disposal if it runs again without a new
                // Init.
                this.agentInfo = null;
            }
        }

        [Test]
        public void Test_ImmunizationCollectorDuplicateCPT()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationCollectorDuplicateCPT", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            // Only the next-to-last numeric argument differs from the CVX test below: with 0 the
            // entry ends in Abort, and with 113 it ends in Done.
            var immId = DBHelpers.AddImmunization(this.agentInfo, localpatId, localencId, "ORD", string.Empty, "90714", "Tetanus", "Tetanus", string.Empty, string.Empty, 0, 0);
            // The last argument links the queue entry to the immunization just added.
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            // The entry is read back by its id and taken from index 0; its State is what the
            // assertion checks after Collect.
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, q1);

            // The collector reports this outcome through the entry's State string rather than by
            // throwing.
            Assert.IsTrue(q1.State == QueueEntryState.State.Abort.ToString());
        }
        
        [Test]
        public void Test_ImmunizationCollectorDuplicateCPTWithCVX()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationCollectorDuplicateCPTWithCVX", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            var immId = DBHelpers.AddImmunization(this.agentInfo, localpatId, localencId, "ORD", string.Empty, "90714", "Tetanus", "Tetanus", string.Empty, string.Empty, 113, 0);
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, q1);

            Assert.IsTrue(q1.State == QueueEntryState.State.Done.ToString());
        }

        [Test]
        public void Test_ImmunizationCollectorUniqueCPT()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationCollectorUniqueCPT", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            // The default-info helper supplies the immunization fields instead of the explicit
            // duplicate values used above, and the test expects Done.
            var immId = DBHelpers.AddImmunizationDefaultInfo(this.agentInfo, localpatId, localencId, "ORD", string.Empty);
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, q1);

            Assert.IsTrue(q1.State == QueueEntryState.State.Done.ToString());
        }

        [Test]
        [ExpectedException(typeof(Exception))]
        public void Test_LongitudinalImmunizationCollectorDuplicateCPT()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_LongitudinalImmunizationCollectorDuplicateCPT", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            var immId = DBHelpers.AddImmunization(this.agentInfo, localpatId, localencId, "ORD", string.Empty, "90714", "Tetanus", "Tetanus", string.Empty, string.Empty, 0, 0);
            // Same data as the first duplicate test, but with a longitudinal purpose and the
            // Collect overload that takes the immunization id; here an exception is expected
            // instead of an Abort state.
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthLongitudinalReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, immId, q1);
        }

        [Test]
        public void Test_ImmunizationCollectorInvalidCPT()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationCollectorInvalidCPT", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            // Only the code and description arguments differ from the duplicate test, yet the
            // expected state is Done rather than Abort.
            var immId = DBHelpers.AddImmunization(this.agentInfo, localpatId, localencId, "ORD", string.Empty, "00000", "Bad", "Bad", string.Empty, string.Empty, 0, 0);
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, q1);

            Assert.IsTrue(q1.State == QueueEntryState.State.Done.ToString());
        }

        [Test]
        public void Test_ImmunizationIsSkippedWithActCodeRMD()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationIsSkippedWithActCodeRMD", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            // Act code RMD instead of ORD makes the collector skip the record: State becomes Abort
            // and Comments carries the protocol message checked below.
            var immId = DBHelpers.AddImmunizationDefaultInfo(this.agentInfo, localpatId, localencId, "RMD", string.Empty);
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var queue = qColl[0];
            var mdxImmunization = new ImmunizationCollector(this.agentInfo);

            mdxImmunization.Collect(this.iRem, queue);

            Assert.That(queue.State, Is.EqualTo(QueueEntryState.State.Abort.ToString()));
            // IndexOf returns -1 when the text is absent, so this asserts that the message appears
            // somewhere in Comments.
            Assert.That(queue.Comments.IndexOf("is a protocol.  This record will be skipped."), Is.Not.EqualTo(-1));
        }

        [Test]
        public void Test_ImmunizationCollectorPopulatedVaccineId()
        {
            var localpatId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Test_ImmunizationCollectorPopulatedVaccineId", false);
            var localencId = DBHelpers.AddEncounter(this.agentInfo, localpatId);
            // Every code and description string is empty and only the last numeric argument is
            // set, to 135; the collector still has to fill cvxCode.
            var immId = DBHelpers.AddImmunization(this.agentInfo, localpatId, localencId, "ORD", string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, string.Empty, 0, 135);
            var qId = DBHelpers.AddQueueEntry(this.agentInfo, localpatId, localencId, Purpose.PopulationHealthImmunizationReport, immId);
            var qColl = new QueueEntryCollection(this.agentInfo, qId);
            var q1 = qColl[0];
            var imc = new ImmunizationCollector(this.agentInfo);

            imc.Collect(this.iRem, q1);

            Assert.IsTrue(q1.State == QueueEntryState.State.Done.ToString());
            // Reads back the value Collect wrote into the iREM; for this row the expected cvxCode
            // is 113.
            Assert.AreEqual("113", this.iRem.GetNodeValue("/iREM/encounters/encounter/immunizations/immunization/cvxCode"));
        }
    }
}
