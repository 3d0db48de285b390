/*
 * Each test drives an HL7 import agent end to end with inline messages and then checks the
 * counters and database rows it produced. Every test follows the same order: it loads an existing
 * agent into the shared agentInfo field, sets its options, prepares data, fills placeholders in
 * the shared message field, calls RunAgent, and asserts on AgentMetrics and the stored records.
 * The two lab tests send an ORU result with two order groups, one where both groups carry filler
 * numbers and one where the second group has none, and check how the groups are split into orders.
 * Each lab test then sends a second message and checks that no new order appears. The charge test
 * posts two FT1 transactions, checks which provider lands on the encounter, and then reposts the
 * same transaction IDs. SuccessCount is expected to carry over between RunAgent calls within one
 * test, so the second success check is 2 rather than 1.
 */
using System;
using System.Linq;
using System.Text.RegularExpressions;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.LabResultsEntry.RefData;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.LabResultsEntry.HL7;

using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using TXTextControl;
using GalraNo.Hie.Gateway.Contracts;
using CrossReferenceManager = GalraNo.Interfaces.Common.CrossReferenceManager;
using GalraNo.EMR.Lab.Common;
using GalraNo.EMR.Lab.BLL;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Interfaces.LabResultsEntry.ExternalMapping;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		#region Macros

		/// <summary>
		/// Sends a two-group result where the groups have different filler numbers (CB019132A and
		/// CB019132B), so two orders with one test each are expected. A second message then gives
		/// both groups filler CB019132A plus placer 1369, and the order count must stay at two.
		/// </summary>
		[Test]
		public void Run_LabResults_RN_Profile_Unsolicited_Multiple_Order()
        {
			// *******************************************************************
			// ***  The DTL template for this agent must be specified
			// *******************************************************************

			dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

			// *******************************************************************
			// ***  Specify the type of InstanceMgr for this Test
			// *******************************************************************

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
			// The option settings below must be in place before RunAgent, because the agent reads
			// them from agentInfo while processing the message.
			Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // Placer-number options in OBR, ORC and ORC-4 are set to IgnoreOrderNumber, and the
            // filler-number options to ExternalOrderNumber. The second message depends on this
            // split: its new placer value 1369 must not lead to an extra order.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
		    // Auto-generation is set to Always so the tests under each order can be counted right
		    // after the first run.
		    agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Always");

		    // Clears any patient left under Helpers.LastName by an earlier run before a fresh one
		    // is added, so the order counts below start from an empty history.
		    DBHelpers.RemovePatient(Helpers.LastName);
            // The returned personId is used twice: its person number goes into PID-3, and it keys
            // the lab order lookups after each run.
            var personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "RN_Profile_Unsolicited_Mutiple_Order", false);

            // First group: filler CB019132A, one RPR result with NTE notes. Second group: filler
            // CB019132B, an FTA-ABS result, and a trailing ORC field that repeats the 36126 code
            // of the first group.
            message = @"
MSH|^~\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO
PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA
ORC|RE||CB019132A^QUEST_TCW||CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA
OBR|1||CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F
OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
NTE|1|L| 
NTE|2|L|For confirmation of positive RPR
NTE|3|L|screening test, refer to RPR
NTE|4|L|confirmation result on this report.
NTE|5|L|
NTE|6|L|The RPR is a non-treponemal-specific test; therefore, 
NTE|7|L|a treponemal-specific confirmatory test should be 
NTE|8|L|performed unless prior syphilis infection has been 
NTE|9|L|documented for this patient.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
ORC|RE||CB019132B^QUEST_TCW||CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBR|2||CB019132B^QUEST_TCW|4112^FTA-ABS^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|||||||||||||||||||||||||
OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
";
            // PID-3 must carry the person number of the patient created above. Without this
            // substitution the literal placeholder stays in the message.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));

            // One message counts as one success. A zero holding-tank count means nothing was held
            // back for manual handling.
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // Two distinct filler numbers should give two orders for this patient.
            var labOrder = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            Assert.That(labOrder.Count == 2);
            foreach (SmartRow row in labOrder)
            {
                // Rows are null-checked before their order_num is read. Each order must own
                // exactly one test: RPR under CB019132A and FTA-ABS under CB019132B.
                if (row != null)
                {
                    var orderNum = row["order_num"].ToString();
                    // order_num from the order row is the key used to fetch that order's test
                    // rows.
                    var labOrderTest = DBHelpers.FindLabOrderTestByLabOrderId(orderNum);
                    Assert.That(labOrderTest.Count == 1, string.Format("Order created with {0} test", labOrderTest.Count));
                }
            }
            
            // 2. Import another result message to the same order.
            message = @"
