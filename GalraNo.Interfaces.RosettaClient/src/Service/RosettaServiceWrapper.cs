using System;
using System.Collections.Generic;
using System.IO;
using System.Timers;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Core;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.Common.Remoting.UI;

namespace GalraNo.Interfaces.RosettaClient.Service
{
    /// <summary>
    /// The console's side of the main Rosetta service: connects through its service connector
    /// (which registers the console's callback object), keeps one AgentWrapper per agent the
    /// service reports, passes the console's commands on, and marks itself stopped when the service
    /// closes or stops answering its ping.
    /// </summary>
    public class RosettaServiceWrapper : IServiceWrapper, IDisposable
    {
        private static readonly object agentListLock = new object();
        private readonly Dictionary<string, AgentWrapper> agentWrapperList = new Dictionary<string, AgentWrapper>();
        private readonly System.Timers.Timer pingTimer = new System.Timers.Timer(10000);
        private IRosettaServerCommunication server;

        public RosettaServiceWrapper(string clientChannelName, string serviceName, IServiceConnector serviceConnector,
            IServiceConfigurationDisplay configurationDisplay, IErrorDisplay errorDisplay, IAgentOptionsDisplay agentOptionsDisplay, ICoreLogger logger)
        {
            if (serviceConnector == null) throw new ArgumentNullException("ServiceConnector");
            if (logger == null) throw new ArgumentNullException("Logger");

            ClientChannelName = clientChannelName;
            Name = serviceName;
            ServiceConnector = serviceConnector;
            ConfigurationDisplay = configurationDisplay;
            ErrorDisplay = errorDisplay;
            AgentOptionsDisplay = agentOptionsDisplay;
            Logger = logger;
            WindowsServiceManager = new WindowsServiceManager();

            pingTimer.Elapsed += PingServer;
            Connect();
        }

        public event EventHandler AgentUpdated;

        public string Name { get; private set; }
        public string ClientChannelName { get; private set; }
        public bool IsRunning { get; private set; }
        private IServiceConnector ServiceConnector { get; set; }
        private IServiceConfigurationDisplay ConfigurationDisplay { get; set; }
        private IErrorDisplay ErrorDisplay { get; set; }
        private IAgentOptionsDisplay AgentOptionsDisplay { get; set; }
        private IWindowsServiceManager WindowsServiceManager { get; set; }
        private ICoreLogger Logger { get; set; }

        /// <summary>The agent of that name (case sensitive), or null.</summary>
        public AgentWrapper this[string key]
        {
            get
            {
                lock (agentListLock)
                {
                    AgentWrapper agent;
                    return agentWrapperList.TryGetValue(key, out agent) ? agent : null;
                }
            }
        }

        /// <summary>The agents' names (a copy, so the list may change meanwhile).</summary>
        public List<string> Keys
        {
            get { lock (agentListLock) { return new List<string>(agentWrapperList.Keys); } }
        }

        /// <summary>Connects to the service where it runs and reads its agents; leaves it stopped otherwise.</summary>
        private void Connect()
        {
            ServiceConnectorResult result = ServiceConnector.Initialize(this);
            server = result.Connected ? result.ServerProxy as IRosettaServerCommunication : null;
            IsRunning = server != null;
            if (IsRunning)
            {
                FillAgentList(server.GetAgentList());
                pingTimer.Start();
            }
            OnAgentUpdated();
        }

        private void FillAgentList(List<AgentSummary> summaries)
        {
            lock (agentListLock)
            {
                agentWrapperList.Clear();
                foreach (AgentSummary summary in summaries ?? new List<AgentSummary>())
                {
                    if (!agentWrapperList.ContainsKey(summary.Name))
                    {
                        agentWrapperList.Add(summary.Name, new AgentWrapper(summary, server, AgentOptionsDisplay, Logger));
                    }
                }
            }
        }

        /// <summary>A callback of the service with one agent's new state.</summary>
        public void UpdateAgentSummary(object update)
        {
            AgentSummary summary = update as AgentSummary;
            if (summary == null) return;
            AgentWrapper agent = this[summary.Name];
            if (agent != null)
            {
                agent.UpdateAgentSummary(summary);
                OnAgentUpdated();
            }
        }

