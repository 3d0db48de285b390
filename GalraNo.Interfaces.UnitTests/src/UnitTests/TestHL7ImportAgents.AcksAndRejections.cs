/*
 * Runs HL7 import agents through reject and edge paths: acknowledgments with ERR segments,
 * unsupported message types, duplicate-patient rejection, holding-tank routing, SSN clearing,
 * consent creation and payer inactivation. Each test loads a configured agent with
 * Helpers.InitExistingAgent and overrides its Options. It then stores raw HL7 text in the message
 * field, calls RunAgent, and checks agentInfo.AgentMetrics, the ackMessage field, or rows read
 * back through DBHelpers. Some tests first seed the database through DBHelpers so the import meets
 * a known state. Options, seed data and message must all be in place before RunAgent is called.
 */
using System;
using System.Data.SqlClient;
using System.Collections;
using System.Management;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Core;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Holds the test state in the inherited agentInfo plus the two string fields below, so a test
    /// must reassign message before every RunAgent call.
    /// </summary>
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Variables
        /// <summary>
        /// Raw HL7 text for the next RunAgent call; each test overwrites it, and placeholder tokens
        /// such as &lt;LastName&gt; stand where the lookups later use Helpers.LastName.
        /// </summary>
        private string message;
        /// <summary>
        /// Read after RunAgent returns; the assertions expect it to hold the acknowledgment text
        /// produced for message.
        /// </summary>
        private string ackMessage;
        #endregion

        #region Unit Tests
        [Test]
        public void Run_ADT_25AckErr()
        {
            // Uses the TCP demographic agent, the only test here that inspects an ACK from that
            // agent.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_TCP_IMPORT_AGENT);
            // Turning this option on is what the final ERR assertion depends on.
            agentInfo.Options["Send_HL7_25_ERR_Segment"] = NGValue_Yes;
            //interface has valid user with access to Rosetta services
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            // The PID segment has no patient identifier or name fields filled, so the message is
            // built to be refused and the reply must describe the error.
            message =
                "\r\n" +
                "MSH|^~\\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3\r\n" +
                "EVN|A60|20000703074051\r\n" +
                "PID|||||||abcdefg|M|||100 Sample St^^Springfield^WA^98000\r\n" +
                "PV1|1|O|1||||Intrf_UnitTests_1234^Testnurse RN CLSW^Casey|2||||||||||||||||||||||||||||||||||||20061220|20061220||125|125\r\n" +
                "IAM|1|1|675^IOXAGLATE SODIUM^local|SV^^HL70128|rash on back|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|ATEST^Test^Alex^^^MD\r\n";
            RunAgent();
            // Both checks are substring matches, so they only prove the words appear somewhere in
            // the reply, not in which segment.
            Assert.IsTrue(ackMessage.Contains("ACK"));
            Assert.IsTrue(ackMessage.Contains("ERR"));
        }

        [Test]
        public void Run_SIU_AckErr()
        {
            // Appointment agent, so the same ERR-segment behaviour is checked for SIU scheduling
            // messages.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_APPOINTMENTIMPORT_AGENT);
            // Guarded because the appointment agent may not define this option; the test still
            // expects ERR in the reply either way.
            if (agentInfo.Options.OptionExist("Send_HL7_25_ERR_Segment"))
            {
                agentInfo.Options["Send_HL7_25_ERR_Segment"] = NGValue_Yes;
            }
            // The C# escape \\.br\\ yields the HL7 line-break escape \.br\ inside SCH-7, and the
            // field separators inside the address exercise a quoted empty component.
            message =
                "\r\n" +
                "MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
                "SCH|AP00423ZKBNz1^AP00423ZKBNz1|AP00423ZKBNz1^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131210|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
                "PID||||005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
                "DG1|1||600.1|Nodular Prostate||D\r\n" +
                "DG1|2||601.0|Acute Prostatitis||D\r\n" +
                "DG1|3||601.1|Chronic Prostatitis||D\r\n" +
                "DG1|4||601.2|Abscess Of Prostate||D\r\n" +
                "DG1|5||601.3|Prostatocystitis||D\r\n" +
                "RGS|1|A\r\n" +
                "AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
                "AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|1||Intrf_UnitTests_1234^Testdoc^Jordan|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
                "AIP|2||Intrf_UnitTests_1234^Testdoc^Jordan|R^Referring||200606220815||||||BOOKED^BOOKED\r\n";
            RunAgent();
            Assert.IsTrue(ackMessage.Contains("ACK"));
            Assert.IsTrue(ackMessage.Contains("ERR"));
        }

        /// <summary>
        /// Checks that a message type the demographic agent does not handle is counted as a failure
        /// rather than silently accepted.
        /// </summary>
        [Test]
        public void Run_UnsupportedMessage()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // MSH-9 carries a custom Z message type, and the body is master-file and Z segments,
            // none of which are ADT content.
            message =
                "\r\n" +
                "MSH|^~\\&|||||||ABC^ZC3^Z|SASA165FGG|P^R|D|6540||||6|8859/1||ISO 2022-1994|18\r\n" +
                "MFI|Z||REP|||SU\r\n" +
                "MFE|MUP|75423786867|||PL\r\n" +
                "ZCE|E||^^^^^15|^^D^^23^^6549800^54|SAMPLE^PAT ^^Sr^Ms^BE^C|^^S^^6^^2189649^54\r\n" +
                "MFE|MDL|65489216854|||PL\r\n" +
                "ZCE|Y||^^^^^11|^^D^^23^^5497148^58|EXAMPLE^DANA ^^II^Mr^LLB^D|^^D^^2^^2516546^54\r\n";
            RunAgent();
            // Exactly one failure, since the whole message counts as a single unit of work.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        [Test]
        public void Run_UnsupportedMessage_SendACK()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // Same input as the test above; with this option set the failure count is still
            // expected to be 1, so the option is exercised without changing how the message is
            // counted.
            agentInfo.Options["Always_Send_Positive_ACK"] = NGValue_Yes;
            message =
                "\r\n" +
                "MSH|^~\\&|||||||ABC^ZC3^Z|SASA165FGG|P^R|D|6540||||6|8859/1||ISO 2022-1994|18\r\n" +
                "MFI|Z||REP|||SU\r\n" +
                "MFE|MUP|75423786867|||PL\r\n" +
                "ZCE|E||^^^^^15|^^D^^23^^6549800^54|SAMPLE^PAT ^^Sr^Ms^BE^C|^^S^^6^^2189649^54\r\n" +
                "MFE|MDL|65489216854|||PL\r\n" +
                "ZCE|Y||^^^^^11|^^D^^23^^5497148^58|EXAMPLE^DANA ^^II^Mr^LLB^D|^^D^^2^^2516546^54\r\n";
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// Verifies that an ambiguous patient match is rejected with an application-reject
        /// acknowledgment instead of picking one of several candidates.
        /// </summary>
        [Test]
        public void Run_ADTA28_DuplicatePatientRejectTest()     
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // The PID name uses the <LastName> token with the same identifier used as given name
            // when seeding, so the incoming patient matches both seeded rows.
            message =
                "\r\n" +
                "MSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\n" +
                "EVN|A28|20061120132621|\r\n" +
                "PID|||ADT_A28_DUPLICATE||<LastName>^ADT_A28_DUPLICATE||19500101|M|||||2156571234|||M|||999999999|||\r\n";

            //Add two duplicate patients
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ADT_A28_DUPLICATE");
            // A second identical row makes the match ambiguous; with only one row the import would
            // match and succeed.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ADT_A28_DUPLICATE");

            //Set use agent_patient_matching_criteria to yes
            agentInfo.ActivePerson = null;
            // Cleared so no person left from agent initialisation is reused instead of running the
            // matching rules.
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = NGValue_Yes;
            // With keep-duplicate logic off, finding more than one match is treated as an error.
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_No; //Set to no - so it will reject dups    
            ArrayList alist = new ArrayList();
            // A single criteria entry listing several columns as one comma-separated string.
            alist.Add("last_name,first_name,date_of_birth,ssn,home_phone");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(alist);                    

            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
            // MSA-1 value AR is the HL7 application-reject code, which distinguishes a business
            // rejection from a transport-level error.
            Assert.IsTrue(ackMessage.Contains("MSA|AR|"));
        }

        /// <summary>
        /// Checks that a document whose ordering provider cannot be resolved is parked in the
        /// holding tank instead of imported.
        /// </summary>
        [Test]
        public void Run_DocumentImport_WithInvalidProvider()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            agentInfo.Options["Non Demographics Person Mapping"] = NGValue_Yes;
            // Candidate fields for the ordering provider; the message has no OBR or ORC segment,
            // so of these only PV1-7 carries a value.
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(new ArrayList { "OBR-16", "ORC-12", "PV1-7", "PV1-8", "PV1-9" }); 
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;

            // A verbatim string, so the segment breaks are the source file's own line endings and
            // the encoding characters need only a single backslash.
            message = @"MSH|^~\&|ESCRIPTION|314|||20100929131217||MDM^T02|213786|P|2.3
