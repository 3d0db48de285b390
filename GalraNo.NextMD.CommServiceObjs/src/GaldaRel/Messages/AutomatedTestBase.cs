/*
 * Drives a scripted message-exchange test between a client and a server database without a real
 * transport. RunTest calls PrepTest, then feeds each message from four overridable factories
 * through a transfer simulation, and finally calls CleanUp; the factories cover two directions for
 * each of the two message kinds. Each simulation writes the message to XML and reads it back, then
 * has the shared MessageHandler build a client and a server processor from their configs. It runs
 * the pre-process, process and post-process steps over two database connections and disposes both
 * processors. Progress text goes out only through the OnEvent event.
 */
using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Core.Security;
using GalraNo.GaldaRel.Core.Transactions;
using GalraNo.GaldaRel.Practice;

using GalraNo.Core.Logging;

using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.HealthCo.ClaimsLib;
using GalraNo.GaldaRel.HealthCo.EligibilityLib;
using GalraNo.GaldaRel.HealthCo.InsuranceCompanyLib;
using GalraNo.GaldaRel.Engines;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// Subclasses supply behaviour by overriding the factory and hook methods; the base versions
    /// only log and return empty lists, so a bare subclass runs through RunTest without creating
    /// any processor.
    /// </summary>
    public abstract class AutomatedTestBase
    {
        /// <summary>
        /// Every log line from AddToLog is raised through this event; with no subscriber the text
        /// is dropped.
        /// </summary>
        public event AutomatedTestEvent OnEvent;

        private GalraNo.GaldaRel.Data.OdbcDataSource m_ClientDatabaseDSN = null; 
        private GalraNo.GaldaRel.Data.OdbcDataSource m_ServerDatabaseDSN = null;

        private MessageHandler m_MessageHandler =null;

        /// <summary>
        /// Each transfer sets this to the processor it creates, and the next transfer overwrites
        /// it; that processor is disposed before its transfer returns.
        /// </summary>
        private iMessageProcessor m_MessageProcessor = null;
        private iMessageProcessor m_ServerMessageProcessor = null;

        /// <summary>
        /// Passed by ref to MessageHandler.CreateObject, so anything CreateObject assigns to that
        /// parameter replaces the stored config.
        /// </summary>
        private iQueueProcessorConfig m_ServerConfig = null;
        private iQueueProcessorConfig m_ClientConfig = null;

        /// <summary>
        /// Leaves the handler, DSNs and configs null, and they are private. RunTest then completes
        /// only while every factory returns null or no non-null entries, unless the transfer
        /// methods are overridden, and GetClientDBConnection and GetServerDBConnection dereference
        /// null.
        /// </summary>
        public AutomatedTestBase()
        {
            m_ClientDatabaseDSN = null;
            m_ServerDatabaseDSN = null;

            m_MessageHandler = null;

            m_MessageProcessor = null;
            m_ServerMessageProcessor = null;

            m_ServerConfig = null;
            m_ClientConfig = null;
        }

        /// <summary>
        /// No processors are created here; each transfer builds fresh ones from the handler and
        /// these configs.
        /// </summary>
        public AutomatedTestBase(GalraNo.GaldaRel.Data.OdbcDataSource clientDSN, GalraNo.GaldaRel.Data.OdbcDataSource serverDSN, MessageHandler messageHandler, iQueueProcessorConfig configServer, iQueueProcessorConfig configClient)
        {
            m_ClientDatabaseDSN = clientDSN;
            m_ServerDatabaseDSN = serverDSN;

            m_MessageHandler = messageHandler;

            m_MessageProcessor = null;
            m_ServerMessageProcessor = null;

            m_ServerConfig = configServer;
            m_ClientConfig = configClient;
        }

        public GalraNo.GaldaRel.Data.OdbcDataSource ClientDSN
        {
            get { return m_ClientDatabaseDSN;  }
        }

        public GalraNo.GaldaRel.Data.OdbcDataSource ServerDSN
        {
            get { return m_ServerDatabaseDSN; }
        }

        public iQueueProcessorConfig ClientConfig
        {
            get { return m_ClientConfig; }
        }
        public iQueueProcessorConfig ServerConfig
        {
            get { return m_ServerConfig; }
        }

        /// <summary>
        /// RunTest calls this once, before any message factory.
        /// </summary>
        protected virtual void PrepTest()
        {
            AddToLog("Preparing Test");
        }

        /// <summary>
        /// If this returns null, RunTest logs that none are defined; null entries are skipped, and
        /// RunTest clears the list after its phase.
        /// </summary>
        protected virtual List<iGaldaRelMessage> CreateClientMessages()
        {
            AddToLog("Creating Client To Server Message");
            return new List<iGaldaRelMessage>();
        }

        protected virtual List<iGaldaRelMessage> CreateServerMessages()
        {
            AddToLog("Creating Client To Server Message");
            return new List<iGaldaRelMessage>();
        }
        protected virtual List<QueuedMessage> CreateServerMessagesNTier()
        {
            AddToLog("Creating Client To Server Message");
            return new List<QueuedMessage>();
        }
        protected virtual List<QueuedMessage> CreateClientMessagesNTier()
        {
            AddToLog("Creating Client To Server Message");
            return new List<QueuedMessage>();
        }

        /// <summary>
        /// The client processor pre-processes against the client database, the server processor
        /// then processes, and the client processor post-processes with the server's result.
        /// isPartOfBulk reaches only the client processor; the server processor is always created
        /// with false.
        /// </summary>
        protected virtual void SimulateClientToServerTransfer(iGaldaRelMessage msg, bool isPartOfBulk)
        {
            // The processors are built from the object rebuilt from this XML text, so msg itself
            // is never handed to them.
            string msgXml = SerializationUtility.ToXml(msg);
            // The copy is always read back as GaldaRelExportMessage, so a client message of any
            // other type fails the cast or deserialization here.
            iGaldaRelMessage newMessage = (GaldaRelExportMessage)SerializationUtility.FromXml(ref msgXml, typeof(GaldaRelExportMessage));

            iMessageProcessor clientProcessor = null;
            iMessageProcessor serverProcessor = null;

            // The server processor is created inside this try so the client processor is still
            // disposed if that creation throws; the nested finally disposes the server processor
            // first.
            m_MessageProcessor = clientProcessor = m_MessageHandler.CreateObject(ref m_ClientConfig, ref newMessage, isPartOfBulk);
            try
            {
                m_ServerMessageProcessor = serverProcessor = m_MessageHandler.CreateObject(ref m_ServerConfig, ref newMessage, false);
                try
                {
                    AddToLog("Processing Test Message : " + newMessage.Id);
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ClientDatabaseDSN))
                    using (ClientDatabaseConnection sdb = new ClientDatabaseConnection(m_ServerDatabaseDSN))
                    {
                        m_MessageProcessor.PreProcessClientMessage(cdb);
                        // When the client processor sets YieldToNextMessage during pre-processing,
                        // server processing and client post-processing are both skipped; the
                        // connections are still disposed when the using blocks exit.
                        if (m_MessageProcessor.YieldToNextMessage == false)
                        {
                            bool wasTransSuccessFull = m_ServerMessageProcessor.ProcessMessageServer();
                            AddToLog("Information Message : " + m_MessageProcessor.InformationMessage);
                            // Both logged values are read from the client processor.
                            AddToLog("Result Message : " + m_MessageProcessor.LastErrorMsg);

                            // An empty string goes in as success_msg; the server's boolean is the
                            // only result carried back.
                            m_MessageProcessor.PostProcessClientMessage(cdb, wasTransSuccessFull, string.Empty);
                        }
                    }
                }
                finally
                {
                    // The cast needs every processor the handler returns to implement IDisposable;
                    // one that does not makes this throw InvalidCastException.
                    if (serverProcessor != null)
                        ((IDisposable)serverProcessor).Dispose();
                }
            }
            finally
            {
                if (clientProcessor != null)
                    ((IDisposable)clientProcessor).Dispose();
            }
        }

        /// <summary>
        /// Same sequence as the iGaldaRelMessage overload, but the message is read back as
        /// QueuedMessage, so the QueuedMessage overload of CreateObject builds the processors.
        /// </summary>
        protected virtual void SimulateClientToServerTransfer(QueuedMessage msg, bool isPartOfBulk)
        {
            string msgXml = SerializationUtility.ToXml(msg);
            QueuedMessage newMessage = (QueuedMessage)SerializationUtility.FromXml(ref msgXml, typeof(QueuedMessage));

            iMessageProcessor clientProcessor = null;
            iMessageProcessor serverProcessor = null;

            m_MessageProcessor = clientProcessor = m_MessageHandler.CreateObject(ref m_ClientConfig, ref newMessage, isPartOfBulk);
            try
            {
                m_ServerMessageProcessor = serverProcessor = m_MessageHandler.CreateObject(ref m_ServerConfig, ref newMessage, false);
                try
                {
                    AddToLog("Processing Test Message : " + newMessage.Id);
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ClientDatabaseDSN))
                    using (ClientDatabaseConnection sdb = new ClientDatabaseConnection(m_ServerDatabaseDSN))
                    {
                        m_MessageProcessor.PreProcessClientMessage(cdb);
                        if (m_MessageProcessor.YieldToNextMessage == false)
                        {
                            bool wasTransSuccessFull = m_ServerMessageProcessor.ProcessMessageServer();
                            AddToLog("Information Message : " + m_MessageProcessor.InformationMessage);
                            AddToLog("Result Message : " + m_MessageProcessor.LastErrorMsg);

                            m_MessageProcessor.PostProcessClientMessage(cdb, wasTransSuccessFull, string.Empty);
                        }
                    }
                }
                finally
                {
                    if (serverProcessor != null)
                        ((IDisposable)serverProcessor).Dispose();
                }
            }
            finally
            {
                if (clientProcessor != null)
                    ((IDisposable)clientProcessor).Dispose();
            }
        }

        /// <summary>
        /// Here the roles reverse: the server processor pre-processes, the client processor
        /// processes, and the server processor post-processes with that result. Both processors are
        /// created with isPartOfBulk false.
        /// </summary>
        protected virtual void SimulateServerToClientTransfer(iGaldaRelMessage msg)
        {
            string msgXml = SerializationUtility.ToXml(msg);
            iGaldaRelMessage newMessage = null;
            // The type is chosen by a plain substring test on the whole XML. Any text containing
            // GaldaRelExportMessage, even inside a field value, is read back as an export message,
            // and everything else as an import message.
            if (msgXml.Contains("GaldaRelExportMessage") == true)
            {
                newMessage = (GaldaRelExportMessage)SerializationUtility.FromXml(ref msgXml, typeof(GaldaRelExportMessage));
            }
            else
            {
                newMessage = (GaldaRelImportMessage)SerializationUtility.FromXml(ref msgXml, typeof(GaldaRelImportMessage));
            }

            iMessageProcessor clientProcessor = null;
            iMessageProcessor serverProcessor = null;

            m_MessageProcessor = clientProcessor = m_MessageHandler.CreateObject(ref m_ClientConfig, ref newMessage, false);
            try
            {
                m_ServerMessageProcessor = serverProcessor = m_MessageHandler.CreateObject(ref m_ServerConfig, ref newMessage, false);
                try
                {
                    AddToLog("Processing Test Message : " + newMessage.Id);
                    // In this direction the connection named cdb is opened on the server DSN and
                    // sdb on the client DSN; cdb is the one handed to the server processor.
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ServerDatabaseDSN))
                    using (ClientDatabaseConnection sdb = new ClientDatabaseConnection(m_ClientDatabaseDSN))
                    {
                        m_ServerMessageProcessor.PreProcessServerMessage(cdb);
                        // There is no YieldToNextMessage check in this direction, so client
                        // processing always follows server pre-processing.
                        bool wasTransSuccessFull = m_MessageProcessor.ProcessMessageClient();
                        AddToLog("Information Message : " + m_MessageProcessor.InformationMessage);
                        AddToLog("Result Message : " + m_MessageProcessor.LastErrorMsg);

                        m_ServerMessageProcessor.PostProcessServerMessage(cdb, wasTransSuccessFull, string.Empty);
                    }
                }
                finally
                {
                    if (serverProcessor != null)
                        ((IDisposable)serverProcessor).Dispose();
                }
            }
            finally
            {
                if (clientProcessor != null)
                    ((IDisposable)clientProcessor).Dispose();
            }
        }

        /// <summary>
        /// QueuedMessage counterpart of the server-to-client path, with the same processor order
        /// and swapped connections.
        /// </summary>
        protected virtual void SimulateServerToClientTransfer(QueuedMessage msg)
        {
            string msgXml = SerializationUtility.ToXml(msg);
            QueuedMessage newMessage = null;
            newMessage = (QueuedMessage)SerializationUtility.FromXml(ref msgXml, typeof(QueuedMessage));

            iMessageProcessor clientProcessor = null;
            iMessageProcessor serverProcessor = null;

            m_MessageProcessor = clientProcessor = m_MessageHandler.CreateObject(ref m_ClientConfig, ref newMessage, false);
            try
            {
                m_ServerMessageProcessor = serverProcessor = m_MessageHandler.CreateObject(ref m_ServerConfig, ref newMessage, false);
                try
                {
                    AddToLog("Processing Test Message : " + newMessage.Id);
                    using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(m_ServerDatabaseDSN))
                    using (ClientDatabaseConnection sdb = new ClientDatabaseConnection(m_ClientDatabaseDSN))
                    {
                        m_ServerMessageProcessor.PreProcessServerMessage(cdb);
                        bool wasTransSuccessFull = m_MessageProcessor.ProcessMessageClient();
                        AddToLog("Information Message : " + m_MessageProcessor.InformationMessage);
                        AddToLog("Result Message : " + m_MessageProcessor.LastErrorMsg);

                        m_ServerMessageProcessor.PostProcessServerMessage(cdb, wasTransSuccessFull, string.Empty);
                    }
                }
                finally
                {
                    if (serverProcessor != null)
                        ((IDisposable)serverProcessor).Dispose();
                }
            }
            finally
            {
                if (clientProcessor != null)
                    ((IDisposable)clientProcessor).Dispose();
            }
        }

        /// <summary>
        /// The phases run in a fixed order: client-to-server and then server-to-client for the
        /// iGaldaRelMessage lists, then the same pair for the QueuedMessage lists. Nothing here
        /// catches exceptions, so a transfer that throws ends the run and skips the later phases
        /// and CleanUp.
        /// </summary>
        public virtual void RunTest()
        {
            AddToLog("Starting Automated Test");
            PrepTest();

            AddToLog("Simulating Client to Server Messsages");
            List<iGaldaRelMessage> msgList = CreateClientMessages();
            // A null list logs a warning, while an empty list runs nothing and logs nothing.
            if (msgList != null)
            {
                foreach (iGaldaRelMessage msg in msgList)
                {
                    if (msg != null)
                        SimulateClientToServerTransfer(msg, false);
                }
            }
            else
            {
                AddToLog("No Client to Server Test Messsages Defined!");
            }
            // Clear empties the very list object the factory returned, so a factory that keeps and
            // returns the same list will find it empty on the next run.
            if (msgList != null)
                msgList.Clear();
            msgList = null;

            AddToLog("Simulating Server to Client Messsages");
            msgList = CreateServerMessages();
            if (msgList != null)
            {
                foreach (iGaldaRelMessage msg in msgList)
                {
                    if (msg != null)
                        SimulateServerToClientTransfer(msg);
                }
            }
            else
            {
                AddToLog("No Server to Client Test Messsages Defined!");
            }
            if (msgList != null)
                msgList.Clear();
            msgList = null;

            AddToLog("Simulating Client to Server Messsages");
            List<QueuedMessage> nTierMsgList = CreateClientMessagesNTier();
            if (nTierMsgList != null)
            {
                foreach (QueuedMessage msg in nTierMsgList)
                {
                    if (msg != null)
                        SimulateClientToServerTransfer(msg, false);
                }
            }
            else
            {
                AddToLog("No Client to Server Test Messsages Defined!");
            }
            if (nTierMsgList != null)
                nTierMsgList.Clear();
            nTierMsgList = null;

            AddToLog("Simulating Server to Client Messsages");
            nTierMsgList = CreateServerMessagesNTier();
            if (nTierMsgList != null)
            {
                foreach (QueuedMessage msg in nTierMsgList)
                {
                    if (msg != null)
                        SimulateServerToClientTransfer(msg);
                }
            }
            else
            {
                AddToLog("No Server to Client Test Messsages Defined!");
            }
            if (nTierMsgList != null)
                nTierMsgList.Clear();
            nTierMsgList = null;


            CleanUp();
            AddToLog("Finishing Automated Test");
        }

        protected virtual void CleanUp()
        {
            AddToLog("Cleaning up automated test");
        }

        protected void AddToLog(string msg)
        {
            // Handlers run synchronously on the calling thread, so a slow or throwing handler
            // delays or aborts the test step that logged.
            if (OnEvent != null)
                OnEvent(msg);
        }

        /// <summary>
        /// Builds a new connection from ClientDSN and the client config's log target, so it needs
        /// both to be non-null; the caller owns disposing the returned connection.
        /// </summary>
        protected GalraNo.NextMD.Data.ClientDatabaseConnection GetClientDBConnection()
        {
            return new ClientDatabaseConnection(ClientDSN, (ClientDSN).IsPortalServerDB, m_ClientConfig.LogTargetName);
        }

        /// <summary>
        /// Server counterpart, using ServerDSN and the server config's log target.
        /// </summary>
        protected GalraNo.NextMD.Data.ClientDatabaseConnection GetServerDBConnection()
        {
            return new ClientDatabaseConnection(ServerDSN, (ServerDSN).IsPortalServerDB, m_ServerConfig.LogTargetName);
        }


    }

}
