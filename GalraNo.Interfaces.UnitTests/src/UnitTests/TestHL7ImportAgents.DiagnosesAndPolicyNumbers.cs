/*
 * Runs HL7 import agents end to end against the database and checks the outcome. Each test loads
 * an existing agent through Helpers, sets options on agentInfo, and builds an HL7 message whose
 * placeholders it fills in. It then calls RunAgent and checks the AgentMetrics counters, the
 * acknowledgment text, or rows read back through DBHelpers and direct SQL. The tests share the
 * instance fields agentInfo, message, xref and ackMessage, so each test must assign agentInfo and
 * message before calling RunAgent. The tests cover diagnosis counts from charge messages,
 * documents sent to locked encounters, one encounter id sent for two patients, a rejected
 * demographic message, policy number updates between insured and dependent, and patient matching
 * when a person has an empty GUID id.
 */
using System;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		/// <summary>
		/// Sends four DFT^P03 charge messages that share one random base id. Transaction ids
		/// itemId+"1" and itemId+"2" are each sent first with FT1 type CG and later again with type
		/// DT. SuccessCount grows by one with each RunAgent call on the same agentInfo, so the
		/// expected counts run 1, 2, 3, 4.
		/// </summary>
		[Test]
		public void Run_DFT_P03_Diagnoses()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
			// Practice_Id is taken from the base class value NGValue_0002 before the agent runs.
			agentInfo.Options["Practice_Id"] = this.NGValue_0002;
			// Keeps the agent's cross-reference manager so the encounters the agent creates can be
			// found later from the FT1 transaction ids.
			xref = agentInfo.CrossReferenceManager;
			Helpers.SetPrimaryMatchId(agentInfo);

			//Provide an Item id which is more unique so that it wont clash with other ids.For Ex: The id is like 12 and this may be generated for another agent
			var itemId = new Random().Next(9999).ToString();

			// The FT1 diagnosis field repeats six codes separated by "~" (622.1, 616.10, 634.1,
			// 634.2, 634.3, 634.4), which is the count of 6 asserted below.
			this.message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20131025||||||
