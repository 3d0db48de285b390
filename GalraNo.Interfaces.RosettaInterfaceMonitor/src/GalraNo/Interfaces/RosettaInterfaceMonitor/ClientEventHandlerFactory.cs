/*
 * Builds the client event handlers for the remoting connection. Each call wraps the given service
 * wrapper in a new MonitorClientEventHandler that shares the logger passed in at construction.
 */
namespace GalraNo.Interfaces.RosettaInterfaceMonitor
{
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common.Remoting.Client;
    using GalraNo.Interfaces.Common.Remoting.Service;

    public class ClientEventHandlerFactory : IClientEventHandlerFactory
    {
        public ClientEventHandlerFactory(ICoreLogger logger)
        {
            Logger = logger;
        }

        private ICoreLogger Logger { get; set; }

        public IClientEventHandler CreateClient(IServiceWrapper serviceWrapper)
        {
            return new MonitorClientEventHandler(serviceWrapper, this.Logger);
        }
    }
}
