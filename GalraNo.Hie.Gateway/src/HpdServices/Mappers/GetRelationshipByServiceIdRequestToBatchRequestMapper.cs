/*
 * Builds the HPD search for relationship entries linked to one electronic service. The scope is
 * always the Relationship unit of the configured organization. The filter matches the hpdServiceId
 * component taken from the request's ServiceId, which is parsed as a distinguished name. The
 * attributes requested are the member name and id and the has-service, has-organization and
 * has-provider links.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Gateway.Contracts.HpdServices.Protocol;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class GetRelationshipByServiceIdRequestToBatchRequestMapper : BatchRequestMapperBase, 
        IMapper<MapComposite<GetRelationshipByServiceIdRequest, Hpd>, BatchRequest>
    {
        private Hpd hpdConfig;
        private GetRelationshipByServiceIdRequest request;
 
        protected override string OrganizationalUnitName
        {
            get
            {
                // Searching HPD, we only care about the ServiceId - so we don't care about the OU
                return "Relationship";
            }
        }

        protected override string[] AttributesRequested
        {
            get
            {
                return new[] { HpdAttribute.HpdMemberName, HpdAttribute.HpdMemberId, HpdAttribute.HpdHasAService, HpdAttribute.HpdHasAnOrganization, HpdAttribute.HpdHasAProvider };
            }
        }

        protected override Hpd HpdConfig
        {
            get { return hpdConfig; }
        }

        /// <summary>
        /// request.ServiceId is expected to be a full DN; only its hpdServiceId component is
        /// compared, for example "hpdServiceId=svc1,OU=Services,..." yields the filter
        /// hpdServiceId=svc1.
        /// </summary>
        protected override Filter CreateFilter()
        {
            DistinguishedName serviceDn = new DistinguishedName(request.ServiceId);
            string serviceId = serviceDn.GetField(HpdAttribute.HpdServiceId);

            return new Filter
            {
                ItemElementName = ItemChoiceType.equalityMatch,
                Item = new AttributeValueAssertion { name = HpdAttribute.HpdServiceId, value = serviceId }
            };
        }

        /// <summary>
        /// Sets the request and configuration before MapBase runs, because CreateFilter and
        /// HpdConfig read these fields.
        /// </summary>
        public BatchRequest Map(MapComposite<GetRelationshipByServiceIdRequest, Hpd> source)
        {
            request = source.Source1;
            hpdConfig = source.Source2;
            return MapBase();
        }
    }
}
