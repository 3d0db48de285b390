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

        public HieGatewayServiceFactory(Uri discoveryServiceUrl, string appIdentifier)
            : this(appIdentifier)
        {
            Initialize(discoveryServiceUrl);
        }

        public string AppIdentifier { get; private set; }

        /// <summary>The gateway's discovery service, which names the addresses of its other services.</summary>
        public Uri DiscoveryServiceUrl { get; private set; }

        public void Initialize(Uri discoveryServiceUrl)
        {
            DiscoveryServiceUrl = discoveryServiceUrl;
        }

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
