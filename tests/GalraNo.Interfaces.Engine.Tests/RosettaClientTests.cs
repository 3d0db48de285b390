using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Serialization.Formatters;
using System.Threading;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Core;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.Common.Remoting.UI;
using GalraNo.Interfaces.RosettaClient;
using GalraNo.Interfaces.RosettaClient.Client;
using GalraNo.Interfaces.RosettaClient.Service;
using GalraNo.Interfaces.RosettaClient.UI;
using Infragistics.Win.Misc;
using Infragistics.Win.UltraWinTree;
using Xunit;

// Windows of different test classes must not be open at once: Mono's WinForms keeps one display connection.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace GalraNo.Interfaces.Engine.Tests
{
    /// <summary>
    /// The Rosetta service's published object, as the engine publishes its own: two agents on one
    /// DSN; it records the console's commands and calls the registered console back.
    /// </summary>
    public class TestRosettaServer : MarshalByRefObject, IRosettaServerCommunication
    {
        public static IClientEventHandler Client;
        public static readonly List<string> Calls = new List<string>();

        public static List<AgentSummary> Agents()
        {
            var dsn = new DSNSummary("Interface58UD2", "127.0.0.1", "interfaces");
            return new List<AgentSummary> { new AgentSummary("LabResults", dsn, false, true), new AgentSummary("Demographics", dsn, true, true) };
        }

        public void Register(IClientEventHandler clientEventHandler) { Client = clientEventHandler; }
        public void UnRegister() { Client = null; }
        public List<AgentSummary> GetAgentList() { return Agents(); }
        public List<AgentSummary> RefreshConfig() { return Agents(); }
        public void StartAgent(string agentName) { Calls.Add("StartAgent " + agentName); }
        public void StopAgent(string agentName) { Calls.Add("StopAgent " + agentName); }
        public void StartAllAgents() { Calls.Add("StartAllAgents"); }
        public void StopAllAgents() { Calls.Add("StopAllAgents"); }
        public void StartAllAgentsWithDSN(string dsnName) { Calls.Add("StartAllAgentsWithDSN " + dsnName); }
        public void StopAllAgentsWithDSN(string dsnName) { Calls.Add("StopAllAgentsWithDSN " + dsnName); }
        public void ResetMetricsForAgent(string agentName, string userName) { Calls.Add("ResetMetricsForAgent " + agentName); }
        public string GetAgentLogPath(string agentName) { return "/var/log/rosetta/" + agentName + ".log"; }
        public string GetLogFilesPath() { return "/var/log/rosetta"; }
        public void ServiceStoppedByClient() { Calls.Add("ServiceStoppedByClient"); }
        public void Ping() { }
        public override object InitializeLifetimeService() { return null; }
    }

    public class RosettaClientTests : IDisposable
    {
        private class Running : IWindowsServiceManager
        {
            public bool IsServiceRunning(string serviceName) { return true; }
            public bool StartService(string serviceName) { return true; }
            public bool StopService(string serviceName) { return true; }
        }

        private class NotRunning : IWindowsServiceManager
        {
            public bool IsServiceRunning(string serviceName) { return false; }
            public bool StartService(string serviceName) { return false; }
            public bool StopService(string serviceName) { return false; }
        }

        private class Errors : IErrorDisplay
        {
            public readonly List<string> Shown = new List<string>();
            public void ShowError(string title, string description) { Shown.Add(title + ": " + description); }
        }

        private class NullLogger : ICoreLogger
        {
            public void Trace(string message) { }
            public void Info(string message) { }
            public void Warning(string message) { }
            public void Error(string message) { }
            public void Critical(string message) { }
            public string LoggerName { get { return null; } }
        }

        private static TcpChannel serverChannel;
        private static string address;
        private static int clientNumber;
        private readonly Errors errors = new Errors();

        public RosettaClientTests()
        {
            if (serverChannel == null)
            {
                var provider = new BinaryServerFormatterSinkProvider { TypeFilterLevel = TypeFilterLevel.Full };
                IDictionary props = new Hashtable { { "name", "testRosettaServer" }, { "port", 0 }, { "bindTo", "127.0.0.1" }, { "machineName", "127.0.0.1" } };
                serverChannel = new TcpChannel(props, null, provider);
                ChannelServices.RegisterChannel(serverChannel, false);
                RemotingConfiguration.RegisterWellKnownServiceType(typeof(TestRosettaServer), "RosettaServerCommunication.rem", WellKnownObjectMode.Singleton);
                address = ((string[])serverChannel.GetUrlsForUri("RosettaServerCommunication.rem"))[0];
            }
            TestRosettaServer.Calls.Clear();
        }

        public void Dispose() { }

        /// <summary>The console's wrapper of the main service, connected as RosettaClientForm connects it.</summary>
        private RosettaServiceWrapper Connect(IWindowsServiceManager services)
        {
            var logger = new NullLogger();
            var connector = new ServiceConnector("RosettaService", "testRosettaClient" + Interlocked.Increment(ref clientNumber), address,
                typeof(IRosettaServerCommunication), services, new ClientChannelManager(new ChannelRegistrar()),
                new ServerProxyProvider(new RegisteredRemoteTypeRepository(), new RemoteTypeRegistrar(), new ProxyProvider()),
                new ClientEventHandlerFactory(logger), new TimeoutClientServiceRegistrar(15000), logger);
            return new RosettaServiceWrapper("testRosettaClient", "RosettaService", connector, new RosettaServiceConfigurationDisplay(),
                errors, new AgentOptionsDisplay(), logger);
        }

        private static void WaitFor(Func<bool> condition)
        {
            for (int i = 0; i < 100 && !condition(); i++) Thread.Sleep(50);
        }

        [Fact]
        public void ConsoleListsTheServicesAgentsPassesCommandsAndFollowsItsCallbacks()
        {
            var wrapper = Connect(new Running());
            try
            {
                Assert.True(wrapper.IsRunning);
                Assert.Equal(new[] { "Demographics", "LabResults" }, wrapper.Keys.OrderBy(k => k));
                Assert.Equal("Interface58UD2", wrapper["LabResults"].Dsn.DSN);

                wrapper["LabResults"].Start();
                wrapper["Demographics"].Start();
                wrapper.StopAllAgentsWithDSN("Interface58UD2");
                Assert.Equal("/var/log/rosetta/LabResults.log", wrapper.GetAgentLogPath("LabResults"));
                // Demographics already runs: the console does not ask the service again.
                Assert.Equal(new[] { "StartAgent LabResults", "StopAllAgentsWithDSN Interface58UD2" }, TestRosettaServer.Calls);

                int updates = 0;
                wrapper.AgentUpdated += (s, e) => updates++;
                var started = new AgentSummary("LabResults", new DSNSummary("Interface58UD2", "127.0.0.1", "interfaces"), true, true);
                started.Metrics.SuccessCount = 7;
                TestRosettaServer.Client.UpdateAgentSummary(started);
                Assert.True(wrapper["LabResults"].IsRunning);
                Assert.Equal(7, wrapper["LabResults"].Metrics.SuccessCount);
                Assert.Equal(1, updates);

                TestRosettaServer.Client.ServiceClosing(false);
                Assert.False(wrapper.IsRunning);
                Assert.Empty(wrapper.Keys);
            }
            finally
            {
                wrapper.Clean();
            }
        }

        [Fact]
        public void AServiceThatDoesNotRunShowsNoAgentsAndAFailedStartIsReported()
        {
            var wrapper = Connect(new NotRunning());

            Assert.False(wrapper.IsRunning);
            Assert.Empty(wrapper.Keys);
            wrapper.StartAllAgents();
            Assert.Empty(TestRosettaServer.Calls);

            // No service control manager here: starting the Windows service fails and the user is told.
            wrapper.StartService();
            Assert.False(wrapper.IsRunning);
            Assert.Equal(new[] { "Service Failure: Service Start Failed" }, errors.Shown);
        }

        /// <summary>Runs a call on an STA thread, as a screen does.</summary>
        private static T OnScreen<T>(Func<T> call)
        {
            T result = default(T);
            Exception error = null;
            var thread = new Thread(() =>
            {
                try { result = call(); }
                catch (Exception ex) { error = ex; }
            });
            thread.SetApartmentState(ApartmentState.STA);
            thread.IsBackground = true;
            thread.Start();
            Assert.True(thread.Join(60000), "the screen did not return");
            if (error != null) throw new Exception(error.Message, error);
            return result;
        }

        [Fact]
        public void AgentsTreeShowsServiceDsnAndAgentsAndStartsTheCheckedAgent()
        {
            var wrapper = Connect(new Running());
            try
            {
                var shown = OnScreen(() =>
                {
                    using (var form = new Form())
                    {
                        var tree = new RosettaAgentsTreeControl { Dock = DockStyle.Fill };
                        form.Controls.Add(tree);
                        form.Show();
                        tree.RosettaServiceWrapper = wrapper;
                        Application.DoEvents();

                        var agentsTree = (UltraTree)tree.Controls.Find("agentsTree", true).Single();
                        UltraTreeNode service = agentsTree.Nodes[0];
                        UltraTreeNode dsn = service.Nodes[0];
                        var text = service.Text + ">" + dsn.Text + ">" + string.Join(",", dsn.Nodes.Select(n => n.Text).OrderBy(n => n));

                        dsn.Nodes.Single(n => n.Text == "LabResults").CheckedState = CheckState.Checked;
                        ((UltraButton)tree.Controls.Find("startSelectedButton", true).Single()).PerformClick();
                        return text;
                    }
                });

                Assert.Equal("RosettaService>Interface58UD2>Demographics,LabResults", shown);
                Assert.Equal(new[] { "StartAgent LabResults" }, TestRosettaServer.Calls);
            }
            finally
            {
                wrapper.Clean();
            }
        }

        // A right click on the tree's empty space, with no immunization service set up yet, offers to add one.
        [Fact]
        public void RightClickOnEmptyTreeSpaceOffersToAddTheImmunizationService()
        {
            var wrapper = Connect(new Running());
            try
            {
                var offered = OnScreen(() =>
                {
                    using (var form = new Form())
                    {
                        var tree = new RosettaAgentsTreeControl { Dock = DockStyle.Fill };
                        form.Controls.Add(tree);
                        form.Show();
                        tree.RosettaServiceWrapper = wrapper;
                        Application.DoEvents();

                        var agentsTree = (UltraTree)tree.Controls.Find("agentsTree", true).Single();
                        typeof(Control).GetMethod("OnMouseUp", BindingFlags.Instance | BindingFlags.NonPublic)
                            .Invoke(agentsTree, new object[] { new MouseEventArgs(MouseButtons.Right, 1, 5, agentsTree.Height - 1, 0) });
                        var add = tree.ContextMenuStrip.Items["addImmunizatonServiceToolStripMenuItem"];
                        return add.Available && add.Enabled;
                    }
                });

                Assert.True(offered);
            }
            finally
            {
                wrapper.Clean();
            }
        }
    }
}
