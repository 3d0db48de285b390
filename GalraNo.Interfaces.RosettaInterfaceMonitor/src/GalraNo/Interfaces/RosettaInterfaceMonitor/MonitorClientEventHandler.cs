/*
 * Receives callbacks for the monitor client and forwards them to the service wrapper.
 * Configuration pushes go to MonitorServiceWrapper.UpdateConfig, and closing notices go to
 * SetServiceAsStopped. Logging comes from the base ClientEventHandler.
 */
namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    using GalraNo.Interfaces.Common.EmailNotification;
    using GalraNo.Interfaces.Common.Remoting.Client;
    using GalraNo.Interfaces.Common.Remoting.Service;
    using GalraNo.Core.Logging;

    public class MonitorClientEventHandler : ClientEventHandler, IMonitorClientEventHandler
    {
        public MonitorClientEventHandler(IServiceWrapper theServiceWrapper, ICoreLogger logger) : base(theServiceWrapper, logger)
        {

        }

        public void ConfigUpdate(AlertSystemConfiguration config)
        {
            // ServiceWrapper is cast to MonitorServiceWrapper, so any other IServiceWrapper
            // implementation throws InvalidCastException here.
            Logger.Trace("MonitorClientCommunication.ConfigUpdate Called.");
            ((MonitorServiceWrapper)ServiceWrapper).UpdateConfig(config);
            Logger.Trace("MonitorClientCommunication.ConfigUpdate Exited.");
        }

        public override void ServiceClosing(bool initiatedByUser)
        {
            Logger.Trace("MonitorClientCommunication.ServerClosing(" + initiatedByUser + ") Called.");
            // No exit trace follows. For MonitorServiceWrapper this call starts the teardown on a
            // separate thread, so it returns quickly.
            ServiceWrapper.SetServiceAsStopped(initiatedByUser);
        }
    }
}
