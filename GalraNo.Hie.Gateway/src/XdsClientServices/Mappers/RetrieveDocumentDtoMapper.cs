/*
 * Flattens a retrieve-document business response into a list of DTOs, one per returned document in
 * the same order, carrying content, ids and per-document error details.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using RetrieveDocumentDto = GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.RetrieveDocumentDto;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class RetrieveDocumentDtoMapper : IMapper<RetrieveDocumentResponseBo, List<RetrieveDocumentDto>>
    {
        public List<RetrieveDocumentDto> Map(RetrieveDocumentResponseBo source)
        {
            var result = new List<RetrieveDocumentDto>();

            // A null source or a null or empty Documents yields an empty list, never null, so
            // callers can iterate without checks.
            if (source == null || source.Documents.IsNullOrEmpty())
            {
                return result;
            }

            foreach (var item in source.Documents)
            {
                var retrieveDocument = new RetrieveDocumentDto
                {
                    Content = item.Content,
                    DocumentId = item.DocumentId,
                    Error = item.Error,
                    RepositoryId = item.RepositoryId,
                    ErrorCode = item.ErrorCode
                };
                // The New* ids are assigned only when non-empty, so an empty string on the source
                // leaves the DTO property at its default value.
                if(!item.NewDocumentId.IsNullOrEmpty())
                {
                    retrieveDocument.NewDocumentId = item.NewDocumentId;
                }
                if (!item.NewRepositoryId.IsNullOrEmpty())
                {
                    retrieveDocument.NewRepositoryId = item.NewRepositoryId;
                }
                result.Add(retrieveDocument);
            }

            return result;
        }
    }
}
