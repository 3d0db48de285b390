/*
 * Reads the named WCF client endpoints from the AppDomain's configuration file once, in the
 * constructor, and keeps those whose names it recognises as a service-enum-to-URL map. The
 * discovery operations answer from that map. RHIO details, the build number and the configuration
 * version come from the injected business logic. Each validated operation turns any exception into
 * an Error response carrying the exception message, so no exception leaves those calls.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.ServiceModel.Configuration;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Hie.Gateway.DiscoveryService.BL;

namespace GalraNo.Hie.Gateway
{
    public class SelfHostedDiscoveryService : IHieGatewayDiscoveryService
    {
        private readonly IDiscoveryServiceBusinessLogic bl;
        /// <summary>
        /// Endpoint names must match these keys exactly under the default case-sensitive comparer;
        /// endpoints with any other name are ignored.
        /// </summary>
        Dictionary<string, GalraNoServiceEnum> ServicesMap = new Dictionary<string, GalraNoServiceEnum>
        {
            {"AuditClientService", GalraNoServiceEnum.Audit},
            {"GalraNoService", GalraNoServiceEnum.GalraNoService},
            { "ContentGenerationService", GalraNoServiceEnum.ContentGenerationService},
            {"XdsClientService", GalraNoServiceEnum.Xds},
            {"XdrClientService", GalraNoServiceEnum.Xdr},
            {"Patient", GalraNoServiceEnum.Patient},
            {"MirthProxy", GalraNoServiceEnum.MirthProxy}
        };

        /// <summary>
        /// Filled only in the constructor and only read afterwards.
        /// </summary>
        private readonly Dictionary<GalraNoServiceEnum, ServiceInfoDto> Services = new Dictionary<GalraNoServiceEnum, ServiceInfoDto>();

        public SelfHostedDiscoveryService(IDiscoveryServiceBusinessLogic bl)
        {
            this.bl = bl;
            // Opening the file as a mapped exe configuration allows the system.serviceModel client
            // section to be read even when the process is hosted.
            var clientSection = GetClientSection(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile);

            for (int i = 0; i < clientSection.Endpoints.Count; i++)
            {
                if (ServicesMap.ContainsKey(clientSection.Endpoints[i].Name))
                {
                    var key = ServicesMap[clientSection.Endpoints[i].Name];
                    // Add throws if two configured endpoints map to the same key, for example two
                    // endpoints both named Patient, and construction then fails.
                    Services.Add(key, new ServiceInfoDto
                    {
                        Name = key,
                        Url = clientSection.Endpoints[i].Address
                    });
                }
            }


        }

        #region IDiscoveryService Members

        [HieGatewayRequestValidation]
        public GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest getRhiosInfoRequest)
        {
            try
            {
                // Failures in the business logic come back as an Error status with the message
                // text rather than as a fault.
                var rhios = bl.GetRhiosInfo(getRhiosInfoRequest.ExternalSystemIdList);
                return new GetRhiosInfoResponse(ServiceStatus.Success, rhios);

            }
            catch (Exception ex)
            {
                return new GetRhiosInfoResponse(ServiceStatus.Error, "There was an error when GettingServiceInfo: {0}".FormatStr(ex.Message));
            }
        }

        [HieGatewayRequestValidation]
        public GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest getServiceInfoRequest)
        {
            // An unconfigured service is reported with Success status, a null info and an
            // explanatory message, not as an Error.
            if(!Services.ContainsKey(getServiceInfoRequest.ServiceName))
                return new GetServiceInfoResponse(ServiceStatus.Success, null,"HieGateway is not configured for this service: [{0}]".FormatStr(getServiceInfoRequest.ServiceName));
            try
            {
                // Returns a new DTO that copies only the stored URL under the requested name.
                return new GetServiceInfoResponse(ServiceStatus.Success, new ServiceInfoDto { Name = getServiceInfoRequest.ServiceName, Url = Services[getServiceInfoRequest.ServiceName].Url });
                
            }
            catch (Exception ex)
            {
                return new GetServiceInfoResponse(ServiceStatus.Error, "There was an error when GettingServiceInfo: {0}".FormatStr(ex.Message));
            }
        }        
        
        [HieGatewayRequestValidation]
        public GetAllServiceInfosResponse GetAllServiceInfos(GetAllServiceInfosRequest getAllServiceInfosRequest)
        {
            try
            {
                
                // Hands out the constructor-built dictionary itself, so every caller gets the same
                // map.
                return new GetAllServiceInfosResponse(ServiceStatus.Success, Services);

            }
            catch (Exception ex)
            {
                return new GetAllServiceInfosResponse(ServiceStatus.Error, "There was an error when GettingServiceInfo: {0}".FormatStr(ex.Message));
            }
        }

        public string GetHieGatewayVersion()
        {
            // Produces text such as "Build number = X, Y", with Y being the service configuration
            // version.
            return string.Format("Build number = {0}, {1}", bl.GetBuildNumber(),
                bl.GetServiceConfigurationVersion());
        }

        private ClientSection GetClientSection(string path)
        {
            var map = new ExeConfigurationFileMap { ExeConfigFilename = path };
            var config = ConfigurationManager.OpenMappedExeConfiguration(map, ConfigurationUserLevel.None);
            var sectionGroup = ServiceModelSectionGroup.GetSectionGroup(config);
            // Only the client section is used, since it holds the outbound endpoint names and
            // addresses.
            var endpointsSection = sectionGroup.Client;
            return endpointsSection;
        }

        #endregion
    }
}
