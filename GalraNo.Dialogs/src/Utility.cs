using System;
using System.Windows.Forms;
using GalraNo.Data;
using GalraNo.Erx.NGSureScriptsWS;

namespace GalraNo.Dialogs
{
    /// <summary>
    /// The helpers the fax and pharmacy dialogs call: messages to the user, error reports, search
    /// text made safe for SQL, and the SureScripts web service client set up from surescripts_config.
    /// </summary>
    internal static class Utility
    {
        public static DialogResult ShowMessageBox(string text, string caption, MessageBoxIcon icon)
        {
            return GalraNo.Erx.Utility.ShowMessageBox(text, caption, icon);
        }

        public static void CatchHandler(Exception ex, string where)
        {
            GalraNo.Erx.Utility.CatchHandler(ex, where);
        }

        public static string SafeString(string criteria)
        {
            return GalraNo.DataAccess.Utility.SafeString(criteria);
        }

        /// <summary>
        /// The SureScripts web service client: its address (SS_MSG_EXPORT_URL), proxy
        /// (SERVICE_PROXY_ADDRESS) and time-out in seconds (WEB_SERVICE_TIMEOUT) come from
        /// surescripts_config; null when no address is set.
        /// </summary>
        public static ISureScriptsWebServicev4 ConfigureWebService(DatabaseClient dbClient = null)
        {
            GalraNo.Erx.SureScriptsSettings settings = new GalraNo.Erx.SureScriptsSettings(dbClient);
            if (string.IsNullOrEmpty(settings.WebServiceUrl))
                return null;
            SureScriptsWebServicev4 service = new SureScriptsWebServicev4();
            service.Url = settings.WebServiceUrl;
            if (!string.IsNullOrEmpty(settings.ProxyAddress))
                service.Proxy = new System.Net.WebProxy(settings.ProxyAddress);
            if (settings.TimeoutSeconds > 0)
                service.Timeout = settings.TimeoutSeconds * 1000;
            return service;
        }
    }
}
