/*
 * Runs HL7 import agents end to end against the database, with this fixture acting as the agent's
 * transport. Each test loads an agent through Helpers.InitExistingAgent, sets `message` and agent
 * options, and calls RunAgent. RunAgent builds the business logic layer by reflection, passing
 * this object as its ITransportProvider. SendMessage then raises connect, receive and disconnect
 * on whatever handlers are attached. Results are read from AgentMetrics, whose counts build up
 * across repeated RunAgent calls on one agentInfo, and from database rows through DBHelpers. Init
 * clears patient data for Helpers.LastName before each test, and TearDown disposes the agent
 * state.
 */
using GalraNo.Data;
using NUnit.Framework;
using System;
using System.Text;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using SmartDataTable = GalraNo.Data.SmartDataTable;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public partial class TestHL7ImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        protected CrossReferenceManager xref;
        /// <summary>
        /// Text log writer created only when the shared Logger was not already logging; it is
        /// handed to Logger.StartLogging.
        /// </summary>
        private LogWriter defaultLogger;
        /// <summary>
        /// HL7 text for the next RunAgent. SendMessage overwrites this field with the substituted
        /// text, so a test must assign a fresh message before running again.
        /// </summary>
        private string message;
        /// <summary>
        /// Type name passed to CreateAgent as the DTL argument; set by Init before every test.
        /// </summary>
        private string dtl;
        /// <summary>
        /// Type name passed to CreateAgent as the business logic argument; set by Init before every
        /// test.
        /// </summary>
        private string bll;
        /// <summary>
        /// Holds the last string the agent passed to Send, replacing any earlier one.
        /// </summary>
        private string ackMessage;

        #region ITransportProvider Members

        /// <summary>
        /// Reports that this transport accepts acknowledgements; Send is where they arrive.
        /// </summary>
        public bool SupportsAck
        {
            get { return true; }
        }

        public void Start()
        {
            agentInfo.Trace("Start()");
        }

        public void Stop()
        {
            agentInfo.Trace("Stop()");
        }

        /// <summary>
        /// Nothing is transmitted: the outgoing text is only stored in ackMessage.
        /// </summary>
        public void Send(string Message)
        {
            agentInfo.Trace("Send()");
            ackMessage = Message;
        }

        /// <summary>
        /// Always returns null, because messages reach the agent only through the OnReceive event
        /// raised in SendMessage.
        /// </summary>
        public string Receive()
        {
            agentInfo.Trace("Receive");
            return null;
        }

        public void Commit()
        {
            agentInfo.Trace("Commit()");
        }

        /// <summary>
        /// Raised by SendMessage with the prepared HL7 text; if nothing has subscribed it stays
        /// null and no message is delivered.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        public event EventHandler<ConnectEventArgs> OnConnect;

        public event EventHandler<ConnectEventArgs> OnDisconnect;
        #endregion


        /// <summary>
        /// Logging is configured only when the shared Logger is not already running, so an active
        /// logging setup is left as it is.
        /// </summary>
        public TestHL7ImportAgents()
        {
            if (!Logger.Logging)
            {
                // Turns off the exception handler's GUI display so failures cannot block an
                // unattended test run.
                ExceptionHandler.ShowGUI = false;
                SetupLogging();
            }

        }

        private void SetupLogging()
        {
            defaultLogger = new TextLogWriter("TestHL7ImportAgents", "TestHL7ImportAgents.txt");
            Logger.StartLogging(defaultLogger);
            // Echoes selected log levels to the console, so they appear in test runner output.
            Logger.LogEvents.MessageLogged += LogEvents_MessageLogged;
            Helpers.SetLogLevel();
            // Set after Helpers.SetLogLevel so these three levels stay on whatever that call
            // chose.
            Logger.LevelSettings.LogCritial = true;
            Logger.LevelSettings.LogError = true;
            Logger.LevelSettings.LogFatal = true;
        }

        private void LogEvents_MessageLogged(object sender, LogEventArgs e)
        {
            // Only fatal, warning and critical entries are echoed. Error entries are still logged,
            // because LogError is on, but they are not printed.
            if (e.msg.level == LogLevel.FAT || e.msg.level == LogLevel.WRN || e.msg.level == LogLevel.CRT)
            {
                Console.WriteLine(e.msg.msg);
            }
        }

        /// <summary>
        /// Creates a fresh agent for every call, starts it, delivers `message` once and stops it.
        /// The tests read metrics as soon as this returns.
        /// </summary>
        private void RunAgent()
        {
            Type type = typeof(AgentFactory);
            // Finds the non-public static CreateAgent by its exact parameter list (string, string,
            // ITransportProvider, AgentInfo). If that signature changes, GetMethod returns null
            // and the Invoke below throws.
            var constructorInfo = type.GetMethod("CreateAgent", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic, null, new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // Arguments follow the parameter order: bll first, then dtl, then this fixture as
            // transport and the test's agentInfo.
            IBusinessLogicLayer bllObject = (IBusinessLogicLayer)constructorInfo.Invoke(null, new object[]{bll , dtl, this, agentInfo});

            // Set before Start, so it is already in place when the agent begins and processes the
            // message.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            bllObject.Start();

            SendMessage();

            bllObject.Stop();
        }


        /// <summary>
        /// Simulates one connection session in order: connect, one received message, disconnect.
        /// Connect and disconnect pass null event args.
        /// </summary>
        private void SendMessage()
        {
            if (OnConnect != null)
            {
                OnConnect.Invoke(this, null);
            }

            if (OnReceive != null)
            {
                // Placeholders are replaced before delivery. For example,
                // "PID|||4563835<LastName>" becomes "4563835" followed by Helpers.LastName.
                // <TransactionID> also receives Helpers.LastName, while DOB and encounter date get
                // fixed values.
                message = message.Replace("<LastName>", Helpers.LastName);
                message = message.Replace("<DOB>", "19500101");
                message = message.Replace("<EncounterDate>", "200701011000");
                message = message.Replace("<Provider>", HL7MessageLibrary.Provider);
                message = message.Replace("<TransactionID>", Helpers.LastName);
                // Helpers.InjectGuids runs last, on the already substituted text.
                message = Helpers.InjectGuids(message);
                // The second ProviderEventArgs argument is passed as an empty string.
                OnReceive.Invoke(this, new ProviderEventArgs(message, String.Empty));
            }

            if (OnDisconnect != null)
            {
                OnDisconnect.Invoke(this, null);
            }
        }

        /// <summary>
        /// Runs before each test and resets the agent type names.
        /// </summary>
        [SetUp]
        public void Init()
        {
           dtl = "GalraNo.Interfaces.DTL.HL7Import";
           bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";
            // Removes patient data under Helpers.LastName so earlier runs cannot affect match or
            // create results.
            DBHelpers.RemovePatient(Helpers.LastName);
        }

        [TearDown]
        public void TearDown()
        {
            // agentInfo is disposed first and its LogWriter afterwards. Setting it to null lets
            // the next test start from InitExistingAgent.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                if (agentInfo.LogWriter != null)
                {
                    agentInfo.LogWriter.Dispose();
                }
                agentInfo = null;
            }
        }

        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            // Runs once after all tests in the fixture and stops the shared Logger.
            Logger.StopLogging(120000);
        }

        [Test]
        public void Run_ADTA18()
        {
            // First pass: a person with id "MergeTest1" is seeded, and MRG|MergeTest1 must merge
            // it away, so GetPerson returns null. Second pass: an empty MRG field must count as a
            // failure.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message = "\r\nMSH|^~\\&|MicroMed||||199802131327||ADT^A18|000000003|P|2.3\r\nEVN|A18|199802131327||02\r\nPID|||MergeTest||MergeTest^MergeTest^X||19480716|M|||100 Example Rd.^^Exampleton^PA^19000||(215)555-3542|(215)555-7010||M||57933|555423753\r\nMRG|MergeTest1\r\n";
            // The cross-reference links the seeded person to "MergeTest1", which is the id the MRG
            // segment names. The finally block deletes it even when an assertion fails.
            var madeUpPersonID = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "MergeTest1");
            DBHelpers.AddPersonXref(agentInfo, madeUpPersonID, "MergeTest1");
            try
            {
                RunAgent();
                var LogMessageSummary = Helpers.GetLogEntriesSummary(agentInfo);
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, "Success Count Assertion Failed: " + LogMessageSummary);
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count Assertion Failed: " + LogMessageSummary);
                Assert.AreEqual(null, DBHelpers.GetPerson(madeUpPersonID, agentInfo), "Person Null Assertion Failed: " + LogMessageSummary);
            }
            finally
            {
                DBHelpers.DeletePersonXref(agentInfo, "MergeTest1");
            }

            // Same message with MRG left empty. No merge source is given, so FailedCount must
            // reach 1.
            message = "\r\nMSH|^~\\&|MicroMed||||199802131327||ADT^A18|000000003|P|2.3\r\nEVN|A18|199802131327||02\r\nPID|||MergeTest||MergeTest^MergeTest^X||19480716|M|||100 Example Rd.^^Exampleton^PA^19000||(215)555-3542|(215)555-7010||M||57933|555423753\r\nMRG|\r\n";
            RunAgent();
            Assert.AreEqual(1, agentInfo.AgentMetrics.FailedCount, "Failed Count Assertion Failed Failed: " + Helpers.GetLogEntriesSummary(agentInfo));
        }

        [Test]
        public void Run_ADTA18_BBP()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message = "\r\nMSH|^~\\&|MicroMed||||199802131327||ADT^A18|000000003|P|2.3\r\nEVN|A18|199802131327||02\r\nPID|||MergeTest||MergeTest^MergeTest^X||19480716|M|||100 Example Rd.^^Exampleton^PA^19000||(215)555-3542|(215)555-7010||M||57933|555423753\r\nMRG|MergeTest1\r\n";
            // Job count is read before the run under a fixed id and must rise by exactly one,
            // showing that the merge queued one BBP job.
            var before = DBHelpers.GetBBPJobCount("C4AE0200-A9C9-4008-907F-D4D5AC4EA138");
            var madeUpPersonID = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "MergeTest1");
            DBHelpers.AddPersonXref(agentInfo, madeUpPersonID, "MergeTest1");
            try
            {
                // These options route the merge through the configured merge package, which is
                // what adds the counted job.
                agentInfo.Options["BBP_Patient_Merge"] = NGValue_Yes;
                agentInfo.Options["BBP_Patient_Merge_Package"] = NGValue_Unit_Test_Person_Merge_Package;

                RunAgent();
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, "Success Count");
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count");
                Assert.That(DBHelpers.GetBBPJobCount("C4AE0200-A9C9-4008-907F-D4D5AC4EA138") == before + 1);
            }
            finally
            {
                DBHelpers.DeletePersonXref(agentInfo, "MergeTest1");
                // Both the cross-reference and the seeded person are removed in the finally block,
                // whatever the run did to them.
                DBHelpers.RemovePerson(madeUpPersonID);
            }
        }

        [Test]
        public void Run_ADTA40()
        {
            // A40 merge case: seeds the same "MergeTest1" person and expects one success, no
            // holding tank entry and the seeded person removed.
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            message = "\r\nMSH|^~\\&|MicroMed||||199802131327||ADT^A40|000000003|P|2.3\r\nEVN|A40|199802131327||02\r\nPID|||MergeTest||MergeTest^MergeTest^X||19480716|M|||100 Example Rd.^^Exampleton^PA^19000||(215)555-3542|(215)555-7010||M||57933|555423753\r\nMRG|MergeTest1\r\n";
            var madeUpPersonID = DBHelpers.AddPerson(agentInfo, Helpers.LastName, "MergeTest1");

            DBHelpers.AddPersonXref(agentInfo, madeUpPersonID, "MergeTest1");
            RunAgent();
            try
            {
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, "Success Count");
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank");
                Assert.IsNull(DBHelpers.GetPerson(madeUpPersonID, agentInfo), "Person Existance Check");
            }
            finally
            {
                DBHelpers.DeletePersonXref(agentInfo, "MergeTest1");
            }
       }

        [Test]
        public void Run_ADTA28()
        {
            agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
            // PID-3 "4563835<LastName>" becomes the patient's external id after substitution.
            // PID-13 "^PRN^CP^^^215^8888888" supplies area code 215 and number 8888888 for the
            // cell phone check below.
            message = "\r\nMSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\nEVN|A28|20061120132621|\r\nPID|||4563835<LastName>|123|<LastName>^Run_ADTA28^X|MLast^MFirst^MMiddle|19260504|M|||45 Sentry Way^Po Box 123459^Joplin^PA^12345^^M||^PRN^CP^^^215^8888888|||M||00000011965|123-45-6789|||\r\nPD1||||1|\r\nNK1|1|SAMPLE^TESSA^K|P||(555)555-5555|(312)555-1234^^^^^^^8|||||||||M|||||||||P|||||||||123^^^TH^EID~~324^^^GalraNo^NGID||||999000222\r\nPV1||||||||2\r\nIN1|1|1|1|MEDICARE CLAIMS|P.O.BOX 1465^123^NASHVILLE^TN ^37202||8003428900~652646596897|||||20070101||||DOE^JANE^G|SPS|19211012|RT 1 BOX 100^^SAMPLEVILLE^TN ^37000|||||||||||||||||999000111B|||||||F||||||1419^5\r\nIN2||123456789\r\nIN1|2|2|2|BLEDSOE CO.|TELEPHONE CO.^P O BOX 609^PIKEVILLE^TN ^37367||6154472121|||||||||DOE^JANE^G|SPS|19211012|RT 1 BOX 100^^SAMPLEVILLE^TN ^37000|||||||||||||||||999000111|||||||F|100 Example Rd.^^Exampleton^PA^19000|||||000000014470^5~000000014470^6~000000014470^1\r\nIN2|||523^TestEmployer\r\nIN1|3|1|1|MEDICARE CLAIMS||||||||201101011011|201112151456|||SIMPSON^HOMER^J|SPS|19500702|45 EVERGREEN TERRACE^^SPRINGFIELD^MO^55055||||||||||||||||343|76644-ABC-2-D14|||||||M||||\r\n\r\nZPA|1|1\r\n";
            agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
            agentInfo.Options["SEND_ACCOUNT_NBR"] = NGValue_Yes;
            agentInfo.Options["Use_Master_Payer_Name"] = NGValue_Yes;
            agentInfo.Options["Pad_Medical_Record_Numbers"] = NGValue_Yes;
            agentInfo.Options["Import_Employer_From_IN2"] = NGValue_Yes;
            agentInfo.Options["Update_Patient_Ref_Provider"] = NGValue_Yes;
            // Maps the PID alternate id onto the person table's other_id_number column.
            agentInfo.Options["PID_Patient_Alternate_Id"] = new NGValue(new RosettaMgr.PatientMatchData("person", "other_id_number", "OtherDbField"));
            agentInfo.Options["Use_Effective_Date_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["Use_PolicyNbr_Match_PersonPayer"] = NGValue_Yes;
            agentInfo.Options["HL7_Phone_Format"] = NGValue_2_5;
            // Deletes any cross-reference left from an earlier run for the substituted id, so the
            // patient is matched or created fresh.
            DBHelpers.DeletePersonXref(agentInfo, "4563835" + Helpers.LastName);
            RunAgent();
            var LogMessageSummary = Helpers.GetLogEntriesSummary(agentInfo);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, LogMessageSummary);
            Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, LogMessageSummary);
            // Components 215 and 8888888 must be joined and stored as cell_phone "2158888888".
            DBHelpers.AssertPersonValuesAreEqual("Run_ADTA28", Helpers.LastName, "cell_phone", "2158888888");
        }

        [Test]
        public void Run_ADTA28_EmptyInsuranceId()
        {
            try
            {
                agentInfo = Helpers.InitExistingAgent(HL7_DEMOGRAPHIC_IMPORT_AGENT);
                // First message: IN1 policy HHP180737 with 25.50 in the field that must land as
                // deductible_amt, and IN2 "^CP^10.00" that must become copay_amt 10.00. IN2 also
                // carries day phone 2155550144, extension 12367 and a comment.
                message = "\r\nMSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\nEVN|A28|20061120132621|\r\nPID|1|<LastName>5449|<LastName>5449||<LastName>^Patient_Run_ADTA28EmptyInsuranceID^X||19720507|F|||4 Example Rd^^Sampletown^ME^04000||2075550117||||||999000333\r\nIN1|1||1|Health Plans 44273|Po Box 5199^^Westborough^MA^01581|||001P18||||20100101|||F|<LastName>^Father_Run_ADTA28EmptyInsuranceID|SPS|19650101|4 Example Rd^^Sampletown^ME^04000|||1||||||||||||||HHP180737|25.50||||||||\r\nIN2||111111111|||||||||||||||||||||||||||^CP^10.00||||||||||||||||||||||||||||||||||2155555123|2155550144^^^^^^^12367^After 9 A.m\r\n";
                // IDSettings is emptied before the collection is built from the options, so only
                // the two items added below exist.
                agentInfo.Options["IDSettings"] = NGValue_Empty;
                var idCollection = new GalraNo.Interfaces.RosettaMgr.IDOptions.IDCollection(agentInfo.Options);
                idCollection.Add(new IDItem(IDType.PatientMRN));
                idCollection.Add(new IDItem(IDType.PatientAccount));
                //Setting Values for Patient MRN
                idCollection[0].Match = true;
                idCollection[0].MsgLocation = "PID3";
                //Setting Values for Patient Account
                idCollection[1].MsgLocation = "PID3";
                idCollection[1].PrimaryMatch = true;
                // Reads External_System_Name before the next statement replaces it, so the account
                // item keeps the agent's previous external system value.
                idCollection[1].ExtSystem = agentInfo.Options["External_System_Name"].ToString();

                //Saving the ID values
                agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());                
                agentInfo.Options["External_System_Name"] = NGValue_Ext_Sys_Orchard;
                agentInfo.Options["Import_Patient_Insurance"] = NGValue_Yes;
                agentInfo.Options["Save_Insured_Info"] = NGValue_Yes;
                agentInfo.Options["SEND_ACCOUNT_NBR"] = NGValue_Yes;
                agentInfo.Options["Use_Master_Payer_Name"] = NGValue_Yes;
                agentInfo.Options["Use_Code_Xref"] = NGValue_Yes;
                agentInfo.Options["CREATE_PATIENT_FOR_DEMOGRAPHICS"] = NGValue_Yes;
                // Run 1 imports the insurance. Success counts here and below accumulate on one
                // agentInfo: 1, then 2, then 3.
                RunAgent();
                GalraNo.Data.SmartDataTable data = DBHelpers.GetPersonPayerPolicyInfo("Father_Run_ADTA28EmptyInsuranceID");
                Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, "Success Count 1");
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count 1");
                Assert.AreEqual("HHP180737", data[0]["policy_nbr"].GetString(), "Policy Number Check 1");
                Assert.AreEqual("25.50", data[0]["deductible_amt"].GetString(), "Policy Number Check 1");
                Assert.AreEqual("10.00", data[0]["copay_amt"].GetString(), "Policy Number Check 1");
                // Second message: same insured with policy HHP180738, but the amount fields are
                // empty. The asserts expect the stored 25.50 and 10.00 to stay unchanged.
                message = "\r\nMSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\nEVN|A28|20061120132621|\r\nPID|1|<LastName>5449|<LastName>5449||<LastName>^Patient_Run_ADTA28EmptyInsuranceID^X||19720507|F|||4 Example Rd^^Sampletown^ME^04000||2075550117||||||999000333\r\nIN1|1||1|Health Plans 44273|Po Box 5199^^Westborough^MA^01581|||001P18||||20100101|||F|<LastName>^Father_Run_ADTA28EmptyInsuranceID|SPS|19650101|4 Example Rd^^Sampletown^ME^04000|||1||||||||||||||HHP180738|||||||||\r\nIN2||111111111||||||||||||||||||||||||||||||||||||||||||||||||||||||||||||\r\n";
                // Patient and person create and update are turned off, so this run exercises only
                // the insurance path against the existing records.
                agentInfo.Options["Create_Patient"] = NGValue_No;
                agentInfo.Options["Create_Person"] = NGValue_No;
                agentInfo.Options["Update_Patient"] = NGValue_No;
                agentInfo.Options["Update_Person"] = NGValue_No;
                RunAgent();
                data = DBHelpers.GetPersonPayerPolicyInfo("Father_Run_ADTA28EmptyInsuranceID");
                Assert.AreEqual(2, agentInfo.AgentMetrics.SuccessCount, "Success Count 2");
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count 2");
                // The activity log must not report an empty insured ID, since the insured is
                // matched from existing data.
                Assert.IsFalse(agentInfo.Activity.Serialize().Contains("Unable to process insurance because insured ID is empty"), "Insurance Id is Match on Update 1");
                Assert.AreEqual("HHP180738", data[0]["policy_nbr"].GetString(), "Policy Number Check 2");
                Assert.AreEqual("25.50", data[0]["deductible_amt"].GetString(), "Policy Number Check 2");
                Assert.AreEqual("10.00", data[0]["copay_amt"].GetString(), "Policy Number Check 2");
                SmartDataTable SmartDT = DBHelpers.GetPersonWorkPhoneInfo();
                Assert.AreEqual("2155550144", SmartDT[0]["day_phone"].ToString(), "Phone Number Validation");

                // Extension and comment are checked only when the agent's stored HL7_Phone_Format
                // is "2.5". This test never sets that option itself.
                if (agentInfo.Options["HL7_Phone_Format"].GetString() == "2.5")
                {
                    Assert.AreEqual("After 9 A.m", SmartDT[0]["day_phone_comment"].ToString(), "Phone Number Comment Validation");
                    Assert.AreEqual("12367", SmartDT[0]["day_phone_ext"].ToString(), "Phone Number Ext Validation");
                }
                //Updated Data 2
                message = "\r\nMSH|^~\\&|MEDITECH||MEDITECH||20061120132621||ADT^A28|ADT843312381|P|2.3|||\r\nEVN|A28|20061120132621|\r\nPID|1|<LastName>5449|<LastName>5449||<LastName>^Patient_Run_ADTA28EmptyInsuranceID^X||19720507|F|||4 Example Rd^^Sampletown^ME^04000||2075550117||||||999000333\r\nIN1|1||1|Health Plans 44273|Po Box 5199^^Westborough^MA^01581|||001P18||||20100101|||F|<LastName>^Father_Run_ADTA28EmptyInsuranceID|SPS|19650101|4 Example Rd^^Sampletown^ME^04000|||1||||||||||||||HHP180738|\"\"||||||||\r\nIN2||111111111|||||||||||||||||||||||||||^CP^\"\"|||||||||||||||||||||||||||||||||";
                agentInfo.Options["Create_Patient"] = NGValue_No;
                agentInfo.Options["Create_Person"] = NGValue_No;
                agentInfo.Options["Update_Patient"] = NGValue_No;
                agentInfo.Options["Update_Person"] = NGValue_No;
                // Run 3 sends the HL7 explicit null "" in the deductible and copay fields. Unlike
                // the empty fields of run 2, these must reset both amounts to "0.00".
                RunAgent();
                data = DBHelpers.GetPersonPayerPolicyInfo("Father_Run_ADTA28EmptyInsuranceID");
                Assert.AreEqual(3, agentInfo.AgentMetrics.SuccessCount, "Success Count 3");
                Assert.AreEqual(0, agentInfo.AgentMetrics.HoldingTankCount, "Holding Tank Count 3");
                Assert.IsFalse(agentInfo.Activity.Serialize().Contains("Unable to process insurance because insured ID is empty"), "Insurance Id is Match on Update 2");
                Assert.AreEqual("HHP180738", data[0]["policy_nbr"].GetString(), "Policy Number Check 3");
                Assert.AreEqual("0.00", data[0]["deductible_amt"].GetString(), "Policy Number Check 3");
                Assert.AreEqual("0.00", data[0]["copay_amt"].GetString(), "Policy Number Check 3");
            }
            finally
            {
                // Removes the test patient even when an assertion above fails.
                DBHelpers.RemovePatient(Helpers.LastName);                
            }
        }
    }
}
