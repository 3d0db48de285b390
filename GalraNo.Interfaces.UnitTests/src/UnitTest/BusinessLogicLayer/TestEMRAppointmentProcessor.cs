/*
 * Integration tests that push a scheduling document through a small subclass of the import
 * processor and then count the appointment history rows written for a newly added patient. SetUp
 * removes patients left under the shared test last name, loads an existing agent and gives it a
 * list of accepted message types, then loads a template document from disk. Each test fills in
 * demographics, one location resource and two personnel resources, and in some tests an external
 * schedule ID. It then runs DoProcess inside a database client and checks the agent's success
 * count and the row count for that patient. Per the assertions, two distinct providers yield two
 * rows and two calls to the same provider helper yield one, with or without an external schedule
 * ID.
 */
using System;
using System.Collections;
using Mocks = Rhino.Mocks.MockRepository;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer
{
    [TestFixture]
    public class TestEMRAppointmentProcessor
    {
        #region Classes

        /// <summary>
        /// Test-only import that adds a save step after the normal processing, using a database
        /// client that DoProcess supplies.
        /// </summary>
        private class TestEMRAppointmentImport : CDTImport
        {
            /// <summary>
            /// Set only by DoProcess before it calls Process, so Process run by any other route
            /// would save through an unset field.
            /// </summary>
            private DatabaseClient db;
            
            public TestEMRAppointmentImport(AgentInfo agentInfo, IImporter importer) : base(agentInfo, importer) { }

            /// <summary>
            /// Runs the base processing and then saves through the stored client, so the rows exist
            /// before the test opens its own client to count them.
            /// </summary>
            protected override void Process(Purpose purpose, MessageParsedEventArgs e)
            {
                base.Process(purpose, e);

                base.Save(db);
            }

            /// <summary>
            /// Stores the client, makes an empty output document for the same agent and runs
            /// Process for the import purpose, so both documents travel in one event argument.
            /// </summary>
            public void DoProcess(EZiREM iREM, DatabaseClient db)
            {
                this.db = db;

                EZiREM outIREM = new EZiREM(agentInfo);

                // Make the import handle UpdateEMR 
                Process(Purpose.ImportForProcess, new MessageParsedEventArgs(iREM, outIREM));
                
                // Success is judged only by whether the output document's text contains the
                // acknowledgement constant. That is the count the tests assert equals 1.
                if (outIREM.InnerText.Contains(CDTImport.ACKMessage))
                    agentInfo.AgentMetrics.SuccessCount += 1;
            }
        }
        #endregion
        #region Members
        /// <summary>
        /// Replaced in SetUp and disposed in TearDown, so each test gets its own agent and metrics.
        /// </summary>
        AgentInfo agentInfo;
        /// <summary>
        /// Template document reloaded before every test, so values set by one test do not carry
        /// into the next.
        /// </summary>
        EZiREM iREM;
        #endregion

        #region Setup/Teardown
        [SetUp]
        public void Init()
        {
            // Runs before the agent is loaded, to clear patients from earlier runs that share the
            // test last name.
            DBHelpers.RemovePatient(Helpers.LastName);

            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_DemographicsImport");
            var hl7Messages = new ArrayList();
            hl7Messages.Add("SIUS12");
            hl7Messages.Add("SIUS13");
            hl7Messages.Add("SIUS14");
            hl7Messages.Add("SIUS15");
            hl7Messages.Add("SIUS17");
            hl7Messages.Add("SIUS26");
            // The six message type codes go into the HL7_Messages option as one list value.
            agentInfo.Options["HL7_Messages"] = new NGValue(hl7Messages);

            iREM = new EZiREM(agentInfo);
            // load an empty iREM
            iREM.Load(@"TestFiles\EHRAppointment.iREM.xml");
        }

        [TearDown]
        public void TearDown()
        {
            // The null check and the reset let TearDown run safely when SetUp failed before
            // assigning the agent, or when it is called twice.
            if (agentInfo != null ) {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }
        #endregion

        // Must have a different external scheduled ID
        [Test]
        public void ShouldCreateTwoAppointmentsWithExternalID()
        {
            // Add patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldCreateTwoAppointments", false);
            EZiREM iREM1 = new EZiREM(agentInfo);

            // add patient name
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            // Name and birth date are written into the same document whose person ID points at the
            // patient just added.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldCreateTwoAppointments");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            // add external schedule id
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/externalScheduleID", Guid.NewGuid().ToString());

            //add location resource
            EZNode locRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/locationResources");
            // The location resource node is created under the existing locationResources element,
            // and its location id and room are then set relative to it.
            EZNode locResource = iREM.CreateNode(locRes, "locationResource");
            locResource.SetNodeValue("location/id", DBHelpers.LocationId.ToString());
            locResource.SetNodeValue("room", "ROOM");
            
            //add personal resources
            EZNode perRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/personelResources");
            EZNode firstPersonRes = iREM.CreateNode(perRes, "personelResource");
            // Two personnel resource nodes under one parent; the number of distinct providers in
            // them decides the expected row count.
            EZNode secondPersonRes = iREM.CreateNode(perRes, "personelResource");

            firstPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());
            // A second, different provider is added here. The test expects it to produce a second
            // appointment history row.
            secondPersonRes.SetNodeValue("providerID", DBHelpers.AddSecondProvider(agentInfo).ToString());

            // No importer is needed because DoProcess calls Process directly with a ready-made
            // event argument.
            TestEMRAppointmentImport import = new TestEMRAppointmentImport(agentInfo, null);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }

            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // Counts only rows for this test's new person ID, so other patients' appointments
                // cannot change the expected 2.
                Assert.AreEqual(2m, db.ExecuteScalar(string.Format("SELECT COUNT(*) FROM pat_apt_hist WHERE person_id = '{0}'", patientId)));
            }            
        }
            
        [Test]
        public void ShouldCreateTwoAppointmentsNoExternalID()
        {
            // Add patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldCreateTwoAppointmentsNoExternalID", false);
            EZiREM iREM1 = new EZiREM(agentInfo);

            // add patient name
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            // Unlike the external-ID test, this one sets the patient's external ID and leaves the
            // external schedule ID empty.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldCreateTwoAppointmentsNoExternalID");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            //add location resource
            EZNode locRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/locationResources");
            EZNode locResource = iREM.CreateNode(locRes, "locationResource");
            locResource.SetNodeValue("location/id", DBHelpers.LocationId.ToString());
            locResource.SetNodeValue("room", "ROOM");
            
            //add personal resources
            EZNode perRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/personelResources");
            EZNode firstPersonRes = iREM.CreateNode(perRes, "personelResource");
            EZNode secondPersonRes = iREM.CreateNode(perRes, "personelResource");
            firstPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());
            secondPersonRes.SetNodeValue("providerID", DBHelpers.AddSecondProvider(agentInfo).ToString());

            TestEMRAppointmentImport import = new TestEMRAppointmentImport(agentInfo, null);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }

            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                Assert.AreEqual(2m, db.ExecuteScalar(string.Format("SELECT COUNT(*) FROM pat_apt_hist WHERE person_id = '{0}'", patientId)));
            }            
        }

        [Test]
        public void ShouldCreateOneAppointmentsNoExternalID()
        {
            // Add patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldCreateTwoAppointmentsNoExternalID", false);
            EZiREM iREM1 = new EZiREM(agentInfo);
            // add patient name
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldCreateTwoAppointmentsNoExternalID");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            //add location resource
            EZNode locRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/locationResources");
            EZNode locResource = iREM.CreateNode(locRes, "locationResource");
            locResource.SetNodeValue("location/id", DBHelpers.LocationId.ToString());
            locResource.SetNodeValue("room", "ROOM");
            
            //add personal resources
            EZNode perRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/personelResources");
            EZNode firstPersonRes = iREM.CreateNode(perRes, "personelResource");
            EZNode secondPersonRes = iREM.CreateNode(perRes, "personelResource");
            
            firstPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());
            // The same provider helper is called for both resources. The test expects both entries
            // to collapse into a single appointment row.
            secondPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());

            TestEMRAppointmentImport import = new TestEMRAppointmentImport(agentInfo, null);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }

            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // One row expected, in contrast with the two rows in the test that uses two
                // different providers.
                Assert.AreEqual(1m, db.ExecuteScalar(string.Format("SELECT COUNT(*) FROM pat_apt_hist WHERE person_id = '{0}'", patientId)));
            }            
        }
            
        [Test]
        public void ShouldCreateOneAppointmentsWithExternalID()
        {
            // Add patient
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ShouldCreateTwoAppointmentsNoExternalID", false);

            EZiREM iREM2 = new EZiREM(agentInfo);
            // add patient name
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/ngPersonID", patientId.ToString());
            // Same setup as the preceding test, plus an external schedule ID. The test expects the
            // ID not to change the single-row outcome.
            iREM.SetNodeValue("/iREM/demographics/patientInfo/ids/externalIDs/externalID/id", patientId.ToString());
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            iREM.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "ShouldCreateTwoAppointmentsNoExternalID");
            iREM.SetNodeValue("/iREM/demographics/patientInfo/dob", "19500101");

            // add external schedule id
            iREM.SetNodeValue("/iREM/scheduleActivities/scheduleActivity/externalScheduleID", Guid.NewGuid().ToString());

            //add location resource
            EZNode locRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/locationResources");
            EZNode locResource = iREM.CreateNode(locRes, "locationResource");
            locResource.SetNodeValue("location/id", DBHelpers.LocationId.ToString());
            locResource.SetNodeValue("room", "ROOM");
            
            //add personal resources
            EZNode perRes = iREM.GetNode("/iREM/scheduleActivities/scheduleActivity/personelResources");
            EZNode firstPersonRes = iREM.CreateNode(perRes, "personelResource");
            EZNode secondPersonRes = iREM.CreateNode(perRes, "personelResource");

            firstPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());
            secondPersonRes.SetNodeValue("providerID", DBHelpers.AddProvider(agentInfo).ToString());

            TestEMRAppointmentImport import = new TestEMRAppointmentImport(agentInfo, null);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                import.DoProcess(iREM, db);
            }

            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                Assert.AreEqual(1m, db.ExecuteScalar(string.Format("SELECT COUNT(*) FROM pat_apt_hist WHERE person_id = '{0}'", patientId)));
            }            
        }   
    }
}
