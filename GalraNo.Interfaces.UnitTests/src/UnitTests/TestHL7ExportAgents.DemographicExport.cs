/*
 * Runs the demographic export agent end to end, plus one ignored immunization export case, and
 * checks the HL7 text it produces. Each method loads an existing agent into the shared agentInfo
 * field and overrides its options. It then seeds a patient and related records through DBHelpers,
 * queues one entry for them, loads that entry into queueEntry and calls RunAgent. Afterwards it
 * inspects the captured messages in messageSentList, the commitCalled flag, the entry state and,
 * in one case, HL7ROOT. Options must be set after InitExistingAgent and before seeding, and
 * queueEntry must be assigned before RunAgent, because the run and the assertions read these
 * shared fields.
 */
using System;
using System.Text.RegularExpressions;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Contracts;
using GalraNo.Hie.Core;
using GalraNo.Hie.DataModel;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Proxy;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using galrano.xml.HL7Transforms;
using NUnit.Framework;
using Dravonix.Symphonia3;
using System.Data;
using System.Security.Cryptography;
using GalraNo.Interfaces.UnitTests;
using System.ServiceModel;
using System.Runtime.Remoting;
using Rhino.Mocks;
using System.ServiceProcess;
using System.Reflection;
using System.Management;
using System.Collections;
using System.Xml.Linq;
using System.Linq;
using System.Xml.Serialization;
using System.Xml.Xsl;
using System.Xml.XPath;
using GalraNo.EMR.Data;
using GalraNo.EMR.Controls;
using GalraNo.Interfaces.Contracts;
using galrano.xml.Extensions;
using GalraNo.Interfaces.BusinessLogicLayer;
using System.Xml.Schema;
using GalraNo.Common;
using galrano.Bootstrapper;
using galrano.Bootstrapper.Contracts;
using galrano.xml.Extensions2;


namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Demographic Export

        /// <summary>
        /// Exports a patient with insurance and two allergies with allergy comments enabled. It
        /// then checks the phone field, the ZOD segment and that each allergy's NTE comment matches
        /// its AL1 code text.
        /// </summary>
        [Test]
        public void Run_Demographic_Export()
        {
            // agentInfo is replaced here, so every option override below must come after this call
            // or it would land on the previous instance.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Export_Relation_Insurance"] = NGValue_Yes;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            // The NTE-versus-AL1 loop at the end of this test depends on this option being on.
            agentInfo.Options["Export_Allergy_Comment"] = NGValue_Yes;

            ArrayList list1 = new ArrayList() { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };
            // Payer_To_Send takes a list of payer identifier strings wrapped in an NGValue; only
            // this one payer is listed here.
            agentInfo.Options["Payer_To_Send"] = new NGValue(list1);

            ArrayList list2 = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1", "NK1", "ZOD", "NTE" };
            // The segment list for the A28 message includes ZOD and NTE here, which the ZOD check
            // and the allergy NTE comparison below need.
            agentInfo.Options["ADTA28"] = new NGValue(list2);

            //Create test Person
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, MethodInfo.GetCurrentMethod().Name, "01AC28AC-EF7A-4314-9306-696E12733063", "23B1BB08-B896-48B2-B6C2-85EA28D8A773");
            // The encounter id ties the insurance, both allergies and the queue entry to the same
            // visit.
            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);
            DBHelpers.AddInsurance(agentInfo, patientGuid, encounterGuid);
            // The returned allergy id becomes the queue entry's object entity id; the empty string
            // and true are passed through as given.
            Guid allergyGuid = DBHelpers.AddPatientAllergy(agentInfo, patientGuid, encounterGuid, "", true);
            // A second allergy record is added alongside the first, so the ALLERGY loop below has
            // more than the queued allergy to compare.
            DBHelpers.AddPatientAllergy2(agentInfo, patientGuid, encounterGuid);

            //Create QueueEntry
            //Passing allergyEntityId as ObjectEntityId
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.PersonUpdate, allergyGuid, null);

            // The client stays open while the queue entry is loaded and the agent runs, and is
            // disposed before the assertions.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                //Try to create the QueueEntry
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryGuid);
                //Set the input queue entry object to be used by the Agent
                if (qec.Count > 0)
                {
                    // When the collection is empty, queueEntry keeps its earlier value and the
                    // State assertion below reads that instead.
                    queueEntry = qec[0];
                }
                // RunAgent processes queueEntry; its results are read later from messageSentList,
                // commitCalled and the entry's State.
                RunAgent();
            }

            // The entry must reach Complete; any other state means the agent did not finish
            // processing it.
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);

            //Validate the HL7 message that had been sent
            Assert.That(messageSentList[0].IndexOf("PRN^CP^^^215^5550190"), Is.GreaterThan(-1));
            // ZOD can only appear because it was added to the ADTA28 segment list above.
            Assert.That(messageSentList[0].IndexOf(@"ZOD|"), Is.GreaterThan(-1));

            // Each ALLERGY element holds one AL1 and one NTE. Both values are right-trimmed and
            // upper-cased before comparing, so "Penicillin  " and "PENICILLIN" count as equal.
            IMessageElement h = HL7ROOT.GetElementAt("ALLERGY");
            foreach (IMessageElement i in h)
            {
                //Identify the AL1 and NTE segments as 'AL1' and 'NTE'
                IMessageElement AL1 = i.GetElementAt("AL1");
                IMessageElement NTE = i.GetElementAt("NTE");
                //Validate the allergy comment value sent in AL1 and NTE segments
                Assert.That(NTE.GetElementAt("Comment").ToString().TrimEnd().ToUpper().Equals(AL1.GetElementAt("AllergyCode/Text").ToString().TrimEnd().ToUpper()));
            }
            // commitCalled must have been set during the run for the export to count as committed.
            Assert.IsTrue(commitCalled);
        }

        #endregion

        #region Multiple Relation Insurance

        /// <summary>
        /// A related person holds two subscriber policies for the patient alongside the patient's
        /// own insurance. The test checks the IN1/IN2 relationship fields and that each extra payer
        /// segment appears exactly once.
        /// </summary>
        [Test]
        public void Run_Demographic_Export_Multiple_Relation_Insurance()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Export_Relation_Insurance"] = NGValue_Yes;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            agentInfo.Options["Practice_Options"] = new NGValue("DefaultPractice");

            ArrayList list2 = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1", "NK1" };
            agentInfo.Options["ADTA28"] = new NGValue(list2);

            // Order matters: payers[1] and payers[2] are reused below as the payer ids of
            // person1's two policies.
            ArrayList payers = new ArrayList
            {
                "3D9B8205-22F3-477C-96C7-B27B9C28B0C9", // orchard
                "1B5D071F-C9C9-4119-A915-096C9C4C4843", // Aetna
                "F6074364-AA95-4D1B-A222-1A4450382FA2" // Blue Cross Of Illinois
            };
            agentInfo.Options["Payer_To_Send"] = new NGValue(payers);

            //Create test Person
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Demographic_Export", "01AC28AC-EF7A-4314-9306-696E12733063", "23B1BB08-B896-48B2-B6C2-85EA28D8A773");
            // person1 is the related subscriber; it gets its own employer before the relationship
            // to the patient is created.
            Guid person1 = DBHelpers.AddPerson(agentInfo, Environment.MachineName, "Run_DemographicExportMultipleRelationInsurance");
            DBHelpers.addPersonEmployer(agentInfo, person1, new Guid(DBHelpers.AddEmployer(agentInfo)));

            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);

            //// employer for patient
            Guid personEmpGuid = new Guid(DBHelpers.AddEmployer(agentInfo)); // employer for the patient
            // The patient gets a separate employer from person1's, created by a second AddEmployer
            // call.
            DBHelpers.addPersonEmployer(agentInfo, patientGuid, personEmpGuid);

            // person1 is passed first and the patient second, with relationship code "01".
            DBHelpers.addPersonRelationship(agentInfo, person1, patientGuid, //patient relation         
                                             "01"); //patient relationship

            #region insurance setup

            // insurance for patient
            DBHelpers.AddInsurance(agentInfo, patientGuid, encounterGuid);

            // subscriber insurance
            DBHelpers.AddInsurance(agentInfo, person1, "1",
                payers[1].ToString(), "Aetna");

            // Both of person1's policies use payer ids that are also in Payer_To_Send, so both are
            // expected in the message; "1" and "2" are passed as given.
            DBHelpers.AddInsurance(agentInfo, person1, "2",
                payers[2].ToString(), "Blue Cross Of Illinois");

            #endregion

            // As in the first test, this allergy id is the queue entry's object entity id.
            Guid allergyGuid = DBHelpers.AddPatientAllergy(agentInfo, patientGuid, encounterGuid,  //Patient ID
                                                            "", true);

            //Create QueueEntry
            //Passing allergyEntityId as ObjectEntityId
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.PersonUpdate, allergyGuid, null);


            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                //Try to create the QueueEntry
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryGuid);
                //Set the input queue entry object to be used by the Agent
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }

            #region Validation

            // Converting the sent text to XML lets fields be picked by segment, field and
            // component names instead of by string offsets.
            var converter = new Hl7ToXmlConverter();
            var xmlResult = converter.ConvertToXml(messageSentList[0]);

            // FirstOrDefault takes the first IN1 match only, so this check and the next one apply
            // to the first insurance segment in the message.
            var relationshipToPatient = xmlResult.ToXDocument().Elements().GetElements("IN1", "IN1.42", "IN1.42.0").FirstOrDefault();
            Assert.IsNotNull(relationshipToPatient);
            // The first IN1's field 42 must carry code "4"; its description, checked next, must be
            // "Self-employed".
            Assert.That(relationshipToPatient.GetValue<string>(), Is.EqualTo("4"));

            var relationshipDescription = xmlResult.ToXDocument().Elements().GetElements("IN1", "IN1.42", "IN1.42.1").FirstOrDefault();
            Assert.IsNotNull(relationshipDescription);
            Assert.That(relationshipDescription.GetValue<string>(), Is.EqualTo("Self-employed"));

            // The first IN2 must carry "2186-5" in field 42 and, in the next check, "M" in field
            // 43.
            var relationshipCode = xmlResult.ToXDocument().Elements().GetElements("IN2", "IN2.42").FirstOrDefault();
            Assert.IsNotNull(relationshipCode);
            Assert.That(relationshipCode.GetValue<string>(), Is.EqualTo("2186-5"));

            var sex = xmlResult.ToXDocument().Elements().GetElements("IN2", "IN2.43").FirstOrDefault();
            Assert.IsNotNull(sex);
            Assert.That(sex.GetValue<string>(), Is.EqualTo("M"));

            // The log summary is passed as the failure message, so a failed state or commit check
            // shows the agent's log.
            string logEntriesSummary = Helpers.GetLogEntriesSummary(agentInfo);
            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State, logEntriesSummary);
            // The checks below count exact segment text. Each payer string must occur once, so a
            // duplicated or missing policy segment fails.
            Assert.IsTrue(commitCalled, "commitCalled was false, expected true: " + logEntriesSummary);

            // HL7 Message must have 1 segment for Aetna
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], @"|Aetna|2042 Summon Street^^Atlanta^13^30324|Doe^Jane|^PRN^PH^^^404^5550147|||||20070101|20071231|||"), Is.EqualTo(1));
            // HL7 Message must have 1 segment for Blue Cross of Illinois
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], @"|Blue Cross Of Illinois|234 Peach Tree Road^^Atlanta^13^30324|Roe^Alice||||||20070101|20071231|||"), Is.EqualTo(1));
            // Including patient data and employer data
            Assert.That(messageSentList[0].IndexOf(@"|100 Sample Road^Sample Healthcare^Springfield^42^19000^US|^PRN^PH^^^215^5550123~^NET^Internet^me@mail.example|2155551234|19500101|M|P|SELF|"),
                        Is.GreaterThan(-1));

            #endregion
        }

        #endregion

        /// <summary>
        /// With time zone output enabled for MSH-7, the message timestamp must end in a signed
        /// four-digit offset.
        /// </summary>
        [Test]
        public void Run_Demographic_Export_TimeZoneInfo()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);

            // Options here use raw NGValue constructors rather than the shared NGValue_ constants;
            // HL7_Phone_Format is passed as the double 2.5.
            agentInfo.Options["Export_Patient_New"] = new NGValue("Yes");
            agentInfo.Options["Export_Patient_Updated"] = new NGValue("Yes");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            agentInfo.Options["HL7_Phone_Format"] = new NGValue(2.5);

            agentInfo.Options["Send_time_zone_info_MSH-7"] = new NGValue("Yes");
            // Time_Zone names a Windows time zone id whose offset is expected at the end of MSH-7.
            agentInfo.Options["Time_Zone"] = new NGValue("Pacific Standard Time");

            // No insurance segments are listed, and none are seeded below.
            ArrayList list2 = new ArrayList { "EVN", "MSH", "PD1", "PID", "PV1" };
            agentInfo.Options["ADTA28"] = new NGValue(list2);


            //Create test Person

            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, MethodInfo.GetCurrentMethod().Name, false);
            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);
            Guid allergyGuid = DBHelpers.AddPatientAllergy(agentInfo, patientGuid, encounterGuid,  //Patient ID
                                                            "", true);

            //Create QueueEntry
            //Passing allergyEntityId as ObjectEntityId
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.PersonUpdate, allergyGuid, null);


            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                //Try to create the QueueEntry
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryGuid);
                //Set the input queue entry object to be used by the Agent
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            Assert.IsTrue(commitCalled);

            // Splitting on both CR and LF with empty entries removed makes splitMessage[0] the MSH
            // segment whether lines end in "\r", "\n" or "\r\n".
            var splitMessage = messageSentList[0].Split(new[] { '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
            // The first field separator is MSH-1 and produces no piece, so index 0 is "MSH" and
            // index 1 is MSH-2. That puts MSH-7 at index 6. For example,
            // "MSH|^~\&|A|B|C|D|20131101114327.01+0530|" gives the timestamp at [6].
            var mshTime = splitMessage[0].Split(new[] { '|' });
            // The last five characters are taken as the offset, e.g. "+0530" or "-0800", and must
            // match a sign followed by four digits.
            var timeZoneInfo = mshTime[6];

            //The string value should be in a format like this: 20131101114327.01+0530
            // where the part after the '+' (or '-') should be the time zone as an offset
            var timeZoneTag = timeZoneInfo.Substring(timeZoneInfo.Length - 5, 5);

            //Verify that the time zone string is being sent as a timezone offset
            Assert.IsTrue(Regex.IsMatch(timeZoneTag, "[\\+\\-]{1}[0-9]{4}"));

        }

        #region D4 Test cases for Prefix / Suffix

        /// <summary>
        /// Patient names with a master-list prefix and suffix must appear in the exported name
        /// fields as last^first^suffix^prefix.
        /// </summary>
        [Test]
        public void Run_Test_Prefix_suffix_PID()
        {
            // Each entry is removed and then added again, so the entries exist as this test
            // creates them regardless of earlier runs.
            DBHelpers.removePrefixSuffix("name_prefix", "Mr", "Mr.", "2210");
            DBHelpers.removePrefixSuffix("name_suffix", "Sr", "Sr.", "2210");

            DBHelpers.addPrefixSuffix("name_prefix", "Mr", "Mr.");
            DBHelpers.addPrefixSuffix("name_suffix", "Sr", "Sr.");

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;

            ArrayList list2 = new ArrayList { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1", "NK1" };
            agentInfo.Options["ADTA28"] = new NGValue(list2);

            // Internal ids are looked up by display value in list "2210", upper-cased, and passed
            // to AddPatient as the prefix and suffix.
            var prefix = DBHelpers.GetMstrListXrefInternalID("Mr.", "2210").ToUpper();
            var suffix = DBHelpers.GetMstrListXrefInternalID("Sr.", "2210").ToUpper();

            //Create test Person
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, MethodInfo.GetCurrentMethod().Name, prefix, suffix);
            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);
            DBHelpers.AddInsurance(agentInfo, patientGuid, encounterGuid);
            Guid allergyGuid = DBHelpers.AddPatientAllergy(agentInfo, patientGuid, encounterGuid,  //Patient ID
                                                            "", true);

            //Create QueueEntry
            //Passing allergyEntityId as ObjectEntityId
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.PersonUpdate, allergyGuid, null);


            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                //Try to create the QueueEntry
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryGuid);
                //Set the input queue entry object to be used by the Agent
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            // SuccessCount of 1 means exactly one entry was processed successfully in this run.
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.That(messageSentList[0].IndexOf("PID"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("GT1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("IN1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("NK1"), Is.GreaterThan(-1));
            // The patient's name must appear exactly three times and the contact person's once. In
            // both, suffix "Sr." comes before prefix "Mr.".
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Run_Test_Prefix_suffix_PID^Anne^Sr.^Mr."), Is.EqualTo(3));
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "ContactPerson^Anne^Sr.^Mr."), Is.EqualTo(1));
            Assert.IsTrue(commitCalled);
        }

        /// <summary>
        /// Same prefix and suffix setup, run through the immunization export agent. A relative with
        /// the same prefix and suffix produces an NK1 segment.
        /// </summary>
        [Ignore]
        public void Run_Test_Prefix_suffix_NK1()
        {
            DBHelpers.removePrefixSuffix("name_prefix", "Mr", "Mr.", "2210");
            DBHelpers.removePrefixSuffix("name_suffix", "Sr", "Sr.", "2210");

            DBHelpers.addPrefixSuffix("name_prefix", "Mr", "Mr.");
            DBHelpers.addPrefixSuffix("name_suffix", "Sr", "Sr.");

            // A different agent from the demographic tests, so the options below replace the
            // demographic ones entirely.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONEXPORT);

            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_False;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Sending_Facility"] = NGValue_UniqueFaciltiyID;
            agentInfo.Options["ValueToSendInFacilityNameField"] = NGValue_LocationName;
            agentInfo.Options["ValueToSendInFacilityIDField"] = NGValue_Empty_As_Option_Name;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;

            ArrayList list = new ArrayList { "MSH", "PID", "PD1", "NK1", "PV1", "RXA", "RXR" };
            // The VXU V04 segment list includes NK1, which the relationship created below needs in
            // order to be exported.
            agentInfo.Options["VXUV04"] = new NGValue(list);
            agentInfo.Options["RXR_Segment_Export_Condition"] = NGValue_WhenEitherRouteOrSiteHasValue;


            var prefix = DBHelpers.GetMstrListXrefInternalID("Mr.", "2210").ToUpper();
            var suffix = DBHelpers.GetMstrListXrefInternalID("Sr.", "2210").ToUpper();

            //Create test Person
            Guid patientGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, MethodInfo.GetCurrentMethod().Name, prefix, suffix);
            // The relative gets the same prefix and suffix plus a "_Relative" name, so its NK1
            // name can be counted separately from the patient's.
            Guid relativeGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, MethodInfo.GetCurrentMethod().Name + "_Relative", prefix, suffix);
            //Create NK1 segment
            DBHelpers.AddRelationship(agentInfo, relativeGuid, patientGuid, "19");
            Guid encounterGuid = DBHelpers.AddEncounter(agentInfo, patientGuid);

            //Create VaccineDefault info
            Guid vaccineGuid = DBHelpers.AddImmunizationDefaultInfo(agentInfo, patientGuid, encounterGuid, "ORD", "");
            //Create QueueEntry
            //Passing vaccineGuid as ObjectEntityId
            Guid queueEntryGuid = DBHelpers.AddQueueEntry(agentInfo, patientGuid, encounterGuid, Purpose.VaccineSend, vaccineGuid, null);


            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                //Try to create the QueueEntry
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueEntryGuid);
                //Set the input queue entry object to be used by the Agent
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Complete.ToString(), queueEntry.State);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount);
            Assert.That(messageSentList[0].IndexOf("PID"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("NK1"), Is.GreaterThan(-1));
            // The patient's name must occur once and the relative's once, each with suffix "Sr."
            // before prefix "Mr.".
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Run_Test_Prefix_suffix_NK1^Anne^Sr.^Mr."), Is.EqualTo(1));
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "Run_Test_Prefix_suffix_NK1_Relative^Anne^Sr.^Mr."), Is.EqualTo(1));

        }

        #endregion    
    }
}
