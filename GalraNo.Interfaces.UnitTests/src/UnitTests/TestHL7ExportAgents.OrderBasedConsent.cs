/*
 * Runs the HL7 immunization order export agent against each pairing of consent export rule and
 * stored consent value, and checks the queue outcome and the sent message. Each test loads an
 * existing agent definition and overwrites its options. It then seeds a patient, a related second
 * patient, an encounter, an immunization order and a queue entry, and runs the agent inside a
 * database client scope. Results are read back through members this partial class shares with its
 * other parts: queueEntry, messageSentList, the agent metrics and commitCalled. The class also
 * implements the transport, queue notifier and business logic interfaces it declares.
 */
using System;
using System.Collections;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core;
using GalraNo.Data;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents:TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// OptIn rule with a stored consent value of "Y". The export is expected to go through: the
        /// queue entry ends Complete, the metrics record one success, and the first sent message
        /// contains the vaccine funding eligibility OBX segment.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_ConsentOptIn_YesValue()
        {
            // Act
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            // dtl and agentInfo are shared members, not locals, and every test assigns both.
            // InitExistingAgent replaces the agentInfo reference, so all option writes below must
            // come after this line or they would land on the previous agent.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);
        
            // Options in Immunization Order Interface	
            //New Options
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            // Each assignment writes one option by key on the agent loaded above. The NGValue_
            // prefixed values are members of this class or its base, not values built in this
            // method.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;

			agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
			agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
			// Grouping is a plain string option. This test and the OptOut and SendAlways tests use
			// "Individually", while the OptIn empty-value test uses "ByOrder".
			agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
			agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
			agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
			agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
			agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_LocationID;
			agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
			agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
			// ALWAYS_COPY_VFC_TO_OBX is true in all four tests here. Every test that inspects the
			// sent message looks for the 64994-7 OBX segment.
			agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;


            //consent
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04");
            // Consent options are written after the patient row exists. Confirmation is switched
            // on and the rule is OptIn, so the stored consent value decides the outcome checked at
            // the end.
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("OptIn");

		    // Declare local variables
            string ConfidentialityTableName = "immunization_consent";
		    // These three names feed both the IMM_CONSENT_FIELD option and the consent data
		    // helper, so both refer to the same consent column and timestamp field.
		    string ConsentFieldName = "consent_ind";
		    string ConsentEffectiveDateField = "modify_timestamp";


                // The hashtable stores the string reference held at this point. The later
                // reassignment that appends an underscore changes only the argument given to
                // AddImmunizationConsentData, and the option keeps "immunization_consent". Both
                // publicity entries are present but empty.
                Hashtable htConsent =
                    new Hashtable
                    {
                        {"ConfidentialityTableName", ConfidentialityTableName},
                        {"ConsentFieldName", ConsentFieldName},
                        {"ConsentEffectiveDateField", ConsentEffectiveDateField},
                        {"PublicityFieldName", ""},
                        {"PublicityCodeEffectiveDateField", ""}
                    };
                // The whole consent map is wrapped in one NGValue, so the agent receives the
                // table, field and effective-date names as a single option.
                agentInfo.Options["IMM_CONSENT_FIELD"] = new NGValue(htConsent);

            // Setup tables for confidentiality
            ConfidentialityTableName = ConfidentialityTableName + "_";
            // Seeds a consent row for the first patient under the underscored table name, with
            // consent value "Y". This is the input this OptIn test pairs with a Complete outcome.
            DBHelpers.AddImmunizationConsentData(agentInfo, patientId, ConfidentialityTableName, ConsentFieldName, "Y");

		    // Exports RXR Segments with both Route and Site is present
		    agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
            // IMM_ALWAYS_SEND_PD1 is false in this test, while PD1 still appears in the VXUV04
            // segment list built below.
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            // Six coding-system keys with their identifier strings. The same six entries are set
            // in every test in this file.
            Hashtable htCodingSystemStrings =
                new Hashtable
                {
                    {"ImmunizationAdministeredAtLocation", "PHIS"},
                    {"ProviderIdentifierAssigningAuthority", "NPI"},
                    {"ProviderIdentifierTypeCode", "NPI"},
                    {"ImmunizationAdministeredUnits", "UCUM"},
                    {"ImmunizationManufacturer", "MVX"},
                    {"Race", "HL70005"},

                };
                // Stored as one NGValue wrapping the hashtable, in the same way as the consent
                // map.
                agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(htCodingSystemStrings);

                // Segment names for the VXUV04 option. This list has nine entries, including PD1
                // and NK1.
                ArrayList alVXUV04 =
                    new ArrayList
                      {
                          "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX"
                      };
                agentInfo.Options["VXUV04"] = new NGValue(alVXUV04);   
             
        
            // A second patient is added and linked to the first through AddRelationship. Every
            // test passes the relationship as the string "19" with the same argument order.
            Guid patient2Id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship");
            DBHelpers.AddRelationship(agentInfo, patient2Id, patientId, "19");

            //Encounter
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);            
            // The order references both the patient and the encounter just created, and registryID
            // is a member of this class rather than a local.
            Guid immId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);  
            
            // The queue entry ties the patient, encounter and order together under
            // Purpose.ImmunizationOrder. Its id is used below to load the entry back before the
            // run.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immId);


            //--------------------- Run Method, Test agentInfo information ----------------------
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // The entry is loaded by id. If the collection is empty, queueEntry is not
                // reassigned and still holds whatever the shared member held before, so the state
                // assertion would read that older value.
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                // RunAgent executes while the DatabaseClient is open. The client is disposed only
                // when the using block ends, after the run returns.
                RunAgent();
            }

            // queueEntry.State is a string, so the expected enum value is converted with ToString
            // before comparing.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            
            // IndexOf returns -1 when the text is absent, so greater than -1 means the first sent
            // message contains an OBX segment with set ID 2, type CE and LOINC code 64994-7.
            Assert.That(messageSentList[0].IndexOf("OBX|2|CE|64994-7^Vaccine funding program eligibility category^LN|"), Is.GreaterThan(-1));
            // One success matches the single queue entry seeded for this run.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            //verify that transport provider commit transaction was called (i.e transaction was complete don't roll back
            Assert.IsTrue(commitCalled);
        }
        /// <summary>
        /// OptIn rule with an empty stored consent value. The expected outcome is a Failed queue
        /// entry, and commitCalled must still be true. This test does not inspect any sent message.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_ConsentOptIn_NullValue()
        {
            // Act
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            // As in every test, the agent is reloaded before any option is written.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            // Options in Immunization Order Interface	
            //New Options
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;

            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_LocationID;
            // Besides the consent input, this test differs from the others in its grouping
            // ("ByOrder"), SEND_LOCATION_IN_MSH (true), SEND_999_IF_AMOUNT_EMPTY (true) and the
            // option order.
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("ByOrder");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_True;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_True;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;

            //consent
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04");
            // Same OptIn rule as the first test. The only consent difference is the seeded value
            // below.
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("OptIn");

            // Declare local variables
            string ConfidentialityTableName = "immunization_consent";
            string ConsentFieldName = "consent_ind";
            string ConsentEffectiveDateField = "modify_timestamp";


            Hashtable htConsent =
                new Hashtable
                    {
                        {"ConfidentialityTableName", ConfidentialityTableName},
                        {"ConsentFieldName", ConsentFieldName},
                        {"ConsentEffectiveDateField", ConsentEffectiveDateField},
                        {"PublicityFieldName", ""},
                        {"PublicityCodeEffectiveDateField", ""}
                    };
            agentInfo.Options["IMM_CONSENT_FIELD"] = new NGValue(htConsent);

            // Setup tables for confidentiality
            ConfidentialityTableName = ConfidentialityTableName + "_";
            // The consent row is seeded with an empty string instead of "Y". Under OptIn, this is
            // the input paired with the Failed assertion.
            DBHelpers.AddImmunizationConsentData(agentInfo, patientId, ConfidentialityTableName, ConsentFieldName, "");

            // Exports RXR Segments with both Route and Site is present
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");

            // IMM_ALWAYS_SEND_PD1 is not written anywhere in this test, so it keeps the value the
            // loaded agent definition carries.
            Hashtable htCodingSystemStrings =
                new Hashtable
                {
                    {"ImmunizationAdministeredAtLocation", "PHIS"},
                    {"ProviderIdentifierAssigningAuthority", "NPI"},
                    {"ProviderIdentifierTypeCode", "NPI"},
                    {"ImmunizationAdministeredUnits", "UCUM"},
                    {"ImmunizationManufacturer", "MVX"},
                    {"Race", "HL70005"},

                };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(htCodingSystemStrings);

            ArrayList alVXUV04 =
                new ArrayList
                      {
                          "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX"
                      };
            // The VXUV04 list here matches the first test's nine segments.
            agentInfo.Options["VXUV04"] = new NGValue(alVXUV04);


            Guid patient2Id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship");
            // The relationship setup is identical to the first test, so the consent value is the
            // only data difference between the two OptIn cases.
            DBHelpers.AddRelationship(agentInfo, patient2Id, patientId, "19");

            //Encounter
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid immId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immId);


            //--------------------- Run Method, Test agentInfo information ----------------------
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // The entry is loaded by id before the run, as in the first test, so queueEntry
                // reflects this test's entry when the assertion reads it.
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            // Failed rather than Complete is the expected result when OptIn meets an empty consent
            // value. No success-count check is made here.
            Assert.AreEqual(QueueEntryState.State.Failed.ToString(), queueEntry.State);
            //verify that transport provider commit transaction was called (i.e transaction was complete don't roll back
            Assert.IsTrue(commitCalled);
        }
        /// <summary>
        /// OptOut rule with an empty stored consent value. Export is expected to complete, and the
        /// sent message must contain both the funding eligibility OBX segment and a PD1 segment.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_ConsentOptOut_NullValue()
        {
            // Act
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            // Options in Immunization Order Interface	
            //New Options
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;

            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
            // ValueToSendInFacilityIDField uses NGValue_Empty_As_Option_Name here and in the
            // SendAlways test, instead of NGValue_LocationID as in the OptIn tests.
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;


            //consent
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            // OptOut is the rule under test. The consent value seeded below is the same empty
            // string that gives Failed under OptIn, so this test fixes the contrasting Complete
            // outcome.
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("OptOut");

            // Declare local variables
            string ConfidentialityTableName = "immunization_consent";
            string ConsentFieldName = "consent_ind";
            string ConsentEffectiveDateField = "modify_timestamp";


            Hashtable htConsent =
                new Hashtable
                    {
                        {"ConfidentialityTableName", ConfidentialityTableName},
                        {"ConsentFieldName", ConsentFieldName},
                        {"ConsentEffectiveDateField", ConsentEffectiveDateField},
                        {"PublicityFieldName", ""},
                        {"PublicityCodeEffectiveDateField", ""}
                    };
            agentInfo.Options["IMM_CONSENT_FIELD"] = new NGValue(htConsent);

            // Setup tables for confidentiality
            ConfidentialityTableName = ConfidentialityTableName + "_";
            // Empty consent value, identical to the OptIn empty-value test.
            DBHelpers.AddImmunizationConsentData(agentInfo, patientId, ConfidentialityTableName, ConsentFieldName, "");

            // Exports RXR Segments with both Route and Site is present
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
            // IMM_ALWAYS_SEND_PD1 is true only in this test. The VXUV04 list below leaves PD1 out,
            // and the assertions further down still require "PD1|" in the sent message.
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_True;

            Hashtable htCodingSystemStrings =
                new Hashtable
                {
                    {"ImmunizationAdministeredAtLocation", "PHIS"},
                    {"ProviderIdentifierAssigningAuthority", "NPI"},
                    {"ProviderIdentifierTypeCode", "NPI"},
                    {"ImmunizationAdministeredUnits", "UCUM"},
                    {"ImmunizationManufacturer", "MVX"},
                    {"Race", "HL70005"},

                };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(htCodingSystemStrings);

            // Eight segments: the same as the other tests' list, without PD1.
            ArrayList alVXUV04 =
                new ArrayList
                      {
                          "MSH", "PID", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX"
                      };
            agentInfo.Options["VXUV04"] = new NGValue(alVXUV04);


            Guid patient2Id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship");
            DBHelpers.AddRelationship(agentInfo, patient2Id, patientId, "19");

            //Encounter
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid immId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immId);


            //--------------------- Run Method, Test agentInfo information ----------------------
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // The load-then-run order is the same as in the other tests. The entry must be
                // read before RunAgent so that the state assertion sees this test's entry.
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            // Complete is expected even though no consent value was stored.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);

            // The OBX check is the same as in the first test: set ID 2, type CE, LOINC 64994-7.
            Assert.That(messageSentList[0].IndexOf("OBX|2|CE|64994-7^Vaccine funding program eligibility category^LN|"), Is.GreaterThan(-1));
            // Searches for the segment name followed by the field separator, so any PD1 segment in
            // the first sent message satisfies the check.
            Assert.That(messageSentList[0].IndexOf("PD1|"), Is.GreaterThan(-1));
            // One success, matching the single seeded queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            //verify that transport provider commit transaction was called (i.e transaction was complete don't roll back
            Assert.IsTrue(commitCalled);       
        }

        /// <summary>
        /// SendAlways rule with a stored consent value of "N". Export is still expected to
        /// complete, with the funding eligibility OBX segment in the message and one success
        /// recorded.
        /// </summary>
        [Test]
        public void Run_V04_OrderBased_ConsentSendAlways_RefusedValue()
        {
            // Act
            dtl = "GalraNo.Interfaces.DTL.HL7ImmunizationOrderExport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONORDEREXPORT);

            // Options in Immunization Order Interface	
            //New Options
            agentInfo.Options["External_System_Name"] = NGValue_Pennsylvania;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            agentInfo.Options["Practice_Id_Location"] = NGValue_MSH_SendingFacility_Name;
            agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
            agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
            agentInfo.Options["HL7_Version"] = NGValue_2_5;

            agentInfo.Options["Immunization_ORC_PlacerOrderNumber_Option"] = NGValue_GalraNoImmunizationNumber;
            agentInfo.Options["Immunization_ORC_FillerOrderNumber_Option"] = NGValue_GalraNoImmunizationGuid;
            agentInfo.Options["GroupVaccinesInMessage"] = new NGValue("Individually");
            agentInfo.Options["SEND_LOCATION_IN_MSH"] = NGValue_Bool_False;
            agentInfo.Options["EXPORT_MINORS_ONLY"] = NGValue_Bool_False;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_PracticeID;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["SEND_999_IF_AMOUNT_EMPTY"] = NGValue_Bool_False;
            agentInfo.Options["SET_RXA_2_VALUE_TO_1"] = NGValue_Bool_False;
            agentInfo.Options["ALWAYS_COPY_VFC_TO_OBX"] = NGValue_Bool_True;


            //consent
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04");
            agentInfo.Options["IMM_CONFIRM_CONSENT_SETTINGS"] = NGValue_Bool_True;
            // SendAlways is the rule under test, with confirmation switched on as in the other
            // three tests.
            agentInfo.Options["IMM_CONSENT_EXPORT_RULE"] = new NGValue("SendAlways");

            // Declare local variables
            string ConfidentialityTableName = "immunization_consent";
            string ConsentFieldName = "consent_ind";
            string ConsentEffectiveDateField = "modify_timestamp";


            Hashtable htConsent =
                new Hashtable
                    {
                        {"ConfidentialityTableName", ConfidentialityTableName},
                        {"ConsentFieldName", ConsentFieldName},
                        {"ConsentEffectiveDateField", ConsentEffectiveDateField},
                        {"PublicityFieldName", ""},
                        {"PublicityCodeEffectiveDateField", ""}
                    };
            agentInfo.Options["IMM_CONSENT_FIELD"] = new NGValue(htConsent);

            // Setup tables for confidentiality
            ConfidentialityTableName = ConfidentialityTableName + "_";
            // Consent value "N" is seeded. Under this rule the test still expects the queue entry
            // to complete.
            DBHelpers.AddImmunizationConsentData(agentInfo, patientId, ConfidentialityTableName, ConsentFieldName, "N");

            // Exports RXR Segments with both Route and Site is present
            agentInfo.Options["RXR_Segment_Export_Condition"] = new NGValue("OnlyWhenBothRouteAndSiteHaveValue");
            // IMM_ALWAYS_SEND_PD1 is false, as in the first test, and PD1 is listed in the segment
            // list below.
            agentInfo.Options["IMM_ALWAYS_SEND_PD1"] = NGValue_Bool_False;

            Hashtable htCodingSystemStrings =
                new Hashtable
                {
                    {"ImmunizationAdministeredAtLocation", "PHIS"},
                    {"ProviderIdentifierAssigningAuthority", "NPI"},
                    {"ProviderIdentifierTypeCode", "NPI"},
                    {"ImmunizationAdministeredUnits", "UCUM"},
                    {"ImmunizationManufacturer", "MVX"},
                    {"Race", "HL70005"},

                };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(htCodingSystemStrings);

            ArrayList alVXUV04 =
                new ArrayList
                      {
                          "MSH", "PID", "PD1", "NK1", "PV1", "ORC", "RXA", "RXR", "OBX"
                      };
            // The nine-segment list is the same as in both OptIn tests.
            agentInfo.Options["VXUV04"] = new NGValue(alVXUV04);


            Guid patient2Id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_V04Relationship");
            DBHelpers.AddRelationship(agentInfo, patient2Id, patientId, "19");

            //Encounter
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid immId = DBHelpers.AddImmunizationOrder(agentInfo, patientId, encounterId, registryID, 2009, 9, 25);
            
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.ImmunizationOrder, immId);


            //--------------------- Run Method, Test agentInfo information ----------------------
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // The entry is loaded by id before the run, so the state assertion reads this
                // test's entry.
                var queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            // Complete despite consent "N", which sets this rule apart from OptIn.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);

            // The same OBX funding eligibility text is expected in the first sent message.
            Assert.That(messageSentList[0].IndexOf("OBX|2|CE|64994-7^Vaccine funding program eligibility category^LN|"), Is.GreaterThan(-1));
            // One success recorded for the single queue entry.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            //verify that transport provider commit transaction was called (i.e transaction was complete don't roll back
            Assert.IsTrue(commitCalled);
        }


    }
}
