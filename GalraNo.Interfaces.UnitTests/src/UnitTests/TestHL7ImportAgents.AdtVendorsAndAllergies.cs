/*
 * NUnit tests that run existing HL7 import agents on hand-written ADT and SIU messages. They check
 * the agent's success and holding-tank counters and, in some tests, the database rows the import
 * left. Each test loads an agent into the shared agentInfo field with Helpers.InitExistingAgent,
 * may adjust its Options, assigns the raw HL7 text to the shared message field and then calls
 * RunAgent, so message is always set before a run. Within one test the asserts expect the counters
 * to accumulate across runs, giving 1, 2, 3 and so on. Where a test seeds patients or custom
 * fields through DBHelpers, it removes them in a finally block.
 */
using System;
using System.Collections;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.UnitTest;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.BLL;
using GalraNo.Data;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Interfaces.Contracts;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		/// <summary>
		/// Seeds a patient, then expects the UHS import agent to accept one A04 message without
		/// putting anything in the holding tank.
		/// </summary>
		[Test]
		public void Run_ADTA04_DALLATRA()
		{
			// The asserts below count from one, so they rely on the agent info returned here
			// starting with zeroed metrics.
			this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_UHSIMPORT_AGENT);

			// The PID name puts the <LastName> token in the family slot and Run_ADTA04_DALLATRA as
			// the given name, the same pair AddPatient receives below.
			message = @"
MSH|^~\@|INVISION|UHSH|GALRANO||200603241014||ADT^A04|20060324100941|P|2.3
EVN|A04|200603241014|||PG0001CHPFTREG
PID|||4805228||<LastName>^Run_ADTA04_DALLATRA^U||19710821|M||W|11 OCEAN AVE^^BINGHAMTON^NY^13903^^^^003||(555)321-4589|||S|RC||999999999
PV1|0001||1||||DALLATRA_PRR||||||||||||7040025020|N||||||||||||||||||||||||20060324
IN1|0001|N62|1|||||||||||||CLOONEY^GEORGE^^^^^L|99|19710821|11 OCEAN AVE^^BINGHAMTON^NY^13903|||1||||||||||||||78978999999
";

			// Seeding happens before the run, with the same last name and given name that the PID
			// segment carries.
			DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADTA04_DALLATRA", false);

			RunAgent();

			// Cleanup sits in finally so the seeded patient is removed even when an assertion
			// throws.
			try
			{
				// One message was run, so exactly one success is expected and nothing may be
				// counted in the holding tank.
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
				Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			}
			finally
			{
				DBHelpers.RemovePatient(Helpers.LastName);
			}
		}

		[Test]
		public void Run_ADTA04_Medic()
		{
			this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICIMPORT_AGENT);

			// Unlike the DALLATRA message, this one uses processing ID T instead of P in the MSH,
			// a <Provider> token in PV1 and an extra IN2 segment.
			message = @"
MSH|^~\&|SEND APPL|SEND FAC|RECV APPL|RECV FAC|19980105092448+0000\S\S|NO SECURITY|ADT^A04|MEDIC000000138|T|2.3|000000000000139||AL
EVN|A04|19980105092448+0000\S\S||01|00001
PID||2231|+0000115||<LastName>^Run_ADTA04_Medic^U||19740101|M||01011|3400 MAIN^APT 13^RALEIGH^ NC^56789-0000||(123)456-7890|(987)654-3210||10001||2231|130130130
PV1||P|^^^1|R|||<Provider>|||||||||||||00001||||||||||||||||||||||||20070427
IN1|0001||00001|MEDICARE-TRAVELERS|P O BOX 2345^^HIGH POINT^NC^28423-0000||(000)236-5214| ||||19980101|19981231|| |<LastName>^Run_ADTA04_Medic^U|99|19740101|3400 MAIN^APT 13^RALEIGH^NC^56789-0000|Y|Y|||||||||||||||130130130|||||||00001|100 SAMPLE WAY STE 1^200 EXAMPLE ROAD^ANYTOWN^NC^00000-0000
IN2||130130130|00001^MEDIC COMPUTER SYSTEMS||I
";

			// HL7_MEDICIMPORT_AGENT looks up existing patient based on LastName
			// since there is no case info in the message
			DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADTA04_Medic", false);

			RunAgent();

			try
			{
				// As in the DALLATRA test, a single run must give one success and an empty holding
				// tank before the seeded patient is removed.
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
				Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			}
			finally
			{
				DBHelpers.RemovePatient(Helpers.LastName);
			}
		}

		/// <summary>
		/// Sends five SIU events in the order S12, S15, S13, S14 and S17 to one agent. Every
		/// message carries the same SCH placer and filler IDs, so all five address one appointment,
		/// and each success raises the cumulative count by one.
		/// </summary>
		[Test]
		public void Run_SIUS12_Medic_Sch()
		{
			this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_MEDICIMPORT_AGENT);

			// The S12 booking runs from 1100 to 1210 and lists three AIP resources plus a trailing
			// ZAD segment.
			message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131210|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||Intrf_UnitTests_1234^Provider^Pat|^Attending||200606220815||||||BOOKED^BOOKED
