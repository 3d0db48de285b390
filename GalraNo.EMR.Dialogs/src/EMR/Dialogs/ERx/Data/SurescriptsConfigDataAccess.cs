using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace GalraNo.EMR.Dialogs.ERx.Data {
    /// <summary>
    /// Data access for the surescripts_config table.
    /// </summary>
    public class SurescriptsConfigDataAccess : IDisposable {
        /// <summary>
        /// Constructor.
        /// </summary>
        public SurescriptsConfigDataAccess() {
        }

        /// <summary>
        /// Retrieves the surescripts_config table value for the given config id.
        /// </summary>
        /// <param name="configId">surescripts_config.config_id value.</param>
        /// <returns>The surescripts_config.config_value value.</returns>
        public string GetConfigValue( string configId ) {
            // The value travels only as the p_configId parameter, never spliced into the SQL text,
            // so any characters in configId are treated as data.
            const string query = "SELECT config_value FROM surescripts_config WHERE config_id = p_configId";
            List<GalraNo.Data.SmartParam> param = new List<GalraNo.Data.SmartParam>();
            param.Add( new GalraNo.Data.SmartParam( "p_configId", configId ) );

            // A new client is opened per call and disposed with the table, so no connection is
            // held between lookups.
            using( GalraNo.Data.DatabaseClient client = new GalraNo.Data.DatabaseClient( GalraNo.Core.InstanceMgr.ProcessInstance ) ) {
                using( GalraNo.Data.SmartDataTable table = new GalraNo.Data.SmartDataTable( query, client, param.ToArray() ) ) {
                    // When several rows share the id, only the first returned row is read.
                    if( table.Count > 0 ) {
                        return table[0]["config_value"].GetString();
                    }

                    // Null means the setting is absent, so callers must check before use.
                    return null;
                }
            }
        }

        public void Dispose() {
        }
    }
}
