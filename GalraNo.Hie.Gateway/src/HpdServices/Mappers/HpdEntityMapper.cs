/*
 * Converts one DSML search result entry into a provider or an organization. The type is chosen by
 * the OU of the entry's distinguished name. The name fields are filled according to that type.
 * Address, specialization and DN are then set on the shared HpdEntity base.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.HpdServices.DataContracts;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    public class HpdEntityMapper : IMapper<SearchResultEntry, HpdEntity>
    {
        public HpdEntity Map(SearchResultEntry searchResult)
        {
            HpdEntity hpdEntity;
            var distinguishedName = new DistinguishedName(searchResult.dn);
            var attributes = searchResult.attr;

            // The OU match is exact and case-sensitive; "HCProfessional" gives an HpdProvider,
            // "HCRegulatedOrganization" gives an HpdOrganization, and any other unit throws.
            if (distinguishedName.OrganizationalUnit == "HCProfessional")
            {
                // Providers start with an empty related-organization list, so later code can add
                // to it without a null check.
                hpdEntity = new HpdProvider
                {
                    LastName = attributes.GetFirstValue(HpdAttribute.LastName),
                    FirstName = attributes.GetFirstValue(HpdAttribute.GivenName),
                    RelatedOrganizations = new System.Collections.Generic.List<HpdRelatedEntity<HpdOrganization>>()
                };
            }
            else if (distinguishedName.OrganizationalUnit == "HCRegulatedOrganization")
            {
                hpdEntity = new HpdOrganization
                {
                    Name = attributes.GetFirstValue(HpdAttribute.OrganizationName)
                };
            }
            else
            {
                throw new InvalidOperationException();
            }

            hpdEntity.DistinguishedName = searchResult.dn;
            // The "$"-separated practice address is parsed by HpdLdapAddress; when the attribute
            // is absent, an empty string is passed in.
            var address = new HpdLdapAddress(attributes.GetFirstValue(HpdAttribute.ProviderPracticeAddress));
            hpdEntity.Address = new Address
            {
                StreetNumber = address.StreetNumber,
                StreetName = address.StreetName,
                City = address.City,
                State = address.State,
                PostalCode = address.PostalCode,
                Country = address.Country
            };

            hpdEntity.Speciality = attributes.GetFirstValue(HpdAttribute.Specialization);

            return hpdEntity;
        }
    }
}