FT1||<DFTTransactionId>1||201310251327^201310251327|201310251327|CG|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~36|36|2400|||99244|
";
			this.message = this.message.Replace("<DFTTransactionId>", itemId);
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1,
					string.Format("Expect success count is 1, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));

			// Maps the external transaction id to the internal encounter id through the Encounter
			// cross-reference. That value is then turned into an encounter id by its EMR unique id
			// before the diagnoses are counted.
			NGValue encId = xref.FindInternalID(itemId + "1", CrossReferenceManager.CrossReferenceType.Encounter);
			var encounterId = DBHelpers.GetEncounterIdByEmrUniqId(encId.ToString());
			var actualEncDiagCount = DBHelpers.GetEncDiagsCount(encounterId.ToString());

			// One encounter diagnosis is expected for each "~" repetition in the first message.
			Assert.IsTrue(actualEncDiagCount.Equals(6), string.Format("Expect diagnoses count on encounter is 6 and actual count is {0}", actualEncDiagCount));

			// Second charge uses suffix 2, PV1 date 20131030 and only two diagnosis codes, so it
			// must produce a separate encounter with its own diagnosis list.
			this.message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20131030||||||
FT1||<DFTTransactionId>2||201310251327^201310251327|201310251327|CG|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|
";
			this.message = this.message.Replace("<DFTTransactionId>", itemId);
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2,
					string.Format("Expect success count is 2, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));

			// Looks up the second transaction's encounter separately, so the count of 2 shows that
			// the six diagnoses of the first encounter were not carried over.
			NGValue encId1 = xref.FindInternalID(itemId + "2", CrossReferenceManager.CrossReferenceType.Encounter);
			var encounterId1 = DBHelpers.GetEncounterIdByEmrUniqId(encId1.ToString());
			var actualEncDiag1Count = DBHelpers.GetEncDiagsCount(encounterId1.ToString());

			Assert.IsTrue(actualEncDiag1Count.Equals(2), string.Format("Expect diagnoses count on encounter is 2 and actual count is {0}", actualEncDiag1Count));

			// Repeats the first message with FT1 transaction type DT instead of CG. Only the
			// success counter is checked for it.
			this.message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20131025||||||
FT1||<DFTTransactionId>1||201310251327^201310251327|201310251327|DT|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~36|36|2400|||99244|
";
			this.message = this.message.Replace("<DFTTransactionId>", itemId);
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 3,
					string.Format("Expect success count is 3, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));

			// Repeats the second message with transaction type DT. A fourth success is expected.
			this.message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20131030||||||
FT1||<DFTTransactionId>2||201310251327^201310251327|201310251327|DT|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|
";
			this.message = this.message.Replace("<DFTTransactionId>", itemId);
			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 4,
					string.Format("Expect success count is 4, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));
		}

		/// <summary>
		/// Sends one ORU result for a new patient whose new encounter's id is placed in PV1-19. The
		/// first run must store the document on that encounter (enc_id). The encounter is then
		/// locked and the same message is sent again. This time the document is expected to be
		/// linked through parent_enc_id to the locked encounter.
		/// </summary>
		[Test]
		public void ORU_Should_Use_Addendum_Encounter()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

			// Uses a regular string with \r\n between segments, so the MSH encoding characters
			// need "\\&".
			this.message = "MSH|^~\\&|NIST Test Lab APP|NIST Lab Facility|GalraNo|GalraNo Facility|20110531140551||ORU^R01^ORU_R01|NIST-LRI-NG-001.00|T|2.5.1\r\n" +
						   "PID|1||<LastName>||<LastName>^ORU_Should_Use_Addendum_Encounter^A^JR^^^L||<DOB>|M||2106-3^White^HL70005^CAUC^Caucasian^L\r\n" +
						   "PV1|1||||||||||||||||||<EncId>||||||||||||||||||||\r\n" +
						   "OBR|1|||10185^MYOSITIS ASSESSR PLUS JO-1 AUTOANTIBODIES|||201310281405||||||||||||||||||F|||\r\n" +
						   "OBX|1|TX|30341-2^Erythrocyte sedimentation rate^LN||10|mm/h^millimeter per hour^UCUM|0 to 17|N|||F|||20110331140551\r\n";

			var personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ORU_Should_Use_Addendum_Encounter");
			var encId = DBHelpers.AddEncounter(agentInfo, personID, false);

			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			// The encounter's id goes into PV1-19, and this option names it as "Encounter GUID".
			// The enc_id check below confirms that the document landed on exactly that encounter.
			agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue("Encounter GUID");

			message = message.Replace("<EncId>", encId.ToString());

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			using (var db = agentInfo.CreateDBClient())
			{
				// Counts documents whose enc_id is the test encounter. The parameterized scalar
				// comes back as COUNT(*) and is cast to int.
				var documentCount = (int)db.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE enc_id = @encounterId", new SmartParam("@encounterId", encId));

				Assert.AreEqual(1, documentCount, string.Format("Expect success count is 1, actual count is {0}", documentCount));
			}

			// Locking between runs is what changes the expected result. After this, the same
			// message must not be counted on enc_id but on parent_enc_id.
			DBHelpers.LockEncounter(encId);

			// The message is unchanged, so the identical result is sent a second time.
			RunAgent();

			// Cumulative counter: the first run plus this one gives 2.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
			using (var db = agentInfo.CreateDBClient())
			{
				// The second document is found through parent_enc_id, not enc_id, which confirms
				// that it was linked under the locked encounter.
				var documentCount = (int)db.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE parent_enc_id = @encounterId", new SmartParam("@encounterId", encId));

				Assert.AreEqual(1, documentCount, string.Format("Expect success count is 1, actual count is {0}", documentCount));
			}
		}

		/// <summary>
		/// First stores a result for patient one on that patient's encounter and locks it. Then a
		/// second patient is created, and a result for that patient is sent carrying the same
		/// encounter id. The second message is expected to go to the holding tank: SuccessCount
		/// stays at 1 and HoldingTankCount becomes 1.
		/// </summary>
		[Test]
		public void VerifyHandlingOfSameEncounterIdSentForDifferentPatients()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

			this.message = @"MSH|^~\&|NIST Test Lab APP|NIST Lab Facility|GalraNo|GalraNo Facility|20110531140551||ORU^R01^ORU_R01|NIST-LRI-NG-001.00|T|2.5.1
PID|1||<LastName>||<LastName>^Same_Encounter_Patient_One^A^JR^^^L||<DOB>|M||2106-3^White^HL70005^CAUC^Caucasian^L
PV1|1||||||||||||||||||<EncId>||||||||||||||||||||
OBR|1|||10185^MYOSITIS ASSESSR PLUS JO-1 AUTOANTIBODIES|||201310281405||||||||||||||||||F|||
OBX|1|TX|30341-2^Erythrocyte sedimentation rate^LN||10|mm/h^millimeter per hour^UCUM|0 to 17|N|||F|||20110331140551
";

			var person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Same_Encounter_Patient_One");
			var encounter_id = DBHelpers.AddEncounter(agentInfo, person_id, false);

			agentInfo.Options["practice_Id"] = new NGValue("0002");
			agentInfo.Options["Enterprise_Id"] = new NGValue("00001");
			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["Link_Document_To_Order"] = this.NGValue_Yes;
			// The encounter id sent in PV1-19 is resolved as an encounter GUID, as in the test
			// above.
			agentInfo.Options["PV1_19_Encounter_Xref"] = new NGValue("Encounter GUID");

			message = message.Replace("<EncId>", encounter_id.ToString());

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			using (var db = agentInfo.CreateDBClient())
			{
				var documentCount = (int)db.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE enc_id = @encounterId", new SmartParam("@encounterId", encounter_id));

				Assert.AreEqual(1, documentCount, string.Format("Expect success count is 1, actual count is {0}", documentCount));
			}

			// Locks patient one's encounter before the second patient's message refers to it.
			DBHelpers.LockEncounter(encounter_id);

			// This first name matches the PID name in the next message, so patient two exists when
			// the message arrives.
			person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Same_Encounter_Patient_Two");

			this.message = @"MSH|^~\&|NIST Test Lab APP|NIST Lab Facility|GalraNo|GalraNo Facility|20110531140551||ORU^R01^ORU_R01|NIST-LRI-NG-001.00|T|2.5.1
PID|1||<LastName>||<LastName>^Same_Encounter_Patient_Two^A^JR^^^L||<DOB>|M||2106-3^White^HL70005^CAUC^Caucasian^L
PV1|1||||||||||||||||||<EncId>||||||||||||||||||||
OBR|1|||10185^MYOSITIS ASSESSR PLUS JO-1 AUTOANTIBODIES|||201310281405||||||||||||||||||F|||
OBX|1|TX|30341-2^Erythrocyte sedimentation rate^LN||10|mm/h^millimeter per hour^UCUM|0 to 17|N|||F|||20110331140551
";
			// Puts patient one's encounter id into patient two's message, which is the conflict
			// this test checks.
			message = message.Replace("<EncId>", encounter_id.ToString());

			RunAgent();

			// Still 1 because the second message did not succeed; it was counted in
			// HoldingTankCount instead.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
		}

		/// <summary>
		/// Sends an ADT^A08 that has MSH, EVN, NK1 and PV1 segments but no PID. The message must
		/// fail, and the acknowledgment must reject it with MSA code AR and echo the control id
		/// 1223664549 from MSH-10.
		/// </summary>
		[Test]
		public void Run_InvalidMessage_SendArc()
		{
			agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3
EVN|A08|20081010
NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@mail.example|5553332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888
PV1|1|O|1||||<Provider>|||UDF1||||||||NP|<LastName>1~965|||||||||||||||||||||||||200810100000|20081009
";
			DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ADT_InvalidMessage");

			RunAgent();

			Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
			// ackMessage is checked for the reject code followed by the original message control
			// id.
			Assert.IsTrue(this.ackMessage.Contains("MSA|AR|1223664549"));
		}

		/// <summary>
		/// Policy numbers with Use_PolicyNbr_Match_PersonPayer set to Yes. The insured has
		/// insurance with a known payer GUID, and the dependent holds patient policy number
		/// "3521-01". The first run, with dependent updates off, sends "3521-xx". The second run
		/// turns dependent updates on and sends "3521-20x". The finally block removes every patient
		/// with the test last name, even when an assertion fails.
		/// </summary>
		[Test]
		public void Run_UpdateInsuredPolNum_OverridePolicy_Yes()
		{
			agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
			agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
			agentInfo.Options["Update_PolicyNbr_Using_Dependent_Info"] = NGValue_No;

			Guid insuredPersonId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "InsuredPerson");
			Guid dependentPersonId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "dependentPerson");
			// Insurance belongs to the insured person, and the payer GUID matches the one used for
			// the dependent's patient policy number row below.
			Guid dependentInsuranceId = DBHelpers.AddInsurance(agentInfo, insuredPersonId, Guid.Empty, "1", "07920765-3F25-4FE4-8C65-50F9ECAA77A9", "Blue Cross Of California");
			DBHelpers.AddRelationship(agentInfo, insuredPersonId, dependentPersonId, "SPS", "N");
			// Seeds the dependent's patient policy number "3521-01" for the insured's insurance.
			// The assertions compare against this value.
			DBHelpers.AddPersonPayersPatPolNbrs(agentInfo, dependentPersonId, insuredPersonId, new Guid("07920765-3F25-4FE4-8C65-50F9ECAA77A9"), dependentInsuranceId, "3521-01");

			this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140110125328.528-0800||ADT^A31^ADT_A01|1024605858|P|2.3
