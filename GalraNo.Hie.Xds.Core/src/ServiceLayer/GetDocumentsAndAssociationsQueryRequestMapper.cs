/*
 * Turns a GetDocumentsAndAssociations request into the ebXML slots a stored query carries:
 * CreateParameters builds three named parameters and Map converts each one through
 * StoredQueryParameterMapper.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class GetDocumentsAndAssociationsQueryRequestMapper
        : IMapper<GetDocumentsAndAssociationsQueryRequestBo, SlotType1[]>
    {
        private readonly StoredQueryParameterMapper parameterMapper = new StoredQueryParameterMapper();
        public SlotType1[] Map(GetDocumentsAndAssociationsQueryRequestBo getDocumentsAndAssociatinsQueryRequestBo)
        {
            List<XdsParameter> xdsParameters = CreateParameters(getDocumentsAndAssociatinsQueryRequestBo);
            // Parameters that the slot mapper maps to null are dropped, so the array can hold
            // fewer than three slots.
            SlotType1[] slotType1S = xdsParameters.Select(p => parameterMapper.Map(p)).Where(p => p != null).ToArray();

            return slotType1S;
        }
        
        private List<XdsParameter> CreateParameters(GetDocumentsAndAssociationsQueryRequestBo request)
        {
            // Null and empty ids are filtered out first, so DocumentIds of ["1.2.3", ""] becomes
            // ["1.2.3"]; the metadata level is passed as given.
            return new List<XdsParameter>
                       {
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUniqueId, request.DocumentIds.Where(d => !d.IsNullOrEmpty()).ToList()),
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUuid, request.DocumentUuids.Where(d => !d.IsNullOrEmpty()).ToList()),
                           new XdsParameter(XdsDocumentEntryParameterName.MetadataLevel, request.MetadataLevel)
                       };
        }

    }
}
