/*
 * Tests how HieProviderProcessor.Process fills the practice, enterprise and provider ids of an
 * iREM document imported from XDR. The abstract base creates the processor and a fresh document
 * for each context, sets the document source to XDR, and then calls a SetupIRem hook. Each
 * subclass uses that hook to add its own input before act runs Process. The contexts cover four
 * cases: no recipient address, an address with no matching recipient, a practice that is already
 * present, and an address that matches a seeded recipient record.
 */
using NUnit.Framework;
using GalraNo.Core.Xml;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Interfaces.UnitTests;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer.TestHieProviderProcessor
{
    public abstract class When_using_HieProviderProcessor : AgentBasedTestContext<HieProviderProcessor>
    {
        /// <summary>
        /// Document under test, shared by setup, act and every assertion; a subclass may replace it
        /// inside SetupIRem before act runs.
        /// </summary>
        protected EZiREM IRem;

        /// <summary>
        /// Runs last in setupContext, after sut and IRem exist, so an override can edit IRem,
        /// replace it, or call sut itself.
        /// </summary>
        protected abstract void SetupIRem();

        public override void setupContext()
        {
            base.setupContext();
            sut = new HieProviderProcessor(AgentInfo);
            IRem = new EZiREM(AgentInfo);
            // Every context starts with this source value. A subclass that swaps in a new EZiREM
            // has to set it again.
            IRem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/source", "XDR");
            SetupIRem();
        }

        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();
            // These options supply the defaults that When_no_direct_address_specified expects:
            // practice 0001 and DBHelpers.ProviderId for both provider id nodes.
            AgentInfo.Options["Practice_Id"] = "0001";
            AgentInfo.Options["Default_Provider_Id"] = DBHelpers.ProviderId;
            AgentInfo.Options["Use_HPD"] = false;
            AgentInfo.ExternalSystemID = "2210";
        }

        public override void act()
        {
            sut.Process(IRem);
        }   
    }

    public class When_no_direct_address_specified
        : When_using_HieProviderProcessor
    {
        [Test]
        public void Should_set_PracticeId_to_default()
        {
            IRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id")
                .ShouldBeEqualTo("0001");
        }

        [Test]
        public void Should_set_EnterpriseId_to_default()
        {
            IRem.GetNodeValue("/iREM/header/enterprise/id")
                .ShouldBeEqualTo("00001");
        }

        [Test]
        public void Should_set_Workflow_ProviderId_to_default()
        {
            IRem.GetNodeValue("/iREM/workflow/providers/provider/id")
                .ShouldBeEqualTo(DBHelpers.ProviderId.ToString());
        }

        [Test]
        public void Should_set_SubmissionSet_HieDocument_ProviderId_to_default()
        {
            IRem.GetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID")
                .ShouldBeEqualTo(DBHelpers.ProviderId.ToString());
        }

        protected override void SetupIRem()
        {
        }
    }

    [ContextExpectedException(typeof(HoldingTankException))]
    public class When_intended_recipient_not_found
        : When_using_HieProviderProcessor
    {
        protected override void SetupIRem()
        {
            // No InboundReferralRecipient is seeded for this address, unlike in
            // When_resolving_HieProvider. The tests read the resulting exception through
            // CaughtException.
            IRem.SetNodeValue("/iREM/workflow/providers/provider/externalID", "test@direct.example");
        }

        [Test]
        public void Should_throw_HoldingTankException()
        {
            CaughtException.GetType().ShouldBeEqualTo(typeof(HoldingTankException));
        }

        [Test]
        public void Should_set_HoldingTankException_Message_with_default_provider_info()
        {
            // The message is matched by substring, so the text around these three values can
            // change without failing the test.
            CaughtException.Message.ShouldContain("UnitTests");
            CaughtException.Message.ShouldContain("Interfaces");
            CaughtException.Message.ShouldContain(DBHelpers.ProviderId.ToString());
        }

        [Test]
        public void Should_make_IRem_orphan()
        {
            // The tests expect empty practice and enterprise ids here, while both provider ids
            // still receive the default.
            IRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id")
                .ShouldBeEqualTo(string.Empty);
            IRem.GetNodeValue("/iREM/header/enterprise/id")
                .ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_Workflow_ProviderId_to_default()
        {
            IRem.GetNodeValue("/iREM/workflow/providers/provider/id")
                .ShouldBeEqualTo(DBHelpers.ProviderId.ToString());
        }

        [Test]
        public void Should_set_SubmissionSet_HieDocument_ProviderId_to_default()
        {
            IRem.GetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID")
                .ShouldBeEqualTo(DBHelpers.ProviderId.ToString());
        }
    }

    public class When_practice_already_specified
        : When_using_HieProviderProcessor
    {
        public override void act()
        {
            sut.Process(IRem);
        }

        protected override void SetupIRem()
        {
            // Replaces the document built in setupContext, which is why the source has to be set
            // again on the new instance.
            IRem = new EZiREM(AgentInfo);
            IRem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/source", "XDR");
            // Gives the document an active practice 12345 before Process runs;
            // Should_not_resolve_new_practice_ID expects that id to be kept.
            EZNode node = IRem.CreateNode("/iREM/header/practices/practice");
            node.SetNodeValue("id", "12345");
            node.SetAttribute("active", "Y");
            // An address is present as well. Even so, the tests expect both provider ids to stay
            // empty when a practice already exists.
            IRem.SetNodeValue("/iREM/workflow/providers/provider/externalID", "test@direct.example");
        }

        [Test]
        public void Should_not_set_SubmissionSet_HieDocument_ProviderID()
        {
            IRem.GetNodeValue("/IREM/hie/import/submissionSet/documents/hieDocument/providerID")
                .ShouldBeEqualTo(string.Empty);
            IRem.GetNodeValue("/iREM/workflow/providers/provider/id")
                .ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_not_resolve_new_practice_ID()
        {
            IRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id")
                .ShouldBeEqualTo("12345");
        }
    }

    public class When_resolving_HieProvider
        : When_using_HieProviderProcessor
    {
        protected override void SetupIRem()
        {
            // Seeds a recipient record for this address so that Process has a match to resolve.
            DBHelpers.AddInboundReferralRecipient("receiver@hospital.example");
            IRem.SetNodeValue("/iREM/workflow/providers/provider/externalID","receiver@hospital.example");
            // Process runs here, before the expected values are loaded, and runs again in act; the
            // assertions see the document after both calls.
            sut.Process(IRem);

            // The expected ids come from the recipient record loaded by the same address.
            // collection[0] requires the load to find at least one match.
            var collection = new InboundReferralRecipientCollection(AgentInfo);
            collection.LoadRecipient(IRem.GetNodeValue("/iREM/workflow/providers/provider/externalID"));
            provider = collection[0];
        }

        private InboundReferralRecipient provider;

        [Test]
        public void Should_set_Practice_ID()
        {
            IRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id")
                .ShouldBeEqualTo(provider.PracticeId);
        }

        [Test]
        public void Should_set_SubmissionSet_HieDocument_Provider_ID()
        {
            IRem.GetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID")
                .ShouldBeEqualTo(provider.ProviderId.ToString());
        }

        [Test]
        public void Should_set_workflow_Provider_ID()
        {
            IRem.GetNodeValue("/iREM/workflow/providers/provider/id")
                .ShouldBeEqualTo(provider.ProviderId.ToString());
        }
    }
}
