/*
 * Answers WCF discovery calls by turning a fixed table of relative endpoint templates into
 * absolute URLs rooted at the host's base address. The root path is worked out once, when the
 * service object is constructed, so an instance can only be created while a WCF operation is in
 * progress. The single-service and all-services lookups both read the same static table. RHIO
 * details and version text are delegated to the business-logic object. Failures in the three
 * validated operations come back as Error-status responses instead of exceptions.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.ServiceContracts;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.DiscoveryService.BL;
using System.ServiceModel;

namespace GalraNo.Hie.Gateway
{
    public class HieGatewayDiscoveryService : IHieGatewayDiscoveryService
    {
        private readonly string basePath;
        private readonly IDiscoveryServiceBusinessLogic bl;

        public HieGatewayDiscoveryService(IDiscoveryServiceBusinessLogic bl)
        {
            this.bl = bl;
            // The constructor throws when there is no OperationContext, so basePath is fixed at
            // the moment the instance is created.
            this.basePath = GetBasePath();
        }

        private static string GetBasePath()
        {
            if (OperationContext.Current == null)
            {
                throw new Exception("Discovery service can not figure out basePath because OperationContext is null");
            }

            // Only the first base address is used; if the host has none, the indexer throws.
            var absoluteUri = OperationContext.Current.Host.BaseAddresses[0].AbsoluteUri;
            return absoluteUri.Substring(0, absoluteUri.LastIndexOf("/") + 1);
        }

        [HieGatewayRequestValidation]
        public GetRhiosInfoResponse GetRhiosInfo(GetRhiosInfoRequest getRhiosInfoRequest)
        {
            try
            {
                // Any exception from the business logic is folded into an Error response carrying
                // its message.
                var rhiosInfo = bl.GetRhiosInfo(getRhiosInfoRequest.ExternalSystemIdList);
                return new GetRhiosInfoResponse(ServiceStatus.Success, rhiosInfo);
            }

            catch (Exception ex)
            {
                return new GetRhiosInfoResponse(ServiceStatus.Error, "There was an error when GettingServiceInfo: {0}".FormatStr(ex.Message));
            }
        }

        [HieGatewayRequestValidation]
        public GetServiceInfoResponse GetServiceInfo(GetServiceInfoRequest getServiceInfoRequest)
        {
            // An unknown service name is reported as Success with null info plus a message, not as
            // an error.
            if (!Services.ContainsKey(getServiceInfoRequest.ServiceName))
            {
                return new GetServiceInfoResponse(ServiceStatus.Success, null, "HieGateway is not configured for this service: [{0}]".FormatStr(getServiceInfoRequest.ServiceName));
            }

            try
            {
                var serviceUrl = Services[getServiceInfoRequest.ServiceName].FormatStr(basePath);
                var serviceInfo = new ServiceInfoDto
                {
                    Name = getServiceInfoRequest.ServiceName,
                    Url = new Uri(serviceUrl)
                };
                return new GetServiceInfoResponse(ServiceStatus.Success, serviceInfo);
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
                // Select is lazy, so each Uri is built during ToDictionary inside the try. Names
                // are unique because they come from dictionary keys.
                var serviceInfos = Services.Select(serviceInfo =>
                    new ServiceInfoDto
                    {
                        Name = serviceInfo.Key,
                        Url = new Uri(serviceInfo.Value.FormatStr(basePath))
                    });
                return new GetAllServiceInfosResponse(ServiceStatus.Success, serviceInfos.ToDictionary(t => t.Name));
            }
            catch (Exception ex)
            {
                return new GetAllServiceInfosResponse(ServiceStatus.Error, "There was an error when GettingServiceInfo: {0}".FormatStr(ex.Message));
            }
        }

        public string GetHieGatewayVersion()
        {
            // This method has no try/catch, so exceptions from either business-logic call reach
            // the caller.
            return String.Format("Build number = {0}, {1}", bl.GetBuildNumber(), bl.GetServiceConfigurationVersion());
        }

        /// <summary>
        /// Each entry should begin with {0} so that its relative path follows the slash-terminated
        /// basePath. Adding an entry makes it discoverable through both lookup methods.
        /// </summary>
        private static readonly Dictionary<GalraNoServiceEnum, string> Services = new Dictionary<GalraNoServiceEnum, string>
        {
            { GalraNoServiceEnum.AtnaAuditClientService, "{0}AtnaAuditClientServices/AtnaAuditClientService.svc" },
            { GalraNoServiceEnum.XdsService, "{0}XdsClientServices/XdsService.svc" },
            { GalraNoServiceEnum.GalraNoService, "{0}GalraNoServices/GalraNoService.svc" },
            { GalraNoServiceEnum.ContentGenerationService, "{0}GalraNoServices/ContentGenerationService.svc" },
            { GalraNoServiceEnum.PatientService, "{0}PatientServices/PatientService.svc" },
            { GalraNoServiceEnum.HpdService, "{0}HpdServices/HpdService.svc" },
            { GalraNoServiceEnum.MirthProxyService, "{0}MirthServices/MirthProxyService.svc" },
            { GalraNoServiceEnum.SequenceAcknowledgementService, "{0}Mdn/SequenceAcknowledgementService.svc" }
        };
    }
}
