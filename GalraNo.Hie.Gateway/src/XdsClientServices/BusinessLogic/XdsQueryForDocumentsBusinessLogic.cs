/*
 * Queries an XDS document registry for document metadata and audits each query's outcome. Public
 * entry points build a request object, map it through the mapper registry into an ebXML
 * AdhocQueryRequest, and send it through a DocumentRegistry_PortType proxy created by the service
 * factory and invoked via the communicator. The endpoint and security settings come from the XDS
 * configuration: the local registry in single-community mode, the initiating gateway otherwise.
 * Endpoint behaviors add optional custom SOAP headers, SAML and logging. Each query is reported
 * through AuditQueryForDocuments, success or failure, before the result is returned or an
 * exception is thrown.
 */
using GalraNo.Hie.Core.Extensions;
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel.Description;
    using Core;
    using Core.BusinessObjects;
    using Core.Wcf.Behaviors;
    using Model.Entities;
    using BusinessObjects;
    using Gateway.BusinessObjects;
    using Saml;
    using Configuration;
    using XdsClientServices.Dao;
    using Contracts;
    using Contracts.GalraNoServices.DataContracts;
    using Contracts.AuditService.ServiceContracts;
    using Contracts.AuditService.DataContracts;
    using ExternalServiceTypes.EbXml;
    using Hie.Core.Communication;
    using Core.Log;
    using Extensions;
    using Xds.Core.BusinessLayer;
    using Hie.Configuration.ConfigSections;
    using ExternalServiceTypes;
    using GalraNo.Core.Extensions;

    /// <summary>
    /// Holds only readonly collaborators and a mapper, so no per-query state lives in fields
    /// between calls.
    /// </summary>
    public class XdsQueryForDocumentsBusinessLogic : HieGatewayEnvDescriptor
                                                    , IXdsQueryForDocumentsBusinessLogic
    {
        private readonly IMapperRegistry mapperRegistry;
        /// <summary>
        /// Created here rather than injected; used only when building the audit request, to turn
        /// the business patient id into the DTO the audit service takes.
        /// </summary>
        private readonly IMapper<DomainPatientIdBo, DomainPatientId> domainPatientIdDtoMapper =
            new DomainPatientIdDtoMapper();
        private readonly IServiceFactory serviceFactory;
        private readonly ISamlTokenProvider samlTokenProvider;
        private readonly ICommunicator communicator;
        private readonly IGalraNoServiceProvider serviceProvider;
        private readonly IXdsPatientBusinessLogic patientHelper;
        /// <summary>
        /// Used only by FindAvailableDocuments, to record the PIX external id when it differs from
        /// the local one.
        /// </summary>
        private readonly IPersonExternalXrefDao dao;
        /// <summary>
        /// The configuration resolver is passed to the base constructor and not kept here; the
        /// other dependencies are stored for the calls below.
        /// </summary>
        public XdsQueryForDocumentsBusinessLogic(
            IMapperRegistry mapperRegistry
,             IServiceFactory serviceFactory
,             ISamlTokenProvider samlTokenProvider
,             IRhioConfigurationResolver configurationResolver
,             IGalraNoServiceProvider serviceProvider
,             IXdsPatientBusinessLogic patientHelper
,             IPersonExternalXrefDao dao
,             ICommunicator communicator
)
            : base(configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
            this.samlTokenProvider = samlTokenProvider;
            this.communicator = communicator;
            this.serviceProvider = serviceProvider;
            this.patientHelper = patientHelper;
            this.dao = dao;
        }

        /// <summary>
        /// Returns an empty list when SAML is disabled, otherwise a single behavior from the token
        /// provider, built from the user context, the configured external system id and the SAML
        /// settings. GetBehaviors calls it only after checking that Saml is present and enabled.
        /// </summary>
        public List<IEndpointBehavior> GetSamlBehavior(UserContextBo userContext)
        {
            var rhioDto = RhioConfig;

            if (!rhioDto.Xds.Saml.Enabled)
                return new List<IEndpointBehavior>();
            return new List<IEndpointBehavior>
            {
                samlTokenProvider.GetSamlBehavior(
                    userContext,
                    rhioDto.ExternalSystemId,
                    RhioLogger,
                    rhioDto.Xds.Saml)
            };
        }

        /// <summary>
        /// Runs the patient-scoped document query. When configured, it checks consent and
        /// reconciles the patient's external id with PIX, then queries the registry and audits
        /// under a fixed stored query id. domainPatientId may be replaced by the PIX id, and the
        /// replacement is what later audits record. Every failure path audits with success false
        /// before throwing a new Exception that wraps the cause.
        /// </summary>
        public QueryForAvailableDocumentsResponseBo FindAvailableDocuments(FindDocumentsQueryRequestBo requestBo, UserContextBo userContext, DomainPatientIdBo domainPatientId)
        {
            // Mapped before the try blocks so the failure audits in each catch can include it; an
            // exception from this mapping escapes without being audited.
            var adhocQueryRequest = mapperRegistry
                .Map<AdhocQueryRequest>(requestBo);
            try
            {
                if (RhioConfig.Xds.CheckConsent)
                {
                    // Any return value is ignored; only an exception from this call stops the
                    // query, through the catch below.
                    serviceProvider.ValidateConsent(
                        userContext.PersonId,
                        userContext.ExternalSystemId,
                        new List<string> { userContext.PracticeId },
                        HieConsentType.Provider);
                }
                if (RhioConfig.Xds.AddExternalId)
                {
                    DomainPatientId externalId;

                    // The body runs only when PIX reports a mismatch and supplies an id; a false
                    // result with a null id leaves the request unchanged. Example: local id 123
                    // and PIX id 456 lead to the xref being stored as 456, the request's patient
                    // id being rewritten and the request being mapped again, so the outgoing query
                    // uses 456.
                    if (patientHelper.MatchExternalIdFromPix(userContext, out externalId) == false 
                        && externalId != null)
                    {
                        RhioLogger.Info("Mismatching external ids in FindAvailableDocuments: local external id: {0} - Pix external id: {1}"
                                        .FormatStr(domainPatientId.PatientId, externalId.Id));
                        dao.AddOrUpdateExternalId(userContext, externalId.Id);
                        requestBo.DocumentEntryPatientId = externalId.ToString();
                        domainPatientId = externalId.ToBo();
                        // Remapping is needed because adhocQueryRequest was built from requestBo
                        // before DocumentEntryPatientId changed.
                        adhocQueryRequest = mapperRegistry.Map<AdhocQueryRequest>(requestBo);
                    }
                    // Checked after reconciliation, so it also rejects a missing id passed in by
                    // the caller, but only when AddExternalId is on.
                    if (domainPatientId == null || domainPatientId.PatientId.IsNullOrEmpty())
                    {
                        throw new Exception(Messages.RegistryInvalidPatientId);
                    }
                }
            }
            catch (Exception e)
            {
                // Any failure in consent or id reconciliation, including the invalid patient id
                // thrown above, is logged, audited as a failed query and rethrown with the
                // RegistryError text.
                RhioLogger.Info("Error in FindAvailableDocuments: {0}\n{1}".FormatStr(e.Message, e.StackTrace));
                string message = Messages.RegistryError.FormatStr(e.Message);
                AuditQueryForDocuments(adhocQueryRequest, domainPatientId, "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", userContext, false);
                throw new Exception(message, e);
            }
            DocumentRegistry_RegistryStoredQueryResponse queryResponse;
            try
            {
                var queryUri = GetQueryUri();

                var securityElement = GetQuerySecurityElement();

                RhioLogger.Info("Querying Registry {0} for available documents.".FormatStr(queryUri));

                // A new proxy is created per call. Its certificate thumbprint comes from the
                // selected security element, and its behaviors are supplied as a delegate over
                // GetBehaviors for this user.
                var clientProxy = serviceFactory.Create<DocumentRegistry_PortType>
                    (queryUri,
                    SecurityHelper.GetCertificateDetails(securityElement, CertificateDetail.PrivateLocalThumbPrint),
                    () => GetBehaviors(userContext));

                // The communicator receives the security element, the logger and a delegate that
                // sends the stored query through the proxy, and yields the registry response.
                queryResponse = communicator.Communicate(securityElement, (arg) => clientProxy.DocumentRegistry_RegistryStoredQuery(arg),
                    RhioLogger,
                    new DocumentRegistry_RegistryStoredQueryRequest(adhocQueryRequest));
            }
            catch (System.ServiceModel.CommunicationException e)
            {
                RhioLogger.Info("Error in FindAvailableDocuments: {0}\n{1}".FormatStr(e.Message, e.StackTrace));
                // EndpointNotFoundException is a CommunicationException, so it is handled here and
                // mapped to RegistryNoEndpoint; other communication errors keep their own message.
                string message = (e is System.ServiceModel.EndpointNotFoundException) ? Messages.RegistryNoEndpoint : e.Message;
                AuditQueryForDocuments(adhocQueryRequest, domainPatientId, "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", userContext, false);
                throw new Exception(message, e);
            }
            catch (Exception e)
            {
                RhioLogger.Info("Error in FindAvailableDocuments: {0}\n{1}".FormatStr(e.Message, e.StackTrace));
                string message = Messages.RegistryError.FormatStr(e.Message);
                AuditQueryForDocuments(adhocQueryRequest, domainPatientId, "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", userContext, false);
                throw new Exception(message, e);
            }
            // A response that maps to WasSuccessful false is treated as an error: it is audited as
            // failed and thrown with RegistryError formatted around the registry's error message.
            var findDocumentsResponse = mapperRegistry.Map<QueryForAvailableDocumentsResponseBo>(queryResponse.AdhocQueryResponse);
            if(!findDocumentsResponse.WasSuccessful)
            {
                string message = String.Format(Messages.RegistryError, findDocumentsResponse.ErrorMessage);
                AuditQueryForDocuments(adhocQueryRequest, domainPatientId, "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", userContext, false);
                throw new Exception(message);
            }
            // Only the successful path passes the documents, whose unique ids go into the audit.
            AuditQueryForDocuments(adhocQueryRequest, domainPatientId, "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d", userContext, true, findDocumentsResponse.DocumentBos);
            return findDocumentsResponse;
        }

        /// <summary>
        /// Builds the endpoint behaviors in a fixed order: custom SOAP header, then SAML, then
        /// logging. The header behavior is added only when a from address is set or UseToAddress is
        /// true, SAML only when configured and enabled, and logging only when a logger exists. With
        /// nothing configured and no logger the list is empty.
        /// </summary>
        List<IEndpointBehavior> GetBehaviors(UserContextBo userContext)
        {
            var remoteBehaviors = new List<IEndpointBehavior>();

            var rhioDto = RhioConfig;

            if (rhioDto.Xds.CustomSoapHeader != null)
            {
                if (!String.IsNullOrEmpty(rhioDto.Xds.CustomSoapHeader.FromAddress) || rhioDto.Xds.CustomSoapHeader.UseToAddress)
                {
                    remoteBehaviors.Add(new CustomSoapHeaderBehavior(
                        rhioDto.Xds.CustomSoapHeader.FromAddress,
                        rhioDto.Xds.CustomSoapHeader.UseToAddress,
                        RhioLogger));
                }
            }
            if (rhioDto.Xds.Saml != null)
            {
                if (rhioDto.Xds.Saml.Enabled)
                    remoteBehaviors.AddRange(GetSamlBehavior(userContext));
            }
            if (RhioLogger != null)
                remoteBehaviors.Add(new LoggableClientBehavior(RhioLogger));
            return remoteBehaviors;
        }

        /// <summary>
        /// Any mode other than SingleCommunity sends queries to the cross-community initiating
        /// gateway; single-community uses the local registry URI.
        /// </summary>
        Uri GetQueryUri()
        {
            var rhioDto = RhioConfig;

            if (rhioDto.Xds.Mode != Contracts.Configuration.Xds.XdsMode.SingleCommunity)
            {
                return rhioDto.Xds.CrossCommunity.InitiatingGatewayQuery.InitiatingGatewayQueryUri;
            }

            return rhioDto.Xds.LocalCommunity.RegistryUri;
        }

        /// <summary>
        /// Follows the same mode rule as GetQueryUri, so the URI and the security settings used for
        /// certificates and the communicator come from the same configuration section.
        /// </summary>
        SecurityElement GetQuerySecurityElement()
        {
            var rhioDto = RhioConfig;

            if (rhioDto.Xds.Mode != Contracts.Configuration.Xds.XdsMode.SingleCommunity)
            {
                return rhioDto.Xds.CrossCommunity.InitiatingGatewayQuery.Security;
            }

            return rhioDto.Xds.LocalCommunity.Security;
        }

        /// <summary>
        /// Follows the same query flow as FindAvailableDocuments but without consent checks or
        /// external id reconciliation. Its audits use an empty DomainPatientIdBo and a different
        /// fixed stored query id.
        /// </summary>
        public QueryForAvailableDocumentsResponseBo GetDocuments(GetDocumentsQueryRequestBo request, UserContextBo userContext)
        {
            var adhocQueryRequest = mapperRegistry
                .Map<AdhocQueryRequest>(request);
            DocumentRegistry_RegistryStoredQueryResponse queryResponse;
            try
            {
                var queryUri = GetQueryUri();

                var securityElement = GetQuerySecurityElement();

                RhioLogger.Info("Querying Registry {0} for available documents.".FormatStr(queryUri));

                var clientProxy = serviceFactory.Create<DocumentRegistry_PortType>
                    (queryUri,
                    SecurityHelper.GetCertificateDetails(securityElement, CertificateDetail.PrivateLocalThumbPrint),
                    () => GetBehaviors(userContext));

                queryResponse = communicator.Communicate(securityElement, (arg) => clientProxy.DocumentRegistry_RegistryStoredQuery(arg),
                    RhioLogger,
                    new DocumentRegistry_RegistryStoredQueryRequest(adhocQueryRequest));
            }
            catch (System.ServiceModel.CommunicationException e)
            {
                RhioLogger.Info("Error in GetDocuments: {0}\n{1}".FormatStr(e.Message, e.StackTrace));
                string message = (e is System.ServiceModel.EndpointNotFoundException) ? Messages.RegistryNoEndpoint : e.Message;
                AuditQueryForDocuments(adhocQueryRequest, new DomainPatientIdBo(), "urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4", userContext, false);
                throw new Exception(message, e);
            }
            catch (Exception e)
            {
                RhioLogger.Info("Error in GetDocuments: {0}\n{1}".FormatStr(e.Message, e.StackTrace));
                string message = Messages.RegistryError.FormatStr(e.Message);
                AuditQueryForDocuments(adhocQueryRequest, new DomainPatientIdBo(), "urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4", userContext, false);
                throw new Exception(message, e);
            }
            var findDocumentsResponse = mapperRegistry.Map<QueryForAvailableDocumentsResponseBo>(queryResponse.AdhocQueryResponse);
            if (!findDocumentsResponse.WasSuccessful)
            {
                string message = String.Format(Messages.RegistryError, findDocumentsResponse.ErrorMessage);
                AuditQueryForDocuments(adhocQueryRequest, new DomainPatientIdBo(), "urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4", userContext, false);
                throw new Exception(message);
            }
            AuditQueryForDocuments(adhocQueryRequest, new DomainPatientIdBo(), "urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4", userContext, true, findDocumentsResponse.DocumentBos);
            return findDocumentsResponse;
        }

        /// <summary>
        /// Groups the requested metadata by home community and then by document version, sending
        /// one query per group with that group's document ids and UUIDs. Example: items (A, v1),
        /// (A, v2), (B, v1) produce three queries, A/v1, A/v2 and B/v1. Documents are appended to
        /// one combined response in group order.
        /// </summary>
        public QueryForAvailableDocumentsResponseBo GetDocumentsAndAssociations(RetreiveDocumentMetadataRequestBo request, UserContextBo userContext)
        {
            // Starts with an empty document list so the AddRange calls below always have a target.
            var findDocsBo = new QueryForAvailableDocumentsResponseBo { DocumentBos = new List<DocumentBo>() };

            // ToLookup keeps items with a null community id together as their own group rather
            // than failing.
            var documentMetadataGroupedByCommunity = request.DocumentMetadataInfoBos.ToLookup(k => k.HomeCommunityId);
            foreach (var documentMetadataGroup in documentMetadataGroupedByCommunity)
            {
                var documentMetadataGroupedByVersion = documentMetadataGroup.ToLookup(k => k.DocumentVersion);
                foreach (var documentMetadataVersionGroup in documentMetadataGroupedByVersion)
                {
                    var getDocumentsAndAssociationsQueryRequest = new GetDocumentsAndAssociationsQueryRequestBo
                        {
                            DocumentIds = documentMetadataVersionGroup.ToList().Select(d => d.DocumentId).ToList(),
                            DocumentUuids = documentMetadataVersionGroup.ToList().Select(d => d.DocumentUuid).ToList(),
                            HomeCommunityId = documentMetadataGroup.Key,
                            MetadataLevel = documentMetadataVersionGroup.Key
                        };
                    var requestSo = mapperRegistry.Map<AdhocQueryRequest>(getDocumentsAndAssociationsQueryRequest);
                    RhioLogger.Info("Querying Registry for GetDocumentsAndAssociations with query id ('{0}') for home community id ('{1}') and metadata version ('{2}')."
                                            .FormatStr("urn:uuid:bab9529a-4a10-40b3-a01f-f68a615d247a", documentMetadataGroup.Key, documentMetadataVersionGroup.Key));
                    // Transport errors and unsuccessful responses raise exceptions from
                    // QueryForAvailableDocumentsImpl, which end this method without returning the
                    // documents gathered so far.
                    var documentBo = QueryForAvailableDocumentsImpl(requestSo, userContext, new DomainPatientIdBo());
                    if (documentBo.WasSuccessful)
                    {
                        findDocsBo.DocumentBos.AddRange(documentBo.DocumentBos);
                    }
                    else
                    {
                        findDocsBo.WasSuccessful = documentBo.WasSuccessful;
                        findDocsBo.ErrorMessage = documentBo.ErrorMessage;
                        break;
                    }
                }
            }
            return findDocsBo;
        }

        /// <summary>
        /// Sends one related-documents query per metadata item. Each query carries the request-wide
        /// association and entry types plus the item's own id, UUID, community and version, the
        /// version serving as metadata level. Documents are appended in input order.
        /// </summary>
        public QueryForAvailableDocumentsResponseBo GetRelatedDocuments(RetrieveRelatedDocumentMetadataRequestBo request, UserContextBo userContext)
        {
            var findDocsBo = new QueryForAvailableDocumentsResponseBo { DocumentBos = new List<DocumentBo>() };

            foreach (var docMetadata in request.DocumentMetadatas)
            {
                var getRelatedDocumentsQueryRequest = new GetRelatedDocumentsQueryRequestBo
                {
                    DocumentId = docMetadata.DocumentId,
                    DocumentUuid = docMetadata.DocumentUuid,
                    HomeCommunityId = docMetadata.HomeCommunityId,
                    AssociationTypes = request.AssociationTypes,
                    MetadataLevel = docMetadata.DocumentVersion,
                    DocumentEntryTypes = request.DocumentEntryTypes
                };
                var requestSo = mapperRegistry.Map<AdhocQueryRequest>(getRelatedDocumentsQueryRequest);
                RhioLogger.Info("Querying Registry for GetRelatedDocuments with query id ('{0}') for home community id ('{1}') and metadata version ('{2}')."
                                            .FormatStr("urn:uuid:d90e5407-b356-4d91-a89f-873917b4b0e6", docMetadata.HomeCommunityId, docMetadata.DocumentVersion));
                var documentBo = QueryForAvailableDocumentsImpl(requestSo, userContext, new DomainPatientIdBo());

                if (documentBo.WasSuccessful)
                {
                    findDocsBo.DocumentBos.AddRange(documentBo.DocumentBos);
                }
                else
                {
                    findDocsBo.WasSuccessful = documentBo.WasSuccessful;
                    findDocsBo.ErrorMessage = documentBo.ErrorMessage;
                    break;
                }
            }
            return findDocsBo;
        }

        /// <summary>
        /// Shared query path for the metadata queries above. Unlike the other methods, it catches
        /// every exception in one block and picks the message by exception type. It audits with the
        /// query id read from the request itself and marks the successful audit as an association
        /// query.
        /// </summary>
        QueryForAvailableDocumentsResponseBo QueryForAvailableDocumentsImpl(AdhocQueryRequest requestSo, UserContextBo userContext, DomainPatientIdBo domainPatientId)
        {
            DocumentRegistry_RegistryStoredQueryResponse queryResponse;
            try
            {
                Uri queryUri = GetQueryUri();
                var securityElement = GetQuerySecurityElement();

                RhioLogger.Info("Querying Registry ('{0}') for Query Id ('{1}').".FormatStr(queryUri, requestSo.AdhocQuery.id));

                var clientProxy = serviceFactory.Create<DocumentRegistry_PortType>
                    (queryUri,
                    SecurityHelper.GetCertificateDetails(securityElement, CertificateDetail.PrivateLocalThumbPrint),
                    () => GetBehaviors(userContext));

                queryResponse = communicator.Communicate(securityElement, (arg) => clientProxy.DocumentRegistry_RegistryStoredQuery(arg),
                    RhioLogger,
                    new DocumentRegistry_RegistryStoredQueryRequest(requestSo));
            }
            catch (Exception e)
            {
                RhioLogger.Info("Errors encounter for Query Id : ('{0}') in QueryForAvailableDocumentsImpl: {1}\n{2}".FormatStr(requestSo.AdhocQuery.id, e.Message, e.StackTrace));
                string message = Messages.RegistryError.FormatStr(e.Message);
                // Example: EndpointNotFoundException gives RegistryNoEndpoint, another
                // CommunicationException gives its own message, and any other exception gives
                // RegistryError formatted with its message.
                if (e is System.ServiceModel.CommunicationException)
                {
                    message = (e is System.ServiceModel.EndpointNotFoundException) ? Messages.RegistryNoEndpoint : e.Message;
                }
                AuditQueryForDocuments(requestSo, domainPatientId, requestSo.AdhocQuery.id, userContext, false);
                throw new Exception(message, e);
            }
            var queryForAvailableDocumentsResponse = mapperRegistry.Map<QueryForAvailableDocumentsResponseBo>(queryResponse.AdhocQueryResponse);
            if (!queryForAvailableDocumentsResponse.WasSuccessful)
            {
                string message = String.Format(Messages.RegistryError, queryForAvailableDocumentsResponse.ErrorMessage);
                AuditQueryForDocuments(requestSo, domainPatientId, requestSo.AdhocQuery.id, userContext, false);
                throw new Exception(message);
            }
            AuditQueryForDocuments(requestSo, domainPatientId, requestSo.AdhocQuery.id, userContext, true, queryForAvailableDocumentsResponse.DocumentBos, true);
            return queryForAvailableDocumentsResponse;
        }

        /// <summary>
        /// Reports one query outcome to the ATNA audit service, but only when UseAudit is on.
        /// Errors raised inside the try, including creating the client or the request, are logged
        /// and not rethrown, so they do not change what the calling query returns or throws.
        /// isAssociationQuery chooses AuditQueryForDocumentsAssociation instead of
        /// AuditQueryForDocuments.
        /// </summary>
        private void AuditQueryForDocuments(AdhocQueryRequest requestSo, DomainPatientIdBo domainPatientId, string storedQueryId, UserContextBo userContext, bool success, List<DocumentBo> documentBos = null, bool isAssociationQuery = false)
        {
            // Stays an empty array when no documents are passed, as on every failure path.
            string[] documentIds = { };
            if (!documentBos.IsNullOrEmpty())
            {
                documentIds = documentBos.Select(d => d.UniqueId).ToArray();
            }
            try
            {
                var rhioDto = RhioConfig;
                if (!rhioDto.Xds.UseAudit)
                {
                    return;
                }
                IAtnaAuditClientService atnaAuditClientService = serviceFactory.CreateAuditClient();
                // Sets ExternalSystemId on the user context passed in, using the configured id,
                // before the audit request is built from it.
                userContext.ExternalSystemId = rhioDto.ExternalSystemId.ToString();
                AuditQueryForDocumentsRequest request = CreateStoredQueryAudit(domainPatientId, userContext, requestSo, storedQueryId, success, documentIds);
                AtnaMessageResponse response = isAssociationQuery ? atnaAuditClientService.AuditQueryForDocumentsAssociation(request) : atnaAuditClientService.AuditQueryForDocuments(request);
                // A failure status is only logged; the audit result is not returned to callers.
                if (response.Status == ServiceStatus.Failure)
                {
                    RhioLogger.Error("Query For Documents Audit Failed: {0}".FormatStr(response.Message));
                }
            }
            catch (Exception e)
            {
                RhioLogger.Error("Query For Documents Audit Failed: Message = {0} \n Stacktrace: {1}".FormatStr(e.Message, e.StackTrace));
            }
        }

        /// <summary>
        /// Assembles the audit record: the user context as a DTO, the destination URL chosen by the
        /// same mode rule as the query, the patient id mapped to its DTO, the serialized ebXML
        /// request, and the stored query id with the document unique ids.
        /// </summary>
        private AuditQueryForDocumentsRequest CreateStoredQueryAudit(
            DomainPatientIdBo domainPatientId,
            UserContextBo userContext,
            AdhocQueryRequest adhocQueryRequest,
            string storedQueryId,
            bool success,
            params string[] documentIds)
        {
            return new AuditQueryForDocumentsRequest
            {
                Success = success,
                UserContext = userContext.ToDto(),
                ProcessName = "Hie Gateway: Xds Service",
                DestinationUrl = GetQueryUri().ToString(),
                DomainPatientId = domainPatientIdDtoMapper.Map(domainPatientId),
                AdhocQueryRequest = adhocQueryRequest.Serialize<AdhocQueryRequest>(),
                StoredQueryId = storedQueryId,
                DocumentIdList = documentIds
            };
        }
    }
}
