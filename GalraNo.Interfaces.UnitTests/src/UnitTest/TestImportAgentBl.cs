/*
 * Builds an import agent configuration in code, loads a CCD iREM XML template and fills in the
 * test patient's last name, a fresh document external ID and the provider, then creates and starts
 * the business logic layer with this fixture as its importer. The fixture plays the importer:
 * tests raise OnMessageParsed themselves, handing the prepared iREM and an empty response iREM to
 * whatever handler the layer attached. SetUp rebuilds and starts the agent and clears test
 * patients before every test. TearDown stops the layer and then disposes the agent info.
 */
using System;
using System.Collections;
using System.IO;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using NUnit.Framework;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestImportAgentBl : IImporter
    {
        /// <summary>
        /// Rebuilt for every test by InitAgent and set to null in TearDown, so no configuration
        /// carries over between tests.
        /// </summary>
        private AgentInfo agentInfo;
        private IBusinessLogicLayer bl;
        /// <summary>
        /// Request message that tests edit with SetNodeValue before raising OnMessageParsed.
        /// </summary>
        private EZiREM iRem;
        /// <summary>
        /// Created empty and passed as the response side of the event arguments.
        /// </summary>
        private EZiREM responseIrem;
        /// <summary>
        /// Tests invoke this without a null check, so they depend on CreateAgentBl having attached
        /// a handler.
        /// </summary>
        public event EventHandler<MessageParsedEventArgs> OnMessageParsed;

        [SetUp]
        public void Init()
        {
            InitAgent();
            // Removing leftovers with the shared last name means the matching test finds only the
            // patient it adds itself.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        private void InitAgent()
        {
            agentInfo = new AgentInfo(Helpers.agentName, "CCD Document IREM Import", new SubClassAgentOptions(),
                                      DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null,
                                      AgentBehaviorInfo.DirectionEnum.Import,
                                      AgentBehaviorInfo.DTLFormatEnum.HL7,
                                      AgentBehaviorInfo.ProcessingTypeEnum.RealTime);

            agentInfo.Options["Use_HPD"] = new NGValue(false);
            agentInfo.Options["IDSettings"] = new NGValue();
            // One Id item with Match enabled is serialized into IDSettings, replacing the empty
            // placeholder value set just above.
            IDOptions.IDCollection idCol = new IDOptions.IDCollection(agentInfo.Options)
                    {
                        new IDOptions.IDItem(IDOptions.IDType.Id)
                    };
            idCol[0].Match = true;
            agentInfo.Options["IDSettings"] = new NGValue(idCol.SerializeThis());
            
            agentInfo.Options["External_System_Name"] = new NGValue("Connectathon RHIO");
            agentInfo.Options["External_System_To_Xref_Encounter_Id"] = new NGValue("");
            agentInfo.Options["Use_Ext_Id_From_System"] = new NGValue("");
            agentInfo.Options["Use_Agent_Patient_Matching_Criteria"] = new NGValue("Yes");
            agentInfo.Options["Use_Other_Match_Criteria_For_Patient"] = new NGValue("Yes");
            // Patients are matched on last and first name, which is why the matching test sets the
            // iREM first name to the same value it gives AddPatient.
            ArrayList list = new ArrayList
                             {
                                 "last_name,first_name"
                             };
            agentInfo.Options["Agent_Patient_Matching_Criteria"] = new NGValue(list);
            agentInfo.Options["Match_And_Commit_Results"] = new NGValue("Yes");
            ArrayList classCodes = new ArrayList();
            classCodes.Add("CDAR2/IHE 1.0");
            agentInfo.Options["CCD_ClassCodes"] = new NGValue(classCodes);
            
            // Resolved against the current working directory, so tests must run where
            // TestFiles\CCD.xsl exists.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));

            agentInfo.Options["Default_Provider_Id"] = new NGValue(DBHelpers.ProviderId);
            
            agentInfo.Options["UseTransaction"] = new NGValue("Yes");
            
            agentInfo.Options["Enable_Advanced_Audit"] = new NGValue("Yes");

            ArrayList list4 = new ArrayList
                             {
                                 "HIE Documents"
                             };
            agentInfo.Options["Document_Category"] = new NGValue(list4);
            ArrayList list5 = new ArrayList
                             {
                                 "HIE Documents (Sent)"
                             };
            agentInfo.Options["Sent_HIE_Document_Category"] = new NGValue(list5);

            //EZiREM
            iRem = new EZiREM(agentInfo);
            iRem.Load("CcdDocument.iREM.xml");
            responseIrem = new EZiREM(agentInfo);
            iRem.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Helpers.LastName);
            // A new GUID per run gives every imported document a different external ID.
            iRem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/id/@externalID", Guid.NewGuid().ToString());
            iRem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID", DBHelpers.ProviderId.ToString());

            // Practice and user IDs are read back from the loaded template so the options agree
            // with the message; this must come after Load.
            agentInfo.Options["Practice_Id"] = new NGValue(iRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id"));
            agentInfo.Options["Interface_User_Id"] = new NGValue(iRem.GetNodeValue("/iREM/header/user/id"));

            agentInfo.Options["Update_Workflow_Group"] = new NGValue("No");
            agentInfo.Options["Update_Order_Creator_Workflow"] = new NGValue("No");
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue("2BC076B2-86FC-44A8-8890-B567D22AD7FD");
            agentInfo.Options["Workflow_Subject"] = new NGValue("notification subject");
            agentInfo.Options["RosettaHoldingTankUserToNotify"] = new NGValue("0");
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = new NGValue("No");
            agentInfo.Options["Use_Simple_Workflow_Notify"] = new NGValue("Yes");
            agentInfo.Options["Backup_User_To_Notify"] = new NGValue("0");
            agentInfo.Options["Ignore_FormatCodes"] = new NGValue(new ArrayList());

            // Every option must be set before this call, because the layer is built from agentInfo
            // and started at once.
            bl = AgentFactory.CreateAgentBl(agentInfo, this);
            bl.Start();
        }

        [TearDown]
        public void TearDown()
        {
            // The layer is stopped before agentInfo, which it was built from, is disposed.
            bl.Stop();
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                if (agentInfo.LogWriter != null)
                {
                    agentInfo.LogWriter.Dispose();
                }
                agentInfo = null;
            }
        }

        [Test]
        public void Run_MatchPatientAndInsertHieDocument()
        {
            DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_Test", false);
            // Cleared so the person read after the event can only have been set by processing this
            // message.
            agentInfo.ActivePerson = null;
            iRem.SetNodeValue("/iREM/demographics/patientInfo/name/firstName", "Run_Test");
            OnMessageParsed(this, new MessageParsedEventArgs(iRem, responseIrem));

            // Takes the matched person's first HIE document, reloads it by ID and checks that its
            // UTF-8 content is not empty.
            Guid id = (agentInfo.ActivePerson as Person).HIEDocumentCollection[0].DocumentId;
            HieDocumentCollection hiSet = new HieDocumentCollection(agentInfo, id);
            Assert.That(System.Text.Encoding.UTF8.GetString(hiSet[0].Content).Length, Is.GreaterThan(0));
        }

        [Test]
        [ExpectedException(typeof(HoldingTankException))]
        public void Run_PatientDoesNotMatch_HieDocumentGoesToHoldingTank()
        {
            // A random last name matches no patient, so the test expects HoldingTankException to
            // propagate out of the event handler.
            iRem.SetNodeValue("/iREM/demographics/patientInfo/name/lastName", Guid.NewGuid().ToString());
            OnMessageParsed(this, new MessageParsedEventArgs(iRem, responseIrem));
        }
       
        /// <summary>
        /// Empty because the tests drive processing by raising OnMessageParsed, not through Start
        /// or Stop.
        /// </summary>
        public void Start()
        {
        }

        public void Stop()
        {
        }
    }
}
