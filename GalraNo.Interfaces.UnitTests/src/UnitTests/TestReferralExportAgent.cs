/*
 * An NUnit test runs the referral export agent end to end on a referral order that has two
 * attached documents, with this fixture acting as the agent's queue entry notifier. Init clears
 * leftovers and links a user to the test provider. Test_ReferralExport then sets agent options,
 * creates the patient, encounter, referral order, attachments and a Ready queue entry in the
 * database, and loads that entry. RunAgent builds the agent by reflection with a HieGateway
 * transport subclass, starts it, and raises this fixture's events to hand over the entry before
 * stopping it. The asserts check the entry state, the success metric, and the referral package
 * captured by the transport.
 */
using System;
using System.Linq;
using System.Collections;
using System.Collections.Generic;
using System.Reflection;
using System.Xml;
using System.Xml.XPath;
using System.Xml.Schema;
using System.Xml.Xsl;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;
using GalraNo.Interfaces.Controls;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Testing the export interfaces requires the both HieGateway and HieGatewayAudit web services to be running
    /// This should be setup by installing these components under a virtual directory and then setting up the URLs of
    /// files in the IISMigrated and AuditMigrated folders to point to appropriate web services. Or make sure these are
    /// installed according to instructions for the unit tests or properly installed in the CI.
    /// </summary>
    [TestFixture]
    public class TestReferralExportAgent : TestHL7ImportExportAgentsBase, ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region SetUp/Teardown Functions
        /// <summary>
        /// Patients with the helper last name and inbound referral recipients are removed first, so
        /// each run adds its own records without duplicates from earlier runs.
        /// </summary>
        [SetUp]
        public void Init()
        {
            ExceptionHandler.ShowGUI = false;
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.RemoveInboundReferralRecipients();
            DBHelpers.CreateUserProviderReln((int) 0,DBHelpers.ProviderId,"0002");
        }

        [TearDown]
        public void TearDown()
        {
            // This undoes the user–provider relation created in Init.
            DBHelpers.RemoveProviderUserReln((int) 0,"0002");
        }
        #endregion

        #region ITransportProvider Members

        public bool SupportsAck
        {
            get { return true; }
        }

        /// <summary>
        /// The transport members of this fixture return null or empty values and take no action,
        /// and RunAgent hands the agent the transport field as its transport provider.
        /// </summary>
        public string Send(string message, List<HttpAttachment> attachments)
        {
            return null;
        }

        public string Get()
        {
            return string.Empty;
        }

        public string URL { set { } }
        public string SoapAction { set { } }
        public string BasicAuthentication { set { } }
        public void Start()
        {
        }

        public void Stop()
        {
        }

        /// <summary>
        /// Only the last message passed in is kept.
        /// </summary>
        public void Send(string message)
        {
            this.message = message;
        }

        public string Receive()
        {
            return null;
        }

        public void Commit()
        {
        }
        #endregion

        #region Event handling
        /// <summary>
        /// SendMessage raises these events, and the null checks there skip any event with no
        /// subscriber.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #region IQueueEntryNotifier Members
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        #endregion

        public event EventHandler<EventArgs> OnBatchComplete;
        #endregion

        string message;
        /// <summary>
        /// Set by the test and passed to AddQueueEntry as the entry's purpose.
        /// </summary>
        private Purpose purpose;
        /// <summary>
        /// Created in Test_ReferralExport before RunAgent is called, and read afterwards for the
        /// package asserts.
        /// </summary>
        private Interfaces.TransportLayer.SubClassHieGatewayTransportProvider transport;

        private void RunAgent()
        {
            // The factory method is non-public and found by its exact parameter list; if that
            // signature changes, GetMethod returns null and the Invoke call below throws.
            MethodInfo methCreateAgent = typeof(AgentFactory).GetMethod("CreateAgent",
                                            BindingFlags.Static | BindingFlags.NonPublic, null, new Type[]
                                        { typeof(string), typeof(string), typeof (IQueueEntryNotifier), typeof(ITransportProvider),
                                          typeof(AgentInfo)}, null);

            // The fixture itself is passed as the IQueueEntryNotifier, and the transport field is
            // passed as the ITransportProvider.
            IBusinessLogicLayer agent = (IBusinessLogicLayer)methCreateAgent.Invoke(null,
                new object[] { "GalraNo.Interfaces.BusinessLogicLayer.CDTExport", "GalraNo.Interfaces.DTL.CDAExport", this, transport, agentInfo });
            // These values are set after the agent is created but before Start.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            // The inbound recipient was already registered with the earlier ExternalSystemID value
            // before this line clears it.
            agentInfo.ExternalSystemID = string.Empty;

            // start agent to process order messages
            agent.Start();

            // send message from Unit Test and wait
            SendMessage();

            // stop agent
            agent.Stop();
        }

        /// <summary>
        /// Events are raised synchronously in this order (connect, disconnect, queue entry, batch
        /// complete), all between the agent's Start and Stop.
        /// </summary>
        private void SendMessage()
        {
            if (OnConnect != null)
                OnConnect(this, null);

            if (OnDisconnect != null)
                OnDisconnect(this, null);

            // If nothing subscribed to OnQueueEntryAvailable, no entry is delivered, and the
            // Processed assert in the test fails.
            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                OnBatchComplete(this, new EventArgs());
            }
        }

        [Test]
        public void Test_ReferralExport()
        {
            // agentInfo is rebuilt from the existing export agent's configuration on each run, so
            // option changes here do not carry over.
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_EXPORT_EXCHANGE);
            Helpers.SetCcdaOptions(agentInfo);
            
            agentInfo.Options["Bypass_HIE_Consent"] = NGValue_Yes;
            agentInfo.Options["Document_Format"] = NGValue_CCDA;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue("http://interop.example/Stylesheet/Demo/ahead-blue.xsl");
            // List-valued options are wrapped as an ArrayList inside the NGValue.
            agentInfo.Options["Location_To_Send"] = new NGValue(new ArrayList() { Helpers.TestLocation.ToString() });
            agentInfo.Options["Systems_To_Send"] = new NGValue(new ArrayList() { "Orchard" });
            agentInfo.Options["Link_Document_To_Order"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            agentInfo.Options["Update_Workflow_Group"] = NGValue_Yes;
            agentInfo.Options["Update_Order_Creator_Workflow"] = NGValue_Yes;
            agentInfo.Options["Update_Ordering_Provider_Workflow"] = NGValue_Yes;
            agentInfo.Options["Use_Simple_Workflow_Notify"] = NGValue_No;
            agentInfo.Options["GalraNo_Workflow_Todo_Category"] = new NGValue(string.Empty);
            agentInfo.Options["Backup_User_To_Notify"] = new NGValue(string.Empty);

            // The ID settings hold a single Phone item and are stored serialized in the IDSettings
            // option.
            IDOptions.IDCollection ids = new IDOptions.IDCollection(agentInfo.Options);
            ids.Add(new IDOptions.IDItem(IDOptions.IDType.Phone));
            agentInfo.Options["IDSettings"] = new NGValue(ids.SerializeThis());
            // The transport is built from the configured agentInfo, and it exposes Mode and
            // ReferralPackage for the final asserts.
            transport = new Interfaces.TransportLayer.SubClassHieGatewayTransportProvider(agentInfo);
            DBHelpers.AddInboundReferralRecipient("recipient@referrals.example", HieRecipientType.to, agentInfo.ExternalSystemID,
                                                  false, null);
            // The Guid returned here becomes the referral target of the order created below.
            Guid referTo = DBHelpers.AddOutboundReferralRecipient("unittests@referrals.example", HieRecipientType.to,
                                                                  int.Parse("2210"));
            Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_ReferralExport");
            Guid encId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid provId = DBHelpers.getProviderId("UnitTests","Interfaces");
            Guid orderId = DBHelpers.AddReferralOrderInTemplate(agentInfo, patientId, encId, referTo);

            #region Add documents to order
            Guid rtfId = DBHelpers.AddRTFDocument(agentInfo, patientId, encId);
            // The RTF document is attached under "patient_documents" and the PDF under
            // "patient_images", which gives the package one document of each kind.
            DBHelpers.AddAttachmentToTemplateOrder(agentInfo, orderId, rtfId, "patient_documents", patientId, encId);
            Guid pdfId = DBHelpers.AddPDFDocument(agentInfo, patientId, encId);
            DBHelpers.AddAttachmentToTemplateOrder(agentInfo, orderId, pdfId, "patient_images", patientId, encId);
            #endregion

            #region Add queue entry and run agent
            purpose = Purpose.Consult;
            // The entry starts in the Ready state and references the referral order, with a
            // Consult purpose.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, purpose,
                orderId, null, null, QueueEntryState.State.Ready,
                "0001", string.Empty, null,
                provId);
            // fetch queueEntry from DataModel
            QueueEntryCollection entries = new QueueEntryCollection(agentInfo, queueEntryId);
            // If the lookup returns no rows, queueEntry is not assigned here.
            if (entries.Count > 0)
                queueEntry = entries[0];
            // call agent
            RunAgent();

            // verify queueEntry status and comment
            Console.WriteLine(queueEntry.Comments);
            // The log summary becomes the failure message, so a failed state check shows what the
            // agent logged.
            string path = Helpers.GetLogEntriesSummary(agentInfo);
            Assert.That(queueEntry.State, Is.EqualTo(QueueEntryState.State.Processed.ToString()), path);

            #endregion

            #region check metrics
            // Exactly one entry must have been counted as successful.
            Assert.That(agentInfo.AgentMetrics.SuccessCount, Is.EqualTo(1));
            #endregion

            #region check transport package
            Assert.That(transport.Mode, Is.EqualTo(HieGatewayTransportProvider.ProcessingMode.Referral));
            // The expected mix is one Html, one Pdf and two Xml documents, four in total.
            Assert.That(transport.ReferralPackage.DocList.Count(s => s.Type == ReferralDocument.DocumentType.Html), Is.EqualTo(1));
            Assert.That(transport.ReferralPackage.DocList.Count(s => s.Type == ReferralDocument.DocumentType.Pdf), Is.EqualTo(1));
            Assert.That(transport.ReferralPackage.DocList.Count(s => s.Type == ReferralDocument.DocumentType.Xml), Is.EqualTo(2));
            Assert.That(transport.ReferralPackage.ReferralId, Is.EqualTo(orderId));
            // The active person's CqmProviderId must match the provider looked up earlier and
            // passed to AddQueueEntry.
            Assert.That(((Person)agentInfo.ActivePerson).CqmProviderId,Is.EqualTo(provId));
            #endregion
        }
    }
}
