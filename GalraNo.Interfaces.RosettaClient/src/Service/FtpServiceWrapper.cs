using System;
using System.Collections.Generic;
using System.Windows.Forms;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Core;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Interfaces.Common.Remoting.UI;
using GalraNo.Interfaces.RosettaClient.FTP;

namespace GalraNo.Interfaces.RosettaClient.Service
{
    /// <summary>
    /// The console's side of the Rosetta FTP service: connects through its service connector, keeps
    /// one FTPAgentWrapper per FTP agent the service reports and hands each transfer the service
    /// calls back with (FTPMetrics) to its agent.
    /// </summary>
    public class FtpServiceWrapper : IServiceWrapper, IDisposable
    {
        private static readonly object agentListLock = new object();
        private readonly Dictionary<string, FTPAgentWrapper> agentWrapperList = new Dictionary<string, FTPAgentWrapper>();
        private IFtpServerCommunication server;

        public FtpServiceWrapper(string clientChannelName, string serviceName, IServiceConnector serviceConnector,
            IServiceConfigurationDisplay configurationDisplay, IErrorDisplay errorDisplay, ICoreLogger logger)
        {
            if (serviceConnector == null) throw new ArgumentNullException("ServiceConnector");
            if (logger == null) throw new ArgumentNullException("Logger");

            ClientChannelName = clientChannelName;
            Name = serviceName;
            ServiceConnector = serviceConnector;
            ConfigurationDisplay = configurationDisplay;
            ErrorDisplay = errorDisplay;
            Logger = logger;
            WindowsServiceManager = new WindowsServiceManager();
            Connect();
        }

        public event EventHandler AgentUpdated;

        public string Name { get; private set; }
        public string ClientChannelName { get; private set; }
        public bool IsRunning { get; private set; }
        private IServiceConnector ServiceConnector { get; set; }
        private IServiceConfigurationDisplay ConfigurationDisplay { get; set; }
        private IErrorDisplay ErrorDisplay { get; set; }
        private IWindowsServiceManager WindowsServiceManager { get; set; }
        private ICoreLogger Logger { get; set; }

        public FTPAgentWrapper this[string key]
        {
            get
            {
                lock (agentListLock)
                {
                    FTPAgentWrapper agent;
                    return agentWrapperList.TryGetValue(key, out agent) ? agent : null;
                }
            }
        }

        public List<string> Keys
        {
            get { lock (agentListLock) { return new List<string>(agentWrapperList.Keys); } }
        }

        private void Connect()
        {
            ServiceConnectorResult result = ServiceConnector.Initialize(this);
            server = result.Connected ? result.ServerProxy as IFtpServerCommunication : null;
            IsRunning = server != null;
            if (IsRunning)
            {
                FillAgentList();
            }
            OnAgentUpdated();
        }

        private void FillAgentList()
        {
            List<FTPOptions> options;
            try
            {
                options = server.GetAgentList();
            }
            catch (Exception ex)
            {
                Logger.Error("FtpServiceWrapper.GetAgentList threw exception: " + ex);
                return;
            }
            lock (agentListLock)
            {
                agentWrapperList.Clear();
                foreach (FTPOptions option in options ?? new List<FTPOptions>())
                {
                    if (!agentWrapperList.ContainsKey(option.AgentName))
                    {
                        agentWrapperList.Add(option.AgentName, new FTPAgentWrapper(option, server));
                    }
                }
            }
        }

        /// <summary>A callback of the service with one transfer (FTPMetrics) of an agent.</summary>
        public void UpdateAgentSummary(object update)
        {
            FTPMetrics metrics = update as FTPMetrics;
            if (metrics == null) return;
            FTPAgentWrapper agent = this[metrics.Name];
            if (agent != null)
            {
                agent.UpdateAgentSummary(metrics);
                OnAgentUpdated();
            }
        }

        public void SetServiceAsStopped(bool initiatedByUser)
        {
            Logger.Info("FTP service " + Name + " stopped" + (initiatedByUser ? " by a user." : "."));
            lock (agentListLock)
            {
                foreach (FTPAgentWrapper agent in agentWrapperList.Values) agent.UnRegister();
                agentWrapperList.Clear();
            }
            server = null;
            IsRunning = false;
            OnAgentUpdated();
        }

        /// <summary>Shows the FTP configuration options (the service's agents locked); after OK the agents are read again.</summary>
        public void OpenConfigurationOptions()
        {
            if (ConfigurationDisplay.DisplayServiceConfiguration(Keys.ToArray()) == DialogResult.OK && server != null)
            {
                FillAgentList();
                OnAgentUpdated();
            }
        }

        public void StopService()
        {
            if (!IsRunning) return;
            IFtpServerCommunication current = server;
            if (current != null)
            {
                try { current.Stop(); }
                catch (Exception ex) { Logger.Error("FtpServiceWrapper.StopService threw exception: " + ex); }
            }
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

        public void Clean()
        {
            ServiceConnector.Disconnect();
            server = null;
        }

        public void Dispose()
        {
            Clean();
        }

        private void OnAgentUpdated()
        {
            EventHandler handler = AgentUpdated;
            if (handler != null) handler(this, EventArgs.Empty);
        }
    }
}
