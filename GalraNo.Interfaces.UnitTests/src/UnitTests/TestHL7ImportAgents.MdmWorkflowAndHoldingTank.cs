/*
 * Drives the HL7 document import agent with MDM messages and checks what each run leaves behind:
 * stored document files and rows, provider workflow items, sign-off queue entries and holding-tank
 * routing. Each test loads an agent configuration into the shared agentInfo field and writes raw
 * HL7 text into the shared message field. It then seeds patients and encounters through DBHelpers,
 * sets agent options and calls RunAgent. RunAgent takes no arguments, so it works from those two
 * fields. A SaveDocumentAsBlob call before the run returns a value that goes back to the same
 * helper after it, and results are read from agentInfo.AgentMetrics and direct database queries.
 */
using System;
using System.Collections;
using System.IO;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;


namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Checks that when Practice_Options points at the message, the practice is read from the
        /// MSH receiving facility. The document must then land in that practice's dated storage
        /// folder and in one patient_documents row for the seeded encounter.
        /// </summary>
        [Test]
        public void Run_MDMT02_RadiologyDocument_PracticeIdFromMessage()
        {
            // Reloads the agent configuration so options set by an earlier test are not carried
            // over; every option below is set on this fresh copy.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // MSH-6, the receiving facility, holds 0002, which is the practice seeded below. ORC,
            // OBR and TXA all carry 67890, the same value in each. The <LabUfoNum> placeholder is
            // filled in further down this method.
            message = @"MSH|^~\&|STATCONN|J|HIS|0002|20071205153258||MDM^T02|20071205152735TESTUSER|P|2.2|
PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|
PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Jones^Robert^M^^^MD|A||||||||||||||||||||||||||20070101000000|||
ORC|RE|12345|67890||AStatus||^^^200607051455^^R||200607051454|||^SAMPLE MD^ALEX||||FIN
OBR||<LabUfoNum>|67890|testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|DO||^^^200607051455^^R|||||PH146A2VHM4T^EXAMPLE^CHRIS||^JUSER|PH146A2VHM4T^CEXAM
NTE|1||Order Comment
TXA||UnitTests|TX|200701010000||||||||67890||||Radiology Document|DO
OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Sample Road, Sampletown, PA 19000~ .                  Phone (555) 303-5555      Fax: (215) 555-0155~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F
";            

            Guid personId;
            Guid encounterId;

            // Removes any patient with this last name first, so the agent's patient match cannot
            // land on a record left by an earlier run.
            DBHelpers.RemovePatient(Helpers.LastName);
            personId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Run_MDMT02");
            // Practice 0002 is made active and given a chart before the encounter is created in
            // it. That way the patient's data sits in the practice that MSH-6 names.
            DBHelpers.UpdateActivePersonPractice(agentInfo, "0002");
            DBHelpers.AddChartForSpecifiedPractice(agentInfo, "ContactPerson", "0002");
            // The returned encounter id is used twice: to attach the radiology order and to count
            // the stored document at the end.
            encounterId = DBHelpers.AddEncounter(agentInfo, personId, true, "0002");
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            // Creates the order on this person and encounter that Link_Document_To_Order works
            // with during the run.
            DBHelpers.AddRadiologyOrder(agentInfo, "xray", "XR", "H", personId, encounterId);

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // Together these make the agent read the practice id from MSH/ReceivingFacility/Name.
            // In this message that path resolves to the sixth MSH field, 0002, matching the
            // practice seeded above.
            agentInfo.Options["Practice_Options"] = NGValue_Message;
            agentInfo.Options["Practice_Id_Location"] = new NGValue("MSH/ReceivingFacility/Name");

            // This will achieve that the picture stays in the table for during unit test and all the other downloaded documents are removed
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("0");

            // Clean up the documents
            DBHelpers.RemoveStorageLocationsForSpecifiedPractice("0002");
            // The storage root is built from the working directory with a backslash separator and
            // created if absent. It is registered for practice 0002 only after the stale day
            // folder below is removed.
            string storageLocation = Directory.GetCurrentDirectory() + @"\Practice0002Test";
            if (!Directory.Exists(storageLocation))
            {
                Directory.CreateDirectory(storageLocation);
            }
            // Clean up all documents download today
            var helper = TimeZoneDbHelper.DefaultHelper;
            // The day folder name uses ServerNow from the default TimeZoneDbHelper. The existence
            // assertion after the run expects the agent to create a folder under this same date.
            DateTime downloadTime = helper.ServerNow;
            // The path is the storage root, then a four-digit year folder, then a folder named by
            // year, month and day with no separators, ending in a backslash.
            string downloadDirectory = storageLocation + "\\" + downloadTime.ToString("yyyy") + "\\" + downloadTime.ToString("yyyyMMdd") + "\\";

            DirectoryInfo fileInfo;
            if (Directory.Exists(downloadDirectory))
            {
                fileInfo = new DirectoryInfo(downloadDirectory);
                // Deletes the day folder recursively, so the Directory.Exists assertion after the
                // run can only pass if this run created the folder.
                fileInfo.Delete(true);
            }

            DBHelpers.AddDocumentStorageLocationForSpecifiedPractice(agentInfo, storageLocation, "0002");
            // Only this placeholder is replaced here; the other angle-bracket placeholders stay in
            // the text handed to RunAgent.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

            RunAgent();
            // Hands back the value returned before the run, closing the bracket around RunAgent.
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);

            // Exactly one message processed with success and none routed to the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            Assert.IsTrue(Directory.Exists(downloadDirectory));
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Counts documents tied to the seeded encounter and practice 0002. A count of
                // exactly one means the single report was stored once, in that practice.
                var countDocuments = (int)dbClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE enc_id = @encounterId and practice_id = '0002'", new SmartParam("@encounterId", encounterId));
                Assert.AreEqual(1, countDocuments);
            }
        }
        // Calls processMDMT02 without EVN-2 and OBX-3
        [Test]
        public void Run_MDMT02_With_Workflow()
        {
            // The same agentInfo is used for both runs below and is not re-initialised between
            // them, so its metrics add up across the two runs.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // MSH-6 is empty here, so no practice comes from the message. The report text is split
            // across many OBX lines, all with set id 1.
            message =
                @"MSH|^~\&|STATCONN|J|HIS||20071205153258||MDM^T02|20071205152735TESTUSER|P|2.2|
PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|
PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Jones^Robert^M^^^MD|A||||||||||||||||||||||||||20070101000000|||
TXA||Consultations||20071205152700|||||||||||||||||||<Provider>
OBX|1|TX||1|PATIENT:         Aaihaone, Testinpt           ACCOUNT NUMBER:   510096527339||||||P|
OBX|1|TX||2|ATTENDING PHYS:  Robert M Jones, MD          ADMIT DATE:       12/05/2007||||||P|
OBX|1|TX||3|DICTATING PHYS:  Robert M Jones, MD          DISCHARGE DATE:||||||P|
OBX|1|TX||4|PT. LOCATION:    3AB0309                      PATIENT TYPE:     A||||||P|
OBX|1|TX||5| ||||||P|
OBX|1|TX||6| ||||||P|
OBX|1|TX||7|DISCHARGE SUMMARY||||||P|
OBX|1|TX||8| ||||||P|
OBX|1|TX||9|REASON FOR HOSPITALIZATION||||||P|
OBX|1|TX||10| ||||||P|
OBX|1|TX||11|Chief Complaint:  Test, chest pain.||||||P|
OBX|1|TX||12| ||||||P|
OBX|1|TX||13|History of Present Illness:  Test, test, test.||||||P|
OBX|1|TX||14| ||||||P|
OBX|1|TX||15|Medications on Admission:  Test, aspirin.||||||P|
OBX|1|TX||16| ||||||P|
OBX|1|TX||17|Allergies:  No allergies for this test patient.||||||P|
OBX|1|TX||18| ||||||P|
OBX|1|TX||19|Past Medical History:  No past medical history for this test patient.||||||P|
OBX|1|TX||20| ||||||P|
OBX|1|TX||21|Personal and Social History:  Test, test.||||||P|
OBX|1|TX||22| ||||||P|
OBX|1|TX||23|Family History:  Test, test, test.||||||P|
OBX|1|TX||24| ||||||P|
OBX|1|TX||25|Robert M Jones, MD||||||P|
OBX|1|TX||26| ||||||P|
OBX|1|TX||27|DD:  12/05/2007 15:27||||||P|
OBX|1|TX||28|DT:  12/05/2007 03:27 PM||||||P|
OBX|1|TX||29|TI:  lgr||||||P|
OBX|1|TX||30| ||||||P|
OBX|1|TX||31|CC:||||||P|
OBX|1|TX||32|Robert M Jones, MD||||||P|
OBX|1|TX||33|DISCHARGE SUMMARY||||||P|
OBX|1|TX||34|Page    1 of    1||||||P|
OBX|1|TX||35|COPY||||||P|
";
            // The patient and encounter must exist before the run so the
            // Use_Other_Match_Criteria_For_Patient match can find them.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02", false);
            DBHelpers.AddEncounter(agentInfo, personId);

            // This will achieve that the picture stays in the table for during unit test and all the other downloaded documents are removed
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("1");

            // Call the Processor with providers in PV1-7 which will insert a provider workflow
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            // This subject is the one VerifyDocumentWorkflowNotification looks up at the end of
            // the test.
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");

            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;

            // Ordering_Provider_Fields takes a list of field names wrapped in NGValue. PV1-7 holds
            // the <Provider> placeholder in this message.
            ArrayList fields = new ArrayList();
            fields.Add("PV1-7");
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(fields);
            // First run: the ordering provider is read from PV1-7.
            RunAgent();

            // Call the Processor with providers in TXA-23 which will insert a provider workflow
            fields = new ArrayList();
            // A new list replaces the old one, so the second run reads only TXA-23 and not both
            // fields.
            fields.Add("TXA-23");
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(fields);
            // Second run with the same message; a success here raises SuccessCount from 1 to 2.
            RunAgent();

            // Clean up the documents
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);

            // Verify a workflow was created
            DBHelpers.VerifyDocumentWorkflowNotification(personId, "Unit Test");

            // Two is the total over both runs on the same agentInfo, and neither may reach the
            // holding tank.
            Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount, "Success Count Assertion Failed");
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Assertion Failed");
        }

        // Calls processMDMT02 with ZDM segment
        [Test]       
        public void Run_MDMT02_With_ZDM()
        {
            // Ordering_Provider_Fields is not set in this test. Instead, the message carries a ZDM
            // segment whose fourth field holds the <Provider> placeholder.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // The text starts with a line break before MSH, and MSH-9 holds only MDM with no
            // trigger event. The OBX set ids skip numbers, for example from 14 to 22.
            message =
                @"
MSH|^~\&|Test|Test|||||MDM|24350|D|2.2
EVN|||||
PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|
PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Jones^Robert^M^^^MD|A||||||||||||||||||||||||||20070101000000|||
TXA||UnitTests|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO
OBX|1|TX
OBX|2|TX
OBX|3|TX|||   Ex Hospital, Inc
OBX|4|TX|||  5 Sample Drive
OBX|5|TX|||  Ex, PA  03833
OBX|6|TX
OBX|7|TX|||CONSULTATION
OBX|8|TX
OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270
OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407
OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:
OBX|12|TX|||  Attending Dr: PAT DOE MD                Status/Room: REG CLI/
OBX|13|TX|||  Report #: 0908-0001
OBX|14|TX
OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH DOE AS THE PRIMARY AND ATTENDING PROVIDER
OBX|26|TX
OBX|27|TX|||  Signed by:  PAT DOE, MD   Signed Date & Time:  09/08/05 1600
OBX|28|TX|||  Dictated by: PAT DOE MD   Dictation Date & Time: 09/08/05 1559
OBX|29|TX
OBX|30|TX|||  Tech:    Transcribed: MS
OBX|31|TX
OBX|32|TX|||  CC:
OBX|34|TX
ZDM|UnitTests|ICS Images|Y|<Provider>|ignored|New Comments
";
            // Seeds the patient with the same first name as PID, plus an encounter, so the match
            // made by the agent has a target.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02", false);
            DBHelpers.AddEncounter(agentInfo, personId);

            // This will achieve that the picture stays in the table for during unit test and all the other downloaded documents are removed
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("1");

            // The workflow options match the previous test, so the workflow item checked below
            // relies on the ZDM content rather than a configured field list.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = new NGValue("Unit Test");

            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // A single run, after which the test expects one workflow item with this subject, one
            // stored document and one sign-off entry.
            RunAgent();

            // Clean up the documents
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);


            // Verify a workflow was created
            Assert.AreEqual(DBHelpers.GetGroupWorkflowCount(personId, "Unit Test"), 1m);

            // One success and no holding-tank entry for this single run.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Exactly one document for the person is required, because the next query reads
                // document_id filtered only by person_id and takes the single value returned.
                decimal docCount = dbClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE person_id = @personID", new SmartParam[] { new SmartParam("@personID", personId) });
                Assert.IsTrue(docCount == 1);

                string docID = dbClient.ExecuteSmartValue("select document_id from patient_documents where person_id = @personID ", new SmartParam("@personID", personId)).GetString();

                // The sign-off queue is keyed by the document id, so this count ties the queue
                // entry to the document just stored.
                decimal signOffCount = dbClient.ExecuteScalar("SELECT COUNT(*) FROM signoff_queue WHERE item_key = @DocId", new SmartParam("@DocId", docID));                               
                Assert.IsTrue(signOffCount == 1);
            }           
        }


        /// <summary>
        /// No patient or encounter is added before this run, and the test expects the message to be
        /// sent to the holding tank rather than counted as a success.
        /// </summary>
        [Test]
        public void Run_HoldingTank()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // PID holds 1 in its first three fields, plus an address and phone numbers, and PV1-3
            // names a location. Its ZDM segment has only two fields.
            message =
                @"
