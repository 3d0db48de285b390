/*
 * Tests the Leon export agent with this fixture acting as its transport provider, queue-entry
 * notifier and IBusinessLogicLayer, and NUnit skips it as ignored. Each test loads an existing
 * agent configuration, inserts a patient, plus an encounter, medication and prescription record
 * for the Rx cases, queues an entry with a purpose and keeps that entry in queueEntry. RunAgent
 * then builds the real agent through reflection with this object as notifier and transport, starts
 * it, fires the connect, disconnect, queue-entry and batch events, and stops it. Send validates
 * outgoing text against the PCF file, and Receive returns a canned status chosen by msgProcessed,
 * which each test sets before running. Afterwards the test commits the entry, removes its data and
 * asserts that the entry is Processed and exactly one success was counted.
 */
using System;
using System.Reflection;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest
{
    [Ignore]
    [TestFixture]
    public class TestLeonExportAgent : ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Fields (6) 

        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        public event EventHandler<EventArgs> OnBatchComplete;
        /// <summary>
        /// Chooses the canned status Receive returns; any other value, including empty, yields an
        /// empty string.
        /// </summary>
        private string msgProcessed;
        /// <summary>
        /// Patients are created under the machine name, and Init removes them before every test.
        /// </summary>
        private string lastName = Environment.MachineName;
        private string pcfFile = "NCPDPv42.pcf";
        /// <summary>
        /// Type names of the DTL and business logic layer handed to AgentFactory.CreateAgent.
        /// </summary>
        private string dtl = "GalraNo.Interfaces.DTL.Leon.LeonExport";
        private string bll = "GalraNo.Interfaces.BusinessLogicLayer.Leon.LeonCDTExport";
        private AgentInfo agentInfo;
        private LogWriter defaultLogger;
        /// <summary>
        /// Set by each test from its loaded collection, wrapped into the queue event and read again
        /// in the state assertion.
        /// </summary>
        private QueueEntry queueEntry;

        #endregion Fields 

        #region Constructors (1) 

        /// <summary>
        /// Logging is started once per process; if it is already running, no writer is made and
        /// defaultLogger stays null.
        /// </summary>
        public TestLeonExportAgent()
        {
            // Start logging
            if (!Logger.Logging)
            {
                ExceptionHandler.ShowGUI = false;
                defaultLogger = new TextLogWriter("TestLeonExportAgent", "TestLeonExportAgent.txt");
                Logger.StartLogging(defaultLogger);

                // First set Logging configs
                Helpers.SetLogLevel();
            }
        }

        #endregion Constructors 

        #region Properties (1) 

        public bool SupportsAck
        {
            get
            {
                return true;
            }
        }

        #endregion Properties 

        #region Events (1) 

        #endregion Events 

        #region Methods (10) 
        // Public Methods (9) 

        public void Start()
        {
            agentInfo.Trace("Start()");
        }

        public void Stop()
        {
            agentInfo.Trace("Stop()");
        }

        /// <summary>
        /// Validates the message against the PCF file
        /// </summary>
        /// <param name="message"></param>
        public void Send(string message)
        {
            // Builds a new PCF-backed parser on every call, parses the outgoing text and validates
            // it; the message is not stored or forwarded.
            Symphonia pcf = new Symphonia(agentInfo, pcfFile);
            Dravonix.Symphonia3.IMessageElement msg = pcf.SymphoniaFactory.Parse(message);
            pcf.ValidateMessage(msg);
        }

        /// <summary>
        /// Returns the status message for the message being processed
        /// </summary>
        /// <returns></returns>
        public string Receive()
        {
            // Example: when a test sets msgProcessed to "NewRx", the agent's reply is
            // HL7MessageLibrary.NewRxStatus.
            if (msgProcessed == "Demographics")
            {
                return HL7MessageLibrary.DemographicsStatus;
            }
            else if (msgProcessed == "NewRx")
            {
                return HL7MessageLibrary.NewRxStatus;
            }
            else if (msgProcessed == "CancelRx")
            {
                return HL7MessageLibrary.CancelRxStatus;
            }
            else
            {
                return string.Empty;
            }
        }

        /// <summary>
        /// NOT SUPPORTED
        /// </summary>
        public void Commit()
        {

        }

        /// <summary>
        /// Runs an export agent with specified DTL and BLL options
        /// </summary>
        private void RunAgent()
        {
            // CreateAgent is non-public and static, so it is located by its exact parameter list
            // (string, string, IQueueEntryNotifier, ITransportProvider, AgentInfo); if no method
            // matches, GetMethod returns null and the Invoke call below fails.
            MethodInfo agentMethod = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.NonPublic
                                                                                   | BindingFlags.Static, null, new[] {
                                                                                       typeof (string), typeof (string),
                                                                                       typeof (IQueueEntryNotifier),
                                                                                       typeof (ITransportProvider), typeof (AgentInfo)
                                                                                   }, null);
            // Arguments follow that parameter order: business logic type, DTL type, then this
            // object twice, as notifier and as transport.
            IBusinessLogicLayer agent = (IBusinessLogicLayer)agentMethod.Invoke(null, new object[] { bll, dtl, this, this, agentInfo });
            agent.Start();
            // Events are fired only between Start and Stop, while the agent is running.
            this.SendMessage();
            agent.Stop();
        }

        private void SendMessage()
        {
            if (OnConnect != null)
            {
                // Both connection events carry null arguments, so handlers must not read them.
                OnConnect(this, null);
            }

            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }

            // The entry is delivered only if a handler is attached; batch completion is raised
            // right after that single entry.
            if (OnQueueEntryAvailable != null)
            {
                QueueEntryEventArgs q = new QueueEntryEventArgs(queueEntry);
                OnQueueEntryAvailable(this, q);
                this.OnBatchComplete(this, new EventArgs());
            }
        }

        #endregion Methods 
        #region for Leon
        [SetUp]
        public void Init()
        {
            DBHelpers.RemovePatient(lastName);
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                // The log writer is disposed after the agent info that holds it.
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            Logger.StopLogging(120000);
        }

        /// <summary>
        /// Demographics
        /// </summary>
        [Test]
        public void Run_LeonDemographics()
        {
            // Loads a stored agent configuration by name, so the test needs that record to exist.
            agentInfo = Helpers.InitExistingAgent("UnitTests_LeonExport");

            Guid patientId = DBHelpers.AddPatient(agentInfo, lastName, "Run_LeonDemographics", false);
            // Demographics entries carry no related record, so both extra IDs are Guid.Empty.
            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty,
                Purpose.DispositionProvided, Guid.Empty, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                msgProcessed = "Demographics";
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueId);
                // queueEntry is replaced only when the collection has a row.
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
                // Commits the collection holding the same entry object handed to the agent, so its
                // new state is saved.
                qec.Commit(client);
            }
                    
            // Reset so that Receive returns an empty string after the test.
            msgProcessed = string.Empty;
            DBHelpers.RemovePatient(patientId);

            // The state is stored as text, so it is compared with the enum member's name.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Processed.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Run_LeonExportNewRx()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_LeonExport");
            Guid patientId = DBHelpers.AddPatient(agentInfo, lastName, "Run_LeonExportNewRx", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid medicationId = DBHelpers.AddMedication(agentInfo, lastName, patientId, encounterId);
            // The new prescription's ID becomes the queue entry's related record for Purpose.Rx.
            Guid erxId = DBHelpers.AddNewRx(agentInfo, lastName, medicationId);

            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty,
                Purpose.Rx, erxId, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                msgProcessed = "NewRx";
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueId);
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
                qec.Commit(client);
            }

            DBHelpers.RemoveErx(erxId);
            DBHelpers.RemovePatient(patientId);

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Processed.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        [Test]
        public void Run_LeonExportCancelRx()
        {
            agentInfo = Helpers.InitExistingAgent("UnitTests_LeonExport");
            Guid patientId = DBHelpers.AddPatient(agentInfo, lastName, "Run_LeonExportCancelRx", false);
            Guid encounterId = DBHelpers.AddEncounter(agentInfo, patientId);
            Guid medicationId = DBHelpers.AddMedication(agentInfo, lastName, patientId, encounterId);
            Guid erxId = DBHelpers.CancelMedication(agentInfo, lastName, medicationId);
            
            // Cross-references the medication with the cancel record before that record is queued
            // as a CancelRx entry.
            DBHelpers.AddMedicationXref(agentInfo, medicationId.ToString(), erxId.ToString());
                
            Guid queueId = DBHelpers.AddQueueEntry(agentInfo, patientId, Guid.Empty,
                Purpose.CancelRx, erxId, null);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                msgProcessed = "CancelRx";
                QueueEntryCollection qec = new QueueEntryCollection(agentInfo, queueId);
                if (qec.Count > 0)
                {
                    queueEntry = qec[0];
                }

                RunAgent();
                qec.Commit(client);
            }

            DBHelpers.RemoveErx(erxId);
            DBHelpers.RemovePatient(patientId);

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Processed.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }
        #endregion for Leon
    }
}
