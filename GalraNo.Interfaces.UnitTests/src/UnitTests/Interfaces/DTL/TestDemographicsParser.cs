/*
 * NUnit fixture that checks how HL7 parsing fills the patient identifier nodes and the primary
 * care facility of an iREM XML document, steered by the IDSettings option on a shared AgentInfo.
 * Each test builds an IDCollection saying which ID type is read from PID-2, PID-3 or PID-4 and
 * with which type code and assigning authority. It serializes that collection into
 * agentInfo.Options and turns raw message text into an HL7 object through Util.InjectHl7Fields and
 * Util.MakeHL7Message, or Util.MakeLabHL7Message. It then gets a fresh iREM from Util.SetupIRem,
 * parses and validates, and reads results back by XPath under /iREM/demographics/patientInfo. The
 * parsers come from SetUp with the same agentInfo whose Options each test rewrites before calling
 * Parse, and TearDown disposes that agentInfo.
 */
using NUnit.Framework;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.UnitTest;
using EzLib = GalraNo.Core.Xml;
using Dravonix.Symphonia3;
using GalraNo.Core;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	/// <summary>
	/// SetUp calls Helpers.CreateTestAgentInfo before every test and TearDown disposes the result
	/// afterwards, so each test starts from the baseline options set in SetUp.
	/// </summary>
	[TestFixture]
	class TestDemographicsParser
	{
		/// <summary>
		/// Used by the tests that parse a whole ADT message.
		/// </summary>
		private HL7DemographicsParser hL7DemographicsParser;
		/// <summary>
		/// Used by the lab-result tests, which pass it only the PATIENT group of the first
		/// PATIENT_RESULT rather than the whole message.
		/// </summary>
		private HL7PersonInfoParser hl7PersonInfoParser;
		/// <summary>
		/// The instance built in SetUp is replaced in each test by Util.SetupIRem with the Purpose
		/// that test needs, and parse output is written into that replacement.
		/// </summary>
		private EZiREM iREM;
		/// <summary>
		/// Shared by both parsers and the tests; tests change its Options after the parsers were
		/// constructed with it.
		/// </summary>
		private AgentInfo agentInfo;
		#region SetUp And TearDown

		[SetUp]
		public void SetUp()
		{
			agentInfo = Helpers.CreateTestAgentInfo();
			// With record number padding and both cross-reference options off, the tests expect
			// identifiers exactly as they appear in the message. For example, PID-2 value 7016381
			// is asserted as 7016381.
			agentInfo.Options["Pad_Medical_Record_Numbers"] = new NGValue("No");
			agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
			agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
			// No test in this fixture asserts phone output; the format option is set only as part
			// of the baseline.
			agentInfo.Options["HL7_Phone_Format"] = new NGValue("2.1");
			// Empty default; every test replaces it with its own serialized IDCollection before
			// parsing.
			agentInfo.Options["IDSettings"] = new NGValue();

			// Built after the baseline options are in place, from the agentInfo that the tests go
			// on to modify.
			hL7DemographicsParser = new HL7DemographicsParser( agentInfo );
			hl7PersonInfoParser = new HL7PersonInfoParser(agentInfo);
			iREM = new EZiREM(agentInfo);
		} 

		[TearDown]
		public void TearDown()
		{
			// If SetUp threw before assigning agentInfo, the field is still null, because the
			// previous TearDown cleared it, so there is nothing to dispose.
			if (agentInfo == null)
				return;
			
			agentInfo.Dispose();
			// Clearing the field keeps a later TearDown that follows a failed SetUp from disposing
			// the same object twice.
			agentInfo = null;
		}

		#endregion

		#region IDOptions Parsing Tests

		/// <summary>
		/// Item 1 is the primary-match external ID but has no type code or authority. The test
		/// expects a single externalID holding 1700, which carries no authority.
		/// </summary>
		[Test]
		public void Test_MultipleExternalId_No_Matching_IdSetting()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest),
				new IDItem(IDType.ExternalID)
			};

			// Only item 1 is marked PrimaryMatch and given an ExtSystem; item 0 has just a message
			// location.
			idColRec[1].PrimaryMatch = true;
			idColRec[1].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID3";
			idColRec[1].MsgLocation = "PID3";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140404125022.050-0700||ADT^A04^ADT_A01|1457089253|P|2.3
