using System;
using System.ServiceModel;
using System.ServiceModel.Channels;
using System.ServiceModel.Dispatcher;

using GalraNo.Core.Logging;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.Research.Foothold.Contracts;

namespace GalraNo.Research.Foothold.Router
{
    public class MyRoutingServiceInstanceProvider : IInstanceProvider
    {
        #region Attributes
        public ISession Session;
        public ISessionProvider SessionState;
        public IConfigurationProvider ConfigProvider;
        #endregion


        #region Constructors

        public MyRoutingServiceInstanceProvider()
        {
            Session = null;
            SessionState = null;
            ConfigProvider = null;
        }

        public MyRoutingServiceInstanceProvider(ISession session, ISessionProvider sessionState, IConfigurationProvider configProvide)
        {
            Session = session;
            SessionState = sessionState;
            ConfigProvider = configProvide;
        }

        #endregion


        #region IInstanceProvider Members

        public object GetInstance(InstanceContext instanceContext, Message message)
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Returning new instance of routing service");
            return new RoutingService(Session, ConfigProvider, SessionState);
        }

        public object GetInstance(InstanceContext instanceContext)
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Returning new instance of routing service");
            return new RoutingService(Session, ConfigProvider, SessionState);
        }

        #endregion

        public void ReleaseInstance(InstanceContext instanceContext, object instance)
        {
        }
    }
}
