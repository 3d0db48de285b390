/*
 * Runs HL7 import agents against the test database and checks which encounter receives the
 * imported data when a matching encounter already exists, has been locked, or needs an addendum
 * encounter. Each test loads an existing agent configuration into the shared agentInfo field and
 * puts the HL7 text into the shared message field. The lab tests also set the dtl field. Each test
 * then seeds a patient, encounter or order through DBHelpers, replaces some placeholder tokens,
 * calls RunAgent and inspects database rows and the agent's SuccessCount and HoldingTankCount. The
 * agent must be initialised before its Options are changed, and options and token replacement must
 * be done before RunAgent. Tokens such as <LastName>, <DOB> and <Provider> are left in the text
 * here and are never replaced by these methods.
 */
using System;
using System.Data;
using System.IO;
using GalraNo.Interfaces.AgentsConfigUpgrade.DataModel;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Unit Tests for HL7 Import and Exports Agents
    /// </summary>
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region ADT_A08 - Run_ADTA08

        /// <summary>
        /// A08 - Use locked encounters for the Rendering and Referring Provider
        /// </summary>
        [Test]
        public void Should_Use_Locked_Encounter_For_Demographic_Message()
        {
            // Loads the demographic import agent. The returned AgentInfo is stored in the shared
            // field that later DBHelpers calls and the metric checks use.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);

            // The first A08 fills only PV1.7 with <Provider> and leaves PV1.8 empty. PV1.19
            // repeats as <LastName>1~965, and its first repetition is the external encounter id
            // looked up after the run.
            message = "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\nEVN|A08|20081010\r\nPID|1||<LastName>7481||<LastName>^Run_ADTA08^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\nPV1|1|O|1||||<Provider>|||UDF1||||||||NP|<LastName>1~965|||||||||||||||||||||||||200810100000|20081009\r\n";

            // The patient must exist before the run so the PID segment has a chart to match.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "ADTA08_Encounter", false);

            RunAgent();

            SmartRow row;

            // The key Helpers.LastName + "1" matches the first repetition of PV1.19, so this finds
            // the encounter that the first run created or updated.
            Guid encId = DBHelpers.GetEncounterIdByExtEncId(Helpers.LastName + "1");
            row = DBHelpers.GetEncounter(encId);

            // Baseline before locking: the rendering provider comes from the filled PV1.7, and the
            // referring provider stays empty because PV1.8 was blank.
            Assert.IsNotNullOrEmpty(row["rendering_provider_id"].ToString());
            Assert.IsNullOrEmpty(row["refer_provider_id"].ToString());

            // Locks the encounter so that the second message is applied to a locked encounter.
            DBHelpers.LockEncounter(encId);

            // Identical to the first message except that PV1.8 now also carries <Provider>. Any
            // change in refer_provider_id can only come from that field.
            message = "\r\nMSH|^~\\&|GalraNo Rosetta|GalraNo Clinic^0001|Billing System|Billing System|20081010144917||ADT^A08|1223664549|P|2.3\r\nEVN|A08|20081010\r\nPID|1||<LastName>7481||<LastName>^Run_ADTA08^Mn||<DOB>|M||2106-3^White|1234 Main^Line22^Horsham^PA^19044^USA^^^MONTGOMERY||2154454454^^^test@email.com|6546132456|English|M|^Dave3||125456445|||||||||||N\r\nPV1|1|O|1||||<Provider>|<Provider>||UDF1||||||||NP|<LastName>1~965|||||||||||||||||||||||||200810100000|20081009\r\n";

            // Re-runs the agent on the second message. The encounter id from the first run is kept
            // and reused for the re-read.
            RunAgent();

            row = DBHelpers.GetEncounter(encId);

            // Both providers must now be set. The test passes only if the provider update from
            // PV1.8 is written even though the encounter is locked.
            Assert.IsNotNullOrEmpty(row["rendering_provider_id"].ToString());
            Assert.IsNotNullOrEmpty(row["refer_provider_id"].ToString());
        }
        #endregion

        #region ORU_R01 - Run_ORU_R01_LabResults

        /// <summary>
        /// Solicited lab results are placed in the encounter of the matching lab order.
        /// </summary>
        [Test]
        public void Should_Use_Locked_Encounter_For_Solicited_LabResults()
        {
            // The shared dtl field names the HL7LabImport type as a string. It is set before the
            // agent is initialised and run.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            // SetupDefaultMU2LabResultOptions returns the agent, so the result is assigned back to
            // agentInfo.
            agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);

            #region Solicited Lab Message
            // ORC.4 carries <LabUfoNum>^NIST EHR, and later it is replaced with the order number
            // of the seeded lab order. That placer number is what makes these results solicited.
            // The unsolicited test uses the same text with ORC.4 left blank.
            message =
                "\r\nMSH|^~\\&|NIST Test Lab APP|NIST Lab Facility||NIST EHR Facility|20110531140551-0500||ORU^R01^ORU_R01|NIST-LRI-NG-003.00|T|2.5.1|||AL|NE|||||LRI_Common_Component^^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^^2.16.840.1.113883.9.14^ISO\r\nPID|1||<PatientNumber>^^^NIST MPI^MR||Jones^William^A||19610615|M||2106-3^White^HL70005\r\nORC|RE|ORD777888^NIST EHR|R-220713^NIST Lab Filler|<LabUfoNum>^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI\r\nOBR|1|ORD777888^NIST EHR|R-220713^NIST Lab Filler|24331-1^Lipid 1996 panel in Serum or Plasma^LN^345789^Lipid Panel^99USI^^^Lipid 1996 panel in Serum or Plasma|||20110531123551-0800||||||56388000^hyperlipidemia^99USI^3744001^hyperlipoproteinemia^SCT^^^hyperlipoproteinemia|||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110611140428-0800|||F|||10092^Hamlin^Pafford^^^^^^NIST-AA-1^L^^^NPI|||||||||||||||||||||CC^Carbon Copy^HL70507\r\nOBX|1|NM|2093-3^Cholestrol [Mass/volume] in Serum or Plasma^LN^^^^^^Cholestrol [Mass/volume] in Serum or Plasma||176|mg/dL^milligrams per deciliter^UCUM|Recommended: <200; Moderate Risk: 200-239 ; High Risk: >240|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|2|NM|2571-8^Triglyceride [Mass/volume] in Serum or Plasma^LN^^^^^^Triglyceride [Mass/volume] in Serum or Plasma||100|mg/dL^milligrams per deciliter^UCUM|40 to 160|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|3|NM|2085-9^Cholestrol in HDL [Mass/volume]^LN^^^^^^Cholestrol in HDL [Mass/volume]||60|mg/dL^milligrams per deciliter^UCUM|29 to 72|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|4|NM|49132-4^Cholestrol in LDL [Mass/volume]^LN^^^^^^Cholestrol in LDL [Mass/volume]||116|mg/dL^milligrams per deciliter^UCUM|Recommended: <130; Moderate Risk: 130-159; High Risk: >160|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\n";
            #endregion

            //make sure patient doesnt already exist
            DBHelpers.RemovePatient(Helpers.LastName);

            // The patient name is passed as the first name so that rows from different tests are
            // told apart under the shared Helpers.LastName.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Should_Use_Locked_Encounter_For_Solicited_LabResults",
                 false);

            // Add a new encounter for this patient
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId, true);

            // ActivePerson is cast to Person to reach its first chart. AddLabOrder needs an
            // encounter object rather than the Guid, so the EncounterCollection is built for the
            // first chart with only the encounter just added.
            Person p = agentInfo.ActivePerson as Person;
            EncounterCollection encounters = new EncounterCollection(agentInfo, p.ChartCollection[0], encounterId);
            // Seeds the lab order in that encounter. The incoming result has to match this order
            // for the assertion on enc_id to hold.
            DBHelpers.AddLabOrder(agentInfo, personId, encounters[0], false);

            // The tokens are replaced before RunAgent. The PID identifier is set to this patient's
            // number, and ORC.4 is set to Helpers.LabUfoNum so it points at the order just added.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);
            RunAgent();

            // Check that the lab result was placed in the encounter created above
            SmartDataTable labResult = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            // Compares Guids as strings. The first lab order row for this person must sit in the
            // seeded encounter, which means no new encounter was created for a solicited result.
            Assert.IsTrue(labResult[0]["enc_id"].ToString().Equals(encounterId.ToString()));
            // Exactly one message succeeded, and none was diverted to the holding tank, so the
            // match did not fall back to manual handling.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Unsolicited lab results create an addendum encounter
        /// of the encounter matching the observation date in OBR.7
        /// </summary>
        [Test]
        public void Should_Create_Addendum_Encounter_For_UnSolicited_LabResults()
        {
            // Uses the same lab import setup as the solicited test. Only the message and the
            // seeding differ.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);

            #region UnSolicited Lab Message
            // Same ORU as the solicited test but with ORC.4 empty, so there is no placer order
            // number to tie the results to an order. OBR.7 is 20110531123551-0800, and its date
            // part, 20110531, is the date given to the seeded encounter.
            message =
                "\r\nMSH|^~\\&|NIST Test Lab APP|NIST Lab Facility||NIST EHR Facility|20110531140551-0500||ORU^R01^ORU_R01|NIST-LRI-NG-003.00|T|2.5.1|||AL|NE|||||LRI_Common_Component^^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^^2.16.840.1.113883.9.14^ISO\r\nPID|1||<PatientNumber>^^^NIST MPI^MR||Jones^William^A||19610615|M||2106-3^White^HL70005\r\nORC|RE|ORD777888^NIST EHR|R-220713^NIST Lab Filler|||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI\r\nOBR|1|ORD777888^NIST EHR|R-220713^NIST Lab Filler|24331-1^Lipid 1996 panel in Serum or Plasma^LN^345789^Lipid Panel^99USI^^^Lipid 1996 panel in Serum or Plasma|||20110531123551-0800||||||56388000^hyperlipidemia^99USI^3744001^hyperlipoproteinemia^SCT^^^hyperlipoproteinemia|||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110611140428-0800|||F|||10092^Hamlin^Pafford^^^^^^NIST-AA-1^L^^^NPI|||||||||||||||||||||CC^Carbon Copy^HL70507\r\nOBX|1|NM|2093-3^Cholestrol [Mass/volume] in Serum or Plasma^LN^^^^^^Cholestrol [Mass/volume] in Serum or Plasma||176|mg/dL^milligrams per deciliter^UCUM|Recommended: <200; Moderate Risk: 200-239 ; High Risk: >240|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|2|NM|2571-8^Triglyceride [Mass/volume] in Serum or Plasma^LN^^^^^^Triglyceride [Mass/volume] in Serum or Plasma||100|mg/dL^milligrams per deciliter^UCUM|40 to 160|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|3|NM|2085-9^Cholestrol in HDL [Mass/volume]^LN^^^^^^Cholestrol in HDL [Mass/volume]||60|mg/dL^milligrams per deciliter^UCUM|29 to 72|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\nOBX|4|NM|49132-4^Cholestrol in LDL [Mass/volume]^LN^^^^^^Cholestrol in LDL [Mass/volume]||116|mg/dL^milligrams per deciliter^UCUM|Recommended: <130; Moderate Risk: 130-159; High Risk: >160|N|||F|||20110531123551-0800|||||20110601130551-0800||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|2343242^Knowsalot^Phil^^^Dr.^^^NIST HCAA-1^L^^^DN\r\n";
            #endregion

            //make sure patient doesnt already exist
            DBHelpers.RemovePatient(Helpers.LastName);

            // The patient is recreated after RemovePatient, so each run starts with a chart that
            // has no orders.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Should_Create_Addendum_Encounter_For_UnSolicited_LabResults",
                 false);

            // Add a new encounter for this patient
            var obsrDate = new NGValue("20110531").GetDateTime();
            // The encounter is dated 20110531, the same day as OBR.7, with location "0001" and
            // DBHelpers.ProviderId. No lab order is added, so the result can only be tied to this
            // encounter by its date.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId, true, "0001", obsrDate, DBHelpers.ProviderId);

            // Only the patient number is replaced. This message has no <LabUfoNum> token.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));
            RunAgent();

            // The imported result appears as a lab order row for the person, even though no order
            // was seeded.
            SmartDataTable labResult = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            // The result must not be placed directly in the dated encounter.
            Assert.IsTrue(!labResult[0]["enc_id"].ToString().Equals(encounterId.ToString()));

            // There should be an addendum encounter for the unsolicited message to go into
            SmartRow row = DBHelpers.GetEncounter(new Guid(labResult[0]["enc_id"].ToString()));
            // The encounter that holds the result must have the seeded encounter as its
            // parent_enc_id. This shows an addendum of the date-matched encounter was created.
            Assert.IsTrue(row["parent_enc_id"].ToString().Equals(encounterId.ToString()));

            // A new addendum encounter still counts as one success, with nothing sent to the
            // holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        #endregion

        #region ORU_R01 - Run_ORU_R01_LabResults_MU2_LRI_Specimens

        /// <summary>
        /// Tests that multiple SPMs results in multiple rows in the lab_results_specimen table.
        /// As an added bonus does case A support by ngComponent mapping versus GalraNoOrderNumber.
        /// </summary>
        [Test]
        public void Run_ORU_R01_LabResults_MU2_LRI_Specimens()
        {
            // Starts as Guid.Empty so the finally block can tell whether AddPatient ever returned.
            // If setup fails before that, no cleanup runs.
            Guid personId = Guid.Empty;

            // The try/finally removes the patient even when an assertion fails, so the next run
            // does not find a leftover chart.
            try
            {
                // The lab import dtl and MU2 defaults are applied first. The order-number options
                // below then override parts of those defaults.
                dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
                agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
                agentInfo = Helpers.SetupDefaultMU2LabResultOptions(agentInfo);

                // Make sure there is an orders component that has GalraNo Order Number in OBR.2
                agentInfo.Options["External_System_Name"] = NGValue_QuestDiag;
                // OBR.2 carries <LabUfoNum>, so the placer order number in OBR.2 is read as the
                // GalraNo order number. The filler number in OBR.3 is ignored so it cannot
                // produce a second match.
                agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_GalraNoOrderNumber;
                agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;

                // Make sure there is also an ORC.4 order component just in case (older code did not support ORC.2 -> ngComponent.OrderNum))
                agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;

                #region Patient and Encounter Setup

                //make sure patient doesnt already exist
                DBHelpers.RemovePatient(Helpers.LastName);

                // Create the Patient
                personId = DBHelpers.AddPatient(
                    agentInfo,
                    Helpers.LastName,
                    "LRI_MultipleSPMs",
                    false);

                // Add a new encounter for this patient
                Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);

                // orderId is kept because the specimen count query filters Lab_Results_Specimen by
                // this order number.
                Person p = agentInfo.ActivePerson as Person;
                EncounterCollection encounters = new EncounterCollection(agentInfo, p.ChartCollection[0], encounterId);
                Guid orderId = DBHelpers.AddLabOrder(agentInfo, personId, encounters[0], false);

                #endregion

                #region Multiple SPMs Message
                // Contains two SPM segments, for specimens 01 and 02, under a single OBR whose
                // OBR.2 holds <LabUfoNum>. The NTE segments after the OBX lines belong to those
                // observations. Unlike the other ORU messages, this one starts directly with MSH
                // and has no leading line break.
                message =
                    "MSH|^~\\&|QLS|PH1^39D0657740^CLIA||78600000|20130422152838.000-0400||ORU^R01^ORU_R01|80000000000000047671|P|2.5.1|2||AL|NE|||||LRI_NG_RU_Profile^^2.16.840.1.113883.9.19^ISO\r\n" +
                    "PID|1||<PatientNumber>^^^GALRANO^PN|<PatientNumber>^^^GALRANO^PN|<LastName>^LRI_MultipleSPMs||<DOB>|M||2106-3^White^HL70005\r\n" +
                    "NTE|1||GOMA QMPS TNP TESTING REPORT COMMENTS\r\n" +
                    "NTE|2||GOMA QMPS TESTING REPORT COMMENT LINE 2 LINE 2 LINE 2 LINE2\r\n" +
                    "ORC|RE|LABREFTNP9|KP030139P||CM|||||||B39099^MORROW^JAMES^^^^^^^^^^UPIN|||||||||^^^^^^^^^78600000|123 Main St^^Madison^NJ^07940\r\n" +
                    "OBR|1|<LabUfoNum>|KP030139P|681^OVA AND PARASITE^99QDI|||20130419082100.000-0400|||||||||B39099^MORROW^JAMES^^^^^^^^^^UPIN||||||20130422152838.000-0400||MC|X\r\n" +
                    "OBX|1|ST|75000100^STATUS:^99QDI^8251-1^Service Cmnt XXX-Imp^LN||FINAL||||||X|||20130419103115.000-0400|||||20130422152838.000-0400||||QUEST DIAGNOSTICS HORSHAM^^^^^^^^^39D0204404|900 BUSINESS CENTER DRIVE^^HORSHAM^PA^19044-3432|1205872041^WHITFIELD^OWEN^R\r\n" +
                    "OBX|2|ST|75005600^CONCENTRATE RESULT:^99QDI^10701-1^O+P Stl Conc^LN||TNP||||||X|||20130419103115.000-0400|||||20130422152838.000-0400||||QUEST DIAGNOSTICS HORSHAM^^^^^^^^^39D0204404|900 BUSINESS CENTER DRIVE^^HORSHAM^PA^19044-3432|1205872041^WHITFIELD^OWEN^R\r\n" +
                        "NTE|1|TNP317|Test Not Performed. Duplicate Test.\r\n" +
                    "OBX|3|ST|75006000^TRICHROME RESULT:^99QDI^43227-8^O+P Stl Tri Stn^LN||TNP||||||X|||20130419103115.000-0400|||||20130422152838.000-0400||||QUEST DIAGNOSTICS HORSHAM^^^^^^^^^39D0204404|900 BUSINESS CENTER DRIVE^^HORSHAM^PA^19044-3432|1205872041^WHITFIELD^OWEN^R\r\n" +
                        "NTE|1|TNPDNR|Test not performed.\r\n" +
                    "SPM|1|01^01||STL^Stool^HL70487|||||||||||||20130419082100.000-0400\r\n" +
                    "SPM|2|02^02||U^Unknown^HL70353||U^Unknown Additives^HL70353|U^Unknown Collection Method^HL70353|U^Unknown Source Site^HL70353||U^Unknown Collection Site^HL70353|U^Unknown Role^HL70353|||Description: Unknown|||20130419082100.000-0400^20130419082100.000-0400||||U^Unknown Reject Reason^HL70353|U^Unknown Quality^HL70353|U^Unknown Appropriateness^HL70353|U^Unknown Condition^HL70353\r\n";
                #endregion

                #region Update Message

                // Both tokens must be replaced before the SPM lines are counted. Otherwise
                // RunAgent would receive the unreplaced placeholders.
                message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));
                message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

                #endregion

                // Determine number of SPMs in the Message. That should be the expected Lab_Results_Specimen count when we are done.
                int numSpmInMessage = 0;
                // Counts segments by reading line by line, because each segment ends with \r\n.
                // For this message the count is 2, so two specimen rows are expected.
                using (StringReader reader = new StringReader(message))
                {
                    string str;
                    while ((str = reader.ReadLine()) != null)
                    {
                        // A segment counts only when its line starts with the segment name. SPM
                        // fields inside other segments are not counted.
                        if (str.StartsWith("SPM"))
                        {
                            numSpmInMessage++;
                        }
                    }
                }

                // One message must succeed with no holding tank entry before the specimen rows are
                // checked.
                RunAgent();
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // We have a message to process. We should have a single order with two lab results specimen.
                {
                    int actualSpmCount = 0;
                    // Opens a database client from the agent and disposes it when the block ends.
                    using (DatabaseClient oDB = agentInfo.CreateDBClient())
                    {
                        // COUNT(*) comes back boxed and is cast to int. Rows are counted only for
                        // the seeded order, so specimens stored against any other order give 0.
                        actualSpmCount = (int)oDB.ExecuteScalar("SELECT count(*) FROM Lab_Results_Specimen WHERE order_num = @OrderNum",
                            new SmartParam("@OrderNum", orderId));
                    }
                    // Each SPM segment must produce exactly one specimen row for the order. With
                    // this message that is 2 rows.
                    Assert.AreEqual(actualSpmCount, numSpmInMessage);
                }
            }
            finally
            {
                // Cleanup removes the patient by Helpers.LastName rather than by personId.
                if (personId != Guid.Empty)
                {
                    //make sure this patient doesnt already persist for our next run
                    DBHelpers.RemovePatient(Helpers.LastName);
                }
            }
        }

        #endregion
        #region MDM_T02 - Run_MDM_DOC_WRD
        /// <summary>
        /// Should_Use_Encounter_For_MDM_DOC_WRD
        /// Using the other match criteria for encounter flag, this should create another encounter in patient's chart.
        /// </summary>
        [Test]
        public void Should_Use_Addendum_Encounter_For_MDM_DOC_WRD()
        {
            // Loads the document import agent. The options below are set after the patient and
            // encounter are seeded but before the run.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // TXA.4 holds the <EncounterDate> token, and OBX.5 references
            // TestFiles\TestDocImport.doc with the type WRD. The WRD type is the value that
            // GetPatientDocumentCount filters on.
            message = "MSH|^~\\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3\r\n" +
            "PID|1|1|1||<LastName>^Run_MDM_DOC_WRD||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)964-1644||S|||989998888\r\n" +
            "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n" +
            "OBX|1|RP|||TestFiles\\TestDocImport.doc^^AP^WRD\r\n";

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "RUN_MDM_DOC_WRD", false);
            // Seeds the encounter that is expected to become the parent of the encounter created
            // by the import.
            Guid parentEncounterId = DBHelpers.AddEncounter(agentInfo, personId, true);
            // Turns on the option for other patient match criteria. Category settings come from
            // the message with External Category ID.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");
            agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;

            // Runs the import. The document should go to a child of the seeded encounter, not to
            // the encounter itself.
            RunAgent();
            // Looks up the encounter whose parent is the seeded one. Its enc_id is parsed from the
            // row's string value into a Guid.
            SmartRow childRow = DBHelpers.GetEncounterFromParentEncounterId(parentEncounterId);
            Guid childEncounterId = new Guid(childRow["enc_id"].ToString());

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            // Exactly one WRD document must be filed under the child encounter, which shows the
            // addendum received it.
            Assert.IsTrue(DBHelpers.GetPatientDocumentCount(personId, childEncounterId, "WRD") == 1);
        }
        /// <summary>
        /// With Allow_Archive_Of_Locked_Document set, the document goes into the
        /// existing encounter and no child encounter is created.
        /// </summary>
        [Test]
        public void Should_Use_Locked_Encounter_For_MDM_DOC_WRD_When_Lock_Option_Set()
        {
            // Same setup as the previous test, but with a different PID first name and
            // Allow_Archive_Of_Locked_Document switched on.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            message = "MSH|^~\\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3\r\n" +
            "PID|1|1|1||<LastName>^Run_MDM_DOC_WRD_LOCK||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)964-1644||S|||989998888\r\n" +
            "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n" +
            "OBX|1|RP|||TestFiles\\TestDocImport.doc^^AP^WRD\r\n";

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_DOC_WRD_LOCK", false);
            Guid parentEncounterId = DBHelpers.AddEncounter(agentInfo, personId, true);
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Category_ID_Option"] = new NGValue("External Category ID");
            agentInfo.Options["Use_Category_Name_From"] = NGValue_Message;
            // This option is the only agent option that differs from the addendum test. It decides
            // whether the document may be filed in the existing encounter.
            agentInfo.Options["Allow_Archive_Of_Locked_Document"] = NGValue_Yes;

            RunAgent();

            DBHelpers.GetEncounter(parentEncounterId);

            // The WRD document count is read from the seeded encounter itself, not from a child
            // encounter.
            decimal originalDocCount = DBHelpers.GetPatientDocumentCount(personId, parentEncounterId, "WRD");
            // Exactly one document is expected directly in the parent encounter.
            Assert.AreEqual(originalDocCount, 1, string.Format("Expected a total of 1 documents for the encounter but was {0}.", originalDocCount.ToString()));
            
            SmartRow childEncounter = DBHelpers.GetEncounterFromParentEncounterId(parentEncounterId);
            // GetEncounterFromParentEncounterId returns null when no child exists. A null result
            // proves that no addendum encounter was created.
            Assert.AreEqual(childEncounter, null, "Expected there to not be any clild encounters for this encounter but one existed");

            // One success and no holding tank entry confirm that the document was accepted, not
            // diverted.
            Assert.AreEqual(agentInfo.AgentMetrics.SuccessCount, 1, string.Format("Expected the agent to have a success count of 1 but was {0}", agentInfo.AgentMetrics.SuccessCount));
            Assert.AreEqual(agentInfo.AgentMetrics.HoldingTankCount, 0, string.Format("Expected the agent to have a holding tank count of 0 but was {0}", agentInfo.AgentMetrics.HoldingTankCount));
        }	
        #endregion

        #region MDM_T02 - Radiology Document
        /// <summary>
        /// A radiology document is placed in an addendum encounter of the patient's encounter.
        /// </summary>
        [Test]
        public void MDMT02_RadiologyDocument_Should_Use_Addendum_Encounter()
        {
            // Uses the document import agent for an MDM^T02 message at version 2.2.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // OBR.2 carries <LabUfoNum> for the order link. The OBX.5 report text uses ~ to
            // separate the repeated lines of the report body.
            message =
                "MSH|^~\\&|STATCONN|J|HIS||20071205153258||MDM^T02|20071205152735TESTUSER|P|2.2|\r\n" +
                "PID|||<LastName>51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|\r\n" +
                "PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Carver^Neil^M^^^MD|A||||||||||||||||||||||||||20070101000000|||\r\n" +
                "ORC|RE|12345|67890||AStatus||^^^200607051455^^R||200607051454|||^BARLOW MD^HENRY||||FIN\r\n" +
                "OBR||<LabUfoNum>|67890|testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|DO||^^^200607051455^^R|||||PH146A2VHM4T^OSGOOD^LEWIS||^TUSER|PH146A2VHM4T^LOSGOOD\r\n" +
                "NTE|1||Order Comment\r\n" +
                "TXA||UnitTests|TX|200701010000||||||||67890||||Radiology Document|DO\r\n" +
                "OBX|1|TX|||~ .                          GALRANO HEALTHCARE LLP~ .                   100 Sample Road, Testville, PA 19000~ .                  Phone (555) 303-5555" +
                "      Fax: (555) 303-5556~~ .                           - MR~ " +
                "--------------------------------------------------------------------------------------" +
                "~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB" +
                "          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFE" +
                "RING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 " +
                "~ Visit ID     : 12785 ~ " +
                "--------------------------------------------------------------------------------------" +
                "~ Testing another repoprt. Hopefully this" +
                " time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         " +
                ". 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Ap" +
                "proved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F\r\n";

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02", false);
            // Seeds an encounter for the patient, and its id is used in the final document count.
            Guid encId = DBHelpers.AddEncounter(agentInfo, personId, true);

            // Set Agent options
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            // The string returned here is kept and passed back to SaveDocumentAsBlob after
            // RunAgent.
            String uniqueTextValue = DBHelpers.SaveDocumentAsBlob("1");
            // Enables other match criteria, the ordering provider workflow with the
            // NGValue_Run_MDM subject, and linking the document to its order.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            // Set to No before the run, together with the other options, because the run must end
            // with a holding tank count of 0.
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;

            // Only the OBR.2 token is replaced. The PID and PV1 tokens are left as written.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

            // Runs the import once, and the metrics are checked immediately after.
            RunAgent();

            DBHelpers.SaveDocumentAsBlob(uniqueTextValue);

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // This returns the count of the patient documents linked to the encounter. The count should be equal to 1.
            using (DatabaseClient oClient = agentInfo.CreateDBClient())
            {
                // Counts the documents in patient_documents whose parent_enc_id is the seeded
                // encounter. Exactly one must exist, which places the radiology document in an
                // addendum of that encounter.
                int result = (int)oClient.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE parent_enc_id = @encounterId", new SmartParam("@encounterId", encId));
                Assert.AreEqual(1, result);
            }
        }
        #endregion
    }
}