MSH|^~\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO
PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA
ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA
OBR|1|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F
OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
NTE|1|L| 
NTE|2|L|For confirmation of positive RPR
NTE|3|L|screening test, refer to RPR
NTE|4|L|confirmation result on this report.
NTE|5|L|
NTE|6|L|The RPR is a non-treponemal-specific test; therefore, 
NTE|7|L|a treponemal-specific confirmatory test should be 
NTE|8|L|performed unless prior syphilis infection has been 
NTE|9|L|documented for this patient.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBR|2|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|4112^FTA-ABS^99QDI|||20131022084500.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|40015700&RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING&99QDI&20507-0&RPR Ser Ql&LN|||1369&QUEST_TCW_44446666^CB019132A&QUEST_TCW|||||||||||||||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
";
            // The message just built adds placer 1369 in ORC-2/OBR-2 and ORC-4, puts filler
            // CB019132A on both groups, and gives the second OBR parent fields pointing back to
            // the RPR result and to order CB019132A.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));

            // The counter reads 2 because it also includes the first run in this test.
            RunAgent();
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 2, "RN_Profile_Unsolicited_Mutiple_Order message update");
            // The count must still be 2: the second message may update the existing orders but
            // must not add one.
            var labOrderUpdate = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            Assert.That(labOrderUpdate.Count == 2, "No additional order was created");
		}

        /// <summary>
        /// Same flow as the test above, except the second group's ORC and OBR carry no placer or
        /// filler number. The identifier-less group is expected to join the first group's order,
        /// giving one order that holds both tests.
        /// </summary>
        [Test]
        public void Run_LabResults_RN_Profile_Unsolicited_Multiple_Order_EmptyIdentifier()
        {
            // *******************************************************************
            // ***  The DTL template for this agent must be specified
            // *******************************************************************

            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            // *******************************************************************
            // ***  Specify the type of InstanceMgr for this Test
            // *******************************************************************

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // Same option set as the previous test, so the only difference between the two tests
            // is the content of the messages.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Always");

            // Removing and re-adding the patient gives this test its own fresh person, independent
            // of rows left by the previous test.
            DBHelpers.RemovePatient(Helpers.LastName);
            var personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "RN_Profile_Unsolicited_Mutiple_Order_EmptyIdentifier", false);

            // The first group keeps filler CB019132A. In the second group, ORC-2, ORC-3, OBR-2 and
            // OBR-3 are empty, and only the trailing ORC field links it to code 36126.
            message = @"
MSH|^~\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO
PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA
ORC|RE||CB019132A^QUEST_TCW||CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA
OBR|1||CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F
OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
NTE|1|L| 
NTE|2|L|For confirmation of positive RPR
NTE|3|L|screening test, refer to RPR
NTE|4|L|confirmation result on this report.
NTE|5|L|
NTE|6|L|The RPR is a non-treponemal-specific test; therefore, 
NTE|7|L|a treponemal-specific confirmatory test should be 
NTE|8|L|performed unless prior syphilis infection has been 
NTE|9|L|documented for this patient.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
ORC|RE||||CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBR|2|||4112^FTA-ABS^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|||||||||||||||||||||||||
OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
";
            // Puts the new patient's number into PID-3, as in the previous test.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));

            // One successful message and nothing in the holding tank, as before.
            RunAgent();
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // Trace: group 1 creates the order for CB019132A, and group 2 has no identifier of its
            // own and is expected to fall into that order. The result is 1 order with 2 tests.
            var labOrder = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            Assert.That(labOrder.Count == 1);
            // Indexing row 0 is reached only after the count assertion above passes, because a
            // failed NUnit assertion throws and ends the test.
            var orderNum = labOrder[0]["order_num"].ToString();
            var labOrderTest = DBHelpers.FindLabOrderTestByLabOrderId(orderNum);
            // Both results, RPR and FTA-ABS, must sit under the single order.
            Assert.That(labOrderTest.Count == 2, string.Format("Order created with {0} test", labOrderTest.Count));

            // 2. Import another result message to the same order.
            message = @"
