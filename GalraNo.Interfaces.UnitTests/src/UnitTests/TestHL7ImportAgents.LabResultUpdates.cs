/*
 * Exercises the HL7 lab-result import agent with two NUnit tests. Each test configures the agent,
 * supplies a raw HL7 message and calls RunAgent, then checks the outcome through the agent's
 * metrics, its activity log and DBHelpers database lookups. The tests share the class-level dtl,
 * agentInfo and message members, and assign all three before each RunAgent call. The first test
 * imports the same ORU message twice and expects the second import to update the existing lab
 * order rather than add another. The second test feeds a message whose order group starts without
 * an ORC segment and expects the import to fail structural validation.
 */
using System;
using System.Linq;
using NUnit.Framework;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.Common;


namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Imports a four-group ORU message in which each order test is told apart by its OBR
        /// filler number. It then reimports the same message and checks that no order, test or
        /// cross-reference is duplicated.
        /// </summary>
        [Test]
        public void Run_LabResults_Update_ExistingOrderWithLabTestUFTNumberOnly()
        {
            // Names the lab import DTL for the runs below.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            // Starts from the existing unit-test lab import agent. The option changes that follow
            // are made on this agentInfo instance.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // Every placer and filler order-number option is set to IgnoreOrderNumber except OBR
            // filler. That leaves the OBR-3 values UT4, UT1, UT2 and UT3 mapped to
            // ExternalTestNumber.
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalTestNumber");
            // Clears any earlier patient with this last name before creating a fresh one. The
            // fresh patient's id scopes every order lookup below.
            DBHelpers.RemovePatient(Helpers.LastName);
            // The returned Guid is the person id used for the later lookups. Its person number is
            // put into PID-3.
            Guid id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Update_ExistingOrderWithLabTestUFTNumberOnly", false);

            // Four ORC/OBR groups share ORC-2 ORD723222-4 and ORC-4 <LabUfoNum1>. The first group
            // carries three culture isolates. Groups two to four are susceptibility panels whose
            // OBR-26 parent field points to isolate 1, 2 and 3 of test 625-4.
            message = @"
MSH|^~\&|NIST Test Lab APP|NIST Lab Facility||NIST EHR Facility|20110531140551-0500||ORU^R01^ORU_R01|NIST-LRI-NG-RU-004.01|T|2.5.1|||AL|NE|||||LRI_Common_Component^^2.16.840.1.113883.9.16^ISO~LRI_NG_Component^^2.16.840.1.113883.9.13^ISO~LRI_RU_Component^^2.16.840.1.113883.9.14^ISO
PID|1||<PatientNumber>^^^NIST MPI^MR||Jones^William^A||19610615|M||2106-3^White^HL70005
ORC|RE|ORD723222-4^NIST EHR|R-783274-4^NIST Lab Filler|<LabUfoNum1>^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI
OBR|1|<NgTestNum1>^NIST EHR|UT4|625-4^Bacteria identified in Stool by Culture^LN^3456543^CULTURE STOOL^99USI^^^Stool Culture|||20110530123551-0500||||||787.91^DIARRHEA^I9CDX^^^^^^DIARRHEA|||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110531140428-0500|||F
OBX|1|CWE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|1|103429008^Enterohemorrhagic Escherichia coli, serotype O157:H7^SCT^^^^^^Shiga toxin producing E. coli O157:H7 isolated|||A|||F|||20110530123551-0500|||||20110531130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|2|CWE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|2|398567006^Salmonella I, group O:4^SCT^^^^^^Salmonella I, group O:4 isolated|||A|||F|||20110530123551-0500|||||20110531130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|3|CWE|625-4^Bacteria identified in Stool by Culture^LN^^^^^^Stool Culture|3|85729005^Shigella flexneri^SCT^^^^^^Shigella flexneri isolated|||A|||F|||20110530123551-0500|||||20110531130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
SPM|1|||119339001^Stool specimen^SCT^^^^^^Stool|||||||||||||20110530123551-0500
ORC|RE|ORD723222-4^NIST EHR|R-783274-5^NIST Lab Filler|<LabUfoNum1>^NIST EHR^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI
OBR|2||UT1|50545-3^Bacterial susceptibility panel in Isolate by Minimum inhibitory concentration (MIC)^LN^^^^^^Bacteria susceptibility|||20110530123551-0500|||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110601140428-0500|||F|625-4&Bacteria identified in Stool by Culture&LN&&&&&&Stool Culture^1|||
OBX|1|SN|28-1^Ampicillin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^AMPICILLIN|1|<^0.06|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|2|SN|267-5^Gentamicin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^GENTAMICIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|3|SN|185-9^Ciprofloxacin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^CIPROFLOXACIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
ORC|RE|ORD723222-4^NIST EHR|R-783274-6^NIST Lab Filler|<LabUfoNum1>^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI
OBR|3||UT2|50545-3^Bacterial susceptibility panel in Isolate by Minimum inhibitory concentration (MIC)^LN^^^^^^Bacteria susceptibility|||20110530123551-0500|||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110601140428-0500|||F|625-4&Bacteria identified in Stool by Culture&LN&&&&&&Stool Culture^2|||
OBX|1|SN|28-1^Ampicillin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^AMPICILLIN|1|<^0.06|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|2|SN|267-5^Gentamicin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^GENTAMICIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|3|SN|185-9^Ciprofloxacin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^CIPROFLOXACIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
ORC|RE|ORD723222-4^NIST EHR||<LabUfoNum1>^NIST EHR||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI
OBR|4||UT3|50545-3^Bacterial susceptibility panel in Isolate by Minimum inhibitory concentration (MIC)^LN^^^^^^Bacteria susceptibility|||20110530123551-0500|||||||||57422^Radon^Nicholas^^^^^^NIST-AA-1^L^^^NPI||||||20110531140428-0500|||F|625-4&Bacteria identified in Stool by Culture&LN&&&&&&Stool Culture^3|||
OBX|1|SN|28-1^Ampicillin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^AMPICILLIN|1|<^0.06|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|2|SN|267-5^Gentamicin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^GENTAMICIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
OBX|3|SN|185-9^Ciprofloxacin [Susceptibility] by Minimum inhibitory concentration (MIC)^LN^^^^^^CIPROFLOXACIN|1|^0.05|ug/mL^^UCUM||S|||F|||20110530123551-0500|||||20110601130655-0500||||Century Hospital^^^^^NIST HCAA-1^XX^^^987|2070 Test Park^^Los Angeles^CA^90067^^B|9876543^Slide^Stan^S^^^^^NIST HCAA-1^L^^^NPI
";
            // Only the patient placeholder is replaced on this line, so PID-3 carries the number
            // of the patient added above.
            message = message.Replace("<PatientNumber>", (DBHelpers.FindPersonNumber(id)));
            // First import of the message.
            RunAgent();
            // One success with nothing in the holding tank means the whole message was accepted in
            // this single run.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // The lookup is scoped to the new person id. Exactly one order means all four ORC
            // groups were filed under a single lab order.
            SmartDataTable labOrders = DBHelpers.FindLabOrderByPersonId(id.ToString());
            Assert.That(labOrders.Count == 1);
            // Keeps the order number so the second import can be shown to reuse it.
            string orderId = labOrders[0]["order_num"].ToString();
            SmartDataTable labOrderTests = DBHelpers.FindLabOrderTestByLabOrderId(orderId);
            // One test row is expected per OBR segment, that is UT4, UT1, UT2 and UT3.
            Assert.That(labOrderTests.Count == 4);
            foreach (SmartRow row in labOrderTests)
            {
                // Null rows are skipped instead of being passed to the lookup.
                if (row == null)
                    continue;

                // Each test must have exactly one cross-reference for this agent's external
                // system.
                Assert.That(DBHelpers.FindLabOrderTestXrefByLabOrderId(row["order_test_id"].ToString(), agentInfo.ExternalSystemID).Count == 1);
            }

            // Reimports the unchanged message still held in the message member, as an update of
            // data that is already stored.
            RunAgent();
            // Metrics accumulate across runs on the same agentInfo. Two successes therefore means
            // the second run also succeeded.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            {
                // Same person, one order and the same order number show that the reimport updated
                // the order instead of adding one.
                SmartDataTable updatedLabOrders = DBHelpers.FindLabOrderByPersonId(id.ToString());
                Assert.That(updatedLabOrders.Count == 1);
                Assert.That(orderId == updatedLabOrders[0]["order_num"].ToString());
                // Still four tests, so the update created no duplicate test rows.
                Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(orderId).Count == 4);
                // Iterates the rows captured after the first run. It checks that those original
                // test ids still have exactly one cross-reference each, with none added by the
                // update.
                foreach (SmartRow row in labOrderTests)
                {
                    if (row == null)
                        continue;

                    Assert.That(DBHelpers.FindLabOrderTestXrefByLabOrderId(row["order_test_id"].ToString(), agentInfo.ExternalSystemID).Count == 1);
                }
            }
        }

        /// <summary>
        /// According to the message structure LRI_RU_Structure, an ORC segment is required before the OBR. The message lacks it and
        /// must fail. The result must be: Success=0, Failed = 1
        /// </summary>
        [Test]
        public void Run_LabResults_Message_ComformsToLRI_RU_Structure()
        {
            // Uses the same DTL and agent as the update test, but does not set the order-number
            // options.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // After PID, PV1 and PV2, the first OBR follows directly with no ORC, which the
            // summary above says makes the message fail.
            message = @"
MSH|^~\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793
PID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabCorp_LabResults||<DOB>|F||B|#1 SAMPLE WAY^^SAMPLETOWN^CA^90000^USA||5550100199|||||999999999|999999999
PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^DOE^JOHN^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^ROE^RICHARD^^^^MD^L|DSC||||7||N||S|34922351
PV2|California||fever|||||||||||||||||||||
OBR|1|^LAB||008649^Aerobic Bacterial Culture^L^^^LN|||200605080800|||||||200605080000||||CENTRAL_EDI||CENTRAL_EDI||200605081316||CB|F
NTE|2|L|Performed At: CB, LabCorp Dublin
NTE|3|L|6370 Wilcox Road, Dublin, OH, 430161296
NTE|4|L|Smith, Alex, MD, Phone: 5550100100
OBX|1|ST|008649^Aerobic Bacterial Culture^L||See Below|||||N|F|||200605081132|1^DA^LabCorp Dallas^7777 Forest Lane Suite 350C^^Dallas TX 7
OBR|2|^LAB|12844522010^LAB|997874^ABC^L^LN_Code^^ln|||200605080800||||G|||200605080000||||CENTRAL_EDI||CENTRAL_EDI||200605081316|||F|997874|||008649
NTE|2|L|Performed At: CB, LabCorp Dublin
NTE|3|L|6370 Wilcox Road, Dublin, OH, 430161296
NTE|4|L|Smith, Alex, MD, Phone: 5550100100
OBX|1|ST|997876^Result 1^L^EC_SN^SnmedEcoli^sn||Escherichia coli|||||N|F|||200605081132|1^DA^LabCorp Dallas^7777 Forest Lane Suite 350C^^Dallas TX 7
NTE|1|L|Heavy growth
OBX|2|TX|997884^Antimicrobial Susceptibility^L||Comment|||||N|F|||200605081132|CB
NTE|1|L|***** S = Susceptible; I = Intermediate; R = Resistant *****
NTE|2|L|                   P=Positive, N=Negative
NTE|3|L|            MICS are expressed in micrograms per mL
NTE|4|L|   Antibiotic                 RSLT#1    RSLT#2    RSLT#3    RSLT#4
NTE|5|L|Amoxicillin/Clavulanic Acid      =S
NTE|6|L|Ampicillin                       =S
NTE|7|L|Cefepime                         =S
NTE|8|L|Ceftriaxone                      =S
NTE|9|L|Cefuroxime                       =S
NTE|10|L|Cephalothin                     =S
NTE|11|L|Ciprofloxacin                   =S
NTE|12|L|ESBL                            =N
NTE|13|L|Gentamicin                      =S
NTE|14|L|Imipenem                        =S
NTE|15|L|Levofloxacin                    =S
NTE|16|L|Piperacillin/Tazobactam         =S
NTE|17|L|Tetracycline                    =S
NTE|18|L|Tobramycin                      =S
NTE|19|L|Trimethoprim/Sulfa              =S
ZPH|1|030000|F83101|1386637106|";
            // The single message is processed once, so both counts below refer to it alone.
            RunAgent();
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.That(agentInfo.AgentMetrics.FailedCount == 1);
            // The activity log names the missing segment by its group path: the ORC of the first
            // ORDER_OBSERVATION in the first PATIENT_RESULT, both indexes zero-based.
            Assert.That(agentInfo.Activity.Serialize().Contains("Required segment missing in Path: PATIENT_RESULT[0]/ORDER_OBSERVATION[0]/ORC"));
        }
    }
}
