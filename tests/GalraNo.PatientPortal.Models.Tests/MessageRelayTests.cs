using System;
using System.IO;
using System.Net.Sockets;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Threading;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.MsgRelay;
using GalraNo.GaldaRel.Remoting;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // The message relay (236) as its service runs it: its host server, in an application domain of its own
    // with the relay's own configuration (GalraNo.GaldaRel.MsgRelay.exe.config: port 9264), publishes the
    // framework's RemoteHost (095); a client on 127.0.0.1 keeps the services' configuration with it and
    // publishes two messages.
    public class MessageRelayTests
    {
        public class Relay : MarshalByRefObject
        {
            private RemoteHostServer m_Server;

            public void Start()
            {
                m_Server = new RemoteHostServer();
                m_Server.Start();
            }

            public void Stop()
            {
                m_Server.Stop();
            }
        }

        [Fact]
        public void RelayKeepsTheConfigurationAndGivesBackTheLastOfTwoMessages()
        {
            string bin = AppDomain.CurrentDomain.BaseDirectory;
            AppDomain domain = AppDomain.CreateDomain("relay", null,
                new AppDomainSetup { ApplicationBase = bin, ConfigurationFile = Path.Combine(bin, "GalraNo.GaldaRel.MsgRelay.exe.config") });
            var relay = (Relay)domain.CreateInstanceAndUnwrap(typeof(Relay).Assembly.FullName, typeof(Relay).FullName);
            if (ChannelServices.GetChannel("tcp") == null)
                ChannelServices.RegisterChannel(new TcpClientChannel(), false);
            relay.Start();
            try
            {
                WaitForPort(9264);
                var host = (RemoteHost)Activator.GetObject(typeof(RemoteHost), "tcp://127.0.0.1:9264/GalraNoMsgRelay");

                host.ConfigurationXML = "<GaldaRelServices />";
                Assert.Equal("<GaldaRelServices />", host.ConfigurationXML);

                host.PublishMessage(new RemotingMessageBase("first", "test", "Test", "", enumRemotingMessageType.MsgGeneral));
                host.PublishMessage(new RemotingMessageBase("second", "test", "Test", "", enumRemotingMessageType.MsgGeneral));
                Assert.Equal("second", host.LastMessage().Message);
            }
            finally
            {
                relay.Stop();
                // The relay's consumer thread is a foreground thread: unloading its domain ends it, so the run can end.
                AppDomain.Unload(domain);
                File.Delete(Path.Combine(bin, "GaldaRelServices.dat"));
            }
        }

        static void WaitForPort(int port)
        {
            for (int i = 0; i < 50; i++)
            {
                try
                {
                    using (var c = new TcpClient("127.0.0.1", port))
                        return;
                }
                catch (SocketException)
                {
                    Thread.Sleep(100);
                }
            }
        }
    }
}
