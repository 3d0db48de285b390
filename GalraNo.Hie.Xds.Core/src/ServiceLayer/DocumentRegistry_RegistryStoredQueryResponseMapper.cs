/*
 * Turns the business-layer results of registry stored queries, and exceptions, into ebXML
 * AdhocQueryResponse messages wrapped in DocumentRegistry_RegistryStoredQueryResponse. Each typed
 * Map overload checks its input and the list it carries, stores the input in the queryResponse
 * field, and passes the list to CreateStoredQueryResponse. That method reads the stored status to
 * choose between a success response and the exception path. Dynamic dispatch then picks the
 * MapResponse overload for the list's element type, and helper mappers turn documents, submission
 * sets or folders into registry objects. The stored field carries state between these steps, so a
 * Map call must finish before the next one starts on the same instance.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    /// <summary>
    /// Implements IMapper for thirteen query response types plus Exception, and every one of them
    /// produces the same response type.
    /// </summary>
    public class DocumentRegistry_RegistryStoredQueryResponseMapper :
        IMapper<GetDocumentsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<FindDocumentsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetDocumentsAndAssociationsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetRelatedDocumentsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetAssociationsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<FindSubmissionSetsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetSubmissionSetsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetAllQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetFoldersForDocumentQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetFolderAndContentsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetFoldersQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<FindFoldersQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<GetSubmissionSetAndContentsQueryResponseBo, DocumentRegistry_RegistryStoredQueryResponse>,
        IMapper<Exception, DocumentRegistry_RegistryStoredQueryResponse>
    {
        #region Constants

        /// <summary>
        /// Written on every response built by CreateAdhocQueryResponse; the failure status is set
        /// inline in Map(Exception).
        /// </summary>
        private const string SuccessStatus = "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Success";

        public const string AssociationObjectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association";

        public const string AssociationTypeHasMember = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember";

        #endregion

        #region Member Variables

        /// <summary>
        /// Used only by Map(Exception), and only for the RegistryErrorList of its result.
        /// </summary>
        private readonly RegistryResponseTypeMapper registryResponseTypeMapper;

        private readonly XdsDocumentEntryExtrinsicObjectMapper xdsDocumentEntryExtrinsicObjectMapper;

        /// <summary>
        /// Set by each typed Map overload just before CreateStoredQueryResponse, which reads its
        /// QueryResponseStatus and Exception. It stays null until the first typed Map call.
        /// </summary>
        private BaseQueryResponseBo queryResponse;

        /// <summary>
        /// Each submission set maps to a request whose RegistryObjectList is flattened into the
        /// query result.
        /// </summary>
        private readonly SubmitObjectsRequestMapper submitObjectRequestMapper;

        private readonly XdsFolderRegistryPackageMapper xdsFolderRegistryPackageMapper;

        #endregion

        #region Constructors and Finalizers

        /// <summary>
        /// Each instance builds its own helper mappers, so none of them is shared between
        /// instances.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponseMapper()
        {
            this.registryResponseTypeMapper = new RegistryResponseTypeMapper();

            this.xdsDocumentEntryExtrinsicObjectMapper = new XdsDocumentEntryExtrinsicObjectMapper();

            this.submitObjectRequestMapper = new SubmitObjectsRequestMapper();

            this.xdsFolderRegistryPackageMapper = new XdsFolderRegistryPackageMapper();
        }

        #endregion

        #region Methods

        /// <summary>
        /// A null exception gets the code XDSRegistryError; otherwise GetXdsErrorCode classifies
        /// it. The object list is an empty array, not null.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(Exception exception)
        {
            var errorCode = exception != null ? exception.GetXdsErrorCode() : "XDSRegistryError";

            var response = new AdhocQueryResponse()
            {
                status = "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Failure",
                RegistryObjectList = new IdentifiableType[0],
                RegistryErrorList = this.registryResponseTypeMapper.Map(new ExceptionWithError(exception, errorCode)).RegistryErrorList
            };

            return new DocumentRegistry_RegistryStoredQueryResponse(response);
        }

        /// <summary>
        /// Each typed overload follows the same pattern: both null checks run before the field is
        /// set, so a rejected input leaves the previous queryResponse in place.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(FindDocumentsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.DocumentBos);

            // Must be assigned before CreateStoredQueryResponse runs, because that method reads
            // the status from this field.
            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.DocumentBos);
        }

        /// <summary>
        /// Mapped from SubmissionSetBos, so the result comes from the submission set path, which
        /// flattens each set's registry objects.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(GetDocumentsAndAssociationsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetDocumentsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.DocumentBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.DocumentBos);
        }

        /// <summary>
        /// Like the other submission set overloads, the output order follows the order of
        /// SubmissionSetBos.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(GetRelatedDocumentsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetAssociationsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(FindSubmissionSetsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetSubmissionSetsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetAllQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        /// <summary>
        /// Folder results map one registry package per FolderBo.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(GetFoldersForDocumentQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.FolderBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.FolderBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetFoldersQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.FolderBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.FolderBos);
        }

        /// <summary>
        /// Uses SubmissionSetBos rather than FolderBos, so it goes through the submission set path.
        /// </summary>
        public DocumentRegistry_RegistryStoredQueryResponse Map(GetFolderAndContentsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(FindFoldersQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.FolderBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.FolderBos);
        }

        public DocumentRegistry_RegistryStoredQueryResponse Map(GetSubmissionSetAndContentsQueryResponseBo queryResponseBo)
        {
            ThrowIfNull(queryResponseBo);

            ThrowIfNull(queryResponseBo.SubmissionSetBos);

            this.queryResponse = queryResponseBo;

            return CreateStoredQueryResponse(queryResponseBo.SubmissionSetBos);
        }

        /// <summary>
        /// The reported parameter name is always "response", whether the query response or its list
        /// was null.
        /// </summary>
        private static void ThrowIfNull(object response)
        {
            if (response == null)
            {
                throw new ArgumentNullException("response", "A query response business objects was expected.");
            }
        }

        /// <summary>
        /// The dynamic argument makes the runtime choose the MapResponse overload from the list's
        /// actual type; a type matching none of the overloads fails when the call is bound.
        /// </summary>
        private DocumentRegistry_RegistryStoredQueryResponse CreateStoredQueryResponse(dynamic responseBusinessObject)
        {
            // On a non-success status the stored exception becomes the inner exception of a new
            // one. GetXdsErrorCode classifies inner exceptions, so a stored
            // XdsUnknownPatientException yields XDSUnknownPatientId. With no stored exception, the
            // fallback message is used and the code is XDSRegistryError.
            if (this.queryResponse.QueryResponseStatus == ResponseStatus.Success)
            {
                return new DocumentRegistry_RegistryStoredQueryResponse(CreateAdhocQueryResponse(responseBusinessObject));
            }

            return Map(new Exception(this.queryResponse.Exception != null ? this.queryResponse.Exception.Message : "Errors occurred while proccessing adhoc query.", this.queryResponse.Exception));
        }

        /// <summary>
        /// Only builds success responses; errors never reach this method.
        /// </summary>
        private AdhocQueryResponse CreateAdhocQueryResponse(dynamic responseBusinessObject)
        {
            var response = new AdhocQueryResponse()
                           {
                               status = SuccessStatus,
                               RegistryObjectList = MapResponse(responseBusinessObject)
                           };

            return response;
        }

        /// <summary>
        /// The three MapResponse overloads are the dynamic dispatch targets, one per element type.
        /// </summary>
        private IdentifiableType[] MapResponse(List<DocumentBo> documentBos)
        {
            var response = CreateDocumentRegistryObjectList(documentBos);

            return response;
        }

        private IdentifiableType[] MapResponse(List<SubmissionSetBo> submissionSetBos)
        {
            var response = CreateSubmissionSetRegistryObjectList(submissionSetBos);

            return response;
        }

        private IdentifiableType[] MapResponse(List<FolderBo> folderBos)
        {
            var response = CreateFolderRegistryObjectList(folderBos);

            return response;
        }

        /// <summary>
        /// Each document becomes exactly one registry object, in input order; an empty list gives
        /// an empty array.
        /// </summary>
        private IdentifiableType[] CreateDocumentRegistryObjectList(IEnumerable<DocumentBo> documentBos)
        {
            return documentBos
                .Select(document => this.xdsDocumentEntryExtrinsicObjectMapper.Map(document))
                .Cast<IdentifiableType>()
                .ToArray();
        }

        /// <summary>
        /// A submission set can yield several registry objects, and these are concatenated set by
        /// set in input order.
        /// </summary>
        private IdentifiableType[] CreateSubmissionSetRegistryObjectList(List<SubmissionSetBo> submissionSetBos)
        {
            return submissionSetBos
                .SelectMany(s => this.submitObjectRequestMapper.Map(s).RegistryObjectList)
                .ToArray();
        }

        /// <summary>
        /// Each folder becomes exactly one registry object, in input order.
        /// </summary>
        private IdentifiableType[] CreateFolderRegistryObjectList(List<FolderBo> folderBos)
        {
            return folderBos
                .Select(s => this.xdsFolderRegistryPackageMapper.Map(s))
                .Cast<IdentifiableType>()
                .ToArray();
        }

        #endregion
    }
}
