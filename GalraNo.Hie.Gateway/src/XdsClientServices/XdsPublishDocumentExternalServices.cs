namespace GalraNo.Hie.Gateway.XdsClientServices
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
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.Gateway.BusinessObjects;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Hie.Gateway.Contracts;
    using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
    using GalraNo.Hie.Gateway.Saml;
    using GalraNo.Hie.Xds.Core.BusinessLayer;

    /// <summary>
    /// The outside services a publish goes to: the publishing repository (provide and register, ITI-41), the registry
    /// (register on-demand, ITI-61; update document set, ITI-57), and the gateway's audit service, which records each.
    /// An audit that fails is logged and never fails the exchange it describes.
    /// </summary>
    public class XdsPublishDocumentExternalServices : HieGatewayEnvDescriptor, IXdsPublishDocumentExternalServices
    {
        private const string ProcessName = "Hie Gateway: Xds Service";

        private readonly IMapperRegistry mapperRegistry;

        private readonly IServiceFactory serviceFactory;

        private readonly ISamlTokenProvider samlTokenProvider;

        private readonly ICommunicator communicator;

        private readonly IMapper<DomainPatientIdBo, DomainPatientId> domainPatientIdDtoMapper = new DomainPatientIdDtoMapper();

        public XdsPublishDocumentExternalServices(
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

        public ProvideAndRegisterResponseBo ProvideAndRegisterToRepository(SubmissionSetBo submissionSetBo, UserContextBo userContextBo)
        {
            var repository = RhioConfig.Xds.PublishingRepository;
            var request = mapperRegistry.Map<DocumentRepository_ProvideAndRegisterDocumentSetbRequest>(submissionSetBo);
            var clientProxy = serviceFactory.Create<DocumentRepository_PortType>(
                repository.PublishingRepositoryUri,
                SecurityHelper.GetCertificateDetails(repository.Security, CertificateDetail.PrivateLocalThumbPrint),
                () => GetBehaviors(userContextBo),
                WSMessageEncoding.Mtom);

            RhioLogger.Info("Publishing submission set {0} to {1}".FormatStr(submissionSetBo.UniqueId, repository.PublishingRepositoryUri));
            DocumentRepository_ProvideAndRegisterDocumentSetbResponse response = communicator.Communicate(
                repository.Security,
                arg => clientProxy.DocumentRepository_ProvideAndRegisterDocumentSetb(arg),
                RhioLogger,
                request);
            return mapperRegistry.Map<ProvideAndRegisterResponseBo>(response);
        }

        public RegistryResponseBo RegisterOnDemandToRegistry(SubmissionSetBo submissionSetBo, UserContextBo userContextBo)
        {
            return SendToRegistry(submissionSetBo, userContextBo, (client, request) => client.DocumentRegistry_RegisterOnDemandDocumentEntry(request));
        }

        public RegistryResponseBo UpdateDocumentSetToRegistry(SubmissionSetBo submissionSetBo, UserContextBo userContextBo)
        {
            return SendToRegistry(submissionSetBo, userContextBo, (client, request) => client.DocumentRegistry_UpdateDocumentSet(request));
        }

        public void AuditProvideAndRegister(SubmissionSetBo submissionSetBo, bool wasSuccessful, bool direct, UserContextBo userContextBo)
        {
            Audit("PublishDocument", client => client.AuditPublishDocument(new AuditPublishDocumentRequest
            {
                Success = wasSuccessful,
                Direct = direct,
                UserContext = userContextBo.ToDto(),
                ProcessName = ProcessName,
                DestinationUrl = RhioConfig.Xds.PublishingRepository.PublishingRepositoryUri.ToString(),
                DomainPatientId = domainPatientIdDtoMapper.Map(submissionSetBo.Patient),
                SubmissionSetOid = submissionSetBo.UniqueId,
                DocumentIdList = submissionSetBo.DocumentBos.Select(d => d.UniqueId).ToList()
            }));
        }

        public void AuditRegisterOnDemand(SubmissionSetBo submissionSetBo, bool wasSuccessful, UserContextBo userContextBo)
        {
            Audit("RegisterOnDemand", client => client.AuditRegisterOnDemandDocument(new AuditRegisterOnDemandDocumentRequest
            {
                Success = wasSuccessful,
                UserContext = userContextBo.ToDto(),
                ProcessName = ProcessName,
                DestinationUrl = RegistryUri.ToString(),
                DomainPatientId = domainPatientIdDtoMapper.Map(submissionSetBo.Patient),
                SubmissionSetOid = submissionSetBo.UniqueId
            }));
        }

        public void AuditUpdateDocumentSet(SubmissionSetBo submissionSetBo, bool wasSuccessful, UserContextBo userContextBo)
        {
            Audit("UpdateDocumentSet", client => client.AuditUpdateDocumentSet(new AuditUpdateDocumentSetRequest
            {
                Success = wasSuccessful,
                UserContext = userContextBo.ToDto(),
                ProcessName = ProcessName,
                DestinationUrl = RegistryUri.ToString(),
                DomainPatientId = domainPatientIdDtoMapper.Map(submissionSetBo.Patient),
                SubmissionSetOid = submissionSetBo.UniqueId
            }));
        }

        private Uri RegistryUri
        {
            get { return RhioConfig.Xds.LocalCommunity.RegistryUri; }
        }

        private RegistryResponseBo SendToRegistry(
            SubmissionSetBo submissionSetBo,
            UserContextBo userContextBo,
            Func<DocumentRegistryUpdate_PortType, DocumentRegistry_RegisterDocumentSetbRequest, DocumentRegistry_RegisterDocumentSetbResponse> send)
        {
            var security = RhioConfig.Xds.LocalCommunity.Security;
            var request = mapperRegistry.Map<DocumentRegistry_RegisterDocumentSetbRequest>(submissionSetBo);
            var clientProxy = serviceFactory.Create<DocumentRegistryUpdate_PortType>(
                RegistryUri,
                SecurityHelper.GetCertificateDetails(security, CertificateDetail.PrivateLocalThumbPrint),
                () => GetBehaviors(userContextBo));

            RhioLogger.Info("Sending submission set {0} to the registry {1}".FormatStr(submissionSetBo.UniqueId, RegistryUri));
            DocumentRegistry_RegisterDocumentSetbResponse response = communicator.Communicate(
                security,
                arg => send(clientProxy, arg),
                RhioLogger,
                request);
            return mapperRegistry.Map<RegistryResponseBo>(response.RegistryResponse);
        }

        private void Audit(string what, Func<Contracts.AuditService.ServiceContracts.IAtnaAuditClientService, AtnaMessageResponse> send)
        {
            if (!RhioConfig.Xds.UseAudit)
            {
                return;
            }

            try
            {
                var response = send(serviceFactory.CreateAuditClient());
                if (response.Status == ServiceStatus.Failure)
                {
                    RhioLogger.Error("{0} Audit Failed: {1}".FormatStr(what, response.Message));
                }
            }
            catch (Exception exception)
            {
                RhioLogger.Error("{0} Audit Failed: Message = {1} \n Stack trace: {2}".FormatStr(what, exception.Message, exception.StackTrace));
            }
        }

        /// <summary>The custom SOAP header behavior (when configured), SAML (when enabled), then logging.</summary>
        private List<IEndpointBehavior> GetBehaviors(UserContextBo userContext)
        {
            var behaviors = new List<IEndpointBehavior>();
            var requestConfiguration = RhioConfig;

            if (requestConfiguration.Xds.CustomSoapHeader != null)
            {
                bool setToAddress = requestConfiguration.Xds.CustomSoapHeader.UseToAddress;
                if (!requestConfiguration.Xds.CustomSoapHeader.FromAddress.IsNullOrEmpty() || setToAddress)
                {
                    behaviors.Add(new CustomSoapHeaderBehavior(requestConfiguration.Xds.CustomSoapHeader.FromAddress, setToAddress, RhioLogger));
                }
            }

            if ((requestConfiguration.Xds.Saml != null) && requestConfiguration.Xds.Saml.Enabled)
            {
                behaviors.Add(samlTokenProvider.GetSamlBehavior(userContext, requestConfiguration.ExternalSystemId, null, requestConfiguration.Xds.Saml));
            }

            if (RhioLogger != null)
            {
                behaviors.Add(new LoggableClientBehavior(RhioLogger));
            }

            return behaviors;
        }
    }
}
