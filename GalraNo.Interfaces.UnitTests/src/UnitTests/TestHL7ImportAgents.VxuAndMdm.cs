/*
 * Runs the HL7 immunization and document import agents against hand-built messages and checks the
 * agent metrics and stored results. Each test loads an existing agent into the inherited
 * agentInfo, writes an HL7 message into the message field, seeds a matching patient (and, for MDM,
 * an encounter) through DBHelpers, sets options on agentInfo cast to InstanceMgr, then calls
 * RunAgent. The order matters: agentInfo must be set first because the seeding and option calls
 * use it, and the message and data must exist before RunAgent. Assertions then read AgentMetrics,
 * and the MDM tests also query categories, descriptions and document counts.
 */
using System;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        /// <summary>
        /// Raw HL7 text for the current test; each test assigns it fresh before RunAgent, so no
        /// message carries over from an earlier test.
        /// </summary>
        private string message;

        #region VXU_V04
        [Test]
        public void Run_VXUV04()
        {
            // Replacing agentInfo per test gives each run its own metrics, so the counts asserted
            // below reflect only this message.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_IMMUNIZATIONIMPORT_AGENT);
            // Segments are separated by \r\n; this message starts with an empty line before MSH,
            // and its PID uses the <LastName> and <DOB> tokens.
            message = "\r\n" +
                    "MSH|^~\\&|||||||VXU^V04|19970522MA53|P|2.3.1\r\n" +
                    "PID||68|00005206^HE^||<LastName>^Run_VXUV04||<DOB>|F|||||||GBM|||000000005306|123-45-6789|\r\n" +
                    "NK1|1|KENNEDY^JACQUELINE^LEE|32^MOTHER^HL70063\r\n" +
                    "RXA|0|1|19900607|19900607|40^rabies vaccine, for intradermal injection^CVX|.5|ML^^ISO+||^Patient cried a little.||||||MRK12345||MSD^MERCK^MVX\r\n";
            // The seeded first name equals the given-name part of PID-5, so the message and the
            // stored patient name the same person.
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_VXUV04", false);
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            RunAgent();

            // Exactly one success and an empty holding tank are both required; a processed message
            // that landed in the holding tank would fail the second check.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
        #endregion

        #region MDM
        [Test]
        public void Run_MDM()
        {
            // Uses the document import agent; the three tests below reuse it with different
            // messages and options.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // The body is carried as OBX TX segments numbered 1 to 34, many of them empty,
            // followed by a ZDM segment; TXA supplies the description text "DocImport Test".
            message = "\r\n" +
                    "MSH|^~\\&|Test|Test|||||MDM|24350|D|2.2\r\n" +
                    "EVN|||||\r\n" +
                    "PID|1|1|1||<LastName>^Run_MDM||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n" +
                    "PV1|1|O|MainOffice||||<Provider>|||||||||||||||||||||||||||||||||||||200509061541\r\n" +
                    "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n" +
                    "OBX|1|TX\r\n" +
                    "OBX|2|TX\r\n" +
                    "OBX|3|TX|||   Sample Hospital, Inc\r\n" +
                    "OBX|4|TX|||  12 Sample Road\r\n" +
                    "OBX|5|TX|||  Ex, PA  03833\r\n" +
                    "OBX|6|TX\r\n" +
                    "OBX|7|TX|||CONSULTATION\r\n" +
                    "OBX|8|TX\r\n" +
                    "OBX|9|TX|||   Name:     <LastName>,Run_MDM                     MR No: M000000270\r\n" +
                    "OBX|10|TX|||  DOB:      08/26/1965                       Account: V00000001407\r\n" +
                    "OBX|11|TX|||  Phone No: (602)123-4567                    Service Date:\r\n" +
                    "OBX|12|TX|||  Attending Dr: DANA MORROW MD               Status/Room: REG CLI/\r\n" +
                    "OBX|13|TX|||  Report #: 0908-0001\r\n" +
                    "OBX|14|TX\r\n" +
                    "OBX|15|TX\r\n" +
                    "OBX|16|TX|||  Reason:\r\n" +
                    "OBX|17|TX|||  Order(s):\r\n" +
                    "OBX|18|TX|||  Ordering Dr(s):\r\n" +
                    "OBX|19|TX\r\n" +
                    "OBX|20|TX\r\n" +
                    "OBX|21|TX\r\n" +
                    "OBX|22|TX|||  THIS IS A MR CONSULT REPORT FOR SLAP HAPPY VISIT 09/06/05 WITH MORROW AS THE PRIMARY AND ATTENDING PROVIDER\r\n" +
                    "OBX|23|TX\r\n" +
                    "OBX|24|TX\r\n" +
                    "OBX|25|TX\r\n" +
                    "OBX|26|TX\r\n" +
                    "OBX|27|TX|||  Signed by:  DANA MORROW, MD   Signed Date & Time:  09/08/05 1600\r\n" +
                    "OBX|28|TX|||  Dictated by: DANA MORROW MD   Dictation Date & Time: 09/08/05 1559\r\n" +
                    "OBX|29|TX\r\n" +
                    "OBX|30|TX|||  Tech:    Transcribed: MS\r\n" +
                    "OBX|31|TX\r\n" +
                    "OBX|32|TX|||  CC:\r\n" +
                    "OBX|33|TX\r\n" +
                    "OBX|34|TX\r\n" +
                    "ZDM|UnitTests|ICS Images\r\n";
            // The person and encounter ids are kept because the category and description queries
            // below are scoped by them.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            // The id returned here is passed back into SaveDocumentAsBlob once the agent has run.
            string imageId = DBHelpers.SaveDocumentAsBlob("1");
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("External Category ID");
            ((InstanceMgr)agentInfo).Options["Use_Category_Name_From"] = NGValue_Message;
            ((InstanceMgr)agentInfo).Options["Use_Description_Name_From"] = new NGValue("TXAorOBR");
            RunAgent();
            DBHelpers.SaveDocumentAsBlob(imageId);

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // Expects exactly one history entry under this fixed category id for this encounter
            // and person.
            Assert.IsTrue(DBHelpers.GetCategoryCountfromViewHistory(encounterId.ToString(), "F9B751D9-C74C-45BB-8AB4-7223501CDCC8", personId.ToString(), null) == 1);

            SmartDataTable dt = DBHelpers.getPatientDocumentDescriptionByPersonId(personId);
            // Reads only the first row, so the check relies on the description query returning
            // this document first.
            Assert.IsTrue(dt[0]["document_desc"].ToString() == "DocImport Test 1");
        }

        [Test]
        public void Run_MDM_DOC_Fail()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // Unlike the two messages above, this one has no leading empty line and declares
            // MDM^T02 with version 2.3.
            message =
                "MSH|^~\\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3\r\n" +
                "PID|1|1|1||<LastName>^Run_MDM_DOC_Fail||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n" +
                "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n" +
                "OBX|1|RP|||TestFiles\\TestDocImport.doc^^AP^DOC\r\n";
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_DOC_Fail", false);
            DBHelpers.AddEncounter(agentInfo, personId);
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("External Category ID");
            ((InstanceMgr)agentInfo).Options["Use_Category_Name_From"] = NGValue_Message;
            RunAgent();

            // Only the success count is checked here; neither the holding tank nor a stored
            // document count is asserted.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Run_MDM_DOC_WRD()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            message =
                "MSH|^~\\&||1285671206|||20110611083406||MDM^T02|200223111|P|2.3\r\n" +
                "PID|1|1|1||<LastName>^Run_MDM_DOC_WRD||<DOB>|M||A|STREET 1^STREET TWO^CITY^NH^03833||(602)123-4567|(603)555-0144||S|||989998888\r\n" +
                "TXA||123|TX|<EncounterDate>||||||||MR20050908-0001||||DocImport Test|DO\r\n" +
                "OBX|1|RP|||TestFiles\\TestDocImport.doc^^AP^WRD\r\n";
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_MDM_DOC_WRD", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId);
            ((InstanceMgr)agentInfo).Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            ((InstanceMgr)agentInfo).Options["Category_ID_Option"] = new NGValue("External Category ID");
            ((InstanceMgr)agentInfo).Options["Use_Category_Name_From"] = NGValue_Message;
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // Counts documents of type WRD for this patient and encounter, expecting exactly one
            // from the single OBX reference.
            Assert.IsTrue(DBHelpers.GetPatientDocumentCount(personId, encounterId, "WRD") == 1);
        }
        #endregion
    }
}
