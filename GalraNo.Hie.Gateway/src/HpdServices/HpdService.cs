/*
 * Exposes provider directory lookups as gateway operations: searches, entities by distinguished
 * name, and a provider by service address. Each one forwards typed requests through
 * IHpdExternalServices.MapAndQuery. The searches and GetOrganizationByDn make a single query.
 * GetProviderByDn and GetProviderByServiceAddress chain several queries, feeding names and ids
 * from one response into the next request and attaching organizations and service info to the
 * provider. An exception inside an operation's try block is logged and returned as a Failed
 * response with a null Value and the exception message.
 */
using System;
using GalraNo.Hie.Audit;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.ServiceContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Core.Extensions;
using HpdEntity = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.HpdEntity;
using HpdOrganization = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.HpdOrganization;
using HpdProvider = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.HpdProvider;
using SearchForProviderRequest = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.SearchForProviderRequest;

namespace GalraNo.Hie.Gateway.HpdServices
{
    using GalraNo.Core.Extensions;

    [HieGatewayBehavior()]
    public class HpdService : HieGatewayEnvDescriptor, IHpdService
    {
        /// <summary>
        /// The only route to the directory; every query in this class goes through its MapAndQuery.
        /// </summary>
        private readonly IHpdExternalServices hpdExternalServices;

        public HpdService(IRhioConfigurationResolver configurationResolver, IHpdExternalServices hpdExternalServices) : base(configurationResolver)
        {
            this.hpdExternalServices = hpdExternalServices;
        }

        /// <summary>
        /// A single query. Even a failure while reading the service Uri for the log line falls
        /// inside the try and yields Failed.
        /// </summary>
        [HieGatewayRequestValidation]
        public HpdSearchResponse SearchForProviders(SearchForProviderRequest request)
        {
            try
            {
                RhioLogger.Info("Performing a provider search against HPD Service {0}".FormatString(RhioConfig.Hpd.HpdServiceUri.ToString()));

                return hpdExternalServices.MapAndQuery<HpdSearchResponse, SearchForProviderRequest>(request);
            }
            catch (Exception e)
            {
                RhioLogger.Error("HPD Provider search failed. Exception: {0}".FormatString(e.ExtractMessages()));
                // The log gets ExtractMessages(e), but the caller's message carries only
                // e.Message.
                return new HpdSearchResponse(ServiceStatus.Failed, null, "HPD Provider search failed. Exception: {0}".FormatStr(e.Message));
            }
        }

        /// <summary>
        /// Same shape as SearchForProviders, with organization-search wording in the log and error
        /// messages.
        /// </summary>
        [HieGatewayRequestValidation]
        public HpdSearchResponse SearchForOrganizations(SearchForOrganizationRequest request)
        {
            try
            {
                RhioLogger.Info("Performing an organization search against HPD Service {0}".FormatString(RhioConfig.Hpd.HpdServiceUri.ToString()));

                return hpdExternalServices.MapAndQuery<HpdSearchResponse, SearchForOrganizationRequest>(request);
            }
            catch (Exception e)
            {
                RhioLogger.Error("HPD Organization search failed. Exception: {0}".FormatString(e.ExtractMessages()));
                return new HpdSearchResponse(ServiceStatus.Failed, null, "HPD Organization search failed. Exception: {0}".FormatStr(e.Message));
            }
        }

