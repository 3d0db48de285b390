using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common.Remoting.Client;

namespace GalraNo.Interfaces.RosettaClient.Client
{
    /// <summary>
    /// Makes the console's callback object for a service wrapper: the object the service calls
    /// with agent updates and when it closes, handing each call to the wrapper.
    /// </summary>
    public class ClientEventHandlerFactory : IClientEventHandlerFactory
    {
        public ClientEventHandlerFactory(ICoreLogger logger)
        {
            Logger = logger;
        }

        private ICoreLogger Logger { get; set; }

        public IClientEventHandler CreateClient(IServiceWrapper serviceWrapper)
        {
            return new ClientEventHandler(serviceWrapper, this.Logger);
        }
    }
}
