using System;
using System.ServiceModel;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Core.Wcf;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;

namespace GalraNo.Hie.Gateway.Contracts
{
    /// <summary>
    /// Clients of the gateway's services for one calling application (its app identifier): SOAP 1.2 over
    /// WS-HTTP, with transport security where the address is https.
    /// </summary>
    public class HieGatewayServiceFactory
    {
        public HieGatewayServiceFactory(string appIdentifier)
        {
            AppIdentifier = appIdentifier;
        }

        public string AppIdentifier { get; private set; }

        public IHieGatewayDiscoveryService CreateDiscoveryServiceClient(Uri discoveryServiceUrl)
        {
            if (discoveryServiceUrl == null)
            {
                throw new ArgumentNullException("discoveryServiceUrl");
            }
            var binding = new WSHttpBinding(discoveryServiceUrl.IsSecure() ? SecurityMode.Transport : SecurityMode.None);
            return WcfHelpers.CreateChannelFactory<IHieGatewayDiscoveryService>(discoveryServiceUrl, binding).CreateChannel();
        }
    }
}
