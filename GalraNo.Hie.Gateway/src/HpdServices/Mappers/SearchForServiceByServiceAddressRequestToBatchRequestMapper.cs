/*
 * Builds a directory batch request that searches the Services unit by a service address. It asks
 * for the service address and ID plus the integration, security and content profiles. Map stores
 * the request and configuration and creates a fresh filter builder before calling MapBase. The
 * filter is one substring criterion matching HpdServiceId against the request's ServiceAddress. An
 * empty ServiceAddress adds no criterion, leaving an AND with no items.
 */
using GalraNo.Hie.Configuration.Contracts.ConfigurationObjects;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using BatchRequest = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.BatchRequest;
using Filter = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.Filter;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class SearchForServiceByServiceAddressRequestToBatchRequestMapper : BatchRequestMapperBase, IMapper<MapComposite<SearchForServiceByServiceAddressRequest, Hpd>, BatchRequest>
  {
    private SearchForServiceByServiceAddressRequest request;
    private Hpd hpdConfig;
    private SubstringSearchFilterExpressionBuilder substringFilterExpressionBuilder;

    public BatchRequest Map(MapComposite<SearchForServiceByServiceAddressRequest, Hpd> source)
    {
      request = source.Source1;
      hpdConfig = source.Source2;
      // A new builder on every call, so the Clear in CreateFilter starts from an already empty
      // list.
      substringFilterExpressionBuilder = new SubstringSearchFilterExpressionBuilder();

      return MapBase();
    }

    protected override string OrganizationalUnitName
    {
      get { return "Services"; }
    }

    protected override string[] AttributesRequested
    {
      get { return new[]
        {
          HpdAttribute.HpdServiceAddress,
          HpdAttribute.HpdServiceId,
          HpdAttribute.HpdIntegrationProfile,
          HpdAttribute.HpdSecurityProfile,
          HpdAttribute.HpdContentProfile,
        }; }
    }

    protected override Hpd HpdConfig
    {
      get { return hpdConfig; }
    }

    protected override Filter CreateFilter()
    {
      substringFilterExpressionBuilder.Clear();
      // The address value is compared against the service ID attribute, not against
      // HpdServiceAddress.
      substringFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.HpdServiceId, request.ServiceAddress);

      return substringFilterExpressionBuilder.BuildExpression();
    }
  }
}
