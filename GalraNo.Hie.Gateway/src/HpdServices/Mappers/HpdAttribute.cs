/*
 * Holds the LDAP attribute names used by the HPD mappers, both to list the attributes a search
 * returns and to read values from result entries. They are compared without regard to case when
 * looked up in DsmlAttributeExtensions.
 */
namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    static class HpdAttribute
    {
        /// <summary>
        /// Standard LDAP person and organization attribute names (sn, givenName, cn, o, uid) appear
        /// alongside HPD-specific ones.
        /// </summary>
        public static string LastName = "sn";
        public static string GivenName = "givenName";
        public static string HpdMemberName = "hpdMemberName";
        public static string ProviderPracticeAddress = "hpdProviderPracticeAddress";
        public static string CommonName = "cn";
        public static string Specialization = "HcSpecialization";
        public static string OrganizationName = "o";
        public static string Uid = "uid";

        // Electronic Services
        public static string HpdServiceId = "hpdServiceId";
        /// <summary>
        /// HpdServiceAddress, HpdIntegrationProfile, HpdContentProfile and HpdSecurityProfile are
        /// requested by the electronic services search, and all but the security profile are read
        /// back by HpdElectronicServiceInfoMapper.
        /// </summary>
        public static string HpdServiceAddress = "hpdServiceAddress";
        public static string HpdIntegrationProfile = "hpdIntegrationProfile";
        public static string HpdContentProfile = "hpdContentProfile";
        public static string HpdSecurityProfile = "hpdSecurityProfile";
        /// <summary>
        /// The member id and the has-a links below are requested by the relationship search.
        /// </summary>
        public static string HpdMemberId = "hpdMemberId";
        public static string HpdHasAService = "hpdHasAService";
        public static string HpdHasAnOrganization = "hpdHasAnOrg";
        public static string HpdHasAProvider = "hpdHasAProvider";
    }
}
