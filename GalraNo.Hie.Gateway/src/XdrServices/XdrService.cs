/*
 * A document repository service endpoint that handles provide-and-register and
 * retrieve-document-set requests. Provide-and-register first validates the call through the
 * metadata inspector and reads the raw SOAP text and Direct headers. It maps the request to a
 * SubmissionSetBo, then sends it either to MDN processing or to XDR processing, and maps the
 * result back to a response. Both operations get a fresh business-logic object from the factory
 * and give it a user context built from configuration. Exceptions are mapped into a response
 * rather than rethrown, and provide-and-register audits every non-MDN call in its finally block.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
    using System;
    using System.Globalization;
    using System.Linq;
    using System.ServiceModel;

    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.Core.Logging;
    using GalraNo.Hie.Core.Wcf;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.Gateway.BusinessObjects;
    using GalraNo.Hie.Gateway.Contracts.Configuration;
    using GalraNo.Hie.Gateway.Mappers;
    using GalraNo.Hie.Gateway.XdrPatientRequestProcessor;
    using GalraNo.Hie.Gateway.XdrServices.BL;
    using GalraNo.Hie.ExternalServiceTypes.Builder;
    using GalraNo.Hie.Xds.Core;
    using GalraNo.Hie.Xds.Core.BusinessLayer;
    using GalraNo.Hie.Xds.Core.Behaviors;
    using GalraNo.Hie.Gateway.Configuration;
    using GalraNo.Core.Logging;
    using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;

    [LoggableBehavior("HieGateway", LogFramework.Log4Net)]
    public class XdrService : XdsService, DocumentRepository_PortType
    {
        private readonly IMapperRegistry mapperRegistry;
        private readonly IXdrBusinessLogicFactory xdrBusinessLogicFactory;
        private readonly InboundService config;
        /// <summary>
        /// Comes from the configuration resolver rather than being injected directly.
        /// </summary>
        private readonly ICoreLogger logger;
        /// <summary>
        /// Read once at construction, and used only to supply ExternalSystemId for the user
        /// context.
        /// </summary>
        private readonly Rhio defaultRhioConfiguration;
        private readonly IXdsMetadataInspector metadataInspector;
        private readonly IGalraNoServiceProvider galraNoServiceProvider;

        public XdrService(
            IMapperRegistry mapperRegistry,
            IXdrBusinessLogicFactory xdrBusinessLogicFactory,
            InboundService inboundServiceConfig,
            IRhioConfigurationResolver configurationResolver,
            IXdsMetadataInspector metadataInspector,
            IGalraNoServiceProvider galraNoServiceProvider)
        {
            this.mapperRegistry = mapperRegistry;
            this.xdrBusinessLogicFactory = xdrBusinessLogicFactory;
            this.metadataInspector = metadataInspector;
            this.galraNoServiceProvider = galraNoServiceProvider;

            this.config = inboundServiceConfig;
            this.defaultRhioConfiguration = configurationResolver.DefaultRhioConfiguration;
            this.logger = configurationResolver.DefaultLogger;
        }

        [XdsRequestValidation("HieGateway", LogFramework.Log4Net)]
        public DocumentRepository_ProvideAndRegisterDocumentSetbResponse DocumentRepository_ProvideAndRegisterDocumentSetb(DocumentRepository_ProvideAndRegisterDocumentSetbRequest request)
        {
            // Both variables are declared outside the try so the finally block can read them. Each
            // stays null if a failure happens before it is assigned.
            ProvideAndRegisterResponseBo providesResponse = null;

            SubmissionSetBo submissionSetBo = null;

            IXdrBusinessLogic xdrBusinessLogic = this.xdrBusinessLogicFactory.GetXdrBusinessLogic();

            // Starts as false, so an exception thrown before the headers are inspected still leads
            // to an audit.
            bool isMdnNotification = false;
            try
            {
                // If validation throws, the catch maps the exception, and the finally block then
                // audits with success false and a null submission set.
                this.metadataInspector.Validate();
                var soapMsg = this.metadataInspector.GetSoapMsg();

                string mdnTransactionId;
                // The out value is the relatesTo attribute of the Direct notification element. It
                // is empty when the call is not an MDN.
                isMdnNotification = this.metadataInspector.IsMdnNotification(out mdnTransactionId);

                // The user context is set on the business logic before any processing call is made
                // on it.
                this.AssignUserContext(xdrBusinessLogic);
                submissionSetBo = this.mapperRegistry.Map<SubmissionSetBo>(request.ProvideAndRegisterDocumentSetRequest);
                submissionSetBo.ExternalMsg = soapMsg;

                this.LogProcessingRequest(submissionSetBo);
                // MDN processing needs the related transaction id. XDR processing instead takes
                // the metadata level and the Direct sender address read from the SOAP headers.
                providesResponse = isMdnNotification
                    ? xdrBusinessLogic.ProcessMdn(submissionSetBo, mdnTransactionId, this.galraNoServiceProvider)
                    : xdrBusinessLogic.ProcessXdr(submissionSetBo, this.metadataInspector.GetXdsMetadataLevel(), this.metadataInspector.GetDirectFromAddress());

                return this.mapperRegistry.Map<DocumentRepository_ProvideAndRegisterDocumentSetbResponse>(providesResponse);
            }
            catch (Exception exception)
            {
                // Failures are returned as a mapped error response rather than propagating to the
                // caller as a fault.
                return this.mapperRegistry.Map<DocumentRepository_ProvideAndRegisterDocumentSetbResponse>(exception);
            }
            finally
            {
                // Success is true only when a response was produced and its registry status equals
                // Success. A mapped exception therefore always counts as a failure.
                bool success = false;

                if (providesResponse != null)
                {
                    success = (providesResponse.RegistryResponse.Status == GalraNo.Hie.Xds.Core.BusinessLayer.ResponseStatus.Success);
                }

                // MDN notifications are never audited here. Every other call is audited, whether
                // it succeeded or failed.
                if (!isMdnNotification)
                {
                    xdrBusinessLogic.Audit(success, submissionSetBo);
                }
            }
        }

        private void LogProcessingRequest(SubmissionSetBo submissionSetBo)
        {
            // When the submission set has no patient, the PatientId part of the message is logged
            // as empty.
            this.logger.Info("Processing Xdr Request Submission Set Id: {0}, PatientId: {1}".FormatStr(submissionSetBo.UniqueId, submissionSetBo.Patient != null ? submissionSetBo.Patient.ToHl7String() : string.Empty));
        }

        private void AssignUserContext(IXdrBusinessLogic xdrBusinessLogic)
        {
            // Both ids are formatted with the invariant culture, so their text does not depend on
            // the server's locale.
            UserContextBo userContext =
                new UserContextBo
                {
                    UserId = this.config.UserId.ToString(CultureInfo.InvariantCulture),
                    ExternalSystemId = this.defaultRhioConfiguration.ExternalSystemId.ToString(CultureInfo.InvariantCulture)
                };

            xdrBusinessLogic.UserContextBo = userContext;
        }

        public DocumentRepository_RetrieveDocumentSetResponse DocumentRepository_RetrieveDocumentSet(DocumentRepository_RetrieveDocumentSetRequest request)
        {
            try
            {
                // These FaultExceptions are caught by the catch below and mapped into the response
                // like any other error.
                if (request == null)
                {
                    throw new FaultException("Request parameter is missing");
                }

                if (request.RetrieveDocumentSetRequest == null)
                {
                    throw new FaultException("RetrieveDocumentSetRequest parameter is missing");
                }

                IXdrBusinessLogic xdrBusinessLogic = this.xdrBusinessLogicFactory.GetXdrBusinessLogic();
                AssignUserContext(xdrBusinessLogic);
                // The request object is passed in directly as the sequence of document requests.
                var ids = GetRetrieveDocumentSetUniqueIds(request.RetrieveDocumentSetRequest);
                // The ids are joined with semicolons: two ids "a" and "b" are logged as "a;b".
                this.logger.Info("Processing retrieve document Ids {0}".FormatStr(ids.Join(";")));

                var documents = xdrBusinessLogic.RetrieveOnDemandDocument(ids);
                return this.mapperRegistry.Map<DocumentRepository_RetrieveDocumentSetResponse>(documents);
            }
            catch (Exception exception)
            {
                // The wrapper keeps the same message and holds the original exception as its inner
                // exception. Of the original's Data entries, only "errCode" is copied across
                // before mapping.
                var newEx = new Exception(exception.Message, exception);

                if (exception.Data.Contains("errCode"))
                {
                    newEx.Data.Add("errCode", exception.Data["errCode"]);
                }

                return mapperRegistry.Map<DocumentRepository_RetrieveDocumentSetResponse>(newEx);
            }
        }

        /// <summary>
        /// The result keeps the request order and one entry per document request, so an empty
        /// sequence yields an empty array.
        /// </summary>
        private static string[] GetRetrieveDocumentSetUniqueIds(
            System.Collections.Generic.IEnumerable<RetrieveDocumentSetRequestTypeDocumentRequest> documentRequests)
        {
            return
                documentRequests.Select(e => e.DocumentUniqueId)
                    .ToArray();
        }
    }
}
