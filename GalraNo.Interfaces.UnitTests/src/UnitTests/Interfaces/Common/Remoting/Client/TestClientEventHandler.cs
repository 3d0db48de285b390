/*
 * Checks that ClientEventHandler rejects null dependencies, and that each callback it handles
 * writes a trace line and is passed on to the IServiceWrapper it was built with.
 */
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Service;
using NUnit.Framework;
using Rhino.Mocks;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.Remoting.Client
{
    [TestFixture]
    class TestClientEventHandler
    {
        private ClientEventHandler sut;
        private IServiceWrapper rosettaServer;
        private ICoreLogger logger;

        [SetUp]
        public void SetUp()
        {
            // Rhino Mocks records every call on these mocks, so the tests can assert afterwards
            // which methods were reached and with what arguments.
            rosettaServer = MockRepository.GenerateMock<IServiceWrapper>();
            logger = MockRepository.GenerateMock<ICoreLogger>();
            sut = new ClientEventHandler(rosettaServer, logger);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Service_Wrapper_Throws_Exception()
        {
            // Passes only if constructing with a null wrapper throws ArgumentNullException.
            sut = new ClientEventHandler(null, logger);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            sut = new ClientEventHandler(rosettaServer, null);
        }

        [Test]
        public void Test_Update_Agent_Summary()
        {
            var update = new GalraNo.Interfaces.Common.Remoting.AgentSummary("name",
                new GalraNo.Interfaces.Common.Remoting.DSNSummary(), false, true);

            sut.UpdateAgentSummary(update);

            logger.AssertWasCalled(l => l.Trace(Arg<string>.Is.Anything));
            // The handler must forward the summary it was given to the wrapper's
            // UpdateAgentSummary.
            rosettaServer.AssertWasCalled(r => r.UpdateAgentSummary(update));
        }

        [Test]
        public void Test_Service_Closing()
        {
            sut.ServiceClosing(true);

            logger.AssertWasCalled(l => l.Trace(Arg<string>.Is.Anything));
            // The true flag must reach SetServiceAsStopped unchanged.
            rosettaServer.AssertWasCalled(r => r.SetServiceAsStopped(true));
        }
    }
}
