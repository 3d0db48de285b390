namespace GalraNo.Interfaces.UnitTests
{
    using System;
    using System.Collections;
    using System.Collections.Generic;
    using System.Reflection;
    using GalraNo.Core;
    using GalraNo.Core.ExceptionHandling;
    using GalraNo.Core.Logging;
    using GalraNo.Data;
    using GalraNo.Hie.Configuration;
    using GalraNo.Interfaces.BusinessLogicLayer;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.DataModel;
    using GalraNo.Interfaces.DTL;
    using GalraNo.Interfaces.TransportLayer;
    using GalraNo.Interfaces.UnitTest;
    using NUnit.Framework;
    using Dravonix.Symphonia3;

    /// <summary>
    /// Test HL7 export agents 
    /// </summary>
    [TestFixture]
    public partial class TestHL7ExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Private fields 

        /// <summary>
        /// Retry counter
        /// </summary>
        private int retryCounter;

        /// <summary>
        /// Default logger
        /// </summary>
        private LogWriter defaultLogger;

        /// <summary>
        /// Control id of the last sent message
        /// </summary>
        private string controlID;

        /// <summary>
        /// DTL name
        /// </summary>
        private string dtl;

        /// <summary>
        /// Business logic layer name
        /// </summary>
        private string bll;

        /// <summary>
        /// PCF file
        /// </summary>
        private string pcfFile;

        /// <summary>
        /// Whether Commit was called
        /// </summary>
        private bool commitCalled;

        /// <summary>
        /// Acknowledgement type to return
        /// </summary>
        private string successType;

        /// <summary>
        /// Whether Start was called
        /// </summary>
        private bool startCalled;

        /// <summary>
        /// Whether Stop was called
        /// </summary>
        private bool stopCalled;

        /// <summary>
        /// Sent messages
        /// </summary>
        private List<string> messageSentList;

        /// <summary>
        /// Registry Id
        /// </summary>
        private int? registryID = 7777;

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the <see cref="TestHL7ExportAgents"/> class.
        /// </summary>
        public TestHL7ExportAgents()
        {
            // Turn off exception handler
            ExceptionHandler.ShowGUI = false;

            // Turn on logging
            if (!Logger.Logging)
            {
                // This block runs only when logging is not already active; otherwise defaultLogger
                // stays null and the logger that is already running is kept.
                this.defaultLogger = new TextLogWriter("TestHL7ExportAgents", "TestHL7ExportAgents.txt");
                Logger.StartLogging(this.defaultLogger);
                Helpers.SetLogLevel();
            }
        }

        #endregion Constructors

        #region Properties 

        /// <summary>
        /// Gets a value indicating whether Supports Ack
        /// </summary>
        public bool SupportsAck
        {
            // Fixed at true for every test; Receive supplies the acknowledgement text that goes
            // with each Send.
            get { return true; }
        }
        #endregion Properties 

        #region Public methods - ITransportProvider

        /// <summary>
        /// Start
        /// </summary>
        public void Start()
        {
            // Only records the call; no connection or resource is opened.
            this.startCalled = true;
        }

        /// <summary>
        /// Stop
        /// </summary>
        public void Stop()
        {
            // Only records the call; there is nothing to release.
            this.stopCalled = true;
        }
        /// <summary>
        /// Send
        /// </summary>
        /// <param name="message">
        /// Message value
        /// </param>
        public void Send(string message)
        {
            // A new Symphonia is built on every call from agentInfo and pcfFile (HL7v25.pcf, set
            // in Init), so agentInfo must already be set by the test before the agent sends.
            Symphonia dtl = new Symphonia(this.agentInfo, this.pcfFile);
            IMessageElement hl7MessageObj = dtl.SymphoniaFactory.Parse(message);

            // Validation comes before anything is recorded: if ValidateMessage throws, the message
            // is not added to messageSentList, and controlID and HL7ROOT keep their earlier
            // values.
            dtl.ValidateMessage(hl7MessageObj);
            // Receive substitutes this id into the MSA segment, so the acknowledgement echoes the
            // control id of the most recent message sent.
            this.controlID = hl7MessageObj.GetElementAt("MSH/MessageControlID").Value;
            this.messageSentList.Add(message);
            // Keeps the parsed tree of the latest message so tests can walk its segments after the
            // agent has run.
            this.HL7ROOT = hl7MessageObj;
        }

        /// <summary>
        /// Add Property for testing seting
        /// </summary>
        public IMessageElement HL7ROOT
        { get; set; }

        /// <summary>
        /// Receive
        /// </summary>
        /// <returns>
        /// Receive test
        /// </returns>
        public string Receive()
        {
            string ackMessage;
            // Init sets "AA", which falls to the default case. AE and AR give rejections with an
            // error text. AA_ERR adds ERR segments with severities W and I, and AE_ERR adds a
            // third one with E. AA_ERR_NO_SEVERITY has one ERR with an empty severity field, and
            // AA_EMPTY_ERR has an empty ERR segment.
            switch (this.successType)
            {
                case "AE":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AE|<controlID>||||^Invalid ID format\r\n";
                    break;
                case "AR":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AR|<controlID>||||^Not HL7 formatted message\r\n";
                    break;
                case "AA_ERR":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AA|<controlID>||||^Success\r\nERR||RXA^1^10^1^1|UIDP^Could not resolve provider ID^LOC|W\r\nERR||RXA^1^11^1^4^1|PIKY^Possible typo in facility name^LOC|I\r\n";
                    break;
                case "AE_ERR":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AE|<controlID>||||^Error\r\nERR||RXA^1^10^1^1|UIDP^Could not resolve provider ID^LOC|W\r\nERR||RXA^1^11^1^4^1|PIKY^Possible typo in facility name^LOC|I\r\nERR||RXA^1^5^1^1|BGIE^Vaccine code is missing^LOC|E\r\n";
                    break;
                case "AA_ERR_NO_SEVERITY":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AA|<controlID>||||^Success\r\nERR||RXA^^10^^|BS^Just Messing with your head^LOC|\r\n";
                    break;
                case "AA_EMPTY_ERR":
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AA|<controlID>||||^Success\r\nERR||||\r\n";
                    break;
                case "NoAck":
                    // retryCounter is never reset in Init, so it counts NoAck calls across all
                    // tests run by this instance. Calls 1 to 4 return an empty string, and call 5
                    // and every later one get an AA acknowledgement.
                    this.retryCounter++;
                    if (this.retryCounter < 5)
                    {
                        return string.Empty;
                    }

                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AA|<controlID>||||^Success\r\n";
                    break;
                default:
                    ackMessage = "MSH|^~\\&|||||20070601||ACK|733625\r\nMSA|AA|<controlID>||||^Success\r\n";
                    break;
            }

            // If no message has been sent since Init, controlID is null and string.Replace removes
            // the placeholder, which leaves the MSA control-id field empty.
            ackMessage = ackMessage.Replace("<controlID>", this.controlID);
            return ackMessage;
        }

        /// <summary>
        /// Commit test
        /// </summary>
        public void Commit()
        {
            // The tests assert that this flag is true after a successful export.
            this.commitCalled = true;
        }
        #endregion Public methods - ITransportProvider

        #region Private methods

        /// <summary>
        /// RunAgent 
        /// </summary>
        private void RunAgent()
        {
            // Passes the fixture itself as the transport, so the agent's Send and Receive calls
            // land on the methods above.
            RunAgent(this);
        }

        /// <summary>
        /// Run Agent
        /// </summary>
        /// <param name="transporProvider">
        /// Transport Provider
        /// </param>
        private void RunAgent(ITransportProvider transporProvider)
        {
            // CreateAgent is static and non-public, so it is found by reflection and matched on
            // its five parameter types. If no method matches, GetMethod returns null and the
            // Invoke below throws.
            MethodInfo method = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static | BindingFlags.NonPublic, null, new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // Set on every run, so it overrides any value a test placed under this key before
            // calling RunAgent.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            // The bll and dtl type names come from Init, and the fixture is passed as the
            // IQueueEntryNotifier; the cast throws if the created object is not an
            // IBusinessLogicLayer.
            IBusinessLogicLayer agent = (IBusinessLogicLayer)method.Invoke(null, new object[] { this.bll, this.dtl, this, transporProvider, this.agentInfo });
            // The events are raised while the agent is started, and Stop follows as soon as
            // SendMessage returns.
            agent.Start();
            this.SendMessage();
            agent.Stop();
        }
        
        /// <summary>
        /// Run File Export Agent 
        /// </summary>
        private void RunFileExportAgent()
        {
            // The transport here is given as the type name of ClientFileProvider, and the fixture
            // is passed only as the notifier. Its Send and Receive are therefore not this agent's
            // transport, and messageSentList and controlID are not filled by this run.
            MethodInfo method = typeof(AgentFactory).GetMethod("CreateExportAgent", BindingFlags.Static | BindingFlags.NonPublic, null, new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(string), typeof(AgentInfo) }, null);
            IBusinessLogicLayer agent = (IBusinessLogicLayer)method.Invoke(null, new object[] { this.bll, this.dtl, this, "GalraNo.Interfaces.TransportLayer.ClientFileProvider", this.agentInfo });
            agent.Start();
            this.SendMessage();
            agent.Stop();
        }

        /// <summary>
        /// Send Messaage event
        /// </summary>
        private void SendMessage()
        {
            // Connect and disconnect are both raised with null event arguments, and both come
            // before the queue entry is offered.
            if (this.OnConnect != null)
            {
                this.OnConnect(this, null);
            }

            if (this.OnDisconnect != null)
            {
                this.OnDisconnect(this, null);
            }

            if (null != this.OnQueueEntryAvailable)
            {
                // Offers this.queueEntry, which each test loads from the database before running
                // the agent.
                this.OnQueueEntryAvailable(this, new QueueEntryEventArgs(this.queueEntry));
                // Batch completion follows the single entry, so each run is a one-entry batch.
                this.OnBatchComplete(this, new EventArgs());
            }
        }
        #endregion Private methods

        #region Public methods - ITransportProvider

        /// <summary>
        /// Event handling of OnReceive 
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// Event handling of OnConnect
        /// </summary>       
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// Event handling of OnDisconnect
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion Public methods - ITransportProvider

        #region Public events - IQueueEntryNotifier

        /// <summary>
        /// Event handling of OnQueueEntryAvailable
        /// </summary>
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        /// <summary>
        /// Event handling of OnBatchComplete
        /// </summary>
        public event EventHandler<EventArgs> OnBatchComplete;

        #endregion Public events - IQueueEntryNotifier

        #region SetUp/TearDown

        /// <summary>
        /// Init test environment
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Clears per-test results so that the control id, commit flag, sent list and
            // start/stop flags from an earlier test cannot satisfy a later assertion; retryCounter
            // is not part of this reset.
            this.controlID = null;
            this.commitCalled = false;
            this.successType = "AA";
            this.messageSentList = new List<string>();
            this.dtl = "GalraNo.Interfaces.DTL.HL7Export";
            this.bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTExport";
            this.pcfFile = "HL7v25.pcf";
            this.startCalled = false;
            this.stopCalled = false;
            // Removes patients with the shared test last name before the test adds new ones under
            // that name.
            DBHelpers.RemovePatient(Helpers.LastName);
            // The relation created here for "0002" is removed with the same id in TearDown.
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
        }

        /// <summary>
        /// Clean up test environment
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // Disposes agentInfo and then its LogWriter, and nulls the field so a test that never
            // created an agent skips this block.
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose();
                this.agentInfo.LogWriter.Dispose();
                this.agentInfo = null;
            }
            DBHelpers.RemoveProviderUserReln(0, "0002");
        }

        /// <summary>
        /// Exit test
        /// </summary>
        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            //// Wait for the log to be written before amputating the logger
            Logger.StopLogging(120000);
        }
        #endregion SetUp/TearDown

        #region Test cases

        /// <summary>
        /// Run A04 Allergy Severity
        /// </summary>
        [Test]
        public void Run_A04_Allergy_Severity()
        {
            // Loads a stored agent configuration and overrides its export options for this test
            // only; TearDown disposes it afterwards.
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            this.agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            this.agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            this.agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_Yes;
            agentInfo.Options["Export_Allergy_Comment"] = NGValue_Yes;
            ArrayList segmentList = new ArrayList()
                         { 
                            "AL1",
                            "EVN",
                            "GT1",
                            "IN1",
                            "IN2",
                            "MSH",
                            "NTE",
                            "PD1",
                            "PID",                            
                            "PV1",
                            "DG1",
                            "PR1",
                            "GT1" 
                        };
            // Stores the segment list under the ADTA04 option; GT1 appears twice in the list.
            agentInfo.Options["ADTA04"] = new NGValue(segmentList);

            // A patient will be exported
            Guid patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_A04_Allergy_Severity_export", false);

             // Export this encouner
            Guid encounterId = DBHelpers.AddEncounter(this.agentInfo, patientId);

            // Create patient allergy
            Guid patientAllergyId = DBHelpers.AddPatientAllergy(this.agentInfo, patientId, encounterId, string.Empty, true);

            // Create queue entry for patient allergy
            Guid queueEntryId = DBHelpers.AddQueueEntry(this.agentInfo, patientId, encounterId, Purpose.NewPatientAllergy, patientAllergyId, null);

            QueueEntryCollection queueEntryColl;
            using (DatabaseClient dbclient = this.agentInfo.CreateDBClient())
            {
                // Add the new queue entry to the queueEntryPooler
                queueEntryColl = new QueueEntryCollection(this.agentInfo, queueEntryId);

                // Fetch the queue entry 
                if (queueEntryColl.Count > 0)
                {
                    // If the collection is empty, queueEntry is not assigned and keeps whatever
                    // value it already held.
                    this.queueEntry = queueEntryColl[0];
                }

                // Export the new patient encounter
                this.RunAgent();
            }

            // SuccessCount counts successes on this agentInfo, which was created fresh in this
            // test, so one exported entry gives 1.
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), this.queueEntry.State);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);
            Assert.That(this.messageSentList[0].IndexOf("AL1"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[0].IndexOf("NTE"), Is.GreaterThan(-1));
            // Checks the exact text of the first AL1 fields, including the allergen code and the
            // severity code.
            Assert.That(this.messageSentList[0].IndexOf("AL1|1|1|3521^DISINFECTANT|24484000^severe"), Is.GreaterThan(-1));
            
            // This is the tree parsed in Send from the last message the agent sent.
            IMessageElement hl7Root = this.HL7ROOT;

            // tests for multiple allergens in a single allergy
            IMessageElement multipleAllergensSegment = hl7Root.GetElementAt("ALLERGY");
            // Takes the first ALLERGY group and its AL1 segment.
            IMessageElement AL1 = multipleAllergensSegment[0].GetElementAt("AL1");
            int count = AL1.GetElementAt("AllergyReaction").Count;
            // Counts the AllergyReaction repetitions in that AL1 and requires exactly five.
            Assert.IsTrue(count.Equals(5), string.Format("Expect count is 5, actual count is {0}", count));
            // Commit must have been called, which the tests take as the sign of a completed
            // export.
            Assert.IsTrue(this.commitCalled);
        }

        /// <summary>
        /// A08 Allergy Insert/Update
        /// </summary>
        [Test]
        public void Run_A08_Allergy_Insert_Update()
        {
            this.agentInfo = Helpers.InitExistingAgent(UNITTESTS_HL7_DEMOGRAPHICSEXPORT);
            this.agentInfo.Options["Export_Patient_New"] = NGValue_Yes;
            this.agentInfo.Options["Export_Patient_Updated"] = NGValue_Yes;
            agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
            this.agentInfo.Options["Interface_User_Id"] = NGValue_Int_0;
            agentInfo.Options["Export_Patient_Encounter"] = NGValue_Bool_True;
            agentInfo.Options["Export_Changed_By_Interface"] = NGValue_Bool_True;
            agentInfo.Options["Practice_Options"] = NGValue_Default_Practice;
            agentInfo.Options["Enc_Export_Charges"] = NGValue_No;
            agentInfo.Options["Enc_Export_Patient_Diagnosis"] = NGValue_Yes;
            ArrayList segmentList = new ArrayList()
                         { 
                            "AL1",
                            "EVN",
                            "GT1",
                            "IN1",
                            "IN2",
                            "MSH",
                            "NTE",
                            "PD1",
                            "PID",                            
                            "PV1",
                            "DG1",
                            "PR1",
                            "GT1" ,
                            "ZOD"
                        };
            // Same segment list as the A04 test plus ZOD, whose presence is asserted after each
            // run.
            agentInfo.Options["ADTA08"] = new NGValue(segmentList);
            ArrayList payer = new ArrayList()
                         { 
                            "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" 
                        };
            // Restricts the payers to send to the single GUID in the list.
            agentInfo.Options["Payer_To_Send"] = new NGValue(payer);

            // A patient will be exported
            Guid patientId = DBHelpers.AddPatient(this.agentInfo, Helpers.LastName, "Run_A08_Allergy_Insert_Update", false);

            // Export this encouner
            Guid encounterId = DBHelpers.AddEncounter(this.agentInfo, patientId);

            // Create patient allergy
            Guid patientAllergyId = DBHelpers.AddPatientAllergy(this.agentInfo, patientId, encounterId, string.Empty, true);

            // Create queue entry for patient allergy
            Guid queueEntryId = DBHelpers.AddQueueEntry(this.agentInfo, patientId, encounterId, Purpose.UpdatePatientAllergy, patientAllergyId, null);

            // Diagnosis and insurance are added after the queue entry exists but before the agent
            // runs, which is why DG1, IN1 and IN2 are expected in both sent messages.
            DBHelpers.AddPatientDiagnosis(this.agentInfo, patientId, encounterId, true);

            DBHelpers.AddInsurance(this.agentInfo, patientId, encounterId);
            QueueEntryCollection queueEntryColl;
            using (DatabaseClient dbclient = this.agentInfo.CreateDBClient())
            {
                // Add the new queue entry to the queueEntryPooler
                queueEntryColl = new QueueEntryCollection(this.agentInfo, queueEntryId);

                // Fetch the queue entry 
                if (queueEntryColl.Count > 0)
                {
                    this.queueEntry = queueEntryColl[0];
                }

                // Export the new patient encounter
                this.RunAgent();
            }

            Assert.AreEqual(QueueEntryState.State.Success.ToString(), this.queueEntry.State);
            Assert.AreEqual(1, this.agentInfo.AgentMetrics.SuccessCount);

            Assert.That(this.messageSentList[0].IndexOf("DG1"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[0].IndexOf("IN1"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[0].IndexOf("IN2"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[0].IndexOf("ZOD|"), Is.GreaterThan(-1));
            Assert.IsTrue(this.commitCalled);

            // Delete patient allergy 
            queueEntryId = DBHelpers.AddQueueEntry(this.agentInfo, patientId, encounterId, Purpose.DeletePatientAllergy, Guid.Empty, null);

            // run agent
            using (DatabaseClient dbclient2 = this.agentInfo.CreateDBClient())
            {
                // Add the new queue entry to the queueEntryPooler
                QueueEntryCollection queueEntryColl2 = new QueueEntryCollection(this.agentInfo, queueEntryId);

                // Fetch the queue entry 
                if (queueEntryColl2.Count > 0)
                {
                    // This second entry is for deleting the allergy and passes Guid.Empty as the
                    // allergy id; it is loaded into queueEntry the same way as the first.
                    this.queueEntry = queueEntryColl2[0];
                }

                // Export the new patient encounter
                this.RunAgent();
            }

            // The same agentInfo is reused, so SuccessCount is cumulative and reads 2 after the
            // second export.
            Assert.AreEqual(QueueEntryState.State.Success.ToString(), this.queueEntry.State);
            Assert.AreEqual(2, this.agentInfo.AgentMetrics.SuccessCount);
            
            // messageSentList is not cleared between the two runs, so index 1 holds the delete
            // message.
            Assert.That(this.messageSentList[1].IndexOf("DG1"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[1].IndexOf("IN1"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[1].IndexOf("IN2"), Is.GreaterThan(-1));
            Assert.That(this.messageSentList[1].IndexOf("ZOD|"), Is.GreaterThan(-1));
        }

        #endregion Test cases
    }
}
