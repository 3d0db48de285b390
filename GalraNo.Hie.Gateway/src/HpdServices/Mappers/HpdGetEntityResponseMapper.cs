/*
 * Turns a directory query response into a single provider-directory entity. It starts from an
 * Error response and lets the base class's SetResponse set the status from the raw response. Only
 * on Success does it read the first batch item as a search response and map its first result entry
 * through HpdEntityMapper. An empty result list returns the response as SetResponse left it, with
 * no entity assigned here.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using HpdEntityResponse = GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts.HpdGetEntityResponse;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class HpdGetEntityResponseMapper : ProviderInformationQueryResponseMapperBase<HpdEntity>, IMapper<ProviderInformationQueryResponse, HpdGetEntityResponse>
    {
        private readonly IMapper<SearchResultEntry, HpdEntity> hpdEntityMapper;

        public HpdGetEntityResponseMapper()
            : base()
        {
            hpdEntityMapper = new HpdEntityMapper();
        }

        public HpdGetEntityResponse Map(ProviderInformationQueryResponse source)
        {
            var response = new HpdEntityResponse(ServiceStatus.Error);
            
            SetResponse(response, source);

            if (response.Status != ServiceStatus.Success)
                return response;

            var searchResponse = source.batchResponse.Items[0].As<SearchResponse>();

            if (searchResponse.searchResultEntry.Length == 0)
                return response;

            // Only the first entry is mapped. Any further matches for the same lookup are ignored.
            var searchResultEntry = searchResponse.searchResultEntry[0];
            var hpdEntity = hpdEntityMapper.Map(searchResultEntry);

            // A fresh Success response carries the entity rather than the one SetResponse filled
            // in.
            return new HpdEntityResponse(ServiceStatus.Success, hpdEntity);
        }
    }
}
