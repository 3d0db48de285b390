/*
 * These NUnit cases run the document-import agent over MDM and ORU HL7 messages and check the
 * counters it records in agentInfo.AgentMetrics. Each case follows the same order: load the agent
 * with InitExistingAgent, put the raw message in the shared message field, add a matching patient
 * (and sometimes an encounter) through DBHelpers, set agent options, then call RunAgent. Counters
 * and options live on agentInfo, so it is reloaded at the start of every case. The ORU cases reuse
 * one lab message and differ only in the provider code put into it and in the holding-tank option
 * for bad providers.
 */
namespace GalraNo.Interfaces.UnitTests
{
	using NUnit.Framework;
	using GalraNo.Core;
	using GalraNo.Interfaces.Common;
	using GalraNo.Interfaces.UnitTest;
	using GalraNo.Interfaces.TransportLayer;
	using GalraNo.Data;
	using System;
    using System.Collections;

	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		/// <summary>
		/// Imports an MDM consult report whose body is spread over 34 TX OBX lines, and expects
		/// exactly one success with nothing failed or held.
		/// </summary>
		[Test()]
		public void Run_MDM_TestProviderLookup()
		{
			// Must run first, because every later step writes options and reads metrics on this
			// agentInfo.
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			// The message keeps tokens such as <LastName>, <DOB>, <Provider> and <EncounterDate>;
			// this method does not replace them. PV1-7 carries the <Provider> token, and the PID
			// first name "Run_MDM" matches the patient added below.
			this.message = @"
MSH|^~\&|Test|Test|||||MDM|24350|D|2.2
EVN|||||
PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(555)123-4567|(555)987-6543||S|||989998888
PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541
TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO
OBX|1|TX
OBX|2|TX
OBX|3|TX|||   Sample Hospital, Inc
OBX|4|TX|||  1 Sample Drive
OBX|5|TX|||  Sample, PA  03833
OBX|6|TX
OBX|7|TX|||CONSULTATION
OBX|8|TX
OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270
OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407
OBX|11|TX|||  Phone No: (555)123-4567                    Service Date:
OBX|12|TX|||  Attending Dr: PAT MORROW MD                Status/Room: REG CLI/
OBX|13|TX|||  Report #: 0908-0001
OBX|14|TX
OBX|15|TX
OBX|16|TX|||  Reason:
OBX|17|TX|||  Order(s):
OBX|18|TX|||  Ordering Dr(s):
OBX|19|TX
OBX|20|TX
OBX|21|TX
OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH MORROW AS THE PRIMARY AND ATTENDING PROVIDER
OBX|23|TX
OBX|24|TX
OBX|25|TX
OBX|26|TX
OBX|27|TX|||  Signed by:  PAT MORROW, MD   Signed Date & Time:  09/08/05 1600
OBX|28|TX|||  Dictated by: PAT MORROW MD   Dictation Date & Time: 09/08/05 1559
OBX|29|TX
OBX|30|TX|||  Tech:    Transcribed: MS
OBX|31|TX
OBX|32|TX|||  CC:
OBX|33|TX
OBX|34|TX
ZDM|UnitTests|ICS Images
";
			// Adds the patient the message must match. The first name must equal the PID-5 given
			// name or the lookup has nothing to find.
			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
			DBHelpers.AddEncounter(agentInfo, personId);

			// The id returned for "1" is kept so it can be handed back to the same helper once the
			// run is over, which brackets the agent run.
			string document_list_id_1 = DBHelpers.SaveDocumentAsBlob("1");
            // Lets the agent match the patient on criteria beyond the PID identifiers, since those
            // (1, 1, 1 here) are not set up in the database.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			RunAgent();
			DBHelpers.SaveDocumentAsBlob(document_list_id_1);

			// The three asserts together demand one clean import: a held or failed message would
			// raise the other counters.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 0);
		}

