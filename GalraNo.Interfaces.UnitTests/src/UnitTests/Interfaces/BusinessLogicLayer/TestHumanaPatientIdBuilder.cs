/*
 * Prepares a patient demographics document for tests: each setup configures an existing agent's
 * options, loads a test patient and queues a demographics entry for it, then fills an EZiREM
 * document by running the demographics, insurance and encounter collectors over that entry in
 * turn. The agent, queue entry and document are held in fields shared by the setup steps, and
 * teardown deletes the test patient by its last name.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer
{
    using System;
    using GalraNo.Core;
    using GalraNo.Core.Xml;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;

    [TestFixture]
    public class TestHumanaPatientIdBuilder
    {
        private AgentInfo agentInfo;

        /// <summary>
        /// Holds the first entry read back for the queue id added in setup, with the encounter and
        /// provider ids set on it.
        /// </summary>
        protected QueueEntry QueueEntry;

        EZiREM iRem;

        #region setup

        /// <summary>
        ///  setup init
        /// </summary>
        [SetUp]
        public void Init()
        {
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName, new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login, DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Outbound, AgentBehaviorInfo.DTLFormatEnum.XML, AgentBehaviorInfo.ProcessingTypeEnum.Polling);
            

            // Runs before the queue entry and document are built because it reassigns agentInfo to
            // the existing unit-test agent, and both of those are built from that agent.
            SetAgentOptions();
            CreateNewQueueItem();

            iRem = new EZiREM(agentInfo);

            // The purpose node set below takes this type, so any type other than
            // XmlPatientDemographics stops setup with an exception.
            if (this.QueueEntry.Type != Purpose.XmlPatientDemographics.ToString())
            {
                throw new Exception(string.Format("This type ({0}) is not supported.", this.QueueEntry.Type));
            }

            ((EZDom)iRem).SetNodeValue("/iREM/header/purpose", this.QueueEntry.Type);

            DemographicsCollector demo = new DemographicsCollector(agentInfo);
            // All three collectors work on the same iRem document and the same queue entry, in
            // this order.
            demo.Collect(iRem, QueueEntry);

            InsuranceCollector ins = new InsuranceCollector(agentInfo);
            ins.Collect(iRem, QueueEntry);

            EncounterCollector enc = new EncounterCollector(agentInfo);
            enc.Collect(iRem, QueueEntry);
        }

        #endregion

        /// <summary>
        /// The create new queue item.
        /// </summary>
        private void CreateNewQueueItem()
        {
            Guid patId, encounterId;
            EZDom docXml;
            DBHelpers.LoadTestPatient(agentInfo, out patId, out docXml, out encounterId, false);
            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patId, Guid.Empty, Purpose.XmlPatientDemographics, Guid.Empty, docXml.InnerXml);
            QueueEntryCollection qCol = new QueueEntryCollection(agentInfo, queueId);
            // If the read returns no entries, QueueEntry is left unchanged.
            if (qCol.Count > 0)
            {
                this.QueueEntry = qCol[0];
                // Takes the encounter id returned when the test patient was loaded.
                this.QueueEntry.EncounterID = encounterId;
                this.QueueEntry.ProviderID = DBHelpers.ProviderId;
            }
        }

        /// <summary>
        /// The set agent options.
        /// </summary>
        private void SetAgentOptions()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_CCD_QueryRetrieve_ExchangeAgent_For_Availity");
            agentInfo.Options["Interface_User_Id"] = new NGValue(0);
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            // External_System_Name and Practice_Id are each assigned twice here; the later
            // assignment replaces the earlier one, so the system name ends as BHIX.
            agentInfo.Options["External_System_Name"] = new NGValue("Pennsylvania");
            agentInfo.Options["Location_To_Send"] = new NGValue(new System.Collections.ArrayList { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new System.Collections.ArrayList { "Orchard" });
            agentInfo.Options["Use_Code_Xref"] = new NGValue("No");
            agentInfo.Options["Use_Mstr_List_Xref"] = new NGValue("No");
            agentInfo.Options["Export_Patient_Encounter"] = new NGValue(true);
            agentInfo.Options["Export_Ins_From_Person_Payer"] = new NGValue(false);
            agentInfo.Options["Export_Patient_Insurance"] = new NGValue(true);
            agentInfo.Options["External_System_Name"] = new NGValue("BHIX");
            agentInfo.Options["Discovery_Service_Url"] = new NGValue("http://localhost/HieGateway/HieGatewayDiscoveryService.svc");
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
        }

        #region Tear Down

        /// <summary>
        /// The tear down.
        /// </summary>
        [TearDown]
        public void TearDown() { DBHelpers.RemovePatient(Helpers.LastName); }

        #endregion
    }

}
