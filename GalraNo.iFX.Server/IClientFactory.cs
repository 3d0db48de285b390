using System;

namespace GalraNo.iFX.Server.Core
{
    /// <summary>
    /// Makes the client channel of a service contract; the container hands it out for the contract
    /// (RegisterService). The channel is cast to the contract (and to IContextChannel for headers).
    /// </summary>
    public interface IClientFactory
    {
        /// <param name="contractType">The service contract (an interface marked ServiceContract).</param>
        /// <param name="serviceType">The class that answers it.</param>
        object CreateChannel(Type contractType, Type serviceType);
    }
}
