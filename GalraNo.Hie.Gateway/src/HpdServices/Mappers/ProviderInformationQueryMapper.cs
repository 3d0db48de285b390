/*
 * Single entry point that turns each of six request types, paired with the directory
 * configuration, into a ProviderInformationQueryRequest. Overload resolution on the request type
 * inside MapComposite picks the Map method. Each Map delegates to a dedicated batch-request mapper
 * and wraps the BatchRequest it returns. The delegate mappers are created once in the constructor
 * and reused for every call. The relationship and search mappers keep the current request in
 * fields during Map, so calls on one instance should not run concurrently.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class ProviderInformationQueryMapper : 
    IMapper<MapComposite<GetOrganizationByDnRequest, Hpd>, ProviderInformationQueryRequest>, 
    IMapper<MapComposite<GetProviderByDnRequest, Hpd>, ProviderInformationQueryRequest>, 
    IMapper<MapComposite<SearchForProviderRequest, Hpd>, ProviderInformationQueryRequest>, 
    IMapper<MapComposite<SearchForOrganizationRequest, Hpd>, ProviderInformationQueryRequest>,
    IMapper<MapComposite<HpdGetElectronicServicesRequest, Hpd>, ProviderInformationQueryRequest>, 
    IMapper<MapComposite<HpdGetRelationshipsRequest, Hpd>, ProviderInformationQueryRequest>
  {
    /// <summary>
    /// Each field holds one delegate mapper that lives as long as this instance. A field's type
    /// fixes which request type it serves.
    /// </summary>
    private readonly GetOrganizationByDnRequestToBatchRequestMapper getOrganizationByRequestToProviderInformationQueryRequestMapper;
    private readonly GetProviderByDnRequestToBatchRequestMapper getProviderByDnRequestToProviderInformationQueryRequestMapper;
    private readonly SearchForProviderRequestToBatchRequestMapper searchForProviderRequestToBatchRequestMapper;
    private readonly SearchForOrganizationRequestToBatchRequestMapper searchForOrganizationRequestToBatchRequestMapper;
    private readonly HpdGetElectronicServicesRequestToBatchRequestMapper
      getHpdElectronicServicesRequestToBatchRequestMapper;

    private readonly HpdGetRelationshipsRequestToBatchRequestMapper
      hpdGetRelationshipsRequestToBatchRequestMapper;


    /// <summary>
    /// The parameterless constructors give the two search mappers their own
    /// SubstringSearchFilterExpressionBuilder. Those builders are then cleared and reused on every
    /// search.
    /// </summary>
    public ProviderInformationQueryMapper()
    {
      getOrganizationByRequestToProviderInformationQueryRequestMapper = new GetOrganizationByDnRequestToBatchRequestMapper();
      getProviderByDnRequestToProviderInformationQueryRequestMapper = new GetProviderByDnRequestToBatchRequestMapper();
      searchForProviderRequestToBatchRequestMapper = new SearchForProviderRequestToBatchRequestMapper();
      searchForOrganizationRequestToBatchRequestMapper = new SearchForOrganizationRequestToBatchRequestMapper();
      getHpdElectronicServicesRequestToBatchRequestMapper = new HpdGetElectronicServicesRequestToBatchRequestMapper();
      hpdGetRelationshipsRequestToBatchRequestMapper = new HpdGetRelationshipsRequestToBatchRequestMapper();

    }

    /// <summary>
    /// The composite passes through untouched. The delegate reads both the request and the
    /// configuration from it.
    /// </summary>
    public ProviderInformationQueryRequest Map(MapComposite<GetOrganizationByDnRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(
        getOrganizationByRequestToProviderInformationQueryRequestMapper.Map(source));
    }

    public ProviderInformationQueryRequest Map(MapComposite<GetProviderByDnRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(getProviderByDnRequestToProviderInformationQueryRequestMapper.Map(source));
    }

    public ProviderInformationQueryRequest Map(MapComposite<SearchForProviderRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(
          searchForProviderRequestToBatchRequestMapper.Map(source));
    }

    public ProviderInformationQueryRequest Map(MapComposite<SearchForOrganizationRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(
        searchForOrganizationRequestToBatchRequestMapper.Map(source));
    }

    public ProviderInformationQueryRequest Map(MapComposite<HpdGetElectronicServicesRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(
          getHpdElectronicServicesRequestToBatchRequestMapper.Map(source));
    }


    /// <summary>
    /// Throws through from the delegate when the DN names a unit other than an individual provider
    /// or an organization.
    /// </summary>
    public ProviderInformationQueryRequest Map(MapComposite<HpdGetRelationshipsRequest, Hpd> source)
    {
      return new ProviderInformationQueryRequest(
          hpdGetRelationshipsRequestToBatchRequestMapper.Map(source));
    }
  }
}