        /// <summary>The service closed (or stopped answering): the agents are dropped.</summary>
        public void SetServiceAsStopped(bool initiatedByUser)
        {
            Logger.Info("Rosetta service " + Name + " stopped" + (initiatedByUser ? " by a user." : "."));
            pingTimer.Stop();
            lock (agentListLock)
            {
                foreach (AgentWrapper agent in agentWrapperList.Values) agent.UnRegister();
                agentWrapperList.Clear();
            }
            server = null;
            IsRunning = false;
            OnAgentUpdated();
        }

        public void StartAllAgents() { Call(s => s.StartAllAgents(), "StartAllAgents"); }
        public void StopAllAgents() { Call(s => s.StopAllAgents(), "StopAllAgents"); }
        public void StartAllAgentsWithDSN(string dsnName) { Call(s => s.StartAllAgentsWithDSN(dsnName), "StartAllAgentsWithDSN"); }
        public void StopAllAgentsWithDSN(string dsnName) { Call(s => s.StopAllAgentsWithDSN(dsnName), "StopAllAgentsWithDSN"); }

        public string GetAgentLogPath(string agentName)
        {
            string path = string.Empty;
            Call(s => path = s.GetAgentLogPath(agentName), "GetAgentLogPath");
            return path;
        }

        /// <summary>The service's log folder: as the service tells it, else LogFiles beside the service.</summary>
        public string GetServiceLogFilesPath()
        {
            string path = null;
            Call(s => path = s.GetLogFilesPath(), "GetLogFilesPath");
            return string.IsNullOrEmpty(path) ? Path.Combine(RosettaWindowsServiceManager.ServicePath, "LogFiles") : path;
        }

        /// <summary>Shows the configuration options (running agents locked); after OK the service re-reads its configuration.</summary>
        public void OpenConfigurationOptions()
        {
            List<string> running = new List<string>();
            lock (agentListLock)
            {
                foreach (AgentWrapper agent in agentWrapperList.Values)
                {
                    if (agent.IsRunning) running.Add(agent.Name);
                }
            }
            if (ConfigurationDisplay.DisplayServiceConfiguration(running.ToArray()) == DialogResult.OK && server != null)
            {
                Call(s => FillAgentList(s.RefreshConfig()), "RefreshConfig");
                OnAgentUpdated();
            }
        }

        public void StopService()
        {
            if (!IsRunning) return;
            Call(s => s.ServiceStoppedByClient(), "ServiceStoppedByClient");
            if (WindowsServiceManager.StopService(Name))
            {
                ServiceConnector.Disconnect();
                SetServiceAsStopped(true);
            }
            else
            {
                ErrorDisplay.ShowError("Service Failure", "Stopping the service " + Name + " failed.");
            }
        }

        public void StartService()
        {
            if (IsRunning) return;
            if (WindowsServiceManager.StartService(Name))
            {
                Connect();
            }
            if (!IsRunning)
            {
                ErrorDisplay.ShowError("Service Failure", "Service Start Failed");
            }
        }

        /// <summary>Leaves the service (its callback unregistered, the channel closed).</summary>
        public void Clean()
        {
            pingTimer.Stop();
            ServiceConnector.Disconnect();
            server = null;
        }

        public void Dispose()
        {
            Clean();
        }

        private void PingServer(object sender, ElapsedEventArgs e)
        {
            IRosettaServerCommunication current = server;
            if (current == null) return;
            try
            {
                current.Ping();
            }
            catch (Exception)
            {
                SetServiceAsStopped(false);
            }
        }

        /// <summary>Calls the service where connected; a failure is logged.</summary>
        private void Call(Action<IRosettaServerCommunication> call, string what)
        {
            IRosettaServerCommunication current = server;
            if (current == null)
            {
                Logger.Info("RosettaServiceWrapper." + what + ": no communication with the service.");
                return;
            }
            try
            {
                call(current);
            }
            catch (Exception ex)
            {
                Logger.Error("RosettaServiceWrapper." + what + " threw exception: " + ex);
            }
        }

        private void OnAgentUpdated()
        {
            EventHandler handler = AgentUpdated;
            if (handler != null) handler(this, EventArgs.Empty);
        }
    }
}
