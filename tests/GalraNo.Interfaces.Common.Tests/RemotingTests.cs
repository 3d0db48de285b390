using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Serialization.Formatters;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Core;
using Xunit;

namespace GalraNo.Interfaces.Common.Tests
{
    /// <summary>A published FTP service object, as the FTP service publishes its own.</summary>
    public class TestFtpServer : MarshalByRefObject, IFtpServerCommunication
    {
        public static IClientEventHandler Client;

        public void Register(IClientEventHandler clientEventHandler) { Client = clientEventHandler; }
        public void UnRegister() { Client = null; }
        public List<FTPOptions> GetAgentList() { return new List<FTPOptions> { new FTPOptions { AgentName = "Upload1", FtpType = FtpType.Upload } }; }
        public void Start() { }
        public void Stop() { }
        public void ServerClosing() { Client.ServiceClosing(true); }
        public override object InitializeLifetimeService() { return null; }
    }

    public class RemotingTests
    {
        private class Running : IWindowsServiceManager
        {
            public bool IsServiceRunning(string serviceName) { return true; }
            public bool StartService(string serviceName) { return true; }
            public bool StopService(string serviceName) { return true; }
        }

        private class Wrapper : IServiceWrapper
        {
            public object LastUpdate;
            public bool? StoppedByUser;
            public readonly ManualResetEvent Stopped = new ManualResetEvent(false);
            public void UpdateAgentSummary(object update) { LastUpdate = update; }
            public void SetServiceAsStopped(bool initiatedByUser) { StoppedByUser = initiatedByUser; Stopped.Set(); }
        }

        private class Factory : IClientEventHandlerFactory
        {
            public IClientEventHandler CreateClient(IServiceWrapper serviceWrapper) { return new ClientEventHandler(serviceWrapper, null); }
        }

        [Fact]
        public void ConnectsOverLoopbackRegistersTheCallbackAndTheServiceCallsBack()
        {
            var serverProvider = new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full };
            IDictionary props = new Hashtable { { "name", "testFtpServer" }, { "port", 0 }, { "bindTo", "127.0.0.1" }, { "machineName", "127.0.0.1" } };
            var serverChannel = new TcpChannel(props, null, serverProvider);
            ChannelServices.RegisterChannel(serverChannel, false);
            try
            {
                RemotingConfiguration.RegisterWellKnownServiceType(typeof(TestFtpServer), "FTPServerCommunication.rem", WellKnownObjectMode.Singleton);
                string address = ((string[])serverChannel.GetUrlsForUri("FTPServerCommunication.rem"))[0];
                Assert.StartsWith("tcp://127.0.0.1:", address);

                var connector = new ServiceConnector("RosettaFTP", "testFtpClient", address, typeof(IFtpServerCommunication),
                    new Running(), new ClientChannelManager(new ChannelRegistrar()),
                    new ServerProxyProvider(new RegisteredRemoteTypeRepository(), new RemoteTypeRegistrar(), new ProxyProvider()),
                    new Factory(), new TimeoutClientServiceRegistrar(15000), null);
                var wrapper = new Wrapper();

                var result = connector.Initialize(wrapper);

                Assert.True(result.Connected);
                var server = (IFtpServerCommunication)result.ServerProxy;
                Assert.True(RemotingServices.IsTransparentProxy(server));
                Assert.Equal("Upload1", server.GetAgentList()[0].AgentName);
                Assert.NotNull(TestFtpServer.Client);

                server.ServerClosing();
                Assert.True(wrapper.Stopped.WaitOne(5000));
                Assert.True(wrapper.StoppedByUser);

                connector.Disconnect();
                Assert.Null(TestFtpServer.Client);
            }
            finally
            {
                ChannelServices.UnregisterChannel(serverChannel);
            }
        }

        [Fact]
        public void ANotRunningOrUnreachableServiceLeavesTheConnectorDisconnected()
        {
            var channels = new ClientChannelManager(new ChannelRegistrar());
            var connector = new ServiceConnector("RosettaFTP", "testFtpClient2", "tcp://127.0.0.1:1/FTPServerCommunication.rem",
                typeof(IFtpServerCommunication), new Running(), channels,
                new ServerProxyProvider(new RegisteredRemoteTypeRepository(), new RemoteTypeRegistrar(), new ProxyProvider()),
                new Factory(), new ClientServiceRegistrar(), null);

            var result = connector.Initialize(new Wrapper());

            Assert.False(result.Connected);
            Assert.Null(result.ServerProxy);
            Assert.False(channels.IsOpen);
        }
    }
}
