/*
 * Reads every interface_name from intrf_interface_ids and returns them as an array. The query has
 * no ORDER BY, so the order is whatever the database returns. An empty table gives an empty array.
 */
using System.Collections.Generic;
using GalraNo.Data;
using GalraNo.Interfaces.Installation.Contracts.Database;

namespace GalraNo.Interfaces.Installation.Database
{
    public class AgentsRepository : RepositoryBase
    {
        private const string PracticesShareEnrollmentStatusSql = "SELECT interface_name FROM intrf_interface_ids";

        public string[] RetrieveAllAgentNames()
        {
            List<string> agentNames = new List<string>();

            using (var dbClient = GetDatabaseClient())
            using (var dTable = new SmartDataTable(PracticesShareEnrollmentStatusSql, dbClient))
            {
                for (int i = 0; i < dTable.Count; i++)
                {
                    // Values are taken by column name, so the query must keep selecting
                    // interface_name.
                    agentNames.Add(dTable[i]["interface_name"].ToString());
                }
            }

            return agentNames.ToArray();
        }
    }
}
