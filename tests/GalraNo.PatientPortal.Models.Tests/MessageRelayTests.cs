using System;
using System.Net.Sockets;
using System.Threading;
using GalraNo.GaldaRel.MsgRelay;
using GalraNo.GaldaRel.Remoting;
using Xunit;

namespace GalraNo.PatientPortal.Models.Tests
{
    // The message relay (236): its host server publishes the framework's RemoteHost on the TCP remoting
    // channel that the configuration names (this assembly's App.config: port 9265), and a client on
    // 127.0.0.1 calls it.
    public class MessageRelayTests
    {
        [Fact]
        public void RelayAnswersARemotingCallOnTheConfiguredPort()
        {
            var server = new RemoteHostServer();
            server.Start();
            var host = (RemoteHost)Activator.GetObject(typeof(RemoteHost), "tcp://127.0.0.1:9265/GalraNoMsgRelay");
            try
            {
                WaitForPort(9265);
                Assert.True(host.RefreshConnection());
            }
            finally
            {
                server.Stop();
            }

            // Once the relay stops, the call has no channel to answer it.
            Assert.ThrowsAny<Exception>(() => host.RefreshConnection());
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
