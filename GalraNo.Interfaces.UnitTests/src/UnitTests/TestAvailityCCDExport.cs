#region Using Directives

using System;
using System.Reflection;
using NUnit.Framework;
using NUnit.Framework.SyntaxHelpers;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;

using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTests.DtlUnitTests;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;

#endregion

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Export an Availity CCDs.
    /// </summary>
    [TestFixture]
    public class TestAvailityCCDExport : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier
    {

        /// <summary>
        /// Holds the name of the DTL used by this Agent.
        /// </summary>
        private string dtl;

        /// <summary>
        /// Holds the name of the BLL used by this Agent.
        /// </summary>
        private string bll;

        /// <summary>
        /// Holds the messages sent by the Agent.
        /// </summary>
        private EZDom messageSentList;

        #region Constructor

        /// <summary>
        /// Default Constructor.
        /// </summary>
        /// <remarks>
        /// Disable error handling and error notification emails, for testing.
        /// </remarks>
        public TestAvailityCCDExport()
        {
            // Error handling stays interactive only while logging is on; otherwise the error GUI
            // is turned off so a failure cannot block an unattended test run.
            if (Logger.Logging != true)
            {
                //disable  error handling...  good for testing...  
                ExceptionHandler.ShowGUI = false;
            }
        }

        #endregion

        #region Dummy TransportProvider

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Start() { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Stop() { }

        /// <summary>
        /// Dummy Transport Provider stores message.
        /// </summary>
        public void Send(string message)
        {
            // Each send reloads the document, so only the most recently sent message is kept here.
            messageSentList.LoadXml(message);
        }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public String Receive()
        {
            // The agent only sends, so nothing is ever received from this transport.
            return String.Empty;
        }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public void Commit() { }

        /// <summary>
        /// Dummy Transport Provider does nothing.
        /// </summary>
        public bool SupportsAck
        {
            // Returning false means the agent never waits for an acknowledgement from this
            // transport.
            get { return false; }
        }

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

        private void RunAgent()
        {
            // CreateAgent is non-public, so it is reached through reflection, and the signature
            // must match its parameter types exactly or GetMethod returns null.
            MethodInfo methodInfo = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null, new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // This fixture is passed as both the queue notifier and the transport, so the agent's
            // sends land in Send above.
            IBusinessLogicLayer currentBll = (IBusinessLogicLayer)methodInfo.Invoke(null, new object[] { bll, dtl, this, this, agentInfo });

            //start the BLL

            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            // Start is expected to subscribe the agent to this fixture's events, and SendMessage
            // fires only the events that have handlers.
            currentBll.Start();
            SendMessage();
            // Stop runs after the single batch has been raised, so the queue entry is processed by
            // the time the test asserts.
            currentBll.Stop();
        }

        private void SendMessage()
        {

            // Connect and disconnect are raised with null arguments; handlers must tolerate a null
            // ConnectEventArgs.
            if (OnConnect != null)
            {
                OnConnect(this, null);
            }

            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }

            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // OnBatchComplete is invoked without a null check and relies on the agent having
                // subscribed to both queue events together.
                OnBatchComplete(this, new EventArgs());
            }
        }

        /// <summary>
        /// Initialize the unit tests.
        /// </summary>
        [SetUp]
        public void Init()
        {
            dtl = "GalraNo.Interfaces.DTL.CDAExport";
            bll = "GalraNo.Interfaces.BusinessLogicLayer.AvailityLockedEncounterExport";

            // A fresh document per test keeps a previous test's sent message from being checked.
            messageSentList = new EZDom();

            // The test patient is removed first so leftover rows from an earlier run cannot change
            // the outcome.
            DBHelpers.RemovePatient(Helpers.LastName);

            
        }

        /// <summary>
        /// Tear down the unit tests.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // A test that never initialised the agent leaves agentInfo null, and there is nothing
            // to release.
            if (agentInfo == null)
            {
                return;
            }

            agentInfo.Dispose();
            agentInfo.LogWriter.Dispose();
            // Clearing the field lets the next test's teardown skip disposal if that test fails
            // before initialisation.
            agentInfo = null;
        }

        /// <summary>
        /// hook and close the log.
        /// </summary>
        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            // The argument gives the logger time to flush pending entries before the suite ends.
            Logger.StopLogging(120000);
        }
    }
}