AIP|2||Intrf_UnitTests_1234^Provider^Pat|R^Referring||200606220815||||||BOOKED^BOOKED
AIP|3||Intrf_UnitTests_1234^Provider^Pat|S^Resource||200606220815||||||BOOKED^BOOKED
ZAD|user defined1|user defined2|N

";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// This S15 message moves the end time to 1230 and drops both the third AIP and the ZAD
			// segment.
			message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S15|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||Intrf_UnitTests_1234^Provider^Pat|^Attending||200606220815||||||BOOKED^BOOKED
AIP|2||Intrf_UnitTests_1234^Provider^Pat|R^Referring||200606220815||||||BOOKED^BOOKED
";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// It has the same times as the S15 message but brings back all three AIP resources,
			// with no role code before the caret in AIP-4.
			message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S13|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||Intrf_UnitTests_1234^Provider^Pat|^Attending||200606220815||||||BOOKED^BOOKED
AIP|2||Intrf_UnitTests_1234^Provider^Pat|^Referring||200606220815||||||BOOKED^BOOKED
AIP|3||Intrf_UnitTests_1234^Provider^Pat|^Resource||200606220815||||||BOOKED^BOOKED
";

			//Reschedule
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 3);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// Moves the start to 1130 and sets the SCH status to Kept^Kept. It is the only one of
			// the five with a PV1 segment, whose location matches the AIL room code LM015X493UNQ.
			message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S14|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131130^200709131230|||||ADMIN||||ADMIN|||||Kept^Kept
PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20070913||||||
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||Intrf_UnitTests_1234^Provider^Pat|^Attending||200606220815||||||BOOKED^BOOKED
AIP|2||Intrf_UnitTests_1234^Provider^Pat|R^Referring||200606220815||||||BOOKED^BOOKED
";

			// Start
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 4);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// Cancel
			message = @"
