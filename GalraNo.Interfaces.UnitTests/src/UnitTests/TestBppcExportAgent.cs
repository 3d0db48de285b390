/*
 * Runs the BPPC export agent end to end against the test database, with this fixture acting as
 * both its transport and its queue-entry notifier. Each test loads the agent's configuration and
 * seeds a patient, an HIE consent and one queue entry. It then builds the agent through
 * AgentFactory's non-public CreateAgent by reflection and starts it. SendMessage raises this
 * class's events in the order connect, disconnect, entry available, batch complete, and the agent
 * is then stopped. The test asserts the queue entry's state and the agent metrics.
 */
#region Using Directives

using System;
using System.Linq;
using System.Reflection;
using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Tests the correct behavior of the BPPC Export agent.
    /// </summary>
    [TestFixture]
    public class TestBppcExportAgent : ITransportForBppc, IQueueEntryNotifier
    {
        /// <summary>
        /// Null until InitializeAgent runs; TearDown disposes it and its log writer and resets it,
        /// so each test gets a fresh agent.
        /// </summary>
        private Common.AgentInfo agentInfo;
        /// <summary>
        /// The entry handed to the agent through OnQueueEntryAvailable, whose State is asserted
        /// after RunAgent.
        /// </summary>
        private QueueEntry queueEntry;

        [SetUp]
        public void Init()
        {
            // Clears patients carrying the shared test last name, so rows left by an earlier test
            // don't affect this one.
            DBHelpers.RemovePatient(Helpers.LastName);
            // Must stay paired with RemoveProviderUserReln in TearDown, which uses the same 0 and
            // "0002".
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
        }

        [TearDown]
        public void TearDown()
        {
            // TearDown also runs when a test failed before InitializeAgent, leaving agentInfo
            // null.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
            DBHelpers.RemoveProviderUserReln(0, "0002");
        }

        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        /// <remarks>
        /// Disable error handling and error notification emails, for testing.
        /// </remarks>
        public TestBppcExportAgent()
        {
            if (Logger.Logging != true)
            {
                //disable error handling...
                ExceptionHandler.ShowGUI = false;
            }
        }

        #endregion

        #region Dummy ITransportProvider
        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Start() { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Stop() { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Send(string message) { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public String Receive() { return null; }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Commit() { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public bool SupportsAck { get { return false; } }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// Dummy Transport Provider fires once during tests.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// Dummy Transport Provider fires once during tests.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion

        #region Dummy IQueueEntryNotifier

        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        public event EventHandler<EventArgs> OnBatchComplete;
        #endregion

        /// <summary>
        /// With the options from InitializeAgent and a "Y" consent on the basic "P" policy, the
        /// single queued entry should end Exported with one success.
        /// </summary>
        [Test]
        public void Should_Export_Bppc_Acknowledgement()
        {
            InitializeAgent();

            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Should_Export_Bppc_Acknowledgement");
            var policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.BASIC);
            DBHelpers.AddHieConsent(agentInfo, patientId, "0001", policy.RuleId, "Y");

            Guid qeId = DBHelpers.AddQueueEntry(agentInfo, patientId);
            var qeCollection = new QueueEntryCollection(agentInfo, qeId);

            if (qeCollection.Count > 0)
            {
                queueEntry = qeCollection[0];
            }

            RunAgent();

            // State is compared with the enum member's name as a string.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Exported.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Should_Not_Export_Bppc_Acknowledgement_When_Consent_Processing_Off()
        {
            InitializeAgent();

            // Turning consent processing off makes the same setup fail. The skip option keeps the
            // entry from being retried, so one failure is counted.
            agentInfo.Options["Process_HIE_Consent"] = new NGValue("No");
            agentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue(true); // Don't reprocess.

            var patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Should_Not_Export_Bppc_Acknowledgement_When_Consent_Processing_Off");
            var policy = DBHelpers.GetPolicy(agentInfo, "P", ConsentModelType.BASIC);
            DBHelpers.AddHieConsent(agentInfo, patientId, "0001", policy.RuleId, "Y");

            Guid qeId = DBHelpers.AddQueueEntry(agentInfo, patientId);
            var qeCollection = new QueueEntryCollection(agentInfo, qeId);

            if (qeCollection.Count > 0)
            {
                queueEntry = qeCollection[0];
            }

            RunAgent();

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Failed.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }

        /// <summary>
        /// Helper method called from unit tests. 
        /// </summary>
        private void RunAgent()
        {
            // CreateAgent is private to the factory, so it is looked up by exact parameter types,
            // selecting the overload that takes ITransportForBppc. A mismatch makes GetMethod
            // return null and Invoke throw.
            MethodInfo methodInfo = typeof(AgentFactory)
                .GetMethod("CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, 
                    null, new Type[] {typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportForBppc), typeof(Common.AgentInfo)}, null);
            
            // Arguments follow the lookup order: BLL type name, DTL type name, notifier,
            // transport, agent info. The fixture fills both interface slots.
            IBusinessLogicLayer currentBll = (IBusinessLogicLayer)methodInfo.Invoke(null, new object[] { "GalraNo.Interfaces.BusinessLogicLayer.CDTExport", "GalraNo.Interfaces.DTL.BppcExport", this, this, agentInfo });

            //start the BLL
            currentBll.Start();
            // Events are raised between Start and Stop so the agent is running when the entry
            // arrives.
            SendMessage();
            currentBll.Stop();
        }

        private void SendMessage()
        {

            if (OnConnect != null)
            {
                // Connect and disconnect events carry null arguments.
                OnConnect(this, null);
            }

            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }

            // The entry and batch-complete events are raised only when something is subscribed to
            // OnQueueEntryAvailable.
            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                OnBatchComplete(this, new EventArgs());
            }
        }

        private void InitializeAgent()
        {
            // Loads the stored configuration of the named agent; the lines below override specific
            // options on it.
            agentInfo = Helpers.InitExistingAgent("UnitTests_BPPC_Export");

            agentInfo.Options["Discovery_Service_Url"] = new NGValue("http://localhost/HieGateway/HieGatewayDiscoveryService.svc");
            // Tests that reuse this agent read the timeout from here.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            Helpers.SetC32Options(agentInfo);
        }

        /// <summary>
        /// Satisfies ITransportForBppc; this stub always returns an empty string.
        /// </summary>
        public string QueryForLatestConsentDocumentExtrinsicObjectId()
        {
            return string.Empty;
        }
    }
}
