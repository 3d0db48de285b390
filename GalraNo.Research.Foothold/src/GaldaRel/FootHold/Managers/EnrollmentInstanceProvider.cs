/*
 * Gives WCF a new EnrollmentManagerService for each instance request, built from the session,
 * configuration provider and session provider held in its public fields. The fields are read on
 * every request, so values assigned after construction reach later instances. ReleaseInstance does
 * nothing with the instance it is given.
 */
using GalraNo.GaldaRel.Contracts;
using System.ServiceModel;
using System.ServiceModel.Dispatcher;
using System.ServiceModel.Channels;
using GalraNo.GaldaRel.FootHold.Managers;

namespace GalraNo.GaldaRel.FootHold.Managers
{
    #region EnrollmentInstanceProvider

    public class EnrollmentInstanceProvider : IInstanceProvider
    {
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;

        #region Constructors

	    /// <summary>
	    /// Leaves all three collaborators null, so every service it creates receives null for each
	    /// until the fields are assigned.
	    /// </summary>
	    public EnrollmentInstanceProvider()
		{
		    Session = null;
		    SessionState = null;
		    ConfigProvider = null;
		}

		public EnrollmentInstanceProvider(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
		{
		    Session = session;
		    SessionState = sessionState;
		    ConfigProvider = configProvide;
		}

        #endregion

        #region IInstanceProvider Members

        public object GetInstance(InstanceContext instanceContext, Message message)
        {
            // The service constructor takes the configuration provider second and the session
            // provider third, the reverse of this class's own constructor order.
            return new EnrollmentManagerService(Session, ConfigProvider, SessionState);
        }

        public object GetInstance(InstanceContext instanceContext)
        {
            return new EnrollmentManagerService(Session, ConfigProvider,SessionState);
        }

        public void ReleaseInstance(InstanceContext instanceContext, object instance)
        {
        }
        
        #endregion
    }

    #endregion EnrollmentInstanceProvider
}
