using System;
using System.Collections.Generic;
using System.Reflection;
using System.Threading;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.MRI.Contracts;
using GalraNo.Interfaces.MRI.Contracts.Channels;
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.RosettaInterfaceMonitor;
using Xunit;

namespace GalraNo.Interfaces.Tests
{
    public class MonitorServiceTests
    {
        /// <summary>
        /// Mono has no service control manager to find the installed Rosetta service by, so the
        /// environment it would give is set here.
        /// </summary>
        private class FixedEnvironment : IRosettaEnvironmentProvider
        {
            public RosettaEnvironment GetRosettaEnvironment()
            {
                RosettaChannelInfo monitor = new RosettaChannelInfo
                {
                    ClientChannelName = "TestMonitorClient",
                    ServerChannelName = "TestMonitorServer",
                    ObjectURI = "MonitorServerCommunication.rem",
                    FullChannelAddress = "ipc://TestMonitorServer/MonitorServerCommunication.rem"
                };
                return new RosettaEnvironment
                {
                    Services = new RosettaServiceSet { MainServiceName = "SRV.Db.1.RosettaService", MonitorServiceName = "SRV.Db.1.RosettaMonitorService", FTPServiceName = "SRV.Db.1.RosettaFTPService" },
                    Channels = new RosettaChannelInfoSet { MonitorService = monitor }
                };
            }
        }

        private class HostedMonitor : RosettaInterfaceMonitor.RosettaInterfaceMonitor
        {
            public void Start() { OnStart(new string[0]); }
            public void Stop() { OnStop(); }
        }

        [Fact]
        public void Service_starts_trying_to_connect_and_stops()
        {
            typeof(CurrentRosettaEnvironment).GetField("instance", BindingFlags.NonPublic | BindingFlags.Static)
                .SetValue(null, new CurrentRosettaEnvironment(new FixedEnvironment()));
            List<string> logged = new List<string>();
            LogEventHandler record = (sender, e) => { lock (logged) logged.Add(e.msg.msg); };
            Logger.LogEvents.MessageLogged += record;
            try
            {
                HostedMonitor service = new HostedMonitor();
                service.Start();
                Assert.True(Logger.Logging);
                service.Stop();

                Assert.False(Logger.Logging);
                lock (logged)
                {
                    Assert.Contains("Rosetta Monitor : Attempting to Connect", logged);
                    Assert.Contains("RosettaMonitor.Stop exited", logged);
                }
            }
            finally
            {
                Logger.LogEvents.MessageLogged -= record;
            }
        }

        /// <summary>A Rosetta service that takes the connection and then goes away.</summary>
        private class VanishingService : IServiceConnector, IMonitorServerCommunication
        {
            public ServiceConnectorResult Initialize(IServiceWrapper serviceWrapper) { return new ServiceConnectorResult(true, null, this); }
            public void Disconnect() { }
            public void Register(IClientEventHandler clientEventHandler) { }
            public void UnRegister() { }
            public AlertSystemConfiguration GetConfiguration() { throw new InvalidOperationException("The service has stopped."); }
            public List<AgentSummary> GetAgentSummaries() { throw new InvalidOperationException("The service has stopped."); }
            public void Ping() { throw new InvalidOperationException("The service has stopped."); }
        }

        [Fact]
        public void Service_lost_while_its_configuration_loads_is_noticed_by_the_ping()
        {
            MonitorServiceWrapper wrapper = new MonitorServiceWrapper(new VanishingService());
            ManualResetEvent lost = new ManualResetEvent(false);
            wrapper.ServerDisconnected += (sender, e) => lost.Set();
            wrapper.InitializeConnection();
            try
            {
                Assert.True(lost.WaitOne(15000));
            }
            finally
            {
                wrapper.Disconnect(false);
            }
        }

        [Fact]
        public void Running_agent_list_reports_each_start_and_stop_once()
        {
            RunningAgentList list = new RunningAgentList();
            AgentSummary running = new AgentSummary("ADT in", new DSNSummary("", "", ""), true, true);
            AgentSummary stopped = new AgentSummary("ADT in", new DSNSummary("", "", ""), false, true);

            Assert.False(list.AgentHasStopped(stopped));
            Assert.True(list.AgentHasStarted(running));
            Assert.False(list.AgentHasStarted(running));
            Assert.True(list.AgentHasStopped(stopped));
            Assert.False(list.AgentHasStopped(stopped));
            Assert.Empty(list.GetRunningAgentList());
        }
    }
}
