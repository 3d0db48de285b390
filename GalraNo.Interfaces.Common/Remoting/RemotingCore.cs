using System;
using System.Collections;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Channels;
using System.Runtime.Remoting.Channels.Ipc;
using System.Runtime.Remoting.Channels.Tcp;
using System.Runtime.Serialization.Formatters;
using System.ServiceProcess;
using TimeoutException = System.TimeoutException;
using System.Threading;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Service;

namespace GalraNo.Interfaces.Common.Remoting.Core
{
    /// <summary>Registers and unregisters remoting channels of this process.</summary>
    public interface IChannelRegistrar
    {
        void RegisterChannel(IChannel channel);
        void UnregisterChannel(IChannel channel);
    }

    public class ChannelRegistrar : IChannelRegistrar
    {
        public void RegisterChannel(IChannel channel)
        {
            ChannelServices.RegisterChannel(channel, false);
        }

        public void UnregisterChannel(IChannel channel)
        {
            ChannelServices.UnregisterChannel(channel);
        }
    }

    /// <summary>
    /// The client's own channel, over which the service calls its callback object back: an IPC
    /// channel named after the client for ipc:// services, a TCP channel on 127.0.0.1 (any free
    /// port) for tcp:// services.
    /// </summary>
    public interface IClientChannelManager
    {
        void OpenChannel(string clientChannelName, string serviceAddress);
        void CloseChannel();
        bool IsOpen { get; }
    }

    public class ClientChannelManager : IClientChannelManager
    {
        private IChannel channel;

        public ClientChannelManager(IChannelRegistrar channelRegistrar)
        {
            if (channelRegistrar == null)
            {
                throw new ArgumentNullException("channelRegistrar");
            }
            ChannelRegistrar = channelRegistrar;
        }

        private IChannelRegistrar ChannelRegistrar { get; set; }

        public bool IsOpen { get { return channel != null; } }

        public void OpenChannel(string clientChannelName, string serviceAddress)
        {
            if (channel != null)
            {
                return;
            }
            // Callback objects and summaries travel both ways, so full deserialization is allowed.
            BinaryServerFormatterSinkProvider serverProvider = new BinaryServerFormatterSinkProvider();
            serverProvider.TypeFilterLevel = TypeFilterLevel.Full;
            BinaryClientFormatterSinkProvider clientProvider = new BinaryClientFormatterSinkProvider();
            IDictionary properties = new Hashtable();
            properties["name"] = clientChannelName;
            if (serviceAddress != null && serviceAddress.StartsWith("tcp://", StringComparison.OrdinalIgnoreCase))
            {
                properties["port"] = 0;
                properties["bindTo"] = "127.0.0.1";
                properties["machineName"] = "127.0.0.1";
                channel = new TcpChannel(properties, clientProvider, serverProvider);
            }
            else
            {
                properties["portName"] = clientChannelName;
                properties["authorizedGroup"] = "Everyone";
                channel = new IpcChannel(properties, clientProvider, serverProvider);
            }
            ChannelRegistrar.RegisterChannel(channel);
        }

        public void CloseChannel()
        {
            if (channel == null)
            {
                return;
            }
            try
            {
                ChannelRegistrar.UnregisterChannel(channel);
            }
            finally
            {
                channel = null;
            }
        }
    }

    /// <summary>Makes the transparent proxy of a remote object.</summary>
    public interface IProxyProvider
    {
        object GetProxy(Type type, string url);
    }

    public class ProxyProvider : IProxyProvider
    {
        public object GetProxy(Type type, string url)
        {
            return Activator.GetObject(type, url);
        }
    }

    /// <summary>Remembers which remote types were registered at which address.</summary>
    public interface IRegisteredRemoteTypeRepository
    {
        bool IsRegistered(Type type, string url);
        void Add(Type type, string url);
    }

