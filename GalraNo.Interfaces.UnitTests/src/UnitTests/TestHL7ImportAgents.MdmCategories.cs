/*
 * NUnit tests that run the HL7 document import agent end to end and check how it files, rejects or
 * holds messages. Each test loads the existing unit-test agent into agentInfo and writes an HL7
 * message into the shared message field. It then seeds a matching patient and encounter through
 * DBHelpers, sets options on the agent's InstanceMgr, calls RunAgent and asserts on AgentMetrics
 * or database counts. The MDM tests change how the TXA-2 value is turned into a document category,
 * where unresolved messages go, and whether an RTF body imports. The ORU test sends two CCD
 * reference pointers in one message. The order matters: InitExistingAgent replaces agentInfo, so
 * options set before it would be lost, and the message, patient and options must be in place
 * before RunAgent.
 */
using System;
using System.Collections;
using System.IO;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Hie.DataModel;
using GalraNo.Interfaces.DocumentImport;
using GalraNo.Interfaces.Installation;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.UnitTest;
using System.Runtime.InteropServices;
using GalraNo.Hie.Common;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
	{
		#region Unit Test
			
		/// <summary>
		/// Checks that one ORU message with two RP (reference pointer) OBX segments, each pointing
		/// at a CDA file, does not import any document. The whole message is counted as one
		/// failure, not one result per OBX.
		/// </summary>
		[Test] 
		public void Run_Oru_CCD_RP_MultipleCCD()
		{
			// InitExistingAgent returns a fresh agent object, so every option assignment below
			// must come after this line.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

            // MSH-2 declares the standard encoding characters, so the doubled backslash in C# puts
            // a single backslash, the HL7 escape character, into the message. Both OBX-5 values
            // are relative paths under TestFiles, so the test depends on the working directory
            // holding that folder.
            message =
                "\r\n" +
                "MSH|^~\\&|PROGRIS||||200607051459||ORU^R01|576707|P|2.3\r\n" +
                "PID|1|13|127||<LastName>^Run_ORU_CCD_RP_Multiple^E||<DOB>|F|||120 Sample Ave^^Sampletown^NY^10940|||||||1236086|333445555|||||||||||N\r\n" +
                "PV1|1|||||||^SAMPLE MD^JANE||||||||N|||000000042598123123|||||||||||||||||N|||00|||||200606261607||||||1223334444\r\n" +
                "OBR|1||2|^Archive Dave|||200909250900|||||||||Intrf_UnitTests_1234||||||||123|F\r\n" +
                "OBX|1|RP|48769-4^Continuity of Care panel^LN||TestFiles\\57_Sample_C32version25.xml^^TEXT^x-hl7-cda-level-one\r\n" +
                "OBX|1|RP|48763-4^Continuity of Care panel^LN||TestFiles\\testCDA.xml^^TEXT^x-hl7-cda-level-one" ;


            // The last name and the given name "Run_ORU_CCD_RP_Multiple" match PID-5 in the
            // message above. This gives the agent a patient to find before it gets to the
            // document.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_ORU_CCD_RP_Multiple", false);
            // The try/finally removes the seeded patient even when an assertion throws, so a
            // failed run does not leave this patient in the database for other tests.
            try
            {
                // The encounter ties the patient to a visit. The provider option that follows is a
                // fixed id that the agent uses when the message gives none it can use.
                DBHelpers.AddEncounter(agentInfo, personId);
                ((InstanceMgr)agentInfo).Options["Default_Provider_Id"] = new NGValue("7B4702F9-63CD-49EE-8806-17CC45AF9690");

                //set CCD document typeof RP option to valid class code
                ArrayList classCodes = new ArrayList(1);
                // CCD_ClassCodes takes a list wrapped in NGValue. Here the list holds a single
                // accepted class code, which makes the CDA class code a permitted value for RP
                // documents.
                classCodes.Add("CDAR2/IHE 1.0");
                ((InstanceMgr)agentInfo).Options["CCD_ClassCodes"] = new NGValue(classCodes);

                //Valid Stylesheet Uri Options
                ((InstanceMgr)agentInfo).Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath("TestFiles\\CCD.xsl"));

                // Remove any imported documents
                DBHelpers.DeleteHieDocument(personId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0");
                // The delete just above clears earlier imports for this patient and document type.
                // Without it, a leftover document from another run could make the zero-count
                // assertion below fail for reasons unrelated to this message.
                RunAgent();

                //asserts
                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
                // One message produces one failure even though it holds two references. So
                // FailedCount is 1 and SuccessCount is 0, not a split such as 1 and 1.
                Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
                // Together with the earlier delete, this confirms that neither referenced CDA file
                // was stored as a document for this patient.
                Assert.IsTrue(DBHelpers.GethieDocumentCount(personId.ToString(), "19DC405C-EC14-4366-84B2-5891E8F7CCA0") == 0);
            }
            finally
            {
                // Patients are removed by last name, which clears every patient seeded with
                // Helpers.LastName, not only personId.
                DBHelpers.RemovePatient(Helpers.LastName);
            }
		}

		/// <summary>
		/// With Category_ID_Option set to "Ignore", the message imports, but its TXA-2 value "123"
		/// must not file it under the unit-test document type.
		/// </summary>
		[Test]
        public void Run_MDM_CATID_IGNORE()
		{
			// A fresh agent, so options set by earlier tests, such as Category_ID_Option, do not
			// carry over unless the stored agent already holds them.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			//set message
            message = "\r\n" +
                "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n"+
                "EVN|||||\r\n"+
                "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n"+
                "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n"+
                "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n"+
                "OBX|1|TX\r\n"+
                "OBX|2|TX\r\n"+
                "OBX|3|TX|||   Ex Hospital, Inc\r\n"+
                "OBX|4|TX|||  5 Sample Drive\r\n"+
                "OBX|5|TX|||  Ex, PA  03833\r\n"+
                "OBX|6|TX\r\n"+
                "OBX|7|TX|||CONSULTATION\r\n"+
                "OBX|8|TX\r\n"+
                "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n"+
                "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n"+
                "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n"+
                "OBX|12|TX|||  Attending Dr: PAT SAMPLE MD                Status/Room: REG CLI/\r\n"+
                "OBX|13|TX|||  Report #: 0908-0001\r\n"+
                "OBX|14|TX\r\n"+
                "OBX|15|TX\r\n"+
                "OBX|16|TX|||  Reason:\r\n"+
                "OBX|17|TX|||  Order(s):\r\n"+
                "OBX|18|TX|||  Ordering Dr(s):\r\n"+
                "OBX|19|TX\r\n"+
                "OBX|20|TX\r\n"+
                "OBX|21|TX\r\n"+
                "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH SAMPLE AS THE PRIMARY AND ATTENDING PROVIDER\r\n"+
                "OBX|23|TX\r\n"+
                "OBX|24|TX\r\n"+
                "OBX|25|TX\r\n"+
                "OBX|26|TX\r\n"+
                "OBX|27|TX|||  Signed by:  PAT SAMPLE, MD   Signed Date & Time:  09/08/05 1600\r\n"+
                "OBX|28|TX|||  Dictated by: PAT SAMPLE MD   Dictation Date & Time: 09/08/05 1559\r\n"+
                "OBX|29|TX\r\n"+
                "OBX|30|TX|||  Tech:    Transcribed: MS\r\n"+
                "OBX|31|TX\r\n"+
                "OBX|32|TX|||  CC:\r\n"+
                "OBX|33|TX\r\n"+
                "OBX|34|TX\r\n"+
                "ZDM|UnitTests|ICS Images\r\n";
			
			//setup patient, encounter
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            // AccountNumber is kept because the category check below looks up view history by this
            // encounter, the document type and the person.
            Guid AccountNumber = DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
	
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("Ignore");

			//run
			RunAgent();

			// Insert pdf file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// A holding-tank count of 0 shows that ignoring the category does not route the
			// message aside. It is imported directly, which matches the success count of 1.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
			// The zero count is the point of the test: with categories ignored, no view-history
			// entry exists for this encounter under the unit-test document type. Compare
			// Run_MDM_CAT_NAME, which expects 1.
			Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory( AccountNumber.ToString(), UNITTESTS_HL7_DOCUMENTIMPORT_DOCUMENTTYPEID, personId.ToString(), null ) == 0);
		}

		/// <summary>
		/// Same MDM message, but TXA-2 carries the text "UnitTests" and Category_ID_Option is not
		/// set. The test expects the document to be filed under the unit-test document type.
		/// </summary>
		[Test]
		public void Run_MDM_CAT_NAME()
		{
			// Nothing here sets Category_ID_Option, so whatever value the stored agent holds
			// applies. Changing the stored agent's default could change this test's result.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			//set message
            message = "\r\n" +
                "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n"+
                "EVN|||||\r\n"+
                "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n"+
                "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n"+
                "TXA||UnitTests|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n"+
                "OBX|1|TX\r\n"+
                "OBX|2|TX\r\n"+
                "OBX|3|TX|||   Ex Hospital, Inc\r\n"+
                "OBX|4|TX|||  5 Sample Drive\r\n"+
                "OBX|5|TX|||  Ex, PA  03833\r\n"+
                "OBX|6|TX\r\n"+
                "OBX|7|TX|||CONSULTATION\r\n"+
                "OBX|8|TX\r\n"+
                "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n"+
                "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n"+
                "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n"+
                "OBX|12|TX|||  Attending Dr: PAT SAMPLE MD                Status/Room: REG CLI/\r\n"+
                "OBX|13|TX|||  Report #: 0908-0001\r\n"+
                "OBX|14|TX\r\n"+
                "OBX|15|TX\r\n"+
                "OBX|16|TX|||  Reason:\r\n"+
                "OBX|17|TX|||  Order(s):\r\n"+
                "OBX|18|TX|||  Ordering Dr(s):\r\n"+
                "OBX|19|TX\r\n"+
                "OBX|20|TX\r\n"+
                "OBX|21|TX\r\n"+
                "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH SAMPLE AS THE PRIMARY AND ATTENDING PROVIDER\r\n"+
                "OBX|23|TX\r\n"+
                "OBX|24|TX\r\n"+
                "OBX|25|TX\r\n"+
                "OBX|26|TX\r\n"+
                "OBX|27|TX|||  Signed by:  PAT SAMPLE, MD   Signed Date & Time:  09/08/05 1600\r\n"+
                "OBX|28|TX|||  Dictated by: PAT SAMPLE MD   Dictation Date & Time: 09/08/05 1559\r\n"+
                "OBX|29|TX\r\n"+
                "OBX|30|TX|||  Tech:    Transcribed: MS\r\n"+
                "OBX|31|TX\r\n"+
                "OBX|32|TX|||  CC:\r\n"+
                "OBX|33|TX\r\n"+
                "OBX|34|TX\r\n"+
                "ZDM|UnitTests|ICS Images\r\n";

            //setup patient, encounter
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            // The encounter id is needed for the view-history lookup at the end. The patient's
            // given name "Run_MDM" matches PID-5, which lets the agent find this patient.
            Guid AccountNumber = DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
			
			//set options
			((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			
			//run
			RunAgent();
			
			// Insert file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// A holding-tank count of 0 confirms that the text category "UnitTests" was accepted
			// and not treated as unresolved.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // A count of 1 shows that the TXA-2 text was resolved to the unit-test document type.
            // Both this test and Run_MDM_CategoryGUID land on the same type, one by text and one
            // by GUID.
            Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory( AccountNumber.ToString(), UNITTESTS_HL7_DOCUMENTIMPORT_DOCUMENTTYPEID, personId.ToString(), null ) == 1);
		}

		/// <summary>
		/// TXA-2 is the word "Invalid" while the agent expects a category GUID, and invalid
		/// categories are set to go to the holding tank. The message should be held, not imported.
		/// </summary>
		[Test]
		public void Run_MDM_Category_Invalid()
		{
			// Fresh agent; the three options set below define the case.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			//set message
            message = "\r\n" +
                "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n"+
                "EVN|||||\r\n"+
                "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n"+
                "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n"+
                "TXA||Invalid|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n"+
                "OBX|1|TX\r\n"+
                "OBX|2|TX\r\n"+
                "OBX|3|TX|||   Ex Hospital, Inc\r\n"+
                "OBX|4|TX|||  5 Sample Drive\r\n"+
                "OBX|5|TX|||  Ex, PA  03833\r\n"+
                "OBX|6|TX\r\n"+
                "OBX|7|TX|||CONSULTATION\r\n"+
                "OBX|8|TX\r\n"+
                "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n"+
                "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n"+
                "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n"+
                "OBX|12|TX|||  Attending Dr: PAT SAMPLE MD                Status/Room: REG CLI/\r\n"+
                "OBX|13|TX|||  Report #: 0908-0001\r\n"+
                "OBX|14|TX\r\n"+
                "OBX|15|TX\r\n"+
                "OBX|16|TX|||  Reason:\r\n"+
                "OBX|17|TX|||  Order(s):\r\n"+
                "OBX|18|TX|||  Ordering Dr(s):\r\n"+
                "OBX|19|TX\r\n"+
                "OBX|20|TX\r\n"+
                "OBX|21|TX\r\n"+
                "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH SAMPLE AS THE PRIMARY AND ATTENDING PROVIDER\r\n"+
                "OBX|23|TX\r\n"+
                "OBX|24|TX\r\n"+
                "OBX|25|TX\r\n"+
                "OBX|26|TX\r\n"+
                "OBX|27|TX|||  Signed by:  PAT SAMPLE, MD   Signed Date & Time:  09/08/05 1600\r\n"+
                "OBX|28|TX|||  Dictated by: PAT SAMPLE MD   Dictation Date & Time: 09/08/05 1559\r\n"+
                "OBX|29|TX\r\n"+
                "OBX|30|TX|||  Tech:    Transcribed: MS\r\n"+
                "OBX|31|TX\r\n"+
                "OBX|32|TX|||  CC:\r\n"+
                "OBX|33|TX\r\n"+
                "OBX|34|TX\r\n"+
                "ZDM|UnitTests|ICS Images\r\n";

            //setup patient, encounter
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            // The encounter id is not kept because this test makes no view-history check; it
            // asserts only the counts.
            DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
			
			//set options
			((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("Category GUID");
            ((InstanceMgr)agentInfo).Options["Invalid_Category_Send_To_Holding_Tank"] = NGValue_Yes;
			
			//run
			RunAgent();
			
			// Insert pdf file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
			// The counts are the expected pair for a held message: nothing imported and exactly
			// one message in the holding tank. If Invalid_Category_Send_To_Holding_Tank were not
			// set to yes, this outcome would not be what the option calls for.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 1);
		}

		/// <summary>
		/// The positive case for GUID categories: TXA-2 is built from
		/// UNITTESTS_HL7_DOCUMENTIMPORT_DOCUMENTTYPEID, so the category the message names is
		/// exactly the one the final assertion counts.
		/// </summary>
		[Test]
		public void Run_MDM_CategoryGUID()
		{
			// Fresh agent; Category_ID_Option is set to "Category GUID" below, so TXA-2 is read as
			// an id, not as a name.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			//set message
            message="\r\n" +
                "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n"+
                "EVN|||||\r\n"+
                "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n"+
                "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n"+
                "TXA||"+UNITTESTS_HL7_DOCUMENTIMPORT_DOCUMENTTYPEID+"|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n"+
                "OBX|1|TX\r\n"+
                "OBX|2|TX\r\n"+
                "OBX|3|TX|||   Ex Hospital, Inc\r\n"+
                "OBX|4|TX|||  5 Sample Drive\r\n"+
                "OBX|5|TX|||  Ex, PA  03833\r\n"+
                "OBX|6|TX\r\n"+
                "OBX|7|TX|||CONSULTATION\r\n"+
                "OBX|8|TX\r\n"+
                "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n"+
                "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n"+
                "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n"+
                "OBX|12|TX|||  Attending Dr: PAT SAMPLE MD                Status/Room: REG CLI/\r\n"+
                "OBX|13|TX|||  Report #: 0908-0001\r\n"+
                "OBX|14|TX\r\n"+
                "OBX|15|TX\r\n"+
                "OBX|16|TX|||  Reason:\r\n"+
                "OBX|17|TX|||  Order(s):\r\n"+
                "OBX|18|TX|||  Ordering Dr(s):\r\n"+
                "OBX|19|TX\r\n"+
                "OBX|20|TX\r\n"+
                "OBX|21|TX\r\n"+
                "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH SAMPLE AS THE PRIMARY AND ATTENDING PROVIDER\r\n"+
                "OBX|23|TX\r\n"+
                "OBX|24|TX\r\n"+
                "OBX|25|TX\r\n"+
                "OBX|26|TX\r\n"+
                "OBX|27|TX|||  Signed by:  PAT SAMPLE, MD   Signed Date & Time:  09/08/05 1600\r\n"+
                "OBX|28|TX|||  Dictated by: PAT SAMPLE MD   Dictation Date & Time: 09/08/05 1559\r\n"+
                "OBX|29|TX\r\n"+
                "OBX|30|TX|||  Tech:    Transcribed: MS\r\n"+
                "OBX|31|TX\r\n"+
                "OBX|32|TX|||  CC:\r\n"+
                "OBX|33|TX\r\n"+
                "OBX|34|TX\r\n"+
                "ZDM|UnitTests|ICS Images\r\n";

            //setup patient, encounter
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            // The account number is reused in the final lookup together with the same document
            // type id that was spliced into TXA-2.
            Guid AccountNumber = DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
			
			//set options
			((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("Category GUID");

			//run
			RunAgent();
			
			// Insert pdf file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// No holding-tank entry: a valid GUID in TXA-2 imports directly.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            // Exactly one view-history entry for this encounter and type shows that the message
            // was filed under the GUID it named.
            Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory( AccountNumber.ToString(), UNITTESTS_HL7_DOCUMENTIMPORT_DOCUMENTTYPEID, personId.ToString(), null ) == 1);
		}

		/// <summary>
		/// Sets Practice_Options to cross reference and expects the message to end up in the
		/// holding tank. Only the holding-tank count is asserted, so success and failure counts are
		/// left unchecked.
		/// </summary>
		[Test]
		public void Run_MDM_NoPractice_HoldingTank()
		{
			// Fresh agent; without this the practice option set below would be applied to a
			// previous test's agent object.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			// Change message
            message = "\r\n" +
                "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n"+
                "EVN|||||\r\n"+
                "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n"+
                "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n"+
                "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n"+
                "OBX|1|TX\r\n"+
                "OBX|2|TX\r\n"+
                "OBX|3|TX|||   Ex Hospital, Inc\r\n"+
                "OBX|4|TX|||  5 Sample Drive\r\n"+
                "OBX|5|TX|||  Ex, PA  03833\r\n"+
                "OBX|6|TX\r\n"+
                "OBX|7|TX|||CONSULTATION\r\n"+
                "OBX|8|TX\r\n"+
                "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n"+
                "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n"+
                "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n"+
                "OBX|12|TX|||  Attending Dr: PAT SAMPLE MD                Status/Room: REG CLI/\r\n"+
                "OBX|13|TX|||  Report #: 0908-0001\r\n"+
                "OBX|14|TX\r\n"+
                "OBX|15|TX\r\n"+
                "OBX|16|TX|||  Reason:\r\n"+
                "OBX|17|TX|||  Order(s):\r\n"+
                "OBX|18|TX|||  Ordering Dr(s):\r\n"+
                "OBX|19|TX\r\n"+
                "OBX|20|TX\r\n"+
                "OBX|21|TX\r\n"+
                "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH SAMPLE AS THE PRIMARY AND ATTENDING PROVIDER\r\n"+
                "OBX|23|TX\r\n"+
                "OBX|24|TX\r\n"+
                "OBX|25|TX\r\n"+
                "OBX|26|TX\r\n"+
                "OBX|27|TX|||  Signed by:  PAT SAMPLE, MD   Signed Date & Time:  09/08/05 1600\r\n"+
                "OBX|28|TX|||  Dictated by: PAT SAMPLE MD   Dictation Date & Time: 09/08/05 1559\r\n"+
                "OBX|29|TX\r\n"+
                "OBX|30|TX|||  Tech:    Transcribed: MS\r\n"+
                "OBX|31|TX\r\n"+
                "OBX|32|TX|||  CC:\r\n"+
                "OBX|33|TX\r\n"+
                "OBX|34|TX\r\n"+
                "ZDM|UnitTests|ICS Images\r\n";

            //setup patient, encounter
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            // A patient and encounter are seeded so that the patient match can succeed, which
            // leaves the practice handling as the step tested here.
            DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
			
			//set options
			((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
			
			((InstanceMgr)agentInfo).Options["Practice_Options"] = NGValue_CrossReference;
			
			//run
			RunAgent();
			
			// Insert pdf file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue( agentInfo.AgentMetrics.HoldingTankCount == 1 );
		}

		/// <summary>
		/// Imports an MDM^T02 whose OBX-5 holds a whole RTF document. Every RTF backslash is
		/// written as the HL7 escape sequence \E\, so the parser reads it as a literal backslash
		/// and not as the start of an escape.
		/// </summary>
		[Test]
        public void Run_MDMT02_RTF()
		{
			// This option is set right after init and before the message. The PID here has no
			// identifier fields, only name, birth date, sex and address, so the person has to be
			// found from that data.
			agentInfo = Helpers.InitExistingAgent( UNITTESTS_HL7_DOCUMENTIMPORT_AGENT );

			((InstanceMgr)agentInfo).Options["Non Demographics Person Mapping"] = NGValue_Yes;
			//set message
            message = "MSH|^~\\&|SampleHealth^7020|GalraNo Clinic|Billing System|Billing System|20083113||MDM^T02|3749228192||2.3\r\n" +
                "EVN|T02|20080313163150\r\n" +
                "PID|||||<LastName>^Run_MDMT02_RTF||<DOB>|M|||3 Main St^^Allentown^PA^18195\r\n" +
                "PV1|1||113\r\n" +
                "TXA||||200803130427||||||||24F6513B-852C-4E63-BBA1-E999ED5E6901||||UnitTests\r\n" +
                "OBX|1|TX|||{\\E\\rtf1\\E\\ansi\\E\\deff0{\\E\\fonttbl{\\E\\f0\\E\\froman\\E\\fcharset0 Times New Roman;}{\\E\\f1\\E\\fswiss\\E\\fcharset0 Arial;}}{\\E\\colortbl\\E\\red0\\E\\green0\\E\\blue0;\\E\\red0\\E\\green0\\E\\blue255;\\E\\red0\\E\\green255\\E\\blue255;\\E\\red0\\E\\green255\\E\\blue0;\\E\\red255\\E\\green0\\E\\blue255;\\E\\red255\\E\\green0\\E\\blue0;\\E\\red255\\E\\green255\\E\\blue0;\\E\\red255\\E\\green255\\E\\blue255;\\E\\red0\\E\\green0\\E\\blue127;\\E\\red0\\E\\green127\\E\\blue127;\\E\\red0\\E\\green127\\E\\blue0;\\E\\red127\\E\\green0\\E\\blue127;\\E\\red127\\E\\green0\\E\\blue0;\\E\\red127\\E\\green127\\E\\blue0;\\E\\red127\\E\\green127\\E\\blue127;\\E\\red192\\E\\green192\\E\\blue192;}{\\E\\info{\\E\\creatim\\E\\yr2000\\E\\mo2\\E\\dy22\\E\\hr6\\E\\min37\\E\\sec58}{\\E\\revtim\\E\\yr2008\\E\\mo3\\E\\dy13\\E\\hr4\\E\\min28\\E\\sec27}{\\E\\printim\\E\\yr2000\\E\\mo7\\E\\dy28\\E\\hr12\\E\\min43\\E\\sec53}{\\E\\version20}{\\E\\vern393248}}\\E\\paperw12240\\E\\paperh15840\\E\\margl360\\E\\margr360\\E\\margt360\\E\\margb360\\E\\deftab1440{\\E\\header\\E\\pard\\E\\f0\\E\\fs20\\E\\cf0}{\\E\\footer\\E\\pard\\E\\f0\\E\\fs20\\E\\cf0}\\E\\pard\\E\\li720\\E\\ri720{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li720\\E\\ri720{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\f1\\E\\fs24\\E\\cf0                                                                                                     03/13/2008}{\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0 John Sample}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\b\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\f1\\E\\fs24\\E\\cf0\\E\\tab}{\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0 3 Main St}{\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0 Second test document}{\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0 Sincerely,}{\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0\\E\\par}\\E\\pard\\E\\li1080\\E\\ri720{\\E\\f1\\E\\fs24\\E\\cf0 Jane T. Example MD}}\r\n";

            // The given name "Run_MDMT02_RTF" matches PID-5, so the seeded patient is the one the
            // demographic mapping should find.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDMT02_RTF", false);
            // Moving messages with an invalid location to the holding tank is switched off below,
            // so the location "113" in PV1 cannot divert this message there.
            DBHelpers.AddEncounter(agentInfo, personId);
			
			// Get a valid blob to insert for the test
			string referenceID = DBHelpers.SaveDocumentAsBlob( "1" );
			
			//set options
			((InstanceMgr)agentInfo).Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;
			
			//run
			RunAgent();
			
			// Insert pdf file to hiedocument table
			DBHelpers.SaveDocumentAsBlob( referenceID );

			//asserts
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// One success and no holding-tank entry show that the escaped RTF body and the
			// demographics-only PID were accepted in a single pass.
			Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
		}
		#endregion
	}
}
