/*
 * Sends a gateway request to the external provider directory web service and maps the reply back
 * into a gateway response. MapAndQuery pairs the caller's request with the Hpd section of
 * RhioConfig, which comes from the base class. It maps that pair through the mapper registry into
 * a ProviderInformationQueryRequest and builds a service proxy from endpoint details taken from
 * the same configuration. It then calls the proxy and maps the ProviderInformationQueryResponse
 * into whatever response type the caller asked for.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using HpdConfig = GalraNo.Hie.Gateway.Contracts.Configuration.Hpd.Hpd;

namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdExternalServices : HieGatewayEnvDescriptor, IHpdExternalServices
    {
        private readonly IMapperRegistry mapperRegistry;
        private readonly IServiceFactory serviceFactory;

        public HpdExternalServices(IMapperRegistry mapperRegistry,IServiceFactory serviceFactory, IRhioConfigurationResolver configurationResolver)
            : base(configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
        }

        /// <summary>
        /// Both the request mapping and the endpoint come from the one config object read here.
        /// Exceptions from mapping, proxy creation or the call are not caught here; HpdService's
        /// callers catch them.
        /// </summary>
        public TResponse MapAndQuery<TResponse, TRequest>(TRequest request) where TResponse : class where TRequest : class
        {
            HpdConfig config = RhioConfig.Hpd;
            MapComposite<TRequest, HpdConfig> map = new MapComposite<TRequest, HpdConfig>(request, config);

            ProviderInformationQueryRequest externalRequest = mapperRegistry.Map<MapComposite<TRequest, HpdConfig>, ProviderInformationQueryRequest>(map);


            ProviderInformationDirectory_PortType service = serviceFactory.Create<ProviderInformationDirectory_PortType>(MapTransportInfo(config));

            ProviderInformationQueryResponse externalResponse = service.ProviderInformationQueryRequest(externalRequest);

            return mapperRegistry.Map<ProviderInformationQueryResponse, TResponse>(externalResponse);
        }

        /// <summary>
        /// Without a Security section the endpoint has no client thumbprint and turns off both
        /// certificate checks. With a Security section, RemoteCertificateDetails is read directly,
        /// so it must be present too, or reading TargetCn throws.
        /// </summary>
        private ServiceEndpointInfo MapTransportInfo(HpdConfig hpdConfig)
        {
            if (hpdConfig.Security == null)
            {
                return new ServiceEndpointInfo
                {
                    Uri = hpdConfig.HpdServiceUri,
                    ExpectedServerCertificateName = string.Empty,
                    VerifyRemoteCertificate = false,
                    VerifyThumbprint = false
                };
            }

            // VerifyThumbprint below is the inverse of BypassThumbprintValidation, so bypass=true
            // gives VerifyThumbprint=false.
            var certSecurity = hpdConfig.Security.RemoteCertificateDetails;

            return new ServiceEndpointInfo
                       {
                           Uri = hpdConfig.HpdServiceUri,
                           CertificateThumbPrint = hpdConfig.Security.CertificateThumbPrint,
                           ExpectedServerCertificateName = certSecurity.TargetCn,
                           ExpectedServerIssuerName = certSecurity.IssuerName,
                           ExpectedServerThumbprint = certSecurity.Thumprint,
                           VerifyThumbprint = !certSecurity.BypassThumbprintValidation,
                           VerifyRemoteCertificate = hpdConfig.Security.VerifyRemoteCertificate
                       };
        }
    }
}