EVN|A04|20140404
PID|1|2100^^^Siemens&1.2&ISO^EID|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|1700^^DID~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||<DOB>|M||^Alaskan Native|1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC||2155555123|2155890004^^^^^^^1236||D|||123456666|||||||||||N
PV1|1|O|||||JDoe^Doe^John^FP|||||||||||||||||||||||||||||||||||||201403191134||||||286
GT1|1|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC|2155555123|2155890004^^^^^^^1236|19780222|M|P|99|123456666||||||||||||||||||D|||||||||||||||||||||||||^Alaskan Native");
			// The message text is injected first and then turned into the HL7 object the parser
			// reads.
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);
			
			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			// Parse runs after IDSettings was rewritten, so it sees this test's IDCollection.
			hL7DemographicsParser.Parse(hl7Obj, iREM);
			iREM.Validate();
			
			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids/externalIDs/externalID");
			// Exactly one externalID is expected, although PID-3 holds three repetitions.
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("id") == "1700");
			// The matched entry must have no assigningAuthority child, which fits the bare 1700
			// repetition.
			Assert.That(id_0.GetNodes("assigningAuthority").Count == 0);
		}
		
		/// <summary>
		/// Item 1 reads PID-2 with type code EID and a full authority (namespace, ID 1.2, type
		/// ISO). That matches PID-2 here, which is 2100^^^...&amp;1.2&amp;ISO^EID, and the test
		/// expects personNumber 2100.
		/// </summary>
		[Test]
		public void Test_ExternalId_Matching_IdSetting_PID2()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest),
				new IDItem(IDType.PersonNumber)
			};

			idColRec[1].PrimaryMatch = true;
			idColRec[1].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID3";
			idColRec[1].MsgLocation = "PID2";
			idColRec[1].TypeCode = "EID";
			idColRec[1].Authority = "Siemens";
			idColRec[1].AuthorityID = "1.2";
			idColRec[1].AuthorityType = "ISO";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140404125022.050-0700||ADT^A04^ADT_A01|1457089253|P|2.3
EVN|A04|20140404
PID|1|2100^^^Siemens&1.2&ISO^EID|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|1700^^DID~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||<DOB>|M||^Alaskan Native|1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC||2155555123|2155890004^^^^^^^1236||D|||123456666|||||||||||N
PV1|1|O|||||JDoe^Doe^John^FP|||||||||||||||||||||||||||||||||||||201403191134||||||286
GT1|1|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC|2155555123|2155890004^^^^^^^1236|19780222|M|P|99|123456666||||||||||||||||||D|||||||||||||||||||||||||^Alaskan Native");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);

			iREM.Validate();

			// Count 1 here means a single ids container node, not a single identifier.
			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("personNumber") == "2100");
		}

		/// <summary>
		/// PID-2 in this message is the bare value 7016381, with no authority or type code, and the
		/// PersonNumber item has no filters, so personNumber is expected to be 7016381.
		/// </summary>
		[Test]
		public void Test_ExternalId_Matching_IdSetting_PID2_PersonNumber()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.PersonNumber),
				new IDItem(IDType.ExternalID)
			};

			// Item 1, the ExternalID, gets no MsgLocation or other settings in this test.
			idColRec[0].PrimaryMatch = true;
			idColRec[0].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID2";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^Practice_NPI|Billing System|Billing System|20141107154020.768||ADT^A04^ADT_A01|1172159156|P|2.5.1
EVN|A04|20141107
PID|1|7016381|701638123||FirstName^SyndromicRegister^Anne^^^^L||19500101|M||^Asian|100 Sample Road^GalraNo Healthcare^Sampletown^42^19000^United States||2155550100^^^me@clinic.example|2155550101^^^^^^^1000||M|||999999999|||||||||||N
PV1|1|O|||||^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test||||||||^UnitTests^Interfaces2^Test||2901828|||||||||||||||||||||||||201411071539||||||2901828
DG1|1|I9CDX|7871^HEARTBURN^I9CDX|HEARTBURN||W
PR1|1||95060|EYE ALLERGY TESTS|20071110|||||||||||
");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);

			iREM.Validate();

			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("personNumber") == "7016381");
		}
		
		/// <summary>
		/// A single item of this IDType read from PID-2 is expected to land in the mrn node rather
		/// than in personNumber.
		/// </summary>
		[Test]
		public void Test_Matching_IdSetting_PID2_MRN()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest)
			};

			idColRec[0].PrimaryMatch = true;
			idColRec[0].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID2";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^Practice_NPI|Billing System|Billing System|20141107154020.768||ADT^A04^ADT_A01|1172159156|P|2.5.1
