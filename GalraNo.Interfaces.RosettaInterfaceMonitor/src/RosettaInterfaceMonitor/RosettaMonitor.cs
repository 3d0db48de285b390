/*
 * Drives the connection lifecycle. Start tries to connect once, and while disconnected a 10 s
 * timer retries, reloading the config file first whenever its write time has moved forward. A
 * known server state is tracked from the wrapper's connect and disconnect events. A change from
 * Stopped to Started asks the wrapper to send service-started alerts. The reconnect timer is
 * started whenever the link is down and stopped on connect or Stop.
 */
using System;
using System.IO;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Logging;

namespace RosettaInterfaceMonitor
{
    public class RosettaMonitor
    {
        private enum KnownServerState{Unknown, Stopped, Started}
        /// <summary>
        /// Starts as Unknown, the default enum value. If the first connection succeeds inside
        /// Start, no service-started alert fires; one fires only after Start has first found the
        /// server down.
        /// </summary>
        private KnownServerState serverState;
        private readonly MonitorClientWrapper monitorClient = new MonitorClientWrapper();
        private readonly System.Timers.Timer reconnectTimer = new System.Timers.Timer(10000);
        private readonly ConfigManager configManager = new ConfigManager();
        /// <summary>
        /// The default value is DateTime.MinValue, so any existing file's write time counts as
        /// newer and forces a load on the first attempt.
        /// </summary>
        private DateTime configFileLastUpdate = new DateTime();

        public RosettaMonitor()
        {
            monitorClient.ServerDisconnected += ServerDisconnected;
            monitorClient.ServerConnected += ServerConnected;
            reconnectTimer.Elapsed += AttemptToConnect;
            // This load is not sent to the wrapper. The wrapper first receives config through
            // RefreshConfigIfUpdated.
            configManager.LoadConfig();
        }

        public void Start()
        {
            Logger.Trace("RosettaMonitor.Start called");
            // Calling the handler directly with null arguments runs the first attempt at once, on
            // the calling thread.
            AttemptToConnect(null, null);
            if (!monitorClient.IsConnected)
            {
                ChangeServerState(KnownServerState.Stopped);
                reconnectTimer.Start();
            }
            Logger.Trace("RosettaMonitor.Start exited");
        }

        public void Stop()
        {
            Logger.Trace("RosettaMonitor.Stop called");
            reconnectTimer.Stop();
            // Passing false avoids the ServerDisconnected event, which would start the reconnect
            // timer again.
            monitorClient.Disconnect(false); 
            Logger.Trace("RosettaMonitor.Stop exited");
        }

        private void AttemptToConnect(object sender, System.Timers.ElapsedEventArgs args)
        {
            Logger.Trace("RosettaMonitor.AttemptToConnect called");
            // This check makes reconnect ticks that arrive after a connection do nothing.
            if (!monitorClient.IsConnected)
            {
                RefreshConfigIfUpdated();
                Logger.Protocol("Rosetta Monitor : Attempting to Connect");
                monitorClient.InitializeConnection();
            }
            Logger.Trace("RosettaMonitor.AttemptToConnect exited");
        }

        /// <summary>
        /// Runs on whichever thread called Disconnect(true), either a remoting callback or the ping
        /// timer.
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

        private void ChangeServerState(KnownServerState newState)
        {
            // Only Stopped to Started fires the alerts. Unknown to Started and repeated Started
            // states do not.
            if (serverState == KnownServerState.Stopped && newState == KnownServerState.Started)
            {
                monitorClient.ServerStoppedToStartedTransition();
            }
            serverState = newState;
        }

        private void RefreshConfigIfUpdated()
        {
            Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Called.");
            // A missing file is logged and the last merged config stays in use, and the connection
            // attempt still goes ahead.
            if (!File.Exists(configManager.ConfigFilePath))
            {
                Logger.Error("RosettaMonitor: Config File does not exist, can't load.");
                Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Exited.");
                return;
            }
            DateTime dt = File.GetLastWriteTime(configManager.ConfigFilePath);
            // The comparison is strictly greater-than, so an unchanged write time is skipped and a
            // later write reloads the file.
            if (dt > configFileLastUpdate)
            {
                Logger.Protocol("Config File Update Detected - Refreshing.");
                RefreshConfig();
                // The timestamp is recorded only after the refresh, so a throwing refresh leaves
                // it unchanged and the next attempt tries again.
                configFileLastUpdate = dt;
            }
            Logger.Trace("RosettaMonitor.RefreshConfigIfUpdated() Exited.");
        }

        private void RefreshConfig()
        {
            Logger.Trace("RosettaMonitor.RefreshConfig Called");
            configManager.LoadConfig();
            // The loaded configuration is merged into the wrapper's existing one, not swapped in.
            monitorClient.UpdateConfig(configManager.AlertSystemConfiguration);
            Logger.Trace("RosettaMonitor.RefreshConfig Exited");
        }
    }
}
