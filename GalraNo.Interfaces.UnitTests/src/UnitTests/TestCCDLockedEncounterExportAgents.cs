/*
 * Tests the locked-encounter export agent, with the fixture itself acting as the agent's transport
 * and queue notifier. RunAgent builds the agent by reflection and hands it this object for both
 * roles, so queue entries raised in SendMessage reach the agent and the agent's Send calls land
 * back here. Each test seeds the database with a patient, HIE consent, encounters and one pending
 * queue entry, then runs the agent once. It then checks the entry's final state, the agent's
 * success count and whether Send was called. Every test must set agentInfo and queueEntry before
 * calling RunAgent.
 */
using System;
using NUnit.Framework;
using System.Collections;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Contracts;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Core;
using System.Reflection;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.DTL;


namespace GalraNo.Interfaces.UnitTests
{
    /// <summary>
    /// Tests for the CCD locked encounter export agent.
    /// </summary>
    [TestFixture]
    public class TestCCDLockedEncounterExportAgents : TestHL7ImportExportAgentsBase, ITransportProvider, IQueueEntryNotifier, IBusinessLogicLayer
    {
        #region Properties
        /// <summary>
        /// Name string passed as the second argument of CreateAgent; Init sets it before each test,
        /// along with bll.
        /// </summary>
        private string dtl;
        private string bll;
        /// <summary>
        /// Set only by Send and cleared in Init, so each test's assertion sees only sends from its
        /// own agent run.
        /// </summary>
        private bool messageSent;
        #endregion

        #region Constructor
        public TestCCDLockedEncounterExportAgents()
        {
            // With logging off, the exception handler's GUI is disabled so errors in unattended
            // test runs don't stop the run waiting on a window.
            if (!Logger.Logging)
            {
                ExceptionHandler.ShowGUI = false;
            }
        }
        #endregion

        #region ITransportProvider Members
        // These are all of the methods and events that the Agent will use
        public void Start()
        { }
        /// <summary>
        /// Start, Stop and Commit do nothing, because the fixture has no real connection to open,
        /// close or commit.
        /// </summary>
        public void Stop()
        { }
        /// <summary>
        /// Records only that the agent produced outbound output; the message text itself is
        /// discarded and never checked.
        /// </summary>
        public void Send(string message)
        {
            messageSent = true;
        }
        /// <summary>
        /// The agent gets its work through OnQueueEntryAvailable instead, so Receive has nothing to
        /// return.
        /// </summary>
        public string Receive()
        {
            return String.Empty;
        }
        public void Commit()
        { }
        /// <summary>
        /// Returning false means the agent is told no acknowledgement will come back from this
        /// transport.
        /// </summary>
        public bool SupportsAck
        {
            get { return false; }
        }
        /// <summary>
        /// OnReceive is never raised in this fixture; only OnConnect and OnDisconnect are raised,
        /// from SendMessage.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;
        public event EventHandler<ConnectEventArgs> OnConnect;
        public event EventHandler<ConnectEventArgs> OnDisconnect;
        #endregion

        #region IQueueEntryNotifier Members
        /// <summary>
        /// The agent subscribes to these when it is created; SendMessage raises both to deliver the
        /// single queued entry.
        /// </summary>
        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        public event EventHandler<EventArgs> OnBatchComplete;
        #endregion

        #region IBusinessLogicLayer Members
        // Run the SendAgent
        private void RunAgent()
        {
            //Will run the Interface Agent Class
            // Access non-public static method 
            MethodInfo mi = typeof(AgentFactory).GetMethod("CreateAgent",
                                               BindingFlags.NonPublic | BindingFlags.Static, null,
                                               new[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) }, null);
            // CreateAgent is non-public and static, so it is found by reflection using its exact
            // parameter list. If that signature changes, GetMethod returns null and this Invoke
            // throws. The fixture is passed twice, once as the notifier and once as the transport.
            IBusinessLogicLayer agent = (BusinessLogicLayer.IBusinessLogicLayer)mi.Invoke(null, new Object[] { bll, dtl, this, this, agentInfo });
            // The query timeout option is written after the agent is created but before Start.
            agentInfo.Options["Database_Query_Timeout"] = NGValue_60;
            agent.Start();
            // SendMessage runs synchronously between Start and Stop, so the queued entry has been
            // processed by the time Stop runs and the test asserts.
            SendMessage();
            agent.Stop();

        }
        private void SendMessage()
        {
            // Each event is raised only if the agent subscribed to it. Connect and disconnect both
            // fire before the queue entry is delivered.
            if (OnConnect != null)
            {
                OnConnect(this, null);
            }
            if(OnDisconnect != null)
            {
                OnDisconnect(this, null);
            }
            if(OnQueueEntryAvailable != null)
            {
                // Send the results to the Agent
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // Called without a null check, so this line assumes that any agent subscribing to
                // OnQueueEntryAvailable has also subscribed to OnBatchComplete.
                OnBatchComplete(this, new EventArgs());
            }
        }
        #endregion

