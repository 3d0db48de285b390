/*
 * Handles inbound XDR work for the HIE gateway. It forwards received documents and submission sets
 * to the GalraNo service for storage, and it builds on-demand documents when they are retrieved.
 * It also sends ATNA audits for provide-and-register and retrieve operations. Every outgoing
 * request carries one cached UserContextDto, which is mapped from UserContextBo on first read and
 * then changed in place by later steps. The on-demand path chains calls in this order:
 * registration lookup, consent check, content generation, duplicate check, previous-document
 * fetch, metadata, local store and an optional repository publish. The GalraNo, audit,
 * content-generation and XDS clients are created through the service factory the first time each
 * one is used.
 */
namespace GalraNo.Hie.Gateway.XdrServices
{
	using System;
	using System.Collections.Generic;
	using System.Globalization;
	using System.IO;
	using System.Linq;
	using System.Security.Cryptography;
	using System.ServiceModel;
	using System.Text;
	using GalraNo.Core.Cryptography;
	using GalraNo.Core.Logging;
	using GalraNo.Core.Xml;
	using GalraNo.Hie.Core;
	using GalraNo.Hie.Core.Extensions;
	using GalraNo.Hie.Core.Wcf;
	using GalraNo.Hie.Gateway.BusinessObjects;
	using GalraNo.Hie.Gateway.Configuration;
	using GalraNo.Hie.Gateway.Contracts;
	using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
	using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
	using GalraNo.Hie.Gateway.Contracts.Configuration;
	using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
	using GalraNo.Hie.Gateway.Contracts.GalraNoServices.ServiceContracts;
	using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
	using GalraNo.Hie.Gateway.Contracts.PatientServices.ServiceContracts;
	using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
	using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
	using GalraNo.Hie.Gateway.XdrServices.BL;
	using GalraNo.Hie.Gateway.XdsClientServices.Dao;
	using GalraNo.Hie.Gateway.XdsClientServices.Mappers;
	using GalraNo.Hie.Xds.Core.BusinessLayer;
	using GalraNo.Interfaces.Common;

	/// <summary>
	/// This class provides functions to store and validate XDS documents with the Hie
	/// Gateway.
	/// </summary>
	public class XdrServiceProvider : HieGatewayEnvDescriptor, IXdrServiceProvider
	{
		/// <summary>
		/// The mapper registry.
		/// </summary>
		private readonly IMapperRegistry mapperRegistry;

		/// <summary>
		/// The service factory
		/// </summary>
		private readonly IServiceFactory serviceFactory;

		/// <summary>
		/// This class maintains all the configuration information for the XDR service.
		/// </summary>
		private readonly XdsRecipient xdrServiceConfig;

		/// <summary>
		/// The DB access object for <see cref="XdsClientGlobalOid"/>
		/// </summary>
		private readonly IXdsServicesDao dao;

		/// <summary>
		/// The user context.
		/// </summary>
		private UserContextDto userContextDto;

		/// <summary>
		/// The logger instance to be used by this class.
		/// </summary>
		private readonly ICoreLogger logger;

		/// <summary>
		/// Service managers
		/// </summary>
		private IGalraNoService galraNoService;
		/// <summary>
		/// Clients built lazily by the properties below, so a client that an operation never
		/// touches is never created.
		/// </summary>
		private IAtnaAuditClientService atnaService;
		private IContentGenerationService contentGenerationService;
		private IXdsService xdsService;

		/// <summary>
		/// Gets or sets the user context.
		/// </summary>
		/// <value>The user context.</value>
		public UserContextBo UserContextBo
		{
			// Must be assigned before UserContextDto is first read, because that read maps this
			// value once and caches the result.
			get;
			set;
		}

		/// <summary>
		/// Maps UserContextBo into the backing field only on the first read, so later changes to
		/// UserContextBo do not reach the DTO. The same cached object is returned to every request
		/// builder, and other methods write to it directly.
		/// </summary>
		private UserContextDto UserContextDto
		{
			get
			{
				if (this.userContextDto == null)
				{
					this.userContextDto = AutoMapper.Mapper.Map<UserContextBo, UserContextDto>(UserContextBo);
				}

				// Runs on every read. The current UTC time is encrypted into AppIdentifier on the
				// shared object, so a request built earlier shows the stamp of the latest read
				// because it holds the same instance.
				userContextDto.AppIdentifier =
					NGRijndael.Encrypt(DateTime.Now.ToUniversalTime().ToString(CultureInfo.InvariantCulture), "APP_IDENTIFIER_KEY_PLACEHOLDER");

				return this.userContextDto;
			}
		}

		/// <summary>
		/// Creates the GalraNo service client on first access and reuses it for the life of this
		/// provider.
		/// </summary>
		private IGalraNoService GalraNoService
		{
			get { return galraNoService ?? (galraNoService = serviceFactory.CreateGalraNoService()); }
		}

		/// <summary>
		/// Creates the ATNA audit client on first access. Only the two audit methods reach it.
		/// </summary>
		private IAtnaAuditClientService AtnaService
		{
			get { return atnaService ?? (atnaService = serviceFactory.CreateAuditClient()); }
		}

		/// <summary>
		/// Creates the content-generation client on first access. Only the on-demand path uses it,
		/// to build CCD content.
		/// </summary>
		private IContentGenerationService ContentGenerationService
		{
			get { return contentGenerationService ?? (contentGenerationService = serviceFactory.CreateContentGenerationService()); }
		}

