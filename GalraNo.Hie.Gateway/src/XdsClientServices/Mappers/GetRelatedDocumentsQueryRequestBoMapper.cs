/*
 * Converts the contract request for related-document metadata into its business-object form,
 * translating the association types, the user context and each document's identifiers.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Extensions;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using DocumentMetadataInfo=GalraNo.Hie.Xds.Core.BusinessLayer.DocumentMetadataInfoBo;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
  public class GetRelatedDocumentsQueryRequestBoMapper : IMapper<RetrieveRelatedDocumentMetadataRequest, RetrieveRelatedDocumentMetadataRequestBo>
  {
    /// <summary>
    /// DocumentEntryTypes is always fixed to Addendum and Snapshot, whatever the source asks for,
    /// and a null or empty AssociationTypes list becomes an empty list.
    /// </summary>
    public RetrieveRelatedDocumentMetadataRequestBo Map(RetrieveRelatedDocumentMetadataRequest source)
    {
      var request = new RetrieveRelatedDocumentMetadataRequestBo
      {
        AssociationTypes = HieAssociationTypeMapper.Map(source.AssociationTypes),
        DocumentEntryTypes =
          HieDocumentTypeMapper.Map(new List<HieDocumentType> { HieDocumentType.Addendum, HieDocumentType.Snapshot }),
        UserContext = source.UserContext.ToBo(),
        DocumentMetadatas = new List<DocumentMetadataInfo>(),

      };
      // Each source item is copied field by field into a new DocumentMetadataInfoBo; an empty
      // source yields an empty list.
      foreach (var document in source.DocumentMetadataInfos)
      {
        request.DocumentMetadatas.Add(new DocumentMetadataInfo()
        {
          DocumentId = document.DocumentId,
          HomeCommunityId = document.HomeCommunityId,
          DocumentUuid = document.DocumentUuid,
          DocumentVersion = document.DocumentVersion
        });
      }
      return request;
    }
  }
}