        #region Base Test Functions
        /// <summary>
        /// This will run prior to each of the test below being run.
        /// </summary>
        [SetUp]
        public void Init()
        {
            // Reset per test so a send from an earlier test can't satisfy a later assertion.
            messageSent = false;
            dtl = @"GalraNo.Interfaces.DTL.CDAExport";
            bll = @"GalraNo.Interfaces.BusinessLogicLayer.LockedEncounterExport";
            // Removes any patient left under the shared test last name, so each test's AddPatient
            // starts from a clean record.
            DBHelpers.RemovePatient(Helpers.LastName);
            // Creates the user-provider relationship for user 0 and code "0002"; TearDown removes
            // the same pair.
            DBHelpers.CreateUserProviderReln(0, DBHelpers.ProviderId, "0002");
        }
        [TearDown]
        public void TearDown()
        {
            // agentInfo is still null when a test stopped before InitExistingAgent. In that case
            // cleanup returns early, which also skips removing the provider relationship.
            if (agentInfo == null)
            {
                return;
            }
            // The agent info is disposed before its log writer. The field is then nulled so a
            // later TearDown with no new agent returns early.
            agentInfo.Dispose();
            agentInfo.LogWriter.Dispose();
            agentInfo = null;
            DBHelpers.RemoveProviderUserReln(0, "0002");
        }

        /// <summary>
        /// This will end the test suite by stopping the logger.
        /// </summary>
        [TestFixtureTearDown]
        public void ExitTestSuite()
        {
            // Runs once after every test in the fixture has finished, rather than after each test.
            Logger.StopLogging(120000);
        }

        /// <summary>
        /// Builds an ID collection from the current agent options, adds an NPI entry, and
        /// serializes it back into the IDSettings option. It must run after agentInfo is
        /// initialized.
        /// </summary>
        private void SetIDSettingsDefaultOption()
        {
            IDOptions.IDCollection options;
            IDOptions.IDCollection settings = new IDOptions.IDCollection(this.agentInfo.Options);
            settings.Add(new IDOptions.IDItem(IDOptions.IDType.NPI));
            // options only aliases settings; the collection that is serialized is the same one NPI
            // was added to.
            options = settings;
            this.agentInfo.Options["IDSettings"] = new NGValue(options.SerializeThis());
        }
        #endregion
        #region Test Cases
		/// <summary>
		/// The queue entry uses purpose 130 (local analytical).
		/// The patient's HIE consent is N, so the export must fail and nothing is sent.
		/// </summary>
		[Test]
		public void Run_CCDLockedEncExport_ConsentIsNo()
		{
			// Initialize interface agent
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_LOCKEDENCEXPORT);
			Helpers.SetC32Options(agentInfo);
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			SetIDSettingsDefaultOption();

			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_CCDLockedEncExport", false);
			DBHelpers.SetPersonEnterpriseChart(personId, "N");
			HieConsentPolicy policy = DBHelpers.GetPolicy("P", ConsentModelType.Global);
			// Records consent "N" under the global policy "P" for code "0001"; this is the
			// condition the export is expected to reject.
			DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");

			// No encounter is created and the encounter id is Guid.Empty, so only the consent
			// check decides the outcome.
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
			QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			// queueEntry is only replaced when the lookup by id finds the new row.
			if (queueEntries.Count > 0) queueEntry = queueEntries[0];

			RunAgent();

