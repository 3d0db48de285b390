/*
 * Builds a directory batch request that reads the Relationship unit for the membership records of
 * one entity, identified by its distinguished name. Map stores the request and configuration in
 * fields before calling the base class's MapBase. That order matters because the overrides here,
 * above all CreateFilter, read those fields. Because the state lives on the instance, one mapper
 * handles one Map call at a time.
 */
using System;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Configuration.Contracts.ConfigurationObjects;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using BatchRequest = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.BatchRequest;
using Filter = GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory.Filter;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
  public class HpdGetRelationshipsRequestToBatchRequestMapper : BatchRequestMapperBase, IMapper<MapComposite<HpdGetRelationshipsRequest, Hpd>, BatchRequest>
  {
    private Hpd hpdConfig;
    private HpdGetRelationshipsRequest request;

    /// <summary>
    /// Relationship records are searched in their own unit, not in the unit of the entity whose
    /// relationships are wanted.
    /// </summary>
    protected override string OrganizationalUnitName
    {
      get { return "Relationship"; }
    }

    /// <summary>
    /// Asks for the member name and ID, the linked service, the organization and the provider
    /// attributes. A new array is returned on each read.
    /// </summary>
    protected override string[] AttributesRequested
    {
      get 
      { 
        return new string[]
          {
            HpdAttribute.HpdMemberName,
            HpdAttribute.HpdMemberId,
            HpdAttribute.HpdHasAService,
            HpdAttribute.HpdHasAnOrganization,
            HpdAttribute.HpdHasAProvider
          };
      }
    }

    protected override Hpd HpdConfig
    {
      get { return hpdConfig; }
    }

    /// <summary>
    /// Chooses the relationship attribute that should hold the entity's DN, based on the entity's
    /// own organizational unit. For example, a DN whose unit is HCProfessional yields an equality
    /// match of HpdHasAProvider against that whole DN. A DN in HCRegulatedOrganization matches on
    /// HpdHasAnOrganization instead.
    /// </summary>
    protected override Filter CreateFilter()
    {
      var distinguishedName = new DistinguishedName(request.HpdDn);

      var filterType = string.Empty;

      if (distinguishedName.OrganizationalUnit == HpdOrganizationalUnitName.IndividualProvider)
        filterType = HpdAttribute.HpdHasAProvider;
      else if (distinguishedName.OrganizationalUnit == HpdOrganizationalUnitName.HealthcareOrganization)
        filterType = HpdAttribute.HpdHasAnOrganization;
      else
        throw new InvalidOperationException(
          "Organizational Unit '{0}' not supported for requesting relationships of HPD entity".FormatString(
            distinguishedName.OrganizationalUnit));

      // An exact equality match on the full DN string, not a substring match. Only relationships
      // that store the DN in exactly this form are found.
      return new Filter
        {
          ItemElementName = ItemChoiceType.equalityMatch,
          Item = new AttributeValueAssertion
            {
              name = filterType,
              value = request.HpdDn
            }
        };
    }

    public BatchRequest Map(MapComposite<HpdGetRelationshipsRequest, Hpd> source)
    {
      request = source.Source1;
      hpdConfig = source.Source2;

      return MapBase();
    }
  }
}
