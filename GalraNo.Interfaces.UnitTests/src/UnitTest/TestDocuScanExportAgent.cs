/*
 * Exercises the DocuScan export agent by acting as its queue-entry notifier, its transport
 * provider and its business-logic endpoint. The test clears the configured output folder and every
 * export path listed in intrf_batch_exp_loc. It then creates a patient, an appointment and a queue
 * entry in the database, loads that entry into the shared queueEntry field and calls
 * RunFileExportAgent. That helper builds the agent through AgentFactory's non-public
 * CreateExportAgent with a file provider type name, starts it, raises connect, disconnect,
 * queue-entry-available and batch-complete from this fixture, and stops it. A second pass repeats
 * this with an encounter attached, and both passes assert that the entry reached COMPLETE and that
 * the success count grew.
 */
using System;
using System.IO;
using System.Data;
using System.Text;
using NUnit.Framework;
using System.Collections;

using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// One Start and one Stop method serve both ITransportProvider and IBusinessLogicLayer, since
	/// the two interfaces share those signatures.
	/// </summary>
	[TestFixture]
	public class TestDocuScanExportAgent : ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
	{
		private AgentInfo agentInfo;
		private LogWriter defaultLogger;
		/// <summary>
		/// Set by the test before each RunFileExportAgent call and read by SendMessage when it
		/// raises OnQueueEntryAvailable; the test asserts this same object's State afterwards.
		/// </summary>
		private QueueEntry queueEntry = null;

		#region ITransportProvider Members

		/// <summary>
		/// Backing delegates that SendMessage invokes directly; each is null while nothing is
		/// subscribed.
		/// </summary>
		private event EventHandler<ProviderEventArgs> OnReceiveEvent;
		private event EventHandler<ConnectEventArgs> OnConnectEvent;
		private event EventHandler<ConnectEventArgs> OnDisconnectEvent;

        public event EventHandler<ProviderEventArgs> OnReceive
        {
            add
            {
                EventHandler<ProviderEventArgs> handler;
                // Lock-free subscribe: snapshot the field, combine, and publish with
                // CompareExchange only if the field still holds the snapshot. Otherwise the loop
                // retries with the value another thread wrote.
                EventHandler<ProviderEventArgs> oldHandler = OnReceiveEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ProviderEventArgs> newHandler = (EventHandler<ProviderEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ProviderEventArgs>>(ref OnReceiveEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ProviderEventArgs> handler;
                // Same loop with Delegate.Remove; removing a handler that is not subscribed leaves
                // the list unchanged.
                EventHandler<ProviderEventArgs> oldHandler = OnReceiveEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ProviderEventArgs> newHandler = (EventHandler<ProviderEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ProviderEventArgs>>(ref OnReceiveEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }

        /// <summary>
        /// Uses the same compare-and-swap loop as OnReceive.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect
        {
            add
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnConnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnConnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnConnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnConnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }

        public event EventHandler<ConnectEventArgs> OnDisconnect
        {
            add
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnDisconnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnDisconnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<ConnectEventArgs> handler;
                EventHandler<ConnectEventArgs> oldHandler = OnDisconnectEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<ConnectEventArgs> newHandler = (EventHandler<ConnectEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<ConnectEventArgs>>(ref OnDisconnectEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }
        
        /// <summary>
        /// Always true, although Commit does nothing.
        /// </summary>
        public bool SupportsAck
        {
            get
            {
                return true;
            }
        }

		/// <summary>
		/// Start and Stop only trace, but they dereference agentInfo, so the test must set it
		/// before either is called.
		/// </summary>
		public void Start()
		{
			agentInfo.Trace("Start()");
		}

		public void Stop()
		{
			agentInfo.Trace("Stop()");
		}

		/// <summary>
		/// No-ops: outgoing data is dropped and Receive returns an empty string.
		/// </summary>
		public void Send(string message)
		{
		}

		public string Receive()
		{
			return "";
		}

		public void Commit()
		{
		}

		#endregion

		#region IQueueEntryNotifier Members

		/// <summary>
		/// Raised by SendMessage, carrying the shared queueEntry.
		/// </summary>
		private event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailableEvent;

        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable
        {
            add
            {
                EventHandler<QueueEntryEventArgs> handler;
                EventHandler<QueueEntryEventArgs> oldHandler = OnQueueEntryAvailableEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<QueueEntryEventArgs> newHandler = (EventHandler<QueueEntryEventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<QueueEntryEventArgs>>(ref OnQueueEntryAvailableEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<QueueEntryEventArgs> handler;
                EventHandler<QueueEntryEventArgs> oldHandler = OnQueueEntryAvailableEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<QueueEntryEventArgs> newHandler = (EventHandler<QueueEntryEventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<QueueEntryEventArgs>>(ref OnQueueEntryAvailableEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }
        
        /// <summary>
        /// Invoked in SendMessage immediately after the queue-entry event.
        /// </summary>
        private event EventHandler<EventArgs> OnBatchCompleteEvent;
        public event EventHandler<EventArgs> OnBatchComplete
        {
            add
            {
                EventHandler<EventArgs> handler;
                EventHandler<EventArgs> oldHandler = OnBatchCompleteEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)System.Delegate.Combine(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<EventArgs>>(ref OnBatchCompleteEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
            remove
            {
                EventHandler<EventArgs> handler;
                EventHandler<EventArgs> oldHandler = OnBatchCompleteEvent;
                do
                {
                    handler = oldHandler;
                    EventHandler<EventArgs> newHandler = (EventHandler<EventArgs>)System.Delegate.Remove(handler, value);
                    oldHandler = System.Threading.Interlocked.CompareExchange<EventHandler<EventArgs>>(ref OnBatchCompleteEvent, newHandler, handler);
                }
                while (oldHandler != handler);
            }
        }

		#endregion

		/// <summary>
		/// Type names passed as the first two factory arguments, with the business logic name
		/// first.
		/// </summary>
		private string dtl = "GalraNo.Interfaces.DTL.DocuScanExport";
		private string bll = "GalraNo.Interfaces.BusinessLogicLayer.DocuScanCDTExport";

		public TestDocuScanExportAgent()
		{
			// Logging is process-wide, so only the first fixture constructed while logging is off
			// starts its own text log.
			if (!Logger.Logging)
			{
				ExceptionHandler.ShowGUI = false;
				defaultLogger = new TextLogWriter("TestDocuScanExportAgent", "TestDocuScanExportAgent.txt");
				Logger.StartLogging(defaultLogger);
				Helpers.SetLogLevel();
			}
		}

		#region Helpers
		private void RunFileExportAgent()
		{
            // Reflection with an exact five-parameter signature reaches the non-public static
            // factory. A changed signature makes GetMethod return null, and Invoke then throws
            // NullReferenceException.
            System.Reflection.MethodInfo agentInfoMethFinish = typeof(AgentFactory).GetMethod("CreateExportAgent",
				System.Reflection.BindingFlags.NonPublic |
				System.Reflection.BindingFlags.Static,
				null,
				new Type[] { typeof(string),
								typeof(string),
								typeof(IQueueEntryNotifier),
								typeof(string),
								typeof(AgentInfo)},
				null);
			// This fixture is passed as the queue-entry notifier, and the fourth argument names a
			// transport-layer type as a string.
			IBusinessLogicLayer agent =
				(IBusinessLogicLayer)agentInfoMethFinish.Invoke(null, new Object[] { bll, dtl, this, "GalraNo.Interfaces.TransportLayer.DocuScanFileProvider", agentInfo });

			agent.Start();

			// Raised between Start and Stop, so handlers the agent attaches during Start see the
			// events.
			SendMessage();
			agent.Stop();
		}

		private void SendMessage()
		{
			// Connect and disconnect go out first with null args, each only if subscribed, and the
			// queue entry follows, so disconnect precedes the entry.
			if (OnConnectEvent != null)
			{
				OnConnectEvent(this, null);
			}

			if (OnDisconnectEvent != null)
			{
				OnDisconnectEvent(this, null);
			}

			// OnBatchCompleteEvent is called inside this branch without its own null check.
			// Whenever a queue-entry handler is attached, a batch-complete handler must be
			// attached too, or this throws NullReferenceException.
			if (OnQueueEntryAvailableEvent != null)
			{
				OnQueueEntryAvailableEvent(this, new QueueEntryEventArgs(queueEntry));
				OnBatchCompleteEvent(this, new EventArgs());
			}
		}
		#endregion
		[SetUp]
		public void Init()
		{
			// Before each test, removes patients with the helper last name so AddPatient starts
			// from no earlier record.
			DBHelpers.RemovePatient(Helpers.LastName);
		}

		[TearDown]
		public void TearDown()
		{
			// Disposes agentInfo and its log writer, then nulls the field for the next test.
			if (agentInfo != null)
			{
				agentInfo.Dispose();
				agentInfo.LogWriter.Dispose();
				agentInfo = null;
			}
		}

		[TestFixtureTearDown]
		public void ExitTestSuite()
		{
			// Runs once after every test in the fixture has finished and stops the process-wide
			// logger.
			Logger.StopLogging(120000);
		}

		/// <summary>
		/// Two export passes share one agentInfo: the first for an appointment with no encounter,
		/// the second with a new encounter. SuccessCount must therefore read 1 and then 2.
		/// </summary>
		[Test]
		public void Run_DocuScanExport()
		{
			agentInfo = Helpers.InitExistingAgent("UnitTests_DocuScan_Export");
            // The folder named by the Output option is created if absent, otherwise emptied of
            // files while subfolders stay, so each run starts without earlier output files.
            string outPath = agentInfo.Options["Output"].GetString();
            if (!Directory.Exists(outPath))
            {
                Directory.CreateDirectory(outPath);
            }
            else
            {
                foreach (string outFile in Directory.GetFiles(outPath))
                {
                    File.Delete(outFile.ToString());
                }
            }

            ArrayList outPathList = new ArrayList();
            // Needs agentInfo already set, since GetOutputList opens its database client; every
            // configured export path is then prepared the same way as the output folder.
            this.GetOutputList(outPathList);
            for (int i = 0; i < outPathList.Count; i++)
            {
                string exp_path = (string)outPathList[i].ToString();
                exp_path.Trim();

                if (!Directory.Exists(exp_path))
                {
                    Directory.CreateDirectory(exp_path);
                }
                else
                {
                    foreach (string outFile in Directory.GetFiles(exp_path))
                    {
                        File.Delete(outFile.ToString());
                    }
                }
            }

			agentInfo.Options["Practice_Id"] = new NGValue("0002");

			// Creates the patient, then an appointment and a PreRegister queue entry that pass
			// Guid.Empty for the encounter.
			Guid patientId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_DocuScan", false);

			// create appointment
			Guid appointmentId = DBHelpers.AddAppointment(agentInfo, patientId, System.Guid.Empty, Guid.Empty);

			// create QueueEntry
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty, Purpose.PreRegister, appointmentId, "20080115,N");

			// The entry is loaded and the agent is run while this database client is open; the
			// client is disposed when the block ends.
			using (agentInfo.CreateDBClient())
			{
				QueueEntryCollection entries = new QueueEntryCollection(agentInfo, queueEntryId);
				// Only the first entry is used, so an empty collection makes this indexing throw.
				queueEntry = entries[0];
				RunFileExportAgent();
			}

			// check QueueEntry state
			Assert.IsTrue(queueEntry.State.Equals(QueueEntryState.State.COMPLETE.ToString()));
			// check log
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			// create encounter
			Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);

			// Second pass: the appointment and queue entry now carry the new encounter id.
			appointmentId = DBHelpers.AddAppointment(agentInfo, patientId, encounterId, Guid.Empty);

			// create QueueEntry
			queueEntryId = DBHelpers.AddQueueEntry(agentInfo, patientId, encounterId, Purpose.PreRegister, appointmentId, "20080115,N");

			using (agentInfo.CreateDBClient())
			{
				QueueEntryCollection entries = new QueueEntryCollection(agentInfo, queueEntryId);
				queueEntry = entries[0];
				// Reuses the same agentInfo, so its metrics accumulate across both passes.
				RunFileExportAgent();
			}

			// check QueueEntry state
			Assert.IsTrue(queueEntry.State.Equals(QueueEntryState.State.COMPLETE.ToString()));
			// check log
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
		}

        // Get the export location paths
        private void GetOutputList(ArrayList exportPathList)
        {

            //create Sql     
            StringBuilder Sql = new StringBuilder();
            // Reads exp_path from every row of intrf_batch_exp_loc with no filter and appends each
            // value to the caller's list; an empty table leaves the list unchanged.
            Sql.Append("SELECT exp_path ");
            Sql.Append("FROM intrf_batch_exp_loc ");  
            string sql = Sql.ToString();

            using (DatabaseClient dbClient = this.agentInfo.CreateDBClient())
            {
                SmartDataTable expAgentConfig = new SmartDataTable(sql, dbClient);
                for (int i = 0; i < expAgentConfig.Count; i++)
                {
                    // Each cell is cast to NGValue and read as a string before being added, so the
                    // list holds plain path strings.
                    string expPath = ((NGValue)expAgentConfig[i]["exp_path"]).GetString();
                    exportPathList.Add(expPath);
                }
            }
        }

	}
}
