/*
 * Tests AgentInfoFactory, which builds AgentInfo objects from an agent name and type, optionally
 * applying options through an IAgentOptionsEngine. SetUp creates fresh mocks of the engine factory
 * and the engine, and each test constructs the factory itself. Given a message row, the factory
 * must ask the engine factory for an engine for that row and have it modify the agent's options.
 * Given only a name and type, it must not touch the engine factory. In both cases the result
 * carries the row's agent name and type and is disposed by the using block.
 */
using System;
using GalraNo.Core;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.RosettaMgr;
using NUnit.Framework;
using Rhino.Mocks;
using AgentInfoFactoryImpl = GalraNo.Interfaces.QueueManager.Processing.AgentInfoFactory;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
    /// <summary>
    ///     Tests for the AgentInfoFactory class.
    /// </summary>
    [TestFixture]
    public class TestAgentInfoFactory
    {
        [SetUp]
        public void SetUp()
        {
            factory = MockRepository.GenerateMock<IAgentOptionsEngineFactory>();
            agentOptionsEngine = MockRepository.GenerateMock<IAgentOptionsEngine>();
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Factory_Throws_Exception()
        {
            factory = null;
            sut = new AgentInfoFactoryImpl(factory);
        }

        [Test]
        public void Test_Create_Agent_Info_And_Set_Options()
        {
            var messageRow = GetMessageRow();
            sut = new AgentInfoFactoryImpl(factory);
            // Registered before the factory call, so that the mock hands back the engine instead
            // of null.
            factory.Expect(f => f.CreateAgentOptionsEngine((IMessageRow)messageRow)).Return(agentOptionsEngine);

            using (AgentInfo agentInfo = sut.CreateAgentInfoAndSetOptions(messageRow))
            {
                factory.AssertWasCalled(f => f.CreateAgentOptionsEngine((IMessageRow)messageRow));
                // Any AgentOptions instance is accepted; the test only checks that the engine was
                // asked to modify options.
                agentOptionsEngine.AssertWasCalled(e => e.ModifyAgentOptions(Arg<AgentOptions>.Is.Anything));

                Assert.AreEqual(((InstanceMgr)agentInfo).Name, messageRow.AgentName);
                Assert.AreEqual(agentInfo.Type, messageRow.AgentType);
            }
        }

        [Test]
        public void Test_Create_Agent_Info()
        {
            sut = new AgentInfoFactoryImpl(factory);
            var messageRow = GetMessageRow();

            using (AgentInfo agentInfo = sut.CreateAgentInfo(messageRow.AgentName, messageRow.AgentType))
            {
                // Plain creation must skip the options engine entirely.
                factory.AssertWasNotCalled(f => f.CreateAgentOptionsEngine(Arg<IMessageRow>.Is.Anything));

                Assert.AreEqual(((InstanceMgr)agentInfo).Name, messageRow.AgentName);
                Assert.AreEqual(agentInfo.Type, messageRow.AgentType);
            }
        }

        /// <summary>
        ///     Creates a test message row.
        /// </summary>
        /// <returns>A message row with an agent name and type set.</returns>
        private MessageRowTestHelper GetMessageRow()
        {
            return new MessageRowTestHelper { AgentName = "TestAgent", AgentType = "Demographics File Import Agent" };
        }

        private AgentInfoFactoryImpl sut;
        private IAgentOptionsEngineFactory factory;
        private IAgentOptionsEngine agentOptionsEngine;
    }
}
