/*
 * Builds a directory batch request that searches the individual provider unit by last name, first
 * name, address and specialty. It asks for the last name, given name, practice address,
 * specialization and common name. Map stores the request and configuration in fields, then calls
 * MapBase, whose filter comes from CreateFilter. Every non-empty value becomes a substring
 * criterion, and the criteria are joined with AND.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Configuration.Contracts.ConfigurationObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using BatchRequest = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.BatchRequest;
using Filter = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.Filter;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class SearchForProviderRequestToBatchRequestMapper : BatchRequestMapperBase, IMapper<MapComposite<SearchForProviderRequest, Hpd>, BatchRequest>
  {
    private readonly ISubstringSearchFilterExpressionBuilder substringSearchFilterExpressionBuilder;
    private Hpd config;
    private SearchForProviderRequest request;

    public SearchForProviderRequestToBatchRequestMapper()
      : this(new SubstringSearchFilterExpressionBuilder())
    {
    }

    /// <summary>
    /// Builder is supplied from outside. The parameterless constructor chains here with the default
    /// builder.
    /// </summary>
    public SearchForProviderRequestToBatchRequestMapper(ISubstringSearchFilterExpressionBuilder substringSearchFilterExpressionBuilder)
      : base()
    {
      this.substringSearchFilterExpressionBuilder = substringSearchFilterExpressionBuilder;
    }
    
    public BatchRequest Map(MapComposite<SearchForProviderRequest, Hpd> source)
    {
      request = source.Source1;
      config = source.Source2;

      return MapBase();
    }

    protected override string OrganizationalUnitName
    {
      get { return HpdOrganizationalUnitName.IndividualProvider; }
    }

    protected override string[] AttributesRequested
    {
      get { return new string[] { HpdAttribute.LastName, HpdAttribute.GivenName, HpdAttribute.ProviderPracticeAddress, HpdAttribute.Specialization, HpdAttribute.CommonName }; }
    }

    protected override Hpd HpdConfig
    {
      get { return config; }
    }

    /// <summary>
    /// The request's FirstName is matched against the GivenName attribute. For example, LastName
    /// and Speciality set gives an AND of two substring filters. All values empty gives an AND with
    /// no items.
    /// </summary>
    protected override Filter CreateFilter()
    {
      // The builder is shared across calls, so earlier criteria must be removed first.
      substringSearchFilterExpressionBuilder.Clear();
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.LastName, request.LastName);
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.GivenName, request.FirstName);
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.ProviderPracticeAddress, BuildLdapStyleAddress(request.Address));
      substringSearchFilterExpressionBuilder.AddSubstringCriteria(HpdAttribute.Specialization, request.Speciality);

      return substringSearchFilterExpressionBuilder.BuildExpression();
    }
  }
}
