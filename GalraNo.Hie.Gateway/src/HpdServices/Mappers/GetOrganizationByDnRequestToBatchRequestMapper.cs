/*
 * Turns a request for one organization, identified by its distinguished name, into an HPD search
 * for that entry. Map stores the request and configuration in fields, and MapBase then reads them
 * through the overrides. The search is scoped to the OU taken from the request's DN and matches on
 * its UID component. It asks for the organization name, practice address, specialization and
 * common name.
 */
using System;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.HpdServices.Protocol;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class GetOrganizationByDnRequestToBatchRequestMapper : BatchRequestMapperBase, IMapper<MapComposite<GetOrganizationByDnRequest, Hpd>, BatchRequest>
    {
        private GetOrganizationByDnRequest request;
        private Hpd hpdConfig;

        /// <summary>
        /// Must set both fields before calling MapBase, since the overrides dereference them while
        /// the request is built.
        /// </summary>
        public BatchRequest Map(MapComposite<GetOrganizationByDnRequest, Hpd> source)
        {
            request = source.Source1;
            hpdConfig = source.Source2;
            return MapBase();
        }

        protected override string OrganizationalUnitName
        {
            get
            {
                // We want to be liberal in our interpretation of the request - so we don't care what OU we're given,
                // only what the attributes we need to build the search filter are
                return GetDnFieldValue(request.DistinguishedName, "OU");
            }
        }

        protected override string[] AttributesRequested
        {
            get
            {
                // These are the attributes that HpdEntityMapper reads when it builds an
                // HpdOrganization; the common name is requested but not read there.
                return new[]
                    {
                        HpdAttribute.OrganizationName,
                        HpdAttribute.ProviderPracticeAddress,
                        HpdAttribute.Specialization,
                        HpdAttribute.CommonName
                    };
            }
        }

        protected override Hpd HpdConfig
        {
            get { return hpdConfig; }
        }

        /// <summary>
        /// For example, a DN containing UID=abc123 yields an equality filter uid=abc123. Because
        /// the search is single-level, the entry must be a direct child of the OU scope.
        /// </summary>
        protected override Filter CreateFilter()
        {
            string uid = GetDnFieldValue(request.DistinguishedName, "UID");

            // A DN without a UID component cannot identify one entry, so mapping stops with an
            // exception that includes the DN.
            if (uid.IsNullOrEmpty())
                throw new InvalidOperationException("No UID found for mapping HPD Get Provider, DistinguishedName=[{0}]."
                                                    .FormatString(request.DistinguishedName));

            return new Filter
            {
                ItemElementName = ItemChoiceType.equalityMatch,
                Item = new AttributeValueAssertion { name = HpdAttribute.Uid, value = uid }
            };
        }
    }
}
