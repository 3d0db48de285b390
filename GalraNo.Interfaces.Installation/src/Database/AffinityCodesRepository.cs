/*
 * Deletes the rows tied to one external system id from affinity_domain_code and from
 * intrf_mstr_lists. Each method opens its own database client, runs one parameterized DELETE and
 * disposes the client, so the two deletes are separate calls. DatabaseConnection must be set
 * before either call.
 */
using GalraNo.Data;
using GalraNo.Interfaces.Installation.Contracts.Database;

namespace GalraNo.Interfaces.Installation.Database
{
    public class AffinityCodesRepository : RepositoryBase
    {
        const string DeleteAffinityCodesForExternalSystem =
            @"DELETE FROM affinity_domain_code WHERE external_system_id = @ExternalSystemId";

        const string DeleteAffinityCodesCrossRefsForExternalSystem =
            @"DELETE FROM intrf_mstr_lists WHERE external_system_id = @ExternalSystemId";

        public void DeleteAffinityCodes(string externalSystemId)
        {
            using (var dbClient = GetDatabaseClient())
            {
                // An id that matches no rows deletes nothing, and no error is raised here.
                dbClient.ExecuteNonQuery(DeleteAffinityCodesForExternalSystem, new SmartParam("@ExternalSystemId", externalSystemId));
            }
        } 

        public void DeleteAffinityCodesCrossRefs(string externalSystemId)
        {
            using (var dbClient = GetDatabaseClient())
            {
                dbClient.ExecuteNonQuery(DeleteAffinityCodesCrossRefsForExternalSystem, new SmartParam("@ExternalSystemId", externalSystemId));
            }
        } 
    }
}
