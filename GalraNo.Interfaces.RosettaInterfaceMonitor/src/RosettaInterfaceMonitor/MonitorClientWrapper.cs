/*
 * Runs the client side of the monitor link. It connects through MonitorRemotingManager, keeps a
 * merged AlertSystemConfiguration, and turns server callbacks, timer ticks and agent summaries
 * into alert notifications. Each evaluation walks the alert list under configlock and acts only on
 * alerts of the exact type that matches the event. Connect and disconnect run under connectionLock
 * and raise ServerConnected or ServerDisconnected for the owner. The daily-status timer runs from
 * construction onward, but the ping and idle timers run only between a connect and a Disconnect.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting;

namespace RosettaInterfaceMonitor
{
    public class MonitorClientWrapper
    {
        /// <summary>
        /// Callers should read this through IsConnected, which takes connectionLock.
        /// </summary>
        private bool isConnected;
        private MonitorClientCommunication client;
        private IMonitorServerCommunication server;
        /// <summary>
        /// Readonly, so every update from the server or the file is merged into this one object and
        /// never replaces it.
        /// </summary>
        private readonly AlertSystemConfiguration alertSystemConfig = new AlertSystemConfiguration();
        private readonly MonitorRemotingManager remotingManager = new MonitorRemotingManager();
        public event System.EventHandler ServerDisconnected;
        /// <summary>
        /// These locks are static, so they are shared by every MonitorClientWrapper in the process.
        /// configlock guards alertSystemConfig and every walk over its alert list.
        /// </summary>
        private static readonly object configlock = new Object();
        private static readonly object connectionLock = new Object();
        private static readonly object agentUpdateLock = new Object();

        /// <summary>
        /// Raised only from Disconnect when serverInitiated is true.
        /// </summary>
        protected virtual void OnDisconnect(EventArgs e)
        {
            if (ServerDisconnected != null)
            {
                ServerDisconnected(this, e);
            }
        }

        public event EventHandler ServerConnected;

        /// <summary>
        /// Raised from InitializeConnection while connectionLock is held. Handlers run on the
        /// connecting thread before the server configuration is fetched.
        /// </summary>
        protected virtual void OnConnect(EventArgs e)
        {
            if (ServerConnected != null)
            {
                ServerConnected(this, e);
            }
        }
        /// <summary>
        /// Intervals are in milliseconds, so 30000 is 30 s. Elapsed fires on thread-pool threads,
        /// so these handlers can run at the same time as remoting callbacks, which is why the locks
        /// exist.
        /// </summary>
        private readonly System.Timers.Timer dailyStatusTimer = new System.Timers.Timer(30000);
        /// <summary>
        /// Pings every 10 s so that a dead server is noticed even without a ServerClosing callback.
        /// </summary>
        private readonly System.Timers.Timer pingTimer = new System.Timers.Timer(10000);
        private readonly System.Timers.Timer idleStatusTimer = new System.Timers.Timer(30000);
        /// <summary>
        /// Remembers which agents have been seen running, so that start and stop alerts fire only
        /// on transitions.
        /// </summary>
        private RunningAgentList runningAgentList = new RunningAgentList();

        /// <summary>
        /// Only the daily timer starts here. The ping and idle timers wait for a connection,
        /// because they need the server.
        /// </summary>
        public MonitorClientWrapper()
        {
            dailyStatusTimer.Elapsed += EvaluateDailyStatusReport;
            pingTimer.Elapsed += Ping;
            idleStatusTimer.Elapsed += EvaluateIdleStatus;
            dailyStatusTimer.Start();
        }
        
        public void InitializeConnection()
        {
            lock (connectionLock)
            {
                // This guard skips a second connect when a reconnect tick arrives after a
                // connection already succeeded.
                if (!isConnected)
                {
                    remotingManager.InitializeMonitorConnection(this);
                    // The connected state comes from whether the service is running. The server
                    // and client references are copied even when it is not running.
                    isConnected = remotingManager.MonitorServiceIsRunning;
                    server = remotingManager.Server;
                    client = remotingManager.Client;

                    if (isConnected)
                    {
                        try
                        {
                            Logger.Info("Connection Initialized");
                            OnConnect(new EventArgs());
                            AlertSystemConfiguration config = server.GetConfiguration();
                            RefreshConfig(config);
                            pingTimer.Start();
                            idleStatusTimer.Start();
                            // Each summary goes through UpdateFromServer. Agents that are already
                            // running and not yet in runningAgentList raise start alerts straight
                            // away.
                            EvaluateAllAgents(server.GetAgentSummaries());
                        }
                        catch (Exception ex)
                        {
                            // The timers are still started after a failure, so the ping can later
                            // find a dead server and route it to ServerClosedUnexpectedly.
                            Logger.Error("MonitorClientWrapper.InitializeConnection threw exception: " + ex);
                            pingTimer.Start();
                            idleStatusTimer.Start();
                        }
                    }
                }
            }
        }
        
        public void UpdateConfig(AlertSystemConfiguration config)
        {
            Logger.Trace("MonitorClientWrapper.ConfigUpdate called");
            RefreshConfig(config);
            Logger.Trace("MonitorClientWrapper.ConfigUpdate exited");
        }

        private void RefreshConfig(AlertSystemConfiguration config)
        {
            Logger.Trace("MonitorClientWrapper.RefreshConfig called");
            lock (configlock)
            {
                alertSystemConfig.Merge(config);
                // The logger is changed only when the config flag differs from the current trace
                // setting. For example, VerboseLogging true with LogTrace false enables all
                // levels, and equal values leave the logger alone.
                if (alertSystemConfig.VerboseLogging != Logger.LevelSettings.LogTrace)
                {
                    if (alertSystemConfig.VerboseLogging)
                    {
                        Logger.LevelSettings.EnableAllLevels();
                        Logger.Info("Logging Set to Verbose.");
                    }
                    else
                    {
                        Logger.LevelSettings.EnableDefaultLevels();
                        Logger.Info("Logging Set to Default.");
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.RefreshConfig exited");
        }

        /// <summary>
        /// Stops both server timers, clears the references and resets the connected state.
        /// RosettaMonitor.Stop passes false so that no ServerDisconnected event restarts its
        /// reconnect timer.
        /// </summary>
        public void Disconnect(bool serverInitiated)
        {
            Logger.Trace("MonitorClientWrapper.Disconnect called");
            lock (connectionLock)
            {
                pingTimer.Stop();
                idleStatusTimer.Stop();
                isConnected = false;
                remotingManager.Disconnect();
                client = null;
                server = null;
                if (serverInitiated) OnDisconnect(new EventArgs());
            }
            Logger.Trace("MonitorClientWrapper.Disconnect exited");
        }
        
        public bool IsConnected
        {
            get
            {
                // Reading under connectionLock means this property waits while a connect or
                // disconnect is in progress.
                bool retval;
                lock (connectionLock)
                {
                    retval = isConnected;
                }
                return retval;
            }
        }

        /// <summary>
        /// Called by RosettaMonitor on a Stopped-to-Started state change. It sends each
        /// ServiceStartedAlert whose Evaluate() is true, with no agent summary.
        /// </summary>
        public void ServerStoppedToStartedTransition()
        {
            Logger.Trace("MonitorClientWrapper.ServerStoppedToStartedTransition called");
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert a = alertSystemConfig.AlertList[id];
                    // GetType() equality matches the exact type only, so a subclass of
                    // ServiceStartedAlert would not be sent here.
                    if (a.GetType() == typeof(ServiceStartedAlert) && a.Evaluate())
                    {
                        a.SendNotification(alertSystemConfig.Options);
                    }                   
                }
            }
            Logger.Trace("MonitorClientWrapper.ServerStoppedToStartedTransition exited");
        }

        public void ServerClosedByUser()
        {
            Logger.Trace("MonitorClientWrapper.ServerClosedByUser called");
            // Disconnecting first raises ServerDisconnected, so the owner's reconnect timer starts
            // before the notifications are sent.
            Disconnect(true);
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert a = alertSystemConfig.AlertList[id];
                    if (a.GetType() == typeof(ServiceStoppedByUserAlert) && a.Evaluate())
                    {
                        a.SendNotification(alertSystemConfig.Options);
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.ServerClosedByUser exited");
        }

        public void ServerClosedUnexpectedly()
        {
            Logger.Trace("MonitorClientWrapper.ServerClosedUnexpectedly called");
            // This path is also reached from Ping failures on a timer thread.
            Disconnect(true);
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert a = alertSystemConfig.AlertList[id];
                    if (a.GetType() == typeof(ServiceStoppedAlert) && a.Evaluate())
                    {
                        a.SendNotification(alertSystemConfig.Options);
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.ServerClosedUnexpectedly exited");
        }

        /// <summary>
        /// The three checks run in a fixed order under agentUpdateLock, so summaries that arrive at
        /// the same time cannot interleave their changes to runningAgentList.
        /// </summary>
        public void UpdateFromServer(AgentSummary agentSummary)
        {
            Logger.Trace("MonitorClientWrapper.UpdateFromServer(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Called.");
            lock(agentUpdateLock)
            {
                Logger.Protocol("UpdateFromServer: " + agentSummary.Name + ", " + agentSummary.IsRunning + " Within UpdateLock");
                EvaluateStartAlert(agentSummary);
                EvaluateStopAlert(agentSummary);
                EvaluateThresholdAlert(agentSummary);
            }
            Logger.Trace("MonitorClientWrapper.UpdateFromServer(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Called.");
        }

        /// <summary>
        /// Each summary is handled as if the server had pushed it, so an empty list evaluates
        /// nothing.
        /// </summary>
        private void EvaluateAllAgents(List<AgentSummary> agentList)
        {
            foreach (AgentSummary agent in agentList)
            {
                UpdateFromServer(agent);
            }
        }

        private void EvaluateStartAlert(AgentSummary agentSummary)
        {
            Logger.Trace("MonitorClientWrapper.EvaluateStartAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Called.");
            // This is true only for a change from not running to running. For example, two running
            // summaries in a row for one agent send one start alert.
            if (runningAgentList.AgentHasStarted(agentSummary))
            {
                Logger.Protocol("MonitorClientWrapper (" + agentSummary.Name + ") AgentHasStarted = true");
                lock (configlock)
                {
                    foreach (Guid id in alertSystemConfig.AlertList.IDs)
                    {
                        Alert a = alertSystemConfig.AlertList[id];
                        if (a.GetType() == typeof(AgentStartedAlert) && a.Evaluate())
                        {
                            Logger.Protocol("MonitorClientWrapper (" + agentSummary.Name + ") Evaluate = true");
                            a.SendNotification(agentSummary, alertSystemConfig.Options);
                        }
                    }
                }
            }
            else
            {
                Logger.Protocol("MonitorClientWrapper (" + agentSummary.Name + ") AgentHasStarted = false");
            }
            Logger.Trace("MonitorClientWrapper.EvaluateStartAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Exited.");
        }

        private void EvaluateStopAlert(AgentSummary agentSummary)
        {
            Logger.Trace("MonitorClientWrapper.EvaluateStopAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Called.");
            // This is true only when an agent recorded as running reports not running. An agent
            // never seen running sends no stop alert.
            if (runningAgentList.AgentHasStopped(agentSummary) ) 
            {
                lock (configlock)
                {
                    foreach (Guid id in alertSystemConfig.AlertList.IDs)
                    {
                        Alert a = alertSystemConfig.AlertList[id];
                        if (a.GetType() == typeof(AgentStoppedAlert) && a.Evaluate())
                        {
                            a.SendNotification(agentSummary, alertSystemConfig.Options);
                        }
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.EvaluateStopAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Exited.");
        }

        private void EvaluateThresholdAlert(AgentSummary agentSummary)
        {
            Logger.Trace("MonitorClientWrapper.EvaluateThresholdAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Called.");
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert a = alertSystemConfig.AlertList[id];
                    // Threshold alerts are checked on every summary, not only on transitions, and
                    // the summary itself is passed to Evaluate.
                    if (a.GetType() == typeof(ThresholdAlert) && a.Evaluate(agentSummary))
                    {
                        a.SendNotification(agentSummary, alertSystemConfig.Options);
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.EvaluateThresholdAlert(" + agentSummary.Name + ", " + agentSummary.IsRunning + ") Exited.");
        }

        /// <summary>
        /// Runs every 30 s whether or not the client is connected. Each StatusAlert's Evaluate()
        /// decides whether a report is due.
        /// </summary>
        private void EvaluateDailyStatusReport(object sender, System.Timers.ElapsedEventArgs args)
        {
            Logger.Trace("MonitorClientWrapper.EvaluateDailyStatusReport() Called.");
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert a = alertSystemConfig.AlertList[id];
                    if (a.GetType() == typeof(StatusAlert) && a.Evaluate())
                    {
                        List<AgentSummary> agentList = null;
                        // When disconnected, the report is sent with a null agent list.
                        if (server != null) agentList = server.GetAgentSummaries();
                        a.SendNotification(agentList, alertSystemConfig.Options);
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.EvaluateDailyStatusReport() Exited.");
        }

        /// <summary>
        /// Any exception from the ping is treated as an unexpected close. When there is no server,
        /// the tick does nothing.
        /// </summary>
        private void Ping(object sender, System.Timers.ElapsedEventArgs args)
        {
            try
            {
                if(server != null) server.Ping();
            }
            catch
            {
                ServerClosedUnexpectedly();
            }
        }

        /// <summary>
        /// Only AgentIdleAlert instances are handled here. Summaries are fetched from the server
        /// once per idle alert, while configlock is held, and nothing happens when disconnected.
        /// </summary>
        private void EvaluateIdleStatus(object sender, System.Timers.ElapsedEventArgs args)
        {
            Logger.Trace("MonitorClientWrapper.EvaluateIdleStatus() Called.");
            lock (configlock)
            {
                foreach (Guid id in alertSystemConfig.AlertList.IDs)
                {
                    Alert alert = alertSystemConfig.AlertList[id];
                    if (alert.GetType() == typeof(AgentIdleAlert))
                    {
                        List<AgentSummary> agentList = null;
                        if (server != null)
                        {
                            agentList = server.GetAgentSummaries();
                            EvaluateAgentsForIdle(agentList, alert);
                        }
                    }
                }
            }
            Logger.Trace("MonitorClientWrapper.EvaluateIdleStatus() Exited.");
        }

        /// <summary>
        /// Each agent is checked on its own, so one idle alert can send notifications for several
        /// agents in one tick.
        /// </summary>
        private void EvaluateAgentsForIdle(List<AgentSummary> agentList, Alert alert)
        {
            foreach (AgentSummary agent in agentList)
            {
                if (alert.Evaluate(agent))
                {
                    alert.SendNotification(agent, alertSystemConfig.Options);
                }
            }
        }
    }
}
