/*
 * Installs a single MyInstanceProvider on every endpoint of the service host, so WCF builds each
 * AppointmentManagerService from the session and providers given here. The provider is created in
 * the constructor from the same three values as the public fields. After that, the two hold
 * separate references, so reassigning the fields does not reach the provider. The binding and
 * validation hooks do nothing.
 */
using System.ServiceModel;
using System.ServiceModel.Description;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;

using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Managers;
using GalraNo.NextMD.Data;
using System.Collections.ObjectModel;

using GalraNo.NextMD.FootHold.Contracts; 

namespace GalraNo.Research.Foothold.Managers
{
    public class MyServiceBehavior : IServiceBehavior
    {
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;

        /// <summary>
        /// Keeps the references it received at construction; later changes to the public fields do
        /// not reach it.
        /// </summary>
        private MyInstanceProvider myProvider;

        public MyServiceBehavior()
        {
            Session = null;
            SessionState = null;
            ConfigProvider = null;
            // Yields a provider with null dependencies, so each service instance it creates gets a
            // null session.
            myProvider = new MyInstanceProvider();
        }

        public MyServiceBehavior(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
        {
            Session = session;
            SessionState = sessionState;
            ConfigProvider = configProvide;
            myProvider = new MyInstanceProvider(session, sessionState, configProvide);
        }

        /// <summary>
        /// No binding parameters are added here, and Validate below does no checks.
        /// </summary>
        public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, System.ServiceModel.Channels.BindingParameterCollection bindingParameters)
        {

        }

        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {

            // WCF calls this while the host opens; it sets the one shared myProvider as the
            // instance provider on every endpoint of every channel dispatcher.
            foreach (ChannelDispatcher dispatcher in serviceHostBase.ChannelDispatchers)
            {
                foreach (EndpointDispatcher endpointDispatcher in dispatcher.Endpoints)
                {
                    endpointDispatcher.DispatchRuntime.InstanceProvider = myProvider;
                }                
            }
        }

        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {

        }

    
    }
}