EVN|A31|20140110
PID|1||454|454|<LastName>^dependentPerson^Middle||19980101|M|||123 Test Street^^Philadelphia^42^19104^^^^PHILADELPHIA||5552253365|||||||||||||||||N
PV1|1|O
IN1|1||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902||5555236999||||||||GP|<LastName>^InsuredPerson|SPS|19650101|2356 Test Lane Drive^^Philadelphia^42^19104|||1||||||||||||||<Policy_Number>|0||||||M
IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||4045558965
";
			// The same IN1 message is used in both runs; only the policy number put into it
			// changes.
			message = message.Replace("<Policy_Number>", "3521-xx");

			try
			{
				RunAgent();

				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
				var insuredPersonInfo = DBHelpers.GetPersonPayerPolicyInfo("InsuredPerson");
				// After the first run, the insured's policy_nbr is expected as "35211", while the
				// dependent's patient policy number takes the sent "3521-xx".
				Assert.That(insuredPersonInfo[0]["policy_nbr"].ToString() == "35211");
				Assert.That(DBHelpers.GetPersonPayerPolNbrPatInfo(dependentPersonId) == "3521-xx");

				message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140110125328.528-0800||ADT^A31^ADT_A01|1024605858|P|2.3
EVN|A31|20140110
PID|1||454|454|<LastName>^dependentPerson^Middle||19980101|M|||123 Test Street^^Philadelphia^42^19104^^^^PHILADELPHIA||5552253365|||||||||||||||||N
PV1|1|O
IN1|1||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902||5555236999||||||||GP|<LastName>^InsuredPerson|SPS|19650101|2356 Test Lane Drive^^Philadelphia^42^19104|||1||||||||||||||<Policy_Number>|0||||||M
IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||4045558965
".Replace("<Policy_Number>", "3521-20x");
				// With dependent updates turned on, the second message must replace the policy on
				// the existing insured row rather than add one. Count stays 1, and both insured
				// and dependent read "3521-20x".
				agentInfo.Options["Update_PolicyNbr_Using_Dependent_Info"] = NGValue_Yes;
				RunAgent();
				insuredPersonInfo = DBHelpers.GetPersonPayerPolicyInfo("InsuredPerson");
				Assert.That(insuredPersonInfo.Count == 1);
				Assert.That(insuredPersonInfo[0]["policy_nbr"].ToString() == "3521-20x");
				Assert.That(DBHelpers.GetPersonPayerPolNbrPatInfo(dependentPersonId) == "3521-20x");
			}
			finally
			{
				// Cleanup by last name removes both persons created in this test.
				DBHelpers.RemovePatient(Helpers.LastName);
			}
		}

		/// <summary>
		/// Same flow as the Yes test, but with policy-number matching of person payers off. The IN1
		/// payer name also differs from the stored insurance. Here the insured's policy_nbr follows
		/// each sent value ("3521-xx", then "3521-20x"). The dependent's patient policy number
		/// stays "3521-01" through both runs, even after Update_PolicyNbr_Using_Dependent_Info is
		/// turned on.
		/// </summary>
		[Test]
		public void Run_UpdateInsuredPolNum_OverridePolicy_No()
		{
			agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
			agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_No;
			agentInfo.Options["Update_PolicyNbr_Using_Dependent_Info"] = NGValue_No;

			Guid insuredPersonId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "InsuredPerson");
			Guid dependentPersonId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "dependentPerson");
			Guid dependentInsuranceId = DBHelpers.AddInsurance(agentInfo, insuredPersonId, Guid.Empty, "1", "4BE2F42A-28F2-4877-8AF2-7246A5385563", "Medicare Part B Professional");
			DBHelpers.AddRelationship(agentInfo, insuredPersonId, dependentPersonId, "SPS", "N");
			DBHelpers.AddPersonPayersPatPolNbrs(agentInfo, dependentPersonId, insuredPersonId, new Guid("4BE2F42A-28F2-4877-8AF2-7246A5385563"), dependentInsuranceId, "3521-01");

			this.message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140110125328.528-0800||ADT^A31^ADT_A01|1024605858|P|2.3