MSH|^~\&|Test|Test|||||MDM|24350|D|2.2
EVN|||||
PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888
PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541
TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO
OBX|1|TX
OBX|2|TX
OBX|3|TX|||   Ex Hospital, Inc
OBX|4|TX|||  5 Sample Drive
OBX|5|TX|||  Ex, PA  03833
OBX|6|TX
OBX|7|TX|||CONSULTATION
OBX|8|TX
OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270
OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407
OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:
OBX|12|TX|||  Attending Dr: PAT DOE MD                Status/Room: REG CLI/
OBX|13|TX|||  Report #: 0908-0001
OBX|14|TX
OBX|15|TX
OBX|16|TX|||  Reason:
OBX|17|TX|||  Order(s):
OBX|18|TX|||  Ordering Dr(s):
OBX|19|TX
OBX|20|TX
OBX|21|TX
OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH DOE AS THE PRIMARY AND ATTENDING PROVIDER
OBX|23|TX
OBX|24|TX
OBX|25|TX
OBX|26|TX
OBX|27|TX|||  Signed by:  PAT DOE, MD   Signed Date & Time:  09/08/05 1600
OBX|28|TX|||  Dictated by: PAT DOE MD   Dictation Date & Time: 09/08/05 1559
OBX|29|TX
OBX|30|TX|||  Tech:    Transcribed: MS
OBX|31|TX
OBX|32|TX|||  CC:
OBX|33|TX
OBX|34|TX
ZDM|UnitTests|ICS Images
";
            // The same before-and-after bracket as the other tests, even though the message is
            // expected not to be imported.
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("1");

            // Confirms the counter is zero after InitExistingAgent, so the count of one after the
            // run comes from this message alone.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            RunAgent();
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
        /// With Use_Other_Match_Criteria_For_Patient off, the message is expected in the holding
        /// tank even though a patient with this last and first name is added before the run.
        /// </summary>
        [Test]
        public void Run_HoldingTank_DoNotUseMatchingCriteria()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_No;
            // PID-3 is empty, so the message carries no patient identifier, only name, birth date
            // placeholder, sex and address. The OBX body is RTF, with each backslash written as
            // the HL7 escape sequence \E\.
            message = @"MSH|^~\&|VelbeRex^7020|GalraNo Clinic|Billing System|Billing System|20083113||MDM^T02|3749228192||2.3
