/*
 * Exercises HL7 ORU^R01 result imports end to end in three NUnit tests: vital-sign template data,
 * lab results against a seeded lab order, and lab results against a seeded order that is marked
 * deleted. Each test loads a configured agent into the shared agentInfo field and sets its
 * Options. It then puts the HL7 text into the shared message field, seeds the database with a
 * patient (and, for the lab tests, an encounter and a lab order), and calls RunAgent. Outcomes are
 * checked through agentInfo.AgentMetrics counters and through row counts or rows read back from
 * the database. The assertions expect these counters to keep growing across repeated RunAgent
 * calls within one test.
 */
#region Using directives

using System;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.Common.Constants;
using GalraNo.Hie.Core.Data;
using GalraNo.Hie.Core;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Contracts;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		#region Public Methods
        /// <summary>
        /// runs two messages one after the other to inactivate the first set of vitals
        /// </summary>
        [Test]
        public void Run_ORUR01_TemplateData()
        {

            // Loads the template-data agent into the shared agentInfo field; the options set below
            // and both RunAgent calls act on this same instance.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_TEMPLATE_DATA_AGENT);
            

            // Two OBR groups share one ORC order number, and each carries a full vital-sign set
            // with different values, so one message yields two sets of vitals for the same
            // patient. The first group has WEIGHT and the second has HEIGHT, and OBX set id 12 is
            // absent from the first group.
            message = "MSH|^~\\&|RRM|RRM|GE|GE|20090212115510||ORU^R01|200901261614100001|P|2.3|1|||||||\r\n" +

                "PID||<LastName>TemplateData|<LastName>TemplateData||<LastName>^Run_template_data||<DOB>|F||||||||||||||||||||||\r\n" +

                "PV1|1|R|||||Intrf_UnitTests_data^Depp^Johnny^^|\r\n" +

                "ORC|RE|01-26-2009-0001|01-26-2009-0001|||||||||01-26-2009-0001|||200901261614|||||||||\r\n" +

                "OBR|1|01-26-2009-0001|01-26-2009-0001|vitalsign|||200901261614||||||||||||||||||||||||||||||||||||||||\r\n" +

                "OBX|1|ST|BP_DISPLAY||120/80|mmHg|||||F|||200901261614|||\r\n" +

                "OBX|2|ST|BP_POSITION||LA||||||F|||200901261614|||\r\n" +

                "OBX|3|ST|CUFF_SIZE||medium||||||F|||200901261614|||\r\n" +

                "OBX|4|ST|SYSTOLIC||120||||||F|||200901261614|||\r\n" +

                "OBX|5|ST|DIASTOLIC||80||||||F|||200901261614|||\r\n" +

                "OBX|6|ST|BP_SIDE||L||||||F|||200901261614|||\r\n" +

                "OBX|7|ST|BP_SITE||Arm||||||F|||200901261614|||\r\n" +

                "OBX|8|ST|PULSE||70|min|||||F|||200901261614|||\r\n" +

                "OBX|9|ST|SPO2||82||||||F|||200901261614|||\r\n" +

                "OBX|10|ST|TEMP_C||94|C|||||F|||200901261614|||\r\n" +

                "OBX|11|NM|WEIGHT||150|p|||||F|||200901261614|||\r\n" +

                "OBX|13|ST|TEST_DATE||20090126|||||F|||200901261614|||\r\n" +

                "OBX|14|ST|TEST_TIME||1615||||||F|||200901261614|||\r\n" +

                "ORC|RE|01-26-2009-0001|01-26-2009-0001|||||||||01-26-2009-0001|||200901261614|||||||||\r\n" +

                "OBR|2|01-26-2009-0001|01-26-2009-0001|vitalsign|||200901261614||||||||||||||||||||||||||||||||||||||||\r\n" +

                "OBX|1|ST|BP_DISPLAY||110/70|mmHg|||||F|||200901261614|||\r\n" +

                "OBX|2|ST|BP_POSITION||LA||||||F|||200901261614|||\r\n" +

                "OBX|3|ST|CUFF_SIZE||medium||||||F|||200901261614|||\r\n" +

                "OBX|4|ST|SYSTOLIC||110||||||F|||200901261614|||\r\n" +

                "OBX|5|ST|DIASTOLIC||70||||||F|||200901261614|||\r\n" +

                "OBX|6|ST|BP_SIDE||L||||||F|||200901261614|||\r\n" +

                "OBX|7|ST|BP_SITE||Arm||||||F|||200901261614|||\r\n" +

                "OBX|8|ST|PULSE||77|min|||||F|||200901261614|||\r\n" +

                "OBX|9|ST|SPO2||84||||||F|||200901261614|||\r\n" +

                "OBX|10|ST|TEMP_C||96|C|||||F|||200901261614|||\r\n" +

                "OBX|12|NM|HEIGHT||5.6|ft|||||F|||200901261614|||\r\n" + // testing an obx that doesnt have a column on card or vital tables
                "OBX|13|ST|TEST_DATE||20090126|||||F|||200901261614|||\r\n" +

                "OBX|14|ST|TEST_TIME||1715||||||F|||200901261614|||";

 
            // The patient is created before the run with the same first name that PID-5 carries in
            // the message, and the returned id is used below to count rows per person.
            Guid patID=DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_template_data");
            
            // Both options are written into agentInfo right before the first RunAgent, so the
            // import reads them; they stay set for the second run as well.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Encounter_Clinical_Ind"] = NGValue_Yes;
            // RunAgent processes the current message field with agentInfo.
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // One database client stays open across both runs so that the counts taken after the
            // first import can be compared with the counts after the second.
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // Counts card-table vital-sign rows for this patient after the first import and
                // keeps the value as the baseline for the second run.
                decimal cntOne = dbClient.ExecuteScalar("SELECT COUNT(*) FROM CARD_VitalSigns_ WHERE person_id = @personID",
                    new SmartParam[] {
						new SmartParam ("@personID",patID)
					});
                // The first import must have written at least one card-table row; zero fails here,
                // before the repeat run.
                Assert.IsTrue(cntOne > 0);
                
                // The same count on the general vital-sign table, kept as the baseline that the
                // second run is expected to double.
                decimal cntOne2 = dbClient.ExecuteScalar("SELECT COUNT(*) FROM vital_signs_ WHERE person_id = @personID",
                    new SmartParam[] {
						new SmartParam ("@personID",patID)
					});
                Assert.IsTrue(cntOne2 > 0);

                
                // The message field is unchanged, so this feeds the identical two-group message
                // again for the same patient.
                RunAgent();

                // SuccessCount accumulates on this agentInfo, so 2 here means the second run also
                // succeeded.
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);

                // The card table must not gain rows on reprocessing; after the repeat import its
                // count must still equal cntOne.
                Assert.IsTrue(( dbClient.ExecuteScalar("SELECT COUNT(*) FROM CARD_VitalSigns_ WHERE person_id = @personID",
                    new SmartParam[] {
						new SmartParam ("@personID",patID)
					})) == cntOne);
                

                // The general vital-sign table must gain exactly as many rows as the first run
                // wrote. For example, if the first run left 2 rows, 4 are expected now.
                Assert.IsTrue((dbClient.ExecuteScalar("SELECT COUNT(*) FROM vital_signs_ WHERE person_id = @personID",
                    new SmartParam[] {
						new SmartParam ("@personID",patID)
					}))== (cntOne2*2));    

            }

        }

				/// <summary>
				/// Run_ORU_R01_LabResults
				/// </summary>
		[Test]
		public void Run_ORU_R01_LabResults()
		{
			// Selects the lab-import DTL through the shared dtl field before the agent is
			// initialized.
			dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

			// Loads the lab-import agent; every option below is set on this instance before the
			// first RunAgent.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            // The workflow options are set as a group here: the ordering provider and workflow
            // group updates are on, and the order creator update is off.
            agentInfo.Options["Use_Simple_Workflow_Notify"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
            agentInfo.Options["RosettaHoldingTankUserToNotify"] = NGValue_13;

            // Store_Blank_Obx is off for the first run and is switched on before the second run
            // below.
            agentInfo.Options["Keep_Micro_Results_Sequence"] = NGValue_Yes;
            agentInfo.Options["Store_Blank_Obx"] = NGValue_No;
            agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
            agentInfo.Options["Executed_By_RHT"] = NGValue_Yes; // test this option analyzing final results situation
            agentInfo.Options["Results_Received_Date_Time"] = NGValue_20110201174522670; // test this option setting results.tran_date
            agentInfo.Options["Treat_Blank_Result_Flags_as_Normal_Task_Priority"] = NGValue_Yes;
            // The OBR filler order number option is set here and set again to the same value
            // before the second run.
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;

            // The message starts with an empty line. It includes a control character in an
            // MSH-level NTE and in the OBR clinical info, and NTE segments at message, patient,
            // visit, order, panel and result level. It also has an OBX value over 255 characters
            // followed by its own NTE, blank NTE lines, two SPM segments and a ZPH segment. The
            // <PatientNumber> and <LabUfoNum> placeholders are filled in below.
            message = "\r\n" +
                "MSH|^~\\&|ANTRIM|Sender-Id||Receiver-Id|199711191820||ORU^R01|F1_B1_M1|T|2.3|||\r\n" +
                "NTE|1|TX|General - MSH level comment (and it has hex character too \x16) \r\n" +
		        "PID||<PatientNumber>|<PatientNumber>||<LastName>^Run_ORU_R01_LabResults||<DOB>|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||\r\n" +
		        "PD1||||01^HANDEY^GEORGE\r\n" +	
		        "NTE|1|TX|Patient (PID) level comment\r\n" +
		        "NK1|1|MAUDLIN^THYRA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||580077996\r\n" +
		        "PV1||OUT|MainOffice||||AttDocId|RefDocId|ConsultProvId|||||||||||||||||||||||||||||||||||20070507||||||||D0E224BD-2D03-41AD-A008-DB7340192B8F\r\n" +
		        "NTE|1|TX|Visit (PV1) level comment\r\n" +	
		        "ORC|NW|''|1493||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
		        "NTE|1|TX|Order (ORC) level comment\r\n" +
		        "OBR|1|<LabUfoNum>|Lab-Id1|305^SERUM DRUG SCREEN^lab1^A416^Alt Screen^LN|S|200711040500|200711040700|200711040755|15^ml|COL^Collector^Collin^Edgar^JR^Pref^BS^C1|N|S^Small|"+
					"Clinical Info with hex character \x16 behind you"+
					"|199711191717|UR&Urine&L3&AltU&AltUrine&A3^Additive^collection method^ISID&body site&B1&AIS&alt body site&A1^SM&site modifier&S1&ASM&alt site modifier&S2^CMM&collect method modifier&CM1&ACM&alt collect method&C2|<Provider>|2134567890~7890654321|"+
					"Requestor Field One|Requestor Field Two|Producer Field One|Producer Field Two|199711191820|5000&USD^alot|"+
					"LP^Lab Primo^O^RL^Ripoff Lab^R|I|PL^ParLink^PL Value|15^min^30^200706151000^200706151900^S^OK^Text 1^Stars~2^days^6^200706151000^200706212359^T^SOSO^Text 2^Venus|"+
					"Orch77^Smith^John^M^Sr^Dr^MD^Orchard|ParentPlacer^ParentFiller|Car|CH^Checkup^O^RP^Get Money^R|"+
					"PI^Interpreter^Principal^E^Sf^Princip^MS^Tbl|AI^Iterp^Assistant^A^Jr^Assist^BS^Tbl|TH^Technician^Guy^M^Sr^Tech^AA^Tbl|TR^Transcriptionist^Gal^E^HH^Queen^AA^Tbl|20071213\r\n" +
                "NTE|1|TX|Panel (OBR) level comment\r\n" +
                "OBX|1|TX|1305^SERUM DRUG SCREEN^lab1^Alt1305^Dope Check^LabX|Whatever|+++POSITIVE+++|UC^Units Stuff^Sys^AUC^Alt units^A|Neg-Pos|H~H|97|Abn1~Abn2~Abn3~Abn4~Abn5|F|000101010000|Access Check|20070707|L1^Lab One^L^PP^Pee Patrol^P|SE^Sharp^Molly^Eye^SF^Dr^MD^TD|Metod1~Method2|Equipment|20070707|Harmonization 1|Harmonization 2|Harmonization 3|AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^Address Line 2^St. Louis^MO^63146^US^^^67|345^Smith^John^Adam^Jr^Dr.^^^^^^^^^^^^^^^MD\r\n" +
                "NTE|1|TX|IDENTIFIED DRUG(S):\r\n" +
                "NTE|2|TX|EPHEDRINE AND/OR PSEUDOEPHEDRINE, WEAKLY POSITIVE\r\n" +
                "NTE|3|TX|PARTIAL LIST OF DRUGS SCREENED FOR:\r\n" +
                "NTE|4|TX|ACETAMINOPHEN, ALPRAZOLAM, AMITRIPTYLINE, AMOBARBITAL, BUTABARBITAL,\r\n" +
                "NTE|5|TX|TRIMIPRAMINE, AND VALPROIC ACID.\r\n" +
                "NTE|6\r\nNTE|7\r\nNTE|8\r\nNTE|9||Comment after three blank lines.\r\n" +
                "OBX|1|ST|justCode||7\r\n" +
                "OBX|2|ST|R2^Result 2^L||This is a very long result value.  It must be longer than 255 characters, so it can be converted into a comment.~" +
                "HL7 standard allows for up to 64K, so me must handle those long results.  \\.BR\\We will convert it into a comment, we must not led comment value override it.  I guess we need to have comment below so we know we process it correctly: result then comment in comment column.|MCU/ML^^L|0.49-4.67|AA|||F|||||^Doe^John|||||||AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^^St. Louis^MO^63146|<Provider>\r\n" +
                "NTE|1|TX|Comment for the second OBX - the one that was so long it had to be converted into a comment.\r\n" +
                "SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||\r\n" +
                "SPM|2|||||||||||||||||||||||CON2^Contaminated Too^Lab||\r\n" +
                "ZPH|1|030000|F83101|1386637106|";

            // Removes any patient left under this last name by earlier runs before creating a
            // fresh one.
            DBHelpers.RemovePatient(Helpers.LastName);
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R01_LabResults");
            // The encounter is created here because the lab order seeded below is attached to it.
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            // The person number is substituted for <PatientNumber>, which appears in both PID-2
            // and PID-3.
            string accNum = DBHelpers.FindPersonNumber(patID);
            message = message.Replace("<PatientNumber>", accNum);
            
            // Reads the person from agentInfo.ActivePerson. If it isn't a Person, the as cast
            // yields null and the next line throws.
            Person person = agentInfo.ActivePerson as Person;
            // Builds an encounter collection for encID from the person's first chart and takes its
            // first entry as the encounter for the order.
            EncounterCollection encounters = new EncounterCollection(agentInfo, person.ChartCollection[0], encID);
            Encounter encounter = encounters[0];

            // Seeds a lab order for this patient and encounter before the import runs.
            Guid bogusOrderID = DBHelpers.AddLabOrder(agentInfo, patID, encounter);

            // Fills OBR-2, the placer order number, with Helpers.LabUfoNum just before the run.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // No message may be routed to the holding tank on this run.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // Reads back the lab result observation rows stored for the patient; the first row is
            // checked below.
            SmartDataTable dt = DBHelpers.GetLabResultsObxpRecord(patID);
            // observer_last is expected to hold the second component of OBX-16 in the first OBX,
            // which is the value asserted here.
            Assert.That(dt[0]["observer_last"].ToString(), Is.EqualTo("Sharp".ToString()));

            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber; // re-run the same set from RHT, DataError means no OBX comments etc.
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            // Blank OBX storage is switched on for the second run, whose single OBX carries only
            // an identifier and no value.
            agentInfo.Options["Store_Blank_Obx"] = NGValue_Yes;
            // A minimal follow-up message with only MSH-9, PID identifiers, an OBR whose OBR-2 is
            // a single double-quote character with Lab-Id1 as filler number, and one OBX with no
            // value. The OBX begins right after a line break embedded in the OBR string.
            message = "\r\n" +
                "MSH|^~\\&|||||||ORU\r\n" +
                "PID||<PatientNumber>|<PatientNumber>||<LastName>^Run_ORU_R01_LabResults\r\n" +
                "OBR||\"|Lab-Id1|3052^^\r\nOBX|||13052^SERUM DRUG SCREEN 2^lab1\r\n" +
                "ZPH|1|030000|F83101|1386637106|";
            // Only <PatientNumber> needs replacing; this message has no <LabUfoNum>.
            message = message.Replace("<PatientNumber>", accNum);
            RunAgent();
            // The cumulative count of 2 means both messages succeeded, and the holding tank check
            // below confirms neither was diverted.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

        /// <summary>
        /// Run_ORU_R01_LabResultsOnDeletedOrder
        /// </summary>
        [Test]
        public void Run_ORU_R01_LabResultsOnDeletedOrder()
        {
            // Uses the same DTL and agent as the lab results test, but this test does not set the
            // holding tank user, RHT, received date, blank flag or order number options.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            agentInfo.Options["Use_Simple_Workflow_Notify"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
            agentInfo.Options["Keep_Micro_Results_Sequence"] = NGValue_Yes;
            agentInfo.Options["Store_Blank_Obx"] = NGValue_No;
            agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
            
            // This text is identical to the first message of the lab results test, including the
            // first name in PID-5.
            message = "\r\n" +
                "MSH|^~\\&|ANTRIM|Sender-Id||Receiver-Id|199711191820||ORU^R01|F1_B1_M1|T|2.3|||\r\n" +
                "NTE|1|TX|General - MSH level comment (and it has hex character too \x16) \r\n" +
                "PID||<PatientNumber>|<PatientNumber>||<LastName>^Run_ORU_R01_LabResults||<DOB>|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||\r\n" +
                "PD1||||01^HANDEY^GEORGE\r\n" +
                "NTE|1|TX|Patient (PID) level comment\r\n" +
                "NK1|1|MAUDLIN^THYRA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||580077996\r\n" +
                "PV1||OUT|MainOffice||||AttDocId|RefDocId|ConsultProvId|||||||||||||||||||||||||||||||||||20070507||||||||D0E224BD-2D03-41AD-A008-DB7340192B8F\r\n" +
                "NTE|1|TX|Visit (PV1) level comment\r\n" +
                "ORC|NW|''|1493||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
                "NTE|1|TX|Order (ORC) level comment\r\n" +
                "OBR|1|<LabUfoNum>|Lab-Id1|305^SERUM DRUG SCREEN^lab1^A416^Alt Screen^LN|S|200711040500|200711040700|200711040755|15^ml|COL^Collector^Collin^Edgar^JR^Pref^BS^C1|N|S^Small|" +
                    "Clinical Info with hex character \x16 behind you" +
                    "|199711191717|UR&Urine&L3&AltU&AltUrine&A3^Additive^collection method^ISID&body site&B1&AIS&alt body site&A1^SM&site modifier&S1&ASM&alt site modifier&S2^CMM&collect method modifier&CM1&ACM&alt collect method&C2|<Provider>|2134567890~7890654321|" +
                    "Requestor Field One|Requestor Field Two|Producer Field One|Producer Field Two|199711191820|5000&USD^alot|" +
                    "LP^Lab Primo^O^RL^Ripoff Lab^R|I|PL^ParLink^PL Value|15^min^30^200706151000^200706151900^S^OK^Text 1^Stars~2^days^6^200706151000^200706212359^T^SOSO^Text 2^Venus|" +
                    "Orch77^Smith^John^M^Sr^Dr^MD^Orchard|ParentPlacer^ParentFiller|Car|CH^Checkup^O^RP^Get Money^R|" +
                    "PI^Interpreter^Principal^E^Sf^Princip^MS^Tbl|AI^Iterp^Assistant^A^Jr^Assist^BS^Tbl|TH^Technician^Guy^M^Sr^Tech^AA^Tbl|TR^Transcriptionist^Gal^E^HH^Queen^AA^Tbl|20071213\r\n" +
                "NTE|1|TX|Panel (OBR) level comment\r\n" +
                "OBX|1|TX|1305^SERUM DRUG SCREEN^lab1^Alt1305^Dope Check^LabX|Whatever|+++POSITIVE+++|UC^Units Stuff^Sys^AUC^Alt units^A|Neg-Pos|H~H|97|Abn1~Abn2~Abn3~Abn4~Abn5|F|000101010000|Access Check|20070707|L1^Lab One^L^PP^Pee Patrol^P|SE^Sharp^Molly^Eye^SF^Dr^MD^TD|Metod1~Method2|Equipment|20070707|Harmonization 1|Harmonization 2|Harmonization 3|AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^Address Line 2^St. Louis^MO^63146^US^^^67|345^Smith^John^Adam^Jr^Dr.^^^^^^^^^^^^^^^MD\r\n" +
                "NTE|1|TX|IDENTIFIED DRUG(S):\r\n" +
                "NTE|2|TX|EPHEDRINE AND/OR PSEUDOEPHEDRINE, WEAKLY POSITIVE\r\n" +
                "NTE|3|TX|PARTIAL LIST OF DRUGS SCREENED FOR:\r\n" +
                "NTE|4|TX|ACETAMINOPHEN, ALPRAZOLAM, AMITRIPTYLINE, AMOBARBITAL, BUTABARBITAL,\r\n" +
                "NTE|5|TX|TRIMIPRAMINE, AND VALPROIC ACID.\r\n" +
                "NTE|6\r\nNTE|7\r\nNTE|8\r\nNTE|9||Comment after three blank lines.\r\n" +
                "OBX|1|ST|justCode||7\r\n" +
                "OBX|2|ST|R2^Result 2^L||This is a very long result value.  It must be longer than 255 characters, so it can be converted into a comment.~" +
                "HL7 standard allows for up to 64K, so me must handle those long results.  \\.BR\\We will convert it into a comment, we must not led comment value override it.  I guess we need to have comment below so we know we process it correctly: result then comment in comment column.|MCU/ML^^L|0.49-4.67|AA|||F|||||^Doe^John|||||||AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^^St. Louis^MO^63146|<Provider>\r\n" +
                "NTE|1|TX|Comment for the second OBX - the one that was so long it had to be converted into a comment.\r\n" +
                "SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||\r\n" +
                "SPM|2|||||||||||||||||||||||CON2^Contaminated Too^Lab||\r\n" +
                "ZPH|1|030000|F83101|1386637106|";

            DBHelpers.RemovePatient(Helpers.LastName);
            // The first name given here differs from PID-5 in the message, which still reads
            // Run_ORU_R01_LabResults.
            Guid patID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R01_LabResultsOnDeletedOrder");
            Guid encID = DBHelpers.AddEncounter(agentInfo, patID);
            string accNum = DBHelpers.FindPersonNumber(patID);
            // PID-2 and PID-3 get this patient's person number, as in the lab results test.
            message = message.Replace("<PatientNumber>", accNum);

            Person person = agentInfo.ActivePerson as Person;
            EncounterCollection encounters = new EncounterCollection(agentInfo, person.ChartCollection[0], encID);
            Encounter encounter = encounters[0];

            Guid bogusOrderID = DBHelpers.AddLabOrder(agentInfo, patID, encounter);
            // The seeded order is marked deleted before the import; that is the condition this
            // test checks.
            DBHelpers.MarkLabOrderDeleted(bogusOrderID);

            // OBR-2 gets the same Helpers.LabUfoNum substitution as in the lab results test.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            RunAgent();
            // With the order deleted, the expected outcome is no successful message and exactly
            // one message in the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
            
        }
		#endregion
    }
}
