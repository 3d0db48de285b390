using System;
using GalraNo.GaldaRel.Contracts;

namespace GalraNo.GaldaRel.Managers
{
    /// <summary>
    /// Base of the portal's managers: the session they work for, the session's kept values and the
    /// configuration that names their data source.
    /// </summary>
    public abstract class ManagerBase
    {
        protected ManagerBase()
        { }

        protected ManagerBase(ISession session)
        {
            Session = session;
        }

        protected ManagerBase(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider)
        {
            Session = session;
            ConfigurationProvider = configProvider;
            SessionState = sessionProvider;
        }

        public ISession Session { get; set; }

        public ISessionProvider SessionState { get; set; }

        public IConfigurationProvider ConfigurationProvider { get; set; }

        /// <summary>The base holds nothing to release; managers that hold resources release them in their own Dispose.</summary>
        public void Dispose()
        { }
    }
}
