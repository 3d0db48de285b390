/*
 * Runs an HL7 MDM^T02 radiology document message through the document import agent and checks the
 * outcome in the database. The test loads the agent, seeds a patient, an encounter and a radiology
 * order, and stores a blob document. It then sets agent options and puts the order number into the
 * message before calling RunAgent. Afterwards it checks the agent metrics and counts the
 * patient_documents rows for the seeded encounter. The shared fields agentInfo and message are
 * both set here before RunAgent runs.
 */
using System;
using GalraNo;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Hie.Core;
using GalraNo.Hie.Configuration;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;

using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        [Test]
        public void Run_MDMT02_RadiologyDocument()
        {
            // agentInfo must be set first, because every DBHelpers call and option write below
            // takes or changes it.
            agentInfo = GalraNo.Interfaces.UnitTest.Helpers.InitExistingAgent(UNITTESTS_HL7_DOCUMENTIMPORT_AGENT);
            // This is a verbatim string, so the backslash in the MSH encoding characters stays
            // literal and each segment sits on its own line. Inside the OBX report text, ~ is the
            // HL7 repetition separator. Of the angle-bracket tokens, only <LabUfoNum> is replaced
            // in this method.
            message = @"MSH|^~\&|STATCONN|J|HIS|0002|20071205153258||MDM^T02|20071205152735TESTUSER|P|2.2|
PID|||51009652|^04^00000570^00001|<LastName>^Run_MDMT02||<DOB>|F||||||||||510096527339|901000001|
PV1|||3AB^0309^||||<Provider>|^||MED|||||||25601^Smith^John^M^^^MD|A||||||||||||||||||||||||||20070101000000|||
ORC|RE|12345|67890||AStatus||^^^200607051455^^R||200607051454|||^DOE MD^JANE||||FIN
OBR||<LabUfoNum>|67890|testCode^testDescription^testCodingSystem^altTestCode^altTestDescription^altTestCodingSystem|R|200007071455|200701010000|200607051455||||||||<Provider>||||||200701010000||UnitTests|DO||^^^200607051455^^R|||||PH146A2VHM4T^ROE^RICHARD||^JDOE|PH146A2VHM4T^RROE
NTE|1||Order Comment
TXA||UnitTests|TX|200701010000||||||||67890||||Radiology Document|DO
OBX|1|TX|||~ .                          SAMPLE MEDICAL GROUP~ .                   100 Main Street, Springfield, ST 00000~ .                  Phone (555) 010-0100      Fax: (555) 010-0101~~ .                           - MR~ --------------------------------------------------------------------------------------~ Patient Name : TEST , TESTING , E ~ HIN (MPI) No.: 445054 ~ DOB          : 06/06/1943 ~ SEX          : F ~ Ordering MD  : UNITTEST TESTER MD ~ Referring MD : REFERING DOCTOR MD ~ Exam ID      : 550505 ~ Procedure    : MRI LUMBAR SPINE W AND WO CONTRAST ~ Service Date : 07/05/2013 ~ Visit ID     : 12785 ~ --------------------------------------------------------------------------------------~ Testing another repoprt. Hopefully this time it will make it into the patient's chart. ~ .   Dictated by    : DOC TESTER .         . 07/05/2006 14 : 57 ~ .     Transcribed by : UTESTER .         . 07/05/2006 14 : 57 ~ .     Approved by    : DOC TESTER .         . 07/05/2013 14 : 57 ||||||F
";
            // Create records necessary to write a Document.
            Guid patientId = DBHelpers.AddPatient(agentInfo, GalraNo.Interfaces.UnitTest.Helpers.LastName, "Run_MDMT02", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId, true);
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            // Seeds a radiology order on the same patient and encounter, ahead of the
            // Link_Document_To_Order option set below.
            DBHelpers.AddRadiologyOrder(agentInfo, "xray", "XR", "H", patientId, encounterId);

            // Add a blob patient_document to service as the original, so that the document associated with the new message can be written as an addendum.
            string blobPatientDocumentId = DBHelpers.SaveDocumentAsBlob("1");

            // Use other match criteria to find the encounter.
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Workflow_Subject"] = NGValue_Run_MDM;
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Export_Billable_Encounter"] = NGValue_Yes;
            agentInfo.Options["Move_Message_With_Invalid_Location_To_HoldingTank"] = NGValue_No;

            // This has to happen before RunAgent reads message, so that the OBR field holding the
            // token gets the value of Helpers.LabUfoNum.
            message = message.Replace("<LabUfoNum>", GalraNo.Interfaces.UnitTest.Helpers.LabUfoNum);
            RunAgent();

            // Called again with the id returned before the run, once the agent has finished.
            DBHelpers.SaveDocumentAsBlob(blobPatientDocumentId);

            // Exactly one message must succeed, and none may go to the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // Exactly one document row must exist for the seeded encounter. The encounter id
                // is passed as a query parameter.
                int patientDocumentCount = (int)client.ExecuteScalar("SELECT COUNT(*) FROM patient_documents WHERE enc_id = @encounterId", new SmartParam("@encounterId", encounterId));
                Assert.AreEqual(1, patientDocumentCount);
            }
        }
    }
}