		/// <summary>
		/// Creates the XDS client on first access. It is used for metadata extraction and snapshot
		/// publishing.
		/// </summary>
		private IXdsService XdsService
		{
			get { return xdsService ?? (xdsService = serviceFactory.CreateXdsService()); }
		}

		#region Constructors and Destructor

		/// <summary>
		/// Only the XDS recipient section of the inbound configuration is kept. The loggers
		/// dictionary must contain the "HieGateway" key, or construction fails.
		/// </summary>
		public XdrServiceProvider(IMapperRegistry mapperRegistry, IServiceFactory serviceFactory,
			InboundService xdrServiceConfig, Dictionary<string, ICoreLogger> loggers, IXdsServicesDao dao, IRhioConfigurationResolver rhioConfigurationResolver)
				: base(rhioConfigurationResolver)
		{
			if (dao == null)
			{
				throw new ArgumentNullException("dao");
			}

			if (rhioConfigurationResolver == null)
			{
				throw new ArgumentNullException("rhioConfigurationResolver");
			}

			this.mapperRegistry = mapperRegistry;
			this.serviceFactory = serviceFactory;

			// A missing XdsRecipient section stops construction, because the audit methods later
			// read UseAudit from it.
			if (xdrServiceConfig.XdsRecipient == null)
			{
				throw new Exception("Unable to get configuration for XDS recipient");
			}

			this.xdrServiceConfig = xdrServiceConfig.XdsRecipient;
			this.dao = dao;

			// TryGetValue writes straight into the readonly logger field. This works because the
			// assignment happens inside the constructor.
			if (!loggers.TryGetValue("HieGateway", out logger))
			{
				throw new Exception("Unable to get logger for XdrServiceProvider");
			}
		}

		#endregion

		#region Methods

		#region Code to validate and write a docuement to HieDocument

		/// <summary>
		/// Stores the Hie document.
		/// </summary>
		/// <param name="documentBo">The document bo.</param>
		/// <param name="galraNoPersonId">The galrano person id.</param>
		/// <param name="workflowNotification">The workflow notification.</param>
		/// <param name="submissionSetUniqueId">The submission set unique id.</param>
		/// <param name="submissionSetUuid"></param>
		/// <returns></returns>
		public bool StoreHieDocument(DocumentBo documentBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification,
			string submissionSetUniqueId, string submissionSetUuid, string directSubject, string directFromAddress, HieDocumentSource sourceType, string practiceId)
		{
			// The request builder parses the patient's birth date and maps demographics, so bad
			// document data throws here, before any service call is made.
			var request = CreateStoreHieDocumentRequest(documentBo, galraNoPersonId, externalSystemId, workflowNotification, submissionSetUniqueId, submissionSetUuid, directSubject, directFromAddress, sourceType, practiceId);			
			var storeHieDocumentResponse = GalraNoService.StoreHieDocument(request);
			// Any status other than Success is treated as failure. It is logged and reported as
			// false rather than thrown.
			if (storeHieDocumentResponse.Status != ServiceStatus.Success)
			{
					var hieErrorMessage = StringExtensions.FormatStr("XdrService failed to store document using GalraNoServices. Response: {0}",
						 storeHieDocumentResponse.Message);
					logger.Error(hieErrorMessage);
					return false;
			}
						return true;
		}

		/// <summary>
		/// Same pattern as StoreHieDocument, but all documents in the set travel in one request
		/// with shared patient data. Failure is logged and returned as false.
		/// </summary>
		public bool StoreHieSubmissionSet(SubmissionSetBo submissionSetBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification, HieDocumentSource sourceType)
		{
			var request = CreateStoreHieSubmissionSetRequest(submissionSetBo, galraNoPersonId, externalSystemId, workflowNotification, sourceType);

			var storeHieSubmissionSetResponse = GalraNoService.StoreHieSubmissionSet(request);
			if (storeHieSubmissionSetResponse.Status != ServiceStatus.Success)
			{
				var hieErrorMessage = StringExtensions.FormatStr("XdrService failed to store submission set using GalraNoServices. Response: {0}",
					 storeHieSubmissionSetResponse.Message);
				logger.Error(hieErrorMessage);
				return false;
			}
			return true;
		}

		#region RetrieveOnDemandDocument