		/// <summary>
		/// Imports an MDM^T02 discharge summary. Every OBX has set id 1 and carries its line order
		/// in OBX-4 (1 to 65), so the body order comes from that field.
		/// </summary>
		[Test()]
		public void Run_MDMT02()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Segments are joined with explicit "\r\n" rather than the source file's own line
            // breaks. PV1-3 holds a location ("3AB^0309^"), which the holding-tank option below
            // relates to.
            this.message =
                @"MSH|^~\&|STATCONN|J|HIS||20071205153258||MDM^T02|20071205152735USERAB|P|2.2|" + "\r\n" +
                @"PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|" + "\r\n" +
                @"PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Carter^John^Q^^^MD|A||||||||||||||||||||||||||20070101000000|||" + "\r\n" +
                @"OBR|||490058|50|||20071205152700|20071205152700||||||||||||||20071205152735|||P|||||||<Provider>|||USERAB|" + "\r\n" +
                @"OBX|1|TX||1|PATIENT:         Aaihaone, Testinpt           ACCOUNT NUMBER:   510096527339||||||P|" + "\r\n" +
                @"OBX|1|TX||2|ATTENDING PHYS:  John Q Carter, MD          ADMIT DATE:       12/05/2007||||||P|" + "\r\n" +
                @"OBX|1|TX||3|DICTATING PHYS:  John Q Carter, MD          DISCHARGE DATE:||||||P|" + "\r\n" +
                @"OBX|1|TX||4|PT. LOCATION:    3AB0309                      PATIENT TYPE:     A||||||P|" + "\r\n" +
                @"OBX|1|TX||5| ||||||P|" + "\r\n" +
                @"OBX|1|TX||6| ||||||P|" + "\r\n" +
                @"OBX|1|TX||7|DISCHARGE SUMMARY||||||P|" + "\r\n" +
                @"OBX|1|TX||8| ||||||P|" + "\r\n" +
                @"OBX|1|TX||9|REASON FOR HOSPITALIZATION||||||P|" + "\r\n" +
                @"OBX|1|TX||10| ||||||P|" + "\r\n" +
                @"OBX|1|TX||11|Chief Complaint:  Test, chest pain.||||||P|" + "\r\n" +
                @"OBX|1|TX||12| ||||||P|" + "\r\n" +
                @"OBX|1|TX||13|History of Present Illness:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||14| ||||||P|" + "\r\n" +
                @"OBX|1|TX||15|Medications on Admission:  Test, aspirin.||||||P|" + "\r\n" +
                @"OBX|1|TX||16| ||||||P|" + "\r\n" +
                @"OBX|1|TX||17|Allergies:  No allergies for this test patient.||||||P|" + "\r\n" +
                @"OBX|1|TX||18| ||||||P|" + "\r\n" +
                @"OBX|1|TX||19|Past Medical History:  No past medical history for this test patient.||||||P|" + "\r\n" +
                @"OBX|1|TX||20| ||||||P|" + "\r\n" +
                @"OBX|1|TX||21|Personal and Social History:  Test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||22| ||||||P|" + "\r\n" +
                @"OBX|1|TX||23|Family History:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||24| ||||||P|" + "\r\n" +
                @"OBX|1|TX||25|Review Of Systems:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||26| ||||||P|" + "\r\n" +
                @"OBX|1|TX||27|SIGNIFICANT FINDINGS||||||P|" + "\r\n" +
                @"OBX|1|TX||28| ||||||P|" + "\r\n" +
                @"OBX|1|TX||29|Physical Examination:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||30| ||||||P|" + "\r\n" +
                @"OBX|1|TX||31|Laboratory Examinations:  No lab values for this patient.||||||P|" + "\r\n" +
                @"OBX|1|TX||32| ||||||P|" + "\r\n" +
                @"OBX|1|TX||33|PROCEDURES PERFORMED AND TREATMENT RENDERED||||||P|" + "\r\n" +
                @"OBX|1|TX||34| ||||||P|" + "\r\n" +
                @"OBX|1|TX||35|Hospital Course:  Test patient.||||||P|" + "\r\n" +
                @"OBX|1|TX||36| ||||||P|" + "\r\n" +
                @"OBX|1|TX||37|CONDITION OF THE PATIENT ON DISCHARGE:  Test patient.||||||P|" + "\r\n" +
                @"OBX|1|TX||38| ||||||P|" + "\r\n" +
                @"OBX|1|TX||39|SPECIFIC INSTRUCTIONS TO PATIENT AND/OR FAMILY:||||||P|" + "\r\n" +
                @"OBX|1|TX||40| ||||||P|" + "\r\n" +
                @"OBX|1|TX||41|DISCHARGE MEDICATIONS:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||42| ||||||P|" + "\r\n" +
                @"OBX|1|TX||43|CONCLUSIONS||||||P|" + "\r\n" +
                @"OBX|1|TX||44| ||||||P|" + "\r\n" +
                @"OBX|1|TX||45|DIAGNOSIS:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||46| ||||||P|" + "\r\n" +
                @"OBX|1|TX||47|PROCEDURES:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||48| ||||||P|" + "\r\n" +
                @"OBX|1|TX||49|COMPLICATIONS:  Test, test, test.||||||P|" + "\r\n" +
                @"OBX|1|TX||50| ||||||P|" + "\r\n" +
                @"OBX|1|TX||51| ||||||P|" + "\r\n" +
                @"OBX|1|TX||52| ||||||P|" + "\r\n" +
                @"OBX|1|TX||53|John Q Carter, MD||||||P|" + "\r\n" +
                @"OBX|1|TX||54| ||||||P|" + "\r\n" +
                @"OBX|1|TX||55| ||||||P|" + "\r\n" +
                @"OBX|1|TX||56| ||||||P|" + "\r\n" +
                @"OBX|1|TX||57|DD:  12/05/2007 15:27||||||P|" + "\r\n" +
                @"OBX|1|TX||58|DT:  12/05/2007 03:27 PM||||||P|" + "\r\n" +
                @"OBX|1|TX||59|TI:  xyz||||||P|" + "\r\n" +
                @"OBX|1|TX||60| ||||||P|" + "\r\n" +
                @"OBX|1|TX||61|CC:||||||P|" + "\r\n" +
                @"OBX|1|TX||62|John Q Carter, MD||||||P|" + "\r\n" +
                @"OBX|1|TX||63|DISCHARGE SUMMARY||||||P|" + "\r\n" +
                @"OBX|1|TX||64|Page    1 of    1||||||P|" + "\r\n" +
                @"OBX|1|TX||65|COPY||||||P|" + "\r\n";
            
