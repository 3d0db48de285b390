/*
 * Covers further OutboundReferralRecipientCollection loads, using the AddOutboundReferralRecipient
 * overload whose two trailing flags change what the collection returns. Loading by Guid, an
 * organization row with flags true, false comes back with empty provider fields, and a provider
 * row with false, false loads normally. Loading by e-mail and practice 0001, a plain provider row
 * loads. A provider row with flags true, true, or a row seeded under external system 215, gives an
 * empty collection instead. Every fixture sets the agent to external system 2210 and builds the
 * collection in act, after setupContext has seeded the row.
 */
using System;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTests;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class When_loading_OutboundRecipient_practice_without_a_Provider : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string emailAddress = "test@test.com";
        private Guid outboundReferralRecipientId;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // Trailing flags true, false; Should_not_contain_Provider_information shows these
            // leave the recipient without provider details.
            outboundReferralRecipientId = DBHelpers.AddOutboundReferralRecipient(emailAddress, HieRecipientType.Organization, int.Parse("2210"),true,false);

        }

        public override void act()
        {
            sut = new OutboundReferralRecipientCollection(AgentInfo, outboundReferralRecipientId);
        }

        [Test]
        public void Should_contain_one_OutboundReferralRecipient()
        {
            sut.Count.ShouldBeEqualTo(1);
        }

        [Test]
        public void Should_set_RecipientType_to_Provider()
        {
            sut[0].HieRecipientType.ShouldBeEqualTo(HieRecipientType.Organization);
        }

        [Test]
        public void Should_set_EmailAddress()
        {
            sut[0].HieRecipientEmailAddress.ShouldBeEqualTo(emailAddress);
        }

        [Test]
        public void Should_not_contain_Provider_information()
        {
            // Empty strings and Guid.Empty, not null, are the expected values for a recipient with
            // no provider attached.
            sut[0].FirstName.ShouldBeEqualTo(string.Empty);
            sut[0].LastName.ShouldBeEqualTo(string.Empty);
            sut[0].ProviderId.ShouldBeEqualTo(Guid.Empty);
            sut[0].NationalProviderId.ShouldBeEqualTo(string.Empty);
        }
    }

    [TestFixture]
    public class When_loading_OutboundReferralRecipient_by_Email_and_PracticeId : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string email = "test@test.com";

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // The returned Guid is not kept because act looks the recipient up by e-mail instead.
            DBHelpers.AddOutboundReferralRecipient(email, HieRecipientType.Provider, int.Parse("2210"));
        }

        public override void act()
        {
            // Three-argument overload: e-mail plus practice ID 0001 instead of a Guid.
            sut = new OutboundReferralRecipientCollection(AgentInfo, email,"0001");
        }

        [Test]
        public void Should_return_OutboundReferralRecipient()
        {
            sut.Count.ShouldBeEqualTo(1);
        }

    }

    [TestFixture]
    public class When_OutboundRecipient_Is_Deleted : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string Email = "test@domain.com";

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // Flags true, true; with these, the e-mail lookup in act is expected to find nothing.
            DBHelpers.AddOutboundReferralRecipient(Email, HieRecipientType.Provider, int.Parse("2210"), true, true);
        }

        public override void act()
        {
            sut = new OutboundReferralRecipientCollection(AgentInfo, Email, "0001");
        }

        [Test]
        public void Recipient_is_not_loaded()
        {
            // On this e-mail path the expected outcome is zero items, not an exception.
            sut.Count.ShouldBeEqualTo(0);
        }
    }

    [TestFixture]
    public class When_loading_OutboundRecipient_ProviderWithoutAffiliatedOrganization : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string emailAddress = "test@test.com";
        private Guid outboundReferralRecipientId;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // Provider row with flags false, false; loading by Guid still returns it, as the count
            // test checks.
            outboundReferralRecipientId = DBHelpers.AddOutboundReferralRecipient(emailAddress, HieRecipientType.Provider, int.Parse("2210"), false, false);
        }

        public override void act()
        {
            sut = new OutboundReferralRecipientCollection(AgentInfo, outboundReferralRecipientId);
        }

        [Test]
        public void Should_contain_one_OutboundReferralRecipient()
        {
            sut.Count.ShouldBeEqualTo(1);
        }

        [Test]
        public void Should_set_RecipientType_to_Provider()
        {
            sut[0].HieRecipientType.ShouldBeEqualTo(HieRecipientType.Provider);
        }

        [Test]
        public void Should_set_EmailAddress()
        {
            sut[0].HieRecipientEmailAddress.ShouldBeEqualTo(emailAddress);
        }
    }

    [TestFixture]
    public class When_loading_OutboundRecipient_ForAnotherExternalSystem : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string anotherExternalSystem = "215";
        private const string emailAddress = "test@test.com";
        private Guid outboundReferralRecipientId;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // Seeded under 215 while the agent uses 2210, so the e-mail lookup in act is expected
            // to skip this row.
            outboundReferralRecipientId = DBHelpers.AddOutboundReferralRecipient(emailAddress, HieRecipientType.Provider, 
                int.Parse(anotherExternalSystem), false, false);
        }

        public override void act()
        {
            // Loads by e-mail and practice, not by the stored Guid, so this tests the
            // external-system filter on that path.
            sut = new OutboundReferralRecipientCollection(AgentInfo, emailAddress, "0001");
        }

        [Test]
        public void Should_not_contain_OutboundReferralRecipient()
        {
            // Confirms the two IDs differ, so the empty result comes from the external-system
            // mismatch.
            Assert.That(AgentInfo.ExternalSystemID, Is.Not.EqualTo(anotherExternalSystem));
            sut.Count.ShouldBeEqualTo(0);
        }
    }
}
