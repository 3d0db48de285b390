/*
 * Tests for DefaultHQMFilteringBL, which depends on an IAgentInfoFactory mock to look up agent
 * details. They check that a null factory is rejected and that HQM filtering is turned off when no
 * agent info exists.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing.QRDA
{
    using System;
    using GalraNo.Interfaces.QueueManager.BatchProcessing.QRDA;
    using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
    using GalraNo.Interfaces.QueueManager.Contracts.Processing;
    using NUnit.Framework;
    using Rhino.Mocks;

    [TestFixture]
    public class TestDefaultHQMFilteringBL
    {
        private DefaultHQMFilteringBL sut;
        private IAgentInfoFactory agentInfoFactory;

        [SetUp]
        public void SetUp()
        {
            this.agentInfoFactory = MockRepository.GenerateMock<IAgentInfoFactory>();
            this.sut = new DefaultHQMFilteringBL(agentInfoFactory);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Factory_Throws_Exception()
        {
            sut = new DefaultHQMFilteringBL(null);
        }

        [Test]
        public void Test_Should_Use_HQM_Filtering_When_Agent_Is_Null()
        {
            var agentName = "Pear";
            // The factory is asked for the name with the QRDA agent type and returns null, so
            // ShouldUseHQMFiltering must answer false for an agent with no info rather than throw.
            this.agentInfoFactory.Expect(a => a.CreateAgentInfo(agentName, BatchProcessingConstants.QRDAAgentType)).Return(null);

            Assert.IsFalse(this.sut.ShouldUseHQMFiltering(agentName));
        }
    }
}
