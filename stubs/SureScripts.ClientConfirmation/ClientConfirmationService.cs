// Stand-in for the e-prescribing network's site confirmation web service (ClientConfirmation.asmx), as the
// confirmation program (089) calls it: sites are registered by Site ID with the key, name and server sent,
// and kept while the server runs.
using System.Collections.Generic;
using System.Data;
using System.Web.Services;

namespace SureScripts.ClientConfirmation
{
    [WebService(Namespace = "http://tempuri.org/")]
    [WebServiceBinding(ConformsTo = WsiProfiles.BasicProfile1_1)]
    public class ClientConfirmationService : WebService
    {
        private sealed class Site
        {
            public string Key;
            public string Name;
            public string Server;
        }

        private static readonly Dictionary<string, Site> s_Sites = new Dictionary<string, Site>(System.StringComparer.OrdinalIgnoreCase);

        /// <summary>
        /// A registered site: one row of its server and name, confirmed ("Y") where the key is the one
        /// it was registered with. An unknown Site ID gives a data set without tables.
        /// </summary>
        [WebMethod]
        public DataSet GetConfirmation(string key, string siteID)
        {
            var result = new DataSet("Confirmation");
            Site site;
            lock (s_Sites)
            {
                if (siteID == null || !s_Sites.TryGetValue(siteID, out site))
                    return result;
            }
            DataTable table = result.Tables.Add("Site");
            table.Columns.Add("server_name");
            table.Columns.Add("client_name");
            table.Columns.Add("confirm_ind");
            table.Rows.Add(site.Server, site.Name, site.Key == key ? "Y" : "N");
            return result;
        }

        /// <summary>Registers (or renews) the site; refused where a value is missing.</summary>
        [WebMethod]
        public bool CommitConfirmation(string key, string siteID, string siteName, string serverName)
        {
            if (string.IsNullOrEmpty(key) || string.IsNullOrEmpty(siteID) || string.IsNullOrEmpty(siteName) || string.IsNullOrEmpty(serverName))
                return false;
            lock (s_Sites)
                s_Sites[siteID] = new Site { Key = key, Name = siteName, Server = serverName };
            return true;
        }
    }
}