MSH|^~\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO
PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA
ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA
OBR|1|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F
OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
NTE|1|L| 
NTE|2|L|For confirmation of positive RPR
NTE|3|L|screening test, refer to RPR
NTE|4|L|confirmation result on this report.
NTE|5|L|
NTE|6|L|The RPR is a non-treponemal-specific test; therefore, 
NTE|7|L|a treponemal-specific confirmatory test should be 
NTE|8|L|performed unless prior syphilis infection has been 
NTE|9|L|documented for this patient.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBR|2|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|4112^FTA-ABS^99QDI|||20131022084500.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|40015700&RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING&99QDI&20507-0&RPR Ser Ql&LN|||1369&QUEST_TCW_44446666^CB019132A&QUEST_TCW|||||||||||||||||||||36126^RPR(DX) REFL CONFIRM^99QDI
OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^V.
SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500
";
            // The second message is identical to the one in the previous test, now sent against
            // the single order created above.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(personId));

            // Again the count includes the first run, and the patient must still have exactly one
            // order.
            RunAgent();
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 2, "RN_Profile_Unsolicited_Mutiple_Order message update");
            var labOrderUpdate = DBHelpers.FindLabOrderByPersonId(personId.ToString());
            Assert.That(labOrderUpdate.Count == 1, "No additional order was created");
        }

        /// <summary>
        /// This method used to do the negative test against MSG-2417 
        /// </summary>
        [Test]
        public void Run_Anesthesia_DFT_P03()
		{
            // Prepare Agent
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_CHARGEIMPORT_AGENT);
            // The charge import agent needs a practice id. It is set from a class-level value
            // before the run.
            agentInfo.Options["Practice_Id"] =NGValue_0002;
            // The cross-reference manager is kept so that, after the run, external IDs from the
            // message can be mapped to internal IDs.
            xref = agentInfo.CrossReferenceManager;
            Helpers.SetPrimaryMatchId(agentInfo);
            // Random.Next(9999) returns 0 to 9998. The value is prefixed onto the FT1 transaction
            // IDs, so a suffix of 4821 yields IDs 48211 and 48212. This keeps runs of the test
            // from posting the same transaction IDs.
            string transactionSuffix = (new Random()).Next(9999).ToString();

            // Run Agent with up 2 providers populated in DFT segments
            #region Message Structure
            // ------------------------------------------------------------------------------------
            // P03	Post Detail			(Event, Constraint)
            // EVN                                          Event Type                                      R   [1..1]
            // PID                                          Patient Identification                          R   [1..1]
            // [ { NTE } ]                                  Notes and Comments (for PID)                    O   [0..*]
            // PV1                                          Patient Visit                                   R   [1..1]
            // [ PV2 ]                                      Patient Visit – Additional Info                 O   [0..1]
            // { -- GT1 }                                   Guarantor                                       C   [0..1]
            // { -- NK1 }                                   Next of Kin/Associated Parties                  O   [0..*]
            // { -- IN1 }                                   Insurance                                       O   [0..*]
            // [-- IN1 -- [IN2] ]                           Insurance Additional Info – Cert                O   [0..1]
            // { -- ACC }                                   Accident Information                            O   [0..1]
            // [ AL1 ]                                      Patient Allergy Information                     O   [0..1]
            // { DG1 }                                      Diagnosis Information                           C   [0..*]
            // { DRG }                                      Diagnosis Related Group                         O   [0..1]
            // 
            // { FT1 
            //     { -- 
            //          ZCC }           -- LOINC Mapped DFT Test Codes [Medi- Span Value sets] Cardiology     O  [0..*]
            //     { -- 
            //          DG1 }           -- Diagnosis Information                                              O  [0..*]                     
            //  -- 
            //             [ { PR1 
            //                { -- 
            //                        GT1 } }   ] -- Guarantor                                               O  [0..] 
            //         { -- 
            //             IN1 } }             -- Insurance                                                  O  [0..*]
            //           [ -- 
            //             IN1 -- 
            //                [ IN2 ] ]       -- --Insurance – Addl. Info – cert                            R  [0..1]                            
            //     [ { -- 
            //          DB1 } ]                -- Disability Information                                      O  [0..*]
            //     [ { -- 
            //          OBX } ] }              --- Result Information                                         R  [0..*]
            //      PV1 }                     -- Update Visit/Contract                                      O  [0..1]
            //-------------------------------------------------------
            // Transaction ID = Trans#1 
            // Post Detail							(Repetition 1..*)
            // Practitioners, [Anesthesiologis]		(Repetition Info 0..2, Use ‘~’ as a repetition separator) – Message specific example
            // Practitioners, [Anesthesiologis]     (Repetition Info 0..2, Use ‘~’ as a repetition separator) – Message specific example
            // Post_Detail_End						(Repetition 1..*)

            // Transaction ID = Trans#2 
            // Post Detail							(Repetition 1..*)
            // Practitioners, [Anesthesiologis]     (Repetition Info 0..2, Use ‘~’ as a repetition separator) – Message specific example
            // Practitioners, [Anesthesiologis]     (Repetition Info 0..2, Use ‘~’ as a repetition separator) – Message specific example
            // Post_Detail_End						(Repetition 1..*)

            // {-- Patient Communications [ NTE ]}
            // Transaction End
            #endregion
            message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20101125||||||