		/// <summary>
		/// Builds each requested on-demand document in turn. An exception in any step before
		/// publishing ends the whole call, and documents already built in this call are not
		/// returned. Example: with ids ["a","b"], if "b" has no active registration,
		/// GetRegistration throws and the caller receives no list.
		/// </summary>
		public List<DocumentBo> RetrieveOnDemandDocument(string[] uniqueIds)
		{
			var returnList = new List<DocumentBo>();
			foreach (var uniqueId in uniqueIds)
			{
				logger.Info(StringExtensions.FormatStr("Processing retrieve on-demand document Ids {0}", uniqueId));

				// Throws when the registration is missing or inactive. It also copies the
				// registration's practice, person and external system into the shared user context
				// that every later call sends.
				var registration = GetRegistration(uniqueId);
				if (registration == null)
				{
					throw new Exception("Unable to get on-demand registration.");
				}

				// The resolved RHIO id is only checked for emptiness here. The on-demand settings
				// are read from RhioConfig.
				var rhioId = ExternalSystemIdentifierResolver.Instance
					.GetRhioIdFromExternalSystemId(
						registration.ExternalSystemId.ToString(CultureInfo.InvariantCulture));

				if (rhioId.IsNullOrEmpty())
				{
					throw new Exception(StringExtensions.FormatStr("Unable to locate RHIO corresponding to external system '{0}'",
						registration.ExternalSystemId));
				}

				if (RhioConfig.Xds == null || RhioConfig.Xds.OnDemand == null)
				{
					throw new Exception(StringExtensions.FormatStr("Unable to locate XDS on-demand RHIO configuration corresponding to external system '{0}'",
						registration.ExternalSystemId));
				}

				var persistToRepository = RhioConfig.Xds.OnDemand.PersistToRepository;
				var oid = RhioConfig.Xds.OnDemand.RepositoryOid;
				var persistentOid = RhioConfig.Xds.OnDemand.PersistentRepositoryOid;

				// This writes to the backing field directly. It is non-null here because
				// GetRegistration has already read UserContextDto.
				userContextDto.EnterpriseId = registration.EnterpriseId;

				ValidatePatientConsent(registration);

				string content = GetContent(registration);
				string replacementOfId = string.Empty;

				// Asks the GalraNo service whether this freshly generated content is already
				// stored for the person.
				bool documentExists = DocumentExists(content, registration.PersonId);

				string previousContent;
				string documentOid;
				string documentUuid;

				// Looks up the document previously stored for this registration's UUID. The
				// content is empty when none was found.
				FetchPreviousDocumentContent(registration.PersonId, registration.DocumentUuid,
					out previousContent, out documentOid, out documentUuid);

				// When the content already exists, the previously stored text and its unique id
				// are reused, and nothing new is stored or published.
				if (documentExists)
				{
					if (!previousContent.IsNullOrEmpty())
					{
						content = previousContent;
					}
				}
				else
				{
					// New content with an earlier version present: the new document replaces it.
					// Example: previous UUID "urn:uuid:X" becomes metadata.ReplacementOf. With no
					// earlier content, ReplacementOf stays empty.
					if (!string.IsNullOrEmpty(previousContent))
					{
						replacementOfId = documentUuid;
					}
					// A new document always gets a freshly generated unique id, derived from the
					// registration's source OID.
					documentOid = dao.GenerateOid(registration.SourceOid);
				}

				DocumentMetadata metadata = GetDocumentMetadata(content, registration,
					replacementOfId, documentOid, oid);

				DocumentBo documentBo = MapToDocumentBo(metadata, content, registration);

				// Only new content is stored. A failed store is logged inside StoreLocally, and
				// the document is still returned.
				if (!documentExists)
				{
					StoreLocally(documentBo, registration);
				}

				// Publishing depends on the RHIO PersistToRepository flag and applies only to new
				// content. NewRepositoryId is set only when the publish does not throw.
				if (persistToRepository && !documentExists)
				{
					try
					{
						PublishToExchange(metadata, content, registration);
						documentBo.NewRepositoryId = persistentOid;
					}
					catch (Exception e)
					{
						// Don't let this kill the whole request
						logger.Warning(
							StringExtensions.FormatStr("Unable to publish on-demand document to repository during the retrieve. Exception: {0}. Stack Trace: {1}"
								, e.Message, e.StackTrace));
					}
				}
				returnList.Add(documentBo);
			}
			return returnList;
		}

		#endregion //RetrieveOnDemandDocument

		/// <summary>
		/// Stores the built on-demand document with no workflow notification and empty Direct
		/// fields, tagged as OnDemand, under the registration's submission set ids.
		/// </summary>
		private void StoreLocally(DocumentBo documentBo, OnDemandRegistrationDto registration)
		{
			bool storeSuccess = StoreHieDocument(documentBo, registration.PersonId,
				registration.ExternalSystemId, null, registration.SubmissionSetUniqueId, registration.SubmissionSetUuid, "", "", HieDocumentSource.OnDemand,
				registration.PracticeId);

			if (!storeSuccess)
			{
				logger.Error(StringExtensions.FormatStr("XdrService failed to store document locally for document Id : {0}", documentBo.UniqueId));
			}
		}

		/// <summary>
		/// Throws only on a Failed status, and the on-demand caller catches that and logs it as a
		/// warning. Other non-success statuses pass silently.
		/// </summary>
		private void PublishToExchange(DocumentMetadata metadata, string content, OnDemandRegistrationDto registration)
		{
			PublishSnapShotRequest request = CreatePublishSnapShotRequest(metadata, content, registration);
			MessageResponse<ServiceStatus> response = XdsService.PublishSnapShot(request);
			if (response.Status == ServiceStatus.Failed)
			{
				throw new Exception(StringExtensions.FormatStr("XdrService failed to persist to the Repository. Response: {0}", response.Message));
			}
		}