PID|||51009652|^04^00000570^00001|<LastName>^Run_DocumentImport_WithInvalidProvider||<DOB>|F||||||||||510096527339|901000001|
PV1||O|NCMC||||9999999|||OBS|||||||5119||||||||||||||||||||||31|||||20100910111500|20100910184900
TXA||Consultations||20100910184900||20100910155919|20100910224354||40541|40541|enc|213786|213786|||Cardiac Catheterization Report|F|||||40541^20100929131216
OBX|1|TX|33||DATE OF SERVICE
OBX|2|TX|33||09/10/2010
OBX|3|TX|33
OBX|4|TX|33||CIN # 10A32154
OBX|5|TX|33
OBX|6|TX|33||PROCEDURE PERFORMED:
OBX|7|TX|33||Left heart catheterization with coronary angiogram and left ventriculogram.
OBX|8|TX|33
OBX|9|TX|33||INDICATION:
OBX|10|TX|33||A 64-year-old gentleman with unstable angina, history of diabetes mellitus
OBX|11|TX|33||type 2, hypertension and previous history of smoking.  
OBX|12|TX|33
OBX|13|TX|33||Informed written consent was obtained from the patient prior the patient
OBX|14|TX|33||arriving in the cath lab.  The patient was prepped in the usual fashion by
OBX|15|TX|33||prepping both groins sterilely.  Access was obtained to the right femoral
OBX|16|TX|33||arteries. Using modified Seldinger technique, a 5-French short sheath was
OBX|17|TX|33||placed over a guidewire through the short sheath.  An FL4 was initially
OBX|18|TX|33||advanced.  This was later exchanged for an FL5 catheter in order to engage the
OBX|19|TX|33||left main coronary.  The sheaths were exchanged over a guidewire for the right
OBX|20|TX|33||system and FR4 was utilized for the LV gram and an angled pigtail catheter was
OBX|21|TX|33||utilized.  Hemostasis was obtained by holding manual pressure.  
OBX|22|TX|33
OBX|23|TX|33||RESULTS:
OBX|24|TX|33||Coronary angiogram revealed left main to be of normal caliber without
OBX|25|TX|33||stenosis.  This bifurcated into the LAD and circumflex.  The LAD had some
OBX|26|TX|33||luminal irregularities throughout.  Diagonals were of medium caliber and were
OBX|27|TX|33||without significant stenoses.  The circumflex was of medium caliber with a mid
OBX|28|TX|33||circumflex stenosis of 30%.  The OM1, OM2 and OM3 were of small-to-medium size
OBX|29|TX|33||without significant stenosis.  The patient was right dominant.  The right
OBX|30|TX|33||coronary artery had luminal irregularities.  There was a distal 20% stenosis. 
OBX|31|TX|33||Left ventriculogram showed an ejection fraction of 65% with normal wall
OBX|32|TX|33||motion.
OBX|33|TX|33
OBX|34|TX|33||EDP was 15.
OBX|35|TX|33
OBX|36|TX|33||Contrast used was 105 mL of optiray. Fluoroscopy time was 6.2 minutes.
OBX|37|TX|33
OBX|38|TX|33||A right femoral arteriogram was performed which showed that the puncture site
OBX|39|TX|33||was just below the bifurcation and therefore, manual pressure was used to
OBX|40|TX|33||obtain hemostasis.  
OBX|41|TX|33
OBX|42|TX|33||CONCLUSION:
OBX|43|TX|33||Nonobstructive coronary artery disease.
OBX|44|TX|33
OBX|45|TX|33||RECOMMENDATION: 
OBX|46|TX|33||Medical management.  The patient will be continued on the metoprolol and
OBX|47|TX|33||lisinopril. He will also be started on simvastatin.
";
       // Seeds a matching patient with an encounter so that patient lookup succeeds and the
       // provider is the remaining obstacle.
       Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DocumentImport_WithInvalidProvider");
            DBHelpers.AddEncounter(agentInfo, personId);

            //save the document
            string oldBlobRelativePath = DBHelpers.SaveDocumentAsBlob("1");

            // Turned off so the single holding-tank entry expected below can come only from the
            // provider rule set above.
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // The old blob path is restored only if this call returns normally, since no finally
            // block wraps it.
            RunAgent();

            //reset the document
            DBHelpers.SaveDocumentAsBlob(oldBlobRelativePath);
            
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            // One message to the holding tank and none imported shows the provider rule diverted
            // it rather than failing or importing it.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);            
        }//END Run_DocumentImport_WithInvalidProvider()

        /// <summary>
        /// Imports an ADT^A31 twice: first with SSNs in PID, NK1, GT1 and IN2, then with the HL7
        /// explicit-null value "" in the same fields, checking that each person's SSN is set and
        /// then cleared.
        /// </summary>
        [Test]
        public void Run_ADT_TestSsnProcessing()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message =
                "\r\n" +
                "MSH|^~\\&|||||20110829||ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1||ADT_SSN_<LastName>_PIDID||<LastName>^PID||20110801|M|||||21555500001||||||111-11-1111\r\n" +
                "NK1||<LastName>^NK1|SPS||2155551112||||||||||M|20110802|||||||||||||||||ADT_SSN_<LastName>_NK1ID||||111-11-1112\r\n" +
                "GT1|1|ADT_SSN_<LastName>_GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|SPS|111-11-1113\r\n" +
                "IN1|1||01|BC & BS OF TEXAS||||||||||||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M\r\n" +
                "IN2||111-11-1114|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||2155551114\r\n";

            //Set use agent_patient_matching_criteria
            agentInfo.ActivePerson = null;
            // Matching on the criteria below lets the second message find the people created by
            // the first instead of creating new ones.
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = NGValue_Yes;
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_No; 
            //Set update person to Yes
            agentInfo.Options["Update_Person"] = NGValue_Yes;    

            // Two alternative criteria: one using SSN, one using home phone, so the second run can
            // still match once the SSN field holds the null value.
            ArrayList alist = new ArrayList();
            alist.Add("last_name,first_name,date_of_birth,ssn");
            alist.Add("last_name,first_name,date_of_birth,home_phone");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(alist);

            // Segments listed under the ADTA31 option key, matching the A31 event in MSH-9; NK1,
            // GT1 and IN1/IN2 people are created only because their segments are included.
            ArrayList msgCopyMappings = new ArrayList();
            msgCopyMappings.Add("MSH");
            msgCopyMappings.Add("PID");
            msgCopyMappings.Add("NK1");
            msgCopyMappings.Add("GT1");
            msgCopyMappings.Add("IN1");
            msgCopyMappings.Add("IN2");
            agentInfo.Options["ADTA31"] = new NGValue(msgCopyMappings);

            //Import a person, which will set SSN = 111-11-1111 
            RunAgent();
            // One successful message, although four people are created from it.
            Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));
            //Get personId of every person imported (one per segment)
            Guid personIdPID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            Person personPID = DBHelpers.GetPerson(personIdPID, agentInfo);
            // Stored without dashes: 111-11-1111 is expected back as 111111111.
            Assert.That(personPID.Ssn, Is.EqualTo("111111111"));
            Guid personIdNK1 = DBHelpers.GetPersonIdFromName("NK1", Helpers.LastName);
            Person personNK1 = DBHelpers.GetPerson(personIdNK1, agentInfo);
            Assert.That(personNK1.Ssn, Is.EqualTo("111111112"));
            Guid personIdGT1 = DBHelpers.GetPersonIdFromName("GT1", Helpers.LastName);
            Person personGT1 = DBHelpers.GetPerson(personIdGT1, agentInfo);
            Assert.That(personGT1.Ssn, Is.EqualTo("111111113"));
            Guid personIdIN1 = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            Person personIN1 = DBHelpers.GetPerson(personIdIN1, agentInfo);
            // The IN1 insured's SSN comes from IN2-2, not from IN1.
            Assert.That(personIN1.Ssn, Is.EqualTo("111111114"));

            //Import a person, which will set SSN = ""
            message =
                "\r\n" +
                "MSH|^~\\&|||||20110829||ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1||ADT_SSN_<LastName>_PIDID||<LastName>^PID||20110801|M|||||21555500001||||||\"\"\r\n" +
                "NK1||<LastName>^NK1|SPS||2155551112||||||||||M|20110802|||||||||||||||||ADT_SSN_<LastName>_NK1ID||||\"\"\r\n" +
                "GT1|1|ADT_SSN_<LastName>_GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|SPS|\"\"\r\n" +
                "IN1|1||01|BC & BS OF TEXAS||||||||||||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M\r\n" +
                "IN2||\"\"|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||2155551114\r\n";
            RunAgent();
            // The count is cumulative on the same agentInfo, so the second successful run makes it
            // 2, not 1.
            Assert.That(2, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));
            personIdPID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            personPID = DBHelpers.GetPerson(personIdPID, agentInfo);
            // The quoted "" in HL7 means clear the field, so an empty string is expected rather
            // than the previous value.
            Assert.That(personPID.Ssn, Is.EqualTo(""));
            personIdNK1 = DBHelpers.GetPersonIdFromName("NK1", Helpers.LastName);
            personNK1 = DBHelpers.GetPerson(personIdNK1, agentInfo);
            Assert.That(personNK1.Ssn, Is.EqualTo(""));
            personIdGT1 = DBHelpers.GetPersonIdFromName("GT1", Helpers.LastName);
            personGT1 = DBHelpers.GetPerson(personIdGT1, agentInfo);
            Assert.That(personGT1.Ssn, Is.EqualTo(""));
            personIdIN1 = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            personIN1 = DBHelpers.GetPerson(personIdIN1, agentInfo);
            Assert.That(personIN1.Ssn, Is.EqualTo(""));
        }//END: Run_ADT_TestSsnProcessing

        /// <summary>
        /// Bug #82114 - Standard import agent - add consent.
        /// </summary>
        [Test]
        public void Run_ADT_TestConsentProcessing()
        {
            // Starts as Guid.Empty, and consentMasterID as 0, so the finally block still has
            // values to pass if the test fails before they are assigned.
            Guid personId = new Guid();
            int consentMasterID = 0;

            try
            {
                agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
                // Unlike the other messages, this one has neither a leading nor a trailing line
                // break; PD1 carries the consent-related values.
                message =
                    "MSH|^~\\&|||||20110829||ADT^A31|1|P|2.3\r\n" +
                    "EVN|A31|20110829\r\n" +
                    "PID|1||ADT_SSN_<LastName>_PIDID||<LastName>^PID||20110801|M|||||21555500001||||||111-11-1111\r\n" +
                    "PD1||||||||||||Y|20120910||||||||\r\n" +
                    "NK1||<LastName>^NK1|SPS||2155551112||||||||||M|20110802|||||||||||||||||ADT_SSN_<LastName>_NK1ID||||111-11-1112\r\n" +
                    "GT1|1|ADT_SSN_<LastName>_GT1ID|<LastName>^GT1|||2155551113||20110803|M|P|SPS|111-11-1113\r\n" +
                    "IN1|1||01|BC & BS OF TEXAS||||||||||||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M\r\n" +
                    "IN2||111-11-1114|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||2155551114";

                agentInfo.ActivePerson = null;
                agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = NGValue_Yes;
                agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_No; 
                // Enables creating a new person so the import produces the PID person whose
                // consent is counted.
                agentInfo.Options["Create_Person"] = NGValue_Yes;

                ArrayList alist = new ArrayList();
                alist.Add("last_name,first_name,date_of_birth,ssn");
                alist.Add("last_name,first_name,date_of_birth,home_phone");
                agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(alist);

                ArrayList msgCopyMappings = new ArrayList();
                msgCopyMappings.Add("MSH");
                msgCopyMappings.Add("PID");
                msgCopyMappings.Add("PD1");
                msgCopyMappings.Add("NK1");
                msgCopyMappings.Add("GT1");
                msgCopyMappings.Add("IN1");
                msgCopyMappings.Add("IN2");
                agentInfo.Options["ADTA31"] = new NGValue(msgCopyMappings);

                // Only creation and update are enabled, so the single expected consent row comes
                // from this import alone.
                agentInfo.Options["Propagate_Consent"] = NGValue_No;
                agentInfo.Options["Create_Consent"] = NGValue_Yes;
                agentInfo.Options["Update_Consent"] = NGValue_Yes;
                // The consent policy and its cleanup are keyed by this agent's external system, so
                // the name must be set before the run.
                agentInfo.Options["External_System_Name"] = new NGValue("Medcom"); // we have to set the external source that we use to check for consent

                //Set up consent policy
                consentMasterID = DBHelpers.AddConsentPolicy(agentInfo, "0001", true, ConsentModelType.Global, "G", null);

                //Import a person, which will create consent record.
                RunAgent();

                //Check if consent is created.
                personId = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
                // Exactly one consent row for the imported person shows creation happened once,
                // with no duplicate from update.
                Assert.AreEqual(DBHelpers.GetPatientConsentCount(personId), 1);
            }
            finally
            {
                //Cleanup
                DBHelpers.RemoveHieConsentPolicy("0001", agentInfo.ExternalSystemID);
                // Cleanup runs even when an assertion fails, keeping the next run from finding a
                // leftover policy or consent.
                DBHelpers.RemovePatientConsent(personId);
                DBHelpers.RemoveHieConsentPolicyDetails(consentMasterID);
            }
        }

        /// <summary>
        /// Imports two IN1 coverages whose expiration values (IN1-13) lie before the run, and
        /// expects the resulting payer links marked inactive.
        /// </summary>
        [Test]
        public void Should_Inactive_Payers()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // The & in the payer name is the subcomponent separator declared in MSH-2, so the name
            // is split into subcomponents on parsing.
            message =
                "\r\n" +
                "MSH|^~\\&|||||20110829||ADT^A31|1|P|2.3\r\n" +
                "EVN|A31|20110829\r\n" +
                "PID|1||<LastName>||<LastName>^PID||20110801|M|||||21555500001||||||111-11-1111\r\n" +                
                "IN1|1||1|BC & BS OF TEXAS||||||||20110101|20120131|||<LastName>^IN1|SPS|20110804|||||||||||||||||||||||||M\r\n" +
                "IN1|2||2|BC & BS OF TEXAS||||||||20110101|20120131|||<LastName>^Person|SELF|20110804|||||||||||||||||||||||||M\r\n";                

            //Set use agent_patient_matching_criteria
            agentInfo.ActivePerson = null;
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = NGValue_Yes;
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_No;
            //Set update person to Yes
            agentInfo.Options["Update_Person"] = NGValue_Yes;

            ArrayList alist = new ArrayList();
            // No SSN or phone in the criteria, so the match relies on name and birth date alone.
            alist.Add("last_name,first_name,date_of_birth");
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(alist);

            ArrayList msgCopyMappings = new ArrayList();
            msgCopyMappings.Add("MSH");
            msgCopyMappings.Add("PID");
            msgCopyMappings.Add("IN1");
            // Only PID and IN1 are listed; the first IN1 insured (relation SPS) becomes a separate
            // person, while the second names SELF.
            agentInfo.Options["ADTA31"] = new NGValue(msgCopyMappings);

            //Import a person, which will set SSN = 111-11-1111 
            RunAgent();
            Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));
            //Get personId of every person imported (one per segment)
            Guid personIdPID = DBHelpers.GetPersonIdFromName("PID", Helpers.LastName);
            Guid personIdIN1 = DBHelpers.GetPersonIdFromName("IN1", Helpers.LastName);
            // Two payer rows are expected for the patient, one per IN1 segment.
            Assert.That(2, Is.EqualTo(DBHelpers.GetPersonPayerRelExcludCount(personIdPID.ToString())));
            Assert.That(DBHelpers.GetPersonPayerActiveInd(personIdPID.ToString()), Is.EqualTo("N"));
            // The spouse insured from the first IN1 gets a single payer row of its own.
            Assert.That(1, Is.EqualTo(DBHelpers.GetPersonPayerRelExcludCount(personIdIN1.ToString())));
            Assert.That(DBHelpers.GetPersonPayerActiveInd(personIdPID.ToString()), Is.EqualTo("N"));
        }
        #endregion
    }//END: TestHL7ImportAgents
}//END: GalraNo.Interfaces.UnitTests namespace
