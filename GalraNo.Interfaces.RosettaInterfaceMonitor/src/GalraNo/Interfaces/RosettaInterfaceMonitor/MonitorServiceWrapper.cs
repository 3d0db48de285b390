/*
 * Keeps a client connected to the remote monitor service and turns the server's state into alert
 * notifications. InitializeConnection connects through the IServiceConnector, merges the server's
 * configuration and queues an update for each agent. After that, a 10-second ping detects a lost
 * server and a 30-second idle check evaluates idle alerts, while a 30-second status timer runs
 * from construction onward. Closing notices and configuration pushes arrive through
 * MonitorClientEventHandler. Agent updates and teardowns each run on their own thread. Three
 * static locks guard the connection fields, the merged configuration and the running-agent state.
 */
namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common.EmailNotification;
    using GalraNo.Interfaces.Common.Remoting;
    using GalraNo.Interfaces.Common.Remoting.Client;
    using GalraNo.Interfaces.Common.Remoting.Service;
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Threading;
    using System.Timers;

    public class MonitorServiceWrapper : IServiceWrapper
    {
        /// <summary>
        /// Static, so this lock is shared by every MonitorServiceWrapper in the process. It guards
        /// the merge into AlertSystemConfig and the queries that build alert lists from it.
        /// </summary>
        private static readonly object configlock = new object();
        /// <summary>
        /// Static like configlock. It serializes connect, disconnect and the idle check, so Server
        /// cannot be set to null while an idle evaluation is using it.
        /// </summary>
        private static readonly object connectionLock = new object();
        /// <summary>
        /// Static. It serializes every use of RunningAgentList by the per-update threads and by the
        /// stop-all pass after a disconnect.
        /// </summary>
        private static readonly object agentUpdateLock = new object();
        /// <summary>
        /// Assigned once in the constructor and afterwards only merged into, so the same instance
        /// is read for the wrapper's whole lifetime.
        /// </summary>
        private AlertSystemConfiguration AlertSystemConfig { get; set; }
        /// <summary>
        /// 30000 ms, so status alerts are checked every 30 seconds. It is started in the
        /// constructor and never stopped here, so it runs whether or not a server is connected.
        /// </summary>
        private System.Timers.Timer dailyStatusTimer = new System.Timers.Timer(30000);
        /// <summary>
        /// 10000 ms, so the server is pinged every 10 seconds. It is started by
        /// InitializeConnection and stopped by Disconnect.
        /// </summary>
        private System.Timers.Timer pingTimer = new System.Timers.Timer(10000);
        /// <summary>
        /// 30000 ms. It follows the same start and stop points as pingTimer.
        /// </summary>
        private System.Timers.Timer idleStatusTimer = new System.Timers.Timer(30000);
        private IServiceConnector ServiceConnector { get; set; }
        public bool IsConnected { get; private set; }

        private IMonitorClientEventHandler Client { get; set; }
        /// <summary>
        /// Set with an as-cast, so it is null when not connected, when the proxy is of another
        /// type, or after Disconnect. Ping, the idle check and the status report each test it for
        /// null first.
        /// </summary>
        private IMonitorServerCommunication Server { get; set; }
        /// <summary>
        /// Asked whether an agent has started or stopped, and for the ids to mark stopped after a
        /// disconnect. Every access happens while agentUpdateLock is held.
        /// </summary>
        private RunningAgentList RunningAgentList { get; set; }

        public MonitorServiceWrapper(IServiceConnector serviceConnector)
        {
            // Fails fast, because every connect and disconnect goes through the connector.
            if (serviceConnector == null)
            {
                throw new ArgumentNullException("ServiceConnector");
            }

            ServiceConnector = serviceConnector;
            AlertSystemConfig = new AlertSystemConfiguration();
            RunningAgentList = new RunningAgentList();
            // The handlers are attached before any timer starts. Only the status timer starts
            // here; the ping and idle timers wait for a successful connection.
            dailyStatusTimer.Elapsed += new ElapsedEventHandler(EvaluateDailyStatusReport);
            pingTimer.Elapsed += new ElapsedEventHandler(Ping);
            idleStatusTimer.Elapsed += new ElapsedEventHandler(EvaluateIdleStatusAlert);
            dailyStatusTimer.Start();
        }

        public event EventHandler ServerDisconnected;

        /// <summary>
        /// Raised only when Disconnect is called with serverInitiated true. The null check avoids
        /// invoking an event with no subscribers.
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
        /// Raised by InitializeConnection after a successful connect, before the configuration is
        /// fetched.
        /// </summary>
        protected virtual void OnConnect(EventArgs e)
        {
            if (ServerConnected != null)
            {
                ServerConnected(this, e);
            }
        }

        public void InitializeConnection()
        {
            // The whole sequence holds connectionLock, so it cannot interleave with Disconnect or
            // the idle check.
            lock (connectionLock)
            {
                ServiceConnectorResult result = ServiceConnector.Initialize(this);
                IsConnected = result.Connected;
                Client = result.ClientEventHandler as IMonitorClientEventHandler;
                Server = result.ServerProxy as IMonitorServerCommunication;

                // When the connector reports no connection, the timers are left untouched and no
                // configuration or agent data is fetched.
                if (IsConnected == false) { return; }

                try
                {
                    Logger.Info("Connection Initialized");
                    OnConnect(new EventArgs());
                    AlertSystemConfiguration loadedConfig = Server.GetConfiguration();
                    RefreshConfig(loadedConfig);
                    pingTimer.Start();
                    idleStatusTimer.Start();
                    // Each summary goes to its own thread, and nothing waits for them, so this
                    // method returns before the agents are evaluated.
                    UpdateAgents(Server.GetAgentSummaries());
                }
                catch (Exception ex)
                {
                    Logger.Error("MonitorClientWrapper.InitializeConnection threw exception: " + ex);
                    // The timers are started even after a failure, so that the next failed ping
                    // reports the server as closed and tears the connection down.
                    pingTimer.Start();
                    idleStatusTimer.Start();
                }

            }
        }

        /// <summary>
        /// Entry point for configuration pushed by the server through
        /// MonitorClientEventHandler.ConfigUpdate.
        /// </summary>
        public void UpdateConfig(AlertSystemConfiguration config)
        {
            Logger.Trace("MonitorClientWrapper.UpdateConfig called");
            RefreshConfig(config);
            Logger.Trace("MonitorClientWrapper.UpdateConfig exited");
        }

        //Thread Safe
        private void RefreshConfig(AlertSystemConfiguration config)
        {
            Logger.Trace("MonitorClientWrapper.RefreshConfig called");

            lock (configlock)
            {
                // Merges into the existing object rather than replacing it, so code holding
                // configlock always reads the same instance.
                AlertSystemConfig.Merge(config);
                // Leaves the levels alone when the verbose flag already matches whether trace is
                // on. For example, VerboseLogging true with trace already enabled returns here,
                // and the exit trace is then written inside the lock.
                if (AlertSystemConfig.VerboseLogging == Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace("MonitorClientWrapper.RefreshConfig exited");
                    return;
                }

                // Otherwise the levels are switched to match the flag: true enables all levels,
                // and false restores the defaults.
                if (AlertSystemConfig.VerboseLogging == true)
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

            Logger.Trace("MonitorClientWrapper.RefreshConfig exited");
        }

        public void ServerStoppedToStartedTransition()
        {
            Logger.Trace("MonitorClientWrapper.ServerStoppedToStartedTransition called");
            // Sends every ServiceStartedAlert whose Evaluate() returns true. It does not reconnect
            // or start any timer.
            EvaluateAlertsOfType(typeof(ServiceStartedAlert));
            Logger.Trace("MonitorClientWrapper.ServerStoppedToStartedTransition exited");
        }

        private void ServerClosedByUser()
        {
            Logger.Trace("MonitorClientWrapper.ServerClosedByUser called");
            // Runs the teardown on a new thread, so the caller, such as the ServiceClosing
            // callback, returns at once instead of waiting for Disconnect and the alert sends.
            Thread ServerClosedByUserThread = new Thread(InnerServerClosedByUser);
            ServerClosedByUserThread.Start();

            Logger.Trace("MonitorClientWrapper.ServerClosedByUser exited");
        }

        private void InnerServerClosedByUser()
        {
            Logger.Trace("MonitorClientWrapper.InnerServerClosedByUser called");

            try
            {
                // Disconnect runs first, so the timers stop before any alert goes out, and passing
                // true raises ServerDisconnected. Then the user-stop alerts are sent, and every
                // running agent is reported as stopped.
                Disconnect(true);
                EvaluateAlertsOfType(typeof(ServiceStoppedByUserAlert));
                SetAllAgentsToStoppedAndEvaluateAlerts();
            }
            catch (Exception ex)
            {
                Logger.Error("MonitorServiceWrapper.InnerServerClosedByUser threw exception: " + ex);
            }

            Logger.Trace("MonitorClientWrapper.InnerServerClosedByUser exited");
        }

        private void ServerClosedUnexpectedly()
        {
            Logger.Trace("MonitorClientWrapper.ServerClosedUnexpectedly called");
            Thread ServerClosedUnexpectedlyThread = new Thread(InnerServerClosedUnexpectedly);
            ServerClosedUnexpectedlyThread.Start();
            Logger.Trace("MonitorClientWrapper.ServerClosedUnexpectedly exited");
        }

        private void InnerServerClosedUnexpectedly()
        {
            Logger.Trace("MonitorClientWrapper.InnerServerClosedUnexpectedly called");
            try
            {
                // Same sequence as InnerServerClosedByUser, except that ServiceStoppedAlert is
                // sent. This path follows a close not initiated by the user or a failed ping.
                Disconnect(true);
                EvaluateAlertsOfType(typeof(ServiceStoppedAlert));
                SetAllAgentsToStoppedAndEvaluateAlerts();
            }
            catch (Exception ex)
            {
                Logger.Error("MonitorClientWrapper.InnerServerClosedUnexpectedly threw exception: " + ex);
            }

            Logger.Trace("MonitorClientWrapper.InnerServerClosedUnexpectedly exited");
        }

        private void Ping(object sender, ElapsedEventArgs args)
        {
            // Any exception from Ping, whatever its kind, is taken as loss of the server and
            // starts the unexpected-close teardown on its own thread.
            try
            {
                if (Server != null)
                {
                    Server.Ping();
                }
            }
            catch
            {
                ServerClosedUnexpectedly();
            }
        }

        public void Disconnect(bool serverInitiated)
        {
            Logger.Trace("MonitorClientWrapper.Disconnect called");
            // Stops both connection timers, closes the connector and drops both proxies while
            // holding the lock. ServerDisconnected is raised only when serverInitiated is true,
            // and both teardown paths pass true.
            lock (connectionLock)
            {
                pingTimer.Stop();
                idleStatusTimer.Stop();
                ServiceConnector.Disconnect();
                IsConnected = false;
                Client = null;
                Server = null;

                if (serverInitiated)
                {
                    OnDisconnect(new EventArgs());
                }
            }
            Logger.Trace("MonitorClientWrapper.Disconnect exited");
        }
        //Thread safe
        private void SetAllAgentsToStoppedAndEvaluateAlerts()
        {
            Logger.Trace("MonitorServiceWrapper.SetAllAgentsToStoppedAndEvaluateAlerts Called.");

            List<string> stoppedAgentList;

            // Holds agentUpdateLock for the whole pass, so no update thread can change
            // RunningAgentList between reading the ids and reporting each one.
            lock (agentUpdateLock)
            {
                stoppedAgentList = RunningAgentList.GetRunningAgentList();
                foreach (string agentId in stoppedAgentList)
                {
                    // Each id gets a summary built from the id alone, with empty strings and fixed
                    // flags, and goes through the same stop check as live updates. The stop alerts
                    // fire only where AgentHasStopped returns true for it.
                    EvaluateStopAlertIfAgentHasStopped(new AgentSummary(agentId, new DSNSummary(string.Empty, string.Empty, string.Empty), false, true));
                }
            }

            Logger.Trace("MonitorServiceWrapper.SetAllAgentsToStoppedAndEvaluateAlerts Exited.");
        }


        public void SetServiceAsStopped(bool initiatedByUser)
        {
            // True takes the user-stop path; any other value takes the unexpected-stop path. Both
            // tear down on a separate thread.
            if (initiatedByUser == true)
            {
                ServerClosedByUser();
                return;
            }

            ServerClosedUnexpectedly();
        }

        private void UpdateAgents(List<AgentSummary> agentList)
        {
            foreach (AgentSummary summary in agentList)
            {
                UpdateAgentSummary(summary);
            }
        }

        /// <summary>
        /// Takes object so the value can go straight to Thread.Start(object). Each call creates one
        /// new thread.
        /// </summary>
        public void UpdateAgentSummary(object update)
        {
            Logger.Trace("MonitorClientWrapper.UpdateAgentSummary Called.");
            Thread updateAgentSummaryThread = new Thread(UpdateAgentSummaryThreaded);
            updateAgentSummaryThread.Start(update);
            Logger.Trace("MonitorClientWrapper.UpdateAgentSummary Exited.");
        }

        private void UpdateAgentSummaryThreaded(object updateInformation)
        {
            try
            {
                // Anything that is not an AgentSummary, including null, is ignored without
                // logging.
                AgentSummary updatedAgent = updateInformation as AgentSummary;
                if (updatedAgent == null) { return; }

                // Inside the lock the order is start check, stop check, then threshold alerts, all
                // against the same summary.
                lock (agentUpdateLock)
                {
                    EvaluateStartAlertIfAgentHasStarted(updatedAgent);
                    EvaluateStopAlertIfAgentHasStopped(updatedAgent);
                    EvaluateAlertsOfTypeWithAgentSummary(typeof(ThresholdAlert), updatedAgent);
                }
            }
            catch (Exception ex)
            {
                // Exceptions are logged rather than rethrown, since an unhandled exception on a
                // plain thread would end the process.
                Logger.Error("MonitorServiceWrapper.UpdateAgentSummaryThreaded threw exception: " + ex);
            }
        }

        private void EvaluateIdleStatusAlert(object sender, ElapsedEventArgs args)
        {
            // Holding connectionLock keeps Disconnect from nulling Server during the evaluation.
            // When no server is connected, the tick does nothing.
            lock (connectionLock)
            {
                if (Server == null) { return; }

                EvaluateAllAgentsForIdle();
            }
        }

        private void EvaluateAllAgentsForIdle()
        {
            // Idle alerts are taken without pre-evaluation because they are evaluated per agent
            // below. The summaries are fetched from the server once for each idle alert.
            List<Alert> agentIdleAlerts = GetAlertsOfType(typeof(AgentIdleAlert));
            foreach (Alert alert in agentIdleAlerts)
            {
                EvaluateAgentsForIdle(Server.GetAgentSummaries(), alert);
            }
        }

        private void EvaluateStartAlertIfAgentHasStarted(AgentSummary agentSummary)
        {
                // Continues only when RunningAgentList.AgentHasStarted returns true. Then every
                // AgentStartedAlert whose Evaluate(agentSummary) is true is sent.
                if (RunningAgentList.AgentHasStarted(agentSummary) == false) { return; }
                EvaluateAlertsOfTypeWithAgentSummary(typeof(AgentStartedAlert), agentSummary);
        }

        private void EvaluateStopAlertIfAgentHasStopped(AgentSummary agentSummary)
        {
                // Mirrors the start check, using AgentHasStopped and AgentStoppedAlert.
                if (RunningAgentList.AgentHasStopped(agentSummary) == false) { return; }
                EvaluateAlertsOfTypeWithAgentSummary(typeof(AgentStoppedAlert), agentSummary);
        }


        private void EvaluateDailyStatusReport(object sender, ElapsedEventArgs args)
        {
            EvaluateDailyStatusReport();

        }

        private void EvaluateAgentsForIdle(List<AgentSummary> agentList, Alert alert)
        {
            foreach (AgentSummary agent in agentList)
            {
                // Each agent is evaluated separately, so one idle alert can notify for several
                // agents in the same tick.
                bool fired = alert.Evaluate(agent);
                if (fired)
                {
                    
                        alert.SendNotification(agent, AlertSystemConfig.Options);
                }
            }
        }

        private void EvaluateDailyStatusReport()
        {
            // Runs every 30 seconds, connected or not. Each StatusAlert whose Evaluate() is true
            // gets the current summaries, or null when there is no server, with one fetch per
            // firing alert.
            List<Alert> alertList = GetListOfFirableAlertsOfType(typeof(StatusAlert));
            foreach (Alert alert in alertList)
            {
                List<AgentSummary> list = (Server == null) ? null : Server.GetAgentSummaries();
                alert.SendNotification(list, AlertSystemConfig.Options);
            }
        }

        private void EvaluateAlertsOfType(Type alertType)
        {
            List<Alert> alertList = GetListOfFirableAlertsOfType(alertType);
            foreach (Alert alert in alertList)
            {
                // These alerts carry no agent data, only the configured options.
                alert.SendNotification(AlertSystemConfig.Options);
            }
        }

        private void EvaluateAlertsOfTypeWithAgentSummary(Type alertType, AgentSummary agentSummary)
        {
            // The agent summary is used both to choose which alerts fire and as the content of
            // their notifications.
            List<Alert> alertList = GetListOfFirableAlertsOfTypeWithAgentSummary(alertType, agentSummary);
            foreach (Alert alert in alertList)
            {
                alert.SendNotification(agentSummary, AlertSystemConfig.Options);
            }
        }


        //Thread Safe
        private List<Alert> GetListOfFirableAlertsOfTypeWithAgentSummary(Type alertType, AgentSummary agentSummary)
        {
            lock (configlock)
            {
                // Alerts match by exact runtime type, so subclasses of alertType are left out.
                // ToList runs the query inside the lock, so callers iterate a snapshot after
                // configlock is released.
                return AlertSystemConfig.AlertList.IDs.Select(id => AlertSystemConfig.AlertList[id]).Where(alert => alert.GetType() == alertType).Where(alert => alert.Evaluate(agentSummary)).ToList();
            }
        }

        //Thread Safe
        private List<Alert> GetListOfFirableAlertsOfType(Type alertType)
        {
            lock (configlock)
            {
                // Same query without an agent: the parameterless Evaluate decides which alerts
                // fire.
                return AlertSystemConfig.AlertList.IDs.Select(id => AlertSystemConfig.AlertList[id]).Where(alert => alert.GetType() == alertType).Where(alert => alert.Evaluate()).ToList();
            }
        }

        //Thread Safe
        private List<Alert> GetAlertsOfType(Type alertType)
        {
            lock (configlock)
            {
                // No Evaluate filter, so every alert of exactly this type is returned, and the
                // caller decides per agent.
                return AlertSystemConfig.AlertList.IDs.Select(id => AlertSystemConfig.AlertList[id]).Where(alert => alert.GetType() == alertType).ToList();
            }

        }
    }
}
