/*
 * Turns a directory query response into the list of relationships it contains. The response starts
 * as Error and SetResponse sets its status from the raw response. Only on Success is the first
 * batch item read as a search response. Every entry in it is mapped through HpdRelationshipMapper
 * by a ListMapper.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices;
using GalraNo.Hie.Gateway.Contracts;
using Response = GalraNo.Hie.Gateway.HpdServices.HpdGetRelationshipsResponse;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class HpdGetRelationshipsResponseMapper : ProviderInformationQueryResponseMapperBase<IList<HpdRelationship>>, IMapper<ProviderInformationQueryResponse, Response>
  {
    private readonly ListMapper<SearchResultEntry, HpdRelationship> relationshipListMapper;

    public HpdGetRelationshipsResponseMapper()
      : base()
    {
      relationshipListMapper = new ListMapper<SearchResultEntry, HpdRelationship>(new HpdRelationshipMapper());
    }

    public Response Map(ProviderInformationQueryResponse source)
    {
      var response = new Response(ServiceStatus.Error);

      SetResponse(response, source);

      if (response.Status != ServiceStatus.Success)
        return response;

      var searchResponse = source.batchResponse.Items[0].As<SearchResponse>();

      // The list is assigned onto the same response object, which keeps the status SetResponse
      // gave it.
      response.Value = relationshipListMapper.Map(searchResponse.searchResultEntry).ToListOrEmpty();

      return response;
    }
  }
}