EVN|A04|20141107
PID|1|7016381|701638123||FirstName^SyndromicRegister^Anne^^^^L||19500101|M||^Asian|100 Sample Road^GalraNo Healthcare^Sampletown^42^19000^United States||2155550100^^^me@clinic.example|2155550101^^^^^^^1000||M|||999999999|||||||||||N
PV1|1|O|||||^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test||||||||^UnitTests^Interfaces2^Test||2901828|||||||||||||||||||||||||201411071539||||||2901828
DG1|1|I9CDX|7871^HEARTBURN^I9CDX|HEARTBURN||W
PR1|1||95060|EYE ALLERGY TESTS|20071110|||||||||||
");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);

			iREM.Validate();

			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("mrn") == "7016381");
		}
		
		/// <summary>
		/// A PromotedAlias item read from PID-2 is expected in ngOtherID, so the node an ID lands
		/// in follows its IDType and not its message location.
		/// </summary>
		[Test]
		public void Test_Matching_IdSetting_PID2_otherid()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.PromotedAlias)
			};

			idColRec[0].PrimaryMatch = true;
			idColRec[0].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID2";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^Practice_NPI|Billing System|Billing System|20141107154020.768||ADT^A04^ADT_A01|1172159156|P|2.5.1
EVN|A04|20141107
PID|1|7016381|701638123||FirstName^SyndromicRegister^Anne^^^^L||19500101|M||^Asian|100 Sample Road^GalraNo Healthcare^Sampletown^42^19000^United States||2155550100^^^me@clinic.example|2155550101^^^^^^^1000||M|||999999999|||||||||||N
PV1|1|O|||||^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test||||||||^UnitTests^Interfaces2^Test||2901828|||||||||||||||||||||||||201411071539||||||2901828
DG1|1|I9CDX|7871^HEARTBURN^I9CDX|HEARTBURN||W
PR1|1||95060|EYE ALLERGY TESTS|20071110|||||||||||
");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);

			iREM.Validate();

			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("ngOtherID") == "7016381");
		}

		/// <summary>
		/// Same message as the PID-2 tests, but the PersonNumber item reads PID-3, so the expected
		/// value is 701638123 from PID-3 instead of 7016381 from PID-2.
		/// </summary>
		[Test]
		public void Test_ExternalId_Matching_IdSetting_PID3_PersonNumber()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.PersonNumber)
			};

			idColRec[0].PrimaryMatch = true;
			idColRec[0].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID3";
			idColRec[0].IDType = IDType.PersonNumber;

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^Npi_123456^Practice_NPI|Billing System|Billing System|20141107154020.768||ADT^A04^ADT_A01|1172159156|P|2.5.1
EVN|A04|20141107
PID|1|7016381|701638123||FirstName^SyndromicRegister^Anne^^^^L||19500101|M||^Asian|100 Sample Road^GalraNo Healthcare^Sampletown^42^19000^United States||2155550100^^^me@clinic.example|2155550101^^^^^^^1000||M|||999999999|||||||||||N
PV1|1|O|||||^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test|^UnitTests^Interfaces2^Test||||||||^UnitTests^Interfaces2^Test||2901828|||||||||||||||||||||||||201411071539||||||2901828
DG1|1|I9CDX|7871^HEARTBURN^I9CDX|HEARTBURN||W
PR1|1||95060|EYE ALLERGY TESTS|20071110|||||||||||
");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);

			iREM.Validate();

			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("personNumber") == "701638123");
		}
		
		/// <summary>
		/// All three items read PID-4, which repeats as 1700^^DID, then two EID entries with
		/// different authorities. Item 0 has no filters, and the test checks only that mrn is 1700.
		/// </summary>
		[Test]
		public void Test_MultipleExternalId_Matching_IdSetting_PID4()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest),
				new IDItem(IDType.ExternalID),
				new IDItem(IDType.PromotedAlias)
			};

			//simulate message
			idColRec[0].MsgLocation = "PID4";
			
			//simulate idsettings option setup
			idColRec[1].TypeCode      = "DID";
			idColRec[1].PrimaryMatch  = true;
			idColRec[1].ExtSystem     = "Orchard";
			idColRec[1].MsgLocation   = "PID4";
			// This second TypeCode assignment replaces DID, so item 1 is matched with EID.
			idColRec[1].TypeCode      = "EID";
			idColRec[1].Authority     = "Siemens";
			idColRec[1].AuthorityID   = "1.2";
			idColRec[1].AuthorityType = "ISO";

			// Item 2 has no AuthorityID, which fits the PID-4 repetition whose authority has an
			// empty middle subcomponent (&&ISO).
			idColRec[2].MsgLocation   = "PID4";
			idColRec[2].TypeCode      = "EID";
			idColRec[2].Authority     = "Quest";
			idColRec[2].AuthorityType = "ISO";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140404125022.050-0700||ADT^A04^ADT_A01|1457089253|P|2.3
