/*
 * Declares OID generation, either with no argument or under a given root.
 */
namespace GalraNo.Hie.Gateway.XdsClientServices.Dao
{
    public interface IXdsServicesDao
    {
        string GenerateOid();
        string GenerateOid(string root);
    }
}
