/*
 * NUnit tests that feed ADT messages to the existing HL7 demographic import agent and check how it
 * handles providers, payers, next-of-kin addresses and the PD1 location. Each test follows the
 * same order: load the agent with Helpers.InitExistingAgent, set its Options, put the HL7 text in
 * the shared message field, call RunAgent, then check agentInfo.AgentMetrics and database rows
 * through DBHelpers. The agentInfo, message and xref fields are shared across the partial class.
 * Each test must reload agentInfo before setting options so that earlier options do not carry
 * over.
 */
namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using System.Linq;
    using GalraNo.Core;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.TransportLayer;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;

    using System.Collections;

    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Sends an A04 whose PV1 attending and referring provider fields are set to
        /// NonRenderingProvider, with patient creation for demographics turned on. The test expects
        /// the message to be counted as failed rather than imported.
        /// </summary>
        [Test]
        public void Run_ADTA04_Test_Provider()
        {
            // A freshly loaded agent keeps options set by earlier tests out of this run, because
            // the Options assignments below change only this instance.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|<Provider>^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050514|||||||||||||||||||||||||20000621|||123|123
";
            
            
            // The version option and the phone format option both get the 2.5 value here, even
            // though MSH-12 declares version 2.3.
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            agentInfo.Options["Import_Patient_Insurance"] = new NGValue("Yes");
            agentInfo.Options["Save_Insured_Info"] = new NGValue("Yes");
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = new NGValue("Yes");
            // Removes any person cross-reference stored under this id plus the test last name, so
            // the run does not start from a cross-reference left by a previous run.
            DBHelpers.DeletePersonXref(agentInfo, "4563835" + GalraNo.Interfaces.UnitTest.Helpers.LastName);
            // Only the <Provider> token is substituted in this file. Both PV1-7 and the first
            // component of PV1-8 receive the same provider code.
            message = message.Replace("<Provider>", "NonRenderingProvider");
            RunAgent();
            // One failed message, not a success, is what shows that a non-rendering provider was
            // rejected.
            Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
        }

        /// <summary>
        /// Same message and insurance options as the previous test, but without
        /// CREATE_PATIENT_FOR_DEMOGRAPHICS. The provider code InvalidProvider is also expected to
        /// fail the message.
        /// </summary>
        [Test]        
        public void Run_ADTA04_Test_Provider_InvalidProvider()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|<Provider>^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050514|||||||||||||||||||||||||20000621|||123|123
";
            
            agentInfo.Options["HL7_Version"] = NGValue_2_5;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            agentInfo.Options["Import_Patient_Insurance"] = new NGValue("Yes");
            agentInfo.Options["Save_Insured_Info"] = new NGValue("Yes");
            DBHelpers.DeletePersonXref(agentInfo, "4563835" + GalraNo.Interfaces.UnitTest.Helpers.LastName);
            message = message.Replace("<Provider>", "InvalidProvider");
            RunAgent();
            Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount);
        }

        /// <summary>
        /// Control case for the two provider tests. A provider code expected to resolve is used, no
        /// HL7 version options are set, and an external system name is set, so the same message
        /// should import with one success.
        /// </summary>
        [Test]
        public void Run_ADTA04_Test_Rendering_Provider()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||35814|000000044357|444555|<LastName>^Run_ADT_A04||19620601|M|||1603 Haywooe Street^^Admore^PA^19333||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>|<Provider>^McCURTAIN^HARVEY ^^Jr^^LLB^^^P^^^SS|||||||||||1000050514|||||||||||||||||||||||||20000621|||123|123
";

            agentInfo.Options["Import_Patient_Insurance"] = new NGValue("Yes");
            agentInfo.Options["Save_Insured_Info"] = new NGValue("Yes");
            // The external system name is set here and not in the failing cases. It likely affects
            // how the provider code in PV1 is resolved.
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");
            DBHelpers.DeletePersonXref(agentInfo, "4563835" + GalraNo.Interfaces.UnitTest.Helpers.LastName);
            message = message.Replace("<Provider>", "Intrf_UnitTests_1234");
            RunAgent();
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Imports an A28 with one IN1 segment while payer matching on effective date, policy
        /// number and plan number is enabled. Rerunning must not add a second person-payer row.
        /// </summary>
        [Test]
        public void Run_ADTA28_Duplicate_Payer()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563875|125|<LastName>^Run_ADTA28_DupPayer^||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101||||ROBER^MARY^G|PRN|19211012|RT 1 BOX 423^^DUNLAP^TN ^37327|||||||||||||||||413303807B|||||||F||||||1470^5
