/*
 * Builds the outgoing repository retrieve-document-set request from the business request, with one
 * request entry per document carrying its document, repository and home community ids.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using RetrieveDocumentSetRequestTypeDocumentRequest = GalraNo.Hie.ExternalServiceTypes.RetrieveDocumentSetRequestTypeDocumentRequest;
using DocumentRepository_RetrieveDocumentSetRequest = GalraNo.Hie.ExternalServiceTypes.DocumentRepository_RetrieveDocumentSetRequest;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class RetrieveDocumentSetRequestMapper : IMapper<RetrieveDocumentRequestBo, DocumentRepository_RetrieveDocumentSetRequest>
    {
        public DocumentRepository_RetrieveDocumentSetRequest Map(RetrieveDocumentRequestBo request)
        {
            // A null request or one with no documents maps to null rather than to an empty
            // request, so callers must handle a null result.
            if (request == null || request.Documents.IsNullOrEmpty())
            {
                return null;
            }

            var mapped = new DocumentRepository_RetrieveDocumentSetRequest
            {
                RetrieveDocumentSetRequest = new RetrieveDocumentSetRequestTypeDocumentRequest[request.Documents.Count]
            };

            // The array is sized to Documents.Count up front and filled by index, keeping the
            // caller's order; for three documents, slots 0 to 2 are written.
            for (int i = 0; i < request.Documents.Count; i++)
            {
                var document = request.Documents[i];
                mapped.RetrieveDocumentSetRequest[i] = new RetrieveDocumentSetRequestTypeDocumentRequest
                {
                    DocumentUniqueId = document.DocumentId,
                    RepositoryUniqueId = document.RepositoryId,
                    HomeCommunityId = document.HomeCommunityId
                };
            }
            return mapped;
        }
    }
}
