/*
 * Turns a directory query response into the list of entities it found. After SetResponse reports
 * Success, every entry of the first batch item's search response is mapped through
 * HpdEntityMapper. The result is returned in a new Success response. Any status other than Success
 * returns the Error-initialised response from SetResponse unchanged.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class HpdSearchResponseMapper : ProviderInformationQueryResponseMapperBase<IList<HpdEntity>>, IMapper<ProviderInformationQueryResponse, HpdSearchResponse>
  {
    /// <summary>
    /// Overwritten on every Map call and read only within that call.
    /// </summary>
    private SearchResponse searchResponse;
    private readonly ListMapper<SearchResultEntry, HpdEntity> hpdEntityListMapper;

    public HpdSearchResponseMapper()
      : base()
    {
      hpdEntityListMapper = new ListMapper<SearchResultEntry, HpdEntity>(new HpdEntityMapper());
    }

    public HpdSearchResponse Map(ProviderInformationQueryResponse source)
    {
      var response = new HpdSearchResponse(ServiceStatus.Error);

      SetResponse(response, source);

      if (response.Status != ServiceStatus.Success)
        return response;

      searchResponse = source.batchResponse.Items[0].As<SearchResponse>();

      var hpdEntities = hpdEntityListMapper.Map(searchResponse.searchResultEntry).ToListOrEmpty();

      return new HpdSearchResponse(ServiceStatus.Success, hpdEntities);
    }
  }
}