			// The name passed here must equal "Run_MDMT02" in PID-5 for the patient match to
			// succeed.
			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02", false);
			DBHelpers.AddEncounter(agentInfo, personId);
			
			// Same pattern as the first case: the returned id is passed back to the helper after
			// RunAgent.
			string document_list_id_1 = DBHelpers.SaveDocumentAsBlob("1");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            // Turns on the ordering-provider workflow and gives it a subject. The <Provider> token
            // appears in both PV1-7 and OBR-32.
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			// With this set to No, a location the agent cannot resolve does not divert the message
			// to the holding tank.
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			RunAgent();
			DBHelpers.SaveDocumentAsBlob(document_list_id_1);

			// Only success and holding-tank counts are checked here; FailedCount is not asserted.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}


		/// <summary>
		/// Feeds a TXA whose activity timestamp in TXA-4 is "201203312401". Read as year, month,
		/// day, hour and minute, the hour is 24, outside 0 to 23. The agent is expected to fail the
		/// message rather than hold it.
		/// </summary>
		[Test()]
		public void Run_MDMT02_InvalidActivityDate()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // This message has no PV1 segment. The PID given name differs from the name added
            // below, so the match depends on the other-criteria option.
            this.message =
                @"MSH|^~\&|STATCONN|J|HIS||20100713170546||MDM^T02|20071205152735USERAB|P|2.2|" + "\r\n" +
                @"EVN|T02|20100713170546" + "\r\n" +
                @"PID|||51009652|^04^00000570^00001|<LastName>^Run_DocumentImport_InvalidActivityDate||<DOB>|F||||||||||510096527339|901000001|" + "\r\n" +
                @"TXA|1||FT|201203312401|CORDER|||||||||||NAME|DO|UC" + "\r\n" +
                @"OBX|1|TX|TEXT_REF||HOLA!|||||||||20100713112700";

			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "InvalidActivityDate", false);
			// The try/finally removes the added person even when an assert throws, so a failed run
			// leaves no patient behind for later cases.
			try
			{
				DBHelpers.AddEncounter(agentInfo, personId);

				DBHelpers.SaveDocumentAsBlob("1");
				agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
				agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
				agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
				agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
				RunAgent();

				// A bad timestamp must count as a failure, not a holding-tank entry.
				Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);  
				Assert.That(agentInfo.AgentMetrics.FailedCount == 1);
				// ackMessage is read after RunAgent; the failure reason must name TXA-4 in the
				// acknowledgement text.
				Assert.That(ackMessage.Contains("Invalid ActivityDateTime timestamp in TXA-4:"));
			}
			finally
			{
				// Runs whether or not the setup calls or asserts above succeeded.
				DBHelpers.RemovePerson(personId);
			}
		}

		/// <summary>
		/// Runs the same ORU^R01 document through the agent twice with archiving on, and expects
		/// both runs to succeed.
		/// </summary>
		[Test()]
		public void Run_ORUR01_DocumentArchive()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // OBR-4 is "^Archive Doc" and OBR-25 is F. The single TX OBX holds the document text.
            this.message =
				@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_NTE^E||<DOB>|F|||100 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1|||||||^LARKIN MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|1||2|^Archive Doc|||200909250900||||||||||||||||||F