		/// <summary>
		/// Builds the GalraNo store request for a single document. Patient demographics come from
		/// the mapper registry, and the patient's external id comes from the document's source
		/// patient id.
		/// </summary>
		private StoreHieDocumentRequest CreateStoreHieDocumentRequest(DocumentBo documentBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification,
			string submissionSetUniqueId, string submissionSetUuid, string directSubject, string directFromAddress, HieDocumentSource sourceType, string practiceId)
		{
			// Retrieve patient information for xds documentBo
			var findPersonRequestDto = mapperRegistry.Map<FindGalraNoPersonRequestDto>(documentBo);
			// DateOfBirth must match the exact yyyyMMdd form. For example, "19800215" parses to 15
			// Feb 1980, while "1980-02-15" or null throws.
			var patient = new Patient
				{
					LastName = findPersonRequestDto.LastName,
					FirstName = findPersonRequestDto.FirstName,
					Sex = findPersonRequestDto.GenderCode,
					Birthday = DateTime.ParseExact(findPersonRequestDto.DateOfBirth, "yyyyMMdd", null),
					ExternalId = documentBo.SourcePatientId
				};
			// The address is attached only when the mapped demographics contain one. Otherwise
			// Patient.Address stays unset.
			if (findPersonRequestDto.Address != null)
			{
				patient.Address = new AddressDto
				{
					AddressLine1 = findPersonRequestDto.Address.AddressLine1,
					AddressLine2 = findPersonRequestDto.Address.AddressLine2,
					City = findPersonRequestDto.Address.City,
					PostalCode = findPersonRequestDto.Address.PostalCode,
					StateCode = findPersonRequestDto.Address.StateCode,
					CountryCode = findPersonRequestDto.Address.CountryCode
				};
			}

			// Add information to the request to the GalraNo Service
			var request = new StoreHieDocumentRequest
				{
					AuthorName = GetAuthors(documentBo.Authors),
					Content = documentBo.Content,
					CreationDate = documentBo.CreationTime.ToHl7DtmDateTimeOrDefault(),
					DocumentUniqueId = sourceType == HieDocumentSource.OnDemand ? documentBo.NewUniqueId : documentBo.UniqueId,
						FormatCode = documentBo.FormatCode.Code,
					PersonId = galraNoPersonId,
					SourceId = documentBo.Source.Oid,
					Source = sourceType,
					Title = documentBo.Name,
					TypeCode = documentBo.TypeCodeBo.Code,
					UserContext = UserContextDto,
					ExternalSystemId = externalSystemId,
					Patient = patient,
					WorkflowNotification = workflowNotification,
					// Information required to support XDS replaceDocument and transform documents for XdsMetadata
					AddendumTo = documentBo.AddendumTo, 
					ReplacementOf = documentBo.ReplacementOf,
					SnapShotOf = documentBo.SnapShotOf,
					DocumentUuid = documentBo.ExtrinsicObjectId,
					SubmissionSetUniqueId = submissionSetUniqueId,
					SubmissionSetUuid = submissionSetUuid,
					Hash = documentBo.Hash,
					PracticeId = practiceId
				};
			// Direct fields are set only when non-empty. The on-demand path passes "", which
			// leaves them unset.
			if (!string.IsNullOrEmpty(directFromAddress))
			{
				request.DirectFromAddress = directFromAddress;
			}
			if (!string.IsNullOrEmpty(directSubject))
			{
				request.DirectSubject = directSubject;
			}
			return request;
		}

		/// <summary>
		/// Builds one request covering every document in the submission set. The demographics,
		/// unlike the single-document path, also carry the SSN.
		/// </summary>
		private StoreHieSubmissionSetRequest CreateStoreHieSubmissionSetRequest(SubmissionSetBo submissionSetBo, Guid galraNoPersonId, int externalSystemId, WorkflowNotificationDto workflowNotification, HieDocumentSource sourceType)
		{
			// Find (XML) documents that have patient information
			var findPersonRequestDto = mapperRegistry.Map<FindGalraNoPersonRequestDto>(submissionSetBo.DocumentBos.OrderBy(doc => doc.DemographicsFromCda ? 0 : 1).First());
			// The OrderBy is stable, so the first document whose demographics come from the CDA is
			// chosen, falling back to the first document. Example: [A(false), B(true), C(true)]
			// picks B. An empty document list makes First() throw.
			var patient = new Patient
			{
				LastName = findPersonRequestDto.LastName,
				FirstName = findPersonRequestDto.FirstName,
				Sex = findPersonRequestDto.GenderCode,
				SSN = findPersonRequestDto.Ssn,
				Birthday = DateTime.ParseExact(findPersonRequestDto.DateOfBirth, "yyyyMMdd", null),
				ExternalId = submissionSetBo.DocumentBos.First().SourcePatientId
			};
			if (findPersonRequestDto.Address != null)
			{
				patient.Address = new AddressDto
				{
					AddressLine1 = findPersonRequestDto.Address.AddressLine1,
					AddressLine2 = findPersonRequestDto.Address.AddressLine2,
					City = findPersonRequestDto.Address.City,
					PostalCode = findPersonRequestDto.Address.PostalCode,
					StateCode = findPersonRequestDto.Address.StateCode,
					CountryCode = findPersonRequestDto.Address.CountryCode
				};
			}
			
			// Add information to the request to the GalraNo Service
			var request = new StoreHieSubmissionSetRequest
			{
				Patient = patient,
				PersonId = galraNoPersonId,
				UserContext = this.UserContextDto,
				WorkflowNotification = workflowNotification,
				SubmissionSetUniqueId = submissionSetBo.UniqueId,
				SubmissionSetUuid = submissionSetBo.SubmissionSetId,
				SourceId = submissionSetBo.Source.Oid,
				Documents = new List<HieDocument>(),
				ExternalMsg = submissionSetBo.ExternalMsg
			};

				// Append document documentBos
				foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
				{
					// Each document's class and practice-setting codes default to an empty string
					// when absent. Format and type codes are read without a null check, so they
					// must be present.
					request.Documents.Add(new HieDocument
					{
						AuthorName = GetAuthors(documentBo.Authors),
						Content = documentBo.Content,
						CreationDate = documentBo.CreationTime.ToHl7DtmDateTimeOrDefault(),
						DocumentUniqueId = sourceType == HieDocumentSource.OnDemand ? documentBo.NewUniqueId : documentBo.UniqueId,
						FormatCode = documentBo.FormatCode.Code,
						Source = sourceType,
						Title = documentBo.Name,
						ClassCode = documentBo.ClassCode == null ? string.Empty : documentBo.ClassCode.Code,
						PracticeSettingCode = documentBo.PracticeSettingCode == null ? string.Empty : documentBo.PracticeSettingCode.Code,
						TypeCode = documentBo.TypeCodeBo.Code,
						ExternalSystemId = externalSystemId,
						//These are required to support XDS replaceDocument
						AddendumTo = documentBo.AddendumTo,
						ReplacementOf = documentBo.ReplacementOf,
						SnapShotOf = documentBo.SnapShotOf,
						DocumentUuid = documentBo.ExtrinsicObjectId,
						Hash = documentBo.Hash,
					});
				}

				//Add fields needed to support direct
				if (!string.IsNullOrEmpty(submissionSetBo.DirectFromAddress))
				{
					// Direct routing fields are copied only when the submission set has them.
					request.DirectFromAddress = submissionSetBo.DirectFromAddress;
				}
				if (!string.IsNullOrEmpty(submissionSetBo.DirectSubject))
				{
					// Direct subject is copied only when non-empty, matching the from-address rule
					// above.
					request.DirectSubject = submissionSetBo.DirectSubject;
				}

				// Attach the inconsistent patient demographics found in the submission set
				if (submissionSetBo.InconsistentDemographicsInfo && submissionSetBo.SourcePatientInformationCollection.Any()) 
				{
					// Mismatched demographics are attached only when the set is flagged
					// inconsistent and at least one source patient record exists. Each record is
					// converted with a new XdsPatientMapper.
					request.InconsistentPatientInfo = submissionSetBo.SourcePatientInformationCollection.Select(p => new XdsPatientMapper().Map(p)).ToList();
				}
			return request;
		}

