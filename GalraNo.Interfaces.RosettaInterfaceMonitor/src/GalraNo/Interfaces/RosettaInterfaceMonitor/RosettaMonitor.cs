using System;
using System.Timers;
using System.IO;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.MRI;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.Common.Remoting.Service;

namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    /// <summary>
    /// Monitors a service and uses an alert service to report it.
    /// </summary>
    public class RosettaMonitor
    {
        /// <summary>
        /// System.Timers.Timer repeats by default, so while the server is down a connect attempt
        /// fires every 10000 ms until ServerConnected stops it.
        /// </summary>
        private const double reconnectMilliseconds = 10000;
        private Timer reconnectTimer = new Timer(reconnectMilliseconds);
        private MonitorServiceWrapper monitorService;
        private enum KnownServerState { Unknown, Stopped, Started }
        // The first time we check server state it will be set to connected or not-connected, either way it will be a change
        private KnownServerState serverState = KnownServerState.Unknown;
        private ConfigManager configManager = new ConfigManager();
        /// <summary>
        /// Starts at DateTime.MinValue, so the first existing config file always counts as newer
        /// and is pushed to the monitor service on the first connect attempt.
        /// </summary>
        private DateTime configFileLastUpdate = new DateTime();

        public RosettaMonitor(IServiceConnector serviceConnector)
        {
            monitorService = new MonitorServiceWrapper(serviceConnector);
            monitorService.ServerDisconnected += ServerDisconnected;
            monitorService.ServerConnected += ServerConnected;
            reconnectTimer.Elapsed += AttemptToConnect;

            // Loaded here but not yet handed to the monitor service; only RefreshConfig passes it
            // on.
            configManager.LoadConfig();

        }

        //call this to start the monitor, after it is called changes can be reported
        public void Start()
        {
            Logger.Trace("RosettaMonitor.Start called");
            // First we need some initial information
            AttemptToConnect(null, null);

            // Then we can start our monitoring loop that looks for changes in state and
            // reports via alerts
            if (!monitorService.IsConnected)
            {
                // Start leaves the state Unknown if the first attempt connected; setting Stopped
                // here means a later ServerConnected raises the stopped-to-started transition.
                ChangeServerState(KnownServerState.Stopped);
                reconnectTimer.Start();
            }

            Logger.Trace("RosettaMonitor.Start exited");
        }

        //call this to stop the monitor
        public void Stop()
        {
            Logger.Trace("RosettaMonitor.Stop called");
            reconnectTimer.Stop();
            monitorService.Disconnect(false);
            Logger.Trace("RosettaMonitor.Stop exited");
        }

        #region private methods
        //attempts to connect to Rosetta server
        private void AttemptToConnect(object sender, ElapsedEventArgs args)
        {
            Logger.Trace("RosettaMonitor.AttemptToConnect called");
            // we could be off and on for a several hours so refresh alert system config each try
            if (!monitorService.IsConnected)
            {
                RefreshConfigIfUpdated();
                Logger.Protocol("Rosetta Monitor : Attempting to Connect");
                monitorService.InitializeConnection();
            }
            Logger.Trace("RosettaMonitor.AttemptToConnect exited");
        }

        /// <summary>
        /// Restarting the timer here is what brings back the retry loop after a connection that was
        /// up drops.
        /// </summary>
        private void ServerDisconnected(object sender, EventArgs e)
        {
            Logger.Trace("RosettaMonitor.ServerDisconnected called");
            ChangeServerState(KnownServerState.Stopped);
            reconnectTimer.Start();
            Logger.Trace("RosettaMonitor.ServerDisconnected exited");
        }

        private void ServerConnected(object sender, EventArgs e)
        {
            Logger.Trace("RosettaMonitor.ServerConnected called");
            ChangeServerState(KnownServerState.Started);
            reconnectTimer.Stop();
            Logger.Trace("RosettaMonitor.ServerConnected exited");
        }

        /// <summary>
        /// Only Stopped to Started signals a transition; Unknown to Started, the first successful
        /// connect, does not, and repeated states are simply stored again.
        /// </summary>
        private void ChangeServerState(KnownServerState newState)
        {
            if (serverState == KnownServerState.Stopped && newState == KnownServerState.Started)
            {
                monitorService.ServerStoppedToStartedTransition();
            }
            serverState = newState;
        }

        private void RefreshConfigIfUpdated()
        {
            Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Called.");
            // A missing file keeps the last loaded configuration and leaves the timestamp alone,
            // so the file is picked up once it appears.
            if (!File.Exists(configManager.ConfigFilePath))
            {
                Logger.Error("RosettaMonitor: Config File does not exist, can't load.");
                Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Exited.");
                return;
            }
            
            DateTime newConfigLastWriteTime = File.GetLastWriteTime(configManager.ConfigFilePath);
            // Strictly newer only; a file restored with an older write time than the one last seen
            // is never reloaded.
            if (newConfigLastWriteTime > configFileLastUpdate)
            {
                Logger.Protocol("Config File Update Detected - Refreshing.");
                RefreshConfig();
                // Recorded after the refresh, so if loading throws the timestamp stays old and the
                // next attempt tries again.
                configFileLastUpdate = newConfigLastWriteTime;
            }
            Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Exited.");
        }

        private void RefreshConfig()
        {
            //need to get latest config for alert system in case any of the current messages have issues
            Logger.Trace("RosettaMonitor.RefreshConfig Called");
            configManager.LoadConfig();
            monitorService.UpdateConfig(configManager.AlertSystemConfiguration);
            Logger.Trace("RosettaMonitor.RefreshConfig Exited");
        }
        
        #endregion private methods
    }
}