";
            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = NGValue_Yes;
            RunAgent();
            // 1470 is the first component of the last IN1 field (1470^5). The count is exactly
            // one, so a payer already stored from an earlier run must be matched and not added
            // again.
            Assert.IsTrue(DBHelpers.GetPersonPayerCount("1470") == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // A holding tank count of zero means the message was fully processed and not parked
            // for manual review.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Two IN1 segments name the same payer and insured. They differ only in effective date
        /// (20110701 versus 20110702) and policy number (PolNum1 versus PolNum2).
        /// </summary>
        [Test]
        public void Run_ADTA28_Multiple_NonSelf_Payers()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563875|125|<LastName>^Run_ADTA28_DupPayer^||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20110701||||<LastName>^Insured^|PRN|19211012|RT 1 BOX 423^^DUNLAP^TN ^37327|||||||||||||||||<LastName>PolNum1|||||||F||||||<LastName>-Ins
IN2||248920018
IN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20110702||||<LastName>^Insured^|PRN|19211012|RT 1 BOX 423^^DUNLAP^TN ^37327|||||||||||||||||<LastName>PolNum2|||||||F||||||<LastName>-Ins
IN2||248920018
";
            // With effective date and policy number both used for matching, the two IN1 segments
            // cannot match each other and should become two person-payer rows.
            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_Plan_Number_Match_PersonPayer"] = NGValue_Yes;
            RunAgent();
            // The lookup key is the test last name plus -Ins, matching the <LastName>-Ins value in
            // the last field of each IN1 segment.
            Assert.IsTrue(DBHelpers.GetPersonPayerCount(string.Format("{0}{1}", GalraNo.Interfaces.UnitTest.Helpers.LastName, "-Ins")) == 2);
            // Both payers arrive in one message, so the agent counts one success even though two
            // payer rows are written.
            Assert.That(1, Is.EqualTo(agentInfo.AgentMetrics.SuccessCount));
            Assert.That(0, Is.EqualTo(agentInfo.AgentMetrics.HoldingTankCount));
            Assert.That(0, Is.EqualTo(agentInfo.AgentMetrics.FailedCount));
            Assert.That(2, Is.EqualTo(DBHelpers.GetPersonPayerCount(string.Format("{0}{1}", GalraNo.Interfaces.UnitTest.Helpers.LastName, "-Ins"))));
        }

        /// <summary>
        /// A28 with PID and PD1 but no IN1. Many insurance and demographic options are turned on to
        /// show that an empty payer section still imports cleanly.
        /// </summary>
        [Test]
        public void Run_ADTA28_No_Payer()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            message =
                @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|||4563835<LastName>|123|<LastName>^Run_ADTA28^||19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||2153452200|||M||00000011965|123-45-6789|||
PD1||||1|
";
            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            agentInfo.Options["SEND_ACCOUNT_NBR"] = NGValue_Yes;
            agentInfo.Options["Use_Master_Payer_Name"] = NGValue_Yes;
            agentInfo.Options["Pad_Medical_Record_Numbers"] = NGValue_Yes;
            agentInfo.Options["Import_Employer_From_IN2"] = NGValue_Yes;
            agentInfo.Options["Update_Patient_Ref_Provider"] = NGValue_Yes;
            // Maps the PID alternate patient id to the person table's other_id_number column
            // through a PatientMatchData value.
            agentInfo.Options["PID_Patient_Alternate_Id"] = new NGValue(new GalraNo.Interfaces.RosettaMgr.PatientMatchData("person", "other_id_number", "OtherDbField"));
            DBHelpers.DeletePersonXref(agentInfo, "4563835" + GalraNo.Interfaces.UnitTest.Helpers.LastName);
            RunAgent();
            // One success and no holding tank entry are expected even though insurance import
            // options are on and no IN1 is present.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// A31 whose PID-11 and NK1-4 each carry two addresses separated by the ~ repetition
        /// character. The test checks that the first repetition fills the primary address columns
        /// and the second fills the sec_ columns, for both the patient and the next-of-kin person.
        /// </summary>
        [Test]
        public void Run_ADTA31_NK1SecondaryAddress()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // The segment names are stored under the option named for the message type, ADTA31,
            // which matches ADT^A31 in MSH-9. NK1 must be listed or the next-of-kin address is not
            // part of the configured segments.
            var o = new ArrayList { "MSH", "PID", "NK1" };
            agentInfo.Options["ADTA31"] = new NGValue(o);
            agentInfo.Options["Create_Patient"] = NGValue_Yes;
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = NGValue_Yes;

            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||<LastName>^Friday2||19911111|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^US^^^Mont~2 Main St^Suite B^Lansdale^PA^19446^US^^^Mont|||||||||||||||||||N
