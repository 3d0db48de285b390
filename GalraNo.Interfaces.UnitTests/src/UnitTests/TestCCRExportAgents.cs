/*
 * Runs an export agent end to end against the test database, with the fixture standing in for the
 * agent's queue notifier and transport so that no real queue or connection is involved.
 * Run_CCRExport loads a test patient, adds a SummaryOfCare queue entry and stores it in the
 * queueEntry field. RunAgent then builds the agent by reflection, starts it, raises the connect,
 * disconnect, queue-entry and batch-complete events through SendMessage, and stops it. The test
 * passes when that queue entry ends in the Completed state and the agent reports one success.
 * SetUp and TearDown create and remove the user-provider relation around each test.
 */
using System;
using System.Reflection;

using NUnit.Framework;

using GalraNo.Core;
using GalraNo.Data;
using GalraNo.Core.Xml;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;

using GalraNo.Hie.ExternalServiceTypes.HL7V2;

using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.BusinessLogicLayer.Configuration;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestCCRExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        /// <summary>
        /// Each backing delegate stays null until the agent subscribes, which is why SendMessage
        /// checks it before raising.
        /// </summary>
        private event EventHandler<ProviderEventArgs> onReceive;
        private event EventHandler<ConnectEventArgs> onConnect;
        private event EventHandler<ConnectEventArgs> onDisconnect;

        private event EventHandler<QueueEntryEventArgs> onQueueEntryAvailable;
        private event EventHandler<EventArgs> onBatchComplete;

        /// <summary>
        /// The transport members do nothing and Receive returns an empty string, so data reaches
        /// the agent only through the raised events.
        /// </summary>
        public bool SupportsAck { get { return true; } }
        public void Start() { }
        public void Stop() { }
        public void Send(string message) { }
        public string Receive() { return string.Empty; }
        public void Commit() { }

        public event EventHandler<ProviderEventArgs> OnReceive
        {
            add { onReceive += value; }
            remove { onReceive -= value; }
        }
        public event EventHandler<ConnectEventArgs> OnConnect
        {
            add { onConnect += value; }
            remove { onConnect -= value; }
        }
        public event EventHandler<ConnectEventArgs> OnDisconnect
        {
            add { onDisconnect += value; }
            remove { onDisconnect -= value; }
        }

        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable
        {
            add { onQueueEntryAvailable += value; }
            remove { onQueueEntryAvailable -= value; }
        }
        public event EventHandler<EventArgs> OnBatchComplete
        {
            add { onBatchComplete += value; }
            remove { onBatchComplete -= value; }
        }

        /// <summary>
        /// Passed to CreateAgent with the business-logic name first and this name second.
        /// </summary>
        private const string dtl = "GalraNo.Interfaces.DTL.CCRExport";
        private const string bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTExport";

        public TestCCRExportAgents()
        {
            // With logging off, turns off ExceptionHandler's GUI display for the test run.
            if (!Logger.Logging) ExceptionHandler.ShowGUI = false;
        }

        [SetUp]
        public void Init()
        {
            DBHelpers.RemovePatient(Helpers.LastName);
            // Uses the same id 0 and "0002" that TearDown passes to RemoveProviderUserReln.
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
        }
        [TearDown]
        public void TearDown()
        {
            // agentInfo is null if a test failed before InitExistingAgent. Setting it back to null
            // stops a later TearDown from disposing it a second time.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
            DBHelpers.RemoveProviderUserReln(0, "0002");
        }

        private void RunAgent()
        {
            // The exact five-type signature selects the non-public overload that takes a notifier.
            // If no overload matches, method is null and the Invoke below throws.
            MethodInfo method = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static | BindingFlags.NonPublic, null,
                new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) }, null);

            IBusinessLogicLayer agent = (IBusinessLogicLayer)method.Invoke(null, new object[] { bll, dtl, (IQueueEntryNotifier)this, (ITransportProvider)this, agentInfo });
            // The agent is started before the events are raised and stopped after them.
            agent.Start();
            SendMessage();
            agent.Stop();
        }
        private void SendMessage()
        {
            if (onConnect != null) onConnect(this, null);
            if (onDisconnect != null) onDisconnect(this, null);

            // The queue entry and batch-complete events are raised only when the agent has
            // subscribed to queue entries.
            if (onQueueEntryAvailable != null)
            {
                onQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                onBatchComplete(this, new EventArgs());
            }
        }

        [Test]
        public void Run_CCRExport()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCR_EXPORT);

            agentInfo.Options["Validate_Files"] = NGValue_Yes;
            agentInfo.Options["Home_Phone"] = NGValue_Home;
            agentInfo.Options["Work_Phone"] = NGValue_Work;

            Guid personId;
            EZDom patientXmlDom = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out personId, out patientXmlDom, false);
            // Sets the profile in the parameters XML that becomes the queue entry's payload.
            patientXmlDom.SetNodeValue("/parameters/profile", "Longitudinal");

            Guid id = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.SummaryOfCare, Guid.Empty, patientXmlDom.InnerXml);

            QueueEntryCollection queueEntries;
            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                queueEntries = new QueueEntryCollection(agentInfo, id);
                // If the lookup returns nothing, queueEntry keeps whatever value it already had,
                // and the assertions below read that value.
                if (queueEntries.Count > 0)
                {
                    queueEntry = queueEntries[0];
                }

                RunAgent();
            }

            // The state is stored as text, so it is compared with the enum name.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Completed.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }
    }
}
