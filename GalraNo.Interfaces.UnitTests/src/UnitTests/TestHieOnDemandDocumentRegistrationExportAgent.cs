/*
 * Drives an export agent end to end against the database, with the fixture itself playing both the
 * queue notifier and the transport the agent talks to. Each test seeds a patient and a queue
 * entry, loads that entry into the shared queueEntry field, then calls RunAgent. RunAgent builds
 * the agent through a non-public factory method, starts it, raises the fixture's events so the
 * agent sees a connect, a disconnect and one queue entry, and stops it. The assertions then read
 * the queue entry's state and the agent metrics that the run updated.
 */
using System;
using System.Reflection;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.MessageHelpers;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// The class implements the transport and notifier interfaces so that `this` can be handed to
    /// the agent; its members are inert stubs apart from the events.
    /// </summary>
    [TestFixture]
    public class TestHieOnDemandDocumentRegistrationExportAgent : ITransportForDocumentRegistration, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        private AgentInfo agentInfo;
        /// <summary>
        /// Must be loaded before RunAgent, because SendMessage passes this object to the agent and
        /// the tests read its State afterwards.
        /// </summary>
        private QueueEntry queueEntry;

        [SetUp]
        public void Init()
        {
            // Clears any patient left under the shared test last name so seeding starts from a
            // known state.
            DBHelpers.RemovePatient(Helpers.LastName);
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                // Both the agent info and its log writer are disposed; nulling the field keeps a
                // later teardown from disposing them twice.
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
            DBHelpers.RemoveProviderUserReln(0, "0002");
        }

        public TestHieOnDemandDocumentRegistrationExportAgent()
        {
            // When logging is off, error dialogs are suppressed so a failure cannot block an
            // unattended run.
            if (!Logger.Logging)
                ExceptionHandler.ShowGUI = false;            
        }

        public void Commit() { }
        public string Receive()
        {
            // Nothing is ever received; the agent only sends through this transport.
            return null;
        }
        public void Send(string message) { }
        public void Start() { }
        public void Stop() { }
        public bool SupportsAck { get { return false; } }
        /// <summary>
        /// Outbound registrations are dropped, so the tests check only queue state and metrics, not
        /// message content.
        /// </summary>
        public void Send(HieOnDemandDocumentRegistrationBo bo) { }


        /// <summary>
        /// The agent subscribes to these events during creation or Start; SendMessage raises only
        /// the ones that have handlers.
        /// </summary>
        public event EventHandler<EventArgs> OnBatchComplete;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        private void RunAgent()
        {
            // The factory method is non-public, so it is found by its exact parameter list through
            // reflection.
            MethodInfo mi = typeof(AgentFactory).GetMethod("CreateAgent",
                                                           BindingFlags.NonPublic | BindingFlags.Static, null,
                                                           new Type[]
                                                           {
                                                               typeof(string), typeof(string),
                                                               typeof(IQueueEntryNotifier),
                                                               typeof(ITransportForDocumentRegistration),
                                                               typeof(AgentInfo)
                                                           }, null);
            IBusinessLogicLayer agent =
                (IBusinessLogicLayer)mi.Invoke(null, new object[] { "GalraNo.Interfaces.BusinessLogicLayer.CDTExport", "GalraNo.Interfaces.DTL.HieOnDemandRegistrationExport", this, this, agentInfo });
            agent.Start();
            // Events are raised between Start and Stop, while the agent is listening.
            SendMessage();
            agent.Stop();
        }

        private void SendMessage()
        {
            if (OnConnect != null)
                OnConnect(this, null);
            if (OnDisconnect != null)
                OnDisconnect(this, null);
            // The queue entry is delivered only when the agent has subscribed, and the
            // batch-complete event follows it so the agent finishes the batch.
            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                OnBatchComplete(this, new EventArgs());
            }
        }

        private void InitializeAgent()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_HieOnDemandDocument_Export_Exchange");
            // These options are written after loading the existing agent configuration, so they
            // override whatever it stored.
            agentInfo.Options["Discovery_Service_Url"] = new NGValue("http://localhost/HieGateway/HieGatewayDiscoveryService.svc");
            agentInfo.Options["OnDemand_Document_Title"] = new NGValue("Default title");
            agentInfo.Options["OnDemand_Document_Class"] = new NGValue("401B722E-EE87-4BAA-9401-D308FAC6127E");
            agentInfo.Options["OnDemand_Document_Confidentiality"] = new NGValue("6E20AA12-8111-4F19-9564-566B0A32A04B");
            agentInfo.Options["OnDemand_Document_Practice"] = new NGValue("9D7BD587-CC68-4C57-89F4-F96158F90C25");
            // The query timeout is stored as the text "60", like every other option value.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
        }

        [Test]
        public void Should_Export_Registration()
        {
            InitializeAgent();
            Guid newPatientActId = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "Should_Export_Registration");
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, newPatientActId, Guid.Empty, Purpose.HieOnDemandDocumentRegistration, Guid.Empty, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueEntryId);
            // If the lookup returns nothing, queueEntry keeps its previous value.
            if (qeCol.Count > 0)
                queueEntry = qeCol[0];
            RunAgent();

            // The state is stored as text, so it is compared with the enum name.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Delivered.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Should_Export_Registration_For_Patient()
        {
            InitializeAgent();
            // Both options are set to "Yes" so that a patient change made through the interface is
            // still exported.
            agentInfo.Options["Export_Changed_By_Interface"] = new NGValue("Yes");
            agentInfo.Options["Export_Patient_Updated"] = new NGValue("Yes");
            Guid newPatientActId = DBHelpers.AddPatientWithDOB(agentInfo, "Should_Export_Registration_For_Patient", "19500101");
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, newPatientActId);
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, newPatientActId, encounterId, Purpose.TocRegistration, Guid.Empty, null);
            QueueEntryCollection qeCol = new QueueEntryCollection(agentInfo, queueEntryId);
            if (qeCol.Count > 0)
                queueEntry = qeCol[0];
            RunAgent();

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Delivered.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // A second encounter for the same, already exported patient is queued and run through
            // the same agent info.
            encounterId = DBHelpers.AddEncounter(agentInfo, newPatientActId);
            queueEntryId = DBHelpers.AddQueueEntry(agentInfo, newPatientActId, encounterId, Purpose.TocRegistration, Guid.Empty, null);
            qeCol = new QueueEntryCollection(agentInfo, queueEntryId);
            if (qeCol.Count > 0)
                queueEntry = qeCol[0];
            RunAgent();
            // This time the entry is expected to end as CondSuccess rather than Delivered, and the
            // success count is not checked.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.CondSuccess.ToString());
        }
    }
}
