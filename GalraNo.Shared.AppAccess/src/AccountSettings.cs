/*
 * Holds SAML account settings, with relative paths for the sign-on and session endpoints. It
 * lazily loads the dashboard URL and the SSO base URL from the sys_info table. Its CCP property
 * interleaves two character arrays from ClientCertificateSecret. SSCCP appends that string after
 * the AppSettings one.
 */
using System.Text;
using GalraNo.Data;
using GalraNo.Core;

namespace GalraNo.Shared.AppAccess
{
    public class AccountSettings
    {

        public string certificate;
        /// <summary>
        /// Static, so the cached value is shared by every AccountSettings instance in the process.
        /// </summary>
        private static string _dashboardUrl;
        private static string _ssoBaseUrl;

        public string idp_sso_target_destination = "api/signon";
        public string idp_sso_validation_destination = "api/session";

        /// <summary>
        /// For each index 0 to 11 it appends C[i] and then D[i], giving 24 characters. Either array
        /// having fewer than 12 elements throws IndexOutOfRangeException.
        /// </summary>
        public string CCP
        {
            get
            {
                StringBuilder _CCP = new StringBuilder();
                char[] y = ClientCertificateSecret.C;
                char[] i = ClientCertificateSecret.D;
                for (int chars = 0; chars < 12; chars++)
                {
                    _CCP.Append(y[chars]);
                    _CCP.Append(i[chars]);
                }
                return _CCP.ToString();
            }
        }

        /// <summary>
        /// Reads dash_url_logi from the first row of sys_info and caches it. A null or empty value
        /// is not kept, so the next call queries the database again. dt[0] assumes the table
        /// returns at least one row.
        /// </summary>
        public static string GetDashboardUrl()
        {
            if (string.IsNullOrEmpty(_dashboardUrl))
            {
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    const string query = "select dash_url_logi from sys_info";
                    using (SmartDataTable dt = new SmartDataTable(query, db))
                    {
                        _dashboardUrl = dt[0]["dash_url_logi"].GetString();
                    }
                }
            }
            return _dashboardUrl;
        }

        /// <summary>
        /// Uses the same caching pattern as GetDashboardUrl, for the saml_sso_url column stored in
        /// _ssoBaseUrl.
        /// </summary>
        public static string GetSSOBaseUrl()
        {
            if (string.IsNullOrEmpty(_ssoBaseUrl))
            {
                using (DatabaseClient db = new DatabaseClient(InstanceMgr.ProcessInstance))
                {
                    const string query = "select saml_sso_url from sys_info";
                    using (SmartDataTable dt = new SmartDataTable(query, db))
                    {
                        _ssoBaseUrl = dt[0]["saml_sso_url"].GetString();
                    }
                }
            }
            return _ssoBaseUrl;
        }

    }
}
