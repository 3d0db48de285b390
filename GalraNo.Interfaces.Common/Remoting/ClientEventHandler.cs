using System;
using System.Security.Permissions;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.Common.Remoting.Client
{
    /// <summary>
    /// The callback object a client registers with a service. It lives in the client and is called
    /// by the service through remoting; it hands each call to the client's service wrapper.
    /// </summary>
    public class ClientEventHandler : MarshalByRefObject, IClientEventHandler
    {
        public ClientEventHandler(IServiceWrapper theServiceWrapper, ICoreLogger logger)
        {
            if (theServiceWrapper == null)
            {
                throw new ArgumentNullException("theServiceWrapper");
            }
            ServiceWrapper = theServiceWrapper;
            Logger = logger;
        }

        protected IServiceWrapper ServiceWrapper { get; private set; }

        protected ICoreLogger Logger { get; private set; }

        public virtual void UpdateAgentSummary(object update)
        {
            Trace("UpdateAgentSummary");
            ServiceWrapper.UpdateAgentSummary(update);
        }

        public virtual void ServiceClosing(bool initiatedByUser)
        {
            Trace("ServiceClosing(" + initiatedByUser + ")");
            ServiceWrapper.SetServiceAsStopped(initiatedByUser);
        }

        private void Trace(string call)
        {
            if (Logger != null)
            {
                Logger.Trace("Client event from the service: " + call);
            }
        }

        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.Infrastructure)]
        public override object InitializeLifetimeService()
        {
            // Lives as long as the connection.
            return null;
        }
    }
}