OBX|1|TX|||This is the first iteration of the clinical document.";

			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORU_Document_NTE", false);

			DBHelpers.AddEncounter(agentInfo, personId);
			
			string document_list_id_1 = DBHelpers.SaveDocumentAsBlob("1");
			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
			agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// Archive_Document together with Use_Doc_Xref sets up the second run to meet a
			// document that was already imported by the first.
			agentInfo.Options["Archive_Document"] = NGValue_Yes;
			agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
			agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
			// The second call reuses the same message and agentInfo. The counters keep adding up
			// across calls, which is why the assert below expects 2 and not 1.
			RunAgent();
			RunAgent();
			DBHelpers.SaveDocumentAsBlob(document_list_id_1);

			// Fails if the second pass is rejected, failed or held instead of succeeding.
			Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

		// #2210 Issue 9 ORU with Non rendering presender uses surrogate provider
		[Test()]
		public void Run_ORUR01_Document_NonRenderingProvider_Send_To_HoldingTank()
		{
			// Every <ProviderType> token in the message is replaced with a provider code that the
			// comments below describe as non-rendering. With invalid providers sent to the holding
			// tank, one message is expected there.
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			// Provider UTNonRenderingProvider
			// has NON_RENDERING_PROVIDER = Y
			// and is assigned to test place of service
			this.message =
					@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_<ProviderType>^E||<DOB>|F|||100 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType>|^LARKIN MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||<ProviderType>||||||20120302||||||<ProviderType>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";
			// Fills the provider code into PID-5, PV1-7, OBR-10, OBR-16 and OBR-28 at once, so the
			// patient name and every provider field agree.
			this.message = this.message.Replace("<ProviderType>", "UTNonRenderingProvider");

            // Builds the same first name the Replace above produced,
            // "Run_Document_ORU_Document_UTNonRenderingProvider", so the patient match lines up.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, string.Format("Run_Document_ORU_Document_{0}", "UTNonRenderingProvider"), false);

			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
			agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// This Yes is the only setting that differs from the _No variant of this case, and it
			// decides between holding and importing.
			agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
			agentInfo.Options["Archive_Document"] = NGValue_Yes;
			agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
			agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
			agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
			agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
			
			// PV1-19 and PV1-50 encounter cross-references are ignored, so the encounter is not
			// looked up by visit number.
			RunAgent();

			// Exactly one message is held; success is not checked here.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
			// The reason is read from the serialized activity log rather than from the
			// acknowledgement.
			Assert.That(agentInfo.Activity.Serialize().Contains("HoldingTankException: Provider not found"));
		}

		/// <summary>
		/// Same message and provider as the case above, but with invalid providers not held. The
		/// import must succeed and leave the encounter without a rendering provider.
		/// </summary>
		[Test()]
		public void Run_ORUR01_Document_NonRenderingProvider_Send_To_HoldingTank_No()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			// Provider UTNonRenderingProvider
			// has NON_RENDERING_PROVIDER = Y
			// and is assigned to test place of service
			this.message =
					@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_<ProviderType>^E||<DOB>|F|||100 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType>|^LARKIN MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||<ProviderType>||||||20120302||||||<ProviderType>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";
			this.message = this.message.Replace("<ProviderType>", "UTNonRenderingProvider");

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, string.Format("Run_Document_ORU_Document_{0}", "UTNonRenderingProvider"), false);

			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
			agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// No here is what lets the message import instead of going to the holding tank.
			agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
			agentInfo.Options["Archive_Document"] = NGValue_Yes;
			agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
			agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
			agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
			agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

			// One success is required before the encounter is read back.
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			// #2210 Issue 9 ORU with Non rendering presender uses surrogate provider
			SmartDataTable result = DBHelpers.GetEncounterByPersonId(personId);

			// Reads the first encounter row for the person. Its rendering_provider_id must be
			// null, so the non-rendering provider was not stored there.
			Assert.That(((NGValue)result[0]["rendering_provider_id"]).IsNull);
			// The activity log must record why the provider was skipped.
			Assert.That(agentInfo.Activity.Serialize().Contains("is not a rendering provider in practice"));
		}

		/// <summary>
		/// Uses a provider code the comments describe as having an inactive person record, with
		/// invalid providers routed to the holding tank.
		/// </summary>
		[Test()]
		public void Run_ORUR01_Document_InvalidProvider_Send_To_HoldingTank()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			// Provider BadProviderHoldingTankYes has an inactive person record
			// and is assigned to test place of service

            DBHelpers.AddPatient(agentInfo, Helpers.LastName, string.Format("Run_Document_ORU_Document_{0}", "BadProviderHoldingTankYes"), false);

			// The patient is added before the message is set. The order does not matter, because
			// the message is only a field until RunAgent runs.
			this.message =
					@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_<ProviderType>^E||<DOB>|F|||100 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType>|^LARKIN MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||<ProviderType>||||||20120302||||||<ProviderType>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";
			// After replacement the provider code sits in PV1-7, OBR-10, OBR-16 and OBR-28, which
			// are counted from the field separators.
			this.message = this.message.Replace("<ProviderType>", "BadProviderHoldingTankYes");

			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
			agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
			agentInfo.Options["Archive_Document"] = NGValue_Yes;
			agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
			agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
			agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
			agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
			// Lists the fields searched for the ordering provider. The message fills OBR-16, PV1-7
			// and OBR-28 but has no ORC segment, so ORC-12 is empty. Only this case sets the list
			// explicitly.
			agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(new ArrayList() { "OBR-16", "ORC-12", "PV1-7", "OBR-28" });

			RunAgent();
			// One held message confirms that the inactive provider was routed by the Yes option
			// above.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
		}

		/// <summary>
		/// Same inactive-provider message, with invalid providers not held. The import must succeed
		/// and store no rendering provider on the encounter.
		/// </summary>
		[Test()]
		public void Run_ORUR01_Document_InvalidProvider_Send_To_HoldingTank_No()
		{
			agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			// Provider BadProviderHoldingTankNo has an inactive person record
			// and is assigned to test place of service
			this.message =
					@"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_<ProviderType>^E||<DOB>|F|||100 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType>|^LARKIN MD^ANNA||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||<ProviderType>||||||20120302||||||<ProviderType>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";
			this.message = this.message.Replace("<ProviderType>", "BadProviderHoldingTankNo");

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, string.Format("Run_Document_ORU_Document_{0}", "BadProviderHoldingTankNo"), false);

			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
			agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// Holding-tank routing for bad providers is off, so the message is expected to import.
			agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
			agentInfo.Options["Archive_Document"] = NGValue_Yes;
			agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
			agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
			agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
			agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			// Queries encounters by the patient added above. result[0] assumes the run created at
			// least one row.
			SmartDataTable result = DBHelpers.GetEncounterByPersonId(personId);

			// A null rendering_provider_id shows the inactive provider was not put on the
			// encounter.
			Assert.That(((NGValue)result[0]["rendering_provider_id"]).IsNull);
		}
	}
}
