/*
 * NUnit tests that drive HL7 import agents end to end: provider validation on document import,
 * device-data import by patient cross-reference, multiple patient and insured xrefs, allergy
 * reactions, the holding tank when a practice xref is missing, and charge import of CG and DT
 * transactions. Each test follows the same order: load an existing agent into agentInfo, set its
 * Options, assign the raw HL7 text to message, call RunAgent, then check agentInfo.AgentMetrics
 * and, in some tests, database rows through DBHelpers or a DatabaseClient. Tests that call
 * RunAgent twice on the same agentInfo expect SuccessCount to reach 2, so the metrics add up
 * across runs rather than being reset.
 */
using System;
using System.Collections;

using NUnit.Framework;
using Rhino.Mocks;
using Rhino.Mocks.Constraints;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// With invalid-provider messages sent to the holding tank, an unresolvable provider in
        /// OBR-28 (the last of the Ordering_Provider_Fields) must hold the message: one
        /// holding-tank entry and no successes.
        /// </summary>
        [Test]
        public void Run_Document_InvalidProvider_Resolved()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            // Placeholders in angle brackets are filled below; <ProviderType1> sits in PV1-7,
            // <ProviderType2> in OBR-10, <ProviderType3> in OBR-16 and <ProviderType4> in OBR-28,
            // counting the pipe-delimited fields after each segment name.
            message =
              @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_InvalidProvider^E||<DOB>|F|||100 Sample St^^Springfield^NY^10000|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType1>|^SAMPLE MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType2>|N|||20120228||<ProviderType3>||||||20120302||||||<ProviderType4>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";

            // The first three provider fields get a name with an empty ID component, so only
            // OBR-28 differs between this test and the next one.
            message = message.Replace("<ProviderType1>", "^Bad^Provider");
            message = message.Replace("<ProviderType2>", "^Bad^Provider");
            message = message.Replace("<ProviderType3>", "^Bad^Provider");
            // Here OBR-28 gets a non-empty ID component, BadProviderHoldingTankYes, which the
            // agent cannot resolve to a provider, unlike the empty-ID values above.
            message = message.Replace("<ProviderType4>", "BadProviderHoldingTankYes^Bad^Provider");

            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORU_Document_BadProviderHoldingTankYes", false);

            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
            // The invalid location rule is turned off so that only the provider check can send
            // this message to the holding tank.
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
            agentInfo.Options["Archive_Document"] = NGValue_Yes;
            agentInfo.Options["Use_Category_Name_From"] = NGValue_Agent;
            agentInfo.Options["Use_Doc_Xref"] = NGValue_Yes;
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
            agentInfo.Options["PV1_19_Encounter_Xref"] = NGValue_Ignore;
            agentInfo.Options["PV1_50_Encounter_Xref"] = NGValue_Ignore;

            // The ordering provider is looked for in these fields in this list order; ORC-12 is
            // listed, but the message has no ORC segment.
            ArrayList orderingProviderPath = new ArrayList();
            orderingProviderPath.Add("OBR-16");
            orderingProviderPath.Add("ORC-12");
            orderingProviderPath.Add("PV1-7");
            orderingProviderPath.Add("OBR-28");
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(orderingProviderPath);

            // RunAgent is called only after message and every option are set, so the agent runs
            // with this exact setup.
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
        }

        /// <summary>
        /// Same message and options as the test above, except that OBR-28 also has an empty
        /// provider ID, and this time the message posts with no holding-tank entry.
        /// </summary>
        [Test]
        public void Run_Document_EmptyProvider_Message_Sucess()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);

            message =
              @"
