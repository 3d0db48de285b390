/*
 * Reads LDM settings from the surescripts_config table into an LDMManager and maintains the
 * ldm_fdb_prod_list table of NDC codes. Each method uses the DatabaseClient given to the
 * constructor when there is one. Otherwise it opens and disposes its own client on
 * InstanceMgr.ProcessInstance for that single call, so passing a client lets a batch of calls
 * share one client.
 */
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.EMR.ExternalReferences.LDMNet
{
    public class LDMDataAccess
    {
        private const string CONFIG_LDM_RULES_ENGINE_SERVER_URL = "LDM_RULES_ENGINE_SERVER_URL";
        private const string CONFIG_LDM_CACHE_SERVER_URL = "LDM_CACHE_SERVER_URL";
        private const string CONFIG_LDM_CACHE_FORMATS = "LDM_CACHE_FORMATS";
        private const string CONFIG_LDM_PORTAL_ID = "LDM_PORTAL_ID";
        private const string CONFIG_LDM_DEFAULT_LOCATION_ID = "LDM_DEFAULT_LOCATION_ID";

        /// <summary>
        /// Stays null unless a client is passed in, and a null value makes each method open a
        /// short-lived client of its own. This class never disposes this client, so the caller
        /// keeps ownership of it.
        /// </summary>
        private DatabaseClient m_zendavoDbClient;

        public LDMDataAccess(DatabaseClient dbClient = null)
        {
            if (dbClient != null)
                m_zendavoDbClient = dbClient;
        }

        /// <summary>
        /// Fills five manager settings with one configuration query each, and a missing config_id
        /// leaves that setting as an empty string. The cache folder is not configured: it is always
        /// ldm-cache under GalraNo in the local application data folder. It is created here, with
        /// any missing parent, if absent, so that later cache scans can list it.
        /// </summary>
        internal void SetManagerProperties(LDMManager manager)
        {
            manager.LDMCacheFormats = GetConfigurationProperty(CONFIG_LDM_CACHE_FORMATS);
            manager.LDMCacheServerURL = GetConfigurationProperty(CONFIG_LDM_CACHE_SERVER_URL);
            manager.LDMPortalID = GetConfigurationProperty(CONFIG_LDM_PORTAL_ID);
            manager.LDMRulesEngineServerURL = GetConfigurationProperty(CONFIG_LDM_RULES_ENGINE_SERVER_URL);
            manager.LDMDefaultLocatonID = GetConfigurationProperty(CONFIG_LDM_DEFAULT_LOCATION_ID);
            string localAppProfile = System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData) + "\\GalraNo\\ldm-cache";
            if (!System.IO.Directory.Exists(localAppProfile))
                System.IO.Directory.CreateDirectory(localAppProfile);
            manager.LDMCachePath = localAppProfile;
        }

        /// <summary>
        /// Returns config_value of the first row whose config_id matches. The return happens inside
        /// the loop, so both using blocks still dispose. With no matching row the result is
        /// string.Empty.
        /// </summary>
        internal string GetConfigurationProperty(string configurationId)
        {
            if (m_zendavoDbClient != null)
            {
                using (var confTable = new SmartDataTable("SELECT config_value FROM surescripts_config WHERE config_id = p_config_id",
                    m_zendavoDbClient,
                    new SmartParam("p_config_id", configurationId)))
                {
                    foreach (var confRow in confTable)
                        return confRow["config_value"].GetString();
                }
            }
            else
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    using (var confTable = new SmartDataTable("SELECT config_value FROM surescripts_config WHERE config_id = p_config_id",
                        dbClient,
                        new SmartParam("p_config_id", configurationId)))
                    {
                        foreach (var confRow in confTable)
                            return confRow["config_value"].GetString();
                    }
                }
            }
            return string.Empty;
        }

        /// <summary>
        /// Empties the whole product list. LDMProductListingManager calls this before reloading the
        /// list so that old and new codes do not mix.
        /// </summary>
        internal void TruncateProductListing()
        {
            if (m_zendavoDbClient != null)
            {
                m_zendavoDbClient.ExecuteNonQuery("TRUNCATE TABLE ldm_fdb_prod_list");
            }
            else
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    dbClient.ExecuteNonQuery("TRUNCATE TABLE ldm_fdb_prod_list");
                }
            }
        }

        /// <summary>
        /// Inserts one row with a fresh GUID key. Both timestamps come from the database's
        /// getdate() and both user columns are fixed at 1. Duplicate product type and NDC pairs are
        /// not checked, so each call adds a row.
        /// </summary>
        internal void AddProductListing(string productType, string ndc)
        {
            if (m_zendavoDbClient != null)
            {
                m_zendavoDbClient.ExecuteNonQuery(@"INSERT INTO ldm_fdb_prod_list
                (uniq_id, product_type, ndc, create_timestamp, created_by, modify_timestamp, modified_by)   
                VALUES
                (p_new_id, p_product_type, p_ndc, getdate(), 1, getdate(), 1)",
                new SmartParam("p_new_id", System.Guid.NewGuid()),
                new SmartParam("p_product_type", productType),
                new SmartParam("p_ndc", ndc)
                );
            }
            else
            {
                using (var dbClient = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    dbClient.ExecuteNonQuery(@"INSERT INTO ldm_fdb_prod_list
                (uniq_id, product_type, ndc, create_timestamp, created_by, modify_timestamp, modified_by)   
                VALUES
                (p_new_id, p_product_type, p_ndc, getdate(), 1, getdate(), 1)",
                        new SmartParam("p_new_id", System.Guid.NewGuid()),
                        new SmartParam("p_product_type", productType),
                        new SmartParam("p_ndc", ndc)
                        );
                }
            }
        }
    }
}
