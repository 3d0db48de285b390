using System;
using GalraNo.Data;

namespace GalraNo.Interfaces.Common
{
    /// <summary>
    /// Look-ups an agent makes in its database: a practice's enterprise, an external system's
    /// name, a provider by NPI.
    /// </summary>
    [Serializable]
    public class Lookup
    {
        private readonly AgentInfo agentInfo;

        public Lookup(AgentInfo agentInfo)
        {
            this.agentInfo = agentInfo;
        }

        /// <summary>Whether the agent's database has a table of that name (case ignored).</summary>
        public bool DoesTableExists(string tableName)
        {
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                return db.ExecuteScalar("SELECT COUNT(*) FROM information_schema.tables WHERE LOWER(table_name) = LOWER(@tableName)",
                    new SmartParam("@tableName", tableName)) > 0;
            }
        }

        /// <summary>The enterprise the practice belongs to; empty when the practice is unknown.</summary>
        public string GetEnterpriseID(string practiceId)
        {
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                return db.ExecuteSmartValue("SELECT enterprise_id FROM practice WHERE practice_id = @practice_id",
                    new SmartParam("@practice_id", practiceId)).GetString();
            }
        }

        /// <summary>The external system's name; empty when there is no such system.</summary>
        public string GetExternalSystemName(string externalSystemId)
        {
            int id;
            if (!int.TryParse(externalSystemId, out id)) return string.Empty;
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                return db.ExecuteSmartValue("SELECT external_system_name FROM external_system WHERE external_system_id = @external_system_id",
                    new SmartParam("@external_system_id", id)).GetString();
            }
        }

        /// <summary>The provider with that national provider id; Guid.Empty when there is none.</summary>
        public static Guid GetProviderGuidFromNpi(AgentInfo agentInfo, string npi)
        {
            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                string value = db.ExecuteSmartValue("SELECT provider_id FROM provider_mstr WHERE national_provider_id = @npi",
                    new SmartParam("@npi", npi)).GetString();
                Guid providerId;
                return Guid.TryParse(value, out providerId) ? providerId : Guid.Empty;
            }
        }
    }
}