MSH|^~\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3
PID|1|13|127||<LastName>^Run_Document_ORU_Document_InvalidProvider^E||<DOB>|F|||100 Sample St^^Springfield^NY^10000|||||||1236086|333445555|||||||||||N
PV1|1||||||<ProviderType1>|^SAMPLE MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444
OBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType2>|N|||20120228||<ProviderType3>||||||20120302||||||<ProviderType4>
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.";

            message = message.Replace("<ProviderType1>", "^Bad^Provider");
            message = message.Replace("<ProviderType2>", "^Bad^Provider");
            message = message.Replace("<ProviderType3>", "^Bad^Provider");
            // With an empty ID component in every provider field, including OBR-28, nothing is
            // treated as an invalid provider, which is why the expected counts below differ from
            // the previous test.
            message = message.Replace("<ProviderType4>", "^Bad^Provider");

            // The patient is created before the run so that the patient match with other match
            // criteria can find the PID patient.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Document_ORU_Document_InvalidProvider", false);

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

            ArrayList orderingProviderPath = new ArrayList();
            orderingProviderPath.Add("OBR-16");
            orderingProviderPath.Add("ORC-12");
            orderingProviderPath.Add("PV1-7");
            orderingProviderPath.Add("OBR-28");
            agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(orderingProviderPath);

            RunAgent();

            // Expected counts are the reverse of the previous test: 0 held and 1 success.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Run_ORUR01_IndianaICD()
        {
            // Existing Medical Device

            // Init the agent
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_Indiana_HL7_ICD_AGENT);
            // Encounter matching and creation options are set so the device result can attach to a
            // new or existing encounter; the encounter is matched on the three fields listed
            // below.
            agentInfo.Options["Interface_User_Id"] = new NGValue("0");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Encounter_Clinical_Ind"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
            agentInfo.Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = NGValue_Yes;
            agentInfo.Options["USE_EXISTING_ENCOUNTER"] = NGValue_Yes;
            agentInfo.Options["Interface_Creates_Encounter"] = NGValue_Yes;

            ArrayList vEncounterFields = new ArrayList();
            vEncounterFields.Add("provider_id");
            vEncounterFields.Add("referring_provider_id");
            vEncounterFields.Add("location_id");
            agentInfo.Options["Encounter_Match_Criteria"] = new NGValue(vEncounterFields);

            agentInfo.Options["Lock_New_Visit"] = NGValue_No;

            // The external system ID is set on the agent itself, not through Options.
            agentInfo.ExternalSystemID = "2210";

            // Construct a simple message
            message = @"
