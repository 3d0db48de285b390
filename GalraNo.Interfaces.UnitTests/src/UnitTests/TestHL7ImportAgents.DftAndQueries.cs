/*
 * Tests for HL7 import agents that post charges (DFT^P03), answer demographic queries (QRY^Q01 and
 * QBP^Q22) and import an MDM^T02 document. Each test loads a preset agent with
 * Helpers.InitExistingAgent and adjusts its Options. It then writes HL7 text into the shared
 * message field, calls RunAgent and checks the agentInfo.AgentMetrics counters. The
 * patient-matching tests first store a serialized IDCollection in the IDSettings option and create
 * a patient with DBHelpers.AddPatient, so the message can carry that patient's identifier. Tests
 * that send several messages expect the counters of one agentInfo to add up across RunAgent calls,
 * and the two query tests assert only when the agent's database is SQL Server.
 */
using System;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.AgentsConfigUpgrade;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaHoldingTank;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		/// <summary>
		/// Checks that a charge message is matched to an existing patient by OtherIdNumber, read
		/// from PID-3, and is counted as one success.
		/// </summary>
		[Test]
		public void Run_DFT_Match_On_OtherID()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
			agentInfo.Options["Practice_Id"] = NGValue_0002;
			agentInfo.Options["Add_Charges_to_holding_tank"] = NGValue_Bool_True;
			// IDSettings is emptied before the IDCollection is built from these options, so the
			// single IDItem added below is the one reached as id[0], as long as the constructor
			// loads nothing from the empty value.
			agentInfo.Options["IDSettings"] = NGValue_Empty;
			IDCollection id = new IDCollection(agentInfo.Options) { new IDItem(IDType.OtherIdNumber) };
			// Match and PrimaryMatch make this ID the key for finding the patient. MsgLocation
			// "PID3" names the third PID field, which in the template below is where
			// <PatientNumber> sits (PID|1||<PatientNumber>).
			id[0].Match = true;
			id[0].PrimaryMatch = true;
			id[0].MsgLocation = "PID3";

			// The agent sees the configured collection only through this serialized IDSettings
			// option.
			agentInfo.Options["IDSettings"] = new NGValue(id.SerializeThis());
			// The new patient is reloaded through PersonCollection so the test can read its
			// OtherIdNumber and put it into the message.
			Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ChargeOtherIDMatch", false);
			GalraNo.Interfaces.DataModel.PersonCollection pc = new GalraNo.Interfaces.DataModel.PersonCollection(pid, agentInfo);
			GalraNo.Interfaces.DataModel.Person pi = pc[0];
			message = string.Format(@"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1||<PatientNumber>||<LastName>^DFT_P03_NO_CHARGE_ID||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234||||||||||||||||||||||||||||||||||||20101125||||||
FT1||||201011251327^201011251327|201011251327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4
IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>
");
			// Only <PatientNumber> is replaced in this method; <LastName> and <DOB> are left in
			// the text as written when RunAgent is called.
			message = message.Replace(@"<PatientNumber>", pi.OtherIdNumber);
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
		}

		/// <summary>
		/// Same flow as the OtherIdNumber test, but the primary match key is PersonNbr, so PID-3
		/// carries the patient's PersonNbr.
		/// </summary>
		[Test]
		public void Run_DFT_Match_On_PersonNbr()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
			agentInfo.Options["Practice_Id"] = NGValue_0002;
			agentInfo.Options["Add_Charges_to_holding_tank"] = NGValue_Bool_True;
			agentInfo.Options["IDSettings"] = NGValue_Empty;

			IDCollection id = new IDCollection(agentInfo.Options) { new IDItem(IDType.PersonNbr) };
			id[0].Match = true;
			id[0].PrimaryMatch = true;
			id[0].MsgLocation = "PID3";

			agentInfo.Options["IDSettings"] = new NGValue(id.SerializeThis());
			Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ChargePersonNbrMatch", false);
			GalraNo.Interfaces.DataModel.PersonCollection pc = new GalraNo.Interfaces.DataModel.PersonCollection(pid, agentInfo);
			GalraNo.Interfaces.DataModel.Person pi = pc[0];
			message = string.Format(@"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1||<PatientNumber>||<LastName>^DFT_P03_NO_CHARGE_ID||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234||||||||||||||||||||||||||||||||||||20101125||||||
FT1||||201011251327^201011251327|201011251327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4
IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>
");
			// Putting pi.PersonNbr into PID-3 makes the message value and the configured PersonNbr
			// key refer to the same patient.
			message = message.Replace(@"<PatientNumber>", pi.PersonNbr);
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
		}

		/// <summary>
		/// Uses MedicalRecord as the only, primary key with SecondaryMatch off, and sends a fixed
		/// MRN without creating a patient. The result therefore depends on the rows already in the
		/// database that carry that MRN, and the test expects the message to be counted as one
		/// failure.
		/// </summary>
		[Test]
		public void Run_DFT_Fail_On_Multiple_MRN_Match()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
			agentInfo.Options["Practice_Id"] = NGValue_0002;
			agentInfo.Options["Add_Charges_to_holding_tank"] = NGValue_Bool_True;
			agentInfo.Options["IDSettings"] = NGValue_Empty;
			IDCollection id = new IDCollection(agentInfo.Options) { new IDItem(IDType.MedicalRecord) };
			id[0].Match = true;
			id[0].PrimaryMatch = true;
			id[0].SecondaryMatch = false;
			id[0].MsgLocation = "PID3";

			agentInfo.Options["IDSettings"] = new NGValue(id.SerializeThis());

			message = string.Format(@"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1||<PatientNumber>||<LastName>^DFT_P03_NO_CHARGE_ID||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234||||||||||||||||||||||||||||||||||||20101125||||||
FT1||||201011251327^201011251327|201011251327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4
IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>
");
			// The fixed value 000000000001 goes into PID-3, the MsgLocation configured above.
			message = message.Replace(@"<PatientNumber>", @"000000000001");
			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
		}

		/// <summary>
		/// Runs three charge messages through the agent set up for the HL7NewStorkImport DTL and
		/// expects the counters to build up: one success, then two successes, then one failure.
		/// </summary>
		[Test]
		public void Run_NewStork_DFT()
		{
			// dtl is set to a type name string before the agent is initialized.
			dtl = "GalraNo.Interfaces.DTL.HL7NewStorkImport";
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_NEWSTORK_CHARGEIMPORT_AGENT);
			agentInfo.Options["Practice_Id"] = NGValue_0002;
			// No patient is created in this test. The first message's FT1 carries the transaction
			// date as start^end and the transaction type CG.
			message = string.Format(@"
MSH|^~\&|COPATHPLUS||BILLING||20080207173100||DFT^P03|1003000000238694|P|2.2
EVN|P03|20080207173100
PID|||||<LastName>^ANN||19560525|F|||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^United States|||||||109139295|999-99-9999
PV1||||||||||||||||||IP|M2006-1439|BU|||||||||||||||||||^Sample Hospital
FT1|1||OR1070|201011250000^201011250000|201011251730|CG|99244|99244/Cytopathology Cellular Enhancement||1|||OR - OUTREACH^OR|||||IP|622.1|<Provider>|ext0010^FAIRLOW MD^FAIRLOW MD||M06-<LastName>
GT1|||<LastName>^ANN||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US
IN1|||2|BLUEPOINT||||||||||||<LastName>^ANN|SELF||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US|||1||||||||||||||ZFN0993K210900
");

			RunAgent();
			Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, "This test usually fails because someone from EPM side made db changes i.e. added a new column or changed logic. Expected agentInfo.AgentMetrics.SuccessCount == 1" +
				" after RunAgent() with the following message: " + Environment.NewLine + message);
			// Differs from the first message only in FT1: the transaction date is a single value
			// instead of start^end, and the transaction type is DT instead of CG. The test still
			// expects it to succeed.
			message = string.Format(@"
MSH|^~\&|COPATHPLUS||BILLING||20080207173100||DFT^P03|1003000000238694|P|2.2
EVN|P03|20080207173100
PID|||||<LastName>^ANN||19560525|F|||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^United States|||||||109139295|999-99-9999
PV1||||||||||||||||||IP|M2006-1439|BU|||||||||||||||||||^Sample Hospital
FT1|1||OR1070|201011250000|201011251730|DT|99244|99244/Cytopathology Cellular Enhancement||1|||OR - OUTREACH^OR|||||IP|622.1|<Provider>|ext0010^FAIRLOW MD^FAIRLOW MD||M06-<LastName>
GT1|||<LastName>^ANN||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US
IN1|||2|BLUEPOINT||||||||||||<LastName>^ANN|SELF||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US|||1||||||||||||||ZFN0993K210900
");
			RunAgent();
			// Expecting 2 rather than 1 shows that AgentMetrics is not reset between RunAgent
			// calls on the same agentInfo.
			Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount, "This test usually fails because someone from EPM side made db changes i.e. added a new column or changed logic. Expected agentInfo.AgentMetrics.SuccessCount == 2" +
				" after RunAgent() with the following message: " + Environment.NewLine + message); //将正常转换
			// Same text as the first message; only the provider placeholder is replaced below.
			message = string.Format(@"
MSH|^~\&|COPATHPLUS||BILLING||20080207173100||DFT^P03|1003000000238694|P|2.2
EVN|P03|20080207173100
PID|||||<LastName>^ANN||19560525|F|||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^United States|||||||109139295|999-99-9999
PV1||||||||||||||||||IP|M2006-1439|BU|||||||||||||||||||^Sample Hospital
FT1|1||OR1070|201011250000^201011250000|201011251730|CG|99244|99244/Cytopathology Cellular Enhancement||1|||OR - OUTREACH^OR|||||IP|622.1|<Provider>|ext0010^FAIRLOW MD^FAIRLOW MD||M06-<LastName>
GT1|||<LastName>^ANN||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US
IN1|||2|BLUEPOINT||||||||||||<LastName>^ANN|SELF||100 SAMPLE LANE^^SPRINGTOWN^NY^10000^US|||1||||||||||||||ZFN0993K210900
");
			// <Provider> is replaced only in this third message, with a name the test expects to
			// cause the single failure counted next.
			message = message.Replace(@"<Provider>", "NotExistProvider");
			RunAgent();
			Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount, "This test usually fails because someone from EPM side made db changes i.e. added a new column or changed logic. Expected agentInfo.AgentMetrics.FailedCount == 1" +
				" after ran RunAgent() with the following message: " + Environment.NewLine + message); //提供者应失败
		}

		/// <summary>
		/// Sends five QRY^Q01 queries and expects all five to count as successes, including the two
		/// marked as not found. A query that finds no patient is therefore still counted as a
		/// success.
		/// </summary>
		[Test]
		public void Run_Demo_query()
		{
			bool sqlServer = false;

			agentInfo = Helpers.InitExistingAgent(UNITTESTS_DEMOQUERY_AGENT);

			// The client is opened only to read its DBType and is disposed by the using block
			// right after. On any other database type the test runs no message and asserts
			// nothing.
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
				if (dbClient.DBType == DatabaseType.SqlServer)
					sqlServer = true;

			if (sqlServer)
			{
				// In a verbatim string each pair of double quotes becomes one, so each """" in the
				// source yields "" in the QRF field, the HL7 explicit null value.
				message = @"
MSH|^~\&|MEDITECH|MEDITECH|Rosetta|Rosetta|20011012||QRY^Q01|T_7784|P|2.3
QRD|20011012|R|I|T_7784|||5|QUERY|APN|MEDITECH||T
QRF|rosetta||||Sweet~""""~November~""""~""""~456789543~19761108~45 Sample Street~""""~""""~Springtown~PA~19000~5550100100~5550100101~M~S~White
";
				RunAgent();

				//测试通配符搜索
				message = @"
MSH|^~\&|MEDITECH|MEDITECH|Rosetta|Rosetta|20011012||QRY^Q01|T_7784|P|2.3
QRD|20011012|R|I|T_7784|||5|QUERY|APN|MEDITECH||T
QRF|rosetta||||%wee%~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""~""""
";
				// Runs the wildcard query, where %wee% stands in the QRF field that held Sweet in
				// the first query and every other field is the "" null.
				RunAgent();

				//测试LCM
				message = @"
MSH|^~\&|LCM|LABCORP|HL7HOST|KC900843|200404080716||QRY^Q01|KC90080404080716152|P|2.3
QRD|200404080716|R|I|KC90080404080716152|||1^RD|64|DEM|W||T
";
				// The LCM queries have no QRF segment. Their who-filter is QRD-8, which is 64 here
				// and sweetNovember in the next query.
				RunAgent();

				//不存在的ID    --未找到。
				message = @"
MSH|^~\&|LCM|LABCORP|HL7HOST|KC900843|200404080716||QRY^Q01|KC90080404080716152|P|2.3
QRD|200404080716|R|I|KC90080404080716152|||1^RD|sweetNovember|DEM|W||T
";
				RunAgent();

				//样本PAT启用信息     --未找到
				message = @"
MSH|^~\&|Rosetta||Billing System|Billing System|20000317||QRY^Q01|953310561|P|2.3
QRD|20000324111101|R|I|953310561|||1|135|DEM|BS||T
QRF|meditech|1|||relation|
";
				RunAgent();
				// Five RunAgent calls are made above, so five successes are expected.
				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 5);
			}
		}

		/// <summary>
		/// Sends four QBP^Q22 queries to the agent and expects four successes, including the MRN
		/// search marked as not found.
		/// </summary>
		[Test]
		public void Run_QBP_PDQQuery()
		{
			bool sqlServer = false;

			agentInfo = Helpers.InitExistingAgent(UNITTESTS_QBPQUERY_AGENT);
			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
				if (dbClient.DBType == DatabaseType.SqlServer)
					sqlServer = true;

			if (sqlServer)
			{
				// QPD-3 holds @field^value pairs joined by ~, and RCP|I|10^RD asks for an
				// immediate reply limited to 10 records.
				message = @"
MSH|^~\&|GalraNo||||20070615160301||QBP^Q22|7569||2.5||||||ASCII
QPD|Q22^Find Candidates|7569|@PID.5.1^Patient|||||^^^MPIService
RCP|I|10^RD
";
				RunAgent();

				//按MRN搜索 -未找到
				message = @"
MSH|^~\&|GalraNo||||20070615160301||QBP^Q22|7569||2.5||||||ASCII
QPD|Q22^Find Candidates|7569|@PID.3.1^90|||||^^^MPIService
RCP|I|10^RD
";
				RunAgent();

				//按名称搜索 -找到
				message = @"
MSH|^~\&|GalraNo||||20070615160301||QBP^Q22|7569||2.5||||||ASCII
QPD|Q22^Find Candidates|7569|@PID.5.1^Patient~@PID.5.2^First~@PID.8^M~@PID.7^20010101~@PID.19^542655541|||||^^^MPIService
RCP|I|10^RD
";
				// Puts five criteria in one QPD-3: family name, given name, sex, birth date and
				// PID-19.
				RunAgent();

				//与多个记录相匹配的搜索。选择返回数据的第一行。    --找到
				message = @"
MSH|^~\&|GalraNo||||20070615160301||QBP^Q22|7569||2.5||||||ASCII
QPD|Q22^Find Candidates|7569|@PID.5.1^XXXYYY123455993883|||||^^^MPIService
RCP|I|10^RD
";
				RunAgent();

				Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 4);
			}
		}

		/// <summary>
		/// Imports an MDM^T02 document whose OBX-5 holds an RTF report. The string
		/// Run_EPM_MDMT02_RTF, which is passed to DBHelpers.AddPatient below, also appears as the
		/// PID-5 given name.
		/// </summary>
		[Test]
		public void Run_EPM_RTF()
		{
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_EPM_DOCUMENT_FILE_IMPORT_AGENT);
			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

			// This literal is assigned directly rather than through string.Format, so the RTF
			// braces such as {\rtf1 stay as written instead of being read as format items, which
			// would throw a FormatException.
			message = @"MSH|^~\&|PROSOLV|OHVC|GALRANO|OHVC|200610301330||MDM^T02|PS1-20061030133053|P|2.3