EVN|A04|20140404
PID|1|2100^^^Siemens&1.2&ISO^EID|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|1700^^DID~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||<DOB>|M||^Alaskan Native|1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC||2155555123|2155890004^^^^^^^1236||D|||123456666|||||||||||N
PV1|1|O|||||JDoe^Doe^John^FP|||||||||||||||||||||||||||||||||||||201403191134||||||286
GT1|1|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC|2155555123|2155890004^^^^^^^1236|19780222|M|P|99|123456666||||||||||||||||||D|||||||||||||||||||||||||^Alaskan Native");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);
			
			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);
			
			iREM.Validate();
			
			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			// Only mrn is asserted; the test does not check where the two EID repetitions end up.
			Assert.That(id_0.GetNodeValue("mrn") == "1700");
		}

		/// <summary>
		/// Item 0 has no filters, and mrn is expected to be 1700, the first PID-3 repetition. Items
		/// 1 and 2 each describe one of the two EID repetitions, so two externalIDs are expected.
		/// </summary>
		[Test]
		public void Test_MultipleExternalId_Matching_IdSetting_PID3()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest),
				new IDItem(IDType.ExternalID),
				new IDItem(IDType.ExternalID)
			};

			idColRec[1].PrimaryMatch = true;
			idColRec[1].ExtSystem = "Orchard";
			idColRec[0].MsgLocation = "PID3";
			idColRec[1].MsgLocation = "PID3";
			idColRec[1].TypeCode = "EID";
			idColRec[1].Authority = "Siemens";
			idColRec[1].AuthorityID = "1.2";
			idColRec[1].AuthorityType = "ISO";

			idColRec[2].MsgLocation = "PID3";
			idColRec[2].TypeCode = "EID";
			idColRec[2].Authority = "Quest";
			idColRec[2].AuthorityType = "ISO";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields(@"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140404125022.050-0700||ADT^A04^ADT_A01|1457089253|P|2.3
EVN|A04|20140404
PID|1|2100^^^Siemens&1.2&ISO^EID|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|1700^^DID~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||<DOB>|M||^Alaskan Native|1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC||2155555123|2155890004^^^^^^^1236||D|||123456666|||||||||||N
PV1|1|O|||||JDoe^Doe^John^FP|||||||||||||||||||||||||||||||||||||201403191134||||||286
GT1|1|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC|2155555123|2155890004^^^^^^^1236|19780222|M|P|99|123456666||||||||||||||||||D|||||||||||||||||||||||||^Alaskan Native");
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);
			
			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);
			
			iREM.Validate();
			
			// GetNode reads mrn directly by path; this test expects it to be present and equal to
			// 1700.
			Assert.That(iREM.GetNode("/iREM/demographics/patientInfo/ids/mrn").InnerText == "1700");

			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids/externalIDs/externalID");
			Assert.That(ids.Count == 2);

			// Only non-empty ids and one assigningAuthority each are checked, so the test does not
			// depend on the order of the two externalIDs.
			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("id") != string.Empty);
			Assert.That(id_0.GetNodes("assigningAuthority").Count == 1);
			
			var id_1 = ids[1];
			Assert.That(id_1.GetNodeValue("id") != string.Empty);
			Assert.That(id_1.GetNodes("assigningAuthority").Count == 1);
		}
		#endregion
		
		#region Demographic and PersonInfo Parsing Tests
		
		/// <summary>
		/// With Location_ID_Option set, the id of primaryCareFacility is expected to equal the
		/// value in component 3 of PD1-3.
		/// </summary>
		[Test]
		public void Test_PD1_Parser_Gets_LocationId()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.OrchardQuest),
				new IDItem(IDType.ExternalID),
				new IDItem(IDType.ExternalID)
			};

			// Only item 0 gets settings here; the two ExternalID items are left unconfigured and
			// nothing about them is asserted.
			idColRec[0].MsgLocation = "PID3";
			idColRec[0].TypeCode = "EID";
			idColRec[0].Authority = "Quest";
			idColRec[0].AuthorityType = "ISO";

			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());

			//setup kb option for test
			agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");

			//setup hl7 message
			var hl7_pd2 =  @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001^ISO|Billing System|Billing System|20140404125022.050-0700||ADT^A04^ADT_A01|1457089253|P|2.3
