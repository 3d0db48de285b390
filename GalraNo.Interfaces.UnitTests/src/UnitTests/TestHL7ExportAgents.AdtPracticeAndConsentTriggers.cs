/*
 * Runs the HL7 demographics export agent through NUnit tests that each set an agent's options,
 * seed the database with a patient and related records, queue one entry, run the agent and check
 * the result. The result is checked through the queue entry's state, the agent's success count
 * and, in several tests, the text of the sent message. The class itself serves as the queue entry
 * notifier and transport provider passed to the agent factory. Fields such as startCalled,
 * stopCalled, commitCalled and messageSentList are how the tests observe the agent's calls. Every
 * test keeps the same order: initialise agentInfo, set options, add data, add the queue entry,
 * load it into the shared queueEntry field, call RunAgent, then assert.
 */
using System;
using System.Collections;
using System.Data;
using System.Reflection;

using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Data.Schema;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.MRI;
using Dravonix.Symphonia3;
using GalraNo.Interfaces.Contracts;
using GalraNo.Hie.Configuration;

namespace GalraNo.Interfaces.UnitTests
{
	/// <summary>
	/// Unit test for Subscription and Transport agents.
	/// </summary>
	public partial class TestHL7ExportAgents : 
        TestHL7ImportExportAgentsBase, 
        ITransportProvider, 
        IQueueEntryNotifier, 
        IBusinessLogicLayer
	{
        /// <summary>
        /// Builds the agent through the factory's non-public static CreateAgent and checks only
        /// that Start and Stop were reached, without queueing or sending anything.
        /// </summary>
        [Test]
        public void Run_A28_ConnectivityAtStartup()
        {
            // Loads the stored configuration of the named export agent into the shared agentInfo
            // field, which the factory call below receives as its last argument.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            // use reflection to get access to the static internal method
            MethodInfo info = typeof(AgentFactory).GetMethod(
                "CreateAgent",
                BindingFlags.NonPublic | BindingFlags.Static,
                null,
                new[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) },
                null);

            // create default results
            var results = (IBusinessLogicLayer)info.Invoke(null, new object[] { bll, dtl, this, this, agentInfo});

            // the agent start creates the connection so assert the agent started
            results.Start();
            // Start must run before Stop; the test reads startCalled as evidence that the agent
            // opened its connection.
            Assert.IsTrue(startCalled);

            //the agent stop closes the connection so assert the agent stopped
            results.Stop();
            Assert.IsTrue(stopCalled);
        }

        /// <summary>
        /// Exports a new patient with Practice_Options set to the message value and an enterprise
        /// list, expecting one completed entry and a commit.
        /// </summary>
        [Test]
        public void Run_A28_Message_Practice_Option()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            // Both new and updated patient exports are turned on, so an AddPatient entry is not
            // filtered out by these options.
            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            // set the practice option to message
            agentInfo.Options["Practice_Options"] = NGValue_Message;
            // The PID external id option is given a PatientMatchData built from three strings; the
            // same value is reused in the person practice test below.
            agentInfo.Options["PID_Patient_External_Id"] = new NGValue(new PatientMatchData("person", "person_nbr", "OtherDbField"));

            ArrayList arrayList = new ArrayList { "00001", "00002" };
            // The ArrayList of two codes is wrapped in an NGValue so the option holds a list
            // rather than a single string.
            agentInfo.Options["Enterprise_To_Send"] = new NGValue(arrayList);

