/*
 * Builds and reads XDM media packages for a submission set of documents. Compose names each
 * document, assigns OIDs from the dao and fills metadata from the parsed content. It then rewrites
 * stylesheet references, computes size and hash, builds the metadata and has the exporter create
 * the directory. Finally it stores each document through the service provider and audits the
 * export in a finally block. Extract reads METADATA.XML into a submission set, attaches each
 * listed file's bytes, fills the creation time and any missing names from the content, audits the
 * import and returns the stylesheet it found. The content parser is shared state that holds one
 * loaded document at a time, so every read must follow a LoadContent of the intended document.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using AutoMapper;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.DataContracts;
using GalraNo.Hie.Gateway.Contracts.AuditService.ServiceContracts;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Gateway.XdsClientServices.Dao;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Core.Logging;

namespace GalraNo.Hie.Gateway.XdsClientServices.Xdm
{
	public class XdmBusinessLogic : IXdmBusinessLogic
	{
		private readonly IXdmMediaExporter xdmMediaExporter;
		private readonly IXdmMetaDataProvider xdmMetaDataProvider;
		private readonly ICoreLogger logger;
		private readonly IXdsServicesDao dao;
		private readonly IGalraNoServiceProvider serviceProvider;
		private readonly IXdsPublishDocumentBusinessLogic xdsPublishDocumentBusinessLogic;
		private readonly IXdsContentParser contentParser;
		private IAtnaAuditClientService AuditService { get; set; }

		public XdmBusinessLogic(IXdmMetaDataProvider xdmMetaDataProvider, IXdsContentParser contentParser,
			IXdmMediaExporter xdmMediaExporter, IServiceFactory serviceFactory,
			Dictionary<string, ICoreLogger> loggers, IXdsServicesDao dao, IGalraNoServiceProvider serviceProvider,
			IXdsPublishDocumentBusinessLogic xdsPublishDocumentBusinessLogic)
		{
			this.xdmMetaDataProvider = xdmMetaDataProvider;
			this.xdmMediaExporter = xdmMediaExporter;
			this.contentParser = contentParser;
			this.AuditService = serviceFactory.CreateAuditClient();
			// Construction fails if no logger is registered under the "HieGateway" key. The audit
			// client is created once here and reused by both audit methods.
			if (!loggers.TryGetValue("HieGateway", out this.logger))
			{
				throw new Exception("Unable to get Logger from XdmBusinessLogic");
			}
			this.dao = dao;
			this.serviceProvider = serviceProvider;
			this.xdsPublishDocumentBusinessLogic = xdsPublishDocumentBusinessLogic;
		}

		/// <summary>
		/// Step order matters. InjectXdmStyleSheet replaces each document's Content, so hash and
		/// size are computed after it to match the exported bytes. Because the audit runs in
		/// finally, an exception still records a failed export and then propagates to the caller.
		/// </summary>
		public XdmDirectoryBo Compose(XdmSubmissionSetBo xdmSubmissionSetBo, UserContextBo userContext)
		{
			var bAuditSuccess = false;
			try
			{
				SubmissionSetBo submissionSetBo = xdmSubmissionSetBo.SubmissionSetBo;
				xdsPublishDocumentBusinessLogic.SetSubmissionSetDefaults(submissionSetBo);

				var index = 0;
				foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
				{
					index++;
					// Example: the third document gets "DOC03.XML". PadLeft only pads to two
					// digits, so the hundredth document gets "DOC100.XML".
					documentBo.Uri = "DOC{0}.XML".FormatStr(index.ToString(CultureInfo.InvariantCulture).PadLeft(2, '0'));
					documentBo.ExtrinsicObjectId = "urn:uuid:{0}".FormatStr(Guid.NewGuid());
					documentBo.LanguageCode = "en-us";
				}

				GenerateUniqueIds(submissionSetBo);
				SetMetaDataFromDocumentContent(submissionSetBo);
				InjectXdmStyleSheet(xdmSubmissionSetBo);
				CalculateHashAndSizeForDocuments(submissionSetBo.DocumentBos);
				var xdmMetaData = xdmMetaDataProvider.Build(submissionSetBo);

				// Practice name and phone come only from the first document, which
				// InjectXdmStyleSheet already requires to exist.
				contentParser.LoadContent(submissionSetBo.DocumentBos[0].Content);
				xdmSubmissionSetBo.PracticeName = contentParser.GetPracticeName();
				xdmSubmissionSetBo.PracticePhone = contentParser.GetPracticePhone();
				xdmSubmissionSetBo.SerializedMetadata = xdmMetaData.SerializedMetadata;
				xdmSubmissionSetBo.SerializedServiceObjectId = xdmMetaData.SerializedServiceObjectId;

				var xdmDirectoryBo = xdmMediaExporter.CreateXdm(xdmSubmissionSetBo);

				// The XDM package does not carry all document data, so the documents are stored locally here.
				var responseBos = StoreLocally(submissionSetBo, userContext);
				// StoreLocally has already stored every document before any status is checked, so
				// a failure throws after the other documents may have been stored.
				foreach (var result in responseBos)
				{
					if (!result.Status)
					{
						throw new Exception("Failed to store document locally with '{0}'".FormatStr(result.Message));
					}
				}

				// This is set only after every store succeeds, so the export is audited as
				// successful only when the directory is returned.
				bAuditSuccess = true;
				return xdmDirectoryBo;
			}
			finally
			{
				AuditXdmExport(xdmSubmissionSetBo, userContext, bAuditSuccess);
			}
		}

		/// <summary>
		/// Stores the documents of the submission set locally.
		/// </summary>
		/// <param name="submissionSetBo">Submission set holding the documents.</param>
		/// <param name="contextBo">The user context of the HIE request that called this method.</param>
		/// <returns>One response per stored document.</returns>
		private IEnumerable<ResponseBo> StoreLocally(SubmissionSetBo submissionSetBo, UserContextBo contextBo)
		{
			// Each document is stored with 0 as the second argument and with the set's UniqueId
			// and SubmissionSetId. ToList forces all store calls to run here rather than lazily.
			return submissionSetBo.DocumentBos.Select(documentBo => serviceProvider.StoreHieDocument(documentBo,
					0,
					HieDocumentSource.Hie,
					submissionSetBo.UniqueId,
					submissionSetBo.SubmissionSetId,
					contextBo))
				.ToList();
		}

		/// <summary>
		///     Processes an XDM package
		/// </summary>
		/// <param name="xdmRootDir">Root directory of the XDM package</param>
		/// <param name="userContext">The user context of the HIE request that called this method.</param>
		/// <returns>The extracted submission set and style sheet.</returns>
		public XdmExtractResponseBo Extract(XdmDirectoryBo xdmRootDir, UserContextBo userContext)
		{
			XdmFileBo metadataFile = xdmRootDir.FindFile("METADATA.XML");

			if (metadataFile == null)
			{
				logger.Error("XdmBusinessLogic: Extract(): Could not find METADATA.XML file");
				throw new Exception("No metadata file found");
			}

			// Each document Uri from the metadata is then looked up as a file name in the package,
			// and a missing file is logged and throws.
			SubmissionSetBo submissionSetBo = xdmMetaDataProvider.GetSubmissionSetBo(metadataFile.Data);

			string styleSheetUri = string.Empty;
			foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
			{
				XdmFileBo xdmFileBo = xdmRootDir.FindFile(documentBo.Uri);

				if (xdmFileBo == null)
				{
					logger.Error("XdmBusinessLogic: Extract(): Could not find {0} file".FormatStr(documentBo.Uri));
					throw new Exception("Could not find file: {0}".FormatStr(documentBo.Uri));
				}
				documentBo.Content = xdmFileBo.Data;

				// The second LoadContent replaces the first, so every parser read below applies to
				// the current file's data.
				contentParser.LoadContent(submissionSetBo.DocumentBos[0].Content);
				contentParser.LoadContent(xdmFileBo.Data);

				// The URI is taken from the first document that yields a non-empty value. A null
				// result also ends the search, because CompareOrdinal(null, "") is not zero.
				if (String.CompareOrdinal(styleSheetUri, string.Empty) == 0)
				{
					styleSheetUri = contentParser.GetStyleSheetUri();
				}

				// Set Document CreationTime with the value from Document file content
				documentBo.CreationTime = contentParser.GetCreationTime().ToUtcHl7DtmString();

				// If Document name is not present submission set metadata file, set it to the value from Document file content
				if (documentBo.Name.IsNullOrEmpty())
				{
					// The name falls back to the document title. If both are empty, the whole
					// extraction throws before any import audit.
					string documentTitle = contentParser.GetDocumentTitle();
					if (documentTitle.IsNullOrEmpty())
					{
						throw new Exception("Failed to extract document because document name was not present in metadata or document.");
					}

					documentBo.Name = documentTitle;
				}
			}

			// This runs only after every document has been extracted. It catches and logs its own
			// errors, so it cannot abort the extraction.
			AuditXdmImport(submissionSetBo, userContext);

			return new XdmExtractResponseBo
			{
				SubmissionSetBo = submissionSetBo,
				StyleSheetUri = styleSheetUri,
				StyleSheetData = GetStyleSheet(xdmRootDir, styleSheetUri)
			};
		}

		/// <summary>
		/// Audits the imported XDM package.
		/// </summary>
		/// <param name="bo">Parsed SubmissionSet bo.</param>
		/// <param name="userContextBo">The user context of the request.</param>
		private void AuditXdmImport(SubmissionSetBo bo, UserContextBo userContextBo)
		{
			try
			{
				// A missing patient passes an empty string to FromFormattedEmpi. The one patient
				// id is shared by every document's request.
				var domainPatientId = DomainPatientId.FromFormattedEmpi(bo.Patient != null
																			? bo.Patient.ToHl7String()
																			: string.Empty);

				// One request is built per document, with DestinationUrl set to the document Uri.
				// The Select is lazy, so requests are built and sent only as the foreach below
				// enumerates them.
				IEnumerable<AuditMediaImporterRequest> testRequests = bo.DocumentBos.Select(docBo =>
					new AuditMediaImporterRequest
					{
						Success = true,
						DomainPatientId = domainPatientId,
						UserContext = Mapper.Map<UserContextBo, UserContextDto>(userContextBo),
						ProcessName = "Hie Gateway: Xdm Service",
						DestinationUrl = docBo.Uri,
						SubmissionSetOid = bo.UniqueId,
					});

				Func<AuditMediaImporterRequest, AtnaMessageResponse> AuditImportFunc = auditRequest => AuditService.AuditMediaImporter(auditRequest);

				// Only Error responses are logged. An exception stops the remaining audits and is
				// logged, never rethrown.
				foreach (AtnaMessageResponse auditResponse in
							testRequests.Select(AuditImportFunc)
								.Where(auditResponse => auditResponse.Status == ServiceStatus.Error))
				{
					logger.Error("PublishDocument Audit Failed: {0}".FormatStr(auditResponse.Message));
				}
			}
			catch (Exception exception)
			{
				logger.Error("AuditXdmImport Failed when performing XDMBusinessLogic: \n" + exception.Message);
			}
		}

		/// <summary>
		/// Audits the exported XDM package.
		/// </summary>
		/// <param name="xdmSubmissionSetBo">The exported submission set.</param>
		/// <param name="userContextBo">The user context of the request.</param>
		/// <param name="success">Whether the export succeeded.</param>
		private void AuditXdmExport(XdmSubmissionSetBo xdmSubmissionSetBo, UserContextBo userContextBo, bool success)
		{
			// Errors are logged and swallowed, so an audit failure inside Compose's finally block
			// never replaces its result or exception.
			try
			{
				DomainPatientIdBo domainPatientBo = xdmSubmissionSetBo.SubmissionSetBo.Patient;
				string patientId = domainPatientBo != null ? domainPatientBo.ToHl7String() : string.Empty;
				DomainPatientId domainPatientId = DomainPatientId.FromFormattedEmpi(patientId);

				var request = new AuditMediaCreatorRequest
				{
					Success = success,
					DomainPatientId = domainPatientId,
					UserContext = Mapper.Map<UserContextBo, UserContextDto>(userContextBo),
					ProcessName = "Hie Gateway: Xdm Service",
					DestinationUrl = xdmSubmissionSetBo.MediaRootPath,
					SubmissionSetOid = xdmSubmissionSetBo.SubmissionSetBo.UniqueId,
				};

				MessageResponse<ServiceStatus> auditResponse = AuditService.AuditMediaCreator(request);
				if (auditResponse.Status == ServiceStatus.Error)
				{
					logger.Error("PublishDocument Audit Failed: {0}".FormatStr(auditResponse.Message));
				}
			}
			catch (Exception exception)
			{
				logger.Error("Audit failed when performing XDMBusinessLogic: {0}".FormatStr(exception.Message));
			}
		}

		/// <summary>
		/// Returns null when there is no path or no matching file. Only the last path segment is
		/// used for the lookup. Example: "styles/cda.xsl" looks up "cda.xsl", and a path without
		/// '/' is used as is.
		/// </summary>
		private byte[] GetStyleSheet(XdmDirectoryBo rootDir, string path)
		{
			if (path.IsNullOrEmpty())
				return null;

			string fileName = path.Contains("/") ? path.Substring(path.LastIndexOf("/") + 1) : path;

			XdmFileBo styleSheetFile = rootDir.FindFile(fileName);
			if (styleSheetFile == null)
			{
				logger.Warning("XDM stylesheet file called '{0}'".FormatStr(fileName));
				return null;
			}

			return styleSheetFile.Data;
		}

		/// <summary>
		/// Takes the style sheet of the first document and updates the style sheet reference in every document.
		/// </summary>
		/// <param name="xdmSubmissionSetBo">The submission set to update.</param>
		private void InjectXdmStyleSheet(XdmSubmissionSetBo xdmSubmissionSetBo)
		{
			SubmissionSetBo submissionSetBo = xdmSubmissionSetBo.SubmissionSetBo;

			// Stylesheet data and URI come from the first document only. Every document, the first
			// included, then has its reference rewritten to that URI and its Content replaced by
			// the parser's output bytes.
			contentParser.LoadContent(submissionSetBo.DocumentBos[0].Content);
			xdmSubmissionSetBo.StyleSheetData = contentParser.GetStyleSheetData();
			xdmSubmissionSetBo.StyleSheetUri = contentParser.GetStyleSheetUri();
			foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
			{
				contentParser.LoadContent(documentBo.Content);
				contentParser.UpdateStyleSheetReference(xdmSubmissionSetBo.StyleSheetUri);
				documentBo.Content = contentParser.GetXdsByteContent();
			}
		}

		private void GenerateUniqueIds(SubmissionSetBo submissionSetBo)
		{
			// The set and each document each get a separate OID from the dao, all generated from
			// the source's Oid.
			submissionSetBo.UniqueId = dao.GenerateOid(submissionSetBo.Source.Oid);
			logger.Info("Publishing Documents with SubmissionSetId: {0}".FormatStr(submissionSetBo.UniqueId));

			foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
			{
				documentBo.UniqueId = dao.GenerateOid(submissionSetBo.Source.Oid);
			}
		}

		private void SetMetaDataFromDocumentContent(SubmissionSetBo submissionSet)
		{
			foreach (DocumentBo documentBo in submissionSet.DocumentBos)
			{
				// The parser holds one document at a time, so it is reloaded for each document
				// before every field is overwritten from that content. Source patient info is
				// derived from the SourcePatientId that the document already carries.
				contentParser.LoadContent(documentBo.Content);
				documentBo.ClassCode = contentParser.GetClassCode();
				documentBo.CreationTime = contentParser.GetCreationTime().ToUtcHl7DtmString();
				documentBo.FormatCode = contentParser.GetFormatCode();
				documentBo.ServiceStartTime = contentParser.GetServiceStartTime().ToUtcHl7DtmString();
				documentBo.ServiceStopTime = contentParser.GetServiceStopTime().ToUtcHl7DtmString();
				documentBo.SourcePatientInformation = contentParser.GetSourcePatientInfo(documentBo.SourcePatientId);
				documentBo.TypeCodeBo = contentParser.GetTypeCode();
				documentBo.HealthcareFacilityCode = contentParser.GetHealthCareFacilityCode();

				List<AuthorBo> authorBos = contentParser.GetAuthors();
				documentBo.Authors = authorBos;
			}
		}

		private static void CalculateHashAndSizeForDocuments(IEnumerable<DocumentBo> documentBos)
		{
			foreach (DocumentBo documentBo in documentBos)
			{
				// Size is the byte count as text, so 2048 bytes gives "2048". The hash is computed
				// over the same bytes, so it must come after any change to Content.
				documentBo.Size = documentBo.Content.Length.ToString();
				documentBo.Hash = XdsHelpers.CalculateHash(documentBo.Content);
			}
		}
	}
}
