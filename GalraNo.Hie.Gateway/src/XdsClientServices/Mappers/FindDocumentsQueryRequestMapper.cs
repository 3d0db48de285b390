/*
 * Turns a caller's find-available-documents request into the registry query business object,
 * copying the date range and code filters across and formatting the master patient id as the
 * query's patient id. The status filter is not taken from the request: it is always a single-entry
 * list holding the mapped value of HieDocumentStatus.Available, so the query only asks for
 * documents in that status.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.Extensions;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class FindDocumentsQueryRequestMapper : IMapper<FindAvailableDocumentsRequest, FindDocumentsQueryRequestBo>
    {
        public FindDocumentsQueryRequestBo Map(FindAvailableDocumentsRequest requestDto)
        {
            string empi = requestDto.MasterPatientId.ToFormattedEmpi();
            var request = new FindDocumentsQueryRequestBo
                                {
                                    DocumentEntryPatientId = empi,
                                    DocumentEntryStatus = new List<string> { HieDocumentStatusMapper.Map(HieDocumentStatus.Available) },
                                    DocumentEntryConfidentialityCode = requestDto.ConfidentialityCode.AsListOrEmpty(),
                                    DocumentEntryClassCodes = requestDto.ClassCodes.ToListOrEmpty(),
                                    DocumentEntryCreationTimeFrom = requestDto.CreationTimeFrom,
                                    DocumentEntryCreationTimeTo = requestDto.CreationTimeTo,
                                    DocumentEntryTypes = HieDocumentTypeMapper.Map(requestDto.DocumentTypes),
                                    DocumentEntryFormatCode = requestDto.FormatCodes.ToListOrEmpty()
                                };
            return request;           
        }
    }
}
