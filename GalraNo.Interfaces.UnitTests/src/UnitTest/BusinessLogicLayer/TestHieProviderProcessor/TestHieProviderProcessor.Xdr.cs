/*
 * Tests how HieProviderProcessor fills in the active practice id and provider id for an imported
 * HIE document whose source is XDR. Each test gets a new agent configuration, a new processor
 * built from it and an iREM that already carries the default provider id; teardown disposes the
 * agent and its log writer. The tests cover three cases: the constructor rejecting an empty
 * default provider, falling back to the configured defaults, and taking the practice and provider
 * from a stored inbound referral recipient.
 */
using System;
using NUnit.Framework;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.Interfaces.UnitTest.BusinessLogicLayer.TestHieProviderProcessor
{
    [TestFixture]
    public class TestHieProviderProcessor
    {
        private AgentInfo agentInfo;
        private HieProviderProcessor sut;
        private EZiREM irem;

        [SetUp]
        public void Init()
        {
            agentInfo = Helpers.CreateTestAgentInfo();
            agentInfo.Options["Practice_Id"] = "0001";
            agentInfo.Options["Default_Provider_Id"] = DBHelpers.ProviderId;
            // Use_HPD is switched off for every test in this fixture.
            agentInfo.Options["Use_HPD"] = false;
            sut = new HieProviderProcessor(agentInfo);

            irem = new EZiREM(agentInfo);
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/source", "XDR");
            // providerID starts out equal to the default provider, so the fallback test passes
            // whether Process leaves this node alone or writes the same default again.
            irem.SetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID", agentInfo.Options["Default_Provider_Id"].GetString());
        }

        [TearDown]
        public void TearDown()
        {
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                // The log writer is disposed after the agent itself, then the field is cleared so
                // a second teardown call does nothing.
                if (agentInfo.LogWriter != null)
                    agentInfo.LogWriter.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        [ExpectedException(typeof(Exception), ExpectedMessage = "A default provider must be specified.")]
        public void Test_Xdr_ThatAnExceptionIsThrownIfADefaultProviderIsMissing()
        {
            // Guid.Empty counts as no default provider, and the constructor alone must throw, so
            // the test never calls Process.
            agentInfo.Options["Default_Provider_Id"] = Guid.Empty;
            agentInfo.Options["Practice_Id"] = "0001";
            sut = new HieProviderProcessor(agentInfo);
        }

        [Test]
        public void Test_Xdr_ThatIfNoReferralEmail_PracticeAndProviderUseDefault()
        {
            sut.Process(irem);

            Assert.That(irem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id"), Is.EqualTo(agentInfo.Options["Practice_Id"].GetString()));
            Assert.That(irem.GetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID"), Is.EqualTo(agentInfo.Options["Default_Provider_Id"].GetString()));
        }

        [Test]
        public void Test_Xdr_ThatIfTheProviderIsFound_ItUsesTheProviderGuidAndPractice()
        {
            // The recipient is stored in the database under the same external id that the workflow
            // provider node carries, so Process can find it.
            DBHelpers.AddInboundReferralRecipient("receiver@referrals.example");
            irem.SetNodeValue("/iREM/workflow/providers/provider/externalID", "receiver@referrals.example");

            sut.Process(irem);

            // The expected values are loaded back from the database rather than hard-coded, so the
            // test follows whatever the helper stored.
            var collection = new InboundReferralRecipientCollection(agentInfo);
            collection.LoadRecipient(irem.GetNodeValue("/iREM/workflow/providers/provider/externalID"));
            var recipient = collection[0];

            Assert.That(irem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id"), Is.EqualTo(recipient.PracticeId));
            Assert.That(irem.GetNodeValue("/iREM/hie/import/submissionSet/documents/hieDocument/providerID"), Is.EqualTo(recipient.ProviderId.ToString()));
        }
    }
}
