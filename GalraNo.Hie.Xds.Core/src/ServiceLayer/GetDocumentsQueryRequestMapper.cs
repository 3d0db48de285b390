/*
 * Builds the ebXML slots for a GetDocuments stored query, with the same three parameters and the
 * same blank-id filtering as the GetDocumentsAndAssociations mapper, but with CreateParameters
 * public so callers can get the parameter list without slot conversion.
 */
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class GetDocumentsQueryRequestMapper
        : IMapper<GetDocumentsQueryRequestBo, SlotType1[]>
    {
        #region Public Methods

        public List<XdsParameter> CreateParameters(GetDocumentsQueryRequestBo request)
        {
            return new List<XdsParameter>
                       {
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUniqueId, request.DocumentIds.Where(d => !d.IsNullOrEmpty()).ToList()),
                           new XdsParameter(XdsDocumentEntryParameterName.DocumentUuid, request.DocumentUuids.Where(d => !d.IsNullOrEmpty()).ToList()),
                           new XdsParameter(XdsDocumentEntryParameterName.MetadataLevel, request.MetadataLevel)
                       };
        }

        #endregion Public Methods

        #region Mapper Methods

        public SlotType1[] Map(GetDocumentsQueryRequestBo getDocumentsQueryRequestBo)
        {
            List<XdsParameter> xdsParameters = CreateParameters(getDocumentsQueryRequestBo);
            // Null slots from the parameter mapper are dropped, so the array holds at most three
            // entries.
            SlotType1[] slotType1S = xdsParameters.Select(p => parameterMapper.Map(p)).Where(p => p != null).ToArray();

            return slotType1S;
        }

        #endregion

        /// <summary>
        /// Initialized when the instance is constructed, so Map can use it even though it is
        /// declared below.
        /// </summary>
        readonly StoredQueryParameterMapper parameterMapper = new StoredQueryParameterMapper();
    }
}