FT1||<DFTTransactionId>1||201011251327^201011251327|201011251327|CG|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~36|36|2400|||99244|
TQ1||||||15^min&&ANS+|201011251330|201011251345|
ZCC|||this is narrative||||||||||||||99261|Workflow_UnitTests_1234|
FT1||<DFTTransactionId>2||201011251327^201011251327|201011251327|CG|99261^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|
TQ1||||||60^min|201011251400|201011251500|
ZCC|||this is narrative||||||||||||||99244|Intrf_UnitTests_1234|
";
            // Only the transaction-id placeholder is replaced here. The suffix must match the one
            // used for the cross-reference lookup after the run.
            message = message.Replace("<DFTTransactionId>", transactionSuffix);
            // Both FT1 transactions travel in one message, so one success is expected.
            RunAgent();
            // Expected a success count since DFT1 specified correct provider
            //  [Note: at this time (10/2012), the InstanceMgr should have already decided on the correct support type to use]
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1, string.Format("Expect success count is 1, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));
            // Get up "Primary" provider
            string primaryProvider = xref.FindInternalID("Workflow_UnitTests_1234", CrossReferenceManager.CrossReferenceType.Providers).ToString();
            // Find charges by comparing provider
            NGValue chactg_id = xref.FindInternalID(string.Format("{0}1", transactionSuffix), CrossReferenceManager.CrossReferenceType.HL7_FT1);
            // The internal ID cross-referenced from the first FT1 (suffix followed by 1) is used
            // as the EMR unique id to find the encounter the charges were posted to.
            Guid intEncntr_Id = DBHelpers.GetEncounterIdByEmrUniqId(chactg_id.ToString());
            // Guid.Empty means no encounter was found for that charge. The test throws with an
            // explanation instead of letting GetEncounter fail on a missing row.
            if (intEncntr_Id == Guid.Empty)
            {
                throw new Exception("Charges were not created - EPM failed to create the charge(s) record AND returned no error. It could be EPM modified related tables, like added new column to charges table…may need to find sql scripts they made DB request to fix these");
            }
            // PV1 and both FT1s name Intrf_UnitTests_1234, but Workflow_UnitTests_1234 appears
            // only in the first FT1's ZCC segment. The assertion checks that the encounter's
            // medical director is that ZCC provider, resolved through the provider
            // cross-reference.
            SmartRow encounter = DBHelpers.GetEncounter(intEncntr_Id);
            Assert.IsTrue(encounter["medical_director_id"].ToString().Equals(primaryProvider), string.Format("The medical director id on encounter is {0} and intrf_provider_mstr is {1}", encounter["medical_director_id"].ToString(), primaryProvider));

            // The repost reuses the same transaction IDs. It changes the FT1 transaction type from
            // CG to DT, the first TQ1 quantity unit from min to hr, and leaves the second TQ1
            // quantity without a unit.
            message = @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20101125||||||
FT1||<DFTTransactionId>1||201011251327^201011251327|201011251327|DT|99244^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10~634.1~634.2~634.3~634.4|Intrf_UnitTests_1234~36|36|2400|||99244|
TQ1||||||15^hr&&ANS+|201011251330|201011251345|
ZCC|||this is narrative||||||||||||||99261|Workflow_UnitTests_1234|
FT1||<DFTTransactionId>2||201011251327^201011251327|201011251327|DT|99261^CBC^L^99244^^CPT||||2400|||||LM015X493UNQ|||622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|
TQ1||||||60|201011251400|201011251500|
ZCC|||this is narrative||||||||||||||99244|Intrf_UnitTests_1234|
";
            // The same suffix is substituted, so both FT1 IDs match the transactions posted by the
            // first run.
            message = message.Replace("<DFTTransactionId>", transactionSuffix);
            RunAgent();
            // The counter includes the first run, so a successful repost brings it to 2.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2, string.Format("Expect success count is 2, actual count is {0}", agentInfo.AgentMetrics.SuccessCount));
        }
        #endregion
    }
}
