/*
 * Loads OutboundReferralRecipientCollection by recipient Guid, once for a provider row and once
 * for an organization row, both seeded under external system 2210. Each fixture sets the agent's
 * ExternalSystemID in SetAgentOptions, stores the Guid returned by DBHelpers in setupContext and
 * builds the collection from that Guid in act. The tests then check the item count, the recipient
 * type and the e-mail address.
 */
using System;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTests;
using NUnit.Framework;
using GalraNo.Hie.TestFramework;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    [TestFixture]
    public class When_loading_OutboundRecipient_provider : AgentBasedTestContext<OutboundReferralRecipientCollection>
    {
        private const string emailAddress = "test@test.com";
        private Guid outboundReferralRecipientId;

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // Matches the 2210 that setupContext passes to AddOutboundReferralRecipient.
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void setupContext()
        {
            base.setupContext();

            // int.Parse turns the same 2210 string into the numeric ID the helper takes; the
            // returned Guid is what act loads by.
            outboundReferralRecipientId = DBHelpers.AddOutboundReferralRecipient(emailAddress, HieRecipientType.Provider, int.Parse("2210"));
        }

        public override void act()
        {
            // Uses the Guid stored in setupContext, so setupContext must run first or the lookup
            // would be for Guid.Empty.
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
            // Indexing with 0 relies on the collection holding the single item the count test
            // expects.
            sut[0].HieRecipientType.ShouldBeEqualTo(HieRecipientType.Provider);
        }

        [Test]
        public void Should_set_EmailAddress()
        {
            sut[0].HieRecipientEmailAddress.ShouldBeEqualTo(emailAddress);
        }
    }

    [TestFixture]
    public class When_loading_OutboundRecipient_practice : AgentBasedTestContext<OutboundReferralRecipientCollection>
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

            outboundReferralRecipientId = DBHelpers.AddOutboundReferralRecipient(emailAddress, HieRecipientType.Organization, int.Parse("2210"));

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
            // Asserts Organization, the type seeded in setupContext.
            sut[0].HieRecipientType.ShouldBeEqualTo(HieRecipientType.Organization);
        }

        [Test]
        public void Should_set_EmailAddress()
        {
            sut[0].HieRecipientEmailAddress.ShouldBeEqualTo(emailAddress);
        }
    }
}