EVN|T02|200610301330
PID||<LastName>X74|<LastName>X74||<LastName>^Run_EPM_MDMT02_RTF||19500101|F|||||||||||
PV1|||1||||1^Ortman^Lena^||||||||||Ortman, Lena
TXA|1|DI|TX|200610260939||200610301330|||^Ortman^Lena^|||PS2-20061030133053|||0939-191768||F|||||Lena Ortman MD, FACC^200610301330
OBX|1|TX|^Adult Echo^||{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f4\fmodern\fprq1 Times New Roman;}{\f8\fmodern\fprq1 Courier New;}}\f4\fs20\margl360\margr360\margt720\margb720 \par \pard \tx192 \tab \f4 \fs28\b\i ECHOCARDIOGRAM REPORT Review\fs20\b0\i0 \par \pard \tx192\tx1056\tx3744\tx4896\tx7008\tx9120 \tab \f4 \fs20\b Name:\fs20\b0 \tab \f4 Voss, Tobin\tab \f4 \fs20\b MRN:\fs20\b0 \tab \f4 191768\tab \f4 \fs20\b Ordering Physician:\fs20\b0 \tab \f4 Ortman, Lena\par \pard \tx192\tx1056\tx3744\tx7008\tx9120 \tab \f4 \fs20\b Gender:\fs20\b0 \tab \f4 F\tab \f4 \fs20\b Ht (in):\fs20\b0 \tab \f4 \fs20\b Referring Physician:\fs20\b0 \tab \f4 Palmer, Rudy K\par \pard \tx192\tx1056\tx3744\tx7008\tx9120 \tab \f4 \fs20\b DOB:\fs20\b0 \tab \f4 08/23/1953\tab \f4 \fs20\b Wt (lb):\fs20\b0 \tab \f4 \fs20\b Reading Physician:\fs20\b0 \tab \f4 Lena Ortman MD, FACC\par \pard \tx192\tx1056\tx3360\tx4704\tx7008 \tab \f4 \fs20\b Age:\fs20\b0 \tab \f4 53\tab \f4 \fs20\b Sonographer:\fs20\b0 \tab \f4 Quist, Nora\tab \f4 \fs20\b Additional Physician:\fs20\b0 \par \pard \tx192\tx1440\tx3648\tx7008\tx9120 \tab \f4 \fs20\b Exam Date:\fs20\b0 \tab \f4 10/26/2006 09:39\tab \f4 \fs20\b Contrast:\fs20\b0 \tab \f4 \fs20\b Exam Location:\fs20\b0 \tab \f4 Montgomery\par \pard \tx3648 \tab \f4 \fs20\b Total dose (cc):\fs20\b0 \par \pard \tx192\tx864\tx7008\tx9120 \tab \f4 \fs20\b CPT's:\fs20\b0 \tab \f4 93307 93320 93325\tab \f4 \fs20\b Technical Quality:\fs20\b0 \tab \f4 Good\par \pard \tx192\tx2112 \tab \f4 \fs20\b Indications:\fs20\b0 \tab \f4   Mitral valve prolapse\par \pard \tx192\tx2112 \tab \f4 \fs20\b ICD Codes:\fs20\b0 \tab \f4   4240\par \pard \par \pard \tx4800 \tab \f4 \fs32\b\i CONCLUSIONS\fs20\b0\i0 \par \pard \tx192 \tab \f4 Normal global left ventricular systolic function.\par \pard \tx192 \tab \f4 Normal left ventricular ejection fraction.\par \pard \tx192 \tab \f4 Mild bileaflet mitral valve prolapse.\par \pard \tx192 \tab \f4 Mild mitral regurgitation.\par \pard \tx192 \tab \f4 Trace (trivial) aortic regurgitation.\par \pard \tx192 \tab \f4 Minimal tricuspid regurgitation.\par \pard \tx192 \tab \f4 Right ventricular systolic pressure(RVSP) of   25mmHg.\par \pard \tx192 \tab \f4 Trace pulmonic regurgitation.\par \pard \tx4512 \tab \f4 \fs28\b\i Measurements\fs20\b0\i0 \par \pard \par \pard \tx192 \tab \f8 \fs16\b 2D ECHO\fs20\b0 \par \pard \tx192 \tab \f8 \fs16 LV Diastolic Diameter Bas  4.29 cm     (2.5-5.6)      LVPW Diastolic Thickness   0.79 cm     (0.6-1.1 cm)\fs20 \par \pard \tx192 \tab \f8 \fs16 LV Systolic Diameter Base  2.53 cm     (2.3-4.9)      LA Systolic Diameter LX    2.69 cm     (2.1-4.0 cm)\fs20 \par \pard \tx192 \tab \f8 \fs16 Fractional Shortening BAS  0.41        (0.18-0.42)    Aortic Root Diameter       2.81 cm     (2.0-3.8 cm)\fs20 \par \pard \tx192 \tab \f8 \fs16 IVS Diastolic Thickness    0.78 cm     (0.6-1.1 cm)\fs20 \par \pard \par \pard \tx192 \tab \f8 \fs16\b DOPPLER\fs20\b0 \par \pard \tx192 \tab \f8 \fs16 RA Pressure (Entered Valu  10.00 mmHg                 TR Peak Gradient           15.21 mmHg\fs20 \par \pard \tx192 \tab \f8 \fs16 TR Peak Velocity           195.00 cm/                 RV Systolic Pressure       25.20 mmHg\fs20 \par \pard \par \pard \tx4512 \tab \f4 \fs28\b\i Comments\fs20\b0\i0 \par \pard \tx192\tx2112 \tab \f4 \fs20\b Left Ventricle:\fs20\b0 \tab \f4 Normal left ventricular cavity size. Normal left ventricular wall thickness. Normal global left\par \pard \tx2112 \tab \f4 ventricular systolic function. Normal left ventricular ejection fraction. Normal diastolic filling\par \pard \tx2112 \tab \f4 pattern for age.\par \pard \par \pard \tx2112\tx4992 \tab \f4 \fs20\b Estimated Ejection Fraction is\fs20\b0 \tab \f4 60\par \pard \par \pard \tx192\tx2112 \tab \f4 \fs20\b Left Atrium:\fs20\b0 \tab \f4 Normal left atrial size.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Right Ventricle:\fs20\b0 \tab \f4 Normal right ventricular size.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Right Atrium:\fs20\b0 \tab \f4 Normal right atrial size.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Intra-Atrial\fs20\b0 \tab \f4 Intact\par \pard \tx192 \tab \f4 \fs20\b Septum:\fs20\b0 \par \pard \tx192\tx2112 \tab \f4 \fs20\b Mitral Valve:\fs20\b0 \tab \f4 Mild bileaflet mitral valve prolapse.  Mild mitral regurgitation.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Aortic Valve:\fs20\b0 \tab \f4 Structurally normal aortic valve. Trace (trivial) aortic regurgitation.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Tricuspid Valve:\fs20\b0 \tab \f4 Normally structured tricuspid valve. Minimal tricuspid regurgitation. Right ventricular systolic\par \pard \tx2112 \tab \f4 pressure(RVSP) of   25mmHg.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Pulmonic Valve:\fs20\b0 \tab \f4 Trace pulmonic regurgitation.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Pulmonary Veins:\fs20\b0 \tab \f4 Normal pulmonary venous flow patterns (Doppler).\par \pard \tx192\tx2112 \tab \f4 \fs20\b Vena Cava:\fs20\b0 \tab \f4 Normal inferior vena cava (IVC)/hepatic vein.\par \pard \par \pard \tx192\tx2112 \tab \f4 \fs20\b Aorta:\fs20\b0 \tab \f4 Normal aorta.\par \pard \tx192\tx2112 \tab \f4 \fs20\b Pericardium:\fs20\b0 \tab \f4 Normal pericardium.\par \pard \par \pard \par \pard \par \pard \tx288 \tab \f4 Lena Ortman MD, FACC\par \pard \tx288 \tab \f4 (Electronically Signed)\par \pard \tx288\tx1344 \tab \f4 Final Date:\tab \f4 30 Oct 2006 01:30 PM\par \pard \par \pard \par \pard \par \pard \par \pard \par \pard \tx288\tx1344 \tab \f4 Name:\tab \f4 Renner, Tobia\par \pard \tx288\tx1344 \tab \f4 Exam Date:\tab \f4 10/26/2006 09:39\par \pard }||||||F";

			// The patient is created after the message text is set but before RunAgent, so it
			// already exists when the agent looks for a match.
			Guid pid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_EPM_MDMT02_RTF", false);

			RunAgent();
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// The test expects one success with nothing placed in the holding tank.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}
	}
}
