/*
 * Maps a GetRelatedDocuments request to stored-query slots: five named parameters are built from
 * the request, each is converted by StoredQueryParameterMapper, and null results are dropped.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class GetRelatedDocumentsQueryRequestMapper 
        : IMapper<GetRelatedDocumentsQueryRequestBo, SlotType1[]>
    {
        public SlotType1[] Map(GetRelatedDocumentsQueryRequestBo getRelatedDocumentsQueryRequestBo)
        {
            IEnumerable<XdsParameter> xdsParameters = CreateParameters(getRelatedDocumentsQueryRequestBo);
            // The returned array holds at most five slots, in the order CreateParameters lists
            // them.
            SlotType1[] slotType1S = xdsParameters.Select(p => parameterMapper.Map(p)).Where(p => p != null).ToArray();

            return slotType1S;
        }

        static IEnumerable<XdsParameter> CreateParameters(GetRelatedDocumentsQueryRequestBo request)
        {
            // Unlike the GetDocuments mappers, no values are filtered here: whatever each request
            // property holds, null or blank included, reaches the slot mapper, including the
            // association type and entry type lists.
            return new List<XdsParameter>
                       {
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUniqueId, request.DocumentId),
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUuid, request.DocumentUuid),
                           new XdsParameter(XdsDocumentEntryParameterName.AssociationType, request.AssociationTypes),
                           new XdsParameter(XdsDocumentEntryParameterName.MetadataLevel, request.MetadataLevel),
                           new XdsParameter(XdsDocumentEntryParameterName.Type, request.DocumentEntryTypes)
                       };
                }

        private readonly StoredQueryParameterMapper parameterMapper = new StoredQueryParameterMapper();
    }
}
