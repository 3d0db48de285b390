/*
 * NUnit tests that send HL7 ORU lab-result messages through the lab import agent and check what it
 * did. Each test picks the DTL name and an existing agent configuration, fills a message template
 * with per-test values, sets agent options, and prepares patient, cross-reference and order rows
 * through DBHelpers before calling RunAgent. The fields dtl, agentInfo and message belong to the
 * shared partial class, so each test assigns all three before its RunAgent call, which takes no
 * arguments. Results are judged by the agent's success and holding-tank counts, its activity log,
 * and values read back from the database.
 */
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using System;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Sends one large result message twice and expects neither run to hold it. The message has
        /// notes at message, patient, order, OBR and OBX level, a blank OBX, repeated OBR reasons
        /// and a block of DSP display lines. It also checks the ordering provider written to the
        /// generated lab order.
        /// </summary>
        [Test]
        public void Run_UnitedHealth_LabResults()
        {
            // Names the DTL used to map the incoming HL7 into lab import data; every test in this
            // file uses the same one.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Loads a stored agent setup by its configuration name. The option assignments below
            // overwrite individual settings on this instance for this test only.
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent("UnitTests_HL7_UnitedHealthLabImport");
            
            // Placeholders left in angle brackets are substituted before the run. The blank
            // segment OBX|0 and the DSP lines are there for the Store_Blank_Obx and Do_Process_DSP
            // options set to Yes below.
            message = @"
MSH|^~&\|Labx|Lab|Host System name|Lab|19981106163906||ORU^R02|176|P|2.5|A.2|
NTE|1|TX|Message level comment
PID|1|<PatientNumber>|UnitTestLC_<LastName>|522689344|<LastName>^UnitedHealthLabResults||<DOB>|F||OTH|305 N. IOWA^Gunnison^CO^81230||||||||999999999
PV1||OUT|MainOffice||||AttDocId|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F|||||||||||||||||||||||||||||||||||20070507|||||||
NTE|1|TX|Patient level comment
NTE|2|TX|Second patient level comment
ORC|NW|||
NTE|1|TX|Order (ORC) level comment
OBR|1|IgnoreMe|9320|LEAD^Lead Screen^Lab|R||19981105083425||75^ML|Coll^Other|N|||199811050834|BL^None^Blood|UHS_PRR^Provider^One||||||199811050857|||F||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
OBX|0|ST|BL^Blank^SN
OBR|1|IgnoreMe|9320|^UA^|R||19981105083425||75^ML|Coll^Other|N||Clinical Info goes here|199811050834|BL^None^Blood|UHS_PRR^Provider^One||||||199811050857|||F||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
NTE|1||Urine culture set up 11-5-98 0900 AR.
OBX|1|ST|Leuk^Leuk||Trace||Negative/Trace||||F
OBX|2|ST|Blood^Blood||Negative||Negative/Trace||||F
OBX|3|ST|Nitrates^Nitrates||Negative||Negative||||F
OBX|4|ST|Urobili^Urobili||0.2|E|0.10-1.00||||F
OBX|5|ST|Prot/Dip^Prot/Dip||100||Negative/Trace||||F
OBX|6|ST|Urine/PH^Urine/PH||5.5||5.0-8.0||||F
OBX|7|ST|SG^SG||1.025||1.005-1.030||||F
NTE|1|TX|First comment for the seventh OBX of the first OBR (SG)
NTE|1|TX|Second comment for the seventh OBX of the first OBR (SG)
OBX|8|ST|Acet/Dip^Acet/Dip||Negative||Negative/Trace||||F
OBX|9|ST|Bili/Dip^Bili/Dip||Negative||Negative||||F
OBX|10|ST|Gluc/Dip^Gluc/Dip||Negative||Negative||||F
OBX|11|ST|U.Cryst^U. Cryst||None Seen||None Seen;||||F
OBX|12|ST|Casts^Casts||None Seen||None Seen||||F
OBX|13|ST|Bact^Bact||4+||None Seen||||F
OBX|14|ST|AmorU^Amor U||None Seen||None Seen||||F
OBX|15|ST|Epis^Epis||0 -2||None Seen;||||F
OBX|16|ST|RBCs^RBCs||None Seen||None Seen||||F
OBX|17|ST|WBCs^WBCs||25-50||None Seen||||F
OBR|2||9320|230^GLUCOSE^LAB|||200106150828||||G|||200106152329||B345^FAMILY PRACTICE||||||200106170632|||P|||||||||||||||||
NTE|1|TX|First comment for the second OBR (glucose)
NTE|1|TX|Second comment for the second OBR (glucose)
OBX|1|ST|GLU^GLUCOSE^LAB||97|MG/DL|65-110|||F|||||
NTE|1|TX|Comment for the first OBX of the second OBR (last segment in the message)
DSP|||Pat: <LastName>,Run_ORU_R02_LabResults E (0C936-777777) Age/Sex: 23  F  Loc: 
DSP|||
DSP|||T40695  COLL: 03/19/02 09:10  REC: 03/19/02 13:01  PHYS: BRENNER,THOMAS R.     
DSP|||CBC                                                                    
DSP||| CBC                                                                       
DSP|||   RBC                      4.42            (4.2-5.5)     M/UL          
DSP|||   HGB                      12.5            (12.0-16.0)   G/DL          
DSP|||   HCT                      38.3            (36-46)       %             
DSP|||   MCV                      87              (82-101)      FL            
DSP|||   MCH                      28              (27-34)       PG            
DSP|||   MCHC                     33              (32-36)       G/DL          
DSP|||   RDW                      11.8            (11.5-14.5)   %             
DSP|||   PLATELET COUNT           254             (150-400)     K/CMM         
DSP|||   WBC                      8.1             (4.0-10.0)    K/UL          
DSP|||   LYMPH                    32              (20-40)       %             
DSP|||   MONO                     8               (2-10)        %             
DSP|||   NEU                      59              (50-75)       %             
DSP|||   EOS                      1               (1-6)         %             
DSP|||   BASO                     0               (0-1)         %             
DSP||| RPR                                                                       
DSP|||   RPR                      NONREACTIVE     (NR)                        
DSP||| RUBELLA IGG AB                                                            
DSP|||   RUBELLA IGG AB           30                            IU/ML         
DSP|||                          ANTIBODY LEVELS LESS THAN 10 IU/ML ARE PRESUMED  
DSP|||                          NON-IMMUNE.                                    
DSP|||                          RESULTS BETWEEN 10 IU/ML AND 15 IU/ML ARE        
DSP|||                          EQUIVOCAL AND RETESTING IS RECOMMENDED.        
DSP|||                          RESULTS OF 15 IU/ML OR GREATER INDICATE ACUTE OR 
DSP|||                          PAST INFECTION OR VACCINATION AND ARE PRESUMED 
DSP|||                          IMMUNE.                                        
DSP||| GLUCOSE                                                                   
DSP|||   GLUCOSE                  82              (70-110)      MG/DL         
DSP||| HEP B SURFACE ATGN.         PENDING                                       
";
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            ((InstanceMgr)agentInfo).Options["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Order_Creator_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Update_Workflow_Group"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Backup_User_To_Notify"] = NGValue_Int_3;
            ((InstanceMgr)agentInfo).Options["Do_Process_DSP"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            ((InstanceMgr)agentInfo).Options["Store_Blank_Obx"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;

            // Removes any patient left with this last name by an earlier run, so the patient added
            // next is the one the message refers to.
            DBHelpers.RemovePatient(Helpers.LastName);

            // The second argument fills the first-name part of the patient. It matches the PID-5
            // text after the caret in the template.
            Guid person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "UnitedHealthLabResults");
            // Reads the person number assigned to the new patient so it can be written into PID-2
            // of the message.
            string pat_nbr = DBHelpers.FindPersonNumber(person_id);

            // The cross-reference value follows the same pattern as PID-3 in the template,
            // UnitTestLC_<LastName>. This gives the agent an external id to match the patient on.
            DBHelpers.AddPersonXref(agentInfo, person_id, "UnitTestLC_" + Helpers.LastName);
            // Only <PatientNumber> is replaced in this method. <LastName> and <DOB> are still in
            // the text when RunAgent is called.
            message = message.Replace("<PatientNumber>", pat_nbr);

            RunAgent();
            // A holding-tank count of zero means the agent matched the patient and provider and
            // did not park the message.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            //UH messages has multiple reason codes separated by ~ and values are not separated 
            //No test case to validate that. Just a basic test
            SmartDataTable order = DBHelpers.FindLabOrderByPersonId(person_id.ToString());
            // Takes the first order row found for the person and compares its ordering provider to
            // a fixed id. The comparison ignores case because .NET's Guid.ToString gives
            // lower-case text, while the literal is upper-case.
            Assert.That(order[0]["ordering_provider"].ToString().Equals("61652E7B-7C2F-4871-A7FE-3172D0164108", StringComparison.CurrentCultureIgnoreCase));

            // Run agent again to make the second message is processed and not moved to the hold tank
            RunAgent();
            // The second pass must also avoid the holding tank even though the order from the
            // first pass now exists.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // The expected 2 counts successes over the two RunAgent calls above, both given the
            // same message text.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
        }
        /// <summary>
        /// Negative case: the patient exists but has no cross-reference. The message is expected to
        /// go to the holding tank with no success.
        /// </summary>
        [Test]
        public void Run_ORU_LabResults()
        {
            // Uses the shared lab-import agent configuration named by the class constant rather
            // than a vendor-specific one.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            // This template is reused unchanged by the multiple-xref test below. Only the values
            // substituted for <Encounter_ID> and <OBR3> differ between the two.
            message = @"
MSH|^~\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793
PID|1|27-83-23|<PatientNumber>||<LastName>^Run_ORU_LabResults||<DOB>|F||B|#2 MAPLEGROVE WAY^^SOQUEL^CA^95073^USA||5550100101|||||00034922351|457366094
PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^GRAYSON^PAUL^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^HARLOW^DAVID^^^^MD^L|DSC||||7||N||S|<Encounter_ID>
PV2|California||fever|||||||||||||||||||||
ORC|NW|ORC2|ORC3||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo
OBR|1|OBR2|<OBR3>^LAB|L^LEAD^L|||200401030654|||||||200401030741||<Provider>||||||200401051202||S|F||^^^ROUTINE
OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
OBX|1|ST|HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
";
            // The encounter id combines the machine name and test name so that runs on different
            // machines do not collide.
            string encounter_id = Environment.MachineName + "_Run_ORU_LabResults";
            // Keeps at most the last 80 characters. For example, a 95-character id becomes
            // Substring(15), and a 40-character id stays whole through Substring(0).
            message = message.Replace("<Encounter_ID>", encounter_id.Substring(encounter_id.Length >= 80 ? encounter_id.Length - 80 : 0));
            // Uses a different OBR-3 number than the multiple-xref test, which uses plain OBR3. An
            // order cross-reference created there therefore does not apply here.
            message = message.Replace("<OBR3>", "OBR3_ORU_LabRes");

            // Builds a last name from the helper's name plus a suffix, to be trimmed to a fixed
            // width.
            string lname13 = Helpers.LastName + "ORU_LabRes";//Run_ORU_LabRes is the name used in the test
            // Keeps the last 13 characters. A 20-character name becomes Substring(7). A name of 13
            // or fewer characters is kept whole.
            lname13 = lname13.Substring(lname13.Length >= 13 ? lname13.Length - 13 : 0);
            // Clears any patient with the trimmed name from earlier runs before re-adding it.
            DBHelpers.RemovePatient(lname13);

            //WITHOUT XREF record nothing should happen except message move to holding tank
            DBHelpers.AddPatient(agentInfo, lname13, "Run_ORU_LabResults");

            // No AddPersonXref call and no <PatientNumber> substitution are made here. The run
            // therefore has only the bare patient row to work from.
            RunAgent();
            // Zero successes plus one held message confirm the message was parked rather than
            // imported.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }
        /// <summary>
        /// Runs the same message twice around the creation of an order cross-reference. The first
        /// run must succeed with no xref, and the second must be held once an xref points at an
        /// unrelated order.
        /// </summary>
        [Test]
        public void Run_ORU_LabResults_multiple_xref()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
            // Deletes any lab order cross-reference for OBR3 under this external system, so the
            // first run really starts without one.
            DBHelpers.deleteLabOrderXref(agentInfo, "OBR3", agentInfo.ExternalSystemID);
            ((InstanceMgr)agentInfo).Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            ((InstanceMgr)agentInfo).Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
            // Same template as the previous test. Here <PatientNumber> is filled in, so the
            // patient can be found.
            message = @"
MSH|^~\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793
PID|1|27-83-23|<PatientNumber>||<LastName>^Run_ORU_LabResults||<DOB>|F||B|#2 MAPLEGROVE WAY^^SOQUEL^CA^95073^USA||5550100101|||||00034922351|457366094
PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^GRAYSON^PAUL^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^HARLOW^DAVID^^^^MD^L|DSC||||7||N||S|<Encounter_ID>
PV2|California||fever|||||||||||||||||||||
ORC|NW|ORC2|ORC3||F||^^^^^R||200706261157|159^D^Penny||C706AC9B-07A5-4436-9BD0-99AC04AF5CE2^Scooby^Doo
OBR|1|OBR2|<OBR3>^LAB|L^LEAD^L|||200401030654|||||||200401030741||<Provider>||||||200401051202||S|F||^^^ROUTINE
OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
OBX|1|ST|HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
";
            // Same 80-character trimming as the previous test, but with this test's name. The
            // encounter id stays distinct from the other test's.
            string encounter_id = Environment.MachineName + "_Run_ORU_LabResults_multiple_xref";
            message = message.Replace("<Encounter_ID>", encounter_id.Substring(encounter_id.Length >= 80 ? encounter_id.Length - 80 : 0));
            // Makes OBR-3 read OBR3^LAB. This matches the order number used by the xref delete
            // above and the xref add below.
            message = message.Replace("<OBR3>", "OBR3");

            // Different suffix from the previous test, so the two tests work on separate patients
            // after trimming to 13 characters.
            string lname13 = Helpers.LastName + "ORU_MultXref";
            // Same last-13-characters trim as in Run_ORU_LabResults.
            lname13 = lname13.Substring(lname13.Length >= 13 ? lname13.Length - 13 : 0);

            // Starts from a clean patient row for this trimmed name.
            DBHelpers.RemovePatient(lname13);

            // The returned person id is needed both for the person number lookup and for nothing
            // else in this test.
            Guid person_id = DBHelpers.AddPatient(agentInfo, lname13, "Run_ORU_LabResults_multiple_xref");
            string pat_nbr = DBHelpers.FindPersonNumber(person_id);
            message = message.Replace("<PatientNumber>", pat_nbr);//replaced getting the original pat num from db

            //No lab order xrefs record exists. Agent should create a new record and process
            RunAgent();
            // With no xref present and patient number matching, the first pass must import the
            // message once.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // Maps order number OBR3 to a fixed order id that the first run did not create.
            DBHelpers.addLabOrderXref(agentInfo, "OBR3", agentInfo.ExternalSystemID, "401AEACA-98D8-40C8-B041-056EFAC17C39");

            //lab order xref record exists and it should not be associated with any orders
            RunAgent();
            // The activity log must show that order-number validation ran on this second pass. The
            // serialized activity text is searched for the call marker.
            Assert.That(agentInfo.Activity.Serialize().Contains("LabOrderValidator.ValidateOrderNumber() called"));
            // The xref pointing at a different order makes the message go to the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
        /// Imports a culture result whose OBR and OBX segments carry long runs of NTE notes, and
        /// expects nothing held. PID-2 and PID-3 both take the &lt;PatientNumber&gt; placeholder,
        /// and the message ends with a Z segment.
        /// </summary>
        [Test]
        public void Run_LabCorp_LabResults()
        {
            // Same DTL as the other tests; only the agent configuration name differs.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Loads the vendor-specific configuration shared with the two tests below.
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");
            // The second OBR's NTE lines form a susceptibility table. They are passed through as
            // notes attached to the OBX they follow.
            message = @"
MSH|^~\&|LAB|TEST|Axolotl|Elysium|20070802160325.294-0700||ORU|1186095805294|P|2.3|19815793
PID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabCorp_LabResults||<DOB>|F||B|#2 MAPLEGROVE WAY^^SOQUEL^CA^95073^USA||5550100101|||||999999999|999999999
PV1|5793|I||R|||<Provider>|DC108386-3C3A-4D2A-8522-B4B68411A987^GRAYSON^PAUL^B^^^MD^L|D0E224BD-2D03-41AD-A008-DB7340192B8F^HARLOW^DAVID^^^^MD^L|DSC||||7||N||S|34922351
PV2|California||fever|||||||||||||||||||||
OBR|1|^LAB||008649^Aerobic Bacterial Culture^L^^^LN|||200605080800|||||||200605080000||||CENTRAL_EDI||CENTRAL_EDI||200605081316||CB|F
NTE|2|L|Performed At: CB, LabCorp Dublin
NTE|3|L|6370 Wilcox Road, Dublin, OH, 430161296
NTE|4|L|Ward, Ellis, MD, Phone: 5550100102
OBX|1|ST|008649^Aerobic Bacterial Culture^L||See Below|||||N|F|||200605081132|1^DA^LabCorp Dallas^7777 Forest Lane Suite 350C^^Dallas TX 7
OBR|2|^LAB|12844522010^LAB|997874^ABC^L^LN_Code^^ln|||200605080800||||G|||200605080000||||CENTRAL_EDI||CENTRAL_EDI||200605081316|||F|997874|||008649
NTE|2|L|Performed At: CB, LabCorp Dublin
NTE|3|L|6370 Wilcox Road, Dublin, OH, 430161296
NTE|4|L|Ward, Ellis, MD, Phone: 5550100102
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
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = new NGValue("LabCorp");
            ((InstanceMgr)agentInfo).Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Order_Creator_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Workflow_Group"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Backup_User_To_Notify"] = NGValue_13;
            // Clears earlier patients with this last name before the new one is added.
            DBHelpers.RemovePatient(Helpers.LastName);

            // Adds the patient whose name fills PID-5; the returned id is used for the xref.
            Guid person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabCorp_LabResults");
            // Records the fixed cross-reference value UnitTestLC for the new person. The next two
            // tests use the same value.
            DBHelpers.AddPersonXref(agentInfo, person_id, "UnitTestLC");

            // <PatientNumber> is not replaced in this test, so the placeholder text is what the
            // agent sees in PID-2 and PID-3.
            RunAgent();
            // Only the holding tank is checked; success count and stored values are not asserted
            // here.
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Checks that the reason text in OBR-31 is stored as the lab result's reason code, and
        /// only in shortened form.
        /// </summary>
        [Test]
        public void Run_LabResults_ReasonCodeNotEmpty()
        {
            // Same DTL as every test here.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Reuses the configuration from the previous test. Its options are set again below, so
            // the outcome does not rely on what the previous test assigned.
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            // OBR-31 holds Randomtext over ten characters; the assertion at the end reads back
            // what was stored from it.
            message = @"
MSH|^~\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2
PID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_ReasonCodeNotEmpty||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N
PV1||OUT|MainOffice||||AttDocId|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F||||||||||Orch_Enc|||||||||||||||||||||||||20070507|||||||
ORC|RE||<ProviderFirstName>^|<ProviderFirstName>^|||||201106131038|USERX^^^^^^^||Intrf_UnitTests_LabCorp
OBR|||<ProviderFirstName>^|2068^PT COAG & INR^^^^|||20120301|||Intrf_UnitTests_LabCorp|N|||20120228||||||||20120302|||||||||Randomtext over ten characters|
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.
";
            // Fills the ORC-3, ORC-4 and OBR-3 placeholders with the same value.
            message = message.Replace("<ProviderFirstName>", "Interfaces");
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = new NGValue("LabCorp");
            ((InstanceMgr)agentInfo).Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Order_Creator_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Workflow_Group"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Backup_User_To_Notify"] = NGValue_13;
            // Removes the previous patient so the lookup by person id below refers to the one
            // created next.
            DBHelpers.RemovePatient(Helpers.LastName);

            // The returned id is used for the reason-code lookup at the end.
            Guid person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_ReasonCodeNotEmpty");
            // Uses the same UnitTestLC cross-reference value as the previous test.
            DBHelpers.AddPersonXref(agentInfo, person_id, "UnitTestLC");
            // One pass is enough; nothing in this test depends on a repeated run.
            RunAgent();
            // The import must succeed before the stored reason code means anything.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
            // Nothing may be parked in the holding tank.
            Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // The stored code must equal exactly Randomtext. That is the first ten characters of
            // the field, and here also its first word, so the remaining text is not kept.
            Assert.That(DBHelpers.getLabResultReasonCode(person_id) == "Randomtext");
        }

        /// <summary>
        /// Checks the OBR-28 list of result copy recipients, which has four repetitions separated
        /// by tildes. Two of them carry only a blank last or first name.
        /// </summary>
        [Test]
        public void Run_LabResults_MultipleNotifyProviders()
        {
            // Same DTL as every test here.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
            // Same configuration as the two previous tests.
            agentInfo = (InstanceMgr)Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            // OBR-28 is the field that ends the OBR segment. Its last repetition carries the last
            // name used in the count below.
            message = @"
MSH|^~\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2
PID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_MultipleNotifyProvider||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N
PV1||OUT|MainOffice||||AttDocId|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F||||||||||Orch_Enc|||||||||||||||||||||||||20070507|||||||
ORC|RE||<ProviderFirstName>^|<ProviderFirstName>^|||||201106131038|USERX^^^^^^^||Intrf_UnitTests_LabCorp
OBR|||<ProviderFirstName>^|2068^PT COAG & INR^^^^|||20120301|||Intrf_UnitTests_LabCorp|N|||20120228||||||||20120302||||||^BlankProviderLast~^^BlankProviderFirst~Intrf_UnitTests_LabCorp~UnitTestNotifyProvider2
OBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F
OBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F
NTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.
";
            // Fills the ORC and OBR order-number placeholders with the same value.
            message = message.Replace("<ProviderFirstName>", "Interfaces");
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["External_System_Name"] = new NGValue("LabCorp");
            ((InstanceMgr)agentInfo).Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Order_Creator_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Update_Workflow_Group"] = NGValue_No;
            ((InstanceMgr)agentInfo).Options["Backup_User_To_Notify"] = NGValue_13;

            // This must equal the last repetition in OBR-28 for the count assertion to find its
            // rows.
            string lastName = "UnitTestNotifyProvider2";
            // Deletes earlier notify rows for this last name, so the count after the run is not
            // inflated by previous runs.
            DBHelpers.deleteProvidersToNotify(agentInfo.ExternalSystemID, lastName);

            // Resets the patient with the helper's last name.
            DBHelpers.RemovePatient(Helpers.LastName);
            // The person id is only used for the cross-reference here.
            Guid person_id = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_MultipleNotifyProvider");
            // Same fixed cross-reference value as the other vendor tests.
            DBHelpers.AddPersonXref(agentInfo, person_id, "UnitTestLC");

            // The cleanup in finally runs even when an assertion fails. A failed run cannot leave
            // notify rows behind for other tests.
            try
            {
                // Processes the message once.
                RunAgent();
                // The import must count one success before the notify rows are checked.
                Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
                // Nothing may be held.
                Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);

                // Expects exactly two notify rows for this last name under the agent's external
                // system.
                Assert.That(DBHelpers.getNumberofProvidersToNotify(agentInfo.ExternalSystemID, lastName) == 2);
            }
            finally
            {
                //Cleanup to allow other tests work
                DBHelpers.deleteProvidersToNotify(agentInfo.ExternalSystemID, lastName);
            }
        }
    }
}
