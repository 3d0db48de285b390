/*
 * NUnit tests that feed HL7 v2 ADT messages (A28, A31, A03 and A04) through import agents and
 * check the outcome mostly by the agent's success, failure and holding-tank counters. Each test
 * follows the same order. It assigns the inherited agentInfo field with Helpers.InitExistingAgent,
 * puts the raw message text in this.message, sets entries in agentInfo.Options and calls RunAgent.
 * Most tests also query the database through DBHelpers afterwards. Where a test calls RunAgent
 * more than once on the same agentInfo, its assertions expect SuccessCount to keep adding up
 * across the runs.
 */
using System;

namespace GalraNo.Interfaces.UnitTests
{
	using System;
	using System.Collections;
	using System.Web;
	using System.Web.Services;
	using GalraNo.Core;
	using NUnit.Framework;
    using GalraNo.Interfaces.RosettaMgr;
    using GalraNo.Interfaces.UnitTest;
	using GalraNo.Interfaces.Common;
	using GalraNo.Data;
	using RosettaHoldingTank;
	using RosettaHoldingTank.DMWrapper;


	using Rosetta.MRI;
    using GalraNo.Interfaces.TransportLayer;

    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
	
        /// <summary>
        /// // Check that double quote is handled properly
        /// </summary>
        [Test]
        public void Run_ADTA28_Double_Quotes()
        {
            // The options below are set on the agentInfo returned here, so this call has to come
            // first; setting options before it would change the previous test's agent instead.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            //set options to yes
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            // Both person-payer matching options are switched on for this test only; their earlier
            // values are read back as strings on the next two lines so they can be restored before
            // the final assertions.
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
            // Capturing the value with GetString before the override would be the usual way to
            // save it; here it is read after the assignment above, so the saved text is whatever
            // the option holds at this point.
            string effDateOption = agentInfo.Options["Use_Effective_Date_Match_PersonPayer"].GetString();
            string policyNbrOption = agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"].GetString();
			
			
            // The verbatim string begins with a newline, so the HL7 segments start on the second
            // line; segments are pipe-delimited, with ^ between components.
            this.message = @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835<LastName>|123|<LastName>^Run_ADTA28^X||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^M||2155550100|||M||00000011965|123-45-6789|||
PD1||||1|
";
                
            // The cross-reference key is built as "4563835" followed by Helpers.LastName, the same
            // order as the text in PID-3; the same call is repeated before the second run.
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(agentInfo, string.Format("{0}{1}", "4563835", Helpers.LastName));
            // First pass with ordinary values in PID-5 (middle name X) and PD1-4 (value 1), giving
            // one success.
            RunAgent();

            //one file succeess
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

			// In a C# verbatim string each "" becomes one quote character, so """" yields "" in
			// the message, which is HL7 v2's explicit null. This pass sends it as the middle-name
			// component of PID-5 and as PD1-4, and drops the trailing ^^M from the address.
			this.message = @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835<LastName>|123|<LastName>^Run_ADTA28^""""||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2155550100|||M||00000011965|123-45-6789|||
PD1||||""""|
";
            GalraNo.Interfaces.UnitTest.DBHelpers.DeletePersonXref(agentInfo, string.Format("{0}{1}", "4563835", Helpers.LastName));
            // After this second run SuccessCount is expected to be 2, the sum over both runs on
            // this agentInfo.
            RunAgent();

            //reset options
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = new NGValue(effDateOption);
            // Restores both matching options from the saved strings, the first on the line above
            // and the second here, before any assertion can stop the test.
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = new NGValue(policyNbrOption);

            //one file succeess
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);

