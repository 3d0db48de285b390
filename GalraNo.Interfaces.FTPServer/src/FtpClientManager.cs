/*
 * Process-wide manager, reached through Instance, that owns one ThreadSafeFtpClient per configured
 * agent name and runs each on its own thread. Start loads the configuration, fills the dictionary
 * and launches a thread per agent, since each agent's Start blocks in its polling loop. Every
 * agent's transfer event is re-raised as FileTransferFinishedEvent, which FTPServerCommunication
 * subscribes to in order to forward progress to its remote client. Stop halts all agents, empties
 * the dictionary, tells the client the service is closing and disconnects the remoting object.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Remoting;
using System.Threading;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.FTPServer
{
    [Serializable]
    internal class FtpClientManager: IDisposable
    {
        // ReSharper disable InconsistentNaming
        private readonly Dictionary<string, ThreadSafeFtpClient> clientDictionary = new Dictionary<string, ThreadSafeFtpClient>();
        // ReSharper restore InconsistentNaming
        private ConfigManager configManager;

        /// <summary>
        /// Guards replacing and reading configManager; because it is static, it is shared by every
        /// instance.
        /// </summary>
        private static readonly object ConfigManagerLock = new object();
        /// <summary>
        /// Fed by each agent's RaiseThreadSafeFtpClientEvent through FileTransferFinished.
        /// </summary>
        public event EventHandler<FtpEventArgs> FileTransferFinishedEvent;

        public ConfigManager FtpConfig
        {
            get { return configManager; }
            set { configManager = value; }
        }

        private FTPServerCommunication serverCommunication;
        /// <summary>
        /// Set by FTPServerCommunication.Register and cleared by its UnRegister; Stop uses it to
        /// notify and disconnect the remote endpoint.
        /// </summary>
        public FTPServerCommunication ServerCommunication
        {
            get { return serverCommunication; }
            set { serverCommunication = value; }
        }

        public string BuildVersion
        {
            get
            {
                return RosettaVersionManager.GalraNoVersionString;
            }
        }

        public void Dispose()
        {
            Logger.Trace("FTPClientManager.Dispose called");
            Stop();
            Logger.Trace("FTPClientManager.Dispose exited");
        }

        #region Singleton Implementation
        
        public FtpClientManager()
        {}

        private static FtpClientManager _instance;
        private static readonly object Padlock = new object();

        /// <summary>
        /// Created lazily on first access; FTPServerCommunication reaches the manager through this
        /// property.
        /// </summary>
        public static FtpClientManager Instance
        {
            get
            {
                if (_instance == null)
                {
                    lock (Padlock)
                    {
                        _instance = new FtpClientManager();
                    }
                }
                return _instance;
            }
        }
        #endregion Singleton Implementation
        
        #region Methods
        public void Start()
        {
            Logger.Trace("FTPClientManager.Start called");
            try
            {
                // A config load failure throws before any agent starts and is only logged here, so
                // Start returns normally with no agents running.
                LoadConfig();
                AutoStartFtpClients();
            }
            catch(Exception ex)
            {
                Logger.Trace("Exception within FTPClientManager.Start : " + ex);
            }
            Logger.Trace("FTPClientManager.Start exited");
        }

        private void LoadConfig()
        {
            Logger.Trace("FTPClientManager.LoadConfig() : Entered.");
            lock (ConfigManagerLock)
            {
                configManager = new ConfigManager();
                // A new ConfigManager replaces the old one on every Start, so a reload picks up
                // changed agent options.
                if (!configManager.LoadConfig())
                {
                    throw new Exception("Unable to Load Rosetta Config File. Corrupt Data.");
                }
            }
            Logger.Trace("FTPClientManager.LoadConfig() : Exitted.");
        }

        private void AutoStartFtpClients()
        {
            Logger.Trace("FTPClientManager.AutoStartFTPClients called");
            BuildRunningAgentDictionary();
            StartAllAgents();
            Logger.Trace("FTPClientManager.AutoStartFTPClients exited");
        }

        private void BuildRunningAgentDictionary()
        {
            lock (ConfigManagerLock)
            {
                // Agents already in the dictionary keep their existing client; when agent names
                // repeat in the configuration, only the first option is used.
                if (configManager != null)
                {
                    foreach (var option in configManager.FTPConfiguration.Options)
                    {
                        AddAgentInstanceToDictionary(option.AgentName, option);
                    }
                }
            }
        }

        private void StartAllAgents()
        {
            // Works on a copy of the keys, so the loop is unaffected by later changes to the
            // dictionary.
            var agentNames = GetAllAgentNames();

            Thread agentStarterThread;
            foreach (var agentName in agentNames)
            {
                // One thread per agent, because ThreadSafeFtpClient.Start does not return until
                // that agent is stopped or fails.
                agentStarterThread = new Thread(StartAgent);
                agentStarterThread.Start(agentName);
            }
        }

        private List<string> GetAllAgentNames()
        {
            return clientDictionary.Keys.ToList();
        }

        /// <summary>
        /// Thread entry point; it catches the ApplicationException from StartAgent(string) so that
        /// a failing agent ends only its own thread.
        /// </summary>
        private void StartAgent(object agentName)
        {
            try
            {
                StartAgent((string) agentName);
            }
            catch (Exception e)
            {
                Logger.Trace("Agent " + agentName + " thread ended after a start failure : " + e.Message);
            }
        }

        public void StartAgent(string agentName)
        {
            Logger.Trace("FTPClientManager.StartAgent(" + agentName + ") called");
            try
            {
                // When called directly, this overload runs on the caller's thread and blocks for
                // the agent's whole polling life.
                if (clientDictionary.Keys.Contains(agentName))
                {
                    clientDictionary[agentName].Start();
                }
                else
                {
                    Logger.Trace("Agent " + agentName + " does not exist");                    
                }
                Logger.Trace("Agent " + agentName + " : Started");
            }
            catch (Exception e)
            {
                Logger.Trace("Exception thrown within Agent's Start : " + e);
                // When this is reached on a thread created by StartAllAgents, that thread's entry
                // point catches the exception.
                throw new ApplicationException("Exception thrown within Agent's Start : ", e);
            }
            Logger.Trace("FTPClientManager.StartAgent exited");
        }


        /// <summary>
        /// Re-raises with this manager as sender; the FtpEventArgs passes through unchanged.
        /// </summary>
        private void FileTransferFinished(object sender, FtpEventArgs e)
        {
            if (FileTransferFinishedEvent != null)
                FileTransferFinishedEvent(this, e);
        }

        private void AddAgentInstanceToDictionary(string agentName, FTPOptions ftpInfo)
        {
            try
            {
                // An existing entry is kept, so a second option with the same name is ignored.
                if (!clientDictionary.ContainsKey(agentName))
                {
                    clientDictionary[agentName] = new ThreadSafeFtpClient(ftpInfo);
                    clientDictionary[agentName].RaiseThreadSafeFtpClientEvent += FileTransferFinished;
                }
            }
            catch (Exception e)
            {
                throw new Exception("CreateAgentInstance Exception", e);
            }
        }
        
        public void Stop()
        {
            Logger.Trace("FTPClientManager.Stop called");
            StopAllAgents();
            // Emptied after stopping so the next Start rebuilds agents from the freshly loaded
            // configuration.
            clientDictionary.Clear();
            // ServerClosing runs before Disconnect, so the client is notified before the endpoint
            // is removed from remoting.
            if (serverCommunication != null) serverCommunication.ServerClosing();
            if (serverCommunication != null) RemotingServices.Disconnect(serverCommunication);
            serverCommunication = null;
            GC.Collect();
            Logger.Trace("FTPClientManager.Stop exited");
        }

        public void StopAllAgents()
        {
            Logger.Trace("FTPClientManager.StopAllAgents called");

            var agentNames = GetAllAgentNames();

            foreach (var agentName in agentNames)
            {
                StopAgent(agentName);
            }

            Logger.Trace("FTPClientManager.StopAllAgents exited");
        }

        public void StopAgent(string agentName)
        {
            Logger.Trace("FTPClientManager.StopAgent (" + agentName + ") called");
            if (clientDictionary.ContainsKey(agentName))
            {
                // Clears the agent's loop flag and disposes its transfer helper; the agent's
                // thread exits after its current pass and sleep. Names not in the dictionary are
                // ignored.
                clientDictionary[agentName].Stop();
            }
            Logger.Trace("Agent " + agentName + " : Stopped by user");
            Logger.Trace("FTPClientManager.StopAgent (" + agentName + ") exited");
        }

        public List<FTPOptions> GetAllAgentOptions()
        {
            Logger.Trace("FTPClientManager.GetAllAgentSummaries called");
            var options = new List<FTPOptions>();
            lock (ConfigManagerLock)
            {
                // Returns a copy of the option list. configManager is null until Start has loaded
                // it, so this call requires a prior Start.
                options.AddRange(configManager.FTPConfiguration.Options);
            }
            Logger.Trace("FTPClientManager.GetAllAgentSummaries exitted");
            return options;
        }
        #endregion // Methods
    }
}
