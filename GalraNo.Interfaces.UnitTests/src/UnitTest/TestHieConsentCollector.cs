/*
 * Tests that the consent collector adds a consentPolicies node to an empty document only when the
 * Process_HIE_Consent option is "Yes". SetUp builds an agent from the shared database settings,
 * with a query timeout and external system name option. It also creates a collector bound to that
 * agent, an empty document and a new queue entry. Each test sets options on the same agent before
 * calling Collect, then checks whether the node exists.
 */
using Mocks = Rhino.Mocks.MockRepository;
using NUnit.Framework;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Data;
using GalraNo.Core;
using GalraNo.Interfaces.DataModel;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestHieConsentCollector
    {
        AgentInfo agentInfo;
        HieConsentCollector collector;

        EZiREM iRem;
        QueueEntry queueEntry;

        [SetUp]
        public void Init()
        {
            // Builds the agent directly from the shared database settings instead of loading a
            // stored agent, so only the options set here and in each test are present.
            agentInfo = new AgentInfo(Helpers.agentName, Helpers.agentName,
                        new SubClassAgentOptions(), DBInfo.Instance.DSN, DBInfo.Instance.Login,
                         DBInfo.Instance.Password, null, AgentBehaviorInfo.DirectionEnum.Both,
                         AgentBehaviorInfo.DTLFormatEnum.ASTM, AgentBehaviorInfo.ProcessingTypeEnum.LEGACY);

            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            agentInfo.Options["External_System_Name"] = new NGValue("Orchard");

            // Created before any consent option is set. The tests change options afterwards and
            // still expect Collect to honour them.
            collector = new HieConsentCollector(agentInfo);

            iRem = new EZiREM(agentInfo);

            CreateQueueEntry();
        }

        /// <summary>
        /// Gives Collect a fresh entry taken from a collection tied to the same agent.
        /// </summary>
        void CreateQueueEntry()
        {
            QueueEntryCollection entryCollection = new QueueEntryCollection(agentInfo);
            queueEntry = entryCollection.New();
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        public void When_Consent_option_is_missing_no_consent_is_collected()
        {
            collector.Collect(iRem, queueEntry);
            // With the option absent, the document must stay without a consentPolicies node.
            Assert.That(iRem.GetNode("/iREM/consentPolicies"), Is.Null);
        }

        [Test]
        public void When_Consent_option_is_negative_no_consent_is_collected()
        {
            // An explicit "No" must behave the same as a missing option.
            agentInfo.Options["Process_HIE_Consent"] = new NGValue("No");

            collector.Collect(iRem, queueEntry);
            Assert.That(iRem.GetNode("/iREM/consentPolicies"), Is.Null);
        }

        [Test]
        public void When_Consent_option_is_positive_consent_is_collected()
        {
            // A practice ID is set together with the positive consent option in the only case that
            // expects the node to be created.
            agentInfo.Options["Practice_Id"] = new NGValue("0001");
            agentInfo.Options["Process_HIE_Consent"] = new NGValue("Yes");

            collector.Collect(iRem, queueEntry);
            Assert.That(iRem.GetNode("/iREM/consentPolicies"), Is.Not.Null);
        }
    }
}