EVN|T02|20080313163150
PID|||||<LastName>^Run_MDMT02_RTF||<DOB>|M|||3 Main St^^Allentown^PA^18195
PV1|1||113
TXA||||200803130427||||||||24F6513B-852C-4E63-BBA1-E999ED5E6901||||UnitTests
OBX|1|TX|||{\E\rtf1\E\ansi\E\deff0{\E\fonttbl{\E\f0\E\froman\E\fcharset0 Times New Roman;}{\E\f1\E\fswiss\E\fcharset0 Arial;}}{\E\colortbl\E\red0\E\green0\E\blue0;\E\red0\E\green0\E\blue255;\E\red0\E\green255\E\blue255;\E\red0\E\green255\E\blue0;\E\red255\E\green0\E\blue255;\E\red255\E\green0\E\blue0;\E\red255\E\green255\E\blue0;\E\red255\E\green255\E\blue255;\E\red0\E\green0\E\blue127;\E\red0\E\green127\E\blue127;\E\red0\E\green127\E\blue0;\E\red127\E\green0\E\blue127;\E\red127\E\green0\E\blue0;\E\red127\E\green127\E\blue0;\E\red127\E\green127\E\blue127;\E\red192\E\green192\E\blue192;}{\E\info{\E\creatim\E\yr2000\E\mo2\E\dy22\E\hr6\E\min37\E\sec58}{\E\revtim\E\yr2008\E\mo3\E\dy13\E\hr4\E\min28\E\sec27}{\E\printim\E\yr2000\E\mo7\E\dy28\E\hr12\E\min43\E\sec53}{\E\version20}{\E\vern393248}}\E\paperw12240\E\paperh15840\E\margl360\E\margr360\E\margt360\E\margb360\E\deftab1440{\E\header\E\pard\E\f0\E\fs20\E\cf0}{\E\footer\E\pard\E\f0\E\fs20\E\cf0}\E\pard\E\li720\E\ri720{\E\b\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li720\E\ri720{\E\b\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\b\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\f1\E\fs24\E\cf0\E\tab}{\E\f1\E\fs24\E\cf0\E\tab}{\E\f1\E\fs24\E\cf0                                                                                                     03/13/2008}{\E\par}\E\pard\E\li1080\E\ri720{\E\b\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0 Sam Example}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\b\E\f1\E\fs24\E\cf0\E\tab}{\E\f1\E\fs24\E\cf0\E\tab}{\E\f1\E\fs24\E\cf0\E\tab}{\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0 3 Main St}{\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0 Second test document}{\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0 Sincerely,}{\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0\E\par}\E\pard\E\li1080\E\ri720{\E\f1\E\fs24\E\cf0 Jordan T. Sample MD}}
";
            // Seeds a patient whose first name equals the one in PID, so the outcome turns on the
            // match option rather than on a missing record.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02_RTF", false);
            DBHelpers.AddEncounter(agentInfo, personId);

            // This will achieve that the picture stays in the table for during unit test and all the other downloaded documents are removed
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("1");

            RunAgent();

            // Clean up the documents
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);

            // Only the holding-tank count is asserted; SuccessCount is not checked.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
        /// Runs a ZDM message through a separate agent configuration and expects it to be imported.
        /// </summary>
        [Test]
        public void Run_MDM_DALLATRA()
        {
            // Uses UNITTESTS_HL7_DALLATRA_DOCUMENTIMPORT_AGENT instead of the document import
            // agent used by the other tests.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DALLATRA_DOCUMENTIMPORT_AGENT);
            // Differs from the Run_HoldingTank message in three places: the literal DALLATRA_PRR
            // in PV1-7 instead of the <Provider> placeholder, the PID first name, and TXA-2, which
            // is UnitTests here.
            message =
                @"
MSH|^~\&|Test|Test|||||MDM|24350|D|2.2
EVN|||||
PID|1|1|1||<LastName>^Run_MDM_DALLATRA||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888
PV1|1|O|MainOffice||||DALLATRA_PRR|||||||||||||||||||||||||||||||||||||200509061541
TXA||UnitTests|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO
OBX|1|TX
OBX|2|TX
OBX|3|TX|||   Ex Hospital, Inc
OBX|4|TX|||  5 Sample Drive
OBX|5|TX|||  Ex, PA  03833
OBX|6|TX
OBX|7|TX|||CONSULTATION
OBX|8|TX
OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270
OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407
OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:
OBX|12|TX|||  Attending Dr: PAT DOE MD                Status/Room: REG CLI/
OBX|13|TX|||  Report #: 0908-0001
OBX|14|TX
OBX|15|TX
OBX|16|TX|||  Reason:
OBX|17|TX|||  Order(s):
OBX|18|TX|||  Ordering Dr(s):
OBX|19|TX
OBX|20|TX
OBX|21|TX
OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH DOE AS THE PRIMARY AND ATTENDING PROVIDER
OBX|23|TX
OBX|24|TX
OBX|25|TX
OBX|26|TX
OBX|27|TX|||  Signed by:  PAT DOE, MD   Signed Date & Time:  09/08/05 1600
OBX|28|TX|||  Dictated by: PAT DOE MD   Dictation Date & Time: 09/08/05 1559
OBX|29|TX
OBX|30|TX|||  Tech:    Transcribed: MS
OBX|31|TX
OBX|32|TX|||  CC:
OBX|33|TX
OBX|34|TX
ZDM|UnitTests|ICS Images
";
            // Unlike Run_HoldingTank, a patient and encounter are seeded, with a first name
            // matching PID.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_DALLATRA", false);
            DBHelpers.AddEncounter(agentInfo, personId);

            // This will achieve that the picture stays in the table for during unit test and all the other downloaded documents are removed
            string hl7_import_invalid_doc_guid = DBHelpers.SaveDocumentAsBlob("1");

            // This option is set just before the run; with the seeded patient, the test expects a
            // success.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            RunAgent();

            // Clean up the documents
            DBHelpers.SaveDocumentAsBlob(hl7_import_invalid_doc_guid);

            // One success and no holding-tank entry, the reverse of what Run_HoldingTank expects
            // for its unseeded message.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
    }
}