			// State is stored as a string, so it is compared with the enum member's name.
			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Failure.ToString());
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 0);
			Assert.AreEqual(false, messageSent);
		}

		/// <summary>
		/// Same patient and "N" consent as the previous test, but with the bypass option set; the
		/// export is now expected to succeed and send.
		/// </summary>
		[Test]
		public void Run_CCDLockedEncExport_ConsentIsNo_ButBypassed()
		{
			// Initialize interface agent
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_LOCKEDENCEXPORT);
			Helpers.SetC32Options(agentInfo);
			agentInfo.Options["Bypass_HIE_Consent"] = NGValue_Yes;
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			SetIDSettingsDefaultOption();

			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_CCDLockedEncExport", false);
			DBHelpers.SetPersonEnterpriseChart(personId, "N");
			HieConsentPolicy policy = DBHelpers.GetPolicy("P", ConsentModelType.Global);
			DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "N");
			// An encounter is added here, unlike in the consent-no test, giving the export
			// something to include once consent is bypassed.
			DBHelpers.AddEncounter(agentInfo, personId);

			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, Guid.Empty, Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
			QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			if (queueEntries.Count > 0) queueEntry = queueEntries[0];

			RunAgent();

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.AreEqual(true, messageSent);
		}

        #region Test Generate_Longitudinal_CCD Agent option
        /// <summary>
        /// Shared setup for the longitudinal and deprecate tests. It creates a patient with consent
        /// "Y" and two encounters, and appends their ids to the caller's list in creation order.
        /// The two flags map directly to the Yes/No values of Generate_Longitudinal_CCD and
        /// Deprecate_CCD. Callers still call SetIDSettingsDefaultOption themselves.
        /// </summary>
        private void Setup_To_Generate_Longitudinal_CCD(List<Guid> encounterGuidList, out Guid personId, bool isGenerateLongitudinalCCD, bool deprecateLongitudinalCCD)
        {
            // Initialize interface agent
            agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_LOCKEDENCEXPORT);
            Helpers.SetC32Options(agentInfo);
            agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
            // Interface_User_Id is set only in this setup, not in the standalone consent tests.
            agentInfo.Options["Interface_User_Id"] = NGValue_Int_1;
            if (isGenerateLongitudinalCCD)
            {
                agentInfo.Options["Generate_Longitudinal_CCD"] = NGValue_Yes;
            }
            else
            {
                agentInfo.Options["Generate_Longitudinal_CCD"] = NGValue_No;
            }
            if (deprecateLongitudinalCCD)
            {
                agentInfo.Options["Deprecate_CCD"] = NGValue_Yes;
            }
            else
            {
                agentInfo.Options["Deprecate_CCD"] = NGValue_No;
            }

            personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_CCDLockedEncExport", false);
            DBHelpers.SetPersonEnterpriseChart(personId, "N");
            HieConsentPolicy policy = DBHelpers.GetPolicy("P", ConsentModelType.Global);
            // Consent is "Y" here, so the longitudinal and deprecate tests are not blocked by the
            // consent check.
            DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "Y");

            Guid encounterGuid1 = DBHelpers.AddEncounter(agentInfo, personId);
            Guid encounterGuid2 = DBHelpers.AddEncounter(agentInfo, personId);
            encounterGuidList.Add(encounterGuid1);
            encounterGuidList.Add(encounterGuid2);            
        }

        [Test]
        public void Run_CCDLockedEncExport_With_Generate_Longitudinal_CCD_AgentOption_As_Yes()
        {
            Guid personId;
            List<Guid> encounterGuidList = new List<Guid>();
            Setup_To_Generate_Longitudinal_CCD(encounterGuidList, out personId, true, false);

            SetIDSettingsDefaultOption();
            // Payer_To_Send holds a one-item list of a payer id string; the insurance added next
            // is tied to the first encounter.
            ArrayList payerToSend = new ArrayList() { "3D9B8205-22F3-477C-96C7-B27B9C28B0C9" };
            agentInfo.Options["Payer_To_Send"] = new NGValue(payerToSend);
            DBHelpers.AddInsurance(agentInfo, personId, encounterGuidList[0]);

            // The queue entry names only the first encounter; the second is reached only through
            // the longitudinal option.
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterGuidList[0], Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntries.Count > 0) queueEntry = queueEntries[0];

            RunAgent();

            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.AreEqual(true, messageSent);
            
            // After the run, the agent's active person shows which encounters were exported.
            Person person = (Person)agentInfo.ActivePerson;

            // With the option Yes, both encounters are present even though only one was queued.
            // Contains is used so the test doesn't depend on their order.
            Assert.That(person.EncounterList.Count, Is.EqualTo(2));
            Assert.That(encounterGuidList.Contains(person.EncounterList[0].GetNodeGuid("id")));
            Assert.That(encounterGuidList.Contains(person.EncounterList[1].GetNodeGuid("id")));
        }

        [Test]
        public void Run_CCDLockedEncExport_With_Generate_Longitudinal_CCD_AgentOption_As_No()
        {
            Guid personId;
            List<Guid> encounterGuidList = new List<Guid>();
            Setup_To_Generate_Longitudinal_CCD(encounterGuidList, out personId, false, false);
            SetIDSettingsDefaultOption();
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterGuidList[0], Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntries.Count > 0) queueEntry = queueEntries[0];
            RunAgent();
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.AreEqual(true, messageSent);
            Person person = (Person)agentInfo.ActivePerson;
            // With the option No, only the queued first encounter is exported.
            Assert.That(person.EncounterList.Count, Is.EqualTo(1));
            Assert.That(person.EncounterList[0].GetNodeGuid("id"), Is.EqualTo(encounterGuidList[0]));
        }
        #endregion

		[Test]
		public void Run_CCDLockedEncExport_ConsentIsYes()
		{
			// Initialize interface agent
			agentInfo = Helpers.InitExistingAgent(UNITTESTS_CCD_LOCKEDENCEXPORT);
			Helpers.SetC32Options(agentInfo);
			agentInfo.Options["Provider_ID_Option"] = new NGValue("National Provider ID");
			SetIDSettingsDefaultOption();

			Guid personId = DBHelpers.AddPatient(agentInfo, Helpers.LastName, "Run_CCDLockedEncExport", false);
			DBHelpers.SetPersonEnterpriseChart(personId, "N");
			// This call passes an extra true argument that the other tests don't use; a medication
			// is then attached to that encounter.
			Guid encounterId = DBHelpers.AddEncounter(agentInfo, personId, true);
			DBHelpers.AddMedication(agentInfo, Helpers.LastName, personId, encounterId);
			HieConsentPolicy policy = DBHelpers.GetPolicy("P", ConsentModelType.Global);
			DBHelpers.AddHieConsent(agentInfo, personId, "0001", policy.RuleId, "Y");

			// Unlike the consent-no test, the queue entry names the encounter explicitly.
			Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterId, Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
			QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
			if (queueEntries.Count > 0) queueEntry = queueEntries[0];

			RunAgent();

			Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
			Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
			Assert.AreEqual(true, messageSent);
		}

        #region Test Deprecate CCD Agent option
        [Test]
        public void Run_CCDLockedEncExport_With_DeprecateIsYes()
        {
            Guid personId;
            List<Guid> encounterGuidList = new List<Guid>();
            Setup_To_Generate_Longitudinal_CCD(encounterGuidList, out personId, true, true);
            SetIDSettingsDefaultOption();
            // A stored "Longitudinal" HIE document is added first, so a prior document exists when
            // the agent runs with deprecation on.
            DBHelpers.AddHieDocumentToDatabase(agentInfo, personId, "Longitudinal");
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterGuidList[0], Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntries.Count > 0) queueEntry = queueEntries[0];
            RunAgent();
            // Both deprecate tests assert the same success outcome; neither inspects what happened
            // to the stored document.
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.AreEqual(true, messageSent);
        }

        [Test]
        public void Run_CCDLockedEncExport_With_DeprecateIsNo()
        {
            Guid personId;
            List<Guid> encounterGuidList = new List<Guid>();
            Setup_To_Generate_Longitudinal_CCD(encounterGuidList, out personId, true, false);
            SetIDSettingsDefaultOption();
            // Same prior document as the Yes test; only the Deprecate_CCD flag passed to setup
            // differs.
            DBHelpers.AddHieDocumentToDatabase(agentInfo, personId, "Longitudinal");
            Guid queueEntryId = DBHelpers.AddQueueEntry(agentInfo, personId, encounterGuidList[0], Purpose.LocalAnalytical, Guid.Empty, null, null, QueueEntryState.State.Pending);
            QueueEntryCollection queueEntries = new QueueEntryCollection(agentInfo, queueEntryId);
            if (queueEntries.Count > 0) queueEntry = queueEntries[0];
            RunAgent();
            Assert.IsTrue(queueEntry.State == QueueEntryState.State.Success.ToString());
            Assert.IsTrue(agentInfo.AgentMetrics.SuccessCount == 1);
            Assert.AreEqual(true, messageSent);
        }
        #endregion
        #endregion
    }
}
