/*
 * Tests InboundReferralRecipientCollection against a live database, using DBHelpers to seed and
 * remove recipient rows. A shared base class builds one inbound HL7 AgentInfo per fixture and a
 * fresh collection before each test, and removes the PROVIDER_EMAIL rows after each test. Each
 * derived fixture overrides Init to seed one kind of recipient row and then checks two load paths.
 * LoadRecipient by e-mail is expected to respect the agent's external system ID and the final
 * flag. LoadNavRecipients is expected to ignore the external system but still skip a row seeded
 * with that flag set.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using NUnit.Framework;
using System.Linq;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    /// <summary>
    /// Holds no tests and has no TestFixture attribute; NUnit runs its SetUp, TearDown and fixture
    /// hooks through each derived fixture.
    /// </summary>
    public class TestInboundReferralRecipientCollection
    {
        protected const string PROVIDER_EMAIL = "provider@domain.com";
        protected const string PRACTICE_EMAIL = "practice@domain.com";
        private const string AGENT_NAME = "TestInboundReferralRecipientCollection";

        /// <summary>
        /// Shared by every test in a fixture: created once in SetupFixture and disposed in
        /// TestFixtureTearDown, so no single test may dispose it.
        /// </summary>
        protected AgentInfo agentInfo;
        protected InboundReferralRecipientCollection sut;

        [TestFixtureSetUp]
        public void SetupFixture()
        {
            SetupAgent();
        }

        private void SetupAgent()
        {
            // ExternalSystemID 2210 is the value the derived fixtures seed rows with, and
            // LoadRecipient only returns rows whose system ID matches it.
            agentInfo = new AgentInfo(
                AGENT_NAME,
                AGENT_NAME,
                new SubClassAgentOptions(),
                DBInfo.Instance.DSN,
                DBInfo.Instance.Login,
                DBInfo.Instance.Password,
                null,
                AgentBehaviorInfo.DirectionEnum.Inbound,
                AgentBehaviorInfo.DTLFormatEnum.HL7,
                AgentBehaviorInfo.ProcessingTypeEnum.Realtime
                )
            {
                ExternalSystemID = "2210"
            };
        }

        [SetUp]
        public virtual void Init()
        {
            // A new collection for each test keeps items loaded by one test out of the next test's
            // Count.
            sut = new InboundReferralRecipientCollection(agentInfo);
        }

        [TearDown]
        public virtual void Dispose()
        {
            // Removes only PROVIDER_EMAIL rows, so fixtures that seed other addresses override
            // this.
            DBHelpers.RemoveReferralRecipients(PROVIDER_EMAIL);
        }

        [TestFixtureTearDown]
        public void TestFixtureTearDown()
        {
            // The null check and reset make a repeated teardown call harmless.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }
    }

    [TestFixture]
    public class When_InboundRecipient_Is_Present : TestInboundReferralRecipientCollection
    {
        [SetUp]
        public override void Init()
        {
            // base.Init runs first so that sut exists; loading happens later, inside each test.
            base.Init();
            DBHelpers.AddInboundReferralRecipient(PROVIDER_EMAIL, agentInfo.ExternalSystemID);
        }

        [Test]
        public void Recipient_is_loaded()
        {
            sut.LoadRecipient(PROVIDER_EMAIL);

            Assert.That(sut.Count, Is.EqualTo(1));
        }

        [Test]
        public void NAV_Recipient_is_loaded()
        {
            sut.LoadNavRecipients();

            // SingleOrDefault returns null when nothing matches and throws when more than one item
            // matches, so duplicates also fail this test.
            var navRecipient = sut.Where(s => s.HieRecipientEmailAddress == PROVIDER_EMAIL).SingleOrDefault();

            Assert.That(navRecipient, Is.Not.Null);
        }
    }

    [TestFixture]
    public class When_InboundRecipient_Is_Deleted : TestInboundReferralRecipientCollection
    {
        [SetUp]
        public override void Init()
        {
            base.Init();
            // The final true argument makes both load paths skip this row, as the two tests below
            // expect.
            DBHelpers.AddInboundReferralRecipient(PROVIDER_EMAIL, HieRecipientType.Provider,
                 agentInfo.ExternalSystemID, true);
        }

        /// <summary>
        /// ExpectedException passes the test only if LoadRecipient throws HoldingTankException; a
        /// normal return fails it.
        /// </summary>
        [Test, ExpectedException(typeof(HoldingTankException))]
        public void Recipient_is_not_loaded()
        {
            sut.LoadRecipient(PROVIDER_EMAIL);
        }

        [Test]
        public void NAV_Recipient_is_not_loaded()
        {
            sut.LoadNavRecipients();

            // Null here shows that LoadNavRecipients also filters out the flagged row, not only
            // LoadRecipient.
            var navRecipient = sut.Where(s => s.HieRecipientEmailAddress == PROVIDER_EMAIL).SingleOrDefault();

            Assert.That(navRecipient, Is.Null);
        }
    }

    [TestFixture]
    public class When_InboundRecipient_Is_Organization : TestInboundReferralRecipientCollection
    {
        [SetUp]
        public override void Init()
        {
            base.Init();
            // An Organization row with the flag false is expected to load through both paths, the
            // same as a provider row.
            DBHelpers.AddInboundReferralRecipient(PROVIDER_EMAIL, HieRecipientType.Organization,
                 agentInfo.ExternalSystemID, false);
        }

        [Test]
        public void Recipient_is_loaded()
        {
            sut.LoadRecipient(PROVIDER_EMAIL);

            Assert.That(sut.Count, Is.EqualTo(1));
        }

        [Test]
        public void NAV_Recipient_is_loaded()
        {
            sut.LoadNavRecipients();

            var navRecipient = sut.Where(s => s.HieRecipientEmailAddress == PROVIDER_EMAIL).SingleOrDefault();

            Assert.That(navRecipient, Is.Not.Null);
        }
    }

    [TestFixture]
    public class When_InboundRecipient_IsForAnotherExternalSystem : TestInboundReferralRecipientCollection
    {
        /// <summary>
        /// Differs from the agent's 2210, so this row belongs to another external system.
        /// </summary>
        private const string anotherExternalSystem = "215";

        [SetUp]
        public override void Init()
        {
            base.Init();
            DBHelpers.AddInboundReferralRecipient(PROVIDER_EMAIL, HieRecipientType.Provider,
                 anotherExternalSystem, false);
        }

        [Test]
        public void Recipient_is_not_loaded()
        {
            // Checks the precondition, so the zero count below can only come from the
            // external-system mismatch.
            Assert.That(agentInfo.ExternalSystemID, Is.Not.EqualTo(anotherExternalSystem));

            sut.LoadRecipient(PROVIDER_EMAIL);

            // Zero shows that LoadRecipient filters by the agent's external system ID.
            Assert.That(sut.Count, Is.EqualTo(0));
        }

        [Test]
        public void NAV_Recipient_is_loaded()
        {
            sut.LoadNavRecipients();

            var navRecipient = sut.Where(s => s.HieRecipientEmailAddress == PROVIDER_EMAIL).SingleOrDefault();

            // LoadNavRecipients still finds the same row, so that path does not filter by external
            // system.
            Assert.That(navRecipient, Is.Not.Null);
        }
    }

    [TestFixture]
    public class WhenProviderIsDefaultRecipientForOrganization : TestInboundReferralRecipientCollection
    {
        [SetUp]
        public override void Init()
        {
            // base.Init is not called; all inbound recipients are cleared first so that only the
            // two rows seeded here exist.
            DBHelpers.RemoveInboundReferralRecipients();
            DBHelpers.AddInboundReferralRecipient(PRACTICE_EMAIL, HieRecipientType.Organization, agentInfo.ExternalSystemID, false);
            DBHelpers.AddInboundReferralRecipient(PROVIDER_EMAIL, HieRecipientType.Provider, agentInfo.ExternalSystemID, false);
            // This overload fills the collection when it is constructed, since the test reads
            // Count without calling a load method. Of the organization and provider rows, only the
            // provider is expected back.
            this.sut = new InboundReferralRecipientCollection(agentInfo, DBHelpers.ProviderId, "0001");
        }

        [TearDown]
        public override void Dispose()
        {
            // Removes every inbound recipient, because the base teardown would leave the
            // PRACTICE_EMAIL row behind.
            DBHelpers.RemoveInboundReferralRecipients();
        }

        [Test]
        public void Recipient_is_loaded()
        {
            Assert.That(this.sut.Count, Is.EqualTo(1));
            string recipientEmailAddress = this.sut[0].HieRecipientEmailAddress;
            Assert.That(recipientEmailAddress, Is.EqualTo(PROVIDER_EMAIL));
        }
    }
}
