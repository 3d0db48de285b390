/*
 * Copies one search result entry into a relationship. The member ID, organization DN and provider
 * DN each take only the first value of their attribute. The service IDs keep every value. A null
 * entry gives an empty relationship instead of an exception.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.HpdServices;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class HpdRelationshipMapper : IMapper<SearchResultEntry, HpdRelationship>
  {
    public HpdRelationship Map(SearchResultEntry source)
    {
      var result = new HpdRelationship();

      if (source == null)
        return result;

      var attributes = source.attr;

      result.HpdRelationshipMemberId = attributes.GetFirstValue(HpdAttribute.HpdMemberId);
      result.OrganizationDistinguishedName = attributes.GetFirstValue(HpdAttribute.HpdHasAnOrganization);
      result.ProviderDistinguishedName = attributes.GetFirstValue(HpdAttribute.HpdHasAProvider);
      result.ServiceIds = attributes.GetValues(HpdAttribute.HpdHasAService);

      return result;
    }
  }
}
