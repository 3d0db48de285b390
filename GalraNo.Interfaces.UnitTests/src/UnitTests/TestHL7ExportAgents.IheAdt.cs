/*
 * Tests for the HL7 export agents that run one queued export end to end. Each test loads a stored
 * agent into the shared agentInfo field and overrides its options. It then seeds patients,
 * encounters and related rows through DBHelpers and queues one entry for them. Next it loads that
 * entry into the shared queueEntry field and calls RunAgent. Finally it checks that the entry
 * reached Completed and that AgentMetrics counted exactly one success. The order matters: options
 * are set before data is seeded, and queueEntry is loaded before RunAgent. The GT1 test is the
 * exception and drives a formatter directly without running an agent.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using Dravonix.Symphonia3;
using DatabaseClient = GalraNo.Data.DatabaseClient;
using NGValue = GalraNo.Core.NGValue;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary> This is a test class for HL7ExportAgents and is intended to contain all 
    /// HL7ExportAgents Unit Tests. </summary>
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Data Loading

        #region Admit

        #region A08

        /// <summary>
        /// Exports an IHE-profile A08 for one patient who has demographics, a PIX cross-reference,
        /// a chart, an encounter and a procedure, all queued under Purpose.AdmitCreated.
        /// </summary>
        [Test]
        public void Run_A08_IHE()
        {
            // InitExistingAgent replaces agentInfo as a whole, so every option override below must
            // come after this call or it would be lost.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT_OVERIP);
            // Setting up the Agent's options
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // The NGValue_ constants are shared class fields, so the same option values are reused
            // by all the tests here.
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["TCP_Port"] = NGValue_9080;
            agentInfo.Options["Server_Address"] = NGValue_129_6_24_143;
            agentInfo.Options["Sending_Application"] = NGValue_EHR_GALRANO;
            agentInfo.Options["Sending_Facility"] = NGValue_GALRANO;
            agentInfo.Options["Receiving_Application"] = NGValue_NIST_PIX_PDQ_Manager_VRYBAK;
            agentInfo.Options["Receiving_Facility"] = NGValue_NIST;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

            // IHE mapping rules
            Hashtable IHENameCodes = new Hashtable {
				{"PatientName", "L"},
				{"MothersMaidenName", "L"},
				{"NextOfKinName", "L"},
				{"OrderEnteredBy", "L"},
				{"OrderingProvider", "L"},
				{"InsuredsName", "L"},
				{"GuarantorsName", "L"}			
			};
            // Every listed name field maps to the HL7 name type code "L"; the hashtable is wrapped
            // in an NGValue so it can be stored like any other option.
            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(IHENameCodes);

            // Creating Patient
            var patientID = Guid.Empty;
            // The person is created and committed before the try block, so if creation fails there
            // is no patient ID for the finally block to remove.
            using (DatabaseClient database = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                PersonCollection personCollection = new PersonCollection(agentInfo);
                Person personDM = personCollection.New();
                // The practice ID is taken from the agent's own options, so the new person carries
                // the same practice the agent is configured with.
                personDM.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                personDM.EnterpriseID = "00001";
                personDM.FirstName = "TERI";
                personDM.LastName = "TAU";
                personDM.DateOfBirth = "19780510";
                personDM.Sex = "M";
                personDM.AddressLine1 = "202 KEN HABOR";
                personDM.City = "NEW YORK CITY";
                personDM.Zip = "61000";
                personDM.State = "NY";
                personCollection.AddToCollection(personDM);
                personCollection.Commit(database);
                // PersonID is read only after Commit, and the finally block later uses it to
                // delete the patient.
                patientID = personDM.PersonID;
                // ActivePerson is set on agentInfo, and every later DBHelpers call receives
                // agentInfo.
                agentInfo.ActivePerson = personDM;
            }

            // The finally block deletes the patient even when a helper call or an assertion
            // throws, so later runs do not meet a leftover TAU patient.
            try
            {
                // Creating PIX xref for an existing patient
                DBHelpers.AddPersonXref(agentInfo, patientID, "PIX", "9004");
                // Creating patient chart for an existing patient
                DBHelpers.AddChart(agentInfo, "TAU");
                // Creating encounter for an existing patient
                var encounterID = DBHelpers.AddEncounter(agentInfo, patientID);
                // Creating patientprocedure for an existing patient encounter
                DBHelpers.AddPatientProcedure(agentInfo, patientID, encounterID);
                // Creating queueentry for an existing patient encounter
                var queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterID, Purpose.AdmitCreated, Guid.Empty);
                // RunAgent is called while this client is open.
                using (DatabaseClient database = agentInfo.CreateDBClient())
                {
                    // Creating QueueEntryCollection
                    QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryID);
                    // The collection is built for a single queue entry ID. When it is empty,
                    // queueEntry keeps whatever value it held before, and the assertions then read
                    // that earlier value.
                    if (queueEntryCollection.Count > 0)
                    {
                        queueEntry = queueEntryCollection[0];
                    }
                    // Run the demographics export agent
                    RunAgent();
                }
                // queueEntry.State is a string, so the enum member is compared through its
                // ToString name.
                Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
                // A SuccessCount of 1 means the agent counted exactly one successful entry, which
                // is the one entry queued above.
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            }
            finally
            {
                //Test Cleanup
                DBHelpers.RemovePatient(patientID);
            }
        }

        #endregion

        #region A40

        /// <summary>
        /// Exports an A40 merge between two patients; the queue entry has Purpose.PatientMerged and
        /// names the second patient as its related ID.
        /// </summary>
        [Test]
        public void Run_A40_IHE()
        {
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT_OVERIP);
            // Setting up the Agent's options
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["TCP_Port"] = NGValue_9080;
            agentInfo.Options["Server_Address"] = NGValue_129_6_24_143;
            agentInfo.Options["Sending_Application"] = NGValue_EHR_GALRANO;
            agentInfo.Options["Sending_Facility"] = NGValue_GALRANO;
            agentInfo.Options["Receiving_Application"] = NGValue_NIST_PIX_PDQ_Manager_VRYBAK;
            agentInfo.Options["Receiving_Facility"] = NGValue_NIST;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
            // This option selects the merge message type. The segment list below is keyed by the
            // same message type name.
            agentInfo.Options["Patient_Merge_Message_Type"] = NGValue_ADTA40;

            // IHE mapping rules
            Hashtable IHENameCodes = new Hashtable {
				{"PatientName", "L"},
				{"MothersMaidenName", "L"},
				{"NextOfKinName", "L"},
				{"OrderEnteredBy", "L"},
				{"OrderingProvider", "L"},
				{"InsuredsName", "L"},
				{"GuarantorsName", "L"}			
			};
            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(IHENameCodes);

            // ADTA40 - Supported segments in the message
            ArrayList ADTA40SegmentList = new ArrayList { "MSH", "EVN", "PID", "PV1", "PD1", "MRG", "ZOD" };
            // The ArrayList names the segments the A40 message may carry, in the order given.
            agentInfo.Options["ADTA40"] = new NGValue(ADTA40SegmentList);

            // Creating Patient
            var patientID = Guid.Empty;
            var patientID1 = Guid.Empty;
            // Both persons are added through one PersonCollection, with a Commit after each
            // addition, so each PersonID is read after its own commit.
            using (DatabaseClient database = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                // Creating first patient
                PersonCollection personCollection = new PersonCollection(agentInfo);
                Person personDm1 = personCollection.New();
                personDm1.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                personDm1.EnterpriseID = "00001";
                personDm1.FirstName = "MARY";
                personDm1.LastName = "LINCOLN";
                personCollection.AddToCollection(personDm1);
                personCollection.Commit(database);
                patientID = personDm1.PersonID;
                // Only the first patient, LINCOLN, becomes ActivePerson; the second patient is
                // referred to only through its ID.
                agentInfo.ActivePerson = personDm1;
                // Creating second patient
                Person personDm2 = personCollection.New();
                personDm2.PracticeID = agentInfo.Options["Practice_Id"].GetString();
                personDm2.EnterpriseID = "00001";
                personDm2.FirstName = "MARY";
                personDm2.LastName = "WASHINGTON";
                personCollection.AddToCollection(personDm2);
                personCollection.Commit(database);
                patientID1 = personDm2.PersonID;
            }

            try
            {
                // Creating PIX xref for the first patient
                DBHelpers.AddPersonXref(agentInfo, patientID, "PIXL", "9004");
                // Creating PIX xref for the second patient
                DBHelpers.AddPersonXref(agentInfo, patientID1, "PIXW", "9004");
                // Creating patient chart for an existing patient
                DBHelpers.AddChart(agentInfo, "LINCOLN");
                // Creating encounter for an existing patient
                var encounterId = DBHelpers.AddEncounter(agentInfo, patientID);
                // Creating patientprocedure for an existing patient
                DBHelpers.AddPatientProcedure(agentInfo, patientID, encounterId);
                // Creating queueentry for an existing patient encounter
                var queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, encounterId, Purpose.PatientMerged, patientID1);

                // Creating QueueEntryCollection
                QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                // Run the demographics export agent
                RunAgent();
                Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            }
            finally
            {
                //Test Cleanup
                DBHelpers.RemovePatient(patientID);
                // The second patient is removed after the first, so this line runs only if the
                // first removal does not throw.
                DBHelpers.RemovePatient(patientID1);
            }
        }

        #endregion

        #endregion

        #region Immunization

        /// <summary>
        /// Exports an A04 with Practice_Options set to mapped value, for an encounter that has an
        /// allergy. The queued purpose is PatientEncounterArrived, and the allergy ID is passed as
        /// the related record.
        /// </summary>
        [Test]
        public void Run_A04_Mapped_Value_Practice()
        {
            // arrange
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_MappedValue;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_Yes;
            // The test's own name is passed as the second name argument, which keeps this
            // patient's name apart from the patients of the other tests.
            var patientID = DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_A04_Mapped_Value_Practice");
            var patientEntryEncounterId = DBHelpers.AddEncounter(agentInfo, patientID);
            // The allergy is tied to the encounter created just before it, so the encounter must
            // exist first.
            var patientAllergyId = DBHelpers.AddPatientAllergy(agentInfo, patientID, patientEntryEncounterId, "", true);
            var queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, patientEntryEncounterId,
                Purpose.PatientEncounterArrived, patientAllergyId);
            using (var database = agentInfo.CreateDBClient())
            {
                QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryID);
                if (queueEntryCollection.Count > 0)
                {
                    queueEntry = queueEntryCollection[0];
                }
                // act
                RunAgent();
            }

            // assert
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            // This test removes none of its seeded rows afterwards.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // Besides the state and metrics checks, the shared commitCalled flag must be true
            // after RunAgent.
            Assert.IsTrue(commitCalled);
        }
        #region [+][-] Procedure

        #region [+][-] Normal Agent DLL

        /// <summary>
        /// An encounter whose procedure is invalid is still expected to export. The entry must
        /// reach Completed with one success rather than fail.
        /// </summary>
        [Test]
        public void Run_A04_Invalid_Procedure_Code()
        {
			// arrange
			agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
        	agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
        	agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
			agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
			agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
			agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
			agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_Yes;
			var patientID = DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_A04_Invalid_Procedure_Code");
            var patientEntryEncounterId = DBHelpers.AddEncounter(agentInfo, patientID);
			// No procedure ID is kept, and the queue entry passes Guid.Empty as its related ID, so
			// the invalid procedure is reached only through the encounter.
			DBHelpers.AddInvalidPatientProcedure(agentInfo, patientID, patientEntryEncounterId);
			var queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, patientEntryEncounterId,
				Purpose.PatientEncounterArrived, Guid.Empty);
			using (var database = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryID);

				if (queueEntryCollection.Count > 0)
				{
					queueEntry = queueEntryCollection[0];
				}
				// act
				RunAgent();
			}

			// assert
			Assert.AreEqual(queueEntry.State, QueueEntryState.State.Completed.ToString());
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(commitCalled);
        }

        #endregion

        #region [PopulateEmpolyerGT1]

        /// <summary>
        /// Checks employer formatting for the GT1 segment in isolation. The test builds an ADTA28
        /// message from the HL7v25.pcf definition, fills a guarantor node from a stored employer,
        /// and formats that node into a new GT1 element.
        /// </summary>
        [Test]
        public void Test_PopulateEmpolyerGT1()
        {
            Symphonia dl = null;
            IMessageElement messageNode = null;
            EZiREM ired = null;

            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            TestGT1Formatter testGT1Formatter = new TestGT1Formatter(agentInfo);
            ired = new EZiREM(agentInfo);
            // The message structure comes from the "HL7v25.pcf" definition, and the message is
            // then created by its type name, "ADTA28".
            dl = new Symphonia(agentInfo, "HL7v25.pcf");
            messageNode = dl.SymphoniaFactory.CreateMessage("ADTA28");
            // AppendElement on the GT1 element returns the node that the formatter fills and that
            // the assertion prints.
            IMessageElement node = messageNode.GetElementAt("GT1").AppendElement();

            EmployerCollection employers = new EmployerCollection(agentInfo);
            // AddEmployer returns the ID as a string. new Guid throws a FormatException if that
            // string is not in a GUID format, and that would fail the test before any formatting.
            Guid employerId = new Guid(DBHelpers.AddEmployer(agentInfo));
            Employer employer = employers.FindEmployer(employerId);

            // create and populate the guarantor EZiRemNode 
            EZNode employerNode = ired.CreateNode(null, "guarantor");
            // The guarantor node is filled from the employer first. It is then handed, together
            // with the GT1 node, to PopulateEmpolyerGT1.
            testGT1Formatter.PopulateGuarNode(employerNode, employer);

            testGT1Formatter.PopulateEmpolyerGT1(node, employerNode);
            // The assertion only requires the GT1 node to render as a non-empty string; it does
            // not check any field value.
            Assert.IsNotNullOrEmpty(node.ToString());
        }


        #endregion

        #endregion

        #region [+][-] Using ByHaving_ALWAYS_COPY_VFC_TO_OBX True

        /// <summary>
        /// Exports a VXU V04 immunization order as HL7 2.3 with ALWAYS_COPY_VFC_TO_OBX on. The
        /// first sent message must then contain an OBX segment.
        /// </summary>
        [Test]
        public void Run_V04_ExportOrderWithOBXSegment_ByHaving_ALWAYS_COPY_VFC_TO_OBX_True_And_HL7_Version_Is23()
        {
			// arrange
			dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
			agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
			agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
			agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
			agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
			agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
			agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
			agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
			agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
			agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
			// HL7_Version is set to 2.3 here, the version named in the test's title.
			agentInfo.Options["HL7_Version"] = NGValue_2_3;
			agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
			agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreImmunizationNumber;
			agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
			agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
			agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
			agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
			agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
			agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
			agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
			agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;
			agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");
			agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_False;
			agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenRouteHasValue");
			agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;
			// The allowed segment list includes OBX; the assertion further down requires an OBX
			// segment in the output.
			ArrayList VXUV04 = new ArrayList{"MSH", "PID", "PV1", "RXA", "OBX"};
			agentInfo.Options["VXUV04"] = new NGValue(VXUV04);

			var patientID = DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_V04");
			var patient1ID = DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_V04Relationship");
			// Adds a relationship with code "19" between the second patient and the first, before
			// the encounter and order are created.
			DBHelpers.AddRelationship(agentInfo, patient1ID, patientID, "19");
			var patientEntryEncounterId = DBHelpers.AddEncounter(agentInfo, patientID);

			// The registryID field and the year, month and day arguments are passed to the new
			// immunization order, which is tied to the first patient's encounter.
			var immunizationOrderId = DBHelpers.AddImmunizationOrder(agentInfo, patientID, patientEntryEncounterId, registryID,
				2009, 9, 25);

			var queueEntryID = DBHelpers.AddQueueEntry(agentInfo, patientID, patientEntryEncounterId,
				Purpose.ImmunizationOrderCreated, immunizationOrderId);

			using (var database = agentInfo.CreateDBClient())
			{
				QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryID);
				if (queueEntryCollection.Count > 0)
				{
					queueEntry = queueEntryCollection[0];
				}
				// act
				RunAgent();
			}

			// assert
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Completed.ToString());
			// If no message was sent, indexing element 0 throws and the test fails. If the text
			// "OBX|" is missing, IndexOf returns -1, which is not greater than 0. A match at 0
			// also fails, so OBX must appear after the start of the message.
			Assert.That(messageSentList[0].IndexOf("OBX|"), Is.GreaterThan(0));
			// The success count is checked with a == comparison inside IsTrue rather than
			// AreEqual; this test also leaves its two patients in place.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(commitCalled);
        }

        #endregion

        #endregion

        #endregion
    }
}