MSH|^~\&|PCS|STJ|EMRS|500813|20131008173603||ORU^R01^ORU_R01|PCS50032575|P|2.5||||||UNICODE UTF-8 
PID|||<LastName>model:3231-40/serial:6420^^^STJ^U||<LastName>^Run_ORUR01_IndianaICD||<DOB>|M|||^^^^^ALB 
PV1||U|||||Intrf_UnitTests_1234^Physician^Test 
OBR|1||50032575|754054^MDC_IDC_ENUM_SESS_TYPE_RemotePatientInitiated^MDC|||20130403182738||||||||||||||||||F
OBX|1|CWE|720897^MDC_IDC_DEV_TYPE^MDC|1|753667^MDC_IDC_ENUM_DEV_TYPE_CRT_D^MDC||||||F|||20130403182738 
OBX|2|ST|720898^MDC_IDC_DEV_MODEL^MDC|1|3231-40 Unify(R)||||||F|||20130403182738 
OBX|3|ST|720899^MDC_IDC_DEV_SERIAL^MDC|1|6420<LastName>||||||F|||20130403182738 
OBX|4|CWE|720900^MDC_IDC_DEV_MFG^MDC|1|753751^MDC_IDC_ENUM_MFG_STJ^MDC||||||F|||20130403182738 
OBX|9|ST|720961^MDC_IDC_LEAD_MODEL^MDC|1|Unknown||||||F|||20130403182738
OBX|10|TX|720962^MDC_IDC_LEAD_SERIAL^MDC|1|1234567812<LastName>||||||F|||20091025100000||||
OBX|29|CWE|721026^MDC_IDC_SESS_TYPE^MDC|1|754054^MDC_IDC_ENUM_SESS_TYPE_RemotePatientInitiated^MDC||||||F|||20130403182738
OBX|49|NM|721472^MDC_IDC_MSMT_BATTERY_REMAINING_LONGEVITY^MDC|1|39|mo|||||F|||20130403182738|||| 
OBX|170|NM|737520^MDC_IDC_STAT_BRADY_RA_PERCENT_PACED^MDC|1|98|%|||||F|||20130403182738
OBX|109|NM|737824^MDC_IDC_STAT_TACHYTHERAPY_SHOCKS_DELIVERED_RECENT^MDC|1|0|{shocks}|||||F|||20130403182738
OBX|182|NM|737888^MDC_IDC_STAT_TACHYTHERAPY_ATP_DELIVERED_RECENT^MDC|1|0|{seq}|||||F|||20130403182738
OBX|227|NM|737536^MDC_IDC_STAT_BRADY_RV_PERCENT_PACED^MDC||30|%|||||F|||20130403182738||||
OBX|242|NM|737792^MDC_IDC_STAT_CRT_LV_PERCENT_PACED^MDC||95|%|||||F|||20130403182738||||";

            // Add person for import
            Guid personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORUR01_IndianaICD", false);

            // Create patient person Xrefs
            DBHelpers.AddPersonXref(agentInfo, personID,
                String.Format("{0}model:3231-40/serial:6420", Helpers.LastName));
            // End Create patient person Xrefs

            // Run the Agent
            RunAgent();
            // Check to make sure no errors have occured            
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // The client is opened only after the first run; the finally block below disposes it
            // even when an assertion fails.
            DatabaseClient dbc = agentInfo.CreateDBClient();

            // ExecuteScalar results are compared as decimal, so the counts are stored in decimal
            // variables.
            decimal count, count2;
            try
            {
                // After the first run there must be device information and interrogation rows for
                // the patient; the counts are kept so the second run can be compared against them.
                count = dbc.ExecuteScalar("SELECT COUNT(*) FROM card_deviceinformation_ WHERE person_id = @personID", new SmartParam("@personID", personID));
                Assert.IsTrue(count > 0);

                count2 = dbc.ExecuteScalar("SELECT COUNT(*) FROM card_deviceinterrogation_ WHERE person_id = @personID", new SmartParam("@personID", personID));
                Assert.IsTrue(count2 > 0);

                // Run the Agent
                RunAgent();
                // Check to make sure no errors have occured            
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                // A second import of the same message must add no device rows: both counts must
                // still equal the values taken after the first run, while SuccessCount rises to 2.
                Assert.IsTrue(
                    dbc.ExecuteScalar("SELECT COUNT(*) FROM card_deviceinformation_ WHERE person_id = @personID", new SmartParam("@personID", personID)) == count);
                Assert.IsTrue(
                    dbc.ExecuteScalar("SELECT COUNT(*) FROM card_deviceinterrogation_ WHERE person_id = @personID", new SmartParam("@personID", personID)) == count2);
            }
            finally
            {
                // The null check guards Dispose in the finally block.
                if (dbc != null)
                    dbc.Dispose();
            }
        }

        /// <summary>
        /// PID-3 repeats four identifiers, three carrying an assigning authority (Orchard, LabCorp,
        /// LapTrak) and one bare "1"; IN1 carries three for the insured spouse; the test expects
        /// three xrefs for each person.
        /// </summary>
        [Test]
        public void Run_ADTA28_Multiple_PersonXref()
        {
            // Init the agent
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // Construct a simple message
            message = @"
MSH|^~\&|GalraNo Rosetta|GalraNo Clinic^0001|Biling System|Biling System|20140612104558947||ADT^A28|2708904374|P|2.3
EVN|A28|20140612
PID|1||UT_Xref1^^^Orchard&2.1&ISO^EID~1~UT_Xref2^^^LabCorp&1.2&ISO^EID~UT_Xref3^^^LapTrak&&ISS^EID||<LastName>^Run_Multi_PersonXref^Anne||19500101|M|||200 Example Road^Suite 1^Springfield^42^19000^US^O||5555550100^^^me@mail.example||en|M|1041||999999999|||2186-5||||||||N
PD1||||Intrf_UnitTests_1234^UnitTests^Interfaces^Test
NK1|1|<LastName>^Run_Multi_PersonXref_Spouse^Hubby||200 Example Road^Suite 1^Springfield^42^19000^US|5555550100^^^me@mail.example|5555550101^^^^^^^1000||||||||M|M|19500201|||||||||||||||||||||999999999
PV1|1|O
AL1|1|1|3521^DISINFECTANT|24484000^severe|red skin rashes.|20071110~20071115
IN1|1||12|Cigna|P.O.BOX 1465^123^NASHVILLE^47^37202|Doe^John|8003428900|12345FOO||||20070101|20071231||HM|<LastName>^Run_Multi_PersonXref_Spouse^Hubby|SPS|19500201|200 Example Road^Suite 1^Springfield^42^19000|||1||||||||||||||35211|0||||||M|300 SAMPLE AVENUE^^SPRINGFIELD^36^10001|||||UT_Xref1_SPS^^^Orchard&2.1&ISO^EID~UT_Xref2_SPS^^^LabCorp&1.2&ISO^EID~UT_Xref3_SPS^^^LapTrak&&ISS^EID
IN2||999999999|LA TRATORIA RESTAURANT^LA TRATORIA RESTAURANT||||||||||||||||||||||||||^CP^20.00|||||||||||||2186-5|M||||||||||||||||||||5555550100^^^me@mail.example
";

            // IDSettings is cleared before the helper builds the ID collection; the result is then
            // stored back on the agent in serialized form.
            agentInfo.Options["IDSettings"] = NGValue_Empty;
            RosettaMgr.IDOptions.IDCollection createdSettings = UnitTest.DBHelpers.SetUpAgentIdSettings(agentInfo);
            agentInfo.Options["IDSettings"] = new NGValue(createdSettings.SerializeThis());

            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            agentInfo.Options["SEND_ACCOUNT_NBR"] = NGValue_Yes;
            agentInfo.Options["Use_Master_Payer_Name"] = NGValue_Yes;
            agentInfo.Options["Pad_Medical_Record_Numbers"] = NGValue_Yes;
            agentInfo.Options["Import_Employer_From_IN2"] = NGValue_Yes;
            agentInfo.Options["Update_Patient_Ref_Provider"] = NGValue_Yes;

            // The PID alternate patient ID option is set from a PatientMatchData built with
            // person, other_id_number and OtherDbField.
            agentInfo.Options["PID_Patient_Alternate_Id"] = new NGValue(
                new PatientMatchData("person", "other_id_number", "OtherDbField"));

            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;

            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;

            // Run the Agent
            RunAgent();

            #region assertions
            // Check to make sure no errors have occured
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // The run must post without any holding-tank entry before the person and insured
            // checks run.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            AssertPersonAndInsuredCreated();
            #endregion
        }

        /// <summary>
        /// Looks up both persons by first name; Guid.Empty from getPersonID means no person was
        /// found, so that is checked before the xrefs are counted.
        /// </summary>
        private void AssertPersonAndInsuredCreated()
        {
            Guid person = DBHelpers.getPersonID("Run_Multi_PersonXref");
            Assert.That(!person.Equals(Guid.Empty));
            // The patient must have exactly three xrefs, one per PID-3 identifier that has an
            // assigning authority.
            Assert.That(DBHelpers.GetPersonXrefByPersonId(person).Count == 3);

            Guid insured = DBHelpers.getPersonID("Run_Multi_PersonXref_Spouse");
            Assert.That(!insured.Equals(Guid.Empty));
            // The insured spouse, named in NK1 and IN1-16, must also have exactly three xrefs,
            // taken from the last IN1 field.
            Assert.That(DBHelpers.GetPersonXrefByPersonId(insured).Count == 3);
        }

        [Test]
        //This test checks import needs to validate the number of allerigc reactions which is coming in message
        public void Run_ADTA04_Allergy_Reactions()
        {

            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // These segment names are the segment list stored in the ADTA04 option; GT1 appears
            // twice in it.
            ArrayList adTA04 = new ArrayList();
            adTA04.Add("AL1");
            adTA04.Add("EVN");
            adTA04.Add("GT1");
            adTA04.Add("IN1");
            adTA04.Add("IN2");
            adTA04.Add("MSH");
            adTA04.Add("NTE");
            adTA04.Add("PD1");
            adTA04.Add("PID");
            adTA04.Add("PV1");
            adTA04.Add("DG1");
            adTA04.Add("PR1");
            adTA04.Add("GT1");
            agentInfo.Options["ADTA04"] = new NGValue(adTA04);

            message = @"
MSH|^~\&|MicroMed|^PRACMED500100|||20000703074051||ADT^A04|4354|T|2.3
EVN|A04|20000703074051
PID||<LastName>|<LastName>|444555|<LastName>^Run_ADTA04||19620601|M|||400 Sample Lane^^Springfield^PA^19300||234-5678|||||000000044357
PD1||||2|
PV1|1|O|1||||<Provider>||||||||||||1000050512|||||||||||||||||||||||||20000621|||123|123
AL1|1|1|2716^CEPHALEXIN|Really servere|urticaria (hives)~A|20050415
NTE|1||CEPHALEXIN
AL1|2|1|1587^ASPIRIN|Moderate anaphylaxis|hive~anaphylaxis~D~B~C|20140123~
NTE|2||ASPIRIN
";

            // Run the Agent
            RunAgent();

            // Check to make sure no errors have occured
            Guid apersonID = DBHelpers.getPersonID("Run_ADTA04");
            // Reactions are counted by the person's ID as a string, read right after the first
            // run.
            int count = DBHelpers.GetCountfromPatientAllergyReactions(apersonID.ToString());

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // Seven reactions are expected: AL1-5 of the first allergy repeats 2 values (urticaria
            // (hives), A) and the second repeats 5 (hive, anaphylaxis, D, B, C), so 2 + 5 = 7.
            Assert.IsTrue(count == 7);

            // Run the Agent
            RunAgent();

            // Check to make sure no errors have occured
            count = DBHelpers.GetCountfromPatientAllergyReactions(DBHelpers.getPersonID("Run_ADTA04").ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // After importing the same message again the count is still 7, so re-importing must
            // not duplicate reactions, while SuccessCount reaches 2.
            Assert.IsTrue(count == 7);

        }

        /// <summary>
        /// Queue rows for this patient name are deleted first so the later practice ID check reads
        /// only what this run puts in the holding tank.
        /// </summary>
        [Test]
        // If Xref not defined, then PracticeId is not set while parsing Lab ORU  message and place message into holding tank
        public void Run_ORU_For_Holding_Tank_Without_PracticeId()
        {
            // delete all messages from the holdingTank for a given patient before the test
            DBHelpers.DELETEQueueForNames(Helpers.LastName, "Set_PracticeId_Null_If_xref_Not_Set");

            // start custom code 
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // init the agent
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            // Practice is resolved by cross reference; with no xref for the sending facility the
            // message must be held instead of posted.
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;

            // construct a simple message
            message =
              @"
MSH|^~\&|ORCHARD|LAB^XYZ|GALRANO|HOST|20110524160954||ORU^R01|28834|P|2.3|
PID|1||<LastName>||<LastName>^Set_PracticeId_Null_If_xref_Not_Set||19850102|F|||||||||||||||||||||
PV1|1||||||||||||||||||<LastName>|||||||||||||||||||||||||20110422084824
OBR|1|NGP300054|1334675|BNH127^URINE CHEMICAL SCREEN|R||20110422084806||||||||||||||||||F
OBX|1|NM|BYTN102^UA SG||1.025||1.000-1.035||||F|||20110422084806|1
";

            // run the agent
            RunAgent();

            // check to make sure no errors have occured
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            // The held queue row must have a null or empty practice ID, showing it was left unset
            // rather than given a default.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
            // check holding tank message does not have practice id set
            Assert.IsNullOrEmpty(DBHelpers.GetQueuePracticeId(Helpers.LastName, "Set_PracticeId_Null_If_xref_Not_Set"));
        }

        [Test]
        // Verify that HL7 DFT message agent posts through the message with DT GROUP CHARGES sent in the message
        public void Run_DFT_NDC_Test_Results()
        {
            // init the agent
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);

            // Custom option setting:
            agentInfo.Options["Practice_Id"] = NGValue_0002;
            // Charges are not sent to the holding tank by this option, so a successful run means
            // the charges posted.
            agentInfo.Options["Add_Charges_to_holding_tank"] = NGValue_Bool_False;

            // construct a simple message
            message = @"
MSH|^~\&|digiChartHL7|^0002|||20050721132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234|||||||||||<LastName>DFTNDCTest|||||||||||||||||||||||||20140406||||||
FT1|1|<LastName>1||20140406|20140406|CG|99244^CBC^L^99244^^CPT|||1|25|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~Intrf_UnitTests_1234|Intrf_UnitTests_1234|2400|||99244|l~m
OBX|1|NM|Hematocrit||12.2||||||F|||20140401
ZRC|R2
OBX|2|NM|Hemoglobin||37.1||||||F|||20140401
ZRC|R1
OBX|3|NM|thrombocyte||102000||||||F|||20140401
ZRC|R3
OBX|4|NM|leukocyte||2000||||||F|||20140401
ZRC|R4
FT1|1|<LastName>2||20140410|20140410|CG|99244^CBC^L^99244^^CPT|||1|25|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~Intrf_UnitTests_1234|Intrf_UnitTests_1234|2400|||99244|l~m
OBX|1|NM|Hematocrit||12.4||||||F|||20140401
ZRC|R2

";

            // run the agent
            RunAgent();

            // check to make sure no errors have occured
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // construct a simple message
            message = @"
MSH|^~\&|digiChartHL7|^0002|||20050721132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234|||||||||||<LastName>DFTNDCTest|||||||||||||||||||||||||20130406||||||
FT1|1|<LastName>1||20140406|20140406|DT|99244^CBC^L^99244^^CPT|||1|25|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~Intrf_UnitTests_1234|Intrf_UnitTests_1234|2400|||99244|l~m
OBX|1|NM|Hematocrit||12.2||||||F|||20140401
ZRC|R2
OBX|2|NM|Hemoglobin||37.1||||||F|||20140401
ZRC|R1
OBX|3|NM|thrombocyte||102000||||||F|||20140401
ZRC|R3
OBX|4|NM|leukocyte||2000||||||F|||20140401
ZRC|R4
FT1|1|<LastName>2||20140410|20140410|DT|99244^CBC^L^99244^^CPT|||1|25|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~Intrf_UnitTests_1234|Intrf_UnitTests_1234|2400|||99244|l~m
OBX|1|NM|Hematocrit||12.4||||||F|||20140401
ZRC|R2

";
            // The second message is the same as the first except that FT1-6 is DT instead of CG
            // and the PV1 date differs; it must also post.
            RunAgent();
            // The count of 2 includes the success from the first run on the same agentInfo.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
        }

    }

}
