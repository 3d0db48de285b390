/*
 * Turns the HPD query response for an electronic services lookup into the gateway response type.
 * The base class first checks the batch and sets the status and message. Only on success are the
 * search result entries mapped one by one with HpdElectronicServiceInfoMapper.
 */
using System.Collections.Generic;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.Protocol;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class HpdGetElectronicServicesResponseMapper : ProviderInformationQueryResponseMapperBase<IList<HpdElectronicServiceInfo>>, 
        IMapper<ProviderInformationQueryResponse, HpdGetElectronicServicesResponse>
    {
        /// <summary>
        /// Wraps the single-entry mapper so that a whole array of result entries maps to a list.
        /// </summary>
        private readonly ListMapper<SearchResultEntry, HpdElectronicServiceInfo> electronicServiceInfoMapper;

        public HpdGetElectronicServicesResponseMapper()
        {
            electronicServiceInfoMapper = new ListMapper<SearchResultEntry, HpdElectronicServiceInfo>(new HpdElectronicServiceInfoMapper());
        }

        public HpdGetElectronicServicesResponse Map(ProviderInformationQueryResponse source)
        {
            // Starts as Error with an empty list, so a failed check leaves a non-null value and an
            // error status.
            var response = new HpdGetElectronicServicesResponse(ServiceStatus.Error, new List<HpdElectronicServiceInfo>());
            SetResponse(response, source);

            // Return early on any non-success status, because the later cast and indexing rely on
            // the checks done in SetResponse.
            if (response.Status != ServiceStatus.Success)
                return response;

            // SetResponse has already confirmed that Items[0] is a SearchResponse; ToListOrEmpty
            // makes the value an empty list instead of null when nothing comes back.
            response.Value = electronicServiceInfoMapper.Map(source.batchResponse.Items[0].As<SearchResponse>().searchResultEntry)
                                                        .ToListOrEmpty();

            return response;
        }
    }
}
