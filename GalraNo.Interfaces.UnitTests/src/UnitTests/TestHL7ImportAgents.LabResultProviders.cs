/*
 * NUnit tests that feed HL7 ORU^R01 lab result messages through the HL7LabImport DTL and check how
 * the agent handles the ordering and rendering provider fields. Each test sets the inherited dtl,
 * agentInfo and message fields, sets agent options, and prepares a patient record through
 * DBHelpers. It then calls RunAgent, which must come after all of that setup. Outcomes are read
 * from agentInfo.AgentMetrics, and in two tests also from the encounter and lab order rows in the
 * database.
 */
#region Using statements

using System;
using Rhino.Mocks;
using GalraNo.Hie.TestFramework;
using System.Web.Services;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;
using GalraNo;
using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Interfaces.UnitTest;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        #region Methods

        /// <summary>
        /// An unrecognised provider with the holding-tank option on should send the message to the
        /// holding tank instead of importing it.
        /// </summary>
        [Test]
        public void Run_LabResults_InvalidProvider()
        {
            // The DTL name, agent and message are all stored in shared fields, so each test must
            // set them before RunAgent rather than rely on a previous test.
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            // The <ProviderType> token appears in the PID name, PV1, ORC and OBR segments. One
            // Replace call therefore sets both the patient's first name and every provider field.
            message = "\r\nMSH|^~\\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2\r\nPID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_<ProviderType>||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N\r\nPV1||OUT|MainOffice||||<ProviderType>|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F|||||||||||||||||||||||||||||||||||20070507|||||||\r\nORC|RE||UnitTest^|UnitTest^|||||201106131038|TESTJ^^^^^^^||<ProviderType>\r\nOBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||||||||20120302||||||<ProviderType>\r\nOBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F\r\nOBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F\r\nNTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.\r\n";
            // After the replacement, the PID name becomes
            // "<LastName>^LabResults_NonRenderingProvider", which matches the patient added below.
            message = message.Replace("<ProviderType>", "NonRenderingProvider");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            // This option decides between the two outcomes asserted below: holding tank when Yes,
            // import when No, as the HoldingTank_No test shows.
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Backup_User_To_Notify"] = NGValue_13;

            // The patient is removed and then added again so each run starts from one fresh record
            // under Helpers.LastName. The first name passed here must equal the PID first name
            // after replacement, or patient matching has nothing to find.
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_NonRenderingProvider", false);

            // RunAgent uses the fields set above, so it must stay after the options and the
            // patient setup.
            RunAgent();

            // Both counters are checked, so a message that is neither imported nor held would also
            // fail this test.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 1);
        }

        /// <summary>
        /// With every provider field left empty, the message should import normally, with nothing
        /// sent to the holding tank.
        /// </summary>
        [Test]
        public void Run_LabResults_NoProvider()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            // Unlike the other LabCorp messages, this one has no <ProviderType> token. The PV1
            // attending and referring fields and the ORC and OBR provider fields are simply empty.
            message = "\r\nMSH|^~\\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2\r\nPID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_NoProvider||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N\r\nPV1||OUT|MainOffice|||||||||||||||||||||||||||||||||||||||||20070507|||||||\r\nORC|RE||UnitTest^|UnitTest^|||||201106131038|TESTJ^^^^^^^||\r\nOBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301||||N|||20120228||||||||20120302||||||\r\nOBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F\r\nOBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F\r\nNTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.\r\n";
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Backup_User_To_Notify"] = NGValue_13;

            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_NoProvider", false);

            RunAgent();

            // A missing provider is not treated like an invalid one, even though the holding-tank
            // option is Yes.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        /// <summary>
        /// Same message and patient as Run_LabResults_InvalidProvider, but with the holding-tank
        /// option set to No, so the unknown provider no longer blocks the import.
        /// </summary>
        [Test]
        public void Run_LabResults_InvalidProvider_HoldingTank_No()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            message = "\r\nMSH|^~\\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2\r\nPID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_<ProviderType>||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N\r\nPV1||OUT|MainOffice||||<ProviderType>|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F|||||||||||||||||||||||||||||||||||20070507|||||||\r\nORC|RE||UnitTest^|UnitTest^|||||201106131038|TESTJ^^^^^^^||<ProviderType>\r\nOBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||||||||20120302||||||<ProviderType>\r\nOBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F\r\nOBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F\r\nNTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.\r\n";
            message = message.Replace("<ProviderType>", "NonRenderingProvider");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            // This is the only difference from the first test's options.
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Backup_User_To_Notify"] = NGValue_13;

            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_NonRenderingProvider", false);

            RunAgent();

            // Only SuccessCount is asserted, so the holding-tank count is not checked in this
            // case.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// The setup, including the message, the options with holding tank No, and the patient, is
        /// the same as in Run_LabResults_InvalidProvider_HoldingTank_No, so the expected result is
        /// also one success.
        /// </summary>
        [Test]
        public void Run_LabResults_InvalidLocation()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            message = "\r\nMSH|^~\\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2\r\nPID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_<ProviderType>||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N\r\nPV1||OUT|MainOffice||||<ProviderType>|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F|||||||||||||||||||||||||||||||||||20070507|||||||\r\nORC|RE||UnitTest^|UnitTest^|||||201106131038|TESTJ^^^^^^^||<ProviderType>\r\nOBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||||||||20120302||||||<ProviderType>\r\nOBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F\r\nOBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F\r\nNTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.\r\n";
            message = message.Replace("<ProviderType>", "NonRenderingProvider");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Backup_User_To_Notify"] = NGValue_13;

            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_NonRenderingProvider", false);

            RunAgent();

            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// A provider token the agent does recognise imports even with the holding-tank option on.
        /// The test then checks how that provider is written to the encounter and the lab order.
        /// </summary>
        [Test]
        public void Run_LabResults_NonRenderingProvider()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            agentInfo = Helpers.InitExistingAgent("UnitTests_LabCorp_LabImport");

            message = "\r\nMSH|^~\\&|LAB|SCC||LAB|201106131201||ORU^R01|07337734|P|2.2\r\nPID|1|<PatientNumber>|<PatientNumber>||<LastName>^LabResults_<ProviderType>||<DOB>|M|||123 Test Drive Lane^^Philadelphia^PA^19104^^^^PHILADELPHIA||2155555123|||||||||||||||||N\r\nPV1||OUT|MainOffice||||<ProviderType>|RefDocId|D0E224BD-2D03-41AD-A008-DB7340192B8F|||||||||||||||||||||||||||||||||||20070507|||||||\r\nORC|RE||UnitTest^|UnitTest^|||||201106131038|TESTJ^^^^^^^||<ProviderType>\r\nOBR|||UnitTest^|2068^PT COAG & INR^^^^|||20120301|||<ProviderType>|N|||20120228||||||||20120302||||||<ProviderType>\r\nOBX|1|ST|IPT^PT^^^^||129.6|SEC^^^^^|10.0-12.4|CH|||F\r\nOBX|2|ST|INRC^INR^^^^||11.0||0.9-1.1|CH|||F\r\nNTE|1||FINAL RESULT VERIFIED BY REPEAT ANALYSIS.\r\n";
            // Compared with the invalid-provider tests, only the "UT" prefix differs, and that
            // alone changes the outcome from held to imported.
            message = message.Replace("<ProviderType>", "UTNonRenderingProvider");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = new NGValue("LabCorp");
            agentInfo.Options["Auto_Generate_Lab_Order"] = NGValue_Yes;
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_No;
            agentInfo.Options["Backup_User_To_Notify"] = NGValue_13;

            DBHelpers.RemovePatient(Helpers.LastName);
            // The returned patient id is kept so the encounter and lab order created by the import
            // can be looked up afterwards.
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "LabResults_UTNonRenderingProvider", false);

            RunAgent();
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.That(agentInfo.AgentMetrics.HoldingTankCount == 0);

            // A second run with the same agentInfo and message repeats the import with the
            // holding-tank option off.
            agentInfo.Options["Move_Message_With_Invalid_Provider_To_HoldingTank"] = NGValue_No;

            RunAgent();

            // The counter is cumulative across runs on the same agentInfo: 1 after the first run,
            // plus 1 from the second, gives 2.
            Assert.That(agentInfo.AgentMetrics.SuccessCount == 2);
            SmartDataTable encounter = DBHelpers.GetEncounterByPersonId(patientId);
            // The encounter's rendering provider stays null even though the PV1, ORC and OBR
            // segments name a provider.
            Assert.That(encounter[0]["rendering_provider_id"].IsNull);
            SmartDataTable order = DBHelpers.FindLabOrderByEncId(encounter[0]["enc_id"].ToString());
            // The provider is instead stored as the lab order's ordering provider, compared here
            // as a fixed GUID string.
            Assert.That(order[0]["ordering_provider"].ToString().Equals("b5107ad3-a2cb-4c1e-9cf7-000be0216c3f"));
        }

        /// <summary>
        /// A Quest-style message is imported against a patient, encounter and lab order that
        /// already exist, using a different agent configuration.
        /// </summary>
        [Test]
        public void Run_Quest_Web_Lab_Results()
        {
            dtl = "GalraNo.Interfaces.DTL.HL7LabImport";

            // This agent comes with its own options. Only the four set below are changed, so
            // External_System_Name and the holding-tank option keep their stored values.
            agentInfo = Helpers.InitExistingAgent("UnitTests_QuestWebServ_LabImport");

            // Workflow updates for the ordering provider and the workflow group are turned on
            // here, while the LabCorp tests turn all three off.
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_No;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = NGValue_Yes;

            // <LabUfoNum> appears in both the ORC and OBR segments, and <PatientNumber> in PID-2
            // and PID-3. Both tokens are filled in below once the matching database rows exist.
            message = "\r\nMSH|^~\\&|LAB|QTE||28020|20080829154149||ORU^R01|20080829709093820000|D|2.3|||||||\r\nPID|1|<PatientNumber>|<PatientNumber>|1478~1122~778963|<LastName>^Run_Quest_Web_Lab_Results||<DOB>|F|||||^^^^^972^5550100^|||||28020-1478|282282828||||||||||||\r\nORC|RE|<LabUfoNum>|20392399||CM|||||||<Provider>||||||||\r\nOBR|1|<LabUfoNum>|20392399|^^^17988W^AMYLASE,SERUM|||20080829143900|||||||20080829151400||G58062^SAMPLE^PAT^^^^^^UPIN|||||TBR^Quest Diagnostics^One Malcolm Avenue^Teterboro^NJ^07608^John Q. Sample, M.D.|20080829152300|||F|||||||||||||||||||\r\nOBX|1|NM|17988^AMYLASE,SERUM^^17988^AMYLASE,SERUM^||88|U/L|21-101|N|||F|||20080829152300|TBR^^L|||\r\nNTE|1||THIS IS THE RESULTS OF THE COMM TEST|\r\nZPH|1|030000|F83101|1386637106|";

            DBHelpers.RemovePatient(Helpers.LastName);
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Quest_Web_Lab_Results", false);

            // The encounter must exist before the lab order, because AddLabOrder receives an
            // Encounter object built from this id.
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

            string patientNumber = DBHelpers.FindPersonNumber(patientId);
            // The person number is read back from the database, so PID-2 and PID-3 carry the
            // number actually assigned to the new patient.
            message = message.Replace("<PatientNumber>", patientNumber);

            Person patient = agentInfo.ActivePerson as Person;
            // The encounter collection is built from the first chart of agentInfo.ActivePerson and
            // the encounter id just added. Element 0 is then the Encounter that the lab order is
            // attached to.
            EncounterCollection encounters = new EncounterCollection(agentInfo, patient.ChartCollection[0], encounterId);
            Encounter encounter = encounters[0];

            // The lab order is created before RunAgent so the incoming result has an existing
            // order to attach to.
            DBHelpers.AddLabOrder(agentInfo, patientId, encounter, false);

            // Helpers.LabUfoNum is substituted after AddLabOrder, so the message uses the value in
            // place once the order has been created.
            message = message.Replace("<LabUfoNum>", Helpers.LabUfoNum);

            RunAgent();

            // One success and no holding-tank entry means the result was imported against the
            // prepared order without being held.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }

        #endregion Methods
    }
}