EVN|A31|20140110
PID|1||454|454|<LastName>^dependentPerson^Middle||19980101|M|||123 Test Street^^Philadelphia^42^19104^^^^PHILADELPHIA||5552253365|||||||||||||||||N
PV1|1|O
IN1|1||01|BC & BS OF TEXAS|4455 Rodeo Drive^^Beverly Hills^CA^91902||5555236999||||||||GP|<LastName>^InsuredPerson|SPS|19650101|2356 Test Lane Drive^^Philadelphia^42^19104|||1||||||||||||||<Policy_Number>|0||||||M
IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||4045558965
";
			message = message.Replace("<Policy_Number>", "3521-xx");

			try
			{
				RunAgent();

				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
				var insuredPersonInfo = DBHelpers.GetPersonPayerPolicyInfo("InsuredPerson");
				Assert.That(insuredPersonInfo[0]["policy_nbr"].ToString() == "3521-xx");
				// The dependent keeps the seeded "3521-01", unlike the Yes test, where it took the
				// sent value.
				Assert.That(DBHelpers.GetPersonPayerPolNbrPatInfo(dependentPersonId) == "3521-01");

				message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140110125328.528-0800||ADT^A31^ADT_A01|1024605858|P|2.3
EVN|A31|20140110
PID|1||454|454|<LastName>^dependentPerson^Middle||19980101|M|||123 Test Street^^Philadelphia^42^19104^^^^PHILADELPHIA||5552253365|||||||||||||||||N
PV1|1|O
IN1|1||01|BC & BS OF TEXAS|4455 Rodeo Drive^^Beverly Hills^CA^91902||5555236999||||||||GP|<LastName>^InsuredPerson|SPS|19650101|2356 Test Lane Drive^^Philadelphia^42^19104|||1||||||||||||||<Policy_Number>|0||||||M
IN2|||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||4045558965
".Replace("<Policy_Number>", "3521-20x");
				agentInfo.Options["Update_PolicyNbr_Using_Dependent_Info"] = NGValue_Yes;
				RunAgent();
				insuredPersonInfo = DBHelpers.GetPersonPayerPolicyInfo("InsuredPerson");
				// Still exactly one policy row for the insured after the second run.
				Assert.That(insuredPersonInfo.Count == 1);
				Assert.That(insuredPersonInfo[0]["policy_nbr"].ToString() == "3521-20x");
				Assert.That(DBHelpers.GetPersonPayerPolNbrPatInfo(dependentPersonId) == "3521-01");
			}
			finally
			{
				DBHelpers.RemovePatient(Helpers.LastName);
			}
		}

		/// <summary>
		/// Sends a document ORU whose PID-3 holds the real patient's person number, while a second
		/// person with the same last name has person_id set to Guid.Empty. Patient matching is
		/// limited to PID3. The result must succeed without going to the holding tank, meaning it
		/// resolved to the real patient and not to the empty-GUID person.
		/// </summary>
		[Test]
		public void Run_Document_ORU_Should_Not_Match_EmptyGuidPerson()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
			message = @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|<PatientNumber>||<LastName>^Run_Document_ORU_EmptyGuidPerson^E||<DOB>|F|||120 Sample Ave^^Middletown^NY^10940|||||||1236086|333445555|||||||||||N