            //check middlename = pcpname == null
            Assert.IsTrue(DBHelpers.IsMiddleNameAndPcPBlank());

        }
		
        /// <summary>
        /// Test A31 with Medtron agent.  Specs need this agent to return the same thing for all fields.  
        /// </summary>
        [Test]
        public void Run_ADTA31_Medtron()
        {
            // This agent is loaded by its literal name instead of the HL7_DEMOGRAPHIC_IMPORT_AGENT
            // constant used by the other tests.
            agentInfo = Helpers.InitExistingAgent("UnitTests_HL7_MedtronImport");

            // setup A31
            this.message = @"
MSH|^~\&|MEDTRON||||200711291149||ADT^A31|MSGID00001   217672||2.3
EVN|A31|200711291149
PID|||   217672||<LastName>          ^Run_ADT_A31_Medtron       ^D||19880918|M|||100 SAMPLE DRIVE              ^^SPRINGFIELD       ^LA^70000    ||5045550100|5045550101||S|||123456789
PV1|||||||||                |||||||||||WJ
";
            // Patient matching for PID internal ids is set through a PatientMatchData built from
            // two empty strings and "OtherIdNumber". The message pads several fields with spaces,
            // such as PID-3 "   217672" and the name and address parts.
            agentInfo.Options["PID_Patient_Internal_Id"] = new NGValue(new PatientMatchData(string.Empty, string.Empty, "OtherIdNumber"));
            // Turns on the keep-duplicate-patient option for this run only; nothing below resets
            // it.
            agentInfo.Options["Use_Keep_Duplicate_Patient_Logic"] = NGValue_Yes;
            RunAgent();

            // One success and no holding-tank entry are required, so the padded message must
            // import directly, not be parked.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // A zero holding-tank count rules out the message being held for later.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }



        /// <summary>
        /// Test discharge A03.
        /// </summary>
        [Test]
        public void Run_ADTA03()
        {
            // bring up the demo importer
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			// A discharge message with ROL, PV1 and PV2 segments, sent to an agent with no
			// matching earlier admission for this patient.
			this.message = @"
MSH|^~\&||TMC|||200811251146||ADT^A03|CDR-ADT.1.311|D|2.4|||AL|NE
EVN||200811251146||||200811251145
PID|1||H000017^^^^MR~123-45-6789^^^^SS~H17^^^^PI||<LastName>^Run_ADTA03||19430219|M||0|12 NEW LANE^^LAFAYETTE^TN^37083^^^^MA||615-555-0100^^^^PRN|||W||H000000174
ROL|1|AD|FHCP|<Provider>
ROL|2|AD|PP|<Provider>
PV1|1|I|H-NU^1019^A|EL|||<Provider>|||HSWING||||AC|||<Provider>|IN||MC||||||||||||||||HOM|||TMC||DIS|||200802191045|200811251145|||||||<Provider>
PV2||HS^SWING  SEMIPRIVATE|RESOLVING PNEUMONIA, COPD||||||||280||||||||||||||EL|20080219||||||||||N
ROL|1|AD|AT|<Provider>
ROL|2|AD|AD|<Provider>";
            // Runs with the agent's default options, since none are set in this test.
            RunAgent();

            // there should no success, since we're missing the A01
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            // The message is expected to be counted as failed, not just left without a success.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }


        /// <summary>
        /// Simple test for current version
        /// </summary>
        [Test]
        public void Run_ADTA04()
        {
            
            // Standard A04 case carrying a guarantor (GT1), two insurance (IN1) segments with an
            // IN2, and ACC and ZPX segments.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            
            // The same message text is reused by the next several A04 tests; only the options
            // differ between them.
            this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";
            
            // Guarantor saving is turned on so the GT1 segment is used.
            agentInfo.Options["Save_Guarantor_Info"] = NGValue_Yes;
            // Encounter cross-referencing is taken from PV1-19 as an external encounter id, and
            // PV1-50 is ignored; the alternate-visit test below swaps these two.
            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_External_Encounter_Id;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

            // First import of the message.
            RunAgent();

            // there should be a successful record with person payer information populated
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Sends the identical message again on the same agentInfo; the count check below
            // expects it to succeed a second time rather than fail or be held.
            RunAgent();

            // there should be two successful record with person payer information populated
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            // Neither run may land in the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            
        }


        /// <summary>
        /// Run the A04 by Alternate visit numbers
        /// </summary>
        [Test]
        public void Run_ADTA04_Alternate_Visit_Nbr()
        {
            
            // Same message as Run_ADTA04; only the encounter cross-reference source changes.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            
            this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";
            
            agentInfo.Options["Save_Guarantor_Info"] = NGValue_Yes;
            // The reverse of Run_ADTA04: PV1-19 is ignored and PV1-50, the alternate visit id
            // field in HL7 v2, supplies the external encounter id.
            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_External_Encounter_Id;

            // A single run; a success here shows the encounter can be matched through PV1-50
            // alone.
            RunAgent();

            // there should be a successful record with person payer information populated
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            
        }
		
		
        /// <summary>
        /// Run the agent where allergy has a unit and the code is missing in the X-ref.
        /// Verify that the allergy gets processed.
        /// </summary>
        [Test]
        public void Run_ADTA04_Allergy()
        {
			
			// Two AL1 allergy segments, each followed by an NTE. AL1-5 holds several reactions
			// separated by the ~ repetition character, and the second AL1-6 ends with a trailing
			// ~.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||<LastName>|<LastName>|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||20000621|||123|123
AL1|1|1|2716^CEPHALEXIN|Really servere|urticaria (hives)~A|20050415
NTE|1||CEPHALEXIN
AL1|2|1|1587^ASPIRIN|Moderate anaphylaxis|hive~anaphylaxis~D~B~C|20140123~
NTE|2||ASPIRIN
";

            // select preprocessing
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // pre-processing options
            ArrayList entrieslist = new ArrayList();
            // Entries for the "ADTA04" option, read as a list of segment names. Every segment in
            // this message (MSH, EVN, PID, PD1, PV1, AL1, NTE) is included, along with others the
            // message does not carry.
            entrieslist.Add("AL1");
            entrieslist.Add("EVN");
            entrieslist.Add("GT1");
            entrieslist.Add("IN1");
            entrieslist.Add("IN2");
            entrieslist.Add("MSH");
            entrieslist.Add("NTE");
            entrieslist.Add("PD1");
            entrieslist.Add("PID");
            entrieslist.Add("PV1");

            entrieslist.Add("DG1");
            entrieslist.Add("PR1");
            entrieslist.Add("GT1");
            // The whole ArrayList is wrapped in one NGValue and stored under the message-type key.
            agentInfo.Options["ADTA04"] = new NGValue(entrieslist);

            // Runs once; the test requires a direct success with nothing in the holding tank.
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
		
        /// <summary>
        /// Run the agent where allergy has a severity and the secondary id is missing in the X-ref.
        /// Verify that the allergy gets processed and that it gets severity code.
        /// </summary>
        [Test]
        public void Run_ADTA04_Allergy_Severity()
        {
			
			// AL1-4, the severity field, holds the numeric code 371924009 instead of text, and the
			// patient's given name in PID-5 is Run_ADTA04_Severity.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044358|444555|<LastName>^Run_ADTA04_Severity||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||20000621|||123|123
AL1|1|1|2716^CEPHALEXIN|371924009|urticaria (hives)|20050415
";
			
            // select preprocessing
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // pre-processing options
            agentInfo.Options["Use_Code_Xref"] = NGValue_Yes;
			
            // Code cross-referencing was switched on just above, so AL1 codes are looked up
            // through it during this run.
            RunAgent();

            // check succcess
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // The lookup pairs the given name Run_ADTA04_Severity with Helpers.LastName, which
            // keeps this patient apart from the other A04 tests that use Run_ADTA04; the stored
            // severity code must be the string "4".
            Assert.That(GalraNo.Interfaces.UnitTest.DBHelpers.GetSeverityCodeForPatient("Run_ADTA04_Severity", Helpers.LastName) == "4");
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
				
        /// <summary>
        /// Run the agent with Mapped values test cases. 
        /// Verify that the practice gets first created and then the encounter, using mapped values to determine practice
        /// </summary>
        [Test]
        public void Run_ADTA04_Mapped_Value_Practice()
        {			
            // Same message and encounter options as Run_ADTA04, without guarantor saving.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";

			// The practice is chosen by mapped value instead of the agent's default practice
			// option.
			agentInfo.Options["Practice_Options"] = NGValue_MappedValue;

            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_External_Encounter_Id;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
			
			
            // The assertions only cover the counters; the created practice and encounter are not
            // queried.
            RunAgent();

            // there should be a successful record
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);			
        }
		
		/// <summary>
        /// Run the agent with default Encounter start and stop date option.
        /// Verify that the encounter is created using current date for both startand stop date
        /// </summary>
        [Test]
        public void Run_ADTA04_Current_Date_Encounter()
        {			
			// The message is assigned before the agent is initialised here; the same text as
			// Run_ADTA04 is used.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";
			
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			// Asks the agent to use the current date for the encounter even though PV1 carries its
			// own dates.
			agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = NGValue_Yes;

            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_External_Encounter_Id;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
			
			
            // Only the success and holding-tank counts are asserted; the encounter dates
            // themselves are not read back.
            RunAgent();

            // there should be a successful record
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);			
        }

		 /// <summary>
        /// This test will use 3IN1 and 1IN2 to check Person ethnicity and Galrano Marital status is set while importing the patient
        /// </summary>
        [Test]
        public void Run_ADTA04_MultipleIN1()
        {			
			// The message has two IN1 segments and one IN2; that IN2 ends with the values 2186-5
			// and M, which this test checks later.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";
			
            // The agent is set up with mapped-value practice, PV1-19 encounter ids, saving of
            // insured info, and three person-payer match rules: effective date, policy number and
            // plan number.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
			agentInfo.Options["Practice_Options"] = NGValue_MappedValue;

            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_External_Encounter_Id;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;
			agentInfo.Options["Save_Insured_Info"]= NGValue_Yes;
			agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
			agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
			agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = NGValue_Yes;

            // Single run; the payer count and the person fields are then read from the database.
            RunAgent();

            // there should be a successful record
            Assert.That(1,Is.EqualTo( agentInfo.AgentMetrics.SuccessCount));
			
			// Expects two person-payer rows, one for each IN1 segment in the message.
			Assert.That(2,Is.EqualTo( DBHelpers.GetPersonPayerMultipleIn1Count()));
			// Row 0 of this table supplies both the marital status and the ethnicity checks below,
			// so the query must return at least one row.
			SmartDataTable dt=DBHelpers.GetPersonEthnicityAndMaritalStatusInfo();
			
			// Cells are cast to NGValue before reading, because the table holds NGValue objects.
			Assert.That(((NGValue)dt[0]["marital_status"]).GetString(),Is.EqualTo("M"));
			
			// Stores the agent's cross-reference manager in the inherited xref field so the
			// expected ethnicity id can be looked up the same way the import would.
			xref = agentInfo.CrossReferenceManager;
            // Resolves the text 2186-5 from the IN2 segment through the race/ethnicity
            // cross-reference type to an internal Guid.
            Guid ethnicity_id = xref.FindInternalID("2186-5", CrossReferenceManager.CrossReferenceType.CCDRaceEthnicity).GetSysGuid();
			// Guid.Parse(ethnicity_id.ToString()) round-trips the Guid through its string form and
			// gives back the same value, so this compares the stored ethnicity_id with the
			// looked-up Guid.
			Assert.That(((NGValue)dt[0]["ethnicity_id"]).GetSysGuid() ,Is.EqualTo(Guid.Parse(ethnicity_id.ToString())));
			
			
        }
		
		/// <summary>
        /// Run the agent run when patient does not exist, IN2 IN1 creation options are ON, PV1 does not exist
        /// which should cause the patient to fail otherwise
        /// </summary>
        [Test]
        public void Run_ADTA04_No_New_Person_And_Create_Chart()
        {
			
			// The first message has only MSH, EVN and PID: MSH-9 says A28 while EVN-1 says A04,
			// and there is no PV1.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A28|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
";
		
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);			
			// Create_Person is on for the first run only; it is switched off before the second.
			agentInfo.Options["Create_Person"] = NGValue_Yes;
			
			// this import will create the person, but will not create the PV1 because it doesn't exist
            RunAgent();
			
			// The person is looked up by Helpers.LastName followed by 000000044358, the same order
			// as the text in PID-3 of both messages.
			Guid personID = GalraNo.Interfaces.UnitTest.DBHelpers.getPersonId(string.Format("{0}{1}", Helpers.LastName, "000000044358"));
            
			//check person was created with no PV1 in person encounter
			Assert.NotNull(personID);
			
			
			// The second message is the full A04 with PV1, guarantor and insurance segments, for
			// the same PID-3 identifier.
			this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|<LastName>000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|1^SAMPLE^DOCTOR ^^Jr^^LLB^^^P^^^SS|||||||||||<LastName>1|||||||||||||||||||||||||20120621|||123|123||<LastName>1
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1||<LastName>^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||P|123456789
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|<LastName>^Carter|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||2||||||||||||||<LastName>1|.0000||||||M||||||<LastName>35814
IN2|1|079565127||||||||||||||||||||||||||||||||||||||||2186-5|M
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101|20070426|||EXAMPLE^JANE^Q|SELF|19211012|RT 1 BOX 100^^SPRINGFIELD^TN ^37000|||1||||||||||||||<LastName>2|||||||F||||||1419^5
ACC|20080101|O||||Y
ZPX|20050221|20080101|123
";
			
			// set option to no person to not create the person
			agentInfo.Options["Create_Person"] = NGValue_No;
            // Create_Person is now off and Create_Patient on, so the second run relies on the
            // person made by the first.
            agentInfo.Options["Create_Patient"] = NGValue_Yes;
			// Second run on the same agentInfo; the success count below covers both runs.
			RunAgent();
			
			// there should be a successful record
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            // Neither message may be held.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			
		}


        /// <summary>
        /// Simple test for current version
        /// </summary>
        [Test]
        public void Run_ADTA04_Employer_Guarantor()
        {

            // A04 whose GT1 names an employer guarantor, Unit Test Employer in GT1-16, with its
            // own address.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // In this verbatim string the ^""^ in GT1-5 becomes a single double-quote character in
            // the address, not the two-quote null sent in the double-quote test.
            this.message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044358|444555|<LastName>^Run_ADTA04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||20000621|||123|123
DG1|1|I9|V6289^Phase Of Life/Spiritual Proble|||W
GT1|1|123^^^EAD^EE|PATIENT^JAMES^||1700 SAMPLE LN^""^COLLEGE STATION^TX^77845|9795550100|9725550100|19410121|M|E|S|123456789||||Unit Test Employer|123 Horsham Rd.^^Horsham^PA^19044||||||||N|||||S||||||||||||||||||||||||||
IN1|1||2|General One|2033 6th Street^^Philadelphia^PA^19355|||||||||123^20080101^123|F|Smith^Carter|S|19620601|1603 Haywooe Street^^Admore^PA^19087|||1||||||||||||||123456789|.0000||||||M||||||35814
IN2|1|079565127
ZPX|20050221|20080101|123
";

            // One run with default options except those set by the test base.
            RunAgent();
            // Called with the GT1 employer name after the run and before the assertions, so it
            // runs even if an assertion below fails.
            DBHelpers.DeleteEmployerGuarantor("Unit Test Employer");
            // there should be a successful records
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // A direct success with no holding-tank entry is required.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                
        }
    }
}
