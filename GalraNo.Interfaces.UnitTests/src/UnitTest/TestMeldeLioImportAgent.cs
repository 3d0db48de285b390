using System;
using NUnit.Framework;
using RosettaUnitTest;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Core.Logging;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using System.Reflection;
using GalraNo.Data;
using GalraNo.Interfaces.Contracts;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestMeldeLioImportAgent : ITransportProvider
    {
        #region Variables
        string message;
        AgentInfo agentInfo;
        private LogWriter defaultLogger;
        private string extroInfo = string.Empty;

        // The BLL/DTL we'll be using for these tests
        private string lastName = System.Environment.MachineName;
        private const string dtl = "GalraNo.Interfaces.DTL.MeldeLioImport";
        private const string bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";
        #endregion
        #region Constructors
        public TestMeldeLioImportAgent()
        {
            // If there is no other logging in the system start one, otherwise don't.
            // The test harness currently runs all the unit tests using the same
            // appdomain so later tests will reuse the logging started by the first test.
            if (!Logger.Logging)
            {
                // Errors must not open a dialog during an unattended test run.
                ExceptionHandler.ShowGUI = false;
                defaultLogger = new TextLogWriter("TestMeldeLioImportAgent", "TestMeldeLioImportAgent.txt");
                Logger.StartLogging(defaultLogger);
                Helpers.SetLogLevel();
            }
        }
        #endregion
        #region Private Methods
        /// <summary>
        /// Instantiates the test BLL providing it with our ITransportProvider to call back to,
        /// starts it up waits for it to be done then closes it down.
        /// </summary>
        private void RunAgent()
        {
            // Create a new Business Layer and Data Layer, pass it a reference to the transport provider,
            // and ask it to process the message. Note this uses reflection to call the protected method.
            MethodInfo CreateAgent = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
                new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);

            // The agent receives this fixture as its transport, so it reaches back to OnReceive,
            // OnConnect and OnDisconnect raised in SendMessage.
            IBusinessLogicLayer client = (IBusinessLogicLayer)CreateAgent.Invoke(null, new object[] { bll, dtl, this, agentInfo });

            // Start the agent
            client.Start();


            // delete the person xref when the created person id no longer has a person
            Guid personId = DBHelpers.getPersonId(Helpers.LastName + "16438523");
            // A leftover xref whose person was deleted by an earlier cleanup would point the
            // import at a missing person, so it is removed before the message is sent; the key is
            // the same last name plus "16438523" that the messages build.
            if (personId != Guid.Empty && DBHelpers.GetPerson(personId, agentInfo) == null)
            {
                DBHelpers.DeletePersonXref(agentInfo, Helpers.LastName + "16438523");
            }
            // Send the message and then stop the agent
            SendMessage();
            // The agent is stopped after every send, so each RunAgent call is one full start, send
            // and stop cycle.
            client.Stop();

        }
        /// <summary>
        /// Performs the actions that send message does.  Currently makes sure the connect and receive events are raised.
        /// </summary>
        private void SendMessage()
        {
            // these connect and disconnect events are required so that Rosetta.BaseAgent can work properly
            // but since this test does not actually connect anything, we just use this to follow the appropriate
            // procedure
            if (OnConnect != null)
            {
                // The connect event comes before the receive and disconnect events, the order the
                // agent expects.
                OnConnect(this, null);
            }

            //Send the data to our test BLL
            if (OnReceive != null)
            {
                // replace LastName with a uniqueish lastname that we can delete
                message = message.Replace("<LastName>", Helpers.LastName);
                // Guid placeholders are filled with fresh values on each send, so repeated runs of
                // one message do not reuse ids.
                message = Helpers.InjectGuids(message);
                // extroInfo travels with the message and is set to "ADT" or "DFT" by the tests to
                // tell demographic records from charges.
                OnReceive(this, new ProviderEventArgs(message, extroInfo));
            }
            // these connect and disconnect events are required so that Rosetta.BaseAgent can work properly
            if (OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }
        }

        #endregion
        #region ITransportProvider Members

        public bool SupportsAck
        {
            get { return true; }
        }

        /// <summary>
        /// Starts the transport provider.  Does nothing currently.
        /// </summary>
        public void Start()
        {
            agentInfo.Trace("Start()");
        }

        /// <summary>
        /// Stops the transport provider.  Does nothing currently.
        /// </summary>
        public void Stop()
        {
            agentInfo.Trace("Stop()");
        }

        /// <summary>
        /// Sends the message to the BLL.
        /// </summary>
        /// <param name="message"></param>
        public void Send(string message)
        {
        }

        /// <summary>
        /// Recieve the message from the BLL.
        /// </summary>
        /// <returns></returns>
        public string Receive()
        {
            return "";
        }

        /// <summary>
        /// Acknowledges the message received in the BLL.
        /// </summary>
        public void Commit()
        {
        }

        /// <summary>
        /// Event is raised when the provider received a message.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// This event is raised when the BLL connects to the provider.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// This event is raised when the BLL has completed it's process.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        #endregion

        #region NUnit Methods

        /// <summary>
        /// SetUp stuff should be put in here.  This is run every time.
        /// </summary>
        [SetUp]
        public void Init()
        {
            //delete the <LastName> <FirsrName> data before testing
            DBHelpers.RemovePatient(lastName);
        }
        /// <summary>
        /// Tear down and cleanup should be put here.  This is run each time.
        /// </summary>
        [TearDown]
        public void TearDown()
        {
            // TearDown runs even when a test fails before an agent is set up, so agentInfo may be
            // null here.
            if (agentInfo != null)
            {
                agentInfo.Dispose();

                // The agent's log writer is disposed separately from the agent itself.
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }
        /// <summary>
        /// This functions should be put in here if it should be run once at the
        /// end of this test fixture.
        /// This will stop the logging process.
        /// </summary>
        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            // This calls the private StopLogging function and waits 120 seconds before causing the app to timeout.
            Logger.StopLogging(120000);
        }

        #endregion

        #region Test_Methods
        [Test]
        public void Run_MeldeLioDemoImport()
        {
            bool isOracle = false;
            // Initialize a new DTL/BL combo to call process message.
            agentInfo = Helpers.InitExistingAgent("UnitTests_MeldeLio_Demo_Import");
            // Single-ID settings are applied before the database client is made and the message is
            // run.
            DBHelpers.SetUpAgentWithSingleIDSettings(agentInfo);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                if (client.DBType == DatabaseType.Oracle)
                {
                    isOracle = true;
                }
            }
            // The demographic checks run only against Oracle; on any other database type this test
            // asserts nothing.
            if (isOracle)
            {
                // make sure the people get created properly
                agentInfo.Options["Practice_Id"] = new NGValue("0002");
                // Set the incoming message
                message = "<LastName>16438523\t<LastName>\tSARA \tR\t999999999\t2/17/1979 0:00:00\tM\t100 MAIN STREET               \tANYTOWN                  " +
                "\tCA\t00000    \ttestuser1@mailhost.example                                              \t555\t5550100\t100 MAIN STREET               " +
                "\tANYTOWN                  \tCA\t00000    \t555\t5550100\tY\t28A466C5-7151-41DD-A677-6CF8E9855364\t123\tG";
                //activate the agent through business layer
                RunAgent();

                Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
                using (DatabaseClient client = agentInfo.CreateDBClient())
                {
                    // The person is found by first name and the machine-based last name the
                    // message carried in place of <LastName>.
                    string personId = (client.ExecuteSmartValue("SELECT person_id FROM person WHERE first_name = 'sara' AND last_name = @lastName", new SmartParam("@lastName", Helpers.LastName))).ToString();
                    decimal personCount = client.ExecuteScalar("SELECT COUNT(*) FROM patient_status WHERE person_id = @personID", new SmartParam("@personID", personId));
                    Assert.IsTrue(personCount > 0);
                    decimal payorCount = client.ExecuteScalar("SELECT COUNT(*) FROM person_payer WHERE person_id = @personID", new SmartParam("@personID", personId));
                    Assert.IsTrue(payorCount > 0);
                    // try to activate the agent again
                    RunAgent();

                    // SuccessCount accumulates on the same agentInfo across runs, so the second
                    // import of the same record makes it 2.
                    Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
                    // The status and payer counts must match the first run, which shows a repeated
                    // import adds no duplicate rows.
                    Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_status WHERE person_id = @personID", new SmartParam("@personID", personId)) == personCount);
                    Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM person_payer WHERE person_id = @personID", new SmartParam("@personID", personId)) == payorCount);

                }

            }
        }
        [Test]
        public void Run_MeldeLioChargeImport()
        {
            // Initialize a new DTL/BL combo to call process message.

            agentInfo = Helpers.InitExistingAgent("UnitTests_MeldeLio_Demo_Import");
            DBHelpers.SetUpAgentWithSingleIDSettings(agentInfo);
            //add ADT message first
            extroInfo = "ADT";


            // Set the incoming message
            agentInfo.Options["Practice_Id"] = new NGValue("0002");
            message = "<LastName>16438523\t<LastName>\tSARA \tR\t999999999\t2/17/1979 0:00:00\tM\t100 MAIN STREET               \tANYTOWN                  \tCA\t00000    \ttestuser1@mailhost.example                                              \t555\t5550100\t100 MAIN STREET               \tANYTOWN                  \tCA\t00000    \t555\t5550100\tY\t28A466C5-7151-41DD-A677-6CF8E9855364\t123\tG";

            //activate the agent through business layer
            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            
            // The charge agent replaces the demographic agent, so its metrics start over and the
            // later SuccessCount check expects 1, not 2.
            agentInfo = Helpers.InitExistingAgent("UnitTests_MeldeLio_Charge_Import");
            extroInfo = "DFT";
            agentInfo.Options["Practice_Id"] = new NGValue("0002");
            agentInfo.Options["Pad_Medical_Record_Numbers"] = new NGValue("No");
            // Charges go to the holding tank because the payer is not a real insurance company.
            agentInfo.Options["Add_Charges_to_holding_tank"] = new NGValue("Yes"); // since there isn't really an insurance co
            DBHelpers.SetUpAgentWithSingleIDSettings(agentInfo);

            // Tab-delimited charge record; the quoted placeholders are replaced below with values
            // read from the database.
            message = "LM015X493UNQ   \t<PayerID>        \toffice    \t<ProviderID>   \t<MedRecNbr>        \t112985    \t2007-04-13 16:26:00\t622.1     \t99244     \t11.73\t4.27\t00002300475\t123";
            string personID = string.Empty;
            string medRecNbr = string.Empty;
            string payerId = string.Empty;

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                personID = (client.ExecuteSmartValue("SELECT person_id FROM person WHERE first_name = 'sara' AND last_name = @lastName", new SmartParam("@lastName", Helpers.LastName))).ToString();
                medRecNbr = (client.ExecuteSmartValue("SELECT med_rec_nbr FROM patient WHERE person_id = @personId", new SmartParam("@personId", personID))).ToString();
                    // Any payer serves, since the charge only needs an existing payer id; this
                    // query uses the "top 1" form.
                    payerId = (client.ExecuteSmartValue("SELECT top 1 payer_id FROM payer_mstr ")).ToString();
            }
            // Without a medical record number from the demographic import, the charge could not be
            // matched to the patient.
            Assert.IsTrue(!string.IsNullOrEmpty(medRecNbr));
            // Placeholders are filled just before the run so the charge points at the patient,
            // provider and payer created or read above.
            message = message.Replace("<MedRecNbr>", medRecNbr);
            message = message.Replace("<ProviderID>", "Intrf_UnitTests_1234");
            message = message.Replace("<PayerID>", payerId);


            RunAgent();

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);

            // Try the same message with a non-existent provider id this time with log to db on
            agentInfo.Options["Log_Message_To_DB"] = new NGValue("Yes");

            // The message is rebuilt from the template because the earlier one had its
            // placeholders already replaced.
            message = "LM015X493UNQ   \t<PayerID>        \toffice    \t<ProviderID>   \t<MedRecNbr>        \t112985    \t2007-04-13 16:26:00\t622.1     \t99244     \t11.73\t4.27\t00002300475\t123";

            // Charge transaction should NOT create provider.
            message = message.Replace("<MedRecNbr>", medRecNbr);
            message = message.Replace("<PayerID>", payerId);
            // The provider id must not exist, and the charge import must fail rather than create
            // the provider.
            message = message.Replace("<ProviderID>", "ProviderNotExist");

            RunAgent();

            // The agent stays the same across the two charge runs, so FailedCount counts only this
            // second message; a success count check here would read 1 from the earlier run.
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
        }
        #endregion //unittest methods
    }
}
