/*
 * Two NUnit tests that run the HL7 lab import agent end to end on the same ORU^R02 message. The
 * message has one patient, several OBR orders with OBX results, NTE comments at each level, a
 * block of DSP display lines and two Z segments. Each test loads an existing agent, removes and
 * re-adds a test patient, and substitutes that patient's person number for the <PatientNumber>
 * placeholder. It then sets agent options, calls RunAgent and checks metrics, the activity log or
 * stored rows. The first test reads the practice id from a message field and expects a successful,
 * signed-off import; the second uses cross-reference practice lookup and expects the message in
 * the holding tank. Both write the inherited fields dtl, agentInfo and message, so each test
 * assigns all three before RunAgent.
 */
using System;
using System.Collections;
using System.Linq;
using System.Text;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.LabResultsEntry;
using GalraNo.Data;

namespace GalraNo.Interfaces.UnitTests
{
	public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		#region Hl7 Import Agent

		#region data access

		/// <summary>
		/// Imports the message with the practice id read from PID-18, whose value in this message
		/// is 0001. It expects one successful import with no holding-tank entries and a signed-off
		/// order row for a fixed ordering-provider GUID. It also expects an activity-log entry
		/// saying the first OBR-16 provider, external id Prov1, could not be mapped.
		/// </summary>
		[Test]
		[Category("HostnameLengthSensitive")]
		public void Run_ORU_R02_LabResults()
		{
			// Shared field inherited from the base class, so it is set inside each test rather
			// than relying on an earlier test's value.
			dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
			// Loads the agent configuration registered under UNITTESTS_HL7_LABIMPORT_AGENT; the
			// options set below are added to this object before the run.
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
			// Verbatim string with one segment per line and a leading line break. Besides
			// <PatientNumber>, the text keeps <LastName> and <DOB> placeholders, which this method
			// does not replace. The first OBR carries three providers in OBR-16 and a blank OBX;
			// ORC-5 is CM and ORC-12 starts with an empty repetition.
			message =
		   @"
MSH|^~&\|Labx|Lab|Host System name|Lab|19981106163906||ORU^R02|176|P|2.5|A.2|
NTE|1|TX|Message level comment
PID|1||<PatientNumber>||<LastName>^Run_ORU_R02_LabResults||<DOB>|F||OTH|100 N. MAIN^Gunnison^CO^81230|||||||0001|522689344
NTE|1|TX|Patient level comment
NTE|2|TX|Second patient level comment
PV1||OUT|MainOffice||||AttDocId^Doctor^Attending^^Dr.|RefDocId|8765432123^Fenwick, MD^Harold^U|||||||||||||||||||||||||||||||||||20070507|||||||
PV2|California||fever|||||||||||||||||||||
NTE|1|TX|Patient visit level comment
ORC|NW||||CM|||||||~NoMatch^Provider^NotFound^M^Sufix^Title^Degree
NTE|1|TX|Order (ORC) level comment
OBR|1|IgnoreMe|9320|LEAD^^^LEAD^Lead Screen^Lab|R||20110219145539.1234-0600||75^ML|Coll^Other|N|||199811050834|BL^None^Blood|Prov1^ProviderOne^Bad~8765432123^ProviderTwo^Good~PH005M2N1G^Provider^Second^Good||||||199811050857|||F||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
NTE|1||Line One\.BR\New Line~Another New Line
OBX|0|ST|BL^Blank^SN
SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||
OBR|2|OBR2|OBR3^LAB|INR^^^5687^INR^LabCorp|||199811050834|||||||200401030741||123456789^UnitTests^Interfaces^Test||||||200401051202||S|F||^^^ROUTINE
OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|A|||F|||20091026155543
OBX|2|ST|HCT^^^HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
OBX|3|TX|20933^^^1790^CHOLESTEROL,TOTAL^||200|mg/dL|125-200||||F|||20101005123700|^^^TBR|
SPM|1|||||||||||||||||||||||||
OBR|3|IgnoreMe|9320|^UA^|R||19981105120000||75^ML|Coll^Other|N||Clinical Info goes here|199811050834|BL^None^Blood|Prov1^Provider^One||||||199811050857|||P||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
NTE|1||Urine culture set up 11-5-98 0900 AR.
OBX|1|ST|Leuk^^^123^Leuk||Trace||Negative/Trace|VS|||F
OBX|2|ST|Blood^Blood||Negative||Negative/Trace|MS|||F
OBX|3|ST|Nitrates^Nitrates||Negative||Negative|S|||F
OBX|4|ST|Urobili^Urobili||0.2|E|0.10-1.00|I|||F
OBX|5|ST|Prot/Dip^Prot/Dip||100||Negative/Trace|R|||F
OBX|6|ST|Urine/PH^Urine/PH||5.5||5.0-8.0|W|||F
OBX|7|ST|SG^SG||1.025||1.005-1.030|B|||F
NTE|1|TX|First comment for the seventh OBX of the first OBR (SG)
NTE|1|TX|Second comment for the seventh OBX of the first OBR (SG)
OBX|8|ST|Acet/Dip^Acet/Dip||Negative||Negative/Trace|B|||F
OBX|9|ST|Bili/Dip^Bili/Dip||Negative||Negative|U|||F
OBX|10|ST|Gluc/Dip^Gluc/Dip||Negative||Negative|<|||F
OBX|11|ST|U.Cryst^U. Cryst||None Seen||None Seen;|LL|||F
OBX|12|ST|Casts^Casts||None Seen||None Seen|L|||F
OBX|13|ST|Bact^Bact||4+||None Seen|>|||F
OBX|14|ST|AmorU^Amor U||None Seen||None Seen|HH|||F
OBX|15|ST|Epis^Epis||0 -2||None Seen;|HH|||F
OBX|16|ST|RBCs^RBCs||None Seen||None Seen|BOGUS|||F
OBX|17|ST|WBCs^WBCs||25-50||None Seen||||F
OBR|2||9320|230^GLUCOSE^LAB|||200106150828||||G|||200106152329||B345^FAMILY PRACTICE||||||200106170632|||F|||||||||||||||||
NTE|1|TX|First comment for the second OBR (glucose)
NTE|1|TX|Second comment for the second OBR (glucose)
OBX|1|ST|GLU^GLUCOSE^LAB||97|MG/DL|65-110|||F|||||
NTE|1|TX|Comment for the first OBX of the second OBR (last segment in the message)
DSP|||Pat: <LastName>,Run_ORU_R02_LabResults E (0C936-777777) Age/Sex: 23  F  Loc: 
DSP|||
DSP|||T40695  COLL: 03/19/02 09:10  REC: 03/19/02 13:01  PHYS: HOLLIS,GARETH R.     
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
ZDM|UnitTests|Labs|Y|123456789|y
ZPH|1|030000|F83101|1386637106|";
			// Rewrites the filler order number (OBR-3) of the second OBR to a test-specific value.
			// This matters because the filler number option below maps OBR-3 to the external order
			// number.
			message = message.Replace("OBR3^LAB", "OBR3_R02_LabResults^LAB");
			// Deletes any patient left over under the helper last name, so the AddPatient call
			// below creates the only candidate the import can match.
			DBHelpers.RemovePatient(Helpers.LastName);
			// Creates the patient the message should match and returns its id, which is later used
			// to query collection date and lab order rows.
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R02_LabResults", false);
			// The person number becomes PID-3, the identifier the import uses to find this
			// patient.
			var patientNumber = DBHelpers.FindPersonNumber(patientId);
			// Must run after the patient exists and before RunAgent, or PID-3 would still hold the
			// literal placeholder.
			message = message.Replace("<PatientNumber>", patientNumber);
			// Message tells the agent to take the practice from a location inside the message,
			// given by the next option.
			agentInfo.Options["Practice_Options"] = new NGValue("Message");
			// Path into the parsed message model; it resolves to the account number component of
			// PID-18, here 0001.
			agentInfo.Options["Practice_Id_Location"] = new NGValue("PATIENT_RESULT[0]/PATIENT/PID/PatientAccountNumber/ID");
			// Turns on handling of the DSP segments, which make up most of this message's tail.
			agentInfo.Options["Do_Process_DSP"] = NGValue_Yes;
			// Time zone for interpreting message timestamps; the first OBR's OBR-7 also carries an
			// explicit -0600 offset.
			agentInfo.Options["Time_Zone"] = NGValue_Pacific_Standard_Time;
			// Of the four order-number sources, only the OBR filler number is kept (as the
			// external order number); the others are ignored.
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_ExternalOrderNumber;
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			// Lets the import create a lab order when none matches, which the lab order query
			// below depends on.
			agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
			// Keeps OBX segments with no value, such as OBX|0|ST|BL^Blank^SN under the first OBR.
			agentInfo.Options["Store_Blank_Obx"] = NGValue_Yes;
			// With No, a message whose location cannot be resolved is not diverted to the holding
			// tank for that reason, consistent with the HoldingTankCount of 0 asserted below.
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// Provider ids are treated as national provider ids. The 10-digit 8765432123 in OBR-16
			// and PV1-9 fits that form, while Prov1 does not map, which the final assertion
			// checks.
			agentInfo.Options["Provider_ID_Option"] = NGValue_National_Provider_id;
			// Never: the ordered-elsewhere indicator is not set on imported orders.
			agentInfo.Options["Set_Ordered_Elsewhere_Ind"] = new NGValue("Never");
			agentInfo.Options["Keep_Old_Code_Desc_Processing"] = NGValue_No;
			// CM matches ORC-5 in the message, so that order status is treated as completed.
			agentInfo.Options["Order_Completed_Value"] = new NGValue("CM");
			// The same three fields (ORC-12, PV1-7, OBR-16) supply both the providers to notify
			// and the ordering providers. Together they hold the NoMatch provider, AttDocId and
			// the three OBR-16 entries.
			ArrayList prov_fields = new ArrayList(new string[3] { "ORC-12", "PV1-7", "OBR-16" });
			agentInfo.Options["Provider_To_Notify_Fields"] = new NGValue(prov_fields);
			agentInfo.Options["Ordering_Provider_Fields"] = new NGValue(prov_fields);
			// Allows updating the order template while leaving the order creator, ordering
			// provider and group workflow updates off.
			agentInfo.Options["Update_Order_Template"] = NGValue_Yes;
			agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
			agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
			agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
			// User to notify when a message goes to the holding tank.
			agentInfo.Options["RosettaHoldingTankUserToNotify"] = NGValue_13;
			// Processes message with agentInfo's options; all database and metric checks below
			// read its results.
			RunAgent();
			// Returns a positive value when the encounter date was taken from the collection time;
			// asserted below.
			decimal collection_date_as_encounter_date = DBHelpers.VerifyCollectionTimeAsEncounterDate(patientId.ToString());
			// Lab order rows stored for this patient by the run.
			SmartDataTable labNor = DBHelpers.GetLabNor(patientId);
			// Picks the first row with the given ordering provider GUID; First throws
			// InvalidOperationException if the import stored no such row, failing the test.
			SmartRow patientTest = labNor.AsEnumerable().Where(p => p["ordering_provider"].ToString() == "5e7c3282-b2ac-4bcb-ae6a-782a9e36f347").First();
			// Signed-Off status must come with both a sign-off person and a sign-off date, checked
			// on the next two lines.
			Assert.That(patientTest["ngn_status"].GetString() == "Signed-Off");
			Assert.That(!patientTest["sign_off_person"].IsDBNull);
			Assert.That(!patientTest["sign_off_date"].IsDBNull);
			Assert.IsTrue(collection_date_as_encounter_date > 0);
			// Exactly one successful message and none in the holding tank: the whole multi-OBR
			// message counts as a single success.
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			// Serialized activity log must contain this exact text, including the two spaces
			// between Bad and ProviderOne. The text reports that external id Prov1 was not found.
			// A change in spacing or wording in the log breaks this check.
			Assert.IsTrue(agentInfo.Activity.Serialize().Contains("Unable to add copyto provider Bad  ProviderOne with external id 'Prov1' to provider result notification list, internal provider Id not found."));
		}

