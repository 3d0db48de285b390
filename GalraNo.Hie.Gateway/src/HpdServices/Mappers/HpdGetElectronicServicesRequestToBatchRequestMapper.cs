/*
 * Builds one HPD search that fetches several electronic services at once. Each requested service
 * DN is reduced to its hpdServiceId component, and the results are OR-ed together as equality
 * matches under the Services unit. Map sets the request and configuration that the overrides read
 * during MapBase. The returned attributes are the ones HpdElectronicServiceInfoMapper reads, plus
 * the security profile.
 */
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Gateway.Contracts.HpdServices.Protocol;
using System.Linq;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class HpdGetElectronicServicesRequestToBatchRequestMapper : BatchRequestMapperBase, 
        IMapper<MapComposite<HpdGetElectronicServicesRequest, Hpd>, BatchRequest>
    {
        private Hpd hpdConfig;
        private HpdGetElectronicServicesRequest request;
 
        protected override string OrganizationalUnitName
        {
            get
            {
                return "Services";
            }
        }

        protected override string[] AttributesRequested
        {
            get
            {
                return new[] { HpdAttribute.HpdServiceAddress, HpdAttribute.HpdServiceId, HpdAttribute.HpdIntegrationProfile, HpdAttribute.HpdSecurityProfile, HpdAttribute.HpdContentProfile };
            }
        }

        protected override Hpd HpdConfig
        {
            get { return hpdConfig; }
        }

        /// <summary>
        /// The resulting filter is (|(hpdServiceId=a)(hpdServiceId=b)...) with one term per
        /// requested DN.
        /// </summary>
        protected override Filter CreateFilter()
        {
            // Get an enumerable of the ServiceIds, which are what we're going to search for
            IEnumerable<string> ids = request.ServiceIds.Select(dn =>
                {
                    DistinguishedName dname = new DistinguishedName(dn);
                    return dname.GetField(HpdAttribute.HpdServiceId);
                });

            // Create the filter
            return new Filter
                         {
                             ItemElementName = ItemChoiceType.or,
                             Item = new FilterSet
                                        {
                                            ItemsElementName = request.ServiceIds
                                                .Select(item => ItemsChoiceType1.equalityMatch)
                                                .ToArray(),
                                            Items = ids.Select(id => new AttributeValueAssertion
                                                                         {
                                                                             name = HpdAttribute.HpdServiceId,
                                                                             value = id
                                                                         }).Cast<object>().ToArray()

                                        }
                         };
        }

        /// <summary>
        /// Fields must be set before MapBase, since CreateFilter dereferences request.ServiceIds.
        /// </summary>
        public BatchRequest Map(MapComposite<HpdGetElectronicServicesRequest, Hpd> source)
        {
            request = source.Source1;
            hpdConfig = source.Source2;
            return MapBase();
        }
    }
}
