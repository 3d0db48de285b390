/*
 * Checks that ClientChannelManager registers an IpcChannel named after the argument through
 * IChannelRegistrar with the security flag false, that it unregisters that channel on Disconnect,
 * and that it makes each of these calls once even when called repeatedly. The registrar is a Rhino
 * mock, so the channel objects are taken from its recorded calls rather than from the manager.
 */
using GalraNo.Interfaces.Common.Remoting.Core;
using NUnit.Framework;
using Rhino.Mocks;
using System;
using System.Runtime.Remoting.Channels.Ipc;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Common.Remoting.Core
{
    [TestFixture]
    public class TestClientChannelManager
    {
        private ClientChannelManager sut;
        private IChannelRegistrar channelRegistrar;
        private string channelName;

        [SetUp]
        public void SetUp()
        {
            channelRegistrar = MockRepository.GenerateMock<IChannelRegistrar>();
            sut = new ClientChannelManager(channelRegistrar);
            channelName = "DoubleDare";
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Channel_Registrar_Throws_Exception()
        {
            sut = new ClientChannelManager(null);
        }

        [Test]
        public void Test_Initialize_And_Connect()
        {
            sut.InitializeAndConnect(channelName);

            channelRegistrar.AssertWasCalled(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything));
            // GetArgumentsForCallsMadeOn returns one argument array per recorded call; [0][0] and
            // [0][1] are the channel and the flag of the first call.
            var actualChannel = channelRegistrar.GetArgumentsForCallsMadeOn(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything))[0][0] as IpcChannel;
            var actualDidIgnoreSecurity = (bool)channelRegistrar.GetArgumentsForCallsMadeOn(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything))[0][1];
            Assert.AreEqual(actualDidIgnoreSecurity, false);
            Assert.AreEqual(actualChannel.ChannelName, channelName);
        }

        [Test]
        public void Test_Initialize_And_Connect_Only_Connects_Once()
        {
            // The first registration is allowed and a second one throws, so a manager that
            // registered again on the later calls would fail this test with that exception.
            channelRegistrar.Expect(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything)).Repeat.Once();
            channelRegistrar.Expect(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything)).Throw(new Exception()).Repeat.Once();

            sut.InitializeAndConnect(channelName);
            sut.InitializeAndConnect(channelName);
            sut.InitializeAndConnect(channelName);
        }

        [Test]
        public void Test_Disconnect()
        {
            // Connecting first gives the manager a channel; Disconnect must then unregister that
            // same channel, checked by its name.
            sut.InitializeAndConnect(channelName);
            channelRegistrar.AssertWasCalled(c => c.RegisterChannel(Arg<IpcChannel>.Is.Anything, Arg<bool>.Is.Anything));

            sut.Disconnect();

            channelRegistrar.AssertWasCalled(c => c.UnregisterChannel(Arg<IpcChannel>.Is.Anything));
            var actualChannel = channelRegistrar.GetArgumentsForCallsMadeOn(c => c.UnregisterChannel(Arg<IpcChannel>.Is.Anything))[0][0] as IpcChannel;
            Assert.AreEqual(actualChannel.ChannelName, channelName);
        }

        [Test]
        public void Test_Disconnect_Only_Disconnects_Once()
        {
            // As with registration, a second UnregisterChannel call would throw, so after one
            // connect, repeated Disconnect calls must reach the registrar only once.
            channelRegistrar.Expect(c => c.UnregisterChannel(Arg<IpcChannel>.Is.Anything)).Repeat.Once();
            channelRegistrar.Expect(c => c.UnregisterChannel(Arg<IpcChannel>.Is.Anything)).Throw(new Exception()).Repeat.Once();

            sut.InitializeAndConnect(channelName);
            sut.Disconnect();
            sut.Disconnect();
            sut.Disconnect();
        }
    }
}
