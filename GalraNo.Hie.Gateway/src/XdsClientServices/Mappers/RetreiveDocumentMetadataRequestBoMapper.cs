/*
 * Converts a document metadata retrieval request into its business-object form. Each incoming
 * document entry becomes a new info object carrying its id, uuid, home community id and version,
 * in the same order as the source.
 */
using System.Linq;
using System.Collections.Generic;


using GalraNo.Hie.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class RetreiveDocumentMetadataRequestBoMapper:IMapper<RetrieveDocumentAndAssociationMetadataRequest,RetreiveDocumentMetadataRequestBo>
    {
       public RetreiveDocumentMetadataRequestBo Map(RetrieveDocumentAndAssociationMetadataRequest source)
        {
            var result = new RetreiveDocumentMetadataRequestBo
            {
                DocumentMetadataInfoBos = new List<DocumentMetadataInfoBo>()
            };

            // Select is deferred, and the projection runs only when ToList enumerates it below; a
            // null DocumentMetadataInfos throws here, while an empty one leaves an empty list.
            var docs = source.DocumentMetadataInfos.Select(d => new DocumentMetadataInfoBo()
            {
                DocumentId = d.DocumentId,
                DocumentUuid = d.DocumentUuid,
                HomeCommunityId = d.HomeCommunityId,
                DocumentVersion =d.DocumentVersion    
            });

            result.DocumentMetadataInfoBos.AddRange(docs.ToList());
            return result;
        }
    }
}