NK1|62|<LastName>^Testwed1|SPS|23 Upper Road^^Horsham^PA^19044^US^^^Mont~45 Main St^Suite C^Lansdale^PA^19446^US^pa^^Mont|2151113322^PRN^PH^^^2151112222|||||||||M^Married|F|19800210||||eng^English|||||bpts^Baptist||||||||67R||asn^Asian||333456789
";
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // Coded address parts are expected to be expanded on import. US in the sixth component
            // becomes United States, and Mont in the ninth becomes MONTGOMERY.
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "country", "United States");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "county", "MONTGOMERY");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "address_line_1", "46  Horsham Rd");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "address_line_2", "Suite A");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "city", "Horsham");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "zip", "19044");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "state", "PA");
            // These sec_ columns come from the second PID-11 repetition: 2 Main St, Suite B,
            // Lansdale, PA, 19446.
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_country", "United States");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_county", "MONTGOMERY");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_address_line_1", "2 Main St");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_address_line_2", "Suite B");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_city", "Lansdale");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_zip", "19446");
            DBHelpers.AssertPersonValuesAreEqual("Friday2", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_state", "PA");

            // The next-of-kin person is looked up by the first name from NK1-2 (Testwed1) and the
            // same last name. Its first NK1-4 repetition fills the primary columns and the second
            // fills the sec_ columns.
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "country", "United States");
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "county", "MONTGOMERY");
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "address_line_1", "23 Upper Road");
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_address_line_1", "45 Main St");
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_country", "United States");
            DBHelpers.AssertPersonValuesAreEqual("Testwed1", GalraNo.Interfaces.UnitTest.Helpers.LastName, "sec_county", "MONTGOMERY");
            // Stores the agent's cross-reference manager in the shared xref field after the run.
            xref = agentInfo.CrossReferenceManager;
        }

        /// <summary>
        /// A28 carrying NK1 and GT1 segments, with the agent's own patient matching criteria turned
        /// on and an external system name set. Only one success is checked.
        /// </summary>
        [Test]
        public void Run_ADTA31_MatchNK1GT1NoGenderXref()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            var o = new ArrayList { "MSH", "PID", "NK1", "GT1" };
            // The segment list is keyed ADTA28 to match ADT^A28 in MSH-9, so GT1 is configured for
            // this message type.
            agentInfo.Options["ADTA28"] = new NGValue(o);
            agentInfo.Options["Create_Patient"] = NGValue_Yes;
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = NGValue_Yes;
            // The criteria list holds one entry whose columns are comma-separated inside a single
            // string, not three separate list items.
            ArrayList lstMatchAttributes = new ArrayList { "last_name,first_name,sex" };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(lstMatchAttributes);

            message = @"
MSH|^~\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||
EVN|A28|20061120132621|
PID|1||123<LastName>||<LastName>^ADT_A31_NoGenderXrefNK1GT1||20110801|M|||||21555500001||||||
NK1||<LastName>^NK1_NoGenderXref|PRN||2155551112||||||||||M|20110802|||||||||||||||||NKin_ExID||||
GT1|1|HEITINGA|<LastName>^GT1_NoGenderXref|||2155551113||20110803|M|P|SPS|
";
            
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            xref = agentInfo.CrossReferenceManager;
        }

        /// <summary>
        /// Runs the adta31 in1 insurance ordering of benefits
        /// Three new IN1 records for new patient, insured and coverage. 
        /// </summary>
        /// <remarks>Priority 	- 1 	    - Primary
        /// Gets imported in this order 	- 1 	- Primary
        /// 2 	- Secondary 	                - 3 	            - Tertiary 
        /// 3 	- Tertiary 	                     - priority   	   2   - Secondary</remarks>
        [Test]
        public void RunAdta31In1InsuranceOrdering()
        {
            // The first message sends three IN1 segments. Set ids 1, 2 and 3 carry priority values
            // 3, 2 and 1 in the field after the insured address. The asserts then check that each
            // stored payer got coordination-of-benefits order 1, 2 and 3.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            var o = new ArrayList { "MSH", "PID", "EVN" , "IN1"};
            // IN1 must be in the configured segment list for the insurance segments to be handled
            // at all.
            agentInfo.Options["ADTA31"] = new NGValue(o);
            
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||<LastName>^Friday2||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
IN1|1||2aet|Aetna|2042 Summon Street^^Atlanta^GA^30324|Sands^Marcia|4042934728|Gnum|Gname||||||GP|TEST111^TEST111||19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||3|||||||||||||||0||||||F||||||mi
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|TEST111^TEST111||19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||2|||||||||||||||0||||||F||||||mi
IN1|3||Cig2|Cigna|P.O. Box 100^^Saint Louis^MO^63146|Bensley^Anthony|6361234445|Group1|Gname||||||GP|TTEST111^TEST111||19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi

";
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // At least three, not exactly three, so payer rows already present for this person
            // from earlier runs do not fail the check.
            Assert.IsTrue(DBHelpers.GetPersonPayerIN1Count()>=3);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("60100D29-12E1-4A6F-9EE2-44A5FEE79465") == 1);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("07920765-3F25-4FE4-8C65-50F9ECAA77A9") == 2);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("41D55785-B347-43F1-BE52-9CA83C853EBB") == 3);
            xref = agentInfo.CrossReferenceManager;

            // Reloads the agent for a second message against the same patient (PID-3 test2fri2).
            // Options from the first run are not reused.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            o = new ArrayList { "MSH", "PID", "EVN", "IN1" };
            agentInfo.Options["ADTA31"] = new NGValue(o);

            // Only set id 2 is resent, now with priority 1. The next asserts show that this payer
            // moves to order 1, the payer previously at 1 moves down to 2, and the one at 3 stays
            // at 3.
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||<LastName>^Friday2||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|TEST111^TEST111||19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi

