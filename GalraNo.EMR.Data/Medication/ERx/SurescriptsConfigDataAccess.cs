using System;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.Data.Medication.ERx
{
    /// <summary>E-prescribing settings: one value per config_id in surescripts_config.</summary>
    public class SurescriptsConfigDataAccess : IDisposable
    {
        /// <summary>The value of that setting, or null where there is none.</summary>
        public string GetConfigValue(string configId)
        {
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
            using (SmartDataTable table = new SmartDataTable(
                "SELECT config_value FROM surescripts_config WHERE config_id = @config_id", client, new SmartParam("@config_id", configId)))
            {
                return table.Count > 0 ? table[0]["config_value"].GetString() : null;
            }
        }

        public void Dispose()
        {
        }
    }
}