		/// <summary>
		/// Gets the authors.
		/// </summary>
		/// <param name="authors">The authors.</param>
		/// <returns></returns>
		private string GetAuthors(IEnumerable<AuthorBo> authors)
		{
			// Author email addresses are combined into one string by ToSeperatedString with ";" as
			// the separator. Authors with no email still contribute whatever value EmailAddress
			// holds.
			return authors.Select(author => author.EmailAddress).ToSeperatedString(";");
		}

		#endregion //Code to validate and write a document to HieDocument


		/// <summary>
		/// Provide and register comes infrequently enough that we want to audit it every time
		/// </summary>
		/// <param name="submissionSetBo">
		/// </param>
		public void AuditProvideAndRegister(bool success, SubmissionSetBo submissionSetBo)
		{
			// With auditing switched off in the XDS recipient configuration, the method returns
			// before any check or call.
			if (!xdrServiceConfig.UseAudit)
			{
				return;
			}

			if (this.UserContextDto == null)
			{
				throw new InvalidOperationException("The CurrentUserContextDto was never set.  One is required for performing audits.");
			}

			// Failures while building or sending the audit are logged and never rethrown, so an
			// audit problem cannot fail the provide-and-register operation. The checks above this
			// point do throw.
			try
			{
				var request = CreateAuditRepositoryPublishDocumentRequest(success, submissionSetBo);
				var response = AtnaService.AuditRepositoryPublishDocument(request);

				if (response.Status == ServiceStatus.Failed)
				{
					logger.Error(
						StringExtensions.FormatStr("XdrService failed to audit using AtnaService. Response: {0}",
																	 response.Message));
				}
			}
			catch (Exception e)
			{
				logger.Error(
					StringExtensions.FormatStr("XdrService failed to audit using AtnaService. Response: {0} \n Stacktrace: {1}",
																			 e.Message, e.StackTrace));
			}
		}

		/// <summary>
		/// Given a list of document Ids, the retrieve of those documents will audit each retrieve
		/// </summary>
		/// <param name="success">
		/// </param>
		/// <param name="uniqueIds">
		/// </param>
		/// <exception cref="InvalidOperationException">
		/// </exception>
		/// <exception cref="ArgumentNullException">
		/// </exception>
		public void AuditRetrieveDocumentSet(bool success, string[] uniqueIds)
		{
			// Auditing disabled means nothing is checked or sent, including the null check on
			// uniqueIds.
			if (!xdrServiceConfig.UseAudit)
			{
				return;
			}

			if (this.UserContextDto == null)
			{
				throw new InvalidOperationException(
					"The CurrentUserContextDto was never set. One is required for performing audits.");
			}

			if (uniqueIds == null)
			{
				throw new ArgumentNullException("uniqueIds", "A list of unique Ids requested for a RetrieveDocumentSet is required.");
			}

			// A Failed status and any thrown exception are both logged only, so the retrieve
			// result is unaffected by audit problems.
			try
			{
				var request = CreateAuditRetrieveDocumentSetRequest(success, uniqueIds);
				var response = AtnaService.AuditRetrieveDocumentSet(request);
				if (response.Status == ServiceStatus.Failed)
				{
					logger.Error(StringExtensions.FormatStr("XdrService failed to audit using AtnaService. Response: {0}", response.Message));
				}
			}
			catch (Exception e)
			{
				logger.Error(StringExtensions.FormatStr("XdrService failed to audit using AtnaService. Response: {0} \r\n Stacktrace: {1}", e.Message, e.StackTrace));
			}
		}

