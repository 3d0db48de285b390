/*
 * Receives callbacks from the monitor server over .NET Remoting and passes each one to the
 * MonitorClientWrapper given at construction, with trace logging before and after each call.
 * Deriving from MarshalByRefObject lets the server call this instance by reference instead of
 * getting a copy. ServerClosing chooses between the user-closed path and the unexpected-close
 * path, while AgentUpdate and ConfigUpdate pass their payloads straight through.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.EmailNotification;
using GalraNo.Interfaces.Common.Remoting;

namespace RosettaInterfaceMonitor
{
    public class MonitorClientCommunication : MarshalByRefObject, IMonitorClientCommunication
    {
        private MonitorClientWrapper clientWrapper;

        public MonitorClientCommunication( MonitorClientWrapper wrapper )
        {
            clientWrapper = wrapper;
        }
        #region IMonitorClientCommunication Members

        [System.Security.Permissions.SecurityPermissionAttribute(System.Security.Permissions.SecurityAction.LinkDemand,
            Flags = System.Security.Permissions.SecurityPermissionFlag.Infrastructure)]
        public override object InitializeLifetimeService()
        {
            // A null lifetime service gives the remoted object no lease, so the server can keep
            // calling it however long the link stays quiet.
            return null;
        }

        public void ServerClosing( bool initiatedByUser )
        {
            Logger.Trace("MonitorClientCommunication.ServerClosing(" + initiatedByUser + ") Called.");
            // Each branch calls a wrapper method that disconnects first and then sends its own
            // kind of service-stopped alert.
            if ( initiatedByUser )
            {
                clientWrapper.ServerClosedByUser();
            }
            else
            {
                clientWrapper.ServerClosedUnexpectedly();
            }
            Logger.Trace("MonitorClientCommunication.ServerClosing(" + initiatedByUser + ") Exited.");
        }

        public void AgentUpdate( AgentSummary agentStatus )
        {
            Logger.Trace("MonitorClientCommunication.AgentUpdate(" + agentStatus.Name + ", " + agentStatus.IsRunning + " Called.");
            clientWrapper.UpdateFromServer( agentStatus );
            Logger.Trace("MonitorClientCommunication.AgentUpdate(" + agentStatus.Name + ", " + agentStatus.IsRunning + " Exited.");
        }

        public void ConfigUpdate( AlertSystemConfiguration config )
        {
            Logger.Trace("MonitorClientCommunication.ConfigUpdate Called.");
            clientWrapper.UpdateConfig(config);
            Logger.Trace("MonitorClientCommunication.ConfigUpdate Exited.");
        }

        #endregion

    }
}
