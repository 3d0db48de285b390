/*
 * Drives a Leon import agent end to end, with the test class acting as the agent's own transport
 * provider. RunAgent builds the business-logic and data-layer pair through a non-public factory
 * method and passes this fixture in as the transport. It starts the agent and raises connect,
 * receive and disconnect events carrying a templated message. Any message the agent sends out
 * comes back through Send, where it is parsed and validated against the pcf file. The test seeds
 * patient, encounter, medication and cross-reference rows, runs the agent with two templates,
 * removes the rows and checks the success count.
 */
using System;
using System.Linq;
using NUnit.Framework;
using System.Reflection;

using Rhino.Mocks;

using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.BusinessLogicLayer;

using TestLog = GalraNo.Hie.TestFramework.TestLog;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestLeonImportAgent : GalraNo.Interfaces.TransportLayer.ITransportProvider
    {
        private string message = null;
        /// <summary>
        /// The machine name serves as the patient last name, so Init can clear leftover patients
        /// from earlier runs on the same machine before each test.
        /// </summary>
        private string lastName = System.Environment.MachineName;
        private string pcfFile = "NCPDPv42.pcf";
        private string dtl = "GalraNo.Interfaces.DTL.Leon.LeonImport";
        private string bll = "GalraNo.Interfaces.BusinessLogicLayer.Leon.LeonCDTImport";
        private AgentInfo agentInfo = null;
        private LogWriter defaultLogger = null;


       public TestLeonImportAgent()
        {
            // Logging is started only when no logger is already active, so building the fixture
            // again does not start a second writer.
            if (!GalraNo.Core.Logging.Logger.Logging)
            {
                ExceptionHandler.ShowGUI = false;

                defaultLogger = new TextLogWriter("TestLeonExportAgent", "TestLeonExportAgent.txt");
                Logger.StartLogging(defaultLogger);
                Helpers.SetLogLevel();
            }
        }


        #region Agent Methods
        private void RunAgent()
        {
            // CreateAgent is non-public, so it is found by reflection with its exact parameter
            // list. If that signature changes, GetMethod returns null and the Invoke call below
            // throws.
            MethodInfo m = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null, new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // The business-logic and data-layer type names go in that order, with this fixture as
            // the transport and the current agentInfo, which must already be set.
            IBusinessLogicLayer bll1 = (IBusinessLogicLayer)m.Invoke(null, new object[] { bll, dtl, this, agentInfo });

            // The agent starts before SendMessage so its handlers are attached to the events; with
            // no handlers attached, SendMessage raises nothing.
            bll1.Start();
            SendMessage();
            bll1.Stop();
        }

        /// <summary>
        /// Once the Core Assembly has successfully tombstoned the
        /// BLL/DTL target classes, send the message from the source.
        /// </summary>
        private void SendMessage()
        {
            if (OnConnect != null)
                OnConnect(this, null);

            if (OnReceive != null)
            {

                // message must be assigned before each run, since a null value throws here.
                // Replace also overwrites the template field, so each run needs a fresh template.
                message = message.Replace("<LastName>", Helpers.LastName);
                message = message.Replace("<DOB>", "19500101");
                message = message.Replace("<EncounterDate>", "200701011000");
                message = message.Replace("<Provider>", HL7MessageLibrary.Provider);

                message = Helpers.InjectGuids(message);

               OnReceive(this, new ProviderEventArgs(message, ""));
            }

            if (OnDisconnect != null)
                OnDisconnect(this, null);


        }
        #endregion

        #region Initialize/Finalize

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
                // The agent info is disposed before its log writer, and the field is cleared so
                // the next test starts without it.
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            // The wait is 60000 × 2 = 120000.
            Logger.StopLogging(60000 * 2);
        }

        #endregion

        #region Implement TransportProvider

        #region Properties
        public bool SupportsAck { get { return true; } }
        #endregion

        #region Methods

        public void Start()
        {
            agentInfo.Trace("Start()");
        }

        public void Stop()
        {
            agentInfo.Trace("Stop()");
        }

        public void Send(string message)
        {
            // A new Symphonia is built on every Send, so each outbound message is parsed and
            // validated against the pcf file by itself.
            Symphonia symphonia = new Symphonia(agentInfo, pcfFile);
            Dravonix.Symphonia3.IMessageElement msg = symphonia.SymphoniaFactory.Parse(message);

            symphonia.ValidateMessage(msg);
        }

        public string Receive()
        {
            // Incoming data reaches the agent only through the OnReceive event, never by polling
            // this method.
            return string.Empty;
        }

        public void Commit()
        {
        }
        #endregion

        #region Events
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        #endregion

        #endregion

        #region Tests

        [Test]
        public void Run_LeonImport()
        {
            string rxNumberQualifier = "1111111";
            agentInfo = Helpers.InitExistingAgent("UnitTests_LeonImport");
            Guid pid = DBHelpers.AddPatient(agentInfo, lastName, "Run_LeonExport", false);
            Guid admid = DBHelpers.AddEncounter(agentInfo, pid);
            Guid mid = DBHelpers.AddMedication(agentInfo, lastName, pid, admid);
            string oid = mid.ToString();

            DBHelpers.AddMedicationXref(agentInfo, oid, rxNumberQualifier);

            // The value stored as the medication cross-reference is also placed in the trace id of
            // both messages.
            message = HL7MessageLibrary.RxFill.Replace("{{TRACEID}}", rxNumberQualifier); 
            RunAgent();

            message = HL7MessageLibrary.RefReq.Replace("{{TRACEID}}", rxNumberQualifier);
            RunAgent();

            DBHelpers.RemoveMedicationXRef(agentInfo.ExternalSystemID, oid);
            DBHelpers.RemovePatient(pid);

            // After both runs, the agent's success count must be exactly one.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }
        #endregion

    }
}
