/*
 * Directory unit names that select the search unit and the relationship filter attribute.
 */
namespace GalraNo.Hie.Gateway.HpdServices.Mappers
{
    internal static class HpdOrganizationalUnitName
    {
        public static string HealthcareOrganization = "HCRegulatedOrganization";
        public static string IndividualProvider = "HCProfessional";
    }
}