EVN|A04|20140404
PID|1|2100^^^Siemens&1.2&ISO^EID|1700~3100^^^Quest&&ISO^EID~2100^^^Siemens&1.2&ISO^EID|2100^^^Siemens&1.2&ISO^EID|<LastName>^Hubby^Spouse||<DOB>|M||^Alaskan Native|1234 Test Drive Lane^^Philadelphia^42^19104^^^^PACIFIC||2155555123|2155890004^^^^^^^1236||D|||123456666|||||||||||N
PD1|||MAIN OFFICE^^LOCATION REPLACE|
";

			// The placeholder is swapped after InjectHl7Fields, so DBHelpers.LocationId sits in
			// PD1-3 component 3 when the message is built.
			var hl7Message = Util.InjectHl7Fields(hl7_pd2);
			hl7Message = hl7Message.Replace("LOCATION REPLACE", DBHelpers.LocationId.ToString());
			var hl7Obj = Util.MakeHL7Message(hl7Message, agentInfo);
			
			iREM = Util.SetupIRem(agentInfo, Purpose.Demographics);
			hL7DemographicsParser.Parse(hl7Obj, iREM);
			
			iREM.Validate();
			
			var pd1 = iREM.GetNode("/iREM/demographics/patientInfo/primaryCareFacility");
			// The expected id is compared as the same string that was placed into the message.
			Assert.That(pd1.GetNodeValue("id") == DBHelpers.LocationId.ToString());
		}
		#endregion

		#region Other ID Parsing Test (From User Case)

		/// <summary>
		/// Lab path with S_I_LRI_Compliant set to Yes. PID-2 repeats as 641x with type code SID,
		/// then 2100 with an EID authority. The SID-filtered PromotedAlias item is expected to
		/// yield ngOtherID 641x.
		/// </summary>
		[Test]
		public void Test_OtherId_Matching_IdSetting_PID2_LabMu2()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.PromotedAlias),
			};
			
			//simulate message
			idColRec[0].PrimaryMatch  = true;
			idColRec[0].ExtSystem     = "Orchard";
			idColRec[0].MsgLocation   = "PID2";
			// The type code SID is what sets the first PID-2 repetition apart from the EID one.
			idColRec[0].TypeCode      = "SID";
			
			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());
			// Set after IDSettings and before the message is built and parsed.
			agentInfo.Options["S_I_LRI_Compliant"] = new NGValue("Yes");

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|1100|DA|CTI|DA005190|201503311720||ORU|5121|P|2.3
PID|1|641x^^^^SID~2100^^^Siemens&1.2&ISO^EID|641|3|Test^Dentalpatient||20130930|M|||100 SAMPLE RD^^Canyon^TX^79015-||(806)555-0100|||||42000089^^^XI^^F^N
ORC|RE|NGP431164^LAB|089298280302015^LAB||F||||201503300000|||1234567893^SAMPLE^C^^^^^N
OBR|1|NGP431164^LAB|089298280302015^LAB|081950^Vitamin D, 25-Hydroxy^L|||201503301214||||||RC:1,HS:2,TP:V,PP:I,CT:    |201503301736||||NGP431164||NGP431164||201503311720|||F
NTE|1|L|RC:1,HS:2,TP:V,PP:I,CT:    
NTE|2|L|Performed At: DA, LabCorp Dallas
NTE|3|L|7777 Forest Lane Suite C350, Dallas, TX, 752302544
NTE|4|L|CN, Sample, MD, Phone: 9725986000
");
			// The lab variant of message building is used because the parser is later given a
			// sub-element path inside the result.
			var hl7Obj = Util.MakeLabHL7Message(hl7Message, agentInfo);

			// This purpose differs from the Demographics purpose used by the ADT tests.
			iREM = Util.SetupIRem(agentInfo, Purpose.IncomingDataForExistingPatients);
			// Only the PATIENT group of the first PATIENT_RESULT is parsed, not the whole message.
			hl7PersonInfoParser.Parse(hl7Obj.GetElementAt("PATIENT_RESULT[0]/PATIENT"), iREM);

			iREM.Validate();
			
			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("ngOtherID") == "641x");
		}

		/// <summary>
		/// Same message as the previous test, with S_I_LRI_Compliant set to No and a second item
		/// that matches the EID repetition of PID-2 by authority.
		/// </summary>
		[Test]
		public void Test_OtherId_Matching_IdSetting_PID2_Lab()
		{
			//create idcoll for OQ
			var idColRec = new IDCollection(agentInfo.Options){
				new IDItem(IDType.PromotedAlias),
				new IDItem(IDType.OrchardQuest)
			};
			
			//simulate message
			idColRec[0].PrimaryMatch  = true;
			idColRec[0].ExtSystem     = "Orchard";
			idColRec[0].MsgLocation   = "PID2";
			idColRec[0].TypeCode      = "SID";
			
			// The item's type code, authority, authority ID and authority type match the second
			// PID-2 repetition, 2100^^^...&1.2&ISO^EID.
			idColRec[1].MsgLocation   = "PID2";
			idColRec[1].TypeCode      = "EID";
			idColRec[1].Authority     = "Siemens";
			idColRec[1].AuthorityID   = "1.2";
			idColRec[1].AuthorityType = "ISO";
			
			//serialize record and push into kb option
			agentInfo.Options["IDSettings"] = new NGValue(idColRec.SerializeThis());
			agentInfo.Options["S_I_LRI_Compliant"] = new NGValue("No");

			//setup hl7 message
			var hl7Message = Util.InjectHl7Fields( @"
MSH|^~\&|1100|DA|CTI|DA005190|201503311720||ORU|5121|P|2.3
PID|1|641x^^^^SID~2100^^^Siemens&1.2&ISO^EID|641|3|Test^Dentalpatient||20130930|M|||100 SAMPLE RD^^Canyon^TX^79015-||(806)555-0100|||||42000089^^^XI^^F^N
ORC|RE|NGP431164^LAB|089298280302015^LAB||F||||201503300000|||1234567893^SAMPLE^C^^^^^N
OBR|1|NGP431164^LAB|089298280302015^LAB|081950^Vitamin D, 25-Hydroxy^L|||201503301214||||||RC:1,HS:2,TP:V,PP:I,CT:    |201503301736||||NGP431164||NGP431164||201503311720|||F
NTE|1|L|RC:1,HS:2,TP:V,PP:I,CT:    
NTE|2|L|Performed At: DA, LabCorp Dallas
NTE|3|L|7777 Forest Lane Suite C350, Dallas, TX, 752302544
NTE|4|L|CN, Sample, MD, Phone: 9725986000
");
			var hl7Obj = Util.MakeLabHL7Message(hl7Message, agentInfo);

			iREM = Util.SetupIRem(agentInfo, Purpose.IncomingDataForExistingPatients);
			hl7PersonInfoParser.Parse(hl7Obj.GetElementAt("PATIENT_RESULT[0]/PATIENT"), iREM);

			iREM.Validate();
			
			var ids = iREM.GetNodes("/iREM/demographics/patientInfo/ids");
			Assert.That(ids.Count == 1);

			var id_0 = ids[0];
			Assert.That(id_0.GetNodeValue("ngOtherID") == "641x");
			// Both PID-2 repetitions are expected to be used: 641x through the SID filter and 2100
			// through the authority filter, as mrn.
			Assert.That(id_0.GetNodeValue("mrn") == "2100");
		}
		#endregion
	}
}
