using System;
using System.Collections.Generic;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting;
using Microsoft.Win32;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Test.Intg;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest.DataModel;
using NUnit.Framework;
using GalraNo.Interfaces.DataModel.Lab;
using GalraNo.Data.EntityTypes;
using GalraNo.EMR.Data;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DataModel.Standard;


namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Contains unit tests for the agents to export Continuity of Care Records
    /// </summary>
    [TestFixture]
    public partial class TestCDAExportAgents : TestHL7ImportExportAgentsBase, ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Private variables

        private string message;
        private Purpose purpose;
        private bool nistValidationServiceIsUp;
        private string documentFormat;
        
        #endregion

        #region ITransportWithAttachment Members

        /// <summary>
        /// Gets a flag value that specifies whether the transport supports the
        /// ACK/NAK confirmation
        /// </summary>
        public bool SupportsAck
        {
            // The transport reports ACK support, yet the two-argument Send returns null, so the
            // agent receives no acknowledgment body from it.
            get { return true; }
        }

        /// <summary>
        /// Synchronously sends the message to an external system and 
        /// returns the response.
        /// </summary>
        /// <param name="message">The to be sent message.</param>
        /// <param name="attachments">The array of HttpAttachment objects. Each
        /// object contains FileName and Content for the attachment file</param>
        /// <returns></returns>
        public string Send(string message, List<HttpAttachment> attachments)
        {
            return null;
        }

        #endregion

        #region ITransportProvider Members

        /// <summary>
        /// Gets the message from the transport.
        /// </summary>
        /// <returns>Message from the tranport.</returns>
        public string Get()
        {
            return string.Empty;
        }

        /// <summary>
        /// Sets the URL on which we want to receive the data.
        /// </summary>
        /// <value>HTTP URL e.g. http://systemname/myApplication</value>
        public string URL
        {
            set { }
        }

        /// <summary>
        /// Sets the SOAPAction HttpProvider attribute
        /// </summary>
        /// <value>SOAPACtion HTTP header value.</value>
        public string SoapAction
        {
            set { }
        }

        /// <summary>
        /// Sets the user account and password to use for Basic authentication
        /// </summary>
        /// <value> User account and password in the form "account[:password]". If the
        /// string is enclosed in double quotes then it is assumed that the string contains
        /// the exact parameter to send and no Base64 encoding is done.
        /// To be used in situations where the other system requires a custom formatting
        /// of the parameter.</value>
        public string BasicAuthentication
        {
            set { }
        }

        /// <summary>
        /// Begins listening on the transport implementation and 
        /// raises OnReceive for every message received.
        /// </summary>
        public void Start()
        {
        }

        /// <summary>
        /// Stops listening on the transport implementation.
        /// </summary>
        public void Stop()
        {
        }

        /// <summary>
        /// Sends the message.
        /// </summary>
        /// <param name="message">The message that has to be sent</param>
        /// <remarks>Throws Exception if failed</remarks>
        public void Send(string message)
        {
            // The last sent document is kept in this.message whether or not validation runs.
            this.message = message;
            // Validation is skipped when the service check failed; every test checks this flag
            // first and ignores itself when the service is down, so in practice the export is
            // always validated.
            if (nistValidationServiceIsUp)
            {
                ValidateFile(message);
            }
        }

        /// <summary>
        /// Validates the given content
        /// </summary>
        /// <param name="content">Content to be validated</param>
        private void ValidateFile(string content)
        {
            // The cancer event report format is checked against the XDS-MS medical summary rules
            // and overrides the purpose the test set. Init resets documentFormat to empty, so this
            // branch runs only for a test that sets that format.
            if (documentFormat == NGValue_Cancer_Event_Report.GetString())
            {
                purpose = Purpose.XdsmsMedicalSummary;
            }
            string errors = string.Empty;
            // A validation failure throws out of Send, so the agent sees a failed send and the
            // queue entry does not reach Success.
            if (!NistValidator.Validate(content, purpose, ref errors))
            {
                throw new Exception(string.Format("Failed to validate document: {0}", errors));
            }
        }

        #endregion

        #region ITransportSyncProvider Members

        /// <summary>
        /// Gets the message from the transport.
        /// </summary>
        /// <returns>Message from the tranport.</returns>
        public string Receive()
        {
            return null;
        }

        /// <summary>
        /// Commit any pending changes.
        /// </summary>
        public void Commit()
        {
        }

        #endregion

        #region ITransportProvider events

        /// <summary>
        /// Is raised when the message is received from the external system.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// Notify agent to connect to an external system
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// Notify agent to disconnect from an external system
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion

        #region IQueueEntryNotifier events

        /// <summary>
        /// Event fired when a new queue entry is available.
        /// </summary>
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        /// <summary>
        /// Event raised when no more queue to be processed
        /// </summary>
        public event EventHandler<EventArgs> OnBatchComplete;

        #endregion
        
        #region private methods
        /// <summary>
        /// Performs the actual running of agent.
        /// </summary>
        private void RunAgent()
        {
            // CreateAgent is non-public and static on AgentFactory, so it is found by reflection
            // with an exact parameter list; if that signature changes, GetMethod returns null and
            // the Invoke below throws a NullReferenceException.
            MethodInfo mi = typeof(AgentFactory).GetMethod
            (
                "CreateAgent",
                BindingFlags.NonPublic | BindingFlags.Static,
                null,
                new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) },
                null
                );

            // The fixture passes itself as both the queue notifier and the transport, so the
            // agent's sends reach Send(string) here and its queue events come from SendMessage.
            IBusinessLogicLayer bllInterface = (IBusinessLogicLayer)mi.Invoke(null, new object[]
                                                                                        {
                                                                                            "GalraNo.Interfaces.BusinessLogicLayer.CDTExport",
                                                                                            "GalraNo.Interfaces.DTL.CDAExport",
                                                                                            this,
                                                                                            this,
                                                                                            agentInfo
                                                                                        });
            // These options are set after the agent is created but before Start, so they still
            // reach the agent only if it reads agentInfo at or after Start.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            agentInfo.ExternalSystemID = string.Empty;
            bllInterface.Start();
            // SendMessage runs synchronously between Start and Stop, so by the time Stop returns
            // the queue entry has been processed and the test can assert on its state.
            SendMessage();
            bllInterface.Stop();
        }

        /// <summary>
        /// Simulates sending a message
        /// </summary>
        private void SendMessage()
        {
            // Connect and disconnect are raised before the queue entry, so the agent must be able
            // to process the entry without being connected to an external system.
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
                // queueEntry stays at its previous value when a test finds no rows for its queue
                // ID, so the entry raised here may belong to an earlier test.
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // OnBatchComplete is raised without a null check, so this throws if the agent
                // subscribed to OnQueueEntryAvailable but not to OnBatchComplete.
                OnBatchComplete(this, new EventArgs());
            }
        }
        #endregion Private methods

        #region Test methods

        /// <summary>
        /// The init.
        /// </summary>
        [SetUp]
        public void Init()
        {
            // GUI error display is turned off so an exception during the export cannot block an
            // unattended test run with a dialog.
            ExceptionHandler.ShowGUI = false;
            // Any patient left from an earlier run under the shared test last name is removed, so
            // each test starts from a single fresh patient.
            DBHelpers.RemovePatient(Helpers.LastName);
            // Each exclusion record added here is removed in TearDown by the same table and code;
            // a new filter needs an entry in both places or it will remain in the database.
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "52959049505", "NDC");
            DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "493", "ICD-9");
            DBHelpers.AddExclusionRecord("intrf_procedure_filter", "93650", "CPT-4");
            DBHelpers.AddExclusionRecord("intrf_problems_filter", "786.4", "SNOMED-CT");
            // documentFormat is reset before every test because ValidateFile reads it to decide
            // whether to override the purpose.
            documentFormat = string.Empty;

        }

        /// <summary>
        /// The tear down.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            DBHelpers.DeleteExclusionRecord("intrf_medication_filter", "52959049505");
            DBHelpers.DeleteExclusionRecord("intrf_diagnosis_filter", "493");
            DBHelpers.DeleteExclusionRecord("intrf_procedure_filter", "93650");
            DBHelpers.DeleteExclusionRecord("intrf_problems_filter", "786.4");

        }

        /// <summary>
        /// Tests the agent being able to export a CCD XDSMedSummary document
        /// </summary>
        [Test]
        public void Test_XDSMS_MedicalSummary()
        {
            // The service is checked before anything is written to the database, so an ignored
            // test leaves no queue entry behind.
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_XDSMS_MedicalSummary Test Ignored as NIST validation service is down");
            }
            
            //Arange
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            // C32 options are applied first, and the lines after them overwrite specific option
            // keys, so this order must be kept.
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            // The stylesheet path is resolved against the current working directory, so the
            // TestFiles folder must sit under the directory the test runner uses.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;
            EZDom queueEntryXML = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out personID, out queueEntryXML, false);

            
            // purpose is a field and not a local because ValidateFile reads it when the agent
            // sends the document.
            purpose = Purpose.XdsmsMedicalSummary;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, Guid.Empty, purpose, Guid.Empty, queueEntryXML.InnerXml);

            // The collection is loaded with the queue ID just inserted, so it should hold that
            // single entry.
            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }
            
            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            // The success count must be exactly one, meaning only the entry raised by SendMessage
            // was processed during this run.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Tests the agent being able to export a CCD XDSMedSummary document
        /// </summary>
        [Test]
        public void Test_XDSMS_Referral()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_XDSMS_Referral Test Ignored as NIST validation service is down");
            }
            
            //Arange
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;
            EZDom queueEntryXML = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out personID, out queueEntryXML, false);

            
            purpose = Purpose.XdsmsReferral;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, Guid.Empty, purpose, Guid.Empty, queueEntryXML.InnerXml);

            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }

            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Tests the agent being able to export a CCD XDSMedSummary document
        /// </summary>
        [Test]
        public void Test_XDSMS_EDReferral()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_XDSMS_EDReferral Test Ignored as NIST validation service is down");
            }
            
            //Arange
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;
            EZDom queueEntryXML = new EZDom();
            DBHelpers.LoadTestPatient(agentInfo, out personID, out queueEntryXML, false);

            
            purpose = Purpose.XdsmsEDReferral;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, Guid.Empty, purpose, Guid.Empty, queueEntryXML.InnerXml);

            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }

            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Tests the agent being able to export a CCD XDSMedSummary document for Referral without any clinical data
        /// </summary>
        [Test]
        public void Test_CCD_XDSMS_Referral_No_Clinical_Data()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_XDSMS_Referral_No_Clinical_Data Test Ignored as NIST validation service is down");
            }
            
            //Arange
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;

            // This patient is created without calling LoadTestPatient, so it has no clinical data.
            // Its MRN cross-reference is added below by hand.
            personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_XDSMS_Referral_No_Clinical_Data", false);

            // Encounter is required for CCD export
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);


            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                // The patient MRN cross-reference job does nothing until CommitJobs writes it
                // through a database client; without the commit the patient has no MRN for the
                // export.
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personID), "44357", CrossReferenceManager.CrossReferenceType.PatientMRN);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }
            
            purpose = Purpose.XdsmsReferral;

            // The null queue XML and the explicit encounter ID make the export work from the
            // encounter alone, not from a prepared queue document.
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID, purpose, Guid.Empty, null);

            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }

            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Tests the agent being able to export a CCD XDSMedSummary document for ED Referral with no clinical data
        /// </summary>
        [Test]
        public void Test_CCD_XDSMS_EDReferral_No_Clinical_Data()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_XDSMS_EDReferral_No_Clinical_Data Test Ignored as NIST validation service is down");
            }
            
            //Arange
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_XDSMS;
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(Path.GetFullPath(@"TestFiles\CCD.xsl"));
            agentInfo.Options["Practice_Options"] = NGValue_CrossReference;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;
            personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_XDSMS_EDReferral_No_Clinical_Data", false);
            // Encounter is required for CCD export
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personID), "44357", CrossReferenceManager.CrossReferenceType.PatientMRN);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            purpose = Purpose.XdsmsEDReferral;
            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID, purpose, Guid.Empty, null);

            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }
            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }

        /// <summary>
        /// Tests the agent being able to export a CCD C32-CDSC document with no clinical data
        /// </summary>
        [Test]
        public void Test_CCD_C32_V25_CDSC_No_Clinical_Data()
        {
            nistValidationServiceIsUp = NistValidator.CheckServiceIsUp();
            if (!nistValidationServiceIsUp)
            {
                Assert.Ignore("Test_CCD_C32_V25_CDSC_No_Clinical_Data Test Ignored as NIST validation service is down");
            }
            
            //Arange
            purpose = Purpose.C32V25CDSC;
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_XDSMS_EXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Document_Format"] = NGValue_C32_CDSC;
            // The stylesheet here is an absolute URL and not a local file, so this test also
            // depends on that host being reachable if the agent fetches the stylesheet.
            agentInfo.Options["DefaultStyleSheetURI"] = new NGValue(@"http://stylesheets.example/Stylesheet/Demo/ahead-blue.xsl");
            // File validation inside the agent is turned on for this format, on top of the
            // validation this fixture runs in Send.
            agentInfo.Options["Validate_Files"] = NGValue_Yes;
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            SetIDSettingsDefaultOption();
            Guid personID;
            personID = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Test_CCD_C32_V25_No_Clinical_Data", false);

            // Encounter is required for CCD export
            Guid encounterID = DBHelpers.AddEncounter(agentInfo, personID);
            using (DatabaseClient dbClient = agentInfo.CreateDBClient())
            {
                agentInfo.CrossReferenceManager.AddJob(new NGValue(personID), "44357", CrossReferenceManager.CrossReferenceType.PatientMRN);
                agentInfo.CrossReferenceManager.CommitJobs(dbClient);
            }

            Guid queueID = DBHelpers.AddQueueEntry(agentInfo, personID, encounterID, purpose, Guid.Empty, null);

            QueueEntryCollection queueCollection = new QueueEntryCollection(agentInfo, queueID);
            if (queueCollection.Count > 0)
            {
                queueEntry = queueCollection[0];
            }
            
            //Act
            RunAgent();

            //Assert Queue state is success
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
        }
        #endregion
    }
}
