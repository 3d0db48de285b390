/*
 * Builds a directory batch request that searches the organization unit by name, address and
 * specialty. It asks for the common name, organization name, practice address and specialization.
 * Map stores the request and configuration in fields, then calls MapBase, whose filter comes from
 * CreateFilter. Every non-empty search value becomes a substring criterion, and all the criteria
 * are joined with AND.
 */
using GalraNo.Hie.Configuration.Contracts.ConfigurationObjects;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Core.Extensions;
using BatchRequest = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.BatchRequest;
using Filter = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.Filter;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class SearchForOrganizationRequestToBatchRequestMapper : BatchRequestMapperBase, IMapper<MapComposite<SearchForOrganizationRequest, Hpd>, BatchRequest>
  {
    private readonly ISubstringSearchFilterExpressionBuilder substringSearchFilterExpressionBuilder;

    private Hpd hpdConfig;
    private SearchForOrganizationRequest request;

    /// <summary>
    /// Takes the builder from outside, so a different filter builder can be supplied. The
    /// parameterless constructor uses the default builder.
    /// </summary>
    public SearchForOrganizationRequestToBatchRequestMapper(ISubstringSearchFilterExpressionBuilder substringSearchFilterExpressionBuilder)
      : base()
    {
      this.substringSearchFilterExpressionBuilder = substringSearchFilterExpressionBuilder;
    }

    public SearchForOrganizationRequestToBatchRequestMapper()
      : this(new SubstringSearchFilterExpressionBuilder())
    {
    }

    public BatchRequest Map(MapComposite<SearchForOrganizationRequest, Hpd> source)
    {
      request = source.Source1;
      hpdConfig = source.Source2;

      return MapBase();
    }

    protected override string OrganizationalUnitName
    {
      get { return HpdOrganizationalUnitName.HealthcareOrganization; }
    }

    protected override string[] AttributesRequested
    {
      get { return new string[] { HpdAttribute.CommonName, HpdAttribute.OrganizationName, HpdAttribute.ProviderPracticeAddress, HpdAttribute.Specialization }; }
    }

    protected override Hpd HpdConfig
    {
      get { return hpdConfig; }
    }

    /// <summary>
    /// The address is first turned into a single string by BuildLdapStyleAddress. It adds a
    /// criterion only if that string is non-empty. For example, only Name set gives an AND with one
    /// substring filter on OrganizationName. With no values at all, the AND has no items.
    /// </summary>
    protected override Filter CreateFilter()
    {
      // The builder persists across Map calls. Without Clear, criteria from earlier searches would
      // pile into this filter.
      substringSearchFilterExpressionBuilder.Clear();
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.OrganizationName, request.Name);
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.ProviderPracticeAddress, BuildLdapStyleAddress(request.Address));
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.Specialization, request.Speciality);

      return substringSearchFilterExpressionBuilder.BuildExpression();
    }
  }
}
