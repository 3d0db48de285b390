/*
 * Supplies WCF with service objects by constructing a new AppointmentManagerService on each
 * request from three stored dependencies, so all instances share the same session and provider
 * objects. Release does nothing.
 */
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;
using GalraNo.NextMD.Contracts;

namespace GalraNo.Research.Foothold.Managers
{
    public class MyInstanceProvider : IInstanceProvider
    {
        /// <summary>
        /// These public fields are read on each GetInstance call, so reassigning them changes the
        /// dependencies of instances created afterwards.
        /// </summary>
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;
        public MyInstanceProvider()
        {
            Session = null;
            SessionState = null;
            ConfigProvider = null;
        }

        public MyInstanceProvider(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
        {
            Session = session;
            SessionState = sessionState;
            ConfigProvider = configProvide;

        }


        public object GetInstance(InstanceContext instanceContext, Message message)
        {
            // The argument order differs from this class's constructor: ConfigProvider goes second
            // and SessionState third.
            return new  AppointmentManagerService(Session, ConfigProvider, SessionState);
        }

        public object GetInstance(InstanceContext instanceContext)
        {
             return new  AppointmentManagerService(Session, ConfigProvider, SessionState);
        }

        /// <summary>
        /// Nothing is released; the shared dependencies stay in use by other instances.
        /// </summary>
        public void ReleaseInstance(InstanceContext instanceContext, object instance)
        {

        }
    }
}
