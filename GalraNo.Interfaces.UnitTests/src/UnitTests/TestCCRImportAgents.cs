/*
 * Checks an import agent by feeding it one XML document through the fixture, which acts as the
 * transport. LoadTestFile reads ccr.xml, writes the test patient's family and given names into the
 * actor that the Patient element points to, and puts the result into the message field with the
 * file's patient id replaced by the new person's id. RunAgent creates and starts the agent, raises
 * connect, receive (carrying message) and disconnect, then stops it. Each test counts rows in
 * patient_medication, patient_diagnosis and patient_allergy for the person before and after the
 * run, then checks the agent metrics. Fixture setup removes cross-reference rows for a fixed set
 * of external record ids once, before any test runs.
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

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;

using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.BusinessLogicLayer.Configuration;

namespace GalraNo.Interfaces.UnitTests
{
    [TestFixture]
    public class TestCCRImportAgents : TestHL7ImportExportAgentsBase, ITransportProvider
    {
        protected const string UNITTESTS_CCR_IMPORT = "UnitTests_CCR_Import";

        /// <summary>
        /// Holds the XML text that SendMessage delivers. It is set by LoadTestFile and may be
        /// overwritten by a test before RunAgent.
        /// </summary>
        private string message;
        private event EventHandler<ProviderEventArgs> onReceive;
        private event EventHandler<ConnectEventArgs> onConnect;
        private event EventHandler<ConnectEventArgs> onDisconnect;

        public bool SupportsAck { get { return true; } }
        public void Start() { }
        public void Stop() { }
        public void Send(string message) { }
        /// <summary>
        /// Receive returns null, so the agent gets the document only through the OnReceive event.
        /// </summary>
        public string Receive() { return null; }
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

        public TestCCRImportAgents()
        {
            if (!Logger.Logging) ExceptionHandler.ShowGUI = false;
        }

        private void RunAgent()
        {
            MethodInfo method = typeof(AgentFactory).GetMethod("CreateAgent", BindingFlags.Static | BindingFlags.NonPublic, null,
                new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);

            // Creates the agent through the public overload, passing this as the transport.
            IBusinessLogicLayer agent = AgentFactory.CreateAgent(agentInfo, (ITransportProvider)this);
            // The timeout option is set after the agent is created but before Start.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agent.Start();
            SendMessage();
            agent.Stop();
        }
        private void SendMessage()
        {
            if (onConnect != null) onConnect(this, null);
            // Delivers the current message with an empty second argument. Nothing is sent if the
            // agent has not subscribed.
            if (onReceive != null) { onReceive(this, new ProviderEventArgs(message, string.Empty)); }
            if (onDisconnect != null) onDisconnect(this, null);
        }
        private EZDom LoadTestFile(string firstName, Guid personID)
        {
            EZDom ccr = new EZDom();
            ccr.Load("ccr.xml");
            // The Patient element's text is the id of the patient's Actor. For example, if it
            // reads "P1", the paths below select the Actor whose ActorObjectID is "P1".
            string fileId = ccr.GetNodeValue("/ContinuityOfCareRecord/Patient");
            ccr.SetNodeValue(string.Format("/ContinuityOfCareRecord/Actors/Actor/ActorObjectID[text()='{0}']/../Person/Name/CurrentName/Family", fileId),
                Helpers.LastName);
            ccr.SetNodeValue(string.Format("/ContinuityOfCareRecord/Actors/Actor/ActorObjectID[text()='{0}']/../Person/Name/CurrentName/Given", fileId),
                firstName);
            // Replace changes every occurrence of the file's id in the text, not just the
            // ActorObjectID. The returned document keeps the original id, and only message carries
            // the substitution.
            message = ccr.InnerXml.Replace(fileId, personID.ToString());

            return ccr;
        }

        [TestFixtureSetUp]
        public void Initialize()
        {
            // Runs once before all tests in the fixture. It deletes intrf_patmed_xref rows for the
            // listed external record ids where external_system_id is 20.
            using (DatabaseClient client = DBHelpers.CreateDBHelpersDatabaseClient())
            {
                client.ExecuteNonQuery("DELETE FROM intrf_patmed_xref " +
                    "WHERE external_rec_id IN ('8355cd6c-c7c4-438f-b8fa-24852ff84fc5', " +
                        "'f15f1211-a92e-4e57-82e1-f293d94822e7', " +
                        "'4ed3a411-aed1-48c9-bb8a-7ebb6796a385', " +
                        "'a3b84e4c-7874-4255-9de2-7898cbd660e5', " +
                        "'4f064c22-6ffa-42a2-8276-6fbe05c99ecb', " +
                        "'6d270ff5-cf31-4ddc-ac43-0a5f072e1ded') " +
                    "AND external_system_id = 20");
            }
        }
        [SetUp]
        public void Init()
        {
            // Clears any patient with the shared test last name before each test, and AddPatient
            // then creates a fresh one.
            DBHelpers.RemovePatient(Helpers.LastName);
        }
        [TearDown]
        public void TearDown()
        {
            // agentInfo is null if a test failed before InitExistingAgent. It is reset to null so
            // it is not disposed twice.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        public void TestCCRImport()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCR_IMPORT);

            // The given name passed here is the same name LoadTestFile writes into the document,
            // so the person and the document's patient match.
            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestCCRImport", false);

            LoadTestFile("TestCCRImport", personId);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                // Both counts must be zero before the run, so any rows found afterwards come from
                // this import.
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                RunAgent();
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)) > 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)) > 0);
            }

            // One delivered message gives one success, and none is sent to the holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
        [Test]
        public void TestCCRImport_NoDiagnosis()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCR_IMPORT);
            // With this option off, medications are still imported but the diagnosis count must
            // stay zero.
            agentInfo.Options["MedicalSummary_Diagnosis"] = NGValue_No;

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestCCRImport_NoDiagnosis", false);

            LoadTestFile("TestCCRImport_NoDiagnosis", personId);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                RunAgent();
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)) > 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
            }

            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
        [Test]
        public void TestCCRImport_Update()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCR_IMPORT);

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestCCRImport_DiagnosisUpdate", false);

            LoadTestFile("TestCCRImport_DiagnosisUpdate", personId);

            using (DatabaseClient client = agentInfo.CreateDBClient())
            {
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);
                Assert.IsTrue(client.ExecuteScalar("SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personID", new SmartParam("@personID", personId)) == 0);

                RunAgent();
                // The counts after the first run are kept to compare with the counts after a
                // second run.
                decimal diagnosisCount = client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId));
                Assert.IsTrue(diagnosisCount > 0);
                decimal medicationCount = client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId));
                Assert.IsTrue(medicationCount > 0);
                decimal allergyCount = client.ExecuteScalar("SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personID", new SmartParam("@personID", personId));
                Assert.IsTrue(allergyCount > 0);

                // Sends the same message again. The counts must stay the same, so the second
                // import adds no extra rows.
                RunAgent();
                Assert.IsTrue(diagnosisCount == client.ExecuteScalar("SELECT COUNT(*) FROM patient_diagnosis WHERE person_id = @personID", new SmartParam("@personID", personId)));
                Assert.IsTrue(medicationCount == client.ExecuteScalar("SELECT COUNT(*) FROM patient_medication WHERE person_id = @personID", new SmartParam("@personID", personId)));
                Assert.IsTrue(allergyCount == client.ExecuteScalar("SELECT COUNT(*) FROM patient_allergy WHERE person_id = @personID", new SmartParam("@personID", personId)));
            }

            // Both runs use the same agentInfo, so its metrics add up to two successes.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 2);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
        [Test]
        public void TestCCRImport_InvalidCCR()
        {
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCR_IMPORT);
            // File validation is switched on so that the changed document can fail.
            agentInfo.Options["Validate_Files"] = NGValue_Yes;

            Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "TestCCRImport_InvalidCCR", false);

            EZDom ccrMessage = LoadTestFile("TestCCRImport_InvalidCCR", personId);
            // Removes the Version element from the root element.
            ccrMessage.DocumentElement.RemoveChild(ccrMessage.GetNode("/ContinuityOfCareRecord/Version").InnerNode);
            // Replaces message with this document's text, which has no Version element and still
            // carries the file's own patient id.
            message = ccrMessage.InnerXml;

            RunAgent();

            // The one message is counted as failed, with no success and nothing sent to the
            // holding tank.
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
            Assert.IsTrue(agentInfo.AgentMetrics.FailedCount == 1);
            Assert.IsTrue(agentInfo.AgentMetrics.HoldingTankCount == 0);
        }
    }
}
