using System.Collections.ObjectModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Description;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.Research.Foothold.Router
{
    public class MyRoutingServiceBehavior : IServiceBehavior
    {
        #region Attributes
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;

        private MyRoutingServiceInstanceProvider myProvider;
        #endregion


        #region Constructors

        public MyRoutingServiceBehavior()
        {
            Session = null;
            SessionState = null;
            ConfigProvider = null;

            myProvider = new MyRoutingServiceInstanceProvider();
        }

        public MyRoutingServiceBehavior(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
        {
            Session = session;
            SessionState = sessionState;
            ConfigProvider = configProvide;

            myProvider = new MyRoutingServiceInstanceProvider(session, sessionState, configProvide); 
        }

        #endregion


        #region IServiceBehavior Members

        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {            
        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            foreach (ChannelDispatcher channelDispatcher in serviceHostBase.ChannelDispatchers)
            {
                foreach (EndpointDispatcher endpointDispatcher in channelDispatcher.Endpoints)
                {
                    endpointDispatcher.DispatchRuntime.InstanceProvider = myProvider;
                }
            }
        }

        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {            
        }

        #endregion
    }
}
