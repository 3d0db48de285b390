/*
 * Two NUnit tests drive a syndromic surveillance HL7 export from start to finish: each one loads
 * the same named agent, overwrites its options, seeds a patient and encounter through DBHelpers,
 * queues one entry, runs the agent and checks the first sent message by substring. The tests share
 * the agentInfo, queueEntry and messageSentList fields with the rest of the partial class. The
 * order matters: options are set before the records are seeded and the entry is queued, and
 * queueEntry must be assigned before RunAgent, because the state assertion reads that field
 * afterwards. The registration test uses the ADTA04 option key and a PatientVisit entry. The
 * discharge test uses ADTA03 and a PatientDischarge entry, with different coding and practice
 * settings.
 */
using System;
using System.Collections;

using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.ESMT_XL;
using GalraNo.Interfaces.Rosetta;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ExportAgents: TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        // ReSharper disable InconsistentNaming

        /// <summary>
        /// Register patient SS export test case 
        /// </summary>
        [Test]
        public void Run_SyndromicSurveillanceRegistrationExport()
        {
            // Every option the export depends on is written here after the agent is loaded, so
            // these assignments, not the stored agent settings, decide what the assertions below
            // see.
            agentInfo = Helpers.InitExistingAgent("UnitTests_SyndromicSurveillance_File_Export");
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            agentInfo.Options["External_System_Name"] = new NGValue("NYC_SS");

            agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
            agentInfo.Options["SEND_MSH_7_FOR_CCHIT"] = NGValue_Yes;
            Hashtable nameTypeCodes = new Hashtable { 
                                           {"PatientName", "L"},
                                           {"MothersMaidenName", ""},
                                           {"NextOfKinName", "L"},
                                           {"OrderEnteredBy", "L"},
                                           {"OrderingProvider", "L"},
                                           {"InsuredsName", "L"},
                                           {"GuarantorsName", "L"}
                                       };
            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nameTypeCodes);
            // With anonymization on, the test later expects neither the seeded name
            // "SyndromicRegister" nor Helpers.LastName anywhere in the message.
            agentInfo.Options["Anonymize_PHI"] = NGValue_Yes;
            agentInfo.Options["Use_Plan_Code"] = NGValue_Yes;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Yes;
            // The diagnosis assertion expects the code 7871 with no dot in it.
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = new NGValue("Remove");

            // IDSettings is reset before the collection is built from agentInfo.Options, and then
            // replaced by the serialized collection.
            agentInfo.Options["IDSettings"] = NGValue_Empty;


            // One matched ID item of type PN is placed in PID3. The "^^^^PN" assertion checks that
            // it appears in the message.
            var type = new IDOptions.IDItem(IDOptions.IDType.TypeCode) { TypeCode = "PN" };
            var idCollection = new IDOptions.IDCollection(agentInfo.Options) { type };
            idCollection[0].Match = true;
            idCollection[0].MsgLocation = "PID3";
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());


            // These map names to the codes sent in the message: ICD becomes I9CDX and SNOMED CT
            // becomes SCT. Both codes appear in the expected diagnosis and smoking-status text.
            Hashtable codingsCodes = new Hashtable
            {
                {"ICD", "I9CDX"},
                {"SNOMED CT", "SCT"}
            };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingsCodes);
            agentInfo.Options["HL7_Version"] = new NGValue("2.5.1");
            agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue("Internal Encounter ID");
            agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("Practice_NPI");
            agentInfo.Options["Send_Location_Name"] = NGValue_Yes;
            agentInfo.Options["Send_Location_NPI"] = NGValue_Yes;
            agentInfo.Options["Practice_Options"] = new NGValue("PracticeNPI");
            // The segment list is stored under ADTA04, matching the A04 event asserted below. IN1
            // is not in the list, and the test expects no IN1 even though insurance is seeded.
            var schema = new ArrayList { "MSH", "EVN", "PID", "PV1", "DG1", "PR1", "OBX" };
            agentInfo.Options["ADTA04"] = new NGValue(schema);
            // The output path is built by concatenation with a hard-coded backslash separator
            // under the temp folder.
            string outputFolder = System.IO.Path.GetTempPath() + "Unittest" + "\\" + "output";
            agentInfo.Options["Output"] = new NGValue(outputFolder);

            // The date of birth is parsed from a fixed date and formatted as yyyyMMdd. For
            // example, 1/1/1950 10:00 AM becomes "19500101".
            var ptId = DBHelpers.AddPatientWithDOB(agentInfo, "SyndromicRegister", DateTime.Parse("1/1/1950 10:00:00 AM").ToString("yyyyMMdd"));
            var encounterId  = DBHelpers.AddEncounterWithProvider2(agentInfo, ptId);
            DBHelpers.AddHPI(agentInfo, ptId, encounterId);

            // The SNOMED code 449868002 seeded here is expected in an OBX with the LN question
            // 72166-2 and the SCT coding name.
            DBHelpers.AddSocialHistory(agentInfo, encounterId, "8", "3", // Current every day smoker
                new CodingSystemCode { Code = "449868002", DisplayName = "Current every day smoker", CodingSystem = CodingSystem.SnomedCt });

            

            // The "as" cast yields null if ActivePerson is not a Person, and p.ChartCollection
            // would then throw. The first chart and the new encounter id load the encounter that
            // the lab order helpers need.
            Person p = agentInfo.ActivePerson as Person;
            
            EncounterCollection ec = new EncounterCollection(agentInfo, p.ChartCollection[0], encounterId);
            var enc = ec[0];
            var orderId = DBHelpers.AddLabOrder(agentInfo, ptId, enc);
            DBHelpers.AddLabOrderDiagnosis(agentInfo, orderId, enc);

            DBHelpers.AddPatientProcedure(agentInfo, ptId, encounterId);
            DBHelpers.AddInsurance(agentInfo, ptId, encounterId);

            // Two vital signs are added here, and only the second one's id goes into the queue
            // entry. This test expects 127 and 88 mm[hg], while the discharge test, which adds
            // only AddVitalSign, expects 120 and 80.
            DBHelpers.AddVitalSign(agentInfo, ptId, encounterId);
            var vitalId = DBHelpers.AddVitalSign2(agentInfo, ptId, encounterId);
            
            // queueEntry is assigned only when the collection has rows. Otherwise the field keeps
            // whatever it held before, and the state check after RunAgent reads that value.
            var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.PatientVisit, vitalId, null);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntryCollection.Count > 0)
            {
                queueEntry = queueEntryCollection[0];
            }

            // After the run, each IndexOf greater than -1 asserts that a substring is present in
            // the first sent message, and each IndexOf less than 0 asserts that it is absent.
            RunAgent();
            Assert.AreEqual(QueueEntryState.State.Sent.ToString(), queueEntry.State);
            // Counting occurrences, not just finding one, makes sure the message type and
            // structure field appears exactly once.
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "|ADT^A04^ADT_A01|"), Is.EqualTo(1));
            Assert.That(messageSentList[0].IndexOf("PID"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("PV1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("OBX"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("DG1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("IN1"), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf("^^^^PN"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("^^^^VN"), Is.GreaterThan(-1));

            Assert.That(messageSentList[0].IndexOf("98.6|[degF]"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("44|%"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("7871^HEARTBURN^I9CDX"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("95933|"), Is.LessThan(0));

            // The height and weight are expected with one decimal place and UCUM unit codes.
            Assert.That(messageSentList[0].IndexOf("|NM|8302-2^HEIGHT^LN||72.0|[in_us]^inch [length]^UCUM|"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|NM|3141-9^WEIGHT^LN||150.0|[lb_av]^pound [mass]^UCUM"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|127|mm[hg]^"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|88|mm[hg]^"), Is.GreaterThan(-1));

            Assert.That(messageSentList[0].IndexOf("261QU0200X^Urgent Care^NUCC"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("SS002^TREATING FACILITY LOCATION^PHINQUESTION||500 Sample Ave^^Sampleton^42^00000"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("SyndromicRegister"), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf(Helpers.LastName), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf("~^^^^^^S"), Is.GreaterThan(-1));

            Assert.That(messageSentList[0].IndexOf("|CWE|72166-2^Tobacco Smoking status^LN||449868002^Current every day smoker^SCT|"), Is.GreaterThan(-1));
            // With PRACTICE_ID_TYPE set to Practice_NPI, the expected sending facility is "Main
            // Office^123456^NPI". The discharge test uses NPI and expects a different facility
            // component.
            Assert.That(messageSentList[0].IndexOf("MSH|^~\\&|GalraNo Rosetta|Main Office^123456^NPI|"), Is.GreaterThan(-1));
        }

        /// <summary>
        /// Discharge patient SS export test case 
        /// </summary>
        [Test]
        public void Run_SyndromicSurveillanceDischargeExport()
        {
            // This test repeats the registration setup with these differences: only the ICD
            // mapping, PRACTICE_ID_TYPE set to NPI, no location flags, the schema under ADTA03, a
            // date of birth of today, and a PatientDischarge entry.
            agentInfo = Helpers.InitExistingAgent("UnitTests_SyndromicSurveillance_File_Export");
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;

            agentInfo.Options["External_System_Name"] = new NGValue("NYC_SS");

            agentInfo.Options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = NGValue_Yes;
            agentInfo.Options["SEND_MSH_7_FOR_CCHIT"] = NGValue_Yes;
            Hashtable nameTypeCodes = new Hashtable { 
                                           {"PatientName", "L"},
                                           {"MothersMaidenName", ""},
                                           {"NextOfKinName", "L"},
                                           {"OrderEnteredBy", "L"},
                                           {"OrderingProvider", "L"},
                                           {"InsuredsName", "L"},
                                           {"GuarantorsName", "L"}
                                       };
            agentInfo.Options["NAME_TYPE_CODE_STRINGS"] = new NGValue(nameTypeCodes);
            agentInfo.Options["Anonymize_PHI"] = NGValue_Yes;
            agentInfo.Options["Use_Plan_Code"] = NGValue_Yes;
            agentInfo.Options["Handle_Dot_In_Diagnosis_Code"] = new NGValue("Remove");
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Yes;

            agentInfo.Options["IDSettings"] = NGValue_Empty;


            var type = new IDOptions.IDItem(IDOptions.IDType.TypeCode) { TypeCode = "PN" };
            var idCollection = new IDOptions.IDCollection(agentInfo.Options) { type };
            idCollection[0].Match = true;
            idCollection[0].MsgLocation = "PID3";
            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());


            // No SNOMED CT entry is given here, and this test seeds no social history and makes no
            // smoking-status assertion.
            Hashtable codingsCodes = new Hashtable
            {
                {"ICD", "I9CDX"},
            };
            agentInfo.Options["CODING_SYSTEM_STRINGS"] = new NGValue(codingsCodes);

            agentInfo.Options["HL7_Version"] = new NGValue("2.5.1");
            agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue("Internal Encounter ID");
            agentInfo.Options["PRACTICE_ID_TYPE"] = new NGValue("NPI");
            agentInfo.Options["Practice_Options"] = new NGValue("PracticeNPI");
            var schema = new ArrayList { "MSH", "EVN", "PID", "PV1", "DG1", "PR1", "OBX" };
            // The same segment list is stored under ADTA03, matching the A03 message type asserted
            // after the run.
            agentInfo.Options["ADTA03"] = new NGValue(schema);
            string outputFolder = System.IO.Path.GetTempPath() + "Unittest" + "\\" + "output";
            agentInfo.Options["Output"] = new NGValue(outputFolder);

            // Because the date of birth is today, the age observation is expected as
            // "|0|a^YEAR^UCUM|", which is zero years.
            var ptId = DBHelpers.AddPatientWithDOB(agentInfo, "SyndromicDischarge", DateTime.Now.ToString("yyyyMMdd"));
            var encounterId = DBHelpers.AddEncounterWithProvider2(agentInfo, ptId);
            // The diagnosis comes from AddPatientDiagnosis rather than from a lab order. Its
            // expected text is lowercase "heartburn", where the registration test expects
            // "HEARTBURN".
            DBHelpers.AddPatientDiagnosis(agentInfo, ptId, encounterId);
            DBHelpers.AddPatientProcedure(agentInfo, ptId, encounterId);
            DBHelpers.AddInsurance(agentInfo, ptId, encounterId);

            // Only one vital sign is seeded, and its id is passed to the queue entry.
            var vitalId = DBHelpers.AddVitalSign(agentInfo, ptId, encounterId);
            // As in the registration test, queueEntry is left unchanged if the collection is
            // empty.
            var queueEntryId = DBHelpers.AddQueueEntry(agentInfo, ptId, encounterId, Purpose.PatientDischarge, vitalId, null);
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntryCollection.Count > 0)
            {
                queueEntry = queueEntryCollection[0];
            }
            
            RunAgent();
            Assert.AreEqual(GalraNo.Interfaces.Common.QueueEntryState.State.Sent.ToString(), queueEntry.State);
            // The discharge message must name both the A03 event and the ADT_A03 structure,
            // exactly once.
            Assert.That(Helpers.CountStringOccurrences(messageSentList[0], "|ADT^A03^ADT_A03|"), Is.EqualTo(1));
            Assert.That(messageSentList[0].IndexOf("PID"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("PV1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("OBX"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("DG1"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("IN1"), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf("^^^^PN"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("^^^^VN"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("98.6|[degF]"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("44|%"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("7871^heartburn^I9CDX"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|0|a^YEAR^UCUM|"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|NM|8302-2^HEIGHT^LN||72.0|[in_us]^inch [length]^UCUM|"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|NM|3141-9^WEIGHT^LN||150.0|[lb_av]^pound [mass]^UCUM"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|120|mm[hg]^"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("|80|mm[hg]^"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("261QU0200X^Urgent Care^NUCC"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("SS002^TREATING FACILITY LOCATION^PHINQUESTION||500 Sample Ave^^Sampleton^42^00000"), Is.GreaterThan(-1));
            Assert.That(messageSentList[0].IndexOf("SyndromicDischarge"), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf(Helpers.LastName), Is.LessThan(0));
            Assert.That(messageSentList[0].IndexOf("~^^^^^^S"), Is.GreaterThan(-1));
            // The expected sending facility is "GalraNo Clinic^Npi_123456^NPI", which follows from
            // PRACTICE_ID_TYPE set to NPI in this test.
            Assert.That(messageSentList[0].IndexOf("MSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^NPI|"), Is.GreaterThan(-1));
        }

        // ReSharper restore InconsistentNaming
    }
}
