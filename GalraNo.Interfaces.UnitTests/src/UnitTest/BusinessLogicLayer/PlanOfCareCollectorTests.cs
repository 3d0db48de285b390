/*
 * Tests for PlanOfCareCollector that run against a real database through DBHelpers, with ILookup
 * replaced by a Rhino Mocks stub. Each context class creates a patient, an encounter, a queue
 * entry and one appointment set a day ahead. It builds an EZiREM document whose header names
 * active practice 0001, then creates the collector with the mocked lookup. The first class calls
 * CollectFutureAppointments and checks that exactly one scheduleActivity node comes back with the
 * stored appointment id. The second class also inserts an order with a blank encounter id, calls
 * Collect for the encounter, and expects no planOfCare nodes.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTests;
using NUnit.Framework;
using Rhino.Mocks;
using System;
using System.Data;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    /// <summary>
    /// Context for CollectFutureAppointments: the appointment saved in setup is the only one for a
    /// freshly added patient, so the test can expect exactly one scheduleActivity.
    /// </summary>
    public class When_collecting_future_appointments : AgentBasedTestContext<PlanOfCareCollector>
    {
        private EZiREM iRem;
        private QueueEntry queueEntry;
        Guid personId;
        Guid encounterId;
        Guid appointmentId;

        /// <summary>
        /// Practice_Id "0001" is set here so that AddAppointment and the iREM practice node can use
        /// the same practice id.
        /// </summary>
        protected override void SetupAgentInfo()
        {
            base.SetupAgentInfo();
            AgentInfo.Options["Practice_Id"] = new NGValue("0001");
            AgentInfo.Options["Enable_Advanced_Audit"] = new NGValue(false);
        }

        /// <summary>
        /// The person and encounter must exist before the queue entry and the appointment, which
        /// both take their ids, so SetupFutureAppointments comes first.
        /// </summary>
        public override void setupContext()
        {
            base.setupContext();
            iRem = new EZiREM(AgentInfo);

            SetupFutureAppointments();
            SetupQueueEntry();
            SetupLookupMock();
            AddAppointment();

            // QueryCreateNode builds the practice element with active='Y' if it is missing, giving
            // the header an active practice whose id matches the Practice_Id option.
            EZNode practiceNode = iRem.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            practiceNode.SetNodeValue("id", "0001");
            practiceNode.SetAttribute("active", "Y");

            // The collector is built last, after the mock expectations are registered on the same
            // Mocked<ILookup>() instance it receives.
            sut = new PlanOfCareCollector(AgentInfo, Mocked<ILookup>());
        }

        private void SetupQueueEntry()
        {
            // Adds a locked Referral queue entry for the new patient, passing encounterId both as
            // the encounter and as a later argument, then reloads it through QueueEntryCollection.
            Guid queueEntryId = DBHelpers.AddQueueEntry(AgentInfo, personId, encounterId, Purpose.Referral, encounterId, "", "", QueueEntryState.State.Locked, "0001", "", "N", Guid.Empty);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(AgentInfo, queueEntryId);
            queueEntry = queueEntryCollection[0];
        }

        private void SetupFutureAppointments()
        {
            // The patient is stored under the shared Helpers.LastName, and tearDownContext removes
            // it again by the person id kept here.
            personId = DBHelpers.AddPatient(AgentInfo, Helpers.LastName, "PlanOfCareCollector", false);
            encounterId = DBHelpers.AddEncounter(AgentInfo, personId);
        }

        /// <summary>
        /// Rhino Mocks expectations: GetTemplateKbmVersion("order") returns "801", and each listed
        /// table name reports as existing when the collector asks DoesTableExists.
        /// </summary>
        private void SetupLookupMock()
        {
            Mocked<ILookup>()
                .Expect(l => l.GetTemplateKbmVersion("order"))
                .Return("801");

            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("order_"))
                .Return(true);
            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("Social_Hx_"))
                .Return(true);
            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("clinical_guidelines_"))
                .Return(true);
        }

        /// <summary>
        /// Writes one appointment row through AppointmentCollection and records the generated
        /// AppointmentId so the test can compare it with the scheduleID in the iREM.
        /// </summary>
        public void AddAppointment()
        {
            using (DatabaseClient client = AgentInfo.CreateDBClient())
            {
                AppointmentCollection appointmentCollection = new AppointmentCollection(AgentInfo);

                Appointment appointment = appointmentCollection.New();
                appointment.PracticeId = AgentInfo.Options["Practice_Id"].GetString();
                appointment.PersonId = personId;
                // The date is one day after the current local time, so the appointment lies in the
                // future whenever the test runs.
                DateTime apptTime = DateTime.Now.AddDays(1);
                appointment.ApptDate = apptTime.ToString("yyyyMMdd");
                appointment.BeginTime = apptTime.ToString("hhmm");
                appointment.Details = "This is my appointment.";
                appointment.UserDefined1 = "This is user defined field 1";
                appointment.UserDefined2 = "This is user defined field 2";
                appointment.CancelInd = "N";
                appointment.DeleteInd = "N";
                appointment.LocationId = DBHelpers.GetLocationID("Interfaces UnitTests");
                appointment.EncId = encounterId;
                // The appointment number is taken from the "appt_nbr" system counter rather than
                // hard-coded.
                appointment.ApptNbr = Lookup.GetSystemCounter(AgentInfo, "appt_nbr");
                appointment.SiteId = "000";
                appointmentCollection.AddToCollection(appointment);
                appointmentCollection.Commit(client);
                appointmentId = appointment.AppointmentId;
            }
        }

        public override void tearDownContext()
        {
            base.tearDownContext();
            // The patient is removed after the base teardown; it was added in setup, so each run
            // starts from a fresh person id.
            DBHelpers.RemovePatient(personId);
        }

        public override void act()
        {
            sut.CollectFutureAppointments(iRem);
        }

        [Test]
        public void Should_add_appointments()
        {
            // Exactly one scheduleActivity is expected, which matches the single appointment
            // AddAppointment saved for this patient.
            iRem.GetNodes("iREM/scheduleActivities/scheduleActivity").Count.ShouldBeEqualTo(1);
            EZNode appointmentNode = iRem.GetNode("iREM/scheduleActivities/scheduleActivity");

            string appointmentIdString = appointmentNode.GetNodeValue("scheduleID");
            // scheduleID must equal the Guid's default string form, for example lowercase with
            // hyphens, as returned by Guid.ToString().
            appointmentIdString.ShouldBeEqualTo(appointmentId.ToString());

            string beginTime = appointmentNode.GetNodeValue("startDateTime");
            beginTime.ShouldNotBeNull();
        }
    }

    /// <summary>
    /// Same setup as the appointment context, plus an encounter node in the iREM and an order row,
    /// to check how Collect handles an order whose encounter id is blank.
    /// </summary>
    public class When_collecting_plan_of_care_empty_encounterID_in_order__table_is_handled : AgentBasedTestContext<PlanOfCareCollector>
    {
        private EZiREM iRem;
        private QueueEntry queueEntry;
        Guid personId;
        Guid encounterId;
        Guid appointmentId;

        protected override void SetupAgentInfo()
        {
            base.SetupAgentInfo();
            AgentInfo.Options["Practice_Id"] = new NGValue("0001");
            AgentInfo.Options["Enable_Advanced_Audit"] = new NGValue(false);
        }

        public override void setupContext()
        {
            base.setupContext();
            iRem = new EZiREM(AgentInfo);

            SetupFutureAppointments();
            SetupQueueEntry();
            SetupLookupMock();
            AddAppointment();

            EZNode practiceNode = iRem.QueryCreateNode(null, "/iREM/header/practices/practice[@active='Y']");
            practiceNode.SetNodeValue("id", "0001");
            practiceNode.SetAttribute("active", "Y");
            // The iREM gets an encounter element whose id is the real encounter, so the collector
            // has an encounter to match orders against.
            EZNode encNode = iRem.CreateNode(null, "/iREM/encounters/encounter");
            encNode.AddChild("id", encounterId.ToString());
            // InsertOrder gets an empty string as its second argument; the assertion message below
            // describes this as a blank encounter id in the order_ table, so the order cannot
            // match encounterId.
            DBHelpers.InsertOrder(personId, "", "cessation", "REFR");

            sut = new PlanOfCareCollector(AgentInfo, Mocked<ILookup>());

        }

        private void SetupQueueEntry()
        {
            Guid queueEntryId = DBHelpers.AddQueueEntry(AgentInfo, personId, encounterId, Purpose.Referral, encounterId, "", "", QueueEntryState.State.Locked, "0001", "", "N", Guid.Empty);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(AgentInfo, queueEntryId);
            queueEntry = queueEntryCollection[0];
        }

        private void SetupFutureAppointments()
        {
            personId = DBHelpers.AddPatient(AgentInfo, Helpers.LastName, "PlanOfCareCollector", false);
            encounterId = DBHelpers.AddEncounter(AgentInfo, personId);
        }

        private void SetupLookupMock()
        {
            Mocked<ILookup>()
                .Expect(l => l.GetTemplateKbmVersion("order"))
                .Return("801");

            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("order_"))
                .Return(true);
            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("Social_Hx_"))
                .Return(true);
            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("clinical_guidelines_"))
                .Return(true);
            // Compared with the first context, this also stubs "Soc_Hx_Tob_Use_" as existing.
            Mocked<ILookup>()
                .Expect(l => l.DoesTableExists("Soc_Hx_Tob_Use_"))
                .Return(true);
        }

        public void AddAppointment()
        {
            using (DatabaseClient client = AgentInfo.CreateDBClient())
            {
                AppointmentCollection appointmentCollection = new AppointmentCollection(AgentInfo);

                Appointment appointment = appointmentCollection.New();
                appointment.PracticeId = AgentInfo.Options["Practice_Id"].GetString();
                appointment.PersonId = personId;
                DateTime apptTime = DateTime.Now.AddDays(1);
                appointment.ApptDate = apptTime.ToString("yyyyMMdd");
                appointment.BeginTime = apptTime.ToString("hhmm");
                appointment.Details = "This is my appointment.";
                appointment.UserDefined1 = "This is user defined field 1";
                appointment.UserDefined2 = "This is user defined field 2";
                appointment.CancelInd = "N";
                appointment.DeleteInd = "N";
                appointment.LocationId = DBHelpers.GetLocationID("Interfaces UnitTests");
                appointment.EncId = encounterId;
                appointment.ApptNbr = Lookup.GetSystemCounter(AgentInfo, "appt_nbr");
                appointment.SiteId = "000";
                appointmentCollection.AddToCollection(appointment);
                appointmentCollection.Commit(client);
                appointmentId = appointment.AppointmentId;
            }
        }

        public override void tearDownContext()
        {
            base.tearDownContext();
            DBHelpers.RemovePatient(personId);
        }

        public override void act()
        {
            // Unlike the first context, this calls the general Collect with the encounter id.
            sut.Collect(iRem, encounterId);
        }

        [Test]
        public void Should_not_collect_anything_because_encounterID_is_blank_in_order_()
        {
            // No planOfCare node may appear, because the only inserted order has no matching
            // encounter id.
            Assert.IsTrue(iRem.GetNodes("/iREM/planOfCareList/planOfCare").Count == 0, "iREM/planOfCareList/planOfCare should not exist because encounterID is \"\" in the order_ table ");
        }
    }
}
