/*
 * Installs one shared EnrollmentInstanceProvider on every endpoint of the service host, so WCF
 * gets its EnrollmentManagerService instances from it. Those instances use the session, session
 * provider and configuration provider given to this behavior's constructor. The provider is built
 * in the constructor and keeps the references it received then, so assigning this behavior's
 * public fields later does not reach it.
 */
using System.Collections.ObjectModel;
using GalraNo.GaldaRel.Contracts;
using System.ServiceModel.Description;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;


namespace GalraNo.GaldaRel.FootHold.Managers
{
    #region EnrollmentServiceBehavior

    public class EnrollmentServiceBehavior : IServiceBehavior
    {
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;
        EnrollmentInstanceProvider instanceProvider;
        
        #region Constructors
		/// <summary>
		/// Leaves all collaborators null, so the services the provider creates receive null for
		/// each.
		/// </summary>
		public EnrollmentServiceBehavior()
		{
		    Session = null;
		    SessionState = null;
		    ConfigProvider = null;
		    instanceProvider = new EnrollmentInstanceProvider();
		}

		public EnrollmentServiceBehavior(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvider)
		{
		    Session = session;
		    SessionState = sessionState;
		    ConfigProvider = configProvider;
		    instanceProvider = new EnrollmentInstanceProvider(session, sessionState, configProvider);
		}
        #endregion

        #region IServiceBehavior Members

		/// <summary>
		/// Adds no binding parameters; Validate likewise checks nothing, leaving
		/// ApplyDispatchBehavior as the only member with an effect.
		/// </summary>
		public void AddBindingParameters(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase, Collection<ServiceEndpoint> endpoints, BindingParameterCollection bindingParameters)
        {
            
        }

        /// <summary>
        /// Called while the host opens; every endpoint dispatcher of every channel dispatcher gets
        /// the same provider object, replacing the instance provider it had.
        /// </summary>
        public void ApplyDispatchBehavior(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
            foreach (ChannelDispatcher dispatcher in serviceHostBase.ChannelDispatchers)
            {
                foreach (EndpointDispatcher endPointDispather in dispatcher.Endpoints)
                {
                    endPointDispather.DispatchRuntime.InstanceProvider = instanceProvider;
                }
            }
        }

        public void Validate(ServiceDescription serviceDescription, ServiceHostBase serviceHostBase)
        {
        }

        #endregion
    }

    #endregion EnrollmentServiceBehavior
}
