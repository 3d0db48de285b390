/*
 * One directory relationship: provider and organization distinguished names plus the electronic
 * service ids looked up for it.
 */
namespace GalraNo.Hie.Gateway.HpdServices
{
    public class HpdRelationship
    {
        public string ProviderDistinguishedName { get; set; }
        public string OrganizationDistinguishedName { get; set; }
        public string[] ServiceIds { get; set; }

        public string HpdRelationshipMemberId { get; set; }
    }
}
