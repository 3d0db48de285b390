using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Service;

namespace GalraNo.Interfaces.Common.Remoting.Client
{
    /// <summary>
    /// The client side's callback object, registered with a service: the service pushes agent
    /// updates (an AgentSummary, FTPMetrics...) and tells it when it closes.
    /// </summary>
    public interface IClientEventHandler
    {
        void UpdateAgentSummary(object update);
        void ServiceClosing(bool initiatedByUser);
    }

    /// <summary>The client-side keeper of one service connection, fed by its IClientEventHandler.</summary>
    public interface IServiceWrapper
    {
        void UpdateAgentSummary(object update);
        void SetServiceAsStopped(bool initiatedByUser);
    }

    /// <summary>Makes the callback object for a wrapper.</summary>
    public interface IClientEventHandlerFactory
    {
        IClientEventHandler CreateClient(IServiceWrapper serviceWrapper);
    }

    /// <summary>The monitor's callback object: agent updates plus alert configuration changes.</summary>
    public interface IMonitorClientEventHandler : IClientEventHandler
    {
        void ConfigUpdate(AlertSystemConfiguration config);
    }
}

namespace GalraNo.Interfaces.Common.Remoting.Service
{
    /// <summary>What every service publishes: a client registers its callback object, and leaves.</summary>
    public interface IServerCommunication
    {
        void Register(IClientEventHandler clientEventHandler);
        void UnRegister();
    }

    /// <summary>Result of connecting to a service.</summary>
    public class ServiceConnectorResult
    {
        public ServiceConnectorResult(bool connected, IClientEventHandler clientEventHandler, object serverProxy)
        {
            Connected = connected;
            ClientEventHandler = clientEventHandler;
            ServerProxy = serverProxy;
        }

        public bool Connected { get; private set; }
        public IClientEventHandler ClientEventHandler { get; private set; }
        public object ServerProxy { get; private set; }
    }

    /// <summary>Connects a wrapper to its service and disconnects it again.</summary>
    public interface IServiceConnector
    {
        ServiceConnectorResult Initialize(IServiceWrapper serviceWrapper);
        void Disconnect();
    }
}

namespace GalraNo.Interfaces.Common.Remoting
{
    /// <summary>What the main service publishes to the monitor.</summary>
    public interface IMonitorServerCommunication : IServerCommunication
    {
        AlertSystemConfiguration GetConfiguration();
        List<AgentSummary> GetAgentSummaries();
        void Ping();
    }
}

namespace GalraNo.Interfaces.Common.Remoting
{
    /// <summary>The older monitor's callback object (before IMonitorClientEventHandler).</summary>
    public interface IMonitorClientCommunication
    {
        void ServerClosing(bool initiatedByUser);
        void AgentUpdate(AgentSummary agentStatus);
        void ConfigUpdate(AlertSystemConfiguration config);
    }
}
