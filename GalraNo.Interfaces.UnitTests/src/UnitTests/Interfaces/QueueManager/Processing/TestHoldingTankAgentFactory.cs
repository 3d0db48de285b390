/*
 * Tests HoldingTankAgentFactory in two ways. A null IAgentInfoFactory must be rejected with
 * ArgumentNullException, and CreateHoldingTankAgent must ask that factory to build agent info for
 * the same message it is given. SetUp only creates the mock, and each test constructs the factory
 * itself.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    [TestFixture]
    public class TestHoldingTankAgentFactory
    {
        private HoldingTankAgentFactory sut;

        private IAgentInfoFactory agentInfoFactory;

        [SetUp]
        public void SetUp()
        {
            agentInfoFactory =
                MockRepository.GenerateMock<IAgentInfoFactory>();
        }

        /// <summary>
        /// Passes only if the constructor throws ArgumentNullException.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Info_Factory_Throws_Exception()
        {
            agentInfoFactory = null;
            sut =
                new HoldingTankAgentFactory(agentInfoFactory);
        }

		[Test]
		public void Test_Create_Holding_Tank_Agent()
		{
			//--------------Arrange--------------
		    var message =
		        new MessageRowTestHelper();

            sut =
                new HoldingTankAgentFactory(agentInfoFactory);
            
			// The stub hands back AgentTestHelper's blank agent info for this message.
			// AssertWasCalled then checks that the call was made with this message object; nothing
			// about the created agent is asserted.
			agentInfoFactory.Expect(f => f.CreateAgentInfoAndSetOptions(message))
                .Return(AgentTestHelper.GetBlankAgentInfo());

			//-------------Act------------------
		    sut.CreateHoldingTankAgent(message);

			//-------------Assert---------------
		    agentInfoFactory.AssertWasCalled(f => f.CreateAgentInfoAndSetOptions(message));
		}
    }
}
