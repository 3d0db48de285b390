/*
 * NUnit tests that run HL7 v2.5.1 ORU^R01 lab result messages with parent and child (reflex) OBR
 * groups through the lab import agent, then check the rows it writes. Each test sets the shared
 * dtl, agentInfo and message fields, seeds a patient through DBHelpers and fills the message
 * placeholders with real identifiers. It then calls RunAgent and inspects the agent metrics and
 * the lab order, order test and result rows. The first test matches results to orders that already
 * exist; the second builds an order from a message whose placer numbers are ignored and imports it
 * twice.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;
using System.Linq;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Checks that one message holding two placer order numbers updates two orders that already
        /// exist. Three OBR groups share one placer number and include two generated child groups;
        /// a fourth OBR carries a second placer number.
        /// </summary>
        [Test]
        public void Run_LabResults_RN_Profile_Multiple_Order()
        {
            // The DTL is chosen by its full type name; RunAgent reads this field, so it must be
            // set before the agent runs.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            // Reloads the stored lab import agent's configuration; the option changes below apply
            // only to this in-memory copy used by RunAgent.
            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            UnitTest.Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // With both OBR and ORC placer numbers mapped to GalraNoOrderNumber, the placeholders
            // replaced below have to hold the numbers of orders made in this test, or the results
            // would not land on them.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("GalraNoOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            // The fourth ORC field is ignored, so only the second and third ORC and OBR fields
            // decide which order a group belongs to.
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            // Set to Always so that OBR groups with no matching order test get one created; the
            // generated child groups rely on this to reach the test counts asserted later.
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Always");

            // Starts without an earlier patient of the same test last name, so rows from a
            // previous run can't be confused with this patient's rows.
            DBHelpers.RemovePatient(Helpers.LastName);
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabResults_RN_Profile_Multple_Order");
            Guid encId = DBHelpers.AddEncounter(agentInfo, patientId);

            // Relies on AddPatient leaving the new patient as ActivePerson; if it isn't a Person,
            // the `as` cast gives null and the next statement throws.
            Person ptInfo = agentInfo.ActivePerson as Person;
            // Loads the encounter just added, from the patient's first chart, so the lab orders
            // below can be attached to it.
            EncounterCollection ptEncounters =
                new EncounterCollection(agentInfo, ptInfo.ChartCollection[0], encId);

            // First order, which should receive the three OBR groups that use PlacerNumber1; its
            // Guid is kept for the assertions below.
            Guid orderNumber = DBHelpers.AddLabOrder(agentInfo, patientId, ptEncounters[0]);

            // 3 order with all ObservationRequest with OBX
            // OBR^2 order routine units with all tests for all specimens
            // OBR^3 order routine units with all tests for all specimens
            // OBR^1 order items with CBC test
            message = "\r\nMSH|^~\\&|QLS|TCW^14D0417052^CLIA||44446666|20131022085115.000-0500||ORU^R01^ORU_R01|80000000000000089895|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO\r\n" +
                "PID|1||<PatientNumber>^^^^PT||TEST^MICRO^^^^^L||19450101|F|||^^^^^USA\r\n" +
                "ORC|RE|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|<PlacerNumber1>^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA\r\n" +
                "OBR|1|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|BLC^Blood Culture^H|||20131022080000.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022085113.000-0500||MC|F\r\n" +
                "OBX|1|ST|75000000^SOURCE:^99QDI^31208-2^Specimen source XXX^LN|1|URINE||||||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|2|ST|75000100^STATUS:^99QDI^8251-1^Service Cmnt XXX-Imp^LN|1|FINAL||||||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|3|ST|75002000^RESULT:^99QDI^630-4^Bacteria Ur Cult^LN|1|LISTED BELOW||||||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "ORC|RE|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|<PlacerNumber1>^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||BLC^Blood Culture^H\r\n" +
                "OBR|2|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|URANEG1^CULTURE, UR ROUTINE^99QDI|||20131022080000.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022085113.000-0500||MS|F|75000300&ISOLATE 1:&99QDI&43409-2&Bacteria Islt Cult&LN|||ABC123&QUEST_TCW_44446666^CB019130A&QUEST_TCW|||||||||||||||||||||BLC^Blood Culture^H\r\n" +
                "OBX|1||75013000^ISOLATE^99QDI^43409-2^Bacteria Islt Cult^LN|1||||N|||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "NTE|1|L|Escherichia coli\r\n" +
                "OBX|2|ST|77000006^AMIKACIN^99QDI^18860-7^Amikacin Susc Islt^LN|1|DNR|||N|||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|3|NM|77000106^AMOXICILLIN/CLAVULANIC^99QDI^18862-3^Amoxicillin+Clav Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|4|NM|77000216^AMPICILLIN^99QDI^18864-9^Ampicillin Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|5|NM|77000316^AMPICILLIN/SULBACTAM^99QDI^18865-6^Ampicillin+Sulbac Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085113.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "ORC|RE|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|<PlacerNumber1>^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||BLC^Blood Culture^H\r\n" +
                "OBR|3|<PlacerNumber1>^QUEST_TCW_44446666|CB019130A^QUEST_TCW|URANEG3^CULTURE, UR ROUTINE^99QDI|||20131022080000.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022085114.000-0500||MS|F|75000500&ISOLATE 3:&99QDI&44842-3&Bacteria XXX Cult org #3&LN|||ABC123&QUEST_TCW_44446666^CB019130A&QUEST_TCW|||||||||||||||||||||BLC^Blood Culture^H\r\n" +
                "OBX|1||75013000^ISOLATE^99QDI^43409-2^Bacteria Islt Cult^LN|1||||N|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "NTE|1|L|Pseudomonas aeruginosa\r\n" +
                "OBX|2|NM|77000006^AMIKACIN^99QDI^18860-7^Amikacin Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|3|NM|77001906^CEFTAZIDIME^99QDI^18893-8^Ceftazidime Susc Islt^LN|1|8|||R|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "ORC|RE|<PlacerNumber2>^QUEST_TCW_44446666|CB019130B^QUEST_TCW|<PlacerNumber2>^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||\r\n" +
                "OBR|1|<PlacerNumber2>^QUEST_TCW_44446666|CB019130B^QUEST_TCW|CBC^Blood Culture^H|||20131022080000.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022085114.000-0500||MS|F|75000400&ISOLATE 2:&99QDI&44841-5&Bacteria XXX Cult org #2&LN|||ABC123&QUEST_TCW_44446666^CB019130A&QUEST_TCW|||||||||||||||||||||\r\n" +
                "OBX|1||75013000^ISOLATE^99QDI^43409-2^Bacteria Islt Cult^LN|1||||N|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "NTE|1|L|Staphylococcus aureus\r\n" +
                "OBX|2|NM|77002405^VANCOMYCIN^99QDI^19000-9^Vancomycin Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|3|ST|77003315^LINEZOLID^99QDI^29258-1^Linezolid Susc Islt^LN|1|DNR|||N|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "OBX|4|NM|77005005^OXACILLIN^99QDI^18961-3^Oxacillin Susc Islt^LN|1|2|||S|||F|||20131022080000.000-0500|||||20131022085114.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "\r\n";
            // The PID patient number is replaced so the message resolves to the patient created
            // above.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(patientId));
            // Replaced before the second order is added, so PlacerNumber1 gets the value
            // Helpers.LabUfoNum holds right after the first AddLabOrder.
            message = message.Replace("<PlacerNumber1>", Helpers.LabUfoNum);

            // Second order, made with a CBC test; the last OBR group names CBC and should update
            // this order rather than generate a new one.
            Guid orderToUpdateId = DBHelpers.AddLabOrder(agentInfo, patientId, ptEncounters[0], false, string.Empty,
                false, null, null, "CBC");
            // Done after the second AddLabOrder, so PlacerNumber2 takes the value
            // Helpers.LabUfoNum holds at that point; both replacements must finish before
            // RunAgent.
            message = message.Replace("<PlacerNumber2>", Helpers.LabUfoNum);

            // Imports the prepared message; every assertion below reads the state this run leaves
            // in the metrics and the database.
            RunAgent();

            // The whole message counts as one success, and nothing may be sent to the holding
            // tank, so all four OBR groups were placed on an order.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            SmartDataTable ordersDt = DBHelpers.FindLabOrderByPersonId(patientId.ToString());
            // Only the two orders added above: matching results to existing orders must not create
            // another one.
            Assert.That(ordersDt.Count == 2);

            SmartDataTable orderTestsDt = DBHelpers.FindLabOrderTestByLabOrderId(orderNumber.ToString());
            // Three tests on the first order, one for each OBR group that carries PlacerNumber1.
            Assert.That(orderTestsDt.Count == 3);

            // One result record for each of those three OBR groups.
            SmartDataTable resultsDt = DBHelpers.GetLabResultsObrpRecordByOrderNum(orderNumber);
            Assert.That(resultsDt.Count == 3);
            foreach (SmartRow row in resultsDt)
            {
                // Rows are checked only when not null; a null row would be skipped, not fail the
                // test.
                if (row != null)
                {
                    // In HL7 v2, OBR-11 value G marks a generated (reflex) order; only the second
                    // and third OBR groups carry it here.
                    if (row["action_code"].ToString() == "G")
                    {
                        // A generated group must be linked to an order test, which the Always
                        // option lets the import create.
                        Assert.That(!string.IsNullOrEmpty(row["order_test_id"].ToString()), "Panel link to new test created");
                        // The parent id asserted here is the value in the trailing field of the
                        // generated OBR and ORC segments, stored as is with its components.
                        Assert.That(row["parent_obs_batt_id"].ToString() == "BLC^Blood Culture^H", "Panel parent observation id saved");
                    }
                    else
                    {
                        // The non-generated BLC group must link to an order test as well.
                        Assert.That(!string.IsNullOrEmpty(row["order_test_id"].ToString()), "Panel link to UT created test");
                    }
                }
            }


            // The CBC order still has exactly one test: its result went onto the CBC test made
            // with the order, not onto a new one.
            SmartDataTable orderToUpdateTestsDt = DBHelpers.FindLabOrderTestByLabOrderId(orderToUpdateId.ToString());
            Assert.That(orderToUpdateTestsDt.Count == 1);
            SmartDataTable ordertoUpdateResultsDt = DBHelpers.GetLabResultsObrpRecordByOrderNum(orderToUpdateId);
            // The single CBC OBR group yields one result record on the second order.
            Assert.That(ordertoUpdateResultsDt.Count == 1);
            Assert.That(!string.IsNullOrEmpty(ordertoUpdateResultsDt[0]["order_test_id"].ToString()), "Panel link to UT created test");
            // The CBC OBR and its ORC end with empty fields, so no parent id may be stored for it.
            Assert.That(string.IsNullOrEmpty(ordertoUpdateResultsDt[0]["parent_obs_batt_id"].ToString()), "No parent Panel observation id saved");
        }

        /// <summary>
        /// Checks the import of a message whose placer numbers are ignored, so the order must come
        /// from the message, and that importing the same message again changes nothing.
        /// </summary>
        [Test]
        public void Run_LabResults_RN_Profile_Unsolicited()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            UnitTest.Helpers.SetAgentOptionToIdentifyLabTest(agentInfo);
            // Placer numbers are ignored in both OBR and ORC, so only the filler number
            // (ExternalOrderNumber) can tie the message to an order; none exists before the first
            // run.
            agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = new NGValue("ExternalOrderNumber");
            agentInfo.Options["Order_ORC_4_PlacerOrderNumber_Option"] = new NGValue("IgnoreOrderNumber");
            // With Always, both the main OBR and its generated child get an order test on the
            // order the import creates.
            agentInfo.Options["Auto_Generate_Lab_Order_Test"] = new NGValue("Always");
            DBHelpers.RemovePatient(Helpers.LastName);
            // No encounter or order is added here, unlike the first test; the order counted below
            // has to come from the import.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_LabResults_RN_Profile_Unsolicited");

            message = "\r\nMSH|^~\\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO\r\n" +
                "PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA\r\n" +
                "ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA\r\n" +
                "OBR|1|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F\r\n" +
                "OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "NTE|1|L| \r\n" +
                "NTE|2|L|For confirmation of positive RPR\r\n" +
                "NTE|3|L|screening test, refer to RPR\r\n" +
                "NTE|4|L|confirmation result on this report.\r\n" +
                "NTE|5|L|\r\n" +
                "NTE|6|L|The RPR is a non-treponemal-specific test; therefore, \r\n" +
                "NTE|7|L|a treponemal-specific confirmatory test should be \r\n" +
                "NTE|8|L|performed unless prior syphilis infection has been \r\n" +
                "NTE|9|L|documented for this patient.\r\n" +
                "SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500\r\n" +
                "ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI\r\n" +
                "OBR|2|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|4112^FTA-ABS^99QDI|||20131022084500.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|40015700&RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING&99QDI&20507-0&RPR Ser Ql&LN|||1369&QUEST_TCW_44446666^CB019132A&QUEST_TCW|||||||||||||||||||||36126^RPR(DX) REFL CONFIRM^99QDI\r\n" +
                "OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500\r\n";
            // Only the patient number is a placeholder; the placer and filler numbers stay
            // literal, so both runs carry the same identifiers.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(patientId));
            // First import of the message; it should create one order with two tests.
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            SmartDataTable ordersDt = DBHelpers.FindLabOrderByPersonId(patientId.ToString());
            // Exactly one order for the patient, made by the import from the filler number.
            Assert.That(ordersDt.Count == 1);
            // order_num is used both as the lab order id string and as a Guid below; new Guid
            // throws FormatException if the column does not hold one.
            string orderNum = ordersDt[0]["order_num"].ToString();
            SmartDataTable orderTestsDt = DBHelpers.FindLabOrderTestByLabOrderId(orderNum);
            // One test for the main OBR and one for the generated FTA-ABS child; the message shows
            // the count actually found.
            Assert.That(orderTestsDt.Count == 2, string.Format("Order created with {0} test", orderTestsDt.Count));


            SmartDataTable resultsDt = DBHelpers.GetLabResultsObrpRecordByOrderNum(new Guid(orderNum));
            // Two result records, one for each OBR group.
            Assert.That(resultsDt.Count == 2);
            foreach (SmartRow row in resultsDt)
            {
                // Null rows are skipped, as in the first test.
                if (row != null)
                {
                    // Only the FTA-ABS OBR carries G in OBR-11.
                    if (row["action_code"].ToString() == "G")
                    {
                        // The generated group's test is created from the message, since no order
                        // test existed before the import.
                        Assert.That(!string.IsNullOrEmpty(row["order_test_id"].ToString()), "Panel link to new test from message");
                        // The stored parent id is the trailing field of the child OBR and its ORC,
                        // kept with all its components.
                        Assert.That(row["parent_obs_batt_id"].ToString() == "36126^RPR(DX) REFL CONFIRM^99QDI", "Panel parent observation id saved");
                    }
                    else
                    {
                        // The main OBR's result is linked to an order test as well.
                        Assert.That(!string.IsNullOrEmpty(row["order_test_id"].ToString()), "Panel linked to UT created test");
                    }
                }
            }


            // Same Import again
            message = "\r\nMSH|^~\\&|QLS|TCW^14D0417052^CLIA||44446666|20131022084550.000-0500||ORU^R01^ORU_R01|80000000000000089889|P|2.5.1|1||AL|NE|||||LRI_NG_RN_Profile^^2.16.840.1.113883.9.20^ISO\r\n" +
                "PID|1||<PatientNumber>^^^^PT||TEST^RPRREFLEX^^^^^L||19850404|F|||^^^^^USA\r\n" +
                "ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA\r\n" +
                "OBR|1|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|36126^RPR(DX) REFL CONFIRM^99QDI|||20131022084500.000-0500|||||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F\r\n" +
                "OBX|1|ST|40015700^RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING^99QDI^20507-0^RPR Ser Ql^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "NTE|1|L| \r\n" +
                "NTE|2|L|For confirmation of positive RPR\r\n" +
                "NTE|3|L|screening test, refer to RPR\r\n" +
                "NTE|4|L|confirmation result on this report.\r\n" +
                "NTE|5|L|\r\n" +
                "NTE|6|L|The RPR is a non-treponemal-specific test; therefore, \r\n" +
                "NTE|7|L|a treponemal-specific confirmatory test should be \r\n" +
                "NTE|8|L|performed unless prior syphilis infection has been \r\n" +
                "NTE|9|L|documented for this patient.\r\n" +
                "SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500\r\n" +
                "ORC|RE|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|1369^QUEST_TCW_44446666|CM|||||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI|||||||||^^^^^^^^^44446666|1737 AIRPORT WAY S^QLSTEST^SEATTLE^WA^98134-1636^^O^^USA|||||||||36126^RPR(DX) REFL CONFIRM^99QDI\r\n" +
                "OBR|2|1369^QUEST_TCW_44446666|CB019132A^QUEST_TCW|4112^FTA-ABS^99QDI|||20131022084500.000-0500||||G|||||1122334455^DEMO^DOCTOR^^^^^^^^^^NPI||||||20131022084550.000-0500|||F|40015700&RPR (DX) W/REFL TITER AND CONFIRMATORY TESTING&99QDI&20507-0&RPR Ser Ql&LN|||1369&QUEST_TCW_44446666^CB019132A&QUEST_TCW|||||||||||||||||||||36126^RPR(DX) REFL CONFIRM^99QDI\r\n" +
                "OBX|1|ST|40010300^FTA-ABS^99QDI^5393-4^T pallidum Ab Ser Ql IF^LN|1|REACTIVE||NON-REACTIVE|A|||F|||20131022084500.000-0500|||||20131022084550.000-0500||||QUEST DIAGNOSTICS WOOD DALE^^^^^^FI^CLIA^^14D0417052|1355 MITTEL BOULEVARD^^WOOD DALE^IL^60191-1024|^SAMPLE^DIRECTOR^J.\r\n" +
                "SPM|1|01^01||USPEC^Source, Unspecified^HL70487|||||||||||||20131022084500.000-0500\r\n";
            // The second message is the same text as the first, so after this replacement both
            // runs send identical content, message control id included.
            message = message.Replace("<PatientNumber>", DBHelpers.FindPersonNumber(patientId));
            // Runs again on the same agentInfo, so the metrics keep counting across both runs.
            RunAgent();
            // The success count is cumulative: 2 means the first run's success plus this one, with
            // the re-import accepted, not rejected.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 2, "Run_LabResults_RN_Profile_Unsolicited message update");
            // A repeated message must not be sent to the holding tank either.
            Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);
            SmartDataTable ordersDt2 = DBHelpers.FindLabOrderByPersonId(patientId.ToString());
            // The filler number finds the order made by the first run, so no second order is
            // added.
            Assert.That(ordersDt2.Count == 1, "No additional order was created");
            // The remaining order has the same order_num, so the first order was updated, not
            // replaced with a new one.
            Assert.That(orderNum == ordersDt2[0]["order_num"].ToString());
            // Still two tests: the re-import matches the existing tests instead of generating new
            // ones, even with Always set.
            Assert.That(DBHelpers.FindLabOrderTestByLabOrderId(orderNum).Count == 2);


        }
    }
}