MSH|^~\&|GalraNoEPM||||20070913105103||SIU^S17|1|P|2.3|||AL|AL
SCH|<LastName>^<LastName>|<LastName>^<LastName>||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\.br\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED
PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^""^Horsham^PA^19044|||||||000000000358
DG1|1||600.1|Nodular Prostate||D
DG1|2||601.0|Acute Prostatitis||D
DG1|3||601.1|Chronic Prostatitis||D
DG1|4||601.2|Abscess Of Prostate||D
DG1|5||601.3|Prostatocystitis||D
RGS|1|A
AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED
AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED
AIP|1||Intrf_UnitTests_1234^Provider^Pat|^Attending||200606220815||||||BOOKED^BOOKED
AIP|2||Intrf_UnitTests_1234^Provider^Pat|R^Referring||200606220815||||||BOOKED^BOOKED
";
			// The cancel message repeats the S15 body word for word except for the S17 event code.
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 5);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

		/// <summary>
		/// Runs the same Z01 message twice through the demographic agent, with master-list
		/// cross-reference on and case cross-reference off.
		/// </summary>
		[Test]
		public void Run_ADTZ01()
		{
			this.agentInfo =
				Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			agentInfo.Options["Use_Mstr_List_Xref"] = NGValue_Yes;
			agentInfo.Options["Practice_Id"] = NGValue_0002;

			// The ZCA segment's first field is a fixed GUID, and the message is not changed
			// between the two runs below, so the second run replays identical text.
			message = @"
MSH|^~\&|ADT1|MCM|LABADT|MCM|198808181126|SECURITY|ADT^Z01|MSG00001­|P|2.3.1
EVN|Z01|198808181123
PID||35814|000000044367|444555|<LastName>^Run_ADTZ01||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
ZCA|EBD33F29-8E10-464B-AE45-B6605BF81A0D|2343|pt|ocCode|123|1|ocuurState|200801011030|desc|Good|state|20071030|1
GT1|1|123|GUARANTOR^SAMPLE^B||1234 MAIN ST^D^HORSHAM^PA^19044|6565412345|5555550100|20060705|M|E|P|541231457 
IN1|1||AARP|AARP|ADDR|3333333333|3333333333|||||||||GUARANTOR^SAMPLE^B|PA|20060705|1234 MAIN ST^D^HORSHAM^PA^19044|||1||||||||||||||23234234|.00||||||M|1234 EMPLOYER ADDRESS^^HORSHAM^PA^19044|||||123
";

			agentInfo.Options["Use_Case_Xref"] = NGValue_No;
			//run agent to exercise code
			RunAgent();

			// ZCA will preempt an external Case lookup in Case_XRef by Ptn/Svc
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			//run agent to exercise code
			RunAgent();

			// ZCA will preempt an external Case lookup in Case_XRef by Ptn/Svc
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
			// Only after the second run is the holding-tank count checked, and it must still be
			// zero.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

		}

		/// <summary>
		/// Checks that a custom ZPC segment fills case_ud1 and case_ud2. It then checks that a
		/// second message with the two ZPC values swapped causes the stored fields to swap as well.
		/// </summary>
		[Test]
		public void Run_ADTZ01_withZPC()
		{
			this.agentInfo =
				Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			agentInfo.Options["Use_Mstr_List_Xref"] = NGValue_Yes;
			agentInfo.Options["Practice_Id"] = NGValue_0002;

			// The segment list for ADTZ01 places ZPC between ZCA and GT1, in the same order the
			// message uses.
			ArrayList list = new ArrayList() { "MSH", "EVN", "PID", "ZCA", "ZPC", "GT1", "IN1" };
			agentInfo.Options["ADTZ01"] = new NGValue(list);
			// The path is relative, so TestFiles\zsegmap.xml must be reachable from the test's
			// working directory.
			agentInfo.ZSegXmlDoc.Load(@"TestFiles\zsegmap.xml");
			message = @"
MSH|^~\&|ADT1|MCM|LABADT|MCM|198808181126|SECURITY|ADT^Z01|MSG00001­|P|2.3.1
EVN|Z01|198808181123
PID||35814|000000044367|444555|<LastName>^Run_ADTZ01_withCustomSegment||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
ZCA|EBD33F29-8E10-464B-AE45-B6605BF81A0D|2343|pt|ocCode|123|1|ocuurState|200801011030|desc|Good|state|20071030|1
ZPC|Testing ud_1|Testing ud_2
GT1|1|123|GUARANTOR^SAMPLE^B||1234 MAIN ST^D^HORSHAM^PA^19044|6565412345|5555550100|20060705|M|E|P|541231457 
IN1|1||AARP|AARP|ADDR|3333333333|3333333333|||||||||GUARANTOR^SAMPLE^B|PA|20060705|1234 MAIN ST^D^HORSHAM^PA^19044|||1||||||||||||||23234234|.00||||||M|1234 EMPLOYER ADDRESS^^HORSHAM^PA^19044|||||123
";

			agentInfo.Options["Use_Case_Xref"] = NGValue_No;
			//run agent to exercise code
			try
			{
				RunAgent();

				// ZCA will preempt an external Case lookup in Case_XRef by Ptn/Svc
				Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
				// After the first run, ZPC-1 is expected in case_ud1 and ZPC-2 in case_ud2.
				Assert.That("Testing ud_1" == DBHelpers.GetCaseCustomFields("case_ud1"));
				Assert.That("Testing ud_2" == DBHelpers.GetCaseCustomFields("case_ud2"));

				// The fixed GUID is replaced with the ID of the case that getCaseId finds for this
				// test's given name, so the second message targets the case left by the first run.
				message = @"
MSH|^~\&|ADT1|MCM|LABADT|MCM|198808181126|SECURITY|ADT^Z01|MSG00001­|P|2.3.1
EVN|Z01|198808181123
PID||35814|000000044367|444555|<LastName>^Run_ADTZ01_withCustomSegment||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
ZCA|<caseId>|2343|pt|ocCode|123|1|ocuurState|200801011030|desc|Good|state|20071030|1
ZPC|Testing ud_2|Testing ud_1
GT1|1|123|GUARANTOR^SAMPLE^B||1234 MAIN ST^D^HORSHAM^PA^19044|6565412345|5555550100|20060705|M|E|P|541231457 
IN1|1||AARP|AARP|ADDR|3333333333|3333333333|||||||||GUARANTOR^SAMPLE^B|PA|20060705|1234 MAIN ST^D^HORSHAM^PA^19044|||1||||||||||||||23234234|.00||||||M|1234 EMPLOYER ADDRESS^^HORSHAM^PA^19044|||||123
".Replace("<caseId>", DBHelpers.getCaseId("Run_ADTZ01_withCustomSegment").ToString());

				RunAgent();

				// ZCA will preempt an external Case lookup in Case_XRef by Ptn/Svc
				Assert.That(agentInfo.AgentMetrics.SuccessCount == 2);
				// The swapped expectations show that the second run overwrote the values already
				// stored, rather than keeping the first ones.
				Assert.That("Testing ud_2" == DBHelpers.GetCaseCustomFields("case_ud1"));
				Assert.That("Testing ud_1" == DBHelpers.GetCaseCustomFields("case_ud2"));
			}
			finally
			{
				// Runs even when an assertion fails, so a later run of this test does not find the
				// old values.
				DBHelpers.DeleteCaseCustomFields();
			}
		}

		/// <summary>
		/// Imports one A60 message with a single IAM segment twice, and the second, identical run
		/// must also succeed.
		/// </summary>
		[Test]
		public void Run_ADTA60()
		{
			this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			// The PID puts the <LastName> token in PID-2, in PID-3 and in the family-name slot of
			// PID-5, with Adrien as the given name.
			message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3
EVN|A60|20000703074051
PID|1|<LastName>|<LastName>||<LastName>^Adrien^J||198901290000|M|||100 Sample St^^Port Angeles^WA^98363
PV1|1|O|1||||Intrf_UnitTests_1234^Sample RN CLSW^Dana|||||||||||||||||||||||||||||||||||||20061220|20061220||125|125
IAM|1|1|675^IOXAGLATE SODIUM^local|SV^^HL70128|rash on back~hive|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|JDOE^Doe^Jamie^^^MD
";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}

		/// <summary>
		/// Imports an A04 that carries one AL1 allergy, then counts the patient_allergy rows it
		/// produced for that patient.
		/// </summary>
		[Test]
		public void Run_ADTA04_Allergy_Medication()
		{
			this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044358|444555|<LastName>^Run_ADTA04_Allergy_Medication||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||20000621|||123|123
AL1|1|2|10007^EarSol-HC|Really servere|urticaria (hives)|20050415
";

			agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
			agentInfo.Options["practice_Id"] = new NGValue("0001");
			agentInfo.Options["Enterprise_Id"] = new NGValue("00001");

			// The AL1 segment is in this list, and its text 'Really servere' is the comment the
			// query below filters on.
			ArrayList msgSegments = new ArrayList()
				{
					"AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1",	"PR1", "GT1"
				};

			agentInfo.Options["ADTA04"] = new NGValue(msgSegments);

			agentInfo.Options["External_System_Name"] = NGValue_Helpers_externalSystemName;
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// Finds the person by the given name and last name that the PID segment carries.
			Guid patientId = DBHelpers.GetPersonIdFromName("Run_ADTA04_Allergy_Medication", Helpers.LastName);

			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// Counts this person's rows where the comment equals the AL1 text, allergy_id is
				// one of the two listed values and the type is 'Base Ingredient' with type ID 1.
				// The single AL1 code 10007 is expected to produce two such rows.
				int count = (int)
					dbClient.ExecuteScalar(
						"SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personId and allergy_comment ='Really servere' and allergy_id in ('2147', 7404) and allergy_type ='Base Ingredient' and allergy_type_id=1",
						new SmartParam("@personId", patientId.ToString()));
				Assert.AreEqual(2, count);
			}
		}

		/// <summary>
		/// Differs from the A60 medication test only in the IAM segment, which has DA in IAM-2 and
		/// code 900028. The message is expected to land in the holding tank, and successes are not
		/// checked.
		/// </summary>
		[Test]
		public void Run_ADTA60_Send_InvalidAllergy_to_HoldingTank()
		{
			this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3
EVN|A60|20000703074051
PID|1|000000863987|000000863987||Smith^Adrien^J||198901290000|M|||100 Sample St^^Port Angeles^WA^98363
PV1|1|O|1||||Intrf_UnitTests_1234^Sample RN CLSW^Dana|2||||||||||||||||||||||||||||||||||||20061220|20061220||125|125
IAM|1|DA|900028^Penicillins^local|SV^^HL70128|rash on back|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|JDOE^Doe^Jamie^^^MD
";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);

		}

		/// <summary>
		/// Same patient and visit as the holding-tank test, but IAM-2 is 2 and the code is 10007,
		/// the same code the A04 AL1 test uses.
		/// </summary>
		[Test]
		public void Run_ADTA60_Send_Allergy_Medication()
		{ 
			this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3
EVN|A60|20000703074051
PID|1|000000863987|000000863987||Smith^Adrien^J||198901290000|M|||100 Sample St^^Port Angeles^WA^98363
PV1|1|O|1||||Intrf_UnitTests_1234^Sample RN CLSW^Dana|2||||||||||||||||||||||||||||||||||||20061220|20061220||125|125
IAM|1|2|10007^EarSol-HC|SV^^HL70128|rash on back|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|JDOE^Doe^Jamie^^^MD
";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			// The arguments follow the PID name Smith^Adrien, with the given name first.
			Guid patientId = DBHelpers.GetPersonIdFromName("Adrien", "Smith");

			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// This is the same two-row check as the A04 test but without the comment filter,
				// because the IAM segment carries no matching text.
				int count = (int)
					dbClient.ExecuteScalar(
						"SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personId  and allergy_id in ('2147', 7404) and allergy_type ='Base Ingredient' and allergy_type_id=1",
						new SmartParam("@personId", patientId.ToString()));
				Assert.AreEqual(2, count);
			}
		}

		/// <summary>
		/// IAM-2 is 1 and code 118 is itself the allergy_id counted below, so exactly one row is
		/// expected instead of two.
		/// </summary>
		[Test]
		public void Run_ADTA60_Send_Allergy_Ingredient()
		{
			this.agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20060912074051||ADT^A60|4354|T|2.3
EVN|A60|20000703074051
PID|1|000000863987|000000863987||Smith^Adrien^J||198901290000|M|||100 Sample St^^Port Angeles^WA^98363
PV1|1|O|1||||Intrf_UnitTests_1234^Sample RN CLSW^Dana|2||||||||||||||||||||||||||||||||||||20061220|20061220||125|125
IAM|1|1|118^CHOLERA VACCINE(WC-RBS-KILLED)|SV^^HL70128|rash on back|A^^HL70323|||AL^^HL70436| 01^Penicillins,Cephalosporins^NDDF DAC|20080127||20080131|Smith^John|^Husband||C^^HL70438|JDOE^Doe^Jamie^^^MD
";

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

			Guid patientId = DBHelpers.GetPersonIdFromName("Adrien", "Smith");

			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				int count = (int)
					dbClient.ExecuteScalar(
						"SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personId  and allergy_id =118 and allergy_type ='Base Ingredient' and allergy_type_id=1",
						new SmartParam("@personId", patientId.ToString()));
				Assert.AreEqual(1, count);
			}
		}
	}
}
