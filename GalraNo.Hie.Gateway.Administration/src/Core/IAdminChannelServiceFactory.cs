/*
 * Contract for getting a service typed as IHieGatewayConfiguration, located by an endpoint URI and
 * a trusted certificate string.
 */
using System;
using System.ServiceModel.Channels;
using GalraNo.Hie.Gateway.Contracts.AdminChannelService;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    public interface IAdminChannelServiceFactory
    {
        TServiceType GetService<TServiceType>(Uri endpointUrl, string trustedCert)
            where TServiceType : IHieGatewayConfiguration;

        /// <summary>
        /// Adds a caller-supplied WCF Binding to the arguments of the other overload.
        /// </summary>
        TServiceType GetService<TServiceType>(Uri endpointUrl, Binding binding, string trustedCert)
            where TServiceType : IHieGatewayConfiguration;
    }
}
