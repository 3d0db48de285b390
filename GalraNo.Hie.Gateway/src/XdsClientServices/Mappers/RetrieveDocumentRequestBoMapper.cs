/*
 * Converts a retrieve-document request contract into its business object. The patient id and user
 * context go through ToBo extensions. Each requested document's id, home community and repository
 * are copied into a DocumentInfoBo, in source order.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class RetrieveDocumentRequestBoMapper : IMapper<RetrieveDocumentRequest, RetrieveDocumentRequestBo> 
    {
        public RetrieveDocumentRequestBo Map(RetrieveDocumentRequest source)
        {
            // A null request, or a document list that IsNullOrEmpty reports as empty, yields null
            // rather than an empty object, so callers must check for null.
            if(source == null || source.Documents.IsNullOrEmpty()) return null;

            var result = new RetrieveDocumentRequestBo
            {
                DomainPatientId =  source.DomainPatientId.ToBo(), 
                UserContext = source.UserContext.ToBo()
            };

            // Documents are appended one per source entry, with no de-duplication, so repeated ids
            // stay repeated.
            foreach (var document in source.Documents)
            {
                result.Documents.Add(
                    new DocumentInfoBo 
                        {
                            DocumentId = document.DocumentId, 
                            HomeCommunityId = document.HomeCommunityId, 
                            RepositoryId = document.RepositoryId
                        });
            }

            return result;
        }
    }
}
