/*
 * Drives an appointment import twice against a live database, checking that the second pass
 * updates the appointment reason without clearing the encounter link set on the first.
 * TestEPMApptImport wraps CDTImport so each call runs the base processing and then saves through
 * the DatabaseClient it is handed. The same message object, import instance and agentInfo are
 * reused for both passes. AgentMetrics.SuccessCount therefore adds up across calls, and the second
 * pass depends on the schedule id produced by the first.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Data;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    [TestFixture]
    public class TestEPMApptProcessor
    {
        /// <summary>
        /// Test subclass that turns the protected Process/Save pair into one public call,
        /// DoProcess, for a single message.
        /// </summary>
        private class TestEPMApptImport : CDTImport
        {
            public TestEPMApptImport(AgentInfo agentInfo, IImporter importer)
                : base(agentInfo, importer)
            {
            }

            /// <summary>
            /// Save runs only after base.Process returns, so whatever the base processing builds is
            /// persisted within the same call, through the client held in db.
            /// </summary>
            protected override void Process(Purpose p, MessageParsedEventArgs e)
            {
                base.Process(p, e);
                base.Save(db);
            }

            /// <summary>
            /// Holds the caller's client only for one DoProcess call. The test disposes it right
            /// after, so it must not be used after DoProcess returns.
            /// </summary>
            DatabaseClient db;
            /// <summary>
            /// The db field must be set before Process is called, because the overridden
            /// Process reads it.
            /// </summary>
            public void DoProcess(EZiREM iREM, DatabaseClient db)
            {
                this.db = db;
                // The reply message is created empty here and filled in by Process, so afterwards
                // its text can be checked for an acknowledgement.
                EZiREM ackMsg = new EZiREM(agentInfo);
                Process(Purpose.ScheduleActivity, new MessageParsedEventArgs(iREM, ackMsg));
                // A success is counted only when the reply text contains "ACK". Any other reply
                // leaves the counter unchanged.
                if (ackMsg.InnerText.Contains("ACK"))
                {
                    agentInfo.AgentMetrics.SuccessCount++;
                }
            }
        }

        [SetUp]
        public void Init()
        {
            // Deletes any patient left over under the shared test last name, so the lookups below
            // see only the records this test creates.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // Perform disposal on members if they are initialized
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                // The log writer is disposed separately after agentInfo itself.
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        protected CrossReferenceManager xref;
        private AgentInfo agentInfo;

        [Test]
        public void ShouldNotClearEncIdOnApptIfSet()
        {
            // Uses an agent that already exists in the database. The options set below override
            // its stored configuration for this test only.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_AppointmentImport");
            xref = agentInfo.CrossReferenceManager;
            agentInfo.Options["Practice_Id"] = "0002";
            agentInfo.Options["Add_Resource_For_Attending"] = "No";
            agentInfo.Options["Get_EventId_From_Appt_Type"] = "No";
            agentInfo.Options["AIP_Use_ResourceId"] = "No";

            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldNotClearEncIdOnApptIfSet", false);
            Guid encId = DBHelpers.AddEncounter(agentInfo, patientId);

            string appt_reason = Guid.NewGuid().ToString();

            EZiREM iREM=new EZiREM(agentInfo);
            EZiREM ackMsg=new EZiREM(agentInfo);
            // Starts from the sample message file and overwrites only the fields this test depends
            // on.
            iREM.Load("TestFiles\\EpmApptImport.iREM.xml");
            
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.ScheduleActivity.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldNotClearEncIdOnApptIfSet");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            string extSchedId = Guid.NewGuid().ToString();
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/externalScheduleID", extSchedId);
            // The encounter id is set only in this first pass; the update pass omits it on
            // purpose.
            iREM.SetNodeValue("/iREM/encounters/encounter/id", encId.ToString());
            // Cross-reference lookups turn external codes into internal ids. The update pass
            // repeats the same three lookups so both messages resolve to the same reason, location
            // and provider.
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/eventReason", xref.FindInternalID("", "0002", "EVRJ6D2XP9IM", CrossReferenceManager.CrossReferenceType.EventReasonCode).ToString());
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/locationResources/locationResource/location/id", xref.FindInternalID("LM015X493UNQ", CrossReferenceManager.CrossReferenceType.Location).ToString());
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/personelResources/personelResource/providerID", xref.FindInternalID("Intrf_UnitTests_1234", CrossReferenceManager.CrossReferenceType.Provider).ToString());
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/appointmentReason", appt_reason);
            TestEPMApptImport import = new TestEPMApptImport(agentInfo, null);

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }
            

            // The test expects processing to write the new schedule id back into the message, and
            // uses it to read the saved appointment.
            Guid schedId = new NGValue(iREM.GetNodeValue("/iREM/scheduleActivities/scheduleActivity/scheduleID")).GetSysGuid();
            AppointmentCollection appts = new AppointmentCollection(agentInfo, schedId);
            Assert.That(appt_reason, Is.EqualTo(appts[0].Details));
            Assert.That(encId, Is.EqualTo(appts[0].EncId));
            // Exactly one acknowledged pass so far.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);

            // Update the import to set reason_id and the schedule id
            iREM.Load("TestFiles\\EpmApptImport.iREM.xml");
            // Reloading the file discards everything set in the first pass. Here the purpose
            // changes to a modification, and the Intention attribute below marks the activity as
            // an update.
            iREM.SetNodeValue("/iREM/header/purpose", Purpose.ScheduleActivityModified.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldNotClearEncIdOnApptIfSet");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/externalScheduleID", extSchedId);
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/@Intention", "Update");
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/eventReason", xref.FindInternalID("", "0002", "EVRJ6D2XP9IM", CrossReferenceManager.CrossReferenceType.EventReasonCode).ToString());
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/locationResources/locationResource/location/id", xref.FindInternalID("LM015X493UNQ", CrossReferenceManager.CrossReferenceType.Location).ToString());
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/personelResources/personelResource/providerID", xref.FindInternalID("Intrf_UnitTests_1234", CrossReferenceManager.CrossReferenceType.Provider).ToString());
            // Passing the first pass's schedule id points the update at the existing appointment.
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/scheduleID", schedId.ToString());
            appt_reason = Guid.NewGuid().ToString();
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/appointmentReason", appt_reason);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }
            appts = new AppointmentCollection(agentInfo, new NGValue(iREM.GetNodeValue("/iREM/scheduleActivities/scheduleActivity/scheduleID")).GetSysGuid());
            //Since the agent will not change module_id, the scheduleId is the same with one from first round
            Assert.That(schedId, Is.EqualTo(new NGValue(iREM.GetNodeValue("/iREM/scheduleActivities/scheduleActivity/scheduleID")).GetSysGuid()));
            Assert.That(appt_reason, Is.EqualTo(appts[0].Details));
            // The encounter id survives even though the update message carried none. This is the
            // behaviour the test protects.
            Assert.That(encId, Is.EqualTo(appts[0].EncId));
            // The count is 2 because the counter adds up across both DoProcess calls on the same
            // agentInfo.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
        }
    }
}
