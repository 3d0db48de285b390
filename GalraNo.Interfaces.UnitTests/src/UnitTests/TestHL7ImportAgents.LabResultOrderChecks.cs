/*
 * NUnit tests for the HL7 lab import agent that check how ORU result messages are matched to lab
 * orders: results for a cancelled order, results whose patient differs from the order's patient,
 * and results whose ordering provider is or is not resolved. Each test sets dtl, loads the agent
 * with Helpers.InitExistingAgent, builds a message with placeholder tokens, seeds patients,
 * encounters and orders through DBHelpers, swaps the tokens for the generated values, sets agent
 * options, calls RunAgent and asserts on agentInfo.AgentMetrics or stored orders. The fields dtl,
 * agentInfo and message are reassigned at the start of every test, so no values pass between tests
 * through them.
 */
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;

using GalraNo.Interfaces.UnitTest;

using System;
using System.Collections;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
                        /// holding tank test - Sending results for a cancelled order.
                /// Expecting the order to be moved to the holding tank.
        /// </summary>
                [Test]
                public void Run_ORU_R01_LabResultsOnCancelledOrder()
                {
                    // Every test in this file runs the same lab import DTL; only the message,
                    // seeded data and options differ.
                    dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

                    // The agent must be loaded before any option is set, because the options below
                    // are written into this agentInfo instance.
                    agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

                    // Workflow and notification options are set to fixed values so the outcome of
                    // this test depends only on the cancelled order and not on the agent's stored
                    // settings.
                    agentInfo.Options["Use_Simple_Workflow_Notify"]    = NGValue_Yes;
                    agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
                    agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
                    agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
                    agentInfo.Options["Keep_Micro_Results_Sequence"]   = NGValue_Yes;

                    // Store_Blank_Obx is off while the message below carries blank NTE rows 6 to
                    // 8, so those empty notes exercise the blank-handling path during import.
                    agentInfo.Options["Store_Blank_Obx"] = NGValue_No;

                    // Update_Order_Template is on here and in the two ordered-elsewhere tests; the
                    // patient-mismatch test leaves it at the agent's loaded value.
                    agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
                    
                    message = "\r\n" +
                        "MSH|^~\\&|ANTRIM|Sender-Id||Receiver-Id|199711191820||ORU^R01|F1_B1_M1|T|2.3|||\r\n" +
                        "NTE|1|TX|General - MSH level comment (and it has hex character too \u0016) \r\n" +
                        "PID||<PatientNumber>|<PatientNumber>||<LastName>^Run_ORU_R01_LabResults||<DOB>|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345||5555550101|||M||00000011965|123-45-6789|||\r\n" +
                        "PD1||||01^WESTON^ARTHUR\r\n" +
                        "NTE|1|TX|Patient (PID) level comment\r\n" +
                        "NK1|1|MAUDLIN^THYRA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||580077996\r\n" +
                        "PV1||OUT|MainOffice||||AttDocId|RefDocId|ConsultProvId|||||||||||||||||||||||||||||||||||20070507||||||||D0E224BD-2D03-41AD-A008-DB7340192B8F\r\n" +
                        "NTE|1|TX|Visit (PV1) level comment\r\n" +
                        "ORC|NW|''|1493||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
                        "NTE|1|TX|Order (ORC) level comment\r\n" +
                        "OBR|1|<LabUfoNum>|Lab-Id1|305^SERUM DRUG SCREEN^lab1^A416^Alt Screen^LN|S|200711040500|200711040700|200711040755|15^ml|COL^Collector^Collin^Edgar^JR^Pref^BS^C1|N|S^Small|Clinical Info with hex character \u0016 behind you|199711191717|UR&Urine&L3&AltU&AltUrine&A3^Additive^collection method^ISID&body site&B1&AIS&alt body site&A1^SM&site modifier&S1&ASM&alt site modifier&S2^CMM&collect method modifier&CM1&ACM&alt collect method&C2|<Provider>|2134567890~7890654321|Requestor Field One|Requestor Field Two|Producer Field One|Producer Field Two|199711191820|5000&USD^alot|LP^Lab Primo^O^RL^Ripoff Lab^R|I|PL^ParLink^PL Value|15^min^30^200706151000^200706151900^S^OK^Text 1^Stars~2^days^6^200706151000^200706212359^T^SOSO^Text 2^Venus|Orch77^Smith^John^M^Sr^Dr^MD^Orchard|ParentPlacer^ParentFiller|Car|CH^Checkup^O^RP^Get Money^R|PI^Interpreter^Principal^E^Sf^Princip^MS^Tbl|AI^Iterp^Assistant^A^Jr^Assist^BS^Tbl|TH^Technician^Guy^M^Sr^Tech^AA^Tbl|TR^Transcriptionist^Gal^E^HH^Queen^AA^Tbl|20071213\r\n" +
                        "NTE|1|TX|Panel (OBR) level comment\r\n" +
                        "OBX|1|TX|1305^SERUM DRUG SCREEN^lab1^Alt1305^Dope Check^LabX|Whatever|+++POSITIVE+++|UC^Units Stuff^Sys^AUC^Alt units^A|Neg-Pos|H~H|97|Abn1~Abn2~Abn3~Abn4~Abn5|F|000101010000|Access Check|20070707|L1^Lab One^L^PP^Pee Patrol^P|SE^Sharp^Molly^Eye^SF^Dr^MD^TD|Metod1~Method2|Equipment|20070707|Harmonization 1|Harmonization 2|Harmonization 3|AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^Address Line 2^St. Louis^MO^63146^US^^^67|345^Smith^John^Adam^Jr^Dr.^^^^^^^^^^^^^^^MD\r\n" +
                        "NTE|1|TX|IDENTIFIED DRUG(S):\r\n" +
                        "NTE|2|TX|EPHEDRINE AND/OR PSEUDOEPHEDRINE, WEAKLY POSITIVE\r\n" +
                        "NTE|3|TX|PARTIAL LIST OF DRUGS SCREENED FOR:\r\n" +
                        "NTE|4|TX|ACETAMINOPHEN, ALPRAZOLAM, AMITRIPTYLINE, AMOBARBITAL, BUTABARBITAL,\r\n" +
                        "NTE|5|TX|TRIMIPRAMINE, AND VALPROIC ACID.\r\n" +
                        "NTE|6\r\n" +
                        "NTE|7\r\n" +
                        "NTE|8\r\n" +
                        "NTE|9||Comment after three blank lines.\r\n" +
                        "OBX|1|ST|justCode||7\r\n" +
                        "OBX|2|ST|R2^Result 2^L||This is a very long result value.  It must be longer than 255 characters, so it can be converted into a comment.~HL7 standard allows for up to 64K, so me must handle those long results.  \\.BR\\We will convert it into a comment, we must not led comment value override it.  I guess we need to have comment below so we know we process it correctly: result then comment in comment column.|MCU/ML^^L|0.49-4.67|AA|||F|||||^Doe^John|||||||AccuLabs^^^^^CLIA^^^^10D987432|432 Administration Ave.^^St. Louis^MO^63146|<Provider>\r\n" +
                        "NTE|1|TX|Comment for the second OBX - the one that was so long it had to be converted into a comment.\r\n" +
                        "SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||\r\n" +
                        "SPM|2|||||||||||||||||||||||CON2^Contaminated Too^Lab||\r\n" +
                        "ZPH|1|030000|F83101|1999999999|";

                    // Any patient left with this last name is removed first, so FindPersonNumber
                    // and the order lookup see only the patient created in this run.
                    DBHelpers.RemovePatient(Helpers.LastName);
                    Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R01_LabResultsOnDeletedOrder");
                    Guid encGuid = DBHelpers.AddEncounter(agentInfo, personGuid);

                    // The patient number is known only after AddPatient has written the row, which
                    // is why this replacement comes after seeding and not when the message is
                    // built.
                    var patNum = DBHelpers.FindPersonNumber(personGuid);
                    message = message.Replace("<PatientNumber>", patNum);

                    // Reads the person from agentInfo.ActivePerson after AddPatient;
                    // p.ChartCollection[0] and encs[0] need at least one chart and one matching
                    // encounter, otherwise the indexer throws before the agent runs.
                    Person p = agentInfo.ActivePerson as Person;

                    var encs = new EncounterCollection(agentInfo, p.ChartCollection[0], encGuid);
                    Encounter currentEnc = encs[0];

                    // The lab order is tied to the encounter just loaded, giving the incoming
                    // results an existing order to land on.
                    Guid orderId = DBHelpers.AddLabOrder(agentInfo, personGuid, currentEnc);

                    // Cancelling the order before RunAgent is the condition under test: the
                    // results in the message arrive for an order that is no longer active.
                    DBHelpers.MarkLabOrderCancelled(orderId);

		    // OBR-2 receives Helpers.LabUfoNum only after the order has been added and cancelled;
		    // RunAgent reads the message in its final form.
		    message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

            RunAgent();

                    // A cancelled target order must not count as a success; instead exactly one
                    // message is routed to the holding tank.
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);

            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
                        /// holding tank test - Error caused by patient/Order mismatch.
                        /// Expecting the order to be moved to the holding tank.
        /// </summary>
                [Test]
                public void Run_ORU_R01_LabResultsError_PatientOrderMismatch()
                {
                    // Same DTL and agent as the cancelled-order test, but no workflow options are
                    // overridden here.
                    dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

                    agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
                    // PID-3 holds <PatientNumber>, which is later filled with the second patient's
                    // number, while PV1 carries Orch_Enc, the value linked to the first patient's
                    // encounter below.
                    message = "\r\n" +
                        "MSH|^~\\&|ANTRIM|Sender-Id||Receiver-Id|199711191820||ORU^R01|F1_B1_M1|T|2.3|||\r\n" +
                        "PID||27-83-23|<PatientNumber>||<LastName>^Run_ORU_R01_LabResultsError2||219570118|M\r\n" +
                        "PV1||OUT|MainOffice||||AttDocId|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F||||||||||Orch_Enc|||||||||||||||||||||||||20070507|||||||\r\n" +
                        "ORC|NW|PlacerOrd|1493||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
                        "NTE|1|TX|Order (ORC) level comment\r\n" +
                        "OBR|1|<LabUfoNum>|Lab-Id1|305^SERUM DRUG SCREEN^lab1^A416^Alt Screen^Alt|S|200711040500|200711040700|200711040755|15^ml|COL^Collector^Collin^Edgar^JR^Pref^BS^C1|N|S^Small|Clinical Info|199711191717|UR&Urine&L3&AltU&AltUrine&A3^Additive^collection method^ISID&body site&B1&AIS&alt body site&A1^SM&site modifier&S1&ASM&alt site modifier&S2^CMM&collect method modifier&CM1&ACM&alt collect method&C2|<Provider>|2134567890~7890654321|Requestor Field One|Requestor Field Two|Producer Field One|Producer Field Two|199711191820|5000&USD^alot|LP^Lab Primo^O^RL^Ripoff Lab^R|I|PL^ParLink^PL Value|15^min^30^200706151000^200706151900^S^OK^Text 1^Stars~2^days^6^200706151000^200706212359^T^SOSO^Text 2^Venus|Orch77^Smith^John^M^Sr^Dr^MD^Orchard|ParentPlacer^ParentFiller|Car|CH^Checkup^O^RP^Get Money^R|PI^Interpreter^Principal^E^Sf^Princip^MS^Tbl|AI^Iterp^Assistant^A^Jr^Assist^BS^Tbl|TH^Technician^Guy^M^Sr^Tech^AA^Tbl|TR^Transcriptionist^Gal^E^HH^Queen^AA^Tbl|20071213\r\n" +
                        "OBX|1|TX|1305^SERUM DRUG SCREEN^lab1^Alt1305^Dope Check^LabX|Whatever|+++POSITIVE+++|UC^Units Stuff^Sys^AUC^Alt units^A|Neg-Pos|H~H|97|Abn1~Abn2~Abn3~Abn4~Abn5|F|199711040700|Access Check|20070707|L1^Lab One^L^PP^Pee Patrol^P|SE^Sharp^Molly^Eye^SF^Dr^MD^TD\r\n" +
                        "NTE|1|TX|IDENTIFIED DRUG(S):\r\n" +
                        "NTE|2|TX|EPHEDRINE AND/OR PSEUDOEPHEDRINE, WEAKLY POSITIVE\r\n" +
                        "NTE|3|TX|PARTIAL LIST OF DRUGS SCREENED FOR:\r\n" +
                        "NTE|4|TX|ACETAMINOPHEN, ALPRAZOLAM, AMITRIPTYLINE, AMOBARBITAL, BUTABARBITAL,\r\n" +
                        "NTE|5|TX|TRIMIPRAMINE, AND VALPROIC ACID.\r\n" +
                        "OBX|2|ST|R2^Result 2^L||This is a very result value.  It must be longer than 255 characters, so it can be converted into a comment.  HL7 standard allows for up to 64K, so me must handle those long comments.  We will convert it into a comment, we must not led comment value override it.  I guess we need to have comment below so we know we process it correctly: result then comment in comment column.|MCU/ML^^L|0.49-4.67|AA|||F\r\n" +
                        "ZPH|1|030000|F83101|1999999999|";

                    // Clearing patients with this last name matters twice over, because two
                    // patients with the same last name are created in this test.
                    DBHelpers.RemovePatient(Helpers.LastName);

                    Guid personGuid = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R01_LabResultsError");
                    Guid encGuid = DBHelpers.AddEncounter(agentInfo, personGuid);
                    // The cross-reference links the first patient's encounter to the external
                    // value Orch_Enc that appears in the message's PV1 segment.
                    DBHelpers.AddEncounterXref( agentInfo, encGuid, "Orch_Enc" );

                    // This first patient number is overwritten below and never placed in the
                    // message; only the second patient's number is used.
                    var patNum = DBHelpers.FindPersonNumber(personGuid);

                    Person p = agentInfo.ActivePerson as Person;

                    var encs = new EncounterCollection(agentInfo, p.ChartCollection[0], encGuid);
                    Encounter currentEnc = encs[0];

                    // The lab order belongs to the first patient, so the order the message points
                    // at and the patient the message names disagree.
                    DBHelpers.AddLabOrder(agentInfo, personGuid, currentEnc);

                    message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

                    // A second patient with the same last name but a different first name supplies
                    // the PID number; this is what creates the patient/order mismatch.
                    Guid personGuid2 = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R01_LabResultsError2");
                    patNum = DBHelpers.FindPersonNumber(personGuid2);
                    message = message.Replace("<PatientNumber>", patNum);

                    // Provider_ID_Option is set to Ignore just before the run so that provider
                    // lookup cannot be the reason the message fails; the mismatch alone should
                    // send it to the holding tank.
                    agentInfo.Options["Provider_ID_Option"] = NGValue_Ignore;
                    RunAgent();

                    // Expected outcome: nothing imported, one message in the holding tank.
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);

                    Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
                }

        /// <summary>
                /// Clinic generated lab results
                /// </summary>
                [Test]
                public void Run_ORU_LabResults_OrderedElsewhereInd_Provider_Found()
                {
                    // This test and the next build the same message and set the same options; they
                    // differ only in Provider_ID_Option and in the Ordered Elsewhere value they
                    // expect.
                    dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

            // <Provider> fills PV1-7 and OBR-16, <Encounter_ID> fills PV1-19 and <OBR3> the first
            // part of OBR-3, the fields the options below read. No order is seeded before the run.
            message = "\r\n" +
                "MSH|^~\\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793\r\n" +
                "PID|1|27-83-23|<PatientNumber>||<LastName>^Run_ORU_LabResults||<DOB>|F||B|#2 SAMPLE WAY^^ANYTOWN^CA^90000^USA||5555550100|||||00034922351|000000000\r\n" +
                "PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^MARSH^DANIEL^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^HOLLOWAY^STEVEN^^^^MD^L|DSC||||7||N||S|<Encounter_ID>\r\n" +
                "PV2|California||fever|||||||||||||||||||||\r\n" +
                "ORC|NW|ORC2|ORC3||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
                "OBR|1|OBR2|<OBR3>^LAB|L^LEAD^L|||200401030654|||||||200401030741||<Provider>||||||200401051202||S|F||^^^ROUTINE\r\n" +
                "OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|AA|||F\r\n" +
                "OBX|1|ST|HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F\r\n";

                    message = message.Replace("<Provider>", HL7MessageLibrary.Provider);
                    // The encounter id is prefixed with the machine name so that runs on different
                    // machines do not share an encounter.
                    string fullEnc = Environment.MachineName + "_ORU_LabResults_OrderedElsewhereInd_Provider_Found";
                    // Keeps at most the last 80 characters: a 95-character string gives
                    // Substring(15), leaving characters 15 to 94, while a 60-character string
                    // gives Substring(0) and stays whole.
                    message = message.Replace("<Encounter_ID>", fullEnc.Substring(fullEnc.Length >= 80 ? fullEnc.Length - 80 : 0));
                    // A per-test OBR-3 value keeps this order separate from the one created by the
                    // Provider_Not_Found test, since OBR filler numbers are used as external order
                    // numbers below.
                    message = message.Replace("<OBR3>", "OBR3_POrderedElsewhereInd_Provider_Found");

                    // The suffix separates this test's patient from the other tests' patients; it
                    // is then cut to its last 13 characters, so a 20-character name becomes
                    // Substring(7) and one of 13 or fewer characters is kept as is.
                    string tempLastName = Helpers.LastName + "ProvFound";
                    tempLastName = tempLastName.Substring(tempLastName.Length >= 13 ? tempLastName.Length - 13 : 0);
                    // Removal uses the shortened name, the same one AddPatient receives, so
                    // leftovers from an earlier run of this test are the ones deleted.
                    DBHelpers.RemovePatient(tempLastName);
                    Guid myPat = DBHelpers.AddPatient(agentInfo, tempLastName, "Run_ORU_LabResults_OrderedElsewhereInd_Provider_Found");
                    var myPatNum = DBHelpers.FindPersonNumber(myPat);
                    message = message.Replace("<PatientNumber>", myPatNum);
                    

                    // Order numbers are taken only from OBR-3 as an external order number; the
                    // other three placer and filler fields are ignored, and with
                    // Auto_Generate_Lab_Order on the agent creates the order itself.
                    agentInfo.Options["Do_Process_DSP"] = NGValue_Yes;
                    agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
                    agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber; 
                    agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
                    agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;     
                    agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
                    agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
                    agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
                    // External provider id lookup is what lets the <Provider> value in PV1-7 and
                    // OBR-16 resolve to a known provider in this test.
                    agentInfo.Options["Provider_ID_Option"] = NGValue_External_Provider_ID;
                    // WhenOrderingProviderNotFound makes the Ordered Elsewhere flag depend on
                    // whether the ordering provider lookup succeeds, which is the branch the two
                    // tests split on.
                    agentInfo.Options["Set_Ordered_Elsewhere_Ind"] = new NGValue("WhenOrderingProviderNotFound");
                    agentInfo.Options["Keep_Old_Code_Desc_Processing"] = NGValue_No;
                    agentInfo.Options["Order_Completed_Value"] = new NGValue("CM");

                    // The same ArrayList is wrapped in two separate NGValue objects, so both
                    // notification and ordering provider come from PV1-7 and OBR-16.
                    ArrayList al = new ArrayList();
                    al.Add("PV1-7");
                    al.Add("OBR-16");
                    agentInfo.Options["Provider_To_Notify_Fields"] = new NGValue(al);
                    agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(al);

                    // Workflow updates are turned off and a holding-tank notify user is set, so
                    // the run writes the order without workflow side effects.
                    agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
                    agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
                    agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
                    agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
                    agentInfo.Options["RosettaHoldingTankUserToNotify"] = NGValue_13;

                    // Runs only after every placeholder is replaced and every option is set, so
                    // the agent sees the final message and configuration.
                    RunAgent();

                    // Counts this patient's orders whose Ordered Elsewhere indicator is N; at
                    // least one means the provider was found and the order was not flagged.
                    decimal orderCount = DBHelpers.VerifyOrderedElsewhereIndicator(myPat.ToString(), "N");
                    Assert.IsTrue(orderCount > 0);  
                    
            // The message must be imported, not held, for the indicator check above to be
            // meaningful.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                }

        /// <summary>
                /// Clinic generated lab results
                /// </summary>
                [Test]
                public void Run_ORU_LabResults_OrderedElsewhereInd_Provider_Not_Found()
                {
                    // Mirrors the Provider_Found test; compare the two when changing either so
                    // their shared setup stays in step.
                    dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

                    agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);

                    // Same message text as the Provider_Found test, with <Provider> standing for
                    // the same HL7MessageLibrary.Provider value.
                    message = "\r\n" +
                        "MSH|^~\\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793\r\n" +
                        "PID|1|27-83-23|<PatientNumber>||<LastName>^Run_ORU_LabResults||<DOB>|F||B|#2 SAMPLE WAY^^ANYTOWN^CA^90000^USA||5555550100|||||00034922351|000000000\r\n" +
                        "PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^MARSH^DANIEL^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^HOLLOWAY^STEVEN^^^^MD^L|DSC||||7||N||S|<Encounter_ID>\r\n" +
                        "PV2|California||fever|||||||||||||||||||||\r\n" +
                        "ORC|NW|ORC2|ORC3||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo\r\n" +
                        "OBR|1|OBR2|<OBR3>^LAB|L^LEAD^L|||200401030654|||||||200401030741||<Provider>||||||200401051202||S|F||^^^ROUTINE\r\n" +
                        "OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|AA|||F\r\n" +
                        "OBX|1|ST|HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F\r\n";

                    message = message.Replace("<Provider>", HL7MessageLibrary.Provider);
                    string fullEnc = Environment.MachineName + "_Run_ORU_LabResults_OrderedElsewhereInd_Provider_Not_Found";
                    // Same rule of keeping the last 80 characters; a suffix this long can push the
                    // string past 80, in which case the start of the machine name is cut off.
                    message = message.Replace("<Encounter_ID>", fullEnc.Substring(fullEnc.Length >= 80 ? fullEnc.Length - 80 : 0));
                    message = message.Replace("<OBR3>", "OBR3_POrderedElsewhereInd_Provider_Not_Found");

                    // ProvNotFound makes the name differ from the Provider_Found test; after
                    // trimming to 13 characters, both names must still differ for the
                    // RemovePatient calls not to delete each other's patient.
                    string tempLastName = Helpers.LastName + "ProvNotFound";
                    tempLastName = tempLastName.Substring(tempLastName.Length >= 13 ? tempLastName.Length - 13 : 0);
                    DBHelpers.RemovePatient(tempLastName);
                    Guid myPat = DBHelpers.AddPatient(agentInfo, tempLastName, "Run_ORU_LabResults_OrderedElsewhereInd_Provider_Not_Found");
                    var myPatNum = DBHelpers.FindPersonNumber(myPat);
                    message = message.Replace("<PatientNumber>", myPatNum);
                    

                    agentInfo.Options["Do_Process_DSP"] = NGValue_Yes;
                    agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
                    agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber; 
                    agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
                    agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;     
                    agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
                    agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
                    agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
                    // The only option that differs from the Provider_Found test: lookup by
                    // national provider id is expected not to match the <Provider> value, so the
                    // ordering provider counts as not found.
                    agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
                    // With the provider not found, WhenOrderingProviderNotFound should set the
                    // Ordered Elsewhere indicator on the generated order.
                    agentInfo.Options["Set_Ordered_Elsewhere_Ind"] = new NGValue("WhenOrderingProviderNotFound");
                    agentInfo.Options["Keep_Old_Code_Desc_Processing"] = NGValue_No;
                    agentInfo.Options["Order_Completed_Value"] = new NGValue("CM");

                    // Provider fields match the Provider_Found test so that only the lookup option
                    // changes between them.
                    ArrayList al = new ArrayList();
                    al.Add("PV1-7");
                    al.Add("OBR-16");
                    agentInfo.Options["Provider_To_Notify_Fields"] = new NGValue(al);
                    agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(al);

                    agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
                    agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
                    agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
                    agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
                    agentInfo.Options["RosettaHoldingTankUserToNotify"] = NGValue_13;

                    // A failed provider lookup must not stop the import here, since
                    // invalid-location holding is off and the message is expected to succeed.
                    RunAgent();

                    // Same check as the Provider_Found test but for Y: at least one of this
                    // patient's orders must carry the Ordered Elsewhere flag.
                    decimal orderCount = DBHelpers.VerifyOrderedElsewhereIndicator(myPat.ToString(), "Y");
                    Assert.IsTrue(orderCount > 0);  
                    
                    // A successful import with nothing held shows that a missing ordering provider
                    // changes only the flag, not the outcome of the message.
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                    Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
                }
    }
}
