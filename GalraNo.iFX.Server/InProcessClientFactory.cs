using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Runtime.Remoting;
using System.Runtime.Remoting.Messaging;
using System.Runtime.Remoting.Proxies;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using GalraNo.iFX.Contract;
using StructureMap;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>
    /// Client factory for services run in this process: the first channel to a service class opens a WCF host of
    /// that class in this process (net.tcp on this machine, one free port each), whose instances the container
    /// builds; each channel is then a WCF client channel to it (so message headers travel as on any call), handed
    /// out behind a proxy that also takes the contract's IService.Dispose.
    /// </summary>
    public sealed class InProcessClientFactory : IClientFactory
    {
        private readonly IContainer m_Container;
        private readonly object m_Lock = new object();
        private readonly Dictionary<Type, ServiceHost> m_Hosts = new Dictionary<Type, ServiceHost>();

        public InProcessClientFactory(IContainer container)
        {
            if (container == null)
                throw new ArgumentNullException("container");
            m_Container = container;
        }

        public object CreateChannel(Type contractType, Type serviceType)
        {
            if (contractType == null)
                throw new ArgumentNullException("contractType");
            if (serviceType == null)
                throw new ArgumentNullException("serviceType");

            EndpointAddress address;
            lock (m_Lock)
            {
                address = GetHost(serviceType).Description.Endpoints.First(e => e.Contract.ContractType == contractType).Address;
            }
            var factory = (ChannelFactory)Activator.CreateInstance(typeof(ChannelFactory<>).MakeGenericType(contractType), CreateBinding(), address);
            object channel = factory.GetType().GetMethod("CreateChannel", Type.EmptyTypes).Invoke(factory, null);
            return new ClientChannelProxy(contractType, factory, channel).GetTransparentProxy();
        }

        private ServiceHost GetHost(Type serviceType)
        {
            ServiceHost host;
            if (!m_Hosts.TryGetValue(serviceType, out host))
            {
                host = new ServiceHost(serviceType, new Uri("net.tcp://localhost:" + FreePort() + "/" + serviceType.FullName + "/"));
                foreach (Type contract in serviceType.GetInterfaces().Where(i => i.GetCustomAttributes(typeof(ServiceContractAttribute), false).Length > 0))
                    host.AddServiceEndpoint(contract, CreateBinding(), contract.FullName);
                host.Description.Behaviors.Add(new ContainerInstanceBehavior(m_Container, serviceType));
                host.Open();
                m_Hosts.Add(serviceType, host);
            }
            return host;
        }

        private static Binding CreateBinding()
        {
            return new NetTcpBinding(SecurityMode.None);
        }

        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            int port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }

        /// <summary>
        /// The contract's client channel as the caller gets it: every call goes to the WCF channel (which is also
        /// what it casts to: IContextChannel and the like), and IService.Dispose, which is no operation of the
        /// contract, releases the channel and its factory as IDisposable.Dispose does.
        /// </summary>
        private sealed class ClientChannelProxy : RealProxy, IRemotingTypeInfo
        {
            private readonly ChannelFactory m_Factory;
            private readonly object m_Channel;

            public ClientChannelProxy(Type contractType, ChannelFactory factory, object channel)
                : base(contractType)
            {
                m_Factory = factory;
                m_Channel = channel;
                TypeName = contractType.AssemblyQualifiedName;
            }

            public string TypeName { get; set; }

            public bool CanCastTo(Type fromType, object o)
            {
                return fromType.IsInstanceOfType(m_Channel) || fromType.IsAssignableFrom(GetProxiedType());
            }

            public override IMessage Invoke(IMessage msg)
            {
                var call = (IMethodCallMessage)msg;
                var method = (MethodInfo)call.MethodBase;
                try
                {
                    object result = null;
                    if (method.Name == "Dispose" && (method.DeclaringType == typeof(IService) || method.DeclaringType == typeof(IDisposable)))
                        Release();
                    else
                        result = method.Invoke(m_Channel, call.Args);
                    return new ReturnMessage(result, null, 0, call.LogicalCallContext, call);
                }
                catch (TargetInvocationException ex)
                {
                    return new ReturnMessage(ex.InnerException, call);
                }
            }

            private void Release()
            {
                var channel = (ICommunicationObject)m_Channel;
                try
                {
                    if (channel.State != CommunicationState.Closed)
                        channel.Close();
                    if (m_Factory.State != CommunicationState.Closed)
                        m_Factory.Close();
                }
                catch (CommunicationException)
                {
                    channel.Abort();
                    m_Factory.Abort();
                }
                catch (TimeoutException)
                {
                    channel.Abort();
                    m_Factory.Abort();
                }
            }
        }

        /// <summary>Has the host's instances of the service class built by the container.</summary>
        private sealed class ContainerInstanceBehavior : IServiceBehavior, IInstanceProvider
        {
            private readonly IContainer m_Container;
            private readonly Type m_ServiceType;

            public ContainerInstanceBehavior(IContainer container, Type serviceType)
            {
                m_Container = container;
                m_ServiceType = serviceType;
            }

            public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
            {
                foreach (ChannelDispatcher channelDispatcher in serviceHostBase.ChannelDispatchers.OfType<ChannelDispatcher>())
                    foreach (EndpointDispatcher endpointDispatcher in channelDispatcher.Endpoints)
                        endpointDispatcher.DispatchRuntime.InstanceProvider = this;
            }

            public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
            {
            }

            public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
            {
            }

            public object GetInstance(InstanceContext instanceContext)
            {
                return m_Container.GetInstance(m_ServiceType);
            }

            public object GetInstance(InstanceContext instanceContext, Message message)
            {
                return GetInstance(instanceContext);
            }

            public void ReleaseInstance(InstanceContext instanceContext, object instance)
            {
            }
        }
    }
}