    public class RegisteredRemoteTypeRepository : IRegisteredRemoteTypeRepository
    {
        private readonly HashSet<string> registered = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        public bool IsRegistered(Type type, string url)
        {
            lock (registered) return registered.Contains(type.AssemblyQualifiedName + "|" + url);
        }

        public void Add(Type type, string url)
        {
            lock (registered) registered.Add(type.AssemblyQualifiedName + "|" + url);
        }
    }

    /// <summary>Registers a remote type as a well-known client type of this process.</summary>
    public interface IRemoteTypeRegistrar
    {
        void Register(Type type, string url);
    }

    public class RemoteTypeRegistrar : IRemoteTypeRegistrar
    {
        public void Register(Type type, string url)
        {
            // Interfaces cannot be registered as activated client types; only classes are.
            if (type.IsClass)
            {
                RemotingConfiguration.RegisterWellKnownClientType(type, url);
            }
        }
    }

    /// <summary>Gives the proxy of a service's published object, registering its type once.</summary>
    public interface IServerProxyProvider
    {
        object GetServerProxy(Type serverType, string serviceAddress);
    }

    public class ServerProxyProvider : IServerProxyProvider
    {
        public ServerProxyProvider(IRegisteredRemoteTypeRepository repository, IRemoteTypeRegistrar registrar, IProxyProvider proxyProvider)
        {
            Repository = repository;
            Registrar = registrar;
            ProxyProvider = proxyProvider;
        }

        private IRegisteredRemoteTypeRepository Repository { get; set; }
        private IRemoteTypeRegistrar Registrar { get; set; }
        private IProxyProvider ProxyProvider { get; set; }

        public object GetServerProxy(Type serverType, string serviceAddress)
        {
            if (!Repository.IsRegistered(serverType, serviceAddress))
            {
                Registrar.Register(serverType, serviceAddress);
                Repository.Add(serverType, serviceAddress);
            }
            return ProxyProvider.GetProxy(serverType, serviceAddress);
        }
    }

    /// <summary>Hands the client's callback object to the service.</summary>
    public interface IClientServiceRegistrar
    {
        void Register(IServerCommunication server, IClientEventHandler client);
        void UnRegister(IServerCommunication server);
    }

    public class ClientServiceRegistrar : IClientServiceRegistrar
    {
        public virtual void Register(IServerCommunication server, IClientEventHandler client)
        {
            server.Register(client);
        }

        public virtual void UnRegister(IServerCommunication server)
        {
            server.UnRegister();
        }
    }

    /// <summary>As ClientServiceRegistrar, but gives up (TimeoutException) when the service does not answer in time.</summary>
    public class TimeoutClientServiceRegistrar : ClientServiceRegistrar
    {
        public TimeoutClientServiceRegistrar(int timeoutMilliseconds)
        {
            TimeoutMilliseconds = timeoutMilliseconds;
        }

        public int TimeoutMilliseconds { get; private set; }

        public override void Register(IServerCommunication server, IClientEventHandler client)
        {
            Exception failure = null;
            Thread call = new Thread(() =>
            {
                try { server.Register(client); }
                catch (Exception ex) { failure = ex; }
            });
            call.IsBackground = true;
            call.Start();
            if (!call.Join(TimeoutMilliseconds))
            {
                throw new TimeoutException("The service did not answer the registration within " + TimeoutMilliseconds + " ms.");
            }
            if (failure != null)
            {
                throw failure;
            }
        }
    }

    /// <summary>Asks the service control manager about a Windows service and starts or stops it.</summary>
    public interface IWindowsServiceManager
    {
        bool IsServiceRunning(string serviceName);
        bool StartService(string serviceName);
        bool StopService(string serviceName);
    }

    public class WindowsServiceManager : IWindowsServiceManager
    {
        private static readonly TimeSpan Wait = TimeSpan.FromSeconds(30);

