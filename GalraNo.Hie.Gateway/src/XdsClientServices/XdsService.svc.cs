/*
 * Exposes the gateway's XDS client operations as a WCF service. Each operation converts the
 * incoming data contract into business objects through the mapper registry, passes them to one of
 * five injected business-logic components, and maps the result back into a response contract. Most
 * operations catch exceptions and return them as an Error status carrying the exception message.
 * CreateXdm instead throws a FaultException for missing metadata, GetMetadata has no handler, and
 * some operations map their input before their try block. Queries that find nothing still report
 * Success, with an empty documents list and a "no documents found" message. RhioConfig settings
 * decide whether patient ids and repository ids are validated and which repository address appears
 * in publish errors.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using AutoMapper;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Behaviors;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.Xdm;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using DataContracts = GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using DocumentBo = GalraNo.Hie.Xds.Core.BusinessLayer.DocumentBo;
using XdmDirectoryBo = GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects.XdmDirectoryBo;
using XdmSubmissionSetBo = GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects.XdmSubmissionSetBo;
using DocumentMetadata = GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.DocumentMetadata;
using Messages = GalraNo.Hie.Gateway.Messages;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
	/// <summary>
	/// All collaborators arrive through the constructor and are kept in readonly fields, so the
	/// instance holds no per-request state and each operation builds its own objects from its
	/// request.
	/// </summary>
	[HieGatewayBehavior]
	public class XdsService : HieGatewayEnvDescriptor, IXdsService
	{
		#region Private Fields

		/// <summary>
		/// Converts data contracts to business objects and back for every operation. User contexts
		/// are the exception: they go through ToBo or, in the XDM operations, the static AutoMapper
		/// Mapper.
		/// </summary>
		private readonly IMapperRegistry mapperRegistry;

		/// <summary>
		/// Used only by CreateXdm (Compose) and OpenXdm (Extract).
		/// </summary>
		private readonly IXdmBusinessLogic xdmBusinessLogic;

		/// <summary>
		/// Serves the four registry queries: find by patient, get by id or uuid, documents with
		/// associations, and related documents.
		/// </summary>
		private readonly IXdsQueryForDocumentsBusinessLogic xdsQueryForDocumentsBl;

		private readonly IXdsGetMetadataBusinessLogic xdsGetMetadataBusinessLogic;

		/// <summary>
		/// Used by PublishDocumentImpl, PublishSnapShot, RegisterStoreDocument and
		/// UpdateStoreDocument; each of them inspects the returned registry status itself.
		/// </summary>
		private readonly IXdsPublishDocumentBusinessLogic xdsPublishDocumentBusinessLogic;

		private readonly IXdsRetrieveDocumentBusinessLogic xdsRetrieveDocumentBl;

		#endregion

		#region Constructor

		/// <summary>
		/// The parameter order differs from the field order, so match arguments by name when adding
		/// a dependency. The configuration resolver goes only to the base constructor.
		/// </summary>
		public XdsService(IMapperRegistry mapperRegistry,
			IXdmBusinessLogic xdmBusinessLogic,
			IXdsPublishDocumentBusinessLogic xdsPublishDocumentBusinessLogic,
			IXdsQueryForDocumentsBusinessLogic xdsQueryForDocumentsBusinessLogic,
			IXdsRetrieveDocumentBusinessLogic xdsRetrieveDocumentBusinessLogic,
			IXdsGetMetadataBusinessLogic xdsGetMetadataBusinessLogic,
			IRhioConfigurationResolver configurationResolver) : base(configurationResolver)
		{
			this.mapperRegistry = mapperRegistry;
			this.xdmBusinessLogic = xdmBusinessLogic;
			this.xdsPublishDocumentBusinessLogic = xdsPublishDocumentBusinessLogic;
			this.xdsQueryForDocumentsBl = xdsQueryForDocumentsBusinessLogic;
			this.xdsRetrieveDocumentBl = xdsRetrieveDocumentBusinessLogic;
			this.xdsGetMetadataBusinessLogic = xdsGetMetadataBusinessLogic;
		}

		#endregion

		#region IXdsService Members

		[HieGatewayRequestValidation]
		public DataContracts.FindAvailableDocumentsResponse FindAvailableDocuments(DataContracts.FindAvailableDocumentsRequest requestDto)
		{
			// When AddExternalId is set, the patient id check is skipped and the request goes
			// straight on to mapping, even without a master patient id.
			if (!RhioConfig.Xds.AddExternalId)
			{
				if ((requestDto.MasterPatientId == null) || (requestDto.MasterPatientId.Id.IsNullOrEmpty()))
				{
					return new DataContracts.FindAvailableDocumentsResponse(ServiceStatus.Error, Messages.RegistryInvalidPatientId);
				}				
			}

			// Mapping and user-context conversion run before the try block, so only exceptions
			// thrown by the business-logic call become an Error response here.
			var queryBo = mapperRegistry.Map<FindDocumentsQueryRequestBo>(requestDto);
			var userContext = requestDto.UserContext.ToBo();
			var patientBo = requestDto.MasterPatientId.ToBo();

			QueryForAvailableDocumentsResponseBo findAvailableDocumentsResult;
			try
			{
				findAvailableDocumentsResult = xdsQueryForDocumentsBl.FindAvailableDocuments(queryBo, userContext, patientBo);
			}
			catch (Exception ex)
			{
				return new DataContracts.FindAvailableDocumentsResponse(ServiceStatus.Error, ex.Message);
			}

			// An empty result is still a Success: the response carries an AvailableDocumentsDto
			// built from the request's patient id, plus the no-documents message.
			if (findAvailableDocumentsResult.DocumentBos.IsNullOrEmpty())
			{
				var emptyDocBos = new DataContracts.AvailableDocumentsDto(requestDto.MasterPatientId);
				return new DataContracts.FindAvailableDocumentsResponse(ServiceStatus.Success, emptyDocBos, Messages.RegistryNoDocumentsFound);				
			}

			var availableDocuments = mapperRegistry.Map<DataContracts.AvailableDocumentsDto>(findAvailableDocumentsResult.DocumentBos);
			// The request's master patient id is written onto the mapped result, replacing
			// whatever the mapping put in DomainPatientId.
			availableDocuments.DomainPatientId = requestDto.MasterPatientId;

			return new DataContracts.FindAvailableDocumentsResponse(ServiceStatus.Success, availableDocuments);
		}

		[HieGatewayRequestValidation]
		public DataContracts.RetrieveDocumentMetadataResponse RetrieveDocumentMetadata(DataContracts.RetrieveDocumentMetadataRequest request)
		{
			// At least one of DocumentIds or DocumentUuids must be present. Unlike
			// FindAvailableDocuments, every response here, errors included, carries a non-null
			// AvailableDocumentsDto.
			if (request.DocumentIds.IsNullOrEmpty() && request.DocumentUuids.IsNullOrEmpty())
			{
				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentIdsSpecified);
			}

			var queryBo = mapperRegistry.Map<GetDocumentsQueryRequestBo>(request);
			var userContext = request.UserContext.ToBo();

			QueryForAvailableDocumentsResponseBo findAvailableDocumentsResult;
			try
			{
				findAvailableDocumentsResult = xdsQueryForDocumentsBl.GetDocuments(queryBo, userContext);
			}
			catch (Exception ex)
			{
				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), ex.Message);
			}

			if (findAvailableDocumentsResult.DocumentBos.IsNullOrEmpty())
			{
				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Success, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentsFound);				
			}

			var availableDocuments = mapperRegistry.Map<DataContracts.AvailableDocumentsDto>(findAvailableDocumentsResult.DocumentBos);

			return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Success, availableDocuments);
		}

		[HieGatewayRequestValidation]
		public DataContracts.RetrieveDocumentsResponse RetrieveDocument(DataContracts.RetrieveDocumentRequest requestDto)
		{
			string errorMessage = string.Empty;
			// ValidateRequest only sets errorMessage when a check fails, so it must start as
			// string.Empty for a valid request to pass.
			bool validRequest = ValidateRequest(requestDto, ref errorMessage);
			if (!validRequest)
			{
				return new DataContracts.RetrieveDocumentsResponse(ServiceStatus.Error, errorMessage);
			}

			var businessRequest = mapperRegistry.Map<RetrieveDocumentRequestBo>(requestDto);
			var userContext = requestDto.UserContext.ToBo();

			try
			{
				var retrievedDocuments = xdsRetrieveDocumentBl.RetrieveDocument(businessRequest, userContext);
				var retrievedDocumentDtos = mapperRegistry.Map<List<DataContracts.RetrieveDocumentDto>>(retrievedDocuments);
				// Takes the first non-empty Error among the mapped documents. For example, if
				// three documents come back and only the second has Error "X", the status becomes
				// Error with message "X".
				var errorResponse = retrievedDocumentDtos.Where(retrieveDocumentDto => !string.IsNullOrEmpty(retrieveDocumentDto.Error)).Select(
					retrieveDocumentDto => retrieveDocumentDto.Error).FirstOrDefault();

				if (string.IsNullOrEmpty(errorResponse))
				{
					return new DataContracts.RetrieveDocumentsResponse(ServiceStatus.Success, retrievedDocumentDtos);
				}
				// On a partial failure, all retrieved documents are still returned in Value, so
				// the caller gets the successful ones alongside the error.
				return new DataContracts.RetrieveDocumentsResponse(ServiceStatus.Error, errorResponse) { Value = retrievedDocumentDtos };
			}
			catch (Exception ex)
			{
				// Unlike the query operations, retrieval failures are logged with their stack
				// trace before being returned as an Error.
				RhioLogger.Error("Error in RetrieveDocument: \n{0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new DataContracts.RetrieveDocumentsResponse(ServiceStatus.Error, ex.Message);
			}
		}

		/// <summary>
		/// Has no try/catch and no status check, so any exception from mapping or from the business
		/// logic leaves the operation uncaught; otherwise the response is always Success.
		/// </summary>
		[HieGatewayRequestValidation]
        public DataContracts.GetMetadataResponse GetMetadata(DataContracts.GetMetadataRequest requestDto)
		{
			var metadataRequest = mapperRegistry.Map<MetadataRequestBo>(requestDto);
            var userContext = requestDto.UserContext.ToBo();

            var metadataResponse = xdsGetMetadataBusinessLogic.GetMetadata(metadataRequest, userContext);

            var documentMetadata = mapperRegistry.Map<DocumentMetadata>(metadataResponse);

            return new DataContracts.GetMetadataResponse(ServiceStatus.Success, documentMetadata);
		}

		[HieGatewayRequestValidation]
		public MessageResponse<ServiceStatus> PublishDocument(DataContracts.PublishDocumentRequest requestDto)
		{
			//Convert service objects to business objects.
			var toPublish = mapperRegistry.Map<SubmissionSetBo>(requestDto);
			// The mapping above runs outside any try, so a mapping exception propagates; only the
			// Publish call inside PublishDocumentImpl is guarded.
			return PublishDocumentImpl(toPublish, requestDto.UserContext);
		}

		[HieGatewayRequestValidation]
		public MessageResponse<ServiceStatus> PublishMultipleDocuments(DataContracts.PublishMultipleDocumentsRequest requestDto)
		{
			try
			{
				// These checks throw inside the surrounding try, so the caller receives them as an
				// Error response carrying the thrown message rather than as a fault.
				var firstDocumentMetadata = requestDto.Documents.FirstOrDefault();
				if (firstDocumentMetadata == null)
				{
					var errorMessage = "Got PublishMultipleDocuments request with no documents. Throwing an exception.";
					RhioLogger.Error(errorMessage);
					throw new Exception("Cannot process PublishMultipleDocuments request with no documents.");
				}
				// Every document must share the first document's SourceId. For example, sources
				// "A", "A", "B" are rejected before anything is mapped or published.
				if (requestDto.Documents.Any(d => d.Item1.SourceId != firstDocumentMetadata.Item1.SourceId))
				{
					var errorMessage = "Got PublishMultipleDocuments request with Documents that have different source ids. Throwing an exception.";
					RhioLogger.Error(errorMessage);
					throw new Exception("Cannot process PublishMultipleDocuments request when Documents have different source ids.");
				}
				//Convert service objects to business objects.
				var toPublish = mapperRegistry.Map<SubmissionSetBo>(requestDto);
				return PublishDocumentImpl(toPublish, requestDto.UserContext);
			}
			catch (Exception ex)
			{
				RhioLogger.Error("Error in PublishMultipleDocuments: {0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new MessageResponse<ServiceStatus>(ServiceStatus.Error, ex.Message);
			}
		}

		[HieGatewayRequestValidation]
		public MessageResponse<ServiceStatus> PublishSnapShot(DataContracts.PublishSnapShotRequest requestDto)
		{
			try
			{
				//Convert service objects to business objects.
				var toPublish = mapperRegistry.Map<SubmissionSetBo>(requestDto);
				// Only RegistryResponse is inspected. No local-store results are checked here,
				// unlike in PublishDocumentImpl.
				var response = xdsPublishDocumentBusinessLogic.PublishSnapShot(toPublish, requestDto.UserContext.ToBo());


				var errorMessages = new System.Text.StringBuilder();
				if (response.RegistryResponse.Status != ResponseStatus.Success)
				{
					// The detailed registry errors are only logged; the caller gets the generic
					// PublishDocumentError text naming the configured publishing repository URI.
					response.RegistryResponse.RegistryErrorBoCollection.ForEach(error => errorMessages.AppendLine(error.ToString()));
					RhioLogger.Error("PublishSnapShot: Repository Returned the following errors:" + errorMessages);
					var errMessage = Messages.PublishDocumentError.FormatStr(RhioConfig.Xds.PublishingRepository.PublishingRepositoryUri.ToString());					
					return new MessageResponse<ServiceStatus>(ServiceStatus.Error, errMessage);
					
				}

				return new MessageResponse<ServiceStatus>(ServiceStatus.Success);
			}
			catch (Exception ex)
			{
				RhioLogger.Error("Error in PublishSnapShot: {0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new MessageResponse<ServiceStatus>(ServiceStatus.Error, ex.Message);
			}
		}

		[HieGatewayRequestValidation]
		public DataContracts.CreateXdmResponse CreateXdm(DataContracts.CreateXdmRequest request)
		{
			// This check sits outside the try, so missing metadata reaches the caller as a SOAP
			// fault rather than as an Error response. Any document whose Item1 is null fails it,
			// as does an empty Documents list.
			if (!request.Documents.Any() || request.Documents.Any(d => d.Item1 == null))
			{
				throw new FaultException(Messages.XdmMetadataMissing);
			}

			try
			{
				// mapping service dto to bo
			    var xdmBusinessRequest = mapperRegistry.Map<XdmSubmissionSetBo>(request);

				// When the submission set has no patient, the log line ends with an empty string
				// instead of an HL7 identifier.
				RhioLogger.Info("Exporting Media for Patient {0}".FormatStr(xdmBusinessRequest.SubmissionSetBo.Patient != null ? xdmBusinessRequest.SubmissionSetBo.Patient.ToHl7String() : string.Empty));

			    // Relies on a UserContextDto-to-UserContextBo map registered with AutoMapper's
			    // static Mapper, not on the injected registry or ToBo.
			    var businessUserContext = Mapper.Map<UserContextDto, UserContextBo>(request.UserContext);

				var xdmDirectory = xdmBusinessLogic.Compose(xdmBusinessRequest, businessUserContext);

				var xdmDirectoryDto = mapperRegistry.Map<DataContracts.XdmDirectoryDto>(xdmDirectory);

				return new DataContracts.CreateXdmResponse(ServiceStatus.Success, xdmDirectoryDto);
			}
			catch (Exception ex)
			{
				// Both the logged and the returned message are wrapped in XdmCreateError, so
				// callers see the inner exception text inside that template.
				var errorMessage = Messages.XdmCreateError.FormatStr(ex.Message);

				RhioLogger.Error(errorMessage + "\n" + ex.StackTrace);

				return new DataContracts.CreateXdmResponse(ServiceStatus.Error, errorMessage);
			}
		}

		[HieGatewayRequestValidation]
		public DataContracts.OpenXdmResponse OpenXdm(DataContracts.OpenXdmRequest request)
		{
			try
			{
				// Mapping, extraction and the response mapping all run inside the try, so any
				// failure becomes an Error response wrapped in OpenXdmError.
				var xdmDirectoryBo = mapperRegistry.Map<XdmDirectoryBo>(request.XdmContent);

				var userContextBo = Mapper.Map<UserContextDto, UserContextBo>(request.UserContext);

				var extractedDocuments = xdmBusinessLogic.Extract(xdmDirectoryBo, userContextBo);

				var response = mapperRegistry.Map<DataContracts.OpenXdmResponseDto>(extractedDocuments);

				return new DataContracts.OpenXdmResponse(ServiceStatus.Success, response);
			}
			catch (Exception ex)
			{
				var errorMessage = Messages.OpenXdmError.FormatStr(ex.Message);
				RhioLogger.Error(errorMessage + "\n" + ex.StackTrace);
				return new DataContracts.OpenXdmResponse(ServiceStatus.Error, errorMessage);
			}
		}

		[HieGatewayRequestValidation]
		public DataContracts.RetrieveDocumentMetadataResponse RetrieveDocumentAndAssociationMetadata(DataContracts.RetrieveDocumentAndAssociationMetadataRequest request)
		{
			// At least one DocumentMetadataInfo is required; unlike RetrieveDocumentMetadata, the
			// mapping runs inside the try here.
			if (request.DocumentMetadataInfos.IsNullOrEmpty())
			{
				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentIdsSpecified);
			}

			try
			{
				var queryBo = mapperRegistry.Map<RetreiveDocumentMetadataRequestBo>(request);
				var userContext = request.UserContext.ToBo();
				var responseBo = xdsQueryForDocumentsBl.GetDocumentsAndAssociations(queryBo, userContext);

				if (responseBo.DocumentBos.IsNullOrEmpty())
				{
					return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Success, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentsFound);
				}

				var availableDocuments = mapperRegistry.Map<DataContracts.AvailableDocumentsDto>(responseBo.DocumentBos);

				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Success, availableDocuments);
			}
			catch (Exception ex)
			{
				return new DataContracts.RetrieveDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), ex.Message);
			}
		}

		[HieGatewayRequestValidation]
		public MessageResponse<ServiceStatus> RegisterStoreDocument(DataContracts.RegisterStoreDocumentRequest request)
		{
			try
			{
				//Convert service objects to business objects.
				var toPublish = mapperRegistry.Map<SubmissionSetBo>(request);
				// Register's response is itself the registry status, so there is no nested
				// RegistryResponse to unwrap as in the publish paths.
				var registerResponseBo = xdsPublishDocumentBusinessLogic.Register(toPublish, request.UserContext.ToBo());

				if (registerResponseBo.Status != ResponseStatus.Success)
				{
					var errorMessages = new System.Text.StringBuilder();

					registerResponseBo.RegistryErrorBoCollection.ForEach(error => errorMessages.AppendLine(error.ToString()));

					// Unlike the publish paths, the caller receives the full list of registry
					// errors, one per line, in the returned message.
					var errorMessage = "RegisterStoreDocument: Registry Returned the following errors:" + errorMessages;

					RhioLogger.Error(errorMessage);

					return new MessageResponse<ServiceStatus>(ServiceStatus.Error, errorMessage);

				}

				return new MessageResponse<ServiceStatus>(ServiceStatus.Success);
			}
			catch (Exception ex)
			{
				RhioLogger.Error("Error in RegisterStoreDocument: {0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new MessageResponse<ServiceStatus>(ServiceStatus.Error, ex.Message);
			}
		}

		[HieGatewayRequestValidation]
		public MessageResponse<ServiceStatus> UpdateStoreDocument(DataContracts.UpdateStoreDocumentRequest request)
		{
			try
			{
				//Convert service objects to business objects.
				var toPublish = mapperRegistry.Map<SubmissionSetBo>(request);
				// Follows the same pattern as RegisterStoreDocument but calls Update. The result
				// variable keeps the name registerResponseBo.
				var registerResponseBo = xdsPublishDocumentBusinessLogic.Update(toPublish, request.UserContext.ToBo());

				if (registerResponseBo.Status != ResponseStatus.Success)
				{
					var errorMessages = new System.Text.StringBuilder();

					registerResponseBo.RegistryErrorBoCollection.ForEach(error => errorMessages.AppendLine(error.ToString()));

					var errorMessage = "UpdateStoreDocument: Registry Returned the following errors:" + errorMessages;

					RhioLogger.Error(errorMessage);

					return new MessageResponse<ServiceStatus>(ServiceStatus.Error, errorMessage);
				}

				return new MessageResponse<ServiceStatus>(ServiceStatus.Success);
			}
			catch (Exception ex)
			{

				RhioLogger.Error("Error in UpdateStoreDocument: {0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new MessageResponse<ServiceStatus>(ServiceStatus.Error, ex.Message);
			}
		}


		[HieGatewayRequestValidation]
		public DataContracts.RetrieveRelatedDocumentMetadataResponse RetrieveRelatedDocumentMetadata(DataContracts.RetrieveRelatedDocumentMetadataRequest requestDto)
		{
			// Both DocumentMetadataInfos and AssociationTypes are required. A missing
			// AssociationTypes is still reported with the no-document-ids message.
			if (requestDto.DocumentMetadataInfos.IsNullOrEmpty() || requestDto.AssociationTypes.IsNullOrEmpty())
			{
				return new DataContracts.RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentIdsSpecified);
			}

			try
			{
				var queryBo = mapperRegistry.Map<RetrieveRelatedDocumentMetadataRequestBo>(requestDto);
				var userContext = requestDto.UserContext.ToBo();
				var responseBo = xdsQueryForDocumentsBl.GetRelatedDocuments(queryBo, userContext);

				if (responseBo.DocumentBos.IsNullOrEmpty())
				{					
					return new DataContracts.RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Success, new DataContracts.AvailableDocumentsDto(), Messages.RegistryNoDocumentsFound);
				}

				var availableDocuments = mapperRegistry.Map<DataContracts.AvailableDocumentsDto>(responseBo.DocumentBos);

				return new DataContracts.RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Success, availableDocuments);
			}
			catch (Exception ex)
			{
				return new DataContracts.RetrieveRelatedDocumentMetadataResponse(ServiceStatus.Error, new DataContracts.AvailableDocumentsDto(), ex.Message);
			}
		}

		#endregion

		#region Private Methods

		/// <summary>
		/// Judges a publish in two stages: the registry status first, then, only if that succeeded,
		/// each local store result in the gateway. Only the Publish call is guarded; failures after
		/// it are not caught here.
		/// </summary>
		private MessageResponse<ServiceStatus> PublishDocumentImpl(SubmissionSetBo submissionSetBo, UserContextDto userContext)
		{
			PublishDocumentResponseBo publishResponse = null;
			try
			{
				publishResponse = xdsPublishDocumentBusinessLogic.Publish(submissionSetBo, userContext.ToBo());

			}
			catch (Exception ex)
			{
				RhioLogger.Error("Error in PublishDocument: {0}\n{1}".FormatStr(ex.Message, ex.StackTrace));
				return new MessageResponse<ServiceStatus>(ServiceStatus.Error, ex.Message);
			}

			// publishResponse cannot be null at this point, because the catch above returns
			// whenever Publish throws.
			var registryResponse = publishResponse.ProvideAndRegisterResponse.RegistryResponse;
			var errorMessages = new System.Text.StringBuilder();

			MessageResponse<ServiceStatus> response;
					
			if (registryResponse.Status != ResponseStatus.Success)
			{
				// As in PublishSnapShot, the registry's detailed errors are only logged, while the
				// caller gets the generic message with the repository URI.
				registryResponse.RegistryErrorBoCollection.ForEach(error => errorMessages.AppendLine(error.ToString()));
				RhioLogger.Error("PublishDocument: Repository Returned the following errors:" + errorMessages);
				var errMessage = Messages.PublishDocumentError.FormatStr(RhioConfig.Xds.PublishingRepository.PublishingRepositoryUri.ToString());
				response = new MessageResponse<ServiceStatus>(ServiceStatus.Error, errMessage);
			}
			else
			{
				// Check success of document store in the gateway.
				if (publishResponse.StoreDocumentLocallyResponse.Any(r => !r.Status))
				{
					var message = new System.Text.StringBuilder();
					publishResponse
						.StoreDocumentLocallyResponse
						.Where(r => !r.Status)
						.ForEach(r => message.AppendLine(r.Message));
					response = new MessageResponse<ServiceStatus>(ServiceStatus.Error, message.ToString());
				}
				else
				{
					response = new MessageResponse<ServiceStatus>(ServiceStatus.Success);
				}
			}

			return response;
		}

		/// <summary>
		/// Runs the checks in order, and the first failing one sets errorMessage; later checks are
		/// skipped through the else-if chain. The result is true only when errorMessage still
		/// equals string.Empty, so a caller that passes in a non-empty string always gets false.
		/// </summary>
		public bool ValidateRequest(DataContracts.RetrieveDocumentRequest request, ref string errorMessage)
		{
			var documents = request.Documents;

			if (documents.IsNullOrEmpty())
			{
				errorMessage = Messages.RepositoryNoDocumentsRequested;
			}
			else if (documents.TrueForOne(doc => doc.DocumentId.IsNullOrEmpty()))
			{
				errorMessage = Messages.RepositoryInvalidDocId;
			}
			else if ((RhioConfig.Xds.Mode == Gateway.Contracts.Configuration.Xds.XdsMode.CentralizedRepository))
			{
				// Ensures each Document has a RepositoryId.
				if (documents.TrueForOne(doc => doc.RepositoryId.IsNullOrEmpty()))
				{
					errorMessage = Messages.RepositoryInvalidRepositoryId;
				}
			}

			return errorMessage == string.Empty;
		}

		#endregion

	}
}