        /// <summary>
        /// Fetches the provider, then optionally enriches it with one related-organization entry
        /// per relationship. The flags decide whether each entry gets electronic service info,
        /// organization data, or both.
        /// </summary>
        [HieGatewayRequestValidation]
        public HpdGetEntityResponse GetProviderByDn(GetProviderByDnRequest request)
        {
            try
            {
                var response = hpdExternalServices.MapAndQuery<HpdGetEntityResponse, GetProviderByDnRequest>(request);

                // If the downstream query was not a success, return the response as-is
                if (response.Status != ServiceStatus.Success)
                {
                    return response;
                }

                // If we are not including a provider's relationships or electronic services, just return their info
                if (!request.IncludeElectronicServices && !request.IncludeRelatedOrganizations)
                {
                    return response;
                }

                // Otherwise, get the provider's relationships
                var relationshipsRequest = new HpdGetRelationshipsRequest { HpdDn = response.Value.DistinguishedName };
                // Relationships are looked up by the distinguished name the directory returned,
                // not the one in the request. A Success response is therefore expected to carry a
                // non-null Value.
                HpdGetRelationshipsResponse relationshipsResponse = hpdExternalServices.MapAndQuery<HpdGetRelationshipsResponse, HpdGetRelationshipsRequest>(relationshipsRequest);

                // Only Failed stops here; any other non-success status continues, and a missing
                // relationship list returns the provider as found.
                if (relationshipsResponse.Status == ServiceStatus.Failed)
                {
                    RhioLogger.Error("Getting HPD Provider by DN failed, reason: {0}".FormatStr(relationshipsResponse.Message));
                    // The provider already fetched stays in Value; only Status and Message change.
                    response.Status = ServiceStatus.Failed;
                    response.Message = relationshipsResponse.Message;
                    return response;
                }

                if (relationshipsResponse.Value == null)
                {
                    return response;
                }

                // If we are including their electronic services, ask for specific services of which they are a member 
                foreach (var role in relationshipsResponse.Value)
                {
                    // Placeholder Success responses let a lookup that was not requested still feed
                    // the relationship below, which then gets null or empty parts.
                    var electronicServiceInfoResponse = new HpdGetElectronicServicesResponse(ServiceStatus.Success);
                    if (request.IncludeElectronicServices)
                    {
                        var getElectronicServiceRequest = new HpdGetElectronicServicesRequest { ServiceIds = role.ServiceIds };
                        electronicServiceInfoResponse = hpdExternalServices.MapAndQuery<HpdGetElectronicServicesResponse, HpdGetElectronicServicesRequest>(getElectronicServiceRequest);

                        // A failure is only logged; the loop goes on and the failed response's
                        // Value still goes into the relationship.
                        if (electronicServiceInfoResponse.Status == ServiceStatus.Failed)
                        {
                            RhioLogger.Error("Getting HPD Provider's Electronic Service Information failed, skipping, reason: {0}".FormatStr(electronicServiceInfoResponse.Message));
                        }
                    }
                    // if we are including organizations, find the organization for each service
                    var hpdOrgResponse = new HpdGetEntityResponse(ServiceStatus.Success);
                    // Uses this relationship's own organization DN, so each relationship can lead
                    // to a different organization.
                    if (request.IncludeRelatedOrganizations)
                    {
                        var getOrgRequest = new GetOrganizationByDnRequest { DistinguishedName = role.OrganizationDistinguishedName };
                        hpdOrgResponse = hpdExternalServices.MapAndQuery<HpdGetEntityResponse, GetOrganizationByDnRequest>(getOrgRequest);

                        if (hpdOrgResponse.Status == ServiceStatus.Failed)
                        {
                            RhioLogger.Error("Getting HPD Provider's Organization by DN failed, skipping, reason: {0}".FormatStr(hpdOrgResponse.Message));
                        }
                    }

                    // setup a new relationship
                    var relationship = new HpdRelatedEntity<Contracts.HpdServices.DataContracts.HpdOrganization>
                                           {
                                               HpdEntity = hpdOrgResponse.Value as Contracts.HpdServices.DataContracts.HpdOrganization,
                                               ServiceInfo = electronicServiceInfoResponse.Value

                                           };
                    // Adds exactly one entry per relationship, so three relationships give three
                    // entries. HpdEntity is null whenever Value is absent or not an
                    // HpdOrganization, because of the 'as' cast.
                    response.Value.As<HpdProvider>().RelatedOrganizations.Add(relationship);
                }

                return response;
            }
            catch (Exception ex)
            {
                // The log and the returned message name the requested DN, since the response may
                // never have arrived.
                RhioLogger.Error("Failed getting Provider by Distinguished Name [{0}]. Exception: {1}".FormatStr(request.DistinguishedName, ex.ExtractMessages()));
                return new HpdGetEntityResponse(ServiceStatus.Failed, null, "Failed getting Provider by Distinguished Name [{0}]. Exception: {1}".FormatStr(request.DistinguishedName, ex.Message));
            }
        }

        /// <summary>
        /// A single query that returns the directory's response unchanged on success.
        /// </summary>
        [HieGatewayRequestValidation]
        public HpdGetEntityResponse GetOrganizationByDn(GetOrganizationByDnRequest request)
        {
            try
            {
                RhioLogger.Info("Getting an Organization by Distinguished Name from HPD Service {0}".FormatString(RhioConfig.Hpd.HpdServiceUri.ToString()));

                return hpdExternalServices.MapAndQuery<HpdGetEntityResponse, GetOrganizationByDnRequest>(request);

            }
            catch (Exception ex)
            {
                RhioLogger.Error("Failed getting Organization by Distinguished Name [{0}]. Exception: {1}".FormatStr(request.DistinguishedName, ex.ExtractMessages()));
                return new HpdGetEntityResponse(ServiceStatus.Failed, null, "Failed getting Organization by Distinguished Name [{0}]. Exception: {1}".FormatStr(request.DistinguishedName, ex.Message));
            }
        }

