using System;
using System.Globalization;
using GalraNo.Core;
using GalraNo.Data;

namespace GalraNo.Erx
{
    /// <summary>
    /// The site's e-prescribing settings, read from surescripts_config when created: the site id
    /// (SITE_ID), the SureScripts web service address (SS_MSG_EXPORT_URL), its proxy
    /// (SERVICE_PROXY_ADDRESS) and time-out in seconds (WEB_SERVICE_TIMEOUT). A missing value reads
    /// as empty (0 for the time-out).
    /// </summary>
    public class SureScriptsSettings
    {
        public SureScriptsSettings(DatabaseClient db = null)
        {
            SiteID = string.Empty;
            WebServiceUrl = string.Empty;
            ProxyAddress = string.Empty;
            if (db != null && db.IsConnected)
            {
                Load(db);
                return;
            }
            using (DatabaseClient client = new DatabaseClient(InstanceMgr.ProcessInstance))
                Load(client);
        }

        public string SiteID { get; private set; }
        public string WebServiceUrl { get; private set; }
        /// <summary>The message export address (SS_MSG_EXPORT_URL): the web service address under the name the med history worker uses.</summary>
        public string ExportURL { get { return WebServiceUrl; } }
        public string ProxyAddress { get; private set; }
        public int TimeoutSeconds { get; private set; }

        private void Load(DatabaseClient db)
        {
            using (SmartDataTable table = new SmartDataTable("SELECT config_id, config_value FROM surescripts_config", db))
            {
                foreach (SmartRow row in table)
                {
                    string value = row["config_value"].IsNull ? string.Empty : row["config_value"].ToString();
                    switch (row["config_id"].ToString().Trim().ToUpperInvariant())
                    {
                        case "SITE_ID":
                            SiteID = value;
                            break;
                        case "SS_MSG_EXPORT_URL":
                            WebServiceUrl = value;
                            break;
                        case "SERVICE_PROXY_ADDRESS":
                            ProxyAddress = value;
                            break;
                        case "WEB_SERVICE_TIMEOUT":
                            int seconds;
                            if (int.TryParse(value, NumberStyles.Integer, CultureInfo.InvariantCulture, out seconds))
                                TimeoutSeconds = seconds;
                            break;
                    }
                }
            }
        }
    }
}
