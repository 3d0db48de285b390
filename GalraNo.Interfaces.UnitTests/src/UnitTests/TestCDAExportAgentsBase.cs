using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Xml;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Xml;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr.IDOptions;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTest.DataModel;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Test the execution of the CDAExport agent
    /// </summary>
    public abstract class TestCDAExportAgentsBase : TestHL7ImportExportAgentsBase, ITransportWithAttachment, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Test Setup
        /// <summary>
        /// This message is for debugging purposes
        /// </summary>
        protected string message;
        /// <summary>
        /// The purpose for which the CDA is generated
        /// </summary>
        protected Purpose purpose;
        /// <summary>
        /// A flag to disable CDA validation if the NIST service is down
        /// </summary>
        protected bool nistValidationServiceIsUp;
        /// <summary>
        /// The value for CDAExport option DocumentFormat
        /// </summary>
        protected string documentFormat;

        protected TestCDAExportAgentsBase()
        { }

        [TestFixtureSetUp]
        protected virtual void Init()
        {
            ExceptionHandler.ShowGUI = false;
            // The patient is removed first so that data left by an earlier run cannot affect this
            // fixture.
            DBHelpers.RemovePatient(Helpers.LastName);

            // Each exclusion record added here is deleted again in TearDown by the same table and
            // code; the two lists must stay in step.
            DBHelpers.AddExclusionRecord("intrf_medication_filter", "52959049505", "NDC");
            DBHelpers.AddExclusionRecord("intrf_diagnosis_filter", "493", "ICD-9");

            DBHelpers.AddExclusionRecord("intrf_procedure_filter", "93650", "CPT-4");

            DBHelpers.AddExclusionRecord("intrf_problems_filter", "786.4", "SNOMED-CT");
            // An empty format means no document format option has been chosen, so ValidateFile
            // keeps the purpose set by the test.
            this.documentFormat = string.Empty;

            // Both user-provider links are removed in TearDown, which like Init runs once per
            // fixture, so every test in the fixture runs with these rows.
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0001");
        }

        [TestFixtureTearDown]
        public void TearDown()
        {
            DBHelpers.DeleteExclusionRecord("intrf_medication_filter", "52959049505");
            DBHelpers.DeleteExclusionRecord("intrf_diagnosis_filter", "493");
            DBHelpers.DeleteExclusionRecord("intrf_procedure_filter", "93650");
            DBHelpers.DeleteExclusionRecord("intrf_problems_filter", "786.4");

            DBHelpers.RemoveProviderUserReln(0, "0002");
            DBHelpers.RemoveProviderUserReln(0, "0001");
        }
        #endregion


        #region ITransport Members
        /// <summary>
        /// Gets a value indicating whether transport provider supports the acknowledgment of inboud messages.
        /// </summary>
        public bool SupportsAck
        {
            get { return true; }
        }

        /// <summary>
        /// Send a message accompanied with attachments
        /// </summary>
        /// <param name="message">The main message</param>
        /// <param name="attachments">List of attachments</param>
        /// <returns>the response string if any</returns>
        public string Send(string message, List<HttpAttachment> attachments)
        {
            return null;
        }

        /// <summary>
        /// Gets a message and possibly attachments
        /// </summary>
        /// <returns>the main messgae</returns>
        public string Get()
        {
            return string.Empty;
        }

        /// <summary>
        /// Sets the URL
        /// </summary>
        public string URL
        {
            set { }
        }

        /// <summary>
        /// Sets the SoapAction
        /// </summary>
        public string SoapAction
        {
            set { }
        }

        /// <summary>
        /// Sets the BasicAuthentication
        /// </summary>
        public string BasicAuthentication
        {
            set { }
        }

        /// <summary>Start the transport object</summary>
        public void Start()
        {
        }

        /// <summary>Stop the transport object</summary>
        public void Stop()
        {
        }

        /// <summary>Send a message</summary>
        /// <param name="message">The message to send</param>
        public void Send(string message)
        {
            // Each Send replaces the previous message, so only the last document the agent sends
            // is kept for the test to inspect.
            this.message = message;

            // Validation runs inside the agent's send call, so a failed validation surfaces as an
            // exception in the agent rather than directly in the test.
            if (this.nistValidationServiceIsUp)
            {
                ValidateFile(message);
            }
        }

        protected void ValidateFile(string content)
        {
            // The cancer event report format always overrides the purpose set by the test; for any
            // other format the purpose field is used as it stands.
            if (this.documentFormat == NGValue_Cancer_Event_Report.GetString())
            {
                this.purpose = Purpose.TEST_CANCER_EVENT_REPORT;
            }

            string summary = string.Empty;
            // summary is filled by the validator and is only used to build the failure text.
            if (!NistValidator.Validate(content, this.purpose, ref summary))
            {
                throw new Exception(string.Format("Failed to validate document: {0}", summary));
            }
        }

        /// <summary>Receive a message</summary>
        /// <returns>The message received</returns>
        public string Receive()
        {
            return null;
        }

        /// <summary>Commit a message</summary>
        public void Commit()
        {
        }

        #endregion

        #region ITransportProvider Members

        /// <summary>
        /// Event raised when new message is received.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// Event raised when a transport connection is established.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// Event raised when a transport connectionSetThreadSafety is disconnected.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        #endregion

        #region IQueueEntryNotifier Members

        /// <summary>
        /// Event raised when queue entry is available
        /// </summary>
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        /// <summary>
        /// Event raised when a batch is complete
        /// </summary>
        public event EventHandler<EventArgs> OnBatchComplete;

        #endregion

        #region Run the agent

        /// <summary>
        /// Run the CDAExport Agent
        /// </summary>
        protected void RunAgent()
        {
            // CreateAgent is non-public, so it is reached by reflection with an exact parameter
            // signature; if that signature changes, GetMethod returns null and the Invoke below
            // throws.
            MethodInfo mi = typeof(AgentFactory).GetMethod(
                "CreateAgent",
                BindingFlags.NonPublic | BindingFlags.Static,
                null,
                new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) },
                null);
            // This fixture is passed as both the queue notifier and the transport provider, so the
            // agent's events and sends come back to the members of this class.
            IBusinessLogicLayer businessLogicLayer = (IBusinessLogicLayer)mi.Invoke(
                null,
                new object[]
				{
					"GalraNo.Interfaces.BusinessLogicLayer.CDTExport", 
					"GalraNo.Interfaces.DTL.CDAExport", 
					this, // IQueueEntryNotifier
					this, // ITransportProvider
					agentInfo
				});

            // These options are set after the agent is created, so they only matter if the agent
            // reads them at Start or later rather than when it is built.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            agentInfo.ExternalSystemID = string.Empty;

            // Start must come before SendMessage so that the agent has subscribed to this
            // fixture's events; events raised earlier find no handlers and are skipped.
            businessLogicLayer.Start();
            SendMessage();
            businessLogicLayer.Stop();
        }

        /// <summary>
        /// Send the sample message
        /// </summary>
        protected void SendMessage()
        {

            // connect
            if (this.OnConnect != null)
            {
                // Connect and disconnect are raised with null event args, so handlers must not
                // read from them.
                this.OnConnect(this, null);
            }

            // disconnect
            if (this.OnDisconnect != null)
            {
                this.OnDisconnect(this, null);
            }

            // Simulate notification that queue entries are available
            if (this.OnQueueEntryAvailable != null)
            {
                // queueEntry is the entry picked in RunAgentAndAssertSuccess; if none was found
                // there, whatever value queueEntry already held is delivered.
                this.OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // OnBatchComplete is raised without its own null check, so a handler on
                // OnQueueEntryAvailable without one on OnBatchComplete would throw here.
                this.OnBatchComplete(this, new EventArgs());
            }
        }

        #endregion

        #region Helper Functions
        /// <summary>
        /// To set the ID Settings Default option.
        /// </summary>
        protected void SetIDSettingsDefaultOption()
        {
            IDCollection idCollection = new IDCollection(agentInfo.Options); //get default values from rosetta for IDSetting

            //The patient ID information in the output HL7 needs to be specified
            //if there is no ID contained in the NG HL7, like in the use case #73
            IDItem item = new IDItem(IDType.PATIENT_RECORD_NUMBER);
            // A patient record number ID item is added to the defaults read from the options; the
            // serialized collection then replaces the IDSettings option.
            idCollection.Add(item);

            agentInfo.Options["IDSettings"] = new NGValue(idCollection.SerializeThis());
        }

        /// <summary>
        /// Assert that a CDA even template title is absent in the CDA document.
        /// Allthe templates having same named title can be validated at once from that template
        /// </summary>
        /// <param name="xml">EzDom Xml Object</param>
        /// <param name="itemOid">The Oid of the CDA template</param>
        /// <param name="itemTitleText">The Title of the CDA template</param>
        protected void AssertTitleNotPresent(EZDom xml, string itemOid, string itemTitleText)
        {
            Assert.That(
                xml.GetNodes(string.Format("//templateId[@root='{0}']/../title", itemOid)).Count,
                Is.EqualTo(0),
                string.Format("Expect title not present for '{0}'", itemTitleText));
        }

        /// <summary>
        /// Assert that a CDA even template title is present in the CDA document.
        /// Allthe templates having same named title can be validated at once from that template
        /// </summary>
        /// <param name="xml">EzDom Xml Object</param>
        /// <param name="itemOid">The Oid of the CDA template</param>
        /// <param name="itemTitleText">The Title of the CDA template</param>
        protected void AssertTitlePresent(EZDom xml, string itemOid, string itemTitleText)
        {
            // Only the first title matched for the template is checked; if no node matches,
            // indexing throws instead of the assertion failing.
            Assert.That(
                xml.GetNodes(string.Format("//templateId[@root='{0}']/../title", itemOid))[0].InnerText.IndexOf(itemTitleText, StringComparison.Ordinal),
                Is.Not.EqualTo(-1),
                string.Format("Export title present for '{0}'", itemTitleText));
        }

        /// <summary>
        /// Asserts that the intended section is not collected.
        /// This can be generalized to check for the export items.
        /// </summary>
        /// <param name="iRem">EzDom iRem object</param>
        /// <param name="itemPath">The section path node</param>
        protected void AssertItemsNotCollect(EZiREM iRem, string itemPath)
        {
            EZNodeList encounters = ((EZDom)iRem).GetNodes("/iREM/encounters/encounter");
            foreach (EZNode encounter in encounters)
            {
                Assert.That(
                    encounter.GetNodes(itemPath).Count,
                    Is.EqualTo(0),
                    string.Format("Export item not collected for '{0}'", itemPath));
            }
        }

        /// <summary>
        /// Asserts that the intended section is collected.
        /// This can be generalized to check for the export items.
        /// </summary>
        /// <param name="iRem">EzDom iRem object</param>
        /// <param name="itemPath">The section path node</param>
        protected void AssertItemsCollect(EZiREM iRem, string itemPath)
        {
            EZNodeList encounters = ((EZDom)iRem).GetNodes("/iREM/encounters/encounter");

            // This needs at least two encounters, and it passes if either of the first two holds a
            // matching item; any further encounters are not looked at.
            Assert.That(
                encounters[0].GetNodes(itemPath).Count + encounters[1].GetNodes(itemPath).Count,
                Is.GreaterThan(0),
                string.Format("Export items collected for '{0}'", itemPath));
        }

        /// <summary>
        /// Verify that errors generated for value not in list are exported as warnings.
        /// </summary>
        /// <param name="xml">EzDom Xml Object</param>
        protected void VerifyWarnings(EZDom xml)
        {
            // GetNode is expected to find each of these four sections; the assertion passes only
            // if none of their text holds the marker "WARNING: ".
            Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.112']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));

            Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.103']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));

            Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.10.20.1.12']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));

            Assert.That(xml.GetNode("//templateId[@root='2.16.840.1.113883.3.88.11.83.102']/../text").InnerNode.OuterXml.IndexOf("WARNING: "), Is.EqualTo(-1));
        }

        /// <summary>
        /// Verify procedure ER entity(observation) has attributes typeCode='COMP' and inversionInd='true'.
        /// </summary>
        /// <param name="erNodes">ER nodes from enounter only for procedure</param>
        protected static void VerifyProcedureERTypeCode(EZNodeList erNodes)
        {
            foreach (EZNode node in erNodes)
            {
                Assert.That(node.GetAttributeValue("typeCode"), Is.EqualTo("COMP"));
                Assert.That(node.GetAttributeValue("inversionInd"), Is.EqualTo("true"));
            }
        }

        /// <summary>
        /// Verify that an id exists in all encounter IDs nodes
        /// </summary>
        /// <param name="idNodes">ID nodes from Encounter section or Advance Directives section</param>
        /// <param name="encounterId">Encounter ID to verify</param>
        protected static void VerifyEncounterId(EZNodeList idNodes, Guid encounterId)
        {
            foreach (EZNode node in idNodes)
            {
                // This is a substring match on the node's XML, so the GUID may appear anywhere
                // inside the node, not only as the ID value.
                Assert.That(node.InnerNode.OuterXml.IndexOf(encounterId.ToString()), Is.Not.EqualTo(-1));
            }
        }

        /// <summary>
        /// The encounter ID of latest encounter saved has to be in all advance directive entries.
        /// Based on use case, all the Advance Directives observations has to end in all advance
        /// directive entries for all other encounters.
        /// </summary>
        /// <param name="idNodes">ID nodes from Encounter section or Advance Directives section</param>
        /// <returns>encounter ID of last/latest encounter</returns>
        protected static Guid GetLatestEncounterIdForAdvanceDirective(EZNodeList idNodes)
        {
            EZNodeList nodes = idNodes;
            // With an empty list the result is this freshly generated GUID, which matches no
            // encounter.
            Guid encounterIdGuid = Guid.NewGuid();
            // Every node overwrites the result, so the last node in document order is taken as the
            // latest encounter.
            for (int count = 0; count < nodes.Count; count++)
            {
                EZNode node = nodes[count];
                Guid encounterId = node.GetNodeGuid("id");
                encounterIdGuid = encounterId;
            }

            return encounterIdGuid;
        }

        /// <summary>
        /// Perform CRR validation against CDTIP results CRR as LOCAL.
        /// Pre-condition to run: LOCAL MU CRR Validation test harness has to be installed and
        /// workingDirectory has to be set to that hardness directory in app.config.
        /// </summary>
        /// <param name="xml">CDTIP validation result CRR</param>
        /// <param name="workingDirectory">MU CRR Validation Test Setup Directory (Ex: d:\Vendors\muCRRValidation\Reports)</param>
        protected void MUCRLocalValidator(EZDom xml, string workingDirectory)
        {
            string crrValidationBatchFileName = "TestFiles\\ValidateCRR.bat";
            // 1. When the Test harness isnot installed, or
            // 2. workingDirectory is not set
            // 3. CCR ValidationBatchFile is not present, or
            // 4. working directory is not present in the path, simply IGNORE, don't perform, don't fail.
            if (string.IsNullOrEmpty(workingDirectory) ||
                (File.Exists(crrValidationBatchFileName) == false) ||
                (Directory.Exists(workingDirectory) == false))
            {
                // Assert.Ignore throws, so this return is never reached; the same holds for the
                // returns after the other Ignore calls.
                Assert.Ignore("Test_Cancer_Registry CRR Validation ignored as local validator is not installed.");
                return;
            }

            //working directory would load the CCRFile from this directory: {CCRValidation}\Reports
            //Only this file is used by the tool.
            string crrFile = Path.Combine(workingDirectory, "crr.xml");
            // Old input and report files are deleted first so that a run which writes no new
            // report cannot be judged by a stale one.
            if (File.Exists(crrFile))
            {
                File.Delete(crrFile);
            }

            //After run.bat is executed, validation-result xml will be put here
            string validationResultsCCRFile = Path.Combine(workingDirectory, "report.xml");
            if (File.Exists(validationResultsCCRFile))
            {
                File.Delete(validationResultsCCRFile);
            }

            Process run;
            run = new Process();
            run.StartInfo.UseShellExecute = false;
            run.StartInfo.RedirectStandardOutput = true;
            // The batch file path is relative, so it resolves against the current directory of the
            // test process.
            run.StartInfo.WorkingDirectory = ".";
            run.StartInfo.CreateNoWindow = true;

            run.StartInfo.FileName = crrValidationBatchFileName;
            // The document is saved just before the batch runs because the tool reads crr.xml from
            // the working directory.
            xml.Save(crrFile);
            run.Start();
            run.StandardOutput.ReadToEnd();
            // The wait has no timeout, so a batch that never ends blocks the test.
            run.WaitForExit();

            EZDom validationResultsCCR = new EZDom();
            if (File.Exists(validationResultsCCRFile))
            {
                validationResultsCCR.Load(validationResultsCCRFile);
                // Known issues are ignored only when exactly one issue message exists; with two or
                // more, the error count check below decides.
                if (validationResultsCCR.GetNodes("//Results/issue/message").Count == 1)
                {
                    if (validationResultsCCR.GetNodes("//Results/issue")[0].GetNodeValue("context") == "/ClinicalDocument[1]/languageCode[1]")
                    {
                        Assert.Ignore("A known NIST web service error is ignored: " + validationResultsCCR.GetNodes("//Results/issue")[0].GetNodeValue("context"));
                        return;
                    }
                    else if (validationResultsCCR.GetNodes("//Results/issue")[0].GetNodeValue("message") == "CONF-164: The value for \"Observation / value\" in a problem status observation SHALL be selected from ValueSet 2.16.840.1.113883.1.11.20.13 ProblemStatusCode STATIC 20061017.")
                    {
                        Assert.Ignore("A known NIST web service error is ignored: " + validationResultsCCR.GetNodes("//Results/issue")[0].GetNodeValue("message"));
                        return;
                    }
                }

                // The failure message shows only the first issue; with no issues it is empty.
                Assert.AreEqual("0", validationResultsCCR.GetNodeValue("//ReportHeader/ErrorCount"), validationResultsCCR.GetNodes("//Results/issue/message").Count == 0 ? "" : validationResultsCCR.GetNodes("//Results/issue")[0].GetNodeValue("message"));
            }
            else
            {
                // A missing report means the tool did not produce output, which fails rather than
                // ignores the test.
                Assert.Fail("Error validating CRR.");
            }
        }

        /// <summary>
        /// Run the agent, and assert that agent completed successfully.
        /// </summary>
        /// <param name="queueID">the gui of a queue item to grab from Queue.</param>
        protected void RunAgentAndAssertSuccess(Guid queueID)
        {
            QueueEntryCollection queueInCollection = new QueueEntryCollection(agentInfo, queueID);
            // If no entry is found, queueEntry keeps its earlier value and the agent runs with
            // that.
            if (queueInCollection.Count > 0)
            {
                queueEntry = queueInCollection[0];
            }

            RunAgent();

            AssertAgentSuccess();
        }

        /// <summary>
        /// Assert the agent that was just ran success.
        /// </summary>
        protected void AssertAgentSuccess()
        {
            string debugSummary = Helpers.GetLogEntriesSummary(agentInfo);
            // Both the queue entry state and exactly one success are required; the log summary is
            // attached to make failures readable.
            Assert.AreEqual(QueueEntryState.State.COMPLETED.ToString(), queueEntry.State, debugSummary);
            Assert.AreEqual(1, agentInfo.AgentMetrics.SuccessCount, debugSummary);
        }
        #endregion
    }
}
