/*
 * Unit tests for the HL7 import agent, covering ADT allergy and patient-identifier messages, the
 * SIU appointment lifecycle, failures on unknown location or provider ids, and several
 * site-specific agent setups. Each test loads an agent configuration with
 * Helpers.InitExistingAgent into the shared agentInfo field, adjusts its Options, assigns raw HL7
 * text to the shared message field, then calls RunAgent. Results are read from
 * agentInfo.AgentMetrics, and some tests also query the database through agentInfo.CreateDBClient.
 * A test that calls RunAgent several times on the same agentInfo sees the counters accumulate, so
 * its expected values rise by one per run.
 */
using System;
using System.Collections;

using Rhino.Mocks;

using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
	/// <summary>
	/// Unit tests for the HL7 import and export agents
	/// </summary>
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{	
		#region Unit Tests

		/// <summary>
		/// Checks that one AL1 segment with a repeated reaction field is stored as allergy rows for
		/// the patient in PID. The patient is found afterwards by the test name, which PID-5
		/// carries as the given name, together with Helpers.LastName.
		/// </summary>
		[Test]
		public void Run_ADTA08_Send_Allergy_Medication()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT  );
			// Each segment ends in \r\n, and the leading \r\n comes before MSH. MSH-2 "^~\&" makes
			// ~ the repetition separator, so AL1-5 holds five repetitions: "urticaria (hives)", A,
			// B, C and D.
			message = "\r\n" +
				"MSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
				"EVN|A08|20081010\r\n" +
				"PID|1||7481||<LastName>^Run_ADTA08_Send_Allergy_Medication^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
				"PD1||||90086^KAMPFER^Neil^C|F\r\n" +
				"NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
				"PV1|1|O|1||||<Provider>|||UDF1||||||||NP|8000361~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
				"AL1|1|2|10007^EarSol-HC|Really servere|urticaria (hives)~A~B~C~D|20050415\r\n" +
				"GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
				"ACC|||||N|N\r\n";

			// Segment names stored under the "ADTA08" option for ADT^A08. AL1 is included,
			// matching the allergy data this test checks. NK1 and ACC appear in the message but
			// are not in this list.
			ArrayList al = new ArrayList () { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1" };
			agentInfo.Options["ADTA08"] = new NGValue( al );

			// RunAgent takes no arguments, so the agentInfo options and message assigned above are
			// the state this run works from.
			RunAgent ();

			// The single message must be counted as a success, and nothing may be left in the
			// holding tank.
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );

			Guid personId = DBHelpers.GetPersonIdFromName( "Run_ADTA08_Send_Allergy_Medication", Helpers.LastName );

			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// The AL1-5 repetitions are expected to be joined with ';', so "urticaria
				// (hives)~A~B~C~D" is stored as 'urticaria (hives);A;B;C;D', and the comment comes
				// from AL1-4. The type must be 'Base Ingredient' with id 1 even though AL1-2 is 2
				// here. The one AL1 code must yield two rows, one for each id in the IN list,
				// which gives the expected count of 2.
				int count = (int)dbClient.ExecuteScalar ( "SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personId and allergy_comment ='Really servere' and allergy_id in ('2147', 7404) and allergy_type ='Base Ingredient' and allergy_type_id=1 AND rxn_desc ='urticaria (hives);A;B;C;D'", new SmartParam("@personId", personId.ToString()) );
				Assert.AreEqual(2, count);
			}

		}

		/// <summary>
		/// Same flow as the test above, but with a single, non-repeating reaction and AL1-2 set to
		/// 1.
		/// </summary>
		[Test]
		public void Run_ADTA08_Send_Allergy_BaseIngredient()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT  );
			message = "\r\n" +
				"MSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\n" +
				"EVN|A08|20081010\r\n" +
				"PID|1||7481||<LastName>^Run_ADTA08_Send_Allergy_BaseIngredient^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\n" +
				"PD1||||90086^KAMPFER^Neil^C|F\r\n" +
				"NK1|1|1Test^KATIE^A|01|64 LASALLE^Apt 2^Minneapolis^MN^554015555^USA^^^ABBEVILLE|5558311536^^^asdfasdf@asdf.com|6123332707||||||||L|F|19550619||||^Dave2||||NS|^Dave3||||||||7481||^Dave||888888888\r\n" +
				"PV1|1|O|1||||<Provider>|||UDF1||||||||NP|8000361~965|||||||||||||||||||||||||200810100000|20081009\r\n" +
				"AL1|1|1|118^CHOLERA VACCINE(WC-RBS-KILLED)|Really servere|urticaria (hives)|20050415\r\n" +
				"GT1|1|000000044357|Smith^Carter||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||S|123456789\r\n" +
				"ACC|||||N|N\r\n";

			ArrayList al = new ArrayList () { "AL1", "EVN", "GT1", "IN1", "IN2", "MSH", "PD1", "PID", "PV1", "DG1", "PR1", "GT1" };
			agentInfo.Options["ADTA08"] = new NGValue( al );

			RunAgent ();

			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );

			Guid personId = DBHelpers.GetPersonIdFromName( "Run_ADTA08_Send_Allergy_BaseIngredient", Helpers.LastName );

			using (DatabaseClient dbClient = agentInfo.CreateDBClient())
			{
				// Only one row is expected. Its allergy_id equals the AL1-3 identifier '118'
				// unchanged, with the same 'Base Ingredient' type and AL1-4 comment.
				int count = (int)dbClient.ExecuteScalar ( "SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personId and allergy_comment ='Really servere' and allergy_id ='118' and allergy_type ='Base Ingredient' and allergy_type_id=1 ", new SmartParam("@personId", personId.ToString()) );
				Assert.AreEqual(1, count);
			}

		}

		/// <summary>
		/// Covers ADT^A47, the HL7 event for changing a patient identifier list. MRG-1 carries the
		/// prior identifier 'A47'.
		/// </summary>
		[Test]
		public void Run_ADTA47()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT  );
			message = "\r\n" +
				"MSH|^~\\&|MicroMed||||199802131327||ADT^A47|000000003|P|2.3\r\n" +
				"EVN|A47|199802131327||02\r\n" +
				"PID|||147||<LastName>^Run_ADTA47^X||19480716|M|||795 Horsham Rd.^^Horsham^PA^19044||(215)555-3542|(215)555-7010||M||57933|555423753\r\n" +
				"MRG|A47\r\n";

			// Seeds a person and cross-references it to 'A47', the same value as MRG-1, before the
			// agent runs, so the message refers to an existing record.
			Guid pid = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Run_ADTA47");
			DBHelpers.AddPersonXref(agentInfo, pid, "A47");

			RunAgent ();
			
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );
			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}

		/// <summary>
		/// Replays one appointment through S12 (new booking), S15 (cancellation), S13
		/// (rescheduling), S14 (modification) and S17 (deletion), in that order. Every message uses
		/// the id AP00423ZKBNz1 in SCH-1 and SCH-2. Because agentInfo is reused, each assert
		/// expects one more success than the previous one.
		/// </summary>
		[Test]
		public void Run_SIU_EMR()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT );

			// Set up for external appointment id
			agentInfo.Options[ "Placer_AppointmentId_EntityId_Options" ] =  NGValue_ExternalAppointmentID;
			// Only the entity part of the placer appointment id is used as the external
			// appointment id. The placer namespace and both filler parts are set to be ignored.
			agentInfo.Options[ "Placer_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_EntityId_Options" ]  =  NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;

			// SCH-11 holds the start and end times in components 4 and 5. AIL-3 and AIP-3 carry
			// the ids LM015X493UNQ and Intrf_UnitTests_1234, which the failure tests below also
			// use, changing one of them at a time.
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			
			// The first run brings SuccessCount to 1.
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );
			
			// Identical to the S12 message except for the trigger event in MSH-9.
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S15|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			
			RunAgent();
			// Metrics are not reset between runs, so this second success reads 2, not 1.
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 2 );
			
			// Again identical to the S12 text apart from MSH-9. The cancellation above therefore
			// does not stop this message from succeeding.
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S13|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 3 );
			
			// This S14 message differs from the others in more than the event. The SCH-11 start is
			// thirty minutes later with the same end, SCH-25 becomes Kept^Kept, and a PV1 segment
			// names the same location and provider ids.
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S14|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131130^200709131230|||||ADMIN||||ADMIN|||||Kept^Kept\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20070913||||||\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 4 );
			
			// The deletion uses the original S12 timing, not the later start sent in the S14
			// message.
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S17|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 5 );


			// Checked once, after all five runs, so it covers every message in the sequence.
			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}

		/// <summary>
		/// Differs from the first S12 message only in the AIL-3 location id, 'ABC' in place of
		/// LM015X493UNQ, so the expected failure comes from the location alone.
		/// </summary>
		[Test]
		public void Run_SIU_EMR_Invalid_Location()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT );
			// With this option set to yes, the failing message is expected to show up in
			// FailedCount.
			agentInfo.Options[ "Skip_Message_On_Unhandled_Error" ] = NGValue_Yes;
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|ABC^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n";
			
			RunAgent();
			// One run, so exactly one failure is expected.
			Assert.IsTrue ( agentInfo.AgentMetrics.FailedCount == 1 );
		}

		/// <summary>
		/// Runs three messages that differ only in the first AIP-3 provider id. Each must fail, and
		/// FailedCount accumulates from 1 to 3.
		/// </summary>
		[Test]
		public void Run_SIU_EMR_Invalid_Provider()
		{
			agentInfo = Helpers.InitExistingAgent ( HL7_DEMOGRAPHIC_IMPORT_AGENT );

			// Skip unhandled errors so that the failing messages are counted as failed
			agentInfo.Options[ "Skip_Message_On_Unhandled_Error" ] = NGValue_Yes;

			// Use an invalid provider
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||<ProviderXref>^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n" ;

			// 'ABC' replaces the token before the run. The message is otherwise the same as the
			// successful S12, so only the provider id differs.
			message = message.Replace("<ProviderXref>", "ABC");
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.FailedCount == 1 );

			// Exists in the system, but not at this location, so should not work
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||<ProviderXref>^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n" ;

			// Second run on the same agentInfo, so FailedCount is expected to go from 1 to 2.
			message = message.Replace("<ProviderXref>", "NonRenderingProvider");
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.FailedCount == 2 );


			// Provider whose name starts with another provider's identifier must not be matched by that identifier
			message = "\r\n" +
				"MSH|^~\\&|GalraNoEPM||||20070913105103||SIU^S12|1|P|2.3|||AL|AL\r\n" +
				"SCH|AP00423ZKBNz1|^AP00423ZKBNz1||||EVRJ6D2XP9IM^Blood Pressure Check|test^details\\.br\\test|EVRJ6D2XP9IM^Blood PressureCheck|||^^^200709131100^200709131230|||||ADMIN||||ADMIN|||||BOOKED^BOOKED\r\n" +
				"PID|1|35992|000000000358|005000000106|<LastName>^Run_SIUS12||<DOB>|M|||45hdfhh^\"^Horsham^PA^19044|||||||000000000358\r\n" +
				"AIG|1|A|RSRJ643P0O05|^Thing||||200606220815||||BOOKED^BOOKED\r\n" +
				"AIL|1|A|LM015X493UNQ^Exam room for UnitTests|^Place||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|1||<ProviderXref>^Dalton^Peter|^Attending||200606220815||||||BOOKED^BOOKED\r\n" +
				"AIP|2||10^Kessler^Walter|^Attending||199805280830||||||BOOKED^BOOKED\r\n" ;

			// 'UTNonRenderingProvider' contains the previous id 'NonRenderingProvider' inside it.
			// The run must still fail, bringing the total to 3.
			message = message.Replace("<ProviderXref>", "UTNonRenderingProvider");
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.FailedCount == 3 );

		}

		/// <summary>
		/// Sends an S12 through a different agent configuration with the same appointment-id
		/// options. The message is shaped differently: SCH-1 and SCH-2 both hold 884661^884661, and
		/// SCH-25 is Arrived^Checked In. The AIL and AIP ids match those in the EMR test.
		/// </summary>
		[Test]
		public void Run_SIU_EMR_ZalbeLor()
		{
			agentInfo = Helpers.InitExistingAgent ( UNITTESTS_HL7_ZALBELORIMPORT_AGENT );

			// Set up for external appointment id
			agentInfo.Options[ "Placer_AppointmentId_EntityId_Options" ] =  NGValue_ExternalAppointmentID;
			agentInfo.Options[ "Placer_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_EntityId_Options" ]  =  NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;

			// The trailing MSH acknowledgment fields hold only NE, where the EMR messages carry AL
			// and AL. MSH-10 is a GUID-shaped control id rather than 1.
			message = "\r\n" +
				"MSH|^~\\&|DEVHOST^DEVHOST^GUID||NGAPPT^NGAPPT^GUID||20080522190422||SIU^S12|A2C9368D-EEBE-45c2-ADBC-AF3BC2CBF443|P|2.3||||NE\r\n" +
				"SCH|884661^884661|884661^884661|||||Follow Up 10|Follow Up 10|10|m|^^600^20080522085000^20080522090000|||||^remove_sets||||^remove_sets|||||Arrived^Checked In\r\n" +
				"PID|1|2233790|2233789||<LastName>^Run_SIUS12_ZalbeLor||19501015000000|M|||123 First Ave^^Phoenix^AZ^85006||(602)555-1212Cwork^work^^^^602^5551212^^work|||Married|||123-12-3124|||||||||||N\r\n" +
				"PV1|1|O|^^^4^^^^^Sample Cardiology Group Ltd||||74^Varden^Lionel^C^MD^^^^&G54972&UPIN|11759^Morrow^Felix^J^MD^^^^&F98772&UPIN||||||||||||||||||||||||||||||||||||||||||884661\r\n" +
				"RGS|1|A|884661\r\n" +
				"AIG|1||74^Varden MD, Lionel|||||20080522085000|||10|minutes\r\n" +
				"AIL|1||LM015X493UNQ^Exam room for UnitTests|Place of Service\r\n" +
				"AIP|1||Intrf_UnitTests_1234^Dalton^Peter|Doctor||20080522085000|||10|minutes\r\n";

			RunAgent();
			// One success from one message.
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );

			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}

		[Test]
		public void Run_SIU_EMR_DALLATRA()
		{
			// This agent's message uses "^~&@" as its encoding characters and gives only the
			// minimum SCH, AIL and AIP fields, with AIP holding just "DALLATRA_PRR".
			agentInfo = Helpers.InitExistingAgent ( UNITTESTS_HL7_UHSIMPORT_AGENT );

			// Set up for external appointment id
			agentInfo.Options[ "Placer_AppointmentId_EntityId_Options" ] =  NGValue_ExternalAppointmentID;
			agentInfo.Options[ "Placer_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_EntityId_Options" ]  =  NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;

			// SCH-2 and PV1-19 both carry 1604701, and SCH-11 gives only a start time in component
			// 4, with no end. AIL-3 is just '1' rather than the LM015X493UNQ id the other tests
			// use.
			message = "\r\n" +
				"MSH|^~&@|SIG|UHSH|GALRANO||200603271114||SIU^S12|CA-ON-DEMAND|P|2.3\r\n" +
				"SCH||1604701|||||^TEST SCHEDULE||||^^^200603271100\r\n" +
				"PID|||4802754||<LastName>^Run_SIUS12_DALLATRA||19620921||||||||||||050992525\r\n" +
				"PV1|0001||||||<Provider>||||||||||||1604701|||||||||||||||||||||||||200603271100\r\n" +
				"AIL|||1\r\n" +
				"AIP|||DALLATRA_PRR\r\n";

			// Expects success even with these minimal AIL and AIP segments.
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );

			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}

		/// <summary>
		/// The agent name is passed as a string literal rather than a shared constant. The message
		/// declares HL7 2.4 in MSH-12.
		/// </summary>
		[Test]
		public void Run_SIU_EMR_Ralberen()
		{
			// Loads the agent by its literal name rather than one of the shared constants used in
			// the other tests.
			agentInfo = Helpers.InitExistingAgent ( "UnitTests_HL7_RalberenImport" );

			// Set up for external appointment id
			agentInfo.Options[ "Placer_AppointmentId_EntityId_Options" ] =  NGValue_ExternalAppointmentID;
			agentInfo.Options[ "Placer_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_EntityId_Options" ]  =  NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;

			// Three AIP resources carry roles S, B and R in AIP-4. The first reuses
			// Intrf_UnitTests_1234, the second uses the <Provider> token, and AIL-3 reuses
			// LM015X493UNQ. SCH-11 again gives only a start time.
			message = "\r\n" +
				"MSH|^~\\&|IDX_SCHED|RALBEREN_CLINIC|GALRANO|RALBEREN_CLINIC|200612120942||SIU^S12|60606_3_SC1|P|2.4|||||\r\n" +
				"SCH|46||||||^SICK|OV1|10|MIN|^^^200612071340|82^BRANDT MD^TUC^S^^^||||||||NULPS|||||P|||||\r\n" +
				"PID|1|33338888|08000012|8000052|<LastName>^Run_SIUS12_RALBEREN||19550430|M|||425 DISNEY LN^O^LAKELAND^FL^33805||8635558777^|00000000  00000000||M||||||||||||||N\r\n" +
				"PV1|1|O|MAI||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||||||||\r\n" +
				"AIG|1||21^INTERNAL MEDICINE\r\n" +
				"AIL|1||LM015X493UNQ^MAIN CLINIC\r\n" +
				"AIP|1||Intrf_UnitTests_1234^TUC^BRANDT MD|S\r\n" +
				"AIP|2||<Provider>^TUC^BRANDT MD|B\r\n" +
				"AIP|3||10^TUC^BRANDT MD|R\r\n";
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );

			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}

		/// <summary>
		/// Same agent, options and appointment data as the test above, plus a Template_Name option.
		/// The message moves the PV1 location code MAI from PV1-3 to PV1-4, fills trailing PV1
		/// fields and adds a PV2 segment.
		/// </summary>
		[Test]
		public void Run_SIU_EMR_Ralberen_RalberenTemplate()
		{
			agentInfo = Helpers.InitExistingAgent ( "UnitTests_HL7_RalberenImport" );

			// Set up for external appointment id
			agentInfo.Options[ "Placer_AppointmentId_EntityId_Options" ] =  NGValue_ExternalAppointmentID;
			agentInfo.Options[ "Placer_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_EntityId_Options" ]  =  NGValue_IgnoreAppointmentID;
			agentInfo.Options[ "Filler_AppointmentId_NameSpaceId_Options" ] = NGValue_IgnoreAppointmentID;

			// Use a specific template
			agentInfo.Options[ "Template_Name" ] = NGValue_ABIM_Asthma;

			// Apart from PV1 and the added PV2, the segments match the previous test, so any
			// difference in outcome traces back to those segments or the template option.
			message = "\r\n" +
				"MSH|^~\\&|IDX_SCHED|RALBEREN_CLINIC|GALRANO|RALBEREN_CLINIC|200612120942||SIU^S12|60606_3_SC1|P|2.4|||||\r\n" +
				"SCH|46||||||^SICK|OV1|10|MIN|^^^200612071340|82^BRANDT MD^TUC^S^^^||||||||NULPS|||||P|||||\r\n" +
				"PID|1|33338888|08000012|8000052|<LastName>^Run_SIUS12_RALBEREN||19550430|M|||425 DISNEY LN^O^LAKELAND^FL^33805||8635558777^|00000000  00000000||M||||||||||||||N\r\n" +
				"PV1|1|O||MAI|||<Provider>||||||||||||1000050512|||||||||||||||||||||||||200708150||||||ANC^1|1177000\r\n" +
				"PV2|California||fever||||||||||123|||||||||||\r\n" +
				"AIG|1||21^INTERNAL MEDICINE\r\n" +
				"AIL|1||LM015X493UNQ^MAIN CLINIC\r\n" +
				"AIP|1||Intrf_UnitTests_1234^TUC^BRANDT MD|S\r\n" +
				"AIP|2||<Provider>^TUC^BRANDT MD|B\r\n" +
				"AIP|3||10^TUC^BRANDT MD|R\r\n";
			// With the template option in effect, the run must still give exactly one success and
			// leave nothing in the holding tank.
			RunAgent();
			Assert.IsTrue ( agentInfo.AgentMetrics.SuccessCount == 1 );

			Assert.IsTrue ( agentInfo.AgentMetrics.HoldingTankCount == 0 );
		}
		#endregion
	}
}