        public bool IsServiceRunning(string serviceName)
        {
            try
            {
                using (ServiceController controller = new ServiceController(serviceName))
                {
                    return controller.Status == ServiceControllerStatus.Running;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }

        public bool StartService(string serviceName)
        {
            return Change(serviceName, true);
        }

        public bool StopService(string serviceName)
        {
            return Change(serviceName, false);
        }

        private static bool Change(string serviceName, bool start)
        {
            try
            {
                using (ServiceController controller = new ServiceController(serviceName))
                {
                    if (start) controller.Start(); else controller.Stop();
                    controller.WaitForStatus(start ? ServiceControllerStatus.Running : ServiceControllerStatus.Stopped, Wait);
                    return true;
                }
            }
            catch (Exception)
            {
                return false;
            }
        }
    }

    /// <summary>
    /// Connects a client-side wrapper to a service: the service must be running; the client's
    /// channel is opened, the proxy of the service's object made and the client's callback object
    /// registered with it. Any failure leaves it disconnected (Connected false).
    /// </summary>
    public class ServiceConnector : IServiceConnector
    {
        private IServerCommunication server;

        public ServiceConnector(string serviceName, string clientChannelName, string serviceAddress, Type serverType,
            IWindowsServiceManager windowsServiceManager, IClientChannelManager clientChannelManager,
            IServerProxyProvider serverProxyProvider, IClientEventHandlerFactory clientEventHandlerFactory,
            IClientServiceRegistrar clientServiceRegistrar, ICoreLogger logger)
        {
            ServiceName = serviceName;
            ClientChannelName = clientChannelName;
            ServiceAddress = serviceAddress;
            ServerType = serverType;
            WindowsServiceManager = windowsServiceManager;
            ClientChannelManager = clientChannelManager;
            ServerProxyProvider = serverProxyProvider;
            ClientEventHandlerFactory = clientEventHandlerFactory;
            ClientServiceRegistrar = clientServiceRegistrar;
            Logger = logger;
        }

        public string ServiceName { get; private set; }
        public string ClientChannelName { get; private set; }
        public string ServiceAddress { get; private set; }
        public Type ServerType { get; private set; }
        private IWindowsServiceManager WindowsServiceManager { get; set; }
        private IClientChannelManager ClientChannelManager { get; set; }
        private IServerProxyProvider ServerProxyProvider { get; set; }
        private IClientEventHandlerFactory ClientEventHandlerFactory { get; set; }
        private IClientServiceRegistrar ClientServiceRegistrar { get; set; }
        private ICoreLogger Logger { get; set; }

        public ServiceConnectorResult Initialize(IServiceWrapper serviceWrapper)
        {
            if (!WindowsServiceManager.IsServiceRunning(ServiceName))
            {
                Log(l => l.Info("ServiceConnector: service " + ServiceName + " is not running."));
                return new ServiceConnectorResult(false, null, null);
            }
            try
            {
                ClientChannelManager.OpenChannel(ClientChannelName, ServiceAddress);
                object proxy = ServerProxyProvider.GetServerProxy(ServerType, ServiceAddress);
                IClientEventHandler client = ClientEventHandlerFactory.CreateClient(serviceWrapper);
                ClientServiceRegistrar.Register((IServerCommunication)proxy, client);
                server = (IServerCommunication)proxy;
                return new ServiceConnectorResult(true, client, proxy);
            }
            catch (Exception ex)
            {
                Log(l => l.Error("ServiceConnector.Initialize(" + ServiceAddress + ") failed: " + ex));
                ClientChannelManager.CloseChannel();
                return new ServiceConnectorResult(false, null, null);
            }
        }

        public void Disconnect()
        {
            IServerCommunication current = server;
            server = null;
            if (current != null)
            {
                try
                {
                    ClientServiceRegistrar.UnRegister(current);
                }
                catch (Exception ex)
                {
                    Log(l => l.Warning("ServiceConnector.Disconnect: " + ex.Message));
                }
            }
            ClientChannelManager.CloseChannel();
        }

        private void Log(Action<ICoreLogger> write)
        {
            if (Logger != null) write(Logger);
        }
    }
}