        /// <summary>
        /// Chains five steps: service address to electronic services, first service id to
        /// relationships, then the first relationship's provider DN and organization DN to the two
        /// entities, then combines them. Any Failed step returns at once with that step's message.
        /// </summary>
        public HpdGetEntityResponse GetProviderByServiceAddress(GetProviderByServiceAddressRequest request)
        {
            // This log call sits before the try, so an exception while building it reaches the
            // caller instead of becoming a Failed response.
            RhioLogger.Info("Getting a Provider by Service Address from HPD Service {0}".FormatString(RhioConfig.Hpd.HpdServiceUri.ToString()));
            try
            {
                var getElectronicServiceRequest = new SearchForServiceByServiceAddressRequest { ServiceAddress = request.ServiceAddress };
                HpdGetElectronicServicesResponse electronicServiceInfoResponse =
                    hpdExternalServices.MapAndQuery<HpdGetElectronicServicesResponse, SearchForServiceByServiceAddressRequest>(getElectronicServiceRequest);

                // Only Failed stops here. If another status comes back with a null or empty list,
                // Value[0] throws and the catch turns it into Failed.
                if (electronicServiceInfoResponse.Status == ServiceStatus.Failed)
                {
                    return new HpdGetEntityResponse(ServiceStatus.Failed, null, electronicServiceInfoResponse.Message);
                }

                // this search is using the service address and only expects one service id result
                string serviceId = electronicServiceInfoResponse.Value[0].ServiceId;

                var relationshipsRequest = new GetRelationshipByServiceIdRequest { ServiceId = serviceId };
                // Only the first relationship for the service id is used; any others are ignored.
                HpdGetRelationshipsResponse relationshipsResponse = hpdExternalServices.MapAndQuery<HpdGetRelationshipsResponse, GetRelationshipByServiceIdRequest>(relationshipsRequest);

                if (relationshipsResponse.Status == ServiceStatus.Failed)
                {
                    return new HpdGetEntityResponse(ServiceStatus.Failed, null, relationshipsResponse.Message);
                }

                // Get the Provider and their organization
                string providerDistinguishedName = relationshipsResponse.Value[0].ProviderDistinguishedName;

                var providerRequest = new GetProviderByDnRequest { DistinguishedName = providerDistinguishedName };
                HpdGetEntityResponse providerResponse = hpdExternalServices.MapAndQuery<HpdGetEntityResponse, GetProviderByDnRequest>(providerRequest);
                if (providerResponse.Status == ServiceStatus.Failed)
                {
                    return new HpdGetEntityResponse(ServiceStatus.Failed, null, providerResponse.Message);
                }

                // The organization comes from the same first relationship as the provider, so the
                // pair belongs together.
                string orgDistinguishedName = relationshipsResponse.Value[0].OrganizationDistinguishedName;
                var orgRequest = new GetOrganizationByDnRequest { DistinguishedName = orgDistinguishedName };
                HpdGetEntityResponse orgResponse = hpdExternalServices.MapAndQuery<HpdGetEntityResponse, GetOrganizationByDnRequest>(orgRequest);
                if (orgResponse.Status == ServiceStatus.Failed)
                {
                    return new HpdGetEntityResponse(ServiceStatus.Failed, null, orgResponse.Message);
                }

                // set the org as an organization for the service
                var provider = providerResponse.Value.As<HpdProvider>();;
                // ServiceInfo gets the whole list from the service-address search, not just the
                // first entry whose id was used.
                provider.RelatedOrganizations.Add(new HpdRelatedEntity<HpdOrganization>
                                              {
                                                  HpdEntity = orgResponse.Value.As<Contracts.HpdServices.DataContracts.HpdOrganization>(),
                                                  ServiceInfo = electronicServiceInfoResponse.Value
                                              });

                // A fresh Success response is built around the provider, whatever non-Failed
                // statuses the earlier steps returned.
                return new HpdGetEntityResponse(ServiceStatus.Success, provider);

            }
            catch (Exception ex)
            {
                // Reports the requested service address, because the chain may have stopped before
                // any distinguished name was known.
                RhioLogger.Error("Failed getting Provider by Service Address [{0}]. Exception: {1}".FormatStr(request.ServiceAddress, ex.ExtractMessages()));
                return new HpdGetEntityResponse(ServiceStatus.Failed, null, "Failed getting Provider by Service Address [{0}]. Exception: {1}".FormatStr(request.ServiceAddress, ex.Message));
            }
        }
    }
}
