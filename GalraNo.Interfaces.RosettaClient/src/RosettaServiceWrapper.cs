/*
 * Keeps a client-side view of a Windows service that is started and stopped through
 * RosettaWindowsServiceManager, and talks to it over a .NET Remoting IPC channel. Setting
 * IsRunning to true runs the startup chain: register a local callback channel, build a proxy to
 * the server, register a ClientEventHandler with retries, load the agent summaries into a
 * name-keyed list of AgentWrapper objects, then start a repeating ping. Setting IsRunning to false
 * tears this down in reverse and empties the list. The agent list is guarded by one lock. The
 * AgentUpdated event tells listeners to redraw after each change, which can come from a UI call, a
 * server callback or the ping timer thread.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Contexts;
using System.Runtime.Remoting.Lifetime;
using System.Runtime.Remoting.Metadata;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.Runtime.Remoting.Services;
using System.Runtime.Remoting.Activation;
using System.Runtime.Remoting.Channels.Ipc;
using GalraNo.Interfaces;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using System.Configuration;
using System.Timers;

namespace GalraNo.Interfaces.RosettaClient
{
    public class RosettaServiceWrapper : IDisposable
    {
        /// <summary>
        /// Backing field for IsRunning. Private methods write it directly so they can record the
        /// connection state without re-entering the setter's start and stop logic.
        /// </summary>
        private bool isRunning = false;

        /// <summary>
        /// Static, so every instance of this class shares the same lock around its own agent list.
        /// </summary>
        private static readonly object agentListLock = new object();

        //this is the object that synchronizes the client and server by callbacks
        private ClientEventHandler clientSync = null;

        //this is the rosetta server jig.
        private IRosettaServerCommunication rosettaServerCommunication = null;

        //The ipc listening channel
        private IpcChannel ipcChannel = null;

        //Name of ipc channel to connect to
        private string channelName = "";

        //Version name.
        private string versionName = "";

        //full path of exe that this service is currently running.
        private string exeFilePath = "";

        //The list of the Agents.
        //  key = agentname
        private Dictionary<string, AgentWrapper> agentWrapperList = new Dictionary<string,AgentWrapper>();

        //Timer to do callback, in case callback failed to operate.
        private System.Timers.Timer pingTimer = new System.Timers.Timer(10000);

        /// <summary>
        /// Raised after a start, a stop, a configuration sync and each single-agent update. It runs
        /// on whichever thread caused the change, which can be the ping timer's thread.
        /// </summary>
        public event EventHandler AgentUpdated;

        /// <summary>
        /// Constructor
        /// </summary>
        public RosettaServiceWrapper(string galraNoVersion, bool whetherRunning, string theExeFilePath)
        {
            Logger.Trace("RosettaServiceWrapper.Constructor called");

            // Both names come from the same build version string. channelName is used to reach the
            // server, while versionName names the local callback channel and is handed to each
            // AgentWrapper.
            channelName = RosettaRemotingHelper.GetChannelNameFromBuildVersion(galraNoVersion);
            versionName = RosettaRemotingHelper.GetVersionNameFromBuildVersion(galraNoVersion);

            exeFilePath = theExeFilePath;

            //Ping the service if callback failed.
            pingTimer.Elapsed += new ElapsedEventHandler(PingServer);

            // The setter only acts on a change. Because isRunning starts false, passing true runs
            // the full startup chain inside the constructor, including the registration retry of
            // up to about 16 seconds. Passing false does nothing.
            IsRunning = whetherRunning;

            Logger.Trace("RosettaServiceWrapper.Constructor exited");
        }

        /// <summary>
        /// Get the Agent wrapper from the list by name
        /// Name must match exactly (case sensitive)
        /// </summary>
        public AgentWrapper this[string key]
        {
            get
            {
                // An unknown or differently-cased name returns null rather than throwing.
                lock (agentListLock)
                {
                    if (agentWrapperList.ContainsKey(key))
                    {
                        return agentWrapperList[key];
                    }

                    return null;
                }
            }
        }

        /// <summary>
        /// Get the keys of the Agents list
        /// </summary>
        public Dictionary<string, AgentWrapper>.KeyCollection Keys
        {
            get
            {
                lock (agentListLock)
                {
                    // This is the dictionary's own key view, so it reflects later clears and
                    // additions. The lock covers only fetching it.
                    return agentWrapperList.Keys;
                }
            }
        }

        /// <summary>
        /// Get the Channel name
        /// </summary>
        public string ChannelName
        {
            get { return channelName; }
        }

        /// <summary>
        /// Get or Set the Version name
        /// </summary>
        public string VersionName
        {
            get { return versionName; }
            set
            {
                versionName = value;
            }
        }

        /// <summary>
        /// Get or Set (whether the service is running)
        /// </summary>
        public bool IsRunning
        {
            get
            {
                return isRunning;
            }
            set
            {
                // Only a real transition does anything. Setting true while already running, or
                // false while already stopped, is a no-op.
                if (value && !isRunning)
                {
                    SetServiceAsRunning();
                }
                else if (!value && isRunning)
                {
                    SetServiceAsStopped();
                }
            }
        }

        /// <summary>
        /// Builds the agent list, if communication with the service
        /// Is Available.
        /// </summary>
        private void BuildAgentList()
        {
            Logger.Trace("RosettaServiceWrapper.BuildAgentList called");
            // The order matters. The callback channel is in place before the handler is handed to
            // the server. The proxy must exist before Register is called on it. The agent list can
            // only be fetched once registration has succeeded, because GetAgentList checks
            // isRunning.
            if (isRunning)
            {
                RegisterClientCallBackChannel();
                ConnectToServer();
                RegisterClientSync();
                GetAgentList();
            }
            Logger.Trace("RosettaServiceWrapper.BuildAgentList exited");
        }

        /// <summary>
        /// Registers the client callback channel, 
        /// 
        /// channel name = 'Rosetta%version%Client'
        /// port name = 'Rosetta%version%Client'
        ///        
        /// </summary>
        private void RegisterClientCallBackChannel()
        {
            Logger.Trace("RosettaServiceWrapper.RegisterClientCallBackChannel called");
            try
            {
                // The channel is created at most once while ipcChannel is set. UnRegisterChannel
                // nulls it, so the next start builds a fresh one.
                if (ipcChannel == null)
                {
                    //Dictionary for properties
                    IDictionary properties = new Hashtable();

                    // The channel name and the pipe port name are the same value, both derived
                    // from versionName.
                    properties["name"] = RosettaRemotingHelper.GetClientChannelNameFromVersionName(versionName);
                    properties["portName"] = RosettaRemotingHelper.GetClientChannelNameFromVersionName(versionName);
                    // Grants the Everyone group access to the pipe, so a server running under a
                    // different account can call back into this process.
                    properties["authorizedGroup"] = "Everyone";

                    // Lets the pipe be opened without exclusive ownership of its name.
                    properties["exclusiveAddressUse"] = false;

                    //Binary format
                    BinaryClientFormatterSinkProvider binaryFormat = new BinaryClientFormatterSinkProvider();

                    // Outgoing messages use the binary formatter. With a null server provider,
                    // incoming calls use the channel's default sink chain.
                    ipcChannel = new IpcChannel(properties, binaryFormat, null);

                    //Register channel
                    ChannelServices.RegisterChannel(ipcChannel, false);
                }
            }
            catch (Exception e)
            {
                // Errors are logged and not rethrown, so BuildAgentList carries on to the
                // connection step anyway.
                Logger.Error("RosettaServiceWrapper.RegisterClientCallBackChannel threw Exception: " + e);
            }

            Logger.Trace("RosettaServiceWrapper.RegisterClientCallBackChannel exited");
        }

        /// <summary>
        /// Register a well known type only if it hasn't already been done.
        /// </summary>
        private void RegisterWellKnownTypeOnce(string ipcChannelString)
        {
            Logger.Trace("RosettaServiceWrapper.RegisterWellKnownTypeOnce called");
            try
            {
                bool alreadyRegistered = false;

                // The check matches on the type only, not on the URL. Once the interface is
                // registered for one IPC path, later paths are not registered.
                foreach (WellKnownClientTypeEntry entry in RemotingConfiguration.GetRegisteredWellKnownClientTypes())
                {
                    if (entry.ObjectType == typeof(IRosettaServerCommunication))
                    {
                        alreadyRegistered = true;
                        break;
                    }
                }

                // Registering the same type a second time raises a remoting error, which is why
                // the earlier scan is needed.
                if (!alreadyRegistered)
                {
                    //Register a well known type (we need to do this, it seems
                    //to want to call Activator.CreateInstance() otherwise...)
                    RemotingConfiguration.RegisterWellKnownClientType(
                        new WellKnownClientTypeEntry(
                        typeof(IRosettaServerCommunication),
                        ipcChannelString));
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.RegisterWellKnownTypeOnce threw Exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.RegisterWellKnownTypeOnce exited");
        }


        /// <summary>
        /// Connect to the server.
        /// </summary>
        private void ConnectToServer()
        {
            Logger.Trace("RosettaServiceWrapper.ConnectToServer called");
            try
            {
                // The server's IPC URL is built from channelName, not from versionName.
                string ipcChannelString = RosettaRemotingHelper.GetFullIpcPathFromChannelName(channelName);

                RegisterWellKnownTypeOnce(ipcChannelString);

                // RemotingServices.Connect only builds a transparent proxy and does not contact
                // the server. An unreachable server shows up later, at the first real call, which
                // is Register.
                rosettaServerCommunication =
                    (IRosettaServerCommunication)RemotingServices.Connect(typeof(IRosettaServerCommunication),
                                                                            ipcChannelString);

                // Written to the field directly. SetServiceAsRunning has already set it, and going
                // through the setter here would restart the chain.
                isRunning = true;
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.ConnectToServer failed : " + e);
                Logger.Info("RosettaServiceWrapper.IsRunning = False");
            }
            Logger.Trace("RosettaServiceWrapper.ConnectToServer exited");
        }

        /// <summary>
        /// Register the client sync with the server.
        /// </summary>
        private void RegisterClientSync()
        {
            Logger.Trace("RosettaServiceWrapper.RegisterClientSync called");
            if (isRunning)
            {
                try
                {
                    // A new handler is created on every registration and given this wrapper. Any
                    // earlier handler is dropped.
                    clientSync = new ClientEventHandler(this);

                    DateTime prev = System.DateTime.Now;
                    DateTime now = System.DateTime.Now;

                    bool keepTrying = false;

                    // keepTrying becomes true only on success, which ends the loop. Otherwise
                    // attempts repeat back to back while the seconds component of the elapsed time
                    // is at most 15. For example, an attempt starting at 15.9 s still runs, but
                    // the loop stops at 16.0 s, so there are about 16 seconds of tries.
                    while (!keepTrying && ((now - prev).Seconds <= 15))
                    {
                        try
                        {
                            // If ConnectToServer left no proxy, this throws on every attempt. The
                            // loop then runs until its time limit and ends with isRunning false.
                            rosettaServerCommunication.Register(clientSync);
                            isRunning = true;
                            keepTrying = true;
                        }
                        catch
                        {
                            // A failed attempt clears isRunning. If the time runs out, that value
                            // stays, and the GetAgentList step that follows is skipped.
                            isRunning = false;
                            keepTrying = false;
                        }

                        now = System.DateTime.Now;
                    }

                    if (isRunning)
                    {
                        Logger.Error("RosettaServiceWrapper.RegisterClientSync Succeeded.");
                        Logger.Info("RosettaServiceWrapper.IsRunning = True");
                    }
                    else
                    {
                        Logger.Error("RosettaServiceWrapper.RegisterClientSync Failed.");
                        Logger.Info("RosettaServiceWrapper.IsRunning = False");
                    }
                }
                catch (Exception e)
                {
                    Logger.Error("RosettaServiceWrapper.RegisterClientSync failed : " + e);
                    Logger.Info("RosettaServiceWrapper.IsRunning = False");
                    isRunning = false;
                }
            }
            Logger.Trace("RosettaServiceWrapper.RegisterClientSync exited");
        }

        /// <summary>
        /// UnRegister the Client Sync. Also unregisters all agents.
        /// </summary>        
        private void UnRegisterClientSync()
        {
            Logger.Trace("RosettaServiceWrapper.UnRegisterClientSync called");
            try
            {
                //Unhook the sync and unregister from Remoting.
                if (isRunning && (rosettaServerCommunication != null))
                {
                    // Each agent is unregistered before the client itself, all under the list
                    // lock. The list is then emptied.
                    lock (agentListLock)
                    {
                        foreach (string name in agentWrapperList.Keys)
                        {
                            agentWrapperList[name].UnRegister();
                        }

                        agentWrapperList.Clear();
                    }

                    try
                    {
                        // A server that has already gone away makes this call fail. The failure is
                        // ignored so the local references are still released.
                        rosettaServerCommunication.UnRegister();
                    }
                    catch
                    {
                        //trouble client side disconnect, probably service already stopped.
                    }
                    // With the proxy nulled, the public Start, Stop and GetAgentLogPath methods
                    // only log that there is no communication.
                    rosettaServerCommunication = null;
                    clientSync = null;

                    System.GC.Collect();
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.UnRegisterClientSync threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.UnRegisterClientSync exited");
        }

        /// <summary>
        /// UnRegister the Client's IPC channel.
        /// </summary>
        private void UnRegisterChannel()
        {
            Logger.Trace("RosettaServiceWrapper.UnRegisterChannel called");
            try
            {
                if (ipcChannel != null)
                {
                    // Nulling the field lets RegisterClientCallBackChannel create and register a
                    // new channel on the next start.
                    ChannelServices.UnregisterChannel(ipcChannel);
                    ipcChannel = null;
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.UnRegisterChannel threw exception : " + e);
                Logger.Error("Failed to UnRegisterChannel \"" + ipcChannel.ChannelName + "\"");
            }

            Logger.Trace("RosettaServiceWrapper.UnRegisterChannel exited");
        }

        /// <summary>
        /// Get the list of the agents from the server.
        /// </summary>
        private void GetAgentList()
        {
            Logger.Trace("RosettaServiceWrapper.GetAgentList called");
            try
            {
                // Both checks are needed because registration can fail and leave the proxy in
                // place with isRunning false.
                if (isRunning && (rosettaServerCommunication != null))
                {
                    List<AgentSummary> summaryList = rosettaServerCommunication.GetAgentList();

                    FillAgentWrapperListFromAgentSummaryList(summaryList);
                }
            }
            catch (Exception e)
            {
                // If the remote call fails, the list keeps its previous contents.
                Logger.Trace("RosettaServiceWrapper.GetAgentList threw Exception : " + e);
            }
            Logger.Trace("RosettaServiceWrapper.GetAgentList exited");
        }

        /// <summary>
        /// Fill the Agent Wrapper list from the List of summaries.
        /// </summary>
        private void FillAgentWrapperListFromAgentSummaryList(List<AgentSummary> summaryList)
        {
            lock (agentListLock)
            {
                // The old entries are discarded first. If the server sends two summaries with the
                // same name, only the first one is kept.
                agentWrapperList.Clear();

                foreach (AgentSummary summary in summaryList)
                {
                    if (!agentWrapperList.ContainsKey(summary.Name))
                    {
                        // Every wrapper gets the current proxy, so wrappers built before a
                        // reconnect still hold the old proxy until the list is rebuilt.
                        agentWrapperList.Add(summary.Name, new AgentWrapper(summary, rosettaServerCommunication, VersionName));
                    }
                }
            }
        }

        /// <summary>
        /// Updates a single agent from the server.
        /// <param name="agentSummary">Agent Summary</param>
        /// </summary>
        public void UpdateAgentSummaryFromServer(AgentSummary agentSummary)
        {
            Logger.Trace("RosettaServiceWrapper.UpdateAgentSummary called");
            try
            {
                lock (agentListLock)
                {
                    // Summaries for names not in the list are ignored, but the event below is
                    // still raised.
                    if (agentWrapperList.ContainsKey(agentSummary.Name))
                    {
                        agentWrapperList[agentSummary.Name].UpdateAgentSummary(agentSummary);
                    }
                }

                // The event is raised after the lock is released, so a handler that reads the list
                // from another thread does not wait on a lock this thread holds.
                OnAgentUpdated(new EventArgs());
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.UpdateAgentSummary threw Exception : " + e);
            }
            Logger.Trace("RosettaServiceWrapper.UpdateAgentSummary exited");
        }

        /// <summary>
        /// Start all agents. 
        /// </summary>
        public void StartAllAgents()
        {
            Logger.Trace("RosettaServiceWrapper.StartAllAgents called");
            try
            {
                // This forwarding pattern repeats in the start and stop methods below: the call
                // goes to the server only when a proxy exists, otherwise a message is logged.
                // Remote errors are logged and never reach the caller.
                if (rosettaServerCommunication != null)
                {
                    rosettaServerCommunication.StartAllAgents();
                }
                else
                {
                    Logger.Info("RosettaServiceWrapper.StartAllAgents failed, no communication with server");
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.StartAllAgents threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.StartAllAgents exited");
        }

        /// <summary>
        /// Start agents that are connected to a given DSN
        /// </summary>
        /// <param name="dsnName">DSN to start agents for</param>
        public void StartAllAgentsWithDSN(string dsnName)
        {
            Logger.Trace("RosettaServiceWrapper.StartAllAgentsWithDSN(" + dsnName + ") called");
            try
            {
                if (rosettaServerCommunication != null)
                {
                    // Choosing which agents match the DSN is left entirely to the server.
                    rosettaServerCommunication.StartAllAgentsWithDSN(dsnName);
                }
                else
                {
                    Logger.Info("RosettaServiceWrapper.StartAllAgentsWithDSN failed, no communication with server");
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.StartAllAgentsWithDSN threw exception " + e);
            }

            Logger.Trace("RosettaServiceWrapper.StartAllAgentsWithDSN(" + dsnName + ") exited");
        }

        /// <summary>
        /// Stop all agents.
        /// </summary>
        public void StopAllAgents()
        {
            Logger.Trace("RosettaServiceWrapper.StopAllAgents called");
            try
            {
                if (rosettaServerCommunication != null)
                {
                    rosettaServerCommunication.StopAllAgents();
                }
                else
                {
                    Logger.Info("RosettaServiceWrapper.StopAllAgents failed, no communication with server");
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.StopAllAgents threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.StopAllAgents exited");
        }

        /// <summary>
        /// Stop agents that are connected to a given DSN, only 
        /// if they are exclusive
        /// </summary>
        /// <param name="dsnName">DSN name to check for</param>
        public void StopAllAgentsWithDSN(string dsnName)
        {
            Logger.Trace("RosettaServiceWrapper.StopAllAgentsWithDSN(" + dsnName + ") called");
            try
            {
                if (rosettaServerCommunication != null)
                {
                    rosettaServerCommunication.StopAllAgentsWithDSN(dsnName);
                }
                else
                {
                    Logger.Info("RosettaServiceWrapper.StopAllAgentsWithDSN failed, no communication with server");
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.StopAllAgentsWithDSN threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.StopAllAgentsWithDSN(" + dsnName + ") exited");
        }

        /// <summary>
        /// Get the Agent Log path
        /// <param name="agentName">Agent Name</param>
        /// <returns>log path</returns>
        /// </summary>
        public string GetAgentLogPath(string agentName)
        {
            Logger.Trace("RosettaServiceWrapper.GetAgentLogPath(" + agentName + ") called");
            // Callers get an empty string when there is no proxy or when the remote call fails.
            string agentLogPath = "";
            try
            {
                if (rosettaServerCommunication != null)
                {
                    agentLogPath = rosettaServerCommunication.GetAgentLogPath(agentName);
                }
                else
                {
                    Logger.Info("RosettaServiceWrapper.GetAgentLogPath(" + agentName + ") failed, no communication with server");
                }
                // The exit trace is written only when no exception occurred.
                Logger.Trace("RosettaServiceWrapper.GetAgentLogPath(" + agentName + ") exited");
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.GetAgentLogPath threw exception : " + e);
            }
            return agentLogPath;
        }

        /// <summary>
        /// Get the Server's Log path from the config file.
        /// <return>log path</return>
        /// </summary>
        public string GetServiceLogFilesPath()
        {
            Logger.Trace("RosettaServiceWrapper.GetServiceLogFilesPath called");
            string logFilesPath = "";
            try
            {
                // The path comes from the executable's location, not from the server or a config
                // file.
                logFilesPath = GetLogPathFromConfigFilePath();
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.GetServiceLogFilesPath threw exception : " + e);
            }
            Logger.Trace("RosettaServiceWrapper.GetServiceLogFilesPath exited");

            return logFilesPath;
        }

        /// <summary>
        /// Get the path of exe location
        /// </summary>
        private string GetLogPathFromConfigFilePath()
        {
            // Example: an exeFilePath of C:\App\svc.exe gives C:\App\LogFiles.
            return Path.GetDirectoryName(exeFilePath) + @"\LogFiles";
        }


        /// <summary>
        /// Unregisters communication with the Agents.
        /// </summary>
        public void Clean()
        {
            Logger.Trace("RosettaServiceWrapper.Clean called");
            try
            {
                // The client is unregistered over the proxy before the callback channel is
                // removed. Neither step changes isRunning or the ping timer.
                UnRegisterClientSync();
                UnRegisterChannel();
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.Clean threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.Clean exited");
        }

        /// <summary>
        /// Set service as stopped.
        /// </summary>
        private void SetServiceAsStopped()
        {
            Logger.Trace("RosettaServiceWrapper.SetServiceAsStopped called");
            try
            {
                Clean();

                // A second clear is needed because Clean only empties the list when it is running
                // with a proxy. Without it, a failed registration could leave old entries shown.
                lock (agentListLock)
                {
                    agentWrapperList.Clear();
                }

                // Cleared only after Clean, because UnRegisterClientSync does nothing unless
                // isRunning is still true.
                isRunning = false;
                pingTimer.Stop();

                // Listeners redraw with the now-empty agent list.
                OnAgentUpdated(new EventArgs());
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.SetServiceAsStopped threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.SetServiceAsStopped exited");
        }

        /// <summary>
        /// Set the service as started.
        /// </summary>
        private void SetServiceAsRunning()
        {
            Logger.Trace("RosettaServiceWrapper.SetServiceAsStarted called");
            try
            {
                // Must be set before BuildAgentList, because that method and each of its steps
                // check isRunning.
                isRunning = true;

                BuildAgentList();
                // The timer fires every 10000 ms and repeats. It has no synchronizing object, so
                // PingServer runs on a thread-pool thread. It is started even if registration
                // failed.
                pingTimer.Start();

                OnAgentUpdated(new EventArgs());
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.SetServiceAsRunning threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.SetServiceAsStarted exited");
        }

        /// <summary>
        /// Open the Config Options screen.
        /// </summary>
        public void OpenConfigurationOptions()
        {
            Logger.Trace("RosettaServiceWrapper.OpenConfigurationOptions called");
            try
            {
                // The server's configuration is refreshed only when the user confirms with OK.
                if (OpenConfigurationOptionsDialog() == DialogResult.OK)
                {
                    SyncRunningServerConfig();
                }
            }
            catch (Exception e)
            {
                Logger.Error("RosettaServiceWrapper.OpenConfigurationOptions threw exception : " + e);
            }

            Logger.Trace("RosettaServiceWrapper.OpenConfigurationOptions exited");
        }

        /// <summary>
        /// OPens the Configuration Options dialog.
        /// <returns>configuration options screen</returns>
        /// </summary>
        private DialogResult OpenConfigurationOptionsDialog()
        {
            // The names are gathered under the lock, and the dialog is shown after the lock is
            // released, so no lock is held while the modal dialog is open.
            List<string> runningServices = new List<string>();
            
            lock (agentListLock)
            {
                foreach (string name in agentWrapperList.Keys)
                {
                    if (agentWrapperList[name].IsRunning)
                    {
                        runningServices.Add(agentWrapperList[name].Name);
                    }
                }
            }

            Preferences preferences = new Preferences(runningServices.ToArray());
            // ShowDialog blocks the calling thread until the dialog closes.
            return preferences.ShowDialog();
        }

        /// <summary>
        /// Sync Running Server Config as a result of the configuration
        /// options
        /// </summary>
        private void SyncRunningServerConfig()
        {
            if (isRunning && (rosettaServerCommunication != null))
            {
                List<AgentSummary> summaryList = new List<AgentSummary>();
                // The server returns a fresh set of summaries after reloading its configuration.
                summaryList = rosettaServerCommunication.RefreshConfig();

                // All wrappers are replaced by new ones built from the refreshed summaries.
                FillAgentWrapperListFromAgentSummaryList(summaryList);

                OnAgentUpdated(new EventArgs());
            }
        }

        /// <summary>
        /// Stop the Service.
        /// </summary>
        public void StopService()
        {
            Logger.Trace("RosettaServiceWrapper.StopService called");
            // Stopping the timer first keeps a failed ping from starting a second teardown while
            // this shutdown is in progress.
            pingTimer.Stop();
            if (!IsRunning)
            {
                Logger.Info("StopService called but Service is already stopped.");
                Logger.Trace("RosettaServiceWrapper.StopService exited");
                return;
            }

            // Tell the Server we are shutting down.
            if (rosettaServerCommunication != null)
            {
                try
                {
                    // If this notice fails, the timer is restarted and the service stop is still
                    // attempted.
                    rosettaServerCommunication.ServiceStoppedByClient();
                }
                catch (Exception except)
                {
                    pingTimer.Start();
                    Logger.Error("RosettaServiceWrapper.StopService threw exception: " + except);
                }
            }

            // Only a successful stop from the service manager drives the state change. A failure
            // leaves everything connected and restarts the ping.
            if (RosettaWindowsServiceManager.StopService())
            {
                // Goes through the setter, so SetServiceAsStopped runs the full teardown and
                // raises AgentUpdated.
                IsRunning = false;
                Logger.Info("StopService succeeded");
            }
            else
            {
                Logger.Info("StopService failed");
                pingTimer.Start();
            }
            Logger.Trace("RosettaServiceWrapper.StopService exited");
        }

        /// <summary>
        /// Start the service
        /// </summary>
        public void StartService()
        {
            Logger.Trace("RosettaServiceWrapper.StartService called");
            if (IsRunning)
            {
                Logger.Info("StartService called but Service is already running.");
                Logger.Trace("RosettaServiceWrapper.StartService exited");
                return;
            }

            // On a failed start, isRunning is already false, so the later IsRunning = false
            // changes nothing.
            if (RosettaWindowsServiceManager.StartService())
            {
                // Runs the whole startup chain on the calling thread, including the registration
                // retry of up to about 16 seconds.
                IsRunning = true;
            }
            else
            {
                // The message box blocks until the user dismisses it.
                MessageBox.Show("Service Start Failed",
                                "Service Failure",
                                MessageBoxButtons.OK);
                IsRunning = false;
            }

            Logger.Trace("RosettaServiceWrapper.StartService exited");
        }

        /// <summary>
        /// Timer event when pinging the server
        /// </summary>        
        private void PingServer(object sender, ElapsedEventArgs args)
        {
            try
            {
                // Tell the server we are alive.
                if (rosettaServerCommunication != null)
                {
                    // Each tick is a remote call to the server. A live connection returns normally
                    // and leaves state unchanged.
                    rosettaServerCommunication.Ping();
                }
            }
            catch
            {
                // Any ping failure runs the full stop path on the timer thread, which then raises
                // AgentUpdated from that thread. If isRunning is already false, nothing happens.
                IsRunning = false;
            }
        }

        /// <summary>
        /// Raises the Agent Updated Event.
        /// 
        /// Causes the main window to refresh with changes
        /// </summary>
        protected virtual void OnAgentUpdated(EventArgs e)
        {
            Logger.Trace("RosettaServiceWrapper.OnAgentUpdated called");
            try
            {
                // With no subscribers the event field is null, so the check prevents a null
                // invocation.
                if (AgentUpdated != null)
                {
                    AgentUpdated(this, e);
                }
            }
            catch (Exception except)
            {
                // Exceptions from handlers are logged here so they cannot interrupt the start,
                // stop or update that raised the event.
                Logger.Error("RosettaServiceWrapper.OnAgentUpdate threw exception : " + except);
            }

            Logger.Trace("RosettaServiceWrapper.OnAgentUpdated exited");
        }

        /// <summary>
        /// Dispose the object.
        /// </summary>
        public void Dispose()
        {
            // Dispose does the same teardown as Clean: it unregisters the client and agents, then
            // removes the callback channel.
            Clean();
        }

    }
}
