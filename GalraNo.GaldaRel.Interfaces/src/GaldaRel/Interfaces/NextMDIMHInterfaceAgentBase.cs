using System;
using System.Collections;
using System.Collections.Generic; 
using System.Diagnostics;
using System.Globalization;
using System.IO;
using System.Reflection; 
using System.Text.RegularExpressions;
using System.Configuration;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;

namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>
    /// Base class that acts as its own transport provider: it is handed to the business logic
    /// engine as the ITransportProvider and feeds it one message per run by raising OnReceive.
    /// </summary>
    internal abstract class NextMDIMHInterfaceAgentBase : ITransportProvider, IDisposable
    {
        private bool _disposed;

        #region Member Variables

        /// <summary>
        /// Holds the configuration options for this agent
        /// </summary>
        protected SubClassAgentOptions m_Config = new SubClassAgentOptions();

        /// <summary>
        /// The transaction log writer that we use to write out results to a log location.
        /// </summary>
        protected XLogWriter m_TxtLogger;

        /// <summary>
        /// The event handler for when message values get received.
        /// </summary>
        public event EventHandler<DataReceivedEventArgs> OnDataReceived;

        /// <summary>
        /// The event handler for when a message has been received.
        /// </summary>
        public event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// The event handler for when a connection has been requested by a client.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// The event handler for when a connection has been disconnected by a client.
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;


        /// <summary>
        /// The agent running this processing thread.
        /// </summary>
        protected AgentInfo m_ImportAgent;

        /// <summary>
        /// used to store the dtl and bll for the agent
        /// </summary>
        protected string dtl;
        protected string bll;

        #endregion

        /// <summary>
        /// Walks the InnerException chain from outermost to innermost, numbering each exception
        /// from 1. A null argument returns an empty string.
        /// </summary>
        public static string RecursiveExceptionMessage(Exception ex)
        {
            Exception currEx = ex;
            string strExMsg = "";
            int exCount = 1;

            while (currEx != null)
            {
                // Exceptions that were never thrown have no stack trace, so only the message is
                // added for them.
                if (!string.IsNullOrEmpty(currEx.StackTrace))
                {
                    strExMsg += "Stack Trace\r\n";
                    strExMsg += currEx.StackTrace;
                }
                strExMsg += string.Format(CultureInfo.InvariantCulture, "\r\nException {0} -- {1}\r\n", exCount.ToString(), currEx.Message);
                currEx = currEx.InnerException;
                exCount++;
            }

            return strExMsg;
        }

        /// <summary>
        /// Writes an error entry to the Windows event log. It is used where the text logger is
        /// failing or already gone. Every failure is swallowed so that a disposal or finalizer path
        /// never throws.
        /// </summary>
        private void AddEventLog(string entry)
        {
            try
            {
                string source = "ZENDAVORosetta";

                using (EventLog log = new EventLog())
                {
                    // Creating an event source needs administrative rights. Without them this
                    // throws and the entry is silently dropped.
                    if (!EventLog.SourceExists(source))
                    {
                        EventLog.CreateEventSource(source, source);
                    }

                    log.Source = source;
                    log.EnableRaisingEvents = true;
                    log.WriteEntry(entry, EventLogEntryType.Error);
                    log.Close();
                }
            }
            catch { }

            return;
        }

        protected string GetExecutableFolder()
        {
            return GetExecutableFolder(true);
        }

        /// <summary>
        /// CodeBase is a URI, so the folder starts with "file:" and the regex strips that prefix.
        /// The separator is appended before the prefix is removed, so it ends up last either way.
        /// </summary>
        protected string GetExecutableFolder(bool appendFinalDirSep)
        {
            string folder = Path.GetDirectoryName(Assembly.GetExecutingAssembly().GetName().CodeBase);
            if (appendFinalDirSep)
            {
                folder = folder + Path.DirectorySeparatorChar;
            }

            // "file:\C:\dir\" on Windows, "file:/dir/" under Mono: the scheme goes, a Unix path keeps its root.
            folder = Regex.Replace(folder, "file:\\\\|file:(?=/)", "", RegexOptions.IgnoreCase);

            return folder;
        }

        /// <summary>
        /// Trigger event handlers, for manually testing
        /// </summary>
        private void Test()
        {
            // Each of these throws NullReferenceException when the event has no subscribers.
            OnDataReceived(this, null);
            OnConnect(this, null);
            OnDisconnect(this, null);
        }


        /// <summary>
        /// Order matters here: the logger must exist before SetupAgent, because SetupAgent passes
        /// it into AgentInfo. Subclass constructors run after this one, so m_ImportAgent is already
        /// set when they fill in its options.
        /// </summary>
        public NextMDIMHInterfaceAgentBase(string agentName, string dsnName, string userName, string password, string logDirectory, string logName)
        {
            // start the logger instance...
            if (m_TxtLogger != null)
            {
                m_TxtLogger.Dispose();
            }

            m_TxtLogger = null;

            // Encryption stays on unless the setting parses to false. A missing key makes
            // ConvertToBool throw on null, and the catch then keeps it true.
            bool logEncrypt = true;
            try
            {
                logEncrypt = ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableLogEncryption"]);
            }
            catch 
            {
                logEncrypt = true;
            }
            m_TxtLogger = new XLogWriter(logName, Path.Combine(logDirectory, logName), logEncrypt);

            //set the level settings
            Logger.LevelSettings.LogError = true;
            // These are static settings, so every agent in the process shares them and the last
            // constructor to run wins.
            Logger.LevelSettings.LogInfo = true;
            Logger.LevelSettings.LogCritial = true;
            Logger.LevelSettings.LogFatal = true;
            Logger.LevelSettings.LogProtocol = false;
            Logger.LevelSettings.LogSQL = false;
            Logger.LevelSettings.LogTrace = false;          

            Logger.StartLogging(m_TxtLogger);
            Logger.Info(m_TxtLogger, "Instantiating Logger");

            // setup the agent
            SetupAgent(agentName, dsnName, userName, password, m_TxtLogger);
        }

        #region SetupAgent METHODS
        /// <summary>
        /// Setup the agent best on the configuration file options.
        /// </summary>
        protected virtual void SetupAgent(string agentName, string dsnName, string userName, string password, LogWriter logwriter)
        {                                      
            // Type names that AgentFactory resolves when RunAgent creates the engine. Overrides
            // must set both before RunAgent is called.
            dtl = "GalraNo.Interfaces.DTL.CDAImport";
            bll = "GalraNo.Interfaces.BusinessLogicLayer.CDTImport";

            m_ImportAgent = new AgentInfo(agentName, "CDA Template Import File", m_Config, dsnName, userName, password, logwriter, AgentBehaviorInfo.DirectionEnum.IMPORT, AgentBehaviorInfo.DTLFormatEnum.HL7, AgentBehaviorInfo.ProcessingTypeEnum.ONE_MSG);
            
        }
        #endregion

        #region SetOption METHODS

        /// <summary>
        /// Store an option in the configuration of the agent
        /// </summary>
        /// <param name="key">the key to reference the value by</param>
        /// <param name="value">the value to store for that key.</param>
        public void SetOption(string key, object value)
        {
            // "{}" (whitespace allowed) stores an empty list. This branch runs before the key
            // check, so an empty key is not rejected here.
            if (value != null && value.ToString().Trim() == "{}")
            {
                m_ImportAgent.Options[key] = new NGValue(new ArrayList());
            }
            else if (!string.IsNullOrEmpty(key) && value != null)
            {
                m_ImportAgent.Options[key] = new NGValue(value);
            }
        }
        #endregion

        #region Destructor
        /// <summary>
        /// The finalizer runs only when Dispose was never called. It disposes just the logger, not
        /// m_ImportAgent.
        /// </summary>
        ~NextMDIMHInterfaceAgentBase()
        {            
            try
            {
                if (this.m_TxtLogger != null)
                {
                    m_TxtLogger.Dispose();
                }
                m_TxtLogger = null;
            }
            catch (Exception ex)
            {
                AddEventLog("Error disposing the logger in NextMDIMHInterfaceAgentBase.~NextMDIMHInterfaceAgentBase(): " + RecursiveExceptionMessage(ex));
            }
        }
        #endregion
    
        /// <summary>
        /// Matching is case-insensitive and ignores surrounding whitespace. Any value not listed,
        /// including "0", "N" or "NO", gives false. A null argument throws.
        /// </summary>
        public static bool ConvertToBool(string val)
        {
            bool result = false;
            switch (val.ToUpper().Trim())
            {
                case "1":
                case "-1":
                case "TRUE":
                case "Y":
                case "T":
                case "YES":
                    result = true;
                    break;
            }

            return result;
        }
        #region RUN AGENT

        /// <summary>
        /// Run the agent
        /// </summary>
        /// <param name="RawData">Raw Data</param>
        public virtual void RunAgent(string RawData, string enterpriseId, string practiceId)
        {

            // Set on every run, so later runs overwrite the IDs left by the previous one.
            m_ImportAgent.Options["Enterprise_Id"] = new NGValue(enterpriseId);
            m_ImportAgent.Options["Practice_Id"] = new NGValue(practiceId);

            // get an engine to do the work...
            MethodInfo ifInfo = typeof(AgentFactory).GetMethod(
                "CreateAgent", BindingFlags.NonPublic | BindingFlags.Static, null,
                new Type[] { typeof(string), typeof(string), typeof(ITransportProvider), typeof(AgentInfo) }, null);

            // CreateAgent is non-public and is reached through reflection, so renaming it or
            // changing its signature only fails at run time. If no match is found, ifInfo is null
            // and Invoke throws NullReferenceException.
            IBusinessLogicLayer agent = (IBusinessLogicLayer)ifInfo.Invoke(null, new Object[] { this.bll, this.dtl, this, this.m_ImportAgent });

            // start the agent and fake that we are a provider...

            // start off
            agent.Start();

            // tell all the world something came in...
            OnReceive(this, new ProviderEventArgs(RawData, string.Empty));

            //stop off
            agent.Stop();


        }
        /// <summary>
        /// Run the agent
        /// </summary>
        /// <param name="RawData">Raw Data</param>
        public virtual void RunAgent(string RawData, string enterpriseId, string practiceId, out string document)
        {
            document = string.Empty;
        }

        public virtual void RunAgent(string RawData, string enterpriseId, string practiceId, out string document, out string error, string requestParam = null)
        {
            error = string.Empty;
            document = string.Empty;
        }

        public virtual void RunAgent(string[][] practiceData, long recordsLimit, out string[][] documents)
        {
            documents = null;
        }

        #endregion

        #region Start METHODS
        /// <summary>
        /// Does nothing.
        /// </summary>
        public virtual void Start()
        {
        }
        #endregion

        #region Stop METHODS
        /// <summary>
        /// Does nothing.
        /// </summary>
        public virtual void Stop()
        {
        }
        #endregion

        #region Send METHODS
        /// <summary>
        /// Does nothing
        /// </summary>
        /// <param name="message"></param>
        public virtual void Send(string message)
        {
        }
        #endregion

        #region Receive METHODS
        /// <summary>
        /// Does nothing.
        /// </summary>
        /// <returns></returns>
        public virtual string Receive()
        {
            return string.Empty;
        }
        #endregion

        #region Commit METHODS
        /// <summary>
        /// Does nothing.
        /// </summary>
        public virtual void Commit()
        {
        }
        #endregion

        #region SupportsAck METHODS
        /// <summary>
        /// Always reports acknowledgement support. The ACK options set by subclasses decide what is
        /// actually sent.
        /// </summary>
        public virtual bool SupportsAck
        {
            get
            {
                return true;
            }
        }
        #endregion

        #region Dispose METHODS
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Guarded by _disposed, so repeated calls are no-ops. Each resource is disposed in its own
        /// try block, so a failure with the logger does not stop the agent from being disposed.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (_disposed)
                return;

            if (disposing)
            {
                try
                {
                    if (m_TxtLogger != null)
                    {
                        m_TxtLogger.Dispose();
                        m_TxtLogger = null;
                    }
                }
                catch (Exception ex1)
                {
                    AddEventLog("Error disposing the logger in NextMDIMHInterfaceAgentBase.Dispose: " + RecursiveExceptionMessage(ex1));
                }
                
                try
                {
                    if (m_ImportAgent != null)
                    {
                        m_ImportAgent.Dispose();
                        m_ImportAgent = null;
                    }
                }
                catch (Exception ex1)
                {
                    AddEventLog("Error disposing the agent in NextMDIMHInterfaceAgentBase.Dispose: " + RecursiveExceptionMessage(ex1));
                }
            }

            _disposed = true;
        }
        #endregion
    }
}
