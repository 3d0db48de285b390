/*
 * Retrieves documents from XDS repositories for a user and returns one result per requested
 * document. RetrieveDocument groups the requested documents by repository and looks up each
 * group's endpoint and security settings in RhioConfig. It then builds a request for that group
 * and calls the repository through a proxy from the service factory, with the call wrapped by the
 * communicator. Failures and empty replies become error entries added to a shared pending list,
 * while good replies are mapped back, added to that list and then audited. In cross-community mode
 * every document goes to the one configured initiating gateway.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel;
    using System.ServiceModel.Description;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Core.Wcf.Behaviors;
    using GalraNo.Hie.Gateway.BusinessObjects;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
    using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;
    using GalraNo.Hie.Gateway.Contracts.Xds;
    using GalraNo.Hie.Gateway.Saml;
    using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Core.Logging;

    public class XdsRetrieveDocumentBusinessLogic : HieGatewayEnvDescriptor,
                                                    IXdsRetrieveDocumentBusinessLogic
    {
        private readonly IMapperRegistry mapperRegistry;

        private readonly ISamlTokenProvider samlTokenProvider;

        private readonly ICommunicator communicator;

        private readonly IServiceFactory serviceFactory;
        
        /// <summary>
        /// Used only when building the audit request, to convert the request's domain patient id
        /// into the audit contract's form; it is created here and does not come from
        /// mapperRegistry.
        /// </summary>
        private readonly IMapper<DomainPatientIdBo, DomainPatientId> domainPatientIdDtoMapper = new DomainPatientIdDtoMapper();

        public XdsRetrieveDocumentBusinessLogic(
            IMapperRegistry mapperRegistry,
            IServiceFactory serviceFactory,
            ISamlTokenProvider samlTokenProvider,
            IRhioConfigurationResolver configurationResolver,
            ICommunicator communicator)
            : base(configurationResolver)
        {
            this.mapperRegistry = mapperRegistry;
            this.serviceFactory = serviceFactory;
            this.samlTokenProvider = samlTokenProvider;
            this.communicator = communicator;
        }

        public RetrieveDocumentResponseBo RetrieveDocument(
            RetrieveDocumentRequestBo requestBo,
            UserContextBo userContext)
        {
            // In cross-community mode GetRepositoryId returns an empty string for every document,
            // so the lookup holds a single group; in local mode each distinct RepositoryId forms
            // its own group, e.g. documents in repositories A, A, B give two groups, holding two
            // documents and one.
            var repositories = requestBo.Documents.ToLookup(GetRepositoryId);

            // Shared accumulator: RetrieveDocumentSet adds error entries to it directly and this
            // loop adds mapped successes, so the final response holds both, in repository-group
            // order.
            var pendingResponseBos = new List<RetrieveDocumentBo>();
            foreach (var repositoryGroup in repositories)
            {
                var repositoryUri = GetRepositoryUri(repositoryGroup.Key);
                // A group with no configured URI is logged and skipped, so its documents get no
                // entry in the returned response, neither a success nor an error.
                if (repositoryUri == null)
                {
                    var errorMessage = Messages.RepositoryIdNotConfigured.FormatStr(repositoryGroup.Key);
                    this.RhioLogger.Error(errorMessage);

                    continue;
                }

                this.RhioLogger.Info("Retrieving document from {0}".FormatStr(repositoryUri.ToString()));

                var docList = repositoryGroup.ToList();

                // Create Request for Repository
                var repositoryReqBo = this.CreateRequestForRepository(requestBo, docList);
                // The sub-request carries only this group's documents, along with the original
                // patient id and user context.
                var repositoryReq = this.mapperRegistry.Map<DocumentRepository_RetrieveDocumentSetRequest>(
                    repositoryReqBo);

                var repositoryResponse = this.RetrieveDocumentSet(
                    repositoryReq, repositoryUri, repositoryGroup, pendingResponseBos, repositoryReqBo.UserContext);
                // Null means RetrieveDocumentSet has already recorded error entries for this
                // group, so mapping and auditing run only for a usable response.
                if (repositoryResponse != null)
                {
                    // Map to a Response and add to pendingResponse.
                    var repositoryRespBos = this.mapperRegistry.Map<List<RetrieveDocumentBo>>(repositoryResponse);
                    pendingResponseBos.AddRange(repositoryRespBos);

                    // Audit exceptions are caught and logged inside AuditRetrieveDocument, so they
                    // do not stop later groups from being retrieved.
                    this.AuditRetrieveDocument(requestBo, repositoryRespBos, repositoryUri);
                }
            }

            // Build ResponseObject to return with all documents.
            var result = new RetrieveDocumentResponseBo { Documents = pendingResponseBos };

            return result;
        }

        /// <summary>
        /// Get the Repository URi from the stored repository. 
        /// </summary>
        /// <param name="repositoryId">String containing the repository id</param>
        /// <returns>Matching URI to repositoryId from local store.</returns>
        private Uri GetRepositoryUri(string repositoryId)
        {
            var requestConfiguration = this.RhioConfig;
            // Cross-community mode ignores repositoryId and returns the initiating gateway URI,
            // which matches the empty keys that GetRepositoryId produces.
            if (requestConfiguration.Xds.Mode == XdsMode.CrossCommunity)
            {
                return requestConfiguration.Xds.CrossCommunity.InitiatingGatewayRetrieve.InitiatingGatewayRetrieveUri;
            }

            var repositoryUris = requestConfiguration.Xds.LocalCommunity.Repositories
                .Where(repository => repository.Oid == repositoryId)
                .Select(repository => repository.Uri);

            // Returns the first repository whose Oid matches, or null when none match, which
            // RetrieveDocument treats as not configured.
            return repositoryUris.FirstOrDefault();
        }

        /// <summary>
        /// Resolves the security settings that pair with GetRepositoryUri's choice. In
        /// cross-community mode that is the initiating gateway's, otherwise the first repository
        /// with a matching Oid. RetrieveDocumentSet is reached only after GetRepositoryUri found a
        /// URI, so on that path a matching local repository exists and the exception below is not
        /// raised.
        /// </summary>
        private SecurityElement GetRepositorySecurityElement(string repositoryId)
        {
            var requestConfiguration = this.RhioConfig;

            if (requestConfiguration.Xds.Mode == XdsMode.CrossCommunity)
            {
                return requestConfiguration.Xds.CrossCommunity.InitiatingGatewayRetrieve.Security;
            }

            var repository = requestConfiguration
                .Xds.LocalCommunity.Repositories
                .Where(r => r.Oid == repositoryId)
                .FirstOrDefault();

            if (repository != null)
            {
                return repository.Security;
            }

            throw new Exception("Unexpected Null repository config");
        }

        /// <summary>
        /// Returns a one-element list holding the SAML token behavior built from the user context,
        /// the external system id and the XDS SAML settings when SAML is enabled, and an empty list
        /// otherwise; GetBehaviors calls it only after checking the same flag.
        /// </summary>
        public List<IEndpointBehavior> GetSamlBehavior(UserContextBo userContext)
        {
            var requestConfiguration = this.RhioConfig;

            if (requestConfiguration.Xds.Saml.Enabled)
            {
                return new List<IEndpointBehavior>
                {
                    this.samlTokenProvider.GetSamlBehavior(
                        userContext, requestConfiguration.ExternalSystemId, null, requestConfiguration.Xds.Saml
                        )
                };
            }

            return new List<IEndpointBehavior>();
        }

        private DocumentRepository_RetrieveDocumentSetResponse RetrieveDocumentSet(
            DocumentRepository_RetrieveDocumentSetRequest request,
            Uri repositoryUrl,
            IGrouping<string, DocumentInfoBo> documentGroup,
            List<RetrieveDocumentBo> pendingResponseBos,
            UserContextBo userContext)
        {
            // The group key is the repository id, which is empty in cross-community mode; it
            // drives both the security lookup and the error messages.
            var repositoryId = documentGroup.Key;
            var docList = documentGroup.ToList();
            // This call sits outside the try, so an exception from it reaches RetrieveDocument's
            // caller instead of becoming per-document error entries.
            var repositorySecurityElement = GetRepositorySecurityElement(repositoryId);

            DocumentRepository_RetrieveDocumentSetResponse result;
            try
            {
                var privateCertThumbprint = SecurityHelper.GetCertificateDetails(
                    repositorySecurityElement, 
                    CertificateDetail.PrivateLocalThumbPrint);
                // Wrapping GetBehaviors in a delegate means no behaviors are built here; the list
                // is produced only if and when the factory invokes it.
                var behaviors = new Func<List<IEndpointBehavior>> (() => this.GetBehaviors(userContext));

                var clientProxy = this.serviceFactory.Create<DocumentRepository_PortType>(
                    repositoryUrl, 
                    privateCertThumbprint, 
                    behaviors,
                    WSMessageEncoding.Text);

                // Perform request to repository
                result = this.communicator.Communicate(
                    repositorySecurityElement,
                    arg => clientProxy.DocumentRepository_RetrieveDocumentSet(arg),
                    this.RhioLogger,
                    request);
            }
            catch (EndpointNotFoundException exception)
            {
                // EndpointNotFoundException is caught before the general handler, so an
                // unreachable repository gets the message naming both its URL and its id; every
                // other failure gets the generic repository error with the exception text.
                var errorString = Messages.RepositoryNoEndpoint.FormatStr(repositoryUrl.ToString(), repositoryId);

                this.RhioLogger.Error(
                    "XdsRepository Exception: {0}\n{1} ".FormatStr(exception.Message, exception.StackTrace));

                // Sets error message on every document from this repository in the resonse.
                var docResponse = CreateErrorBos(docList, errorString);
                pendingResponseBos.AddRange(docResponse);

                // Returning null after filling pendingResponseBos tells RetrieveDocument to skip
                // mapping and auditing for this group.
                return null;
            }
            catch (Exception exception)
            {
                var errorString = Messages.RepositoryError.FormatStr(exception.Message);

                // Sets error message on every document from this repository in the response.
                var docResponse = CreateErrorBos(docList, errorString);

                // Need to store docs in a list, or the IEnumerable (returned from the select) doesn't 
                // properly get passed out of scope.
                pendingResponseBos.AddRange(docResponse);

                this.RhioLogger.Error(
                    "XdsRepository Exception: {0}\n{1} ".FormatStr(exception.Message, exception.StackTrace));

                return null;
            }

            // Handle error document not found.
            if (!IsDocumentFound(result))
            {
                // A response counts as not found when it or its inner parts are null or
                // DocumentResponse is empty. The first registry error's codeContext then becomes
                // the message on every document in the group, with its errorCode attached.
                var registryError = GetRegistryErrors(result);
                var registryErrorCode = GetRegistryErrorCode(result);

                // Without registry error text, falls back to a message naming the repository id,
                // which is empty in cross-community mode.
                if (string.IsNullOrEmpty(registryError))
                {
                    registryError = Messages.RepositoryNoDocumentsFound.FormatStr(repositoryId);
                }

                var docResponse = CreateErrorBos(docList, registryError, registryErrorCode);

                // Need to store docs in a list, or the IEnumerable (returned from the select) doesn't 
                // properly get passed out of scope.
                pendingResponseBos.AddRange(docResponse);

                this.RhioLogger.Error(registryError);

                return null;
            }

            return result;
        }

        /// <summary>
        /// Gets a list of endpoint behaviors if the SAML and CustomSoap headers are enabled.
        /// </summary>
        private List<IEndpointBehavior> GetBehaviors(UserContextBo userContext)
        {
            // The list order is fixed: the custom SOAP header behavior first, then SAML, then
            // logging last.
            var behaviors = new List<IEndpointBehavior>();
            var requestConfiguration = this.RhioConfig;

            if (requestConfiguration.Xds.CustomSoapHeader != null)
            {
                bool setToAddress = requestConfiguration.Xds.CustomSoapHeader.UseToAddress;
                bool fromAddressIsNotEmpty = !requestConfiguration.Xds.CustomSoapHeader.FromAddress.IsNullOrEmpty();

                // The header behavior is added only when there is something to set. For example,
                // an empty FromAddress with UseToAddress false adds nothing, while UseToAddress
                // true alone is enough.
                if (fromAddressIsNotEmpty || setToAddress)
                {
                    behaviors.Add(
                        new CustomSoapHeaderBehavior(
                            requestConfiguration.Xds.CustomSoapHeader.FromAddress, 
                            setToAddress, 
                            this.RhioLogger));
                }
            }

            if ((requestConfiguration.Xds.Saml != null) && requestConfiguration.Xds.Saml.Enabled)
            {
                behaviors.AddRange(this.GetSamlBehavior(userContext));
            }

            var behaviorLogger = this.RhioLogger;

            // The logging behavior is added only when RhioLogger is set.
            if (behaviorLogger != null)
            {
                behaviors.Add(new LoggableClientBehavior(behaviorLogger));
            }

            return behaviors;
        }

        /// <summary>
        /// This code figures out what to do with the repositoryId.
        /// In the intiatingHIE version the repository Id isn't used, so
        /// the data source is super lame and the RepositoryId is blank. 
        /// </summary>
        /// <param name="doc">Document Info Bo to get the repositoryId from.</param>
        /// <returns>The RepositoryId or blank</returns>
        private string GetRepositoryId(DocumentInfoBo doc)
        {
            // Giving every document the same empty key makes RetrieveDocument send them all in one
            // request to the initiating gateway.
            if (this.RhioConfig.Xds.Mode == XdsMode.CrossCommunity)
            {
                return string.Empty;
            }

            return doc.RepositoryId;
        }

        /// <summary>
        /// Builds one error result per requested document, each carrying the message; callers add
        /// the results to the pending list straight away.
        /// </summary>
        private static IEnumerable<RetrieveDocumentBo> CreateErrorBos(IEnumerable<DocumentInfoBo> requestDocs, string error)
        {
            var repositoryResults =
                requestDocs.Cast<DocumentInfoBo>().Select(docRequest => new RetrieveDocumentBo(docRequest, error));

            return repositoryResults;
        }

        /// <summary>
        /// Same as the two-argument overload, but also attaches the registry error code.
        /// </summary>
        private static IEnumerable<RetrieveDocumentBo> CreateErrorBos(IEnumerable<DocumentInfoBo> requestDocs, string error, string errorCode)
        {
            var repositoryResults =
                requestDocs.Cast<DocumentInfoBo>().Select(docRequest => new RetrieveDocumentBo(docRequest, error, errorCode));

            return repositoryResults;
        }

        /// <summary>
        /// This code tells the caller whether the documents requested were found.
        /// </summary>
        /// <param name="repositoryResponse">Retrieve Document Set Response from Initiating HIE</param>
        /// <returns>True if documents were found, false otherwise.</returns>
        private static bool IsDocumentFound(DocumentRepository_RetrieveDocumentSetResponse repositoryResponse)
        {
            if (repositoryResponse == null
                || (repositoryResponse.RetrieveDocumentSetResponse == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.DocumentResponse == null))
            {
                return false;
            }

            var documentResponse = repositoryResponse.RetrieveDocumentSetResponse.DocumentResponse;
            // Any non-empty DocumentResponse array counts as found, even when it holds fewer
            // documents than were requested; e.g. one returned out of three still yields true.
            return documentResponse.Length > 0;
        }

        /// <summary>
        /// Reads the codeContext of the first registry error only and ignores any later ones; an
        /// empty string means no error text was found, so the caller can substitute its own
        /// message.
        /// </summary>
        private string GetRegistryErrors(DocumentRepository_RetrieveDocumentSetResponse repositoryResponse)
        {
            if (repositoryResponse == null
                || (repositoryResponse.RetrieveDocumentSetResponse == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList.RegistryError[0] == null))
            {
                return string.Empty;
            }

            string errorsRegistry = repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList.RegistryError[0].codeContext;
            return errorsRegistry;
        }

        /// <summary>
        /// Mirrors GetRegistryErrors but returns the first error's errorCode, giving an empty
        /// string when that code or any parent object is null.
        /// </summary>
        private string GetRegistryErrorCode(DocumentRepository_RetrieveDocumentSetResponse repositoryResponse)
        {
            if (repositoryResponse == null
                || (repositoryResponse.RetrieveDocumentSetResponse == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList.RegistryError[0] == null)
                || (repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList.RegistryError[0].errorCode == null))
            {
                return string.Empty;
            }

            string errorsRegistry = repositoryResponse.RetrieveDocumentSetResponse.RegistryResponse.RegistryErrorList.RegistryError[0].errorCode;
            return errorsRegistry;
        }

        /// <summary>
        /// This code does the audit logging to ATNA for XDS retrieve document
        /// </summary>
        private void AuditRetrieveDocument(
            RetrieveDocumentRequestBo requestBo, 
            IList<RetrieveDocumentBo> documentResponse, 
            Uri repositoryUrl)
        {
            try
            {
                var requestConfiguration = this.RhioConfig;

                if (!requestConfiguration.Xds.UseAudit)
                {
                    // Audit is config is turned off
                    return;
                }

                // The exception thrown below is caught by this method's own catch, so an empty
                // list only produces a log entry.
                if (documentResponse.IsNullOrEmpty())
                {
                    // At least 1 document is required to log to ATNA.
                    throw new Exception("There are no documents to audit");
                }
                
                var auditClient = this.serviceFactory.CreateAuditClient();

                // Cross-community audits use the first returned document's home community id
                // reduced to its last colon-separated part; local mode records the literal N/A.
                var homeCommunityId = requestConfiguration.Xds.Mode == XdsMode.CrossCommunity
                    ? ParseHomeCommunityId(documentResponse[0].HomeCommunityId)
                    : "N/A";

                // The request is always marked successful; it takes the repository id from the
                // first returned document and lists the ids of every returned document.
                var auditRequest = new AuditRetrieveDocumentSetRequest
                    {
                        Success = true,
                        UserContext = requestBo.UserContext.ToDto(),
                        ProcessName = "Hie Gateway: Xds Service",
                        DestinationUrl = repositoryUrl.ToString(),
                        DomainPatientId = this.domainPatientIdDtoMapper.Map(requestBo.DomainPatientId),
                        DocumentIdList = documentResponse.Select(dto => dto.DocumentId).ToList(),
                        HomeCommunityId = homeCommunityId,
                        RepositoryUniqueId = documentResponse[0].RepositoryId
                    };

                var response = auditClient.AuditRetrieveDocumentSet(auditRequest);

                // A failed audit status is only logged; nothing is retried or returned to the
                // caller.
                if (response.Status == ServiceStatus.Failure)
                {
                    this.RhioLogger.Error("RetrieveDocument Audit Failed: {0}".FormatStr(response.Message));
                }
            }
            catch (Exception exception)
            {
                // Log to file, but do not throw exception. 
                // Users have already recieved their documents!
                this.RhioLogger.Error(
                    "RetrieveDocument Audit Failed: Message = {0} \n Stack trace: {1}".FormatStr(
                        exception.Message, exception.StackTrace));
            }
        }

        private static string ParseHomeCommunityId(string homeCommunityId)
        {
            if (homeCommunityId == null)
            {
                return string.Empty;
            }

            // Split urn:uuid:1.2.3.4
            var tokens = homeCommunityId.Split(':');

            if (tokens.Length != 3)
            {
                throw new Exception(
                    string.Format("Malformed homeCommunityID ({0}), format is 'urn:uuid:1.2.3.4'", homeCommunityId));
            }

            // Return 1.2.3.4
            return tokens[2];
        }

        /// <summary>
        /// Copies the patient id and user context from the original request but uses one
        /// repository's document list, so each outgoing request covers a single group.
        /// </summary>
        private RetrieveDocumentRequestBo CreateRequestForRepository(
            RetrieveDocumentRequestBo requestBo, List<DocumentInfoBo> documentInfoBos)
        {
            var repositoryRequest = new RetrieveDocumentRequestBo
            {
                Documents = documentInfoBos,
                DomainPatientId = requestBo.DomainPatientId,
                UserContext = requestBo.UserContext
            };

            return repositoryRequest;
        }
    }
}
