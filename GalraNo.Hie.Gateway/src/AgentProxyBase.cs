using System;
using System.Data.SqlClient;
using GalraNo.Data;
using GalraNo.Hie.Configuration.Managers;
using GalraNo.Hie.Configuration.Settings;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.TransportLayer;
using GalraNo.Interfaces.TransportLayer.MessageHelpers;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;

namespace GalraNo.Hie.Gateway
{
    /// <summary>
    /// Abstract class to hide the implemenation details
    /// concerning the construction of an agent such as
    /// SendFileAdt or QueryFiles
    /// </summary>
    /// <remarks>
    /// These objects are internal
    /// </remarks>
    internal abstract class AgentProxyBase : ITransportForDocumentRegistration
    {
        /// <summary>
        /// Occurs when [on connect].
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnConnect;

        /// <summary>
        /// Occurs when [on disconnect].
        /// </summary>
        public event EventHandler<ConnectEventArgs> OnDisconnect;

        /// <summary>
        /// Occurs when [on receive].
        /// </summary>
        public virtual event EventHandler<ProviderEventArgs> OnReceive;

        /// <summary>
        /// Send only stores the registration object here; nothing in this class sends it onward.
        /// </summary>
        public HieOnDemandDocumentRegistrationBo HieOnDemandDocumentRegistration { get; private set; }

        public void Send(HieOnDemandDocumentRegistrationBo hieOnDemandDocumentRegistrationBo)
        {
            HieOnDemandDocumentRegistration = hieOnDemandDocumentRegistrationBo;
        }

        /// <summary>
        /// A "shim" between the TransportProvider's OnConnect and "our" OnConnect
        /// This prevents callers from taking a dependency on the types in TransportLayer
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="GalraNo.Interfaces.TransportLayer.ConnectEventArgs" /> instance containing the event data.</param>
        protected virtual void transportProvider_OnConnect(object sender, GalraNo.Interfaces.TransportLayer.ConnectEventArgs e)
        {
            // A null check on the event field means an unsubscribed event is skipped instead of
            // throwing.
            if (OnConnect != null)
            {
                OnConnect(sender, e);
            }
        }

        /// <summary>
        /// A "shim" between the TransportProvider's OnDisconnect and "our" OnDisconnect
        /// This prevents callers from taking a dependency on the types in TransportLayer
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="GalraNo.Interfaces.TransportLayer.ConnectEventArgs" /> instance containing the event data.</param>
        protected virtual void transportProvider_OnDisconnect(object sender, GalraNo.Interfaces.TransportLayer.ConnectEventArgs e)
        {
            if (OnDisconnect != null)
            {
                OnDisconnect(sender, e);
            }
        }

        /// <summary>
        /// A "shim" between the TransportProvider's OnReceive and "our" OnReceive
        /// This prevents callers from taking a dependency on the types in TransportLayer
        /// </summary>
        /// <param name="sender">The sender.</param>
        /// <param name="e">The <see cref="GalraNo.Interfaces.TransportLayer.ProviderEventArgs" /> instance containing the event data.</param>
        protected virtual void transportProvider_OnReceive(object sender, GalraNo.Interfaces.TransportLayer.ProviderEventArgs e)
        {
            if (OnReceive != null)
            {
                OnReceive(sender, e);
            }
        }

        /// <summary>
        /// Null until Init has run.
        /// </summary>
        internal AgentInfo AgentInfo
        {
            get { return agentInfo; }
        }

        /// <summary>
        /// Default ctor
        /// </summary>
        protected AgentProxyBase()
        {
        }

        /// <summary>
        /// Stores the settings that Init and the derived CreateAgent read; nothing connects to the
        /// database until Init is called.
        /// </summary>
        internal AgentProxyBase(string connectionString,
                                Guid personID,
                                string parameters)
        {
            this.connectionString = connectionString;
            this.personID = personID;
            this.parameters = parameters;
        }

        public string Message { get { return message; } }