";
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(DBHelpers.GetPersonPayerIN1Count() >= 3);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("07920765-3F25-4FE4-8C65-50F9ECAA77A9") == 1);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("60100D29-12E1-4A6F-9EE2-44A5FEE79465") == 2);
            Assert.IsTrue(DBHelpers.GetPersonPayerIn1DefCob("41D55785-B347-43F1-BE52-9CA83C853EBB") == 3);
            xref = agentInfo.CrossReferenceManager;
        }

        /// <summary>
        /// Test that if the location of the patient is equal to the location that is specified in the PD1, it
        /// is updated to reflect the PD1's location_ID.
        /// </summary>
        [Test]
        public void RunAdta31Pd1Checked()
        {
            // Both Create_Person and Create_Patient are on, so the patient and chart exist for the
            // location check even on a first run.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            var o = new ArrayList { "MSH", "PID", "PD1", "EVN" };
            agentInfo.Options["ADTA31"] = new NGValue(o);
            // this ensures the agent gets the location from the PD1 and not from the RAM profile.
            agentInfo.Options["Location_ID_Option"] = new NGValue("Location GUID");
            agentInfo.Options["Create_Person"] = NGValue_Yes;
            agentInfo.Options["Create_Patient"] = NGValue_Yes;
            agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = NGValue_Yes;

            // The REPLACE LOCATION token in PD1-3 is swapped for DBHelpers.LocationId before the
            // run. The expected location id is therefore the same value later compared against the
            // chart.
            this.message =
                @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0002^D|Billing System|Billing System|20100917131137201||ADT^A31^ADT_A31|2133772199|P|2.5
EVN|A31|20100917
PID|1||test2fri2||<LastName>^RunAdta31Pd1Checked||<DOB>|F|||46  Horsham Rd^Suite A^Horsham^PA^19044^usa1^^^mnt1~2 Main St^Suite B^Lansdale^PA^19446^usa1^^^mnt1|||||||||||||||||||N
PD1|||^^REPLACE LOCATION|11306^Packer^Flint^^^^^^&&UPIN
IN1|2||Bcca|Blue Cross Of California|4455 Rodeo Drive^^Beverly Hills^CA^91902|||Gnum|Gname||||||GP|TEST111^TEST111||19800909|22 HORSHAM RD^APT 101^HORSHAM^PA^19044|||1|||||||||||||||0||||||F||||||mi

".Replace("REPLACE LOCATION", DBHelpers.LocationId.ToString());
            this.RunAgent();
            Assert.IsTrue(this.agentInfo.AgentMetrics.SuccessCount == 1);

            // Verify the location ID is updated in the chart.
            Guid personId = DBHelpers.GetPersonIdFromName("RunAdta31Pd1Checked", GalraNo.Interfaces.UnitTest.Helpers.LastName);
            // Builds the person from its id and then the chart from that person's enterprise and
            // practice. If either lookup finds nothing, the result is null.
            Person person = new PersonCollection(personId, this.agentInfo).FirstOrDefault();
            Chart chart = person == null ? null : new ChartCollection(person, person.EnterpriseID, person.PracticeID, this.agentInfo).FirstOrDefault();
            if (person == null || chart == null)
            {
                // Throws instead of asserting, so a missing person or chart ends the test before
                // the location comparison, which would otherwise read from a null chart.
                throw new Exception("Could not find the person!");
            }

            // The chart's default location must equal the id placed in PD1-3, since the
            // Location_ID_Option set above takes the location from PD1.
            Assert.AreEqual(chart.DefaultLocationId, DBHelpers.LocationId, "The location id of the patient was not updated.");
        }
    }
}