            // Practice setup runs before the patient and queue entry are added, so that data
            // already exists when the agent processes the entry.
            DBHelpers.SetupIntrfPractice(agentInfo);

            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28", false);
            // Guid.Empty fills the encounter and the other id slot, because an AddPatient entry
            // refers only to the patient.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, Guid.Empty, Purpose.AddPatient, Guid.Empty, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // The collection is loaded by the new entry's id. If it comes back empty,
                // queueEntry keeps whatever value it held before, and the state assertion reads
                // that value.
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            // agentInfo was freshly initialised at the start of the test and one entry was
            // processed, so a success count of 1 matches exactly one exported message.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        [Test]
        public void Run_A28_Medic()
        {
            // Uses a different stored agent from the other tests, passed as a string literal
            // instead of the shared constant.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_MedicExport");

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28_Medic", false);
            // The person cross-reference is added before the entry is queued, so it is already in
            // the database when the agent reads the patient.
            DBHelpers.AddPersonXref(agentInfo, patientId1, "123:456");

            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, Guid.Empty, Purpose.AddPatient, Guid.Empty, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        [Test]
        public void Run_A28_Person_Practice()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["PID_Patient_External_Id"] = new NGValue(new PatientMatchData("person", "person_nbr", "OtherDbField"));

            //Set the Option to export person practice
            //This options is not showned in the config UI, but it does work.
            //To make it work, just add this option in the config area before running the agent.
            agentInfo.Options["Send_Person_Practice"] = NGValue_Yes;

            DBHelpers.SetupIntrfPractice(agentInfo);
            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A28_Person_Practice", false);
            // The entry is queued with Purpose.AddProviderRelationship instead of AddPatient, and
            // with Send_Person_Practice set the test still expects a completed export.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, Guid.Empty, Purpose.AddProviderRelationship, Guid.Empty, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        [Test]
        public void Run_A31_Changed_By_Interface()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            
            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A31", false);
            // Unlike the encounter tests below, this test does not set
            // Export_Changed_By_Interface. An UpdatePatient entry is expected to end as
            // ExportSkipped rather than Completed, and no success count or commit is checked.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, Guid.Empty, Purpose.UpdatePatient, Guid.Empty, null);


            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            //Assert the export was skipped
            Assert.AreEqual(QueueEntryState.State.ExportSkipped.ToString(), queueEntry.State);
        }   