        /// <summary>
        /// Initializes the specified agent.
        /// Constructs and starts the BLL
        /// </summary>
        /// <param name="agentName">Name of the agent.</param>
        /// 
        /// <exception cref="System.Exception"></exception>
        protected void Init(string agentName)
        {
            // The agent type comes from intrf_interface_ids by interface name, so the agent must
            // be registered in that database first.
            string agentType = GetAgentType(connectionString, agentName);

            if (string.IsNullOrEmpty(agentType))
            {
                // The connection string is parsed only to name the server and catalog in the error
                // message.
                SqlConnectionStringBuilder builder =
                    new SqlConnectionStringBuilder(connectionString);

                throw new Exception(
                    String.Format(
                        "Agent type not found for agent '{0}' in the database '{1}.{2}'",
                        agentName,
                        builder.DataSource,
                        builder.InitialCatalog));
            }


            //  use the name of the agent to construct the IAgent
            //  pass the agent type, so we do not need to read it
            DatabaseInfo database = new DatabaseInfo(connectionString);
            AgentInformation agentInformation = new AgentInformation(
                                                    agentName, 
                                                    agentType,
                                                    "DotNetImportAgent", 
                                                    "ItemPool.dll",
                                                    database);
            
            // The agent is created with a false first argument and the information already built,
            // so its type is not read again from the database.
            GalraNo.Interfaces.RosettaMgr.Agent agent =
                new GalraNo.Interfaces.RosettaMgr.Agent(false, agentInformation);
            
            // The type name read from the table is resolved into the full agent type, which
            // supplies the direction, DTL format and processing type parsed below.
            agent.AgentType = GalraNo.Interfaces.RosettaMgr.AgentManager.GetAgentType(agent.Information.AgentType);

            //  setup each agent (specific stuff in each type of agent, 
            //  so we need to keep a list of them)
            agentInfo = new AgentInfo(
                agentName,
                agent.Information.AgentType,
                agent.Options,
                agent.Information.Database.ConnectionString,
                GetLogger(),
                agent.AgentType.Direction.EnumParse<AgentBehaviorInfo.DirectionEnum>(),
                agent.AgentType.DtlFormat.EnumParse<AgentBehaviorInfo.DTLFormatEnum>(),
                agent.AgentType.ProcessingType.EnumParse<AgentBehaviorInfo.ProcessingTypeEnum>());

            // IMPORTANT: QueryDocument has longer timeout because the stored procedure takes longer because of activity logging.
            agentInfo.Options["Database_Query_Timeout"] = new NGValue("60");
            // The on-demand registration option is switched to Yes only when the agent options
            // already define it; a missing option is not added.
            if (((AgentOptions)agentInfo.Options).OptionExist("OnDemand_Activate_Doc_Registration"))
            {
                agentInfo.Options["OnDemand_Activate_Doc_Registration"] = new NGValue("Yes");
            }
            // CreateAgent must assign bl before this returns, because bl.Start is called right
            // after with no null check.
            CreateAgent();
            //  start the busines logic
            bl.Start();
        }

        /// <summary>
        /// Virtual so a derived proxy can supply a different log writer; the writer is disposed
        /// along with agentInfo.
        /// </summary>
        protected virtual XMLLogWriter GetLogger()
        {
            return HIELogger.XmlInstance;
        }

        /// <summary>
        /// Creates the agent.
        /// </summary>
        protected abstract void CreateAgent();

        /// <summary>
        /// Gets the type of the agent.
        /// </summary>
        /// <param name="connectionString">The connection string.</param>
        /// <param name="agentName">Name of the agent.</param>
        /// <returns></returns>
        /// 
        /// <exception cref="GalraNo.Core.NGException"></exception>
        /// <exception cref="GalraNo.Data.DataException"></exception>
        private static string GetAgentType(string connectionString, string agentName)
        {
            string result;

            using (DatabaseClient client = new DatabaseClient(
                InstanceMgr.ProcessInstance,
                DatabaseDriver.SqlServer,
                connectionString))
            {
                // The cast assumes ExecuteSmartValue returns an NGValue. If no row matches, the
                // result string is expected to be empty, which Init reports as an unknown agent.
                NGValue value = (NGValue)client.ExecuteSmartValue(
                    @"SELECT agent_type FROM intrf_interface_ids WHERE interface_name = @interfaceName",
                    new SmartParam("@interfaceName", agentName));

                result = value.GetString();
            }

            return result;
        }


        /// <summary>
        /// Gets a value indicating whether this instance supports ack.
        /// </summary>
        /// <value>
        /// 	<c>true</c> if this instance supports ack; otherwise, <c>false</c>.
        /// </value>
        public virtual bool SupportsAck
        {
            // Always true here; derived proxies may override it.
            get { return true; }
        }

        #region ITransportProvider Methods

        /// <summary>
        /// Commits the delivery of a message
        /// </summary>
        public void Commit()
        {
        }

        /// <summary>
        /// Pulls the next message from the transport
        /// </summary>
        /// <returns>
        /// 	null, if no message is avaiable
        /// </returns>
        public string Receive()
        {
            // Always returns null, so this transport never has an inbound message to pull.
            return null;
        }

        /// <summary>
        /// Sends the message through the transport
        /// </summary>
        /// <param name="message">The instance of the message.</param>
        public void Send(string message)
        {
            // Keeps only the last message sent; each call replaces the previous one, which can
            // then be read through Message.
            this.message = message;
        }

        /// <summary>
        /// Starts the transport provider for receive operation
        /// </summary>
        public void Start()
        {
        }

        /// <summary>
        /// Stops the transport provider for receive operation
        /// </summary>
        public void Stop()
        {
        }
        #endregion

        /// <summary>
        /// The business logic is stopped before agentInfo is released, so it is not running while
        /// its log writer is disposed.
        /// </summary>
        public virtual void Dispose()
        {
            if (bl != null)
            {
                bl.Stop();
            }

            if (agentInfo != null)
            {
                // The log writer is disposed explicitly before agentInfo. With the default
                // GetLogger this is the shared HIELogger instance.
                ((IDisposable)agentInfo.LogWriter).Dispose();
                agentInfo.Dispose();
            }
        }

        protected IBusinessLogicLayer bl;
        protected string connectionString;
        protected Guid personID;
        protected string parameters;
        protected AgentInfo agentInfo;
        protected string message;

    }
}