PV1|1|||||||^DOE MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
ORC|RE||250502||||^^^200607051455^^R||200607051454|||^ROE MD^JOHN||||FIN
OBR||250502|250502|72158^Test ExtVisit Id^^MRISN^MRI SPINE|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|F||^^^200607051455^^R|||||PH146A2VHM4T^SAMPLE^ALEX||^JROE|PH146A2VHM4T^ASAMP
NTE|2||Test Performed at:GalraNo
OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Sample Road, Middletown, PA 19151~ .                  Phone (555) 303-5555      Fax: (555) 700-5055~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F
";
			var personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Document_ORU_Should_Not_MatchEmptyGuidPerson");
			// Gives the real patient an encounter, so the result has one to attach to.
			DBHelpers.AddEncounter(agentInfo, personId);

			// Create new person that has no person_id value
			var emptyPersonId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "EmptyGuidPerson");
			// Forces this person's id to Guid.Empty after creation; the test checks that matching
			// skips this row.
			DBHelpers.UpdatePersonId(agentInfo, emptyPersonId, Guid.Empty);

			// Save a document, this will be used to update the Result file message control id. This ensures
			// we know we've received a new result.
			var mci = DBHelpers.SaveDocumentAsBlob("1");

			// Set options to ID on patient number.
			agentInfo.Options["IDSettings"] = new NGValue();
			// IDSettings is reset first. The Patient item set up through index 0 is then
			// serialized back as the entire IDSettings value.
			var idcPatientMatching = new IDCollection(agentInfo.Options)
			{
				new IDItem(IDType.Patient)
			};
			// PID3 becomes the only primary match location, and secondary matching is off.
			idcPatientMatching[0].Match = true;
			idcPatientMatching[0].PrimaryMatch = true;
			idcPatientMatching[0].SecondaryMatch = false;
			idcPatientMatching[0].MsgLocation = "PID3";
			agentInfo.Options["IDSettings"] = new NGValue(idcPatientMatching.SerializeThis());
			// Turns off the other patient-matching paths, so only the PID3 id decides which person
			// gets the document.
			agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("No");
			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("No");
			agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = new NGValue("No");
			// PID-3 receives the real patient's person number, the value the PID3 match is meant
			// to find.
			var personNumber = DBHelpers.FindPersonNumber(personId);
			this.message = this.message.Replace("<PatientNumber>", personNumber);

			try
			{
				RunAgent();

				// Save the document again to get the Result file message control id
				DBHelpers.SaveDocumentAsBlob(mci);

				// Zero held and one success together show that the document resolved to exactly
				// one patient.
				Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			}
			finally
			{
				DBHelpers.RemovePatient(Helpers.LastName);
			}
		}
	}
}