        [Test]
        public void Run_A31_Invalid_PersonID()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            // The current Practice_Options text is saved so it can be written back after the run,
            // because agentInfo is a shared field.
            string originalPracOption = agentInfo.Options["Practice_Options"].GetString();
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            
            // A new random Guid stands as the patient id, so no person row matches the entry and
            // processing is expected to fail.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, Guid.NewGuid(), Guid.Empty, Purpose.UpdatePatient, Guid.Empty, null);
            
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            // The option is restored before the assertion, so it is written back even when the
            // assertion itself fails.
            agentInfo.Options["Practice_Options"] = new NGValue(originalPracOption);
            //Assert the state is failed
            Assert.AreEqual(QueueEntryState.State.Failed.ToString(), queueEntry.State);
        }
        /// <summary>
        /// Runs two passes on one patient and encounter: an A04 for AddEncounter, then an A08 for
        /// ChangeEncounterInformation. Options are changed between the passes.
        /// </summary>
        [Test]
        public void ADTZ01Run_A04()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_Yes;

            // The segment list for ADTA04 includes the custom ZOD segment checked after the run.
            // GT1 appears twice in the list.
            ArrayList arrayList = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1", "NK1", "ZOD" };
            agentInfo.Options["ADTA04"] = new NGValue(arrayList);

            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A04", false);

            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId1);

            // Add Data for patient allery
            Guid allergyId = DBHelpers.AddPatientAllergy(agentInfo, patientId1, encounterId, "", true);
            // Diagnosis and procedure rows are tied to the same encounter, so the A04 has data for
            // its DG1 and PR1 segments.
            DBHelpers.AddPatientDiagnosis(agentInfo, patientId1, encounterId, true);
            DBHelpers.AddPatientProcedure(agentInfo, patientId1, encounterId, false);
            

            // The allergy id goes in the fourth slot of the queue entry, which the earlier tests
            // fill with Guid.Empty.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, encounterId, Purpose.AddEncounter, 
                allergyId, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }
                RunAgent();
            }
            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            // IndexOf returns -1 when the text is absent, so any result above -1 means the sent
            // message contains a ZOD segment.
            Assert.That(messageSentList[0].IndexOf("ZOD|"), Is.GreaterThan(-1)); //Assert that ZOD Segment was successfully mapped
            // For the second pass, charges are switched on and patient diagnosis export is
            // switched off, the reverse of the first pass.
            agentInfo.Options["Enc_Export_Charges"] = NGValue_Yes;
            agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_No;
            arrayList = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1", "NK1", "ZOD" };
            agentInfo.Options["ADTA08"] = new NGValue(arrayList);
            // The second entry is queued before the encounter diagnosis and charge rows are added.
            // All three exist by the time RunAgent runs.
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, encounterId, 
                Purpose.ChangeEncounterInformation, Guid.Empty, null); 
            DBHelpers.AddEncounterDiagnosis(agentInfo, patientId1, encounterId);
            DBHelpers.AddPatientCharge(agentInfo, patientId1, encounterId);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }
                RunAgent();
            }
            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            // agentInfo is reused across both passes, so its success count accumulates: 1 after
            // the A04, then 2 after the A08.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
            Assert.That(messageSentList[0].IndexOf("ZOD|"), Is.GreaterThan(-1)); //Assert that ZOD Segment was successfully mapped
            Assert.IsTrue(commitCalled);
        }
        [Test]
        public void Run_A04_withZPV()
        {
            
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            // The ADTA04 segment list ends with the custom ZPV segment, whose mapping comes from
            // the file loaded next. PID appears twice in the list.
            ArrayList arrayList = new ArrayList { "MSH", "EVN", "PID", "PID", "PV1", "GT1", "ZPV" };
            agentInfo.Options["ADTA04"] = new NGValue(arrayList);
            // The Z segment map is loaded from a path relative to the test's working directory.
            // Without it the agent has no mapping for ZPV.
            agentInfo.ZSegXmlDoc.Load(@"TestFiles\zsegmap.xml");
            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A04_CustomSegment", false);            
            // AddEmployer returns a string, which is parsed into a Guid here; a string that is not
            // in Guid format would throw a FormatException.
            Guid employerId = new Guid(DBHelpers.AddEmployer(agentInfo)); 
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId1);
            // Add Data for patient allery
            Guid allergyId = DBHelpers.AddPatientAllergy(agentInfo, patientId1, encounterId, string.Empty, true);
            DBHelpers.addPersonEmployer(agentInfo, patientId1, employerId);
            //Need customer values
            DBHelpers.AddEncounterCustomFields(encounterId, "user_defined", "Encounter_userdefined1", "user_defined1");
            DBHelpers.AddEncounterCustomFields(encounterId, "user_defined", "Encounter_userdefined2", "user_defined2");
            DBHelpers.AddEncounterCustomFields(encounterId, "client_defined", "Encounter_specific_ud1", "ud_specific1");
            DBHelpers.AddEncounterCustomFields(encounterId, "client_defined", "Encounter_specific_ud2", "ud_specific2");


            // Both roles get the same SupportRoleId, so one id carries the two role codes 01 and
            // 03 for a single support person.
            Guid supportRoleGuid = Guid.NewGuid();
            var supportRoles = new SupportRoleCollection(agentInfo, supportRoleGuid);
            var supportRole = supportRoles.New();
            supportRole.SupportRoleId = supportRoleGuid;
            supportRole.SupportRoleCode = "01";
            supportRole.CreatedBy = 0;
            supportRole.ModifiedBy = 0;
            var supportRole2 = supportRoles.New();
            supportRole2.SupportRoleId = supportRoleGuid;
            supportRole2.SupportRoleCode = "03";
            supportRole2.CreatedBy = 0;
            supportRole2.ModifiedBy = 0;
            // The roles are created with New and then added to the collection explicitly before
            // the collection is passed to AddPersonSupportRole.
            supportRoles.AddToCollection(supportRole);
            supportRoles.AddToCollection(supportRole2);
            DBHelpers.AddPersonSupportRole(agentInfo, patientId1, "0001", "TestPersonSupportRoleCollector_OneSupport_TwoRoles", supportRoles, supportRoleGuid);
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, encounterId, Purpose.AddEncounter, 
                allergyId, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }
                RunAgent();
            }
            //Check the state
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);                
            Assert.That(messageSentList[0].IndexOf("ZPV"), Is.GreaterThan(-1)); //Assert that ZPV Segment was successfully mapped                
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Encounter_userdefined"),Is.EqualTo(2));
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Encounter_specific_ud"),Is.EqualTo(2));
            // These exact substrings are compared character for character, so they must match the
            // seeded data and the field order the mapping produces.
            Assert.That(messageSentList[0].IndexOf("123 Main Street^^Horsham^^19454|2155551234^^^Unittest@tests.com"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|100 Sample Road^Sample Clinic^Springfield^42^00000^US|5550001234^^^me@vendor.example|5550007010^^^^^^^1000|19500101|M|P|SELF|"), Is.GreaterThan(-1));
            // Cleanup runs only after all the assertions pass. It uses the same string given as
            // the patient's name when the patient was added.
            DBHelpers.DeleteEncounterClientDefinedValues("Run_A04_CustomSegment");

        }
        /// <summary>
        /// Queues a ProcessConsent entry with HIE consent processing on. It then parses the sent
        /// message to check the PD1 protection indicator effective date.
        /// </summary>
        [Test]
        public void Run_A04_With_HieConsent_Trigger()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["Process_HIE_Consent"] = NGValue_Yes;

            Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A04_With_HieConsent_Trigger", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId1);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, encounterId, Purpose.ProcessConsent, Guid.Empty, null);
            
            // Unlike most of the other tests, the entry is loaded and the agent run without an
            // enclosing DatabaseClient block.
            var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntries.Count > 0)
            {
                queueEntry = queueEntries[0];
            }
            RunAgent();
            
            // The first sent message is parsed with the pcfFile definition so that fields can be
            // read by name instead of by string search.
            Symphonia pcf = new Symphonia(agentInfo, pcfFile);
            IMessageElement obj = pcf.SymphoniaFactory.Parse(messageSentList[0]);
            IMessageElement obj1 = obj.GetElementAt("PD1");

            // A length of 8 fits an HL7 date of the form YYYYMMDD with no time part.
            Assert.AreEqual(8, obj1.GetElementAt("ProtectionIndicatorEffectiveDate").Value.Length);
            Assert.AreEqual(QueueEntryState.State.Completed.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.IsTrue(commitCalled);
        }

        [Test]
		public void Run_A04_With_HieConsent_Trigger_For_Multiple_Policies()
		{
			// -1 marks that no consent rule has been added yet, so the finally block removes a
			// rule only if AddConsentPolicy returned an id.
			int ruleId = -1;
			try
			{
                // HIE Rule: DeidentifyPatient is not compatible with any other rule
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
                agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
                agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
                agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
                agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
                agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
                agentInfo.Options["Process_HIE_Consent"] = NGValue_Yes;
				// With Skip_Message_On_Unhandled_Error on, an error during processing is expected
				// to leave the entry Skipped rather than Failed.
				agentInfo.Options["Skip_Message_On_Unhandled_Error"] = NGValue_Bool_True;

				//addition hie rule
				Guid patientId1 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_A04_With_HieConsent_Trigger_For_Multiple_Policies", false);
				Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId1);

				// A DeidentifyPatient policy is added for "0001", with true as the flag argument,
				// before the entry is queued, so the agent sees it while processing.
				ruleId = DBHelpers.AddConsentPolicy(agentInfo, "0001", true, ConsentModelType.DeidentifyPatient, null, null);

				Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId1, encounterId, Purpose.ProcessConsent, Guid.Empty, null);

				var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
				if (queueEntries.Count > 0)
				{
					queueEntry = queueEntries[0];
				}
				RunAgent();

				Assert.AreEqual(QueueEntryState.State.Skipped.ToString(), queueEntry.State);
				// No message counts as a success, so the success count stays at 0 for the freshly
				// initialised agent.
				Assert.AreEqual(0, agentInfo.AgentMetrics.SuccessCount);
			}
			finally
			{
				// The rule is removed in finally, so a failing assertion or an exception from
				// RunAgent still deletes the policy this test added.
				if (ruleId != -1)
				{
					DBHelpers.RemoveHieConsentRule(ruleId);
				}
			}
		}
	}
}
