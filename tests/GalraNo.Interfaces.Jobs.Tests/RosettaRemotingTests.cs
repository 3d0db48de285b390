using System;
using System.Collections;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using GalraNo.Interfaces.RosettaRemoting;
using Xunit;

namespace GalraNo.Interfaces.Jobs.Tests
{
    /// <summary>261: the status contract the interface service hands its console over .NET Remoting.</summary>
    public class RosettaRemotingTests
    {
        /// <summary>
        /// The service side of the call: no part in the repository hosts the interface service that publishes
        /// the status, so this object publishes one agent's status the way the contract describes.
        /// </summary>
        public class StatusService : MarshalByRefObject
        {
            public static readonly Status Current = new Status();

            public Status GetStatus() { return Current; }
        }

        // The console asks the service over 127.0.0.1 and gets the status by value: the agents, their
        // state and metrics arrive; what the console changes on its copy stays there.
        [Fact]
        public void Status_IsAnsweredOverLoopback_AsACopy()
        {
            AgentStatus agent = new AgentStatus("Lab Import", "Interface58UD2") { IsRunning = true };
            agent.AgentMetrics.SuccessCount = 7;
            StatusService.Current.Agents = new Hashtable { { agent.Name, agent } };
            StatusService.Current.VersionName = "5.8";

            IDictionary props = new Hashtable { { "name", "testStatusServer" }, { "port", 0 }, { "bindTo", "127.0.0.1" }, { "machineName", "127.0.0.1" } };
            TcpChannel channel = new TcpChannel(props, null, null);
            ChannelServices.RegisterChannel(channel, false);
            try
            {
                RemotingConfiguration.RegisterWellKnownServiceType(typeof(StatusService), "RosettaStatus.rem", WellKnownObjectMode.Singleton);
                string address = ((string[])channel.GetUrlsForUri("RosettaStatus.rem"))[0];
                Assert.StartsWith("tcp://127.0.0.1:", address);

                StatusService service = (StatusService)Activator.GetObject(typeof(StatusService), address);
                Assert.True(RemotingServices.IsTransparentProxy(service));
                Status status = service.GetStatus();

                Assert.Equal("5.8", status.VersionName);
                AgentStatus received = (AgentStatus)status.Agents["Lab Import"];
                Assert.Equal("Interface58UD2", received.DSN);
                Assert.True(received.IsRunning);
                Assert.Equal(7, received.AgentMetrics.SuccessCount);

                received.IsRunning = false;
                Assert.True(((AgentStatus)service.GetStatus().Agents["Lab Import"]).IsRunning);
            }
            finally
            {
                ChannelServices.UnregisterChannel(channel);
            }
        }
    }
}
