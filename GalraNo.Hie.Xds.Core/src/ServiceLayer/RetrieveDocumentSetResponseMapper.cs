namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core;
    using ExternalServiceTypes;
    using BusinessLayer;
    using System.Collections;

    /// <summary>
    ///   Maps business objects and exceptions to an ebXML XML response object.
    /// </summary>
    public class RetrieveDocumentSetResponseMapper : IMapper<IEnumerable<DocumentBo>,
                                                           DocumentRepository_RetrieveDocumentSetResponse>,
                                                       IMapper<Exception, DocumentRepository_RetrieveDocumentSetResponse>
    {

        /// <summary>
        /// Used when a document carries no MIME type of its own, so every document response has a
        /// value.
        /// </summary>
        private const string DefaultMimeType = "text/xml";
        private readonly RegistryResponseTypeMapper registryResponseTypeMapper;

        /// <summary>
        /// Holds the input of the last Map call so the response builders can read it; sharing one
        /// instance across concurrent calls would mix their documents.
        /// </summary>
        private IEnumerable<DocumentBo> documents;

        /// <summary>
        ///   Default constructor.
        /// </summary>
        public RetrieveDocumentSetResponseMapper()
        {
            registryResponseTypeMapper = new RegistryResponseTypeMapper();
        }

        /// <summary>
        ///   Maps a collection of documents into a valid ebXml response.
        /// </summary>
        /// <param name="documents">
        ///   The documents to convert into a valid ebXml response. A value of <see langword="null" /> will result in an <see
        ///    cref="ArgumentNullException"/> being thrown.</param>
        /// <returns>
        ///   An ebXml retrieve response object.
        /// </returns>
        public DocumentRepository_RetrieveDocumentSetResponse Map(IEnumerable<DocumentBo> documents)
        {
            if (documents == null)
            {
                throw new ArgumentNullException("documents", "A collection of documents was expected.");
            }
            this.documents = documents;
            return CreateRetrieveDocumentSetResponse();
        }

        /// <summary>
        ///   Creates a document retrieval response.
        /// </summary>
        /// <returns>
        ///   A valid XDS.b document retrieval response.
        /// </returns>
        public DocumentRepository_RetrieveDocumentSetResponse CreateRetrieveDocumentSetResponse()
        {

            // CreateRetrieveDocumentSetResponse reads the documents field, so it must run after
            // Map has set it, or it throws on the null field.
            var response = new DocumentRepository_RetrieveDocumentSetResponse
            { 
                RetrieveDocumentSetResponse = new RetrieveDocumentSetResponseType() 
                {
                    RegistryResponse = new  ExternalServiceTypes.EbXml.RegistryResponseType(), 
                    DocumentResponse = CreateDocumentResponses()
                }
            };
                        
            // The status is always Success here; failures go through the exception overload
            // instead.
            response.RetrieveDocumentSetResponse.RegistryResponse.status = "urn:oasis:names:tc:ebxml-regrep:ResponseStatusType:Success";

            return response;
        }

        private RetrieveDocumentSetResponseTypeDocumentResponse[] CreateDocumentResponses()
        {

            var documentResponses = new List<RetrieveDocumentSetResponseTypeDocumentResponse>();

            // One response per document, in input order; an empty collection gives an empty array,
            // not null.
            foreach (var document in documents)
            {
                documentResponses.Add(CreateDocumentResponse(document));
            }

            return documentResponses.ToArray();
        }

        private RetrieveDocumentSetResponseTypeDocumentResponse CreateDocumentResponse(DocumentBo documentBo)
        {
            var documentResponse = new RetrieveDocumentSetResponseTypeDocumentResponse
            {
                Document = documentBo.Content,
                DocumentUniqueId = documentBo.UniqueId,
                mimeType = documentBo.MimeType ?? DefaultMimeType,
                RepositoryUniqueId = documentBo.RepositoryOid
            };

            // The optional identifiers are set only when non-empty, so empty strings never reach
            // the reply as blank values.
            if (!string.IsNullOrEmpty(documentBo.HomeCommunityId))
            {
                documentResponse.HomeCommunityId = documentBo.HomeCommunityId;
            }

            if (!string.IsNullOrEmpty(documentBo.NewRepositoryId))
            {
                documentResponse.NewRepositoryUniqueId = documentBo.NewRepositoryId;
            }

            if (!string.IsNullOrEmpty(documentBo.NewUniqueId))
            {
                documentResponse.NewDocumentUniqueId = documentBo.NewUniqueId;
            }

            return documentResponse;
        }

        /// <summary>
        /// Maps an exception into a valid ebXml response.
        /// </summary>
        /// <param name="exception">The exception containing information to return to the client.</param>
        /// <returns>An ebXml repository response object filled with information from the exception.</returns>
        public DocumentRepository_RetrieveDocumentSetResponse Map(Exception exception)
        {
            // An "errCode" entry in the exception's Data picks the error code; without it the code
            // falls back to "XDSRepository".
            return new DocumentRepository_RetrieveDocumentSetResponse(new RetrieveDocumentSetResponseType())
            {
                RetrieveDocumentSetResponse =
                    {
                        RegistryResponse = registryResponseTypeMapper.Map(
                            exception.Data.Contains("errCode") ?
                                new ExceptionWithError(exception, exception.Data["errCode"].ToString()) :
                                new ExceptionWithError(exception, "XDSRepository"))
                    }
            };
        }
    }
}
