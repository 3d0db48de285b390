/*
 * Builds the DSML batch request that the HPD gateway sends for one directory search, leaving only
 * the scope, the filter and the returned attributes to each subclass. A subclass supplies its
 * organizational unit, attribute list, configuration and filter, then calls MapBase, which wraps
 * one SearchRequest in a BatchRequest. The search base is assembled from the subclass's unit name
 * and the configured directory organization name. Address and distinguished-name helpers are
 * shared with subclasses for building or reading LDAP-style values.
 */
using System.Linq;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.HealthcareProviderDirectory;
using GalraNo.Hie.Gateway.Contracts.Configuration.Hpd;
using GalraNo.Hie.Gateway.Contracts.HpdServices.Protocol;

namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    /// <summary>
    /// Subclasses usually set their request and configuration fields in Map before calling MapBase,
    /// because every abstract member below is read while the search request is built.
    /// </summary>
    public abstract class BatchRequestMapperBase
    {
        protected abstract string OrganizationalUnitName { get; }
        protected abstract string[] AttributesRequested { get; }
        protected abstract Hpd HpdConfig { get; }
        protected abstract Filter CreateFilter();

        /// <summary>
        /// The batch always holds exactly one search request, so response mappers read the result
        /// from Items[0].
        /// </summary>
        protected BatchRequest MapBase()
        {
            return new BatchRequest
            {
                Items = new DsmlMessage[] { CreateSearchRequest() }
            };
        }

        /// <summary>
        /// Asks the directory for at most 150 entries, does not follow aliases, and searches only
        /// the direct children of the scope entry, not the whole subtree.
        /// </summary>
        private SearchRequest CreateSearchRequest()
        {
            return new SearchRequest
            {
                sizeLimit = 150,
                derefAliases = SearchRequestDerefAliases.neverDerefAliases,
                scope = SearchRequestScope.singleLevel,
                dn = CreateDistinguishedNameOfScope(),
                filter = CreateFilter(),
                attributes = AttributesToIncludeForResponse()
            };
        }

        /// <summary>
        /// Fails fast when a subclass lists no attributes, rather than sending a search with an
        /// empty attribute list.
        /// </summary>
        private AttributeDescriptions AttributesToIncludeForResponse()
        {
            if (AttributesRequested.IsNullOrEmpty())
                throw new System.InvalidOperationException("When defining a mapper for BatchRequest, you must specify attributes intended for the response messages.");

            return new AttributeDescriptions
            {
                attribute = AttributesRequested.Select(n => new AttributeDescription { name = n }).ToArrayOrEmpty()
            };
        }

        /// <summary>
        /// For example, unit "Services" and organization name "Org1" give
        /// "OU=Services,O=Org1,DC=hpd".
        /// </summary>
        private string CreateDistinguishedNameOfScope()
        {
            return "OU={0},O={1},DC=hpd".FormatString(OrganizationalUnitName, HpdConfig.DirectoryOrganizationName);
        }

        /// <summary>
        /// Joins the address parts with "$" separators in the order street number, street name,
        /// city, state, postal code, for example "12$Main St$Springfield$IL$62701"; Country is not
        /// included.
        /// </summary>
        protected string BuildLdapStyleAddress(Gateway.Contracts.HpdServices.DataContracts.Address address)
        {
            if (address == null)
                return null;

            string ldapStyleAddress = "{0}${1}${2}${3}${4}".FormatString(address.StreetNumber, address.StreetName, address.City, address.State, address.PostalCode);

            // When every part formats as empty, only the four separators remain, and null is
            // returned instead of a value with no content.
            return ldapStyleAddress.Equals("$$$$") ? null : ldapStyleAddress;
        }

        /// <summary>
        /// Parses the whole distinguished name and returns whatever DistinguishedName.GetField
        /// yields for the given component name, such as "OU" or "UID".
        /// </summary>
        protected string GetDnFieldValue(string distinguishedName, string name)
        {
            DistinguishedName entityDistinguishedName = new DistinguishedName(distinguishedName);
            return entityDistinguishedName.GetField(name);
        }
    }
}