		/// <summary>
		/// Same message and patient setup as the first test, but the practice comes from
		/// cross-reference, patient matching also uses other criteria, and every order number is
		/// ignored. Only the holding tank count is asserted.
		/// </summary>
		[Test]
		[Category("HostnameLengthSensitive")]
		public void Run_LabResults_MissingPractice()
		{
			// Reassigns the shared fields so values left by the first test do not carry over.
			dtl = "GalraNo.Interfaces.DTL.HL7LabImport";
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_LABIMPORT_AGENT);
			// Identical to the first test's message. No OBR-3 rewrite follows because all order
			// number options here are set to ignore.
			message =
		   @"
MSH|^~&\|Labx|Lab|Host System name|Lab|19981106163906||ORU^R02|176|P|2.5|A.2|
NTE|1|TX|Message level comment
PID|1||<PatientNumber>||<LastName>^Run_ORU_R02_LabResults||<DOB>|F||OTH|100 N. MAIN^Gunnison^CO^81230|||||||0001|522689344
NTE|1|TX|Patient level comment
NTE|2|TX|Second patient level comment
PV1||OUT|MainOffice||||AttDocId^Doctor^Attending^^Dr.|RefDocId|8765432123^Fenwick, MD^Harold^U|||||||||||||||||||||||||||||||||||20070507|||||||
PV2|California||fever|||||||||||||||||||||
NTE|1|TX|Patient visit level comment
ORC|NW||||CM|||||||~NoMatch^Provider^NotFound^M^Sufix^Title^Degree
NTE|1|TX|Order (ORC) level comment
OBR|1|IgnoreMe|9320|LEAD^^^LEAD^Lead Screen^Lab|R||20110219145539.1234-0600||75^ML|Coll^Other|N|||199811050834|BL^None^Blood|Prov1^ProviderOne^Bad~8765432123^ProviderTwo^Good~PH005M2N1G^Provider^Second^Good||||||199811050857|||F||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
NTE|1||Line One\.BR\New Line~Another New Line
OBX|0|ST|BL^Blank^SN
SPM|1|||||||||||||||||||||||CON^Contaminated^Lab||
OBR|2|OBR2|OBR3^LAB|INR^^^5687^INR^LabCorp|||199811050834|||||||200401030741||123456789^UnitTests^Interfaces^Test||||||200401051202||S|F||^^^ROUTINE
OBX|1|ST|TSH^TSH^L^3016-3^THYROTROPIN^LN||<0.03|MCU/ML^^L|0.49-4.67|A|||F|||20091026155543
OBX|2|ST|HCT^^^HCT^Hematocrit^L||<0.03|MCU/ML^^L|0.49-4.67|AA|||F
OBX|3|TX|20933^^^1790^CHOLESTEROL,TOTAL^||200|mg/dL|125-200||||F|||20101005123700|^^^TBR|
SPM|1|||||||||||||||||||||||||
OBR|3|IgnoreMe|9320|^UA^|R||19981105120000||75^ML|Coll^Other|N||Clinical Info goes here|199811050834|BL^None^Blood|Prov1^Provider^One||||||199811050857|||P||||||Reason1~Reason2^Reason3^Reason4^Reason5^Reason6|||^Doe&Ava|
NTE|1||Urine culture set up 11-5-98 0900 AR.
OBX|1|ST|Leuk^^^123^Leuk||Trace||Negative/Trace|VS|||F
OBX|2|ST|Blood^Blood||Negative||Negative/Trace|MS|||F
OBX|3|ST|Nitrates^Nitrates||Negative||Negative|S|||F
OBX|4|ST|Urobili^Urobili||0.2|E|0.10-1.00|I|||F
OBX|5|ST|Prot/Dip^Prot/Dip||100||Negative/Trace|R|||F
OBX|6|ST|Urine/PH^Urine/PH||5.5||5.0-8.0|W|||F
OBX|7|ST|SG^SG||1.025||1.005-1.030|B|||F
NTE|1|TX|First comment for the seventh OBX of the first OBR (SG)
NTE|1|TX|Second comment for the seventh OBX of the first OBR (SG)
OBX|8|ST|Acet/Dip^Acet/Dip||Negative||Negative/Trace|B|||F
OBX|9|ST|Bili/Dip^Bili/Dip||Negative||Negative|U|||F
OBX|10|ST|Gluc/Dip^Gluc/Dip||Negative||Negative|<|||F
OBX|11|ST|U.Cryst^U. Cryst||None Seen||None Seen;|LL|||F
OBX|12|ST|Casts^Casts||None Seen||None Seen|L|||F
OBX|13|ST|Bact^Bact||4+||None Seen|>|||F
OBX|14|ST|AmorU^Amor U||None Seen||None Seen|HH|||F
OBX|15|ST|Epis^Epis||0 -2||None Seen;|HH|||F
OBX|16|ST|RBCs^RBCs||None Seen||None Seen|BOGUS|||F
OBX|17|ST|WBCs^WBCs||25-50||None Seen||||F
OBR|2||9320|230^GLUCOSE^LAB|||200106150828||||G|||200106152329||B345^FAMILY PRACTICE||||||200106170632|||F|||||||||||||||||
NTE|1|TX|First comment for the second OBR (glucose)
NTE|1|TX|Second comment for the second OBR (glucose)
OBX|1|ST|GLU^GLUCOSE^LAB||97|MG/DL|65-110|||F|||||
NTE|1|TX|Comment for the first OBX of the second OBR (last segment in the message)
DSP|||Pat: <LastName>,Run_ORU_R02_LabResults E (0C936-777777) Age/Sex: 23  F  Loc: 
DSP|||
DSP|||T40695  COLL: 03/19/02 09:10  REC: 03/19/02 13:01  PHYS: HOLLIS,GARETH R.     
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
ZDM|UnitTests|Labs|Y|123456789|y
ZPH|1|030000|F83101|1386637106|";
			// Same patient reset as the first test: remove, add, then substitute the person number
			// into PID-3.
			DBHelpers.RemovePatient(Helpers.LastName);
			var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_R02_LabResults", false);
			var patientNumber = DBHelpers.FindPersonNumber(patientId);
			message = message.Replace("<PatientNumber>", patientNumber);
			// Enables extra patient match criteria in addition to PID-3.
			agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			agentInfo.Options["Do_Process_DSP"] = NGValue_Yes;
			// All four order-number options ignore their fields, unlike the first test, which kept
			// the OBR filler number.
			agentInfo.Options["Order_OBR_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Order_OBR_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Order_ORC_PlacerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Order_ORC_FillerOrderNumber_Option"] = NGValue_IgnoreOrderNumber;
			agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
			agentInfo.Options["Store_Blank_Obx"] = NGValue_Yes;
			agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			// Practice is resolved through cross-reference instead of a message location; no
			// Practice_Id_Location is set in this test.
			agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
			// Runs the import once; the outcome is read only from agentInfo metrics.
			RunAgent();
			// Expects exactly one message in the holding tank; the success count and stored rows
			// are not checked here.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
		}
		#endregion data access
		#endregion
	}
}