		/// <summary>
		/// Asks the GalraNo service whether an active on-demand registration exists for the
		/// document id. On success it copies the registration's identity into the shared user
		/// context.
		/// </summary>
		private OnDemandRegistrationDto GetRegistration(string uniqueId)
		{
			OnDemandRegistrationExistsRequest request = new OnDemandRegistrationExistsRequest
			{
				DocumentId = uniqueId,
				UserContext = UserContextDto
			};

			OnDemandRegistrationExistsResponse response = GalraNoService.OnDemandRegistrationExists(request);

			if (response.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to validate on-demand registration (ID = '{0}') using GalraNoService. Response: {1}",
											 uniqueId, response.Message, response.MultipleRegistrationFailure);
				var ex = new Exception(exceptionMessage);
				// The errCode entry in Exception.Data lets callers tell a duplicate-registration
				// failure apart from other failures.
				if (response.MultipleRegistrationFailure)
				{
					ex.Data.Add("errCode", "MultipleOnDemandRegistration");
				}
				throw ex;
			}

			// Only a Success response without a registration throws here. Other non-Failed
			// statuses fall through and use whatever Registration the response holds.
			if (response.Status == ServiceStatus.Success && !response.Exist)
			{
				throw new Exception(String.Format("Hie on-demand registration (ID = '{0}') is not active or does not exist.", uniqueId));
			}

			SetContextDto(response.Registration);

			return response.Registration;
		}

		/// <summary>
		/// Requires consent of type PatientDataQuery for the registration's single practice. A
		/// Failed call throws, and so does a successful answer without consent.
		/// </summary>
		private void ValidatePatientConsent(OnDemandRegistrationDto registration)
		{
			var service = GalraNoService;
			PatientConsentedResponse response = service.PatientConsentedForAnyPractice(new PatientConsentedForAnyPracticeRequest()
			{
				ConsentType = HieConsentType.PatientDataQuery,
				PersonId = registration.PersonId,
				UserContext = this.UserContextDto,
				Practices = registration.PracticeId.AsList()
			});

			if (response.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to validate patient consent for person (ID = '{0}') using GalraNoService. Response: {1}",
											 registration.PersonId, response.Message);
				throw new Exception(exceptionMessage);
			}

			if (response.Status == ServiceStatus.Success && !response.HasConsent)
			{
				throw new Exception(String.Format("The patient did not consent to share information."));
			}
		}

		/// <summary>
		/// Mutates the cached context in place, so every request built after this carries the
		/// registration's practice, person and external system. The backing field must already be
		/// initialized by a prior UserContextDto read.
		/// </summary>
		private void SetContextDto(OnDemandRegistrationDto registration)
		{
			userContextDto.PracticeId = registration.PracticeId;
			userContextDto.PersonId = registration.PersonId;
			userContextDto.ExternalSystemId = registration.ExternalSystemId.ToString(CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Generates a CCD medical summary for the registration's person and returns the document
		/// text. Only a Failed status throws.
		/// </summary>
		private string GetContent(OnDemandRegistrationDto registration)
		{
			GenerateContentRequest request = CreateGenerateContentRequest(registration);
			GenerateContentResponse response = ContentGenerationService.GenerateContent(request);

			if (response.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to generate document content using ContentGenerationService. Response: {0}",
											 response.Message);
				throw new Exception(exceptionMessage);
			}

			return response.Value.Document;
		}

		/// <summary>
		/// Combines looked-up codes, metadata extracted from the generated content and registration
		/// identifiers into one metadata object. The document keeps the registration's unique id as
		/// DocumentId, and the new id goes in NewDocumentId.
		/// </summary>
		private DocumentMetadata GetDocumentMetadata(string content, OnDemandRegistrationDto registration, string replacementOfId, string newDocumentUniqueId, string repositoryId)
		{
			var lookupCodes = FindCodes(registration.ConfidentialityCode, registration.ClassCode, registration.PracticeSettingCode);

			// FindCodes returns an empty dictionary when the lookup does not succeed. In that case
			// this indexer throws KeyNotFoundException before the null check is reached.
			CodeDto confidentialityCode = lookupCodes[CodeType.ConfidentialityCode] as CodeDto;
			if (confidentialityCode == null)
			{
				throw new Exception("Could not determine Xds confidentiality code.");
			}

			CodeDto classCode = lookupCodes[CodeType.ClassCode] as CodeDto;
			if (classCode == null)
			{
				throw new Exception("Could not determine Xds class code.");
			}

			CodeDto practiceSettingCode = lookupCodes[CodeType.PracticeSettingCode] as CodeDto;
			if (practiceSettingCode == null)
			{
				throw new Exception("Could not determine Xds pratice setting code.");
			}

			DocumentMetadata metadata = GetMetadata(content);
			metadata.ConfidentialityCode = confidentialityCode;
			metadata.ClassCode = classCode;
			metadata.PracticeSettingCode = practiceSettingCode;
			// The language is fixed to en-us for every on-demand document.
			metadata.LanguageCode = "en-us";
			metadata.ReplacementOf = replacementOfId;
			// SnapShotOf links the new document to the registration's document UUID, while
			// DocumentUuid below is a new urn:uuid for each build.
			metadata.SnapShotOf = registration.DocumentUuid;
			metadata.DocumentUuid = string.Format("urn:uuid:{0}", Guid.NewGuid());
			metadata.DocumentId = registration.DocumentUniqueId;
			metadata.NewDocumentId = newDocumentUniqueId;
			metadata.RepositoryId = repositoryId;

			return metadata;

		}

		/// <summary>
		/// Sends the content bytes, encoded with ToBytes, and the person id to the GalraNo
		/// existence check. Only a Failed status throws.
		/// </summary>
		private bool DocumentExists(string content, Guid personId)
		{
			HieDocumentExistsRequest request = new HieDocumentExistsRequest()
			{
				Contents = ToBytes(content),
				PersonId = personId,
				UserContext = UserContextDto
			};

			HieDocumentExistsResponse hieDocumentExistsResponse = GalraNoService.HieDocumentExists(request);

			if (hieDocumentExistsResponse.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to validate for existing document using GalraNoService. Response: {0}",
											 hieDocumentExistsResponse.Message);
				throw new Exception(exceptionMessage);
			}

			return hieDocumentExistsResponse.Exists;
		}

		/// <summary>
		/// Fetches the content and identifiers of a previously stored on-demand document
		/// </summary>
		/// <param name="personId"></param>
		/// <param name="registrationUuid"></param>
		/// <returns></returns>
		private void FetchPreviousDocumentContent(Guid personId, string registrationUuid, out string content,
			out string documentOid, out string documentUuid)
		{
			// The lookup is keyed by the registration UUID as the external document id and scoped
			// to the person.
			GetOnDemandDocumentRequest request = new GetOnDemandDocumentRequest()
			{
				PersonId = personId,
				ExternalDocumentId = registrationUuid,
				UserContext = UserContextDto
			};

			var response = GalraNoService.GetOnDemandDocument(request);

			if (response.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to fetch existing document using GalraNoService. Response: {0}",
											 response.Message);
				throw new Exception(exceptionMessage);
			}

			content = String.Empty;
			// A null or zero-length body leaves content as an empty string. StreamReader decodes
			// using its default UTF-8 handling with byte-order-mark detection.
			if (response.DocumentContent != null && response.DocumentContent.Length > 0)
			{
				using (MemoryStream ms = new MemoryStream(response.DocumentContent)) 
				{
					using(StreamReader sr = new StreamReader(ms))
					{
						content = sr.ReadToEnd();
					}
				}
			}

			// The id and UUID are returned even when no content came back, which lets the caller
			// reuse them when the document exists.
			documentOid = response.DocumentUniqueId;
			documentUuid = response.DocumentUuid;
		}

		/// <summary>
		/// Retrieves metadata from Xds Service.
		/// </summary>
		/// <param name="content"></param>
		/// <returns></returns>
		private DocumentMetadata GetMetadata(string content)
		{
			// The content is sent as CDA, and the XDS service extracts the metadata from it.
			GetMetadataRequest request = new GetMetadataRequest()
			{
				Content = ToBytes(content),
				ContentFormat = ContentFormat.Cda,
				UserContext = UserContextDto
			};

			GetMetadataResponse response = XdsService.GetMetadata(request);

			if (response.Status == ServiceStatus.Failed)
			{
				var exceptionMessage = StringExtensions.FormatStr("XdrService failed to get document metadata using XdsService. Response: {0}",
											 response.Message);
				throw new Exception(exceptionMessage);
			}

			return response.Value;
		}

		/// <summary>
		///  Finds Codes in one call
		/// </summary>
		private Dictionary<CodeType, CodeDto> FindCodes(Guid confidentialityCode, Guid classCode, Guid practiceSettingCode)
		{
			// Each code id is sent as its Guid string keyed by its type, so all three are resolved
			// in one service call.
			Dictionary<CodeType, string> codes =
				new Dictionary<CodeType, string>()
				{
					{CodeType.ConfidentialityCode, confidentialityCode.ToString()},
					{CodeType.ClassCode, classCode.ToString()},
					{CodeType.PracticeSettingCode, practiceSettingCode.ToString()}
				};

			// Retrieve codes
			FindCodesRequestDto findCodesRequest =
				new FindCodesRequestDto()
				{
					GalraNoCodes = codes,
					UserContext = this.UserContextDto
				};

			MessageResponse<ServiceStatus, FindCodesResponseDto> findCodesResult = GalraNoService.FindCodes(findCodesRequest);

			if (findCodesResult.Status == ServiceStatus.Success)
			{
				return findCodesResult.Value.CodesFound;
			}

			// Any status other than Success yields an empty dictionary instead of an exception.
			return new Dictionary<CodeType, CodeDto>();
		}

		private GenerateContentRequest CreateGenerateContentRequest(OnDemandRegistrationDto registration)
		{
			// Requests a CcdMedicalSummary for the registration's person and clinical id. The
			// generation parameters are passed as an XML string.
			GenerateContentRequest contentRequest = new GenerateContentRequest()
			{
				ContentType = GeneratedContentType.CcdMedicalSummary,
				PersonId = registration.PersonId,
				UserContext = UserContextDto,
				Parameters = CreateContentParameters(registration),
				ClinicalId = registration.ClinicalId
			};

			return contentRequest;
		}

		/// <summary>
		/// Creates registration parameters to be supplied to content generation service.
		/// </summary>
		/// <param name="registration">The registration containing request parameters.</param>
		/// <returns>The registraton parameters wrapped in an XML element.</returns>
		private string CreateContentParameters(OnDemandRegistrationDto registration)
		{
			// Builds a parameters XML document with a fixed Longitudinal profile, the current
			// user, the practice, the person id and the requested title. UserContextBo must be
			// set, or reading UserId fails.
			EZDom document = new EZDom();
			document.LoadXml("<parameters></parameters>");
			document.SetNodeValue("profile", "Longitudinal");
			document.SetNodeValue("userID", this.UserContextBo.UserId);
			document.SetNodeValue("practiceID", registration.PracticeId);
			document.SetNodeValue("demographics/ngPersonId", registration.PersonId.ToString());
			document.SetNodeValue("medicalSummary/title", registration.Title);

			return document.InnerXml;
		}

		/// <summary>
		/// Takes parameters needed to create a document bo. 
		/// </summary>
		/// <param name="metadata"></param>
		/// <param name="content"></param>
		/// <param name="registration"></param>
		/// <returns></returns>
		private DocumentBo MapToDocumentBo(DocumentMetadata metadata, string content, OnDemandRegistrationDto registration)
		{
			// Reuses the snapshot request builder so the returned DocumentBo and any later
			// repository publish describe the same content and metadata.
			PublishSnapShotRequest request = CreatePublishSnapShotRequest(metadata, content, registration);
			DocumentBo documentBo = mapperRegistry.Map<DocumentBo>(request);

			return documentBo;
		}

		/// <summary>
		/// Creates the request that publishes a document's state into the repository
		/// </summary>
		/// <param name="content">
		/// Content of the document
		/// </param>
		/// <param name="metadata">
		/// Document's metadata
		/// </param>
		/// <param name="registration">
		/// On demand registration details of the document.
		/// </param>
		private PublishSnapShotRequest CreatePublishSnapShotRequest(DocumentMetadata metadata, string content, OnDemandRegistrationDto registration)
		{
			// The local patient id comes from the extracted metadata, and the master patient id
			// comes from the registration.
			PublishSnapShotRequest request = new PublishSnapShotRequest()
			{
				Content = ToBytes(content),
				MasterPatientId = registration.MasterPatientId,
				LocalPatientId = metadata.LocalPatientId,
				UserContext = UserContextDto,
				DocumentMetadata = metadata,
			};

			// UserContext is the shared cached DTO, so setting ExternalSystemId here changes it
			// for every other request that holds it.
			request.UserContext.ExternalSystemId = registration.ExternalSystemId.ToString(CultureInfo.InvariantCulture);
			return request;
		}

		private static byte[] ToBytes(string content)
		{
			// Encoding.Default is the process default encoding. Every byte conversion in this
			// class goes through this one method, so all of them use the same encoding.
			return Encoding.Default.GetBytes(content);
		}

		/// <summary>
		/// Looks up outbound referral recipient details for an email within one external system. A
		/// Failed status throws, and other statuses return the response's DTO.
		/// </summary>
		public OutboundReferralRecipientInfoDto GetOutboundDetailsFromEmail(string email, int extenalSystemId)
		{
			var request = new GetOutboundDetailsFromEmailRequest
			{
				Email = email,
				ExternalSystemId = extenalSystemId,
				UserContext = UserContextDto
			};

			GetOutboundDetailsFromEmailResponse response = GalraNoService.GetOutboundDetailsFromEmail(request);

			if (response.Status == ServiceStatus.Failed)
			{
				var exeception =
					new Exception(StringExtensions.FormatStr("XdrServiceProvider.GetOutboundDetailsFromEmail failed. Response: {0}",
						response.Message));
				throw exeception;
			}

			return response.OutboundReferralRecipientInfoDto;
		}

		#region Audit Creation

		private AuditRepositoryPublishDocumentRequest CreateAuditRepositoryPublishDocumentRequest(bool success, SubmissionSetBo submissionSetBo)
		{
			// Both values are read from the current WCF operation. They identify the calling side,
			// which is recorded as the audit source.
			string replyTo = OperationContextExtensions.GetReplyTo(OperationContext.Current);
			var endpoint = OperationContextExtensions.GetRemoteEndpoint(OperationContext.Current);
			AuditRepositoryPublishDocumentRequest request = new AuditRepositoryPublishDocumentRequest()
			{
				Success = success,
				DomainPatientId = DomainPatientId.FromFormattedEmpi(submissionSetBo.Patient != null ? submissionSetBo.Patient.ToHl7String() : string.Empty),
				ProcessName = "Hie Gateway: Xdr Service",
				Source = new AuditParticipant
				{
					UserId = replyTo,
					Ip = endpoint != null ? endpoint.Address : string.Empty
				},
				Destination = new AuditParticipant
				{
					UserId = OperationContext.Current != null ? OperationContext.Current.Host.BaseAddresses[0].AbsoluteUri : null,
					Ip = Utils.GetIPAddress()
				},
				SubmissionSetOid = submissionSetBo.UniqueId,
				UserContext = UserContextDto
			};

			return request;
		}

		private AuditRetrieveDocumentSetRequest CreateAuditRetrieveDocumentSetRequest(bool success, IEnumerable<string> uniqueIds)
		{
			// The client IP comes from the current operation when one exists, otherwise an empty
			// string. The ids are copied into a new list.
			var request = new AuditRetrieveDocumentSetRequest
				{
					DestinationUrl = OperationContext.Current != null ? OperationContext.Current.GetClientIp() : string.Empty,
					DocumentIdList = uniqueIds.ToList(),
					ProcessName = "Hie Gateway: Xdr Service",
					Success = success,
					UserContext = this.UserContextDto
				};

			return request;
		}

		#endregion //Audit Creation

		#endregion //Methods
	}
}
