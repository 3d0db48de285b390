/*
 * Turns a configured base URL into a request URL for a messaging service by replacing parts of it
 * with values held in properties. The constructor checks the base URL and starts an empty query
 * dictionary. Callers then set server, port, certificate, service path, subdirectory, resource and
 * query values before calling ToString, which does all the assembly. ToString lets UriBuilder
 * apply scheme, host, port and path. When a resource is set, it replaces the last path segment
 * with the subdirectory and resource. It then appends the query string built by GetQueryString.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace GalraNo.NextMD.Transport
{
    /// <summary>
    /// Builds a URL to communicate to a messaging service.
    /// </summary>
    public sealed class MessagingServiceUrlBuilder
    {
        #region Private variables

        private string m_CertificateName;
        private string m_ConfiguredURL;
        private int? m_Port;
        private Dictionary<string, string> m_QueryString;
        private string m_ResourceName;
        private string m_ServerAddress;
        private string m_ServiceOverrideName;

        #endregion

        #region Constructor(s)

        /// <summary>
        /// Creates a new MessagingServiceUrlBuilder instance.
        /// </summary>
        /// <param name="configuredURL">The base URL that was configured to 
        /// communicate to the service.</param>
        public MessagingServiceUrlBuilder(string configuredURL)
        {
            if (string.IsNullOrEmpty(configuredURL))
            {
                // An empty string is reported with ArgumentNullException too, not only null.
                throw new ArgumentNullException("configuredURL",
                    "Configured URL is required");
            }

            // The parsed Uri is thrown away; constructing it only checks the format, and
            // UriFormatException is caught here because it derives from FormatException.
            try
            {
                new Uri(configuredURL);
            }
            catch (FormatException)
            {
                throw new ArgumentException("Configured URL must be a valid URI");
            }

            m_ConfiguredURL = configuredURL;
            m_QueryString = new Dictionary<string, string>();
        }

        #endregion

        #region Public properties

        /// <summary>
        /// Certificate name.
        /// </summary>
        public string CertificateName
        {
            get { return m_CertificateName; }
            set { m_CertificateName = value; }
        }

        /// <summary>
        /// Base URL that was configured.
        /// </summary>
        public string ConfiguredURL
        {
            get { return m_ConfiguredURL; }
            // The setter skips the constructor's format check; ToString only rejects null or empty
            // values.
            set { m_ConfiguredURL = value; }
        }

        /// <summary>
        /// Port number.
        /// </summary>
        public int? Port
        {
            get { return m_Port; }
            set { m_Port = value; }
        }

        /// <summary>
        /// Query string parameters that should be sent through the URL.
        /// </summary>
        public Dictionary<string, string> QueryString
        {
            // Assigning null is allowed and yields no query string, because GetQueryString checks
            // for null.
            get { return m_QueryString; }
            set { m_QueryString = value; }
        }

        /// <summary>
        /// Subdirectory
        /// </summary>
        public string SubDirectory { get; set; }

        /// <summary>
        /// Sub address within the service.
        /// </summary>
        public string ResourceName
        {
            get { return m_ResourceName; }
            set { m_ResourceName = value; }
        }

        /// <summary>
        /// Server name.
        /// </summary>
        public string ServerAddress
        {
            get { return m_ServerAddress; }
            set { m_ServerAddress = value; }
        }

        /// <summary>
        /// Service name override.
        /// </summary>
        public string ServiceOverrideName
        {
            get { return m_ServiceOverrideName; }
            set { m_ServiceOverrideName = value; }
        }

        #endregion

        #region Public instance methods

        /// <summary>
        /// Objectifies the url.
        /// </summary>
        public override string ToString()
        {
            if (string.IsNullOrEmpty(m_ConfiguredURL))
            {
                throw new ArgumentException("ConfiguredURL is required", "ConfiguredURL");
            }

            UriBuilder ub = new UriBuilder(m_ConfiguredURL);

            // Https is chosen when a certificate name is set or the port is 443; with no
            // certificate and Port null, null != 443 holds, so the scheme is http.
            ub.Scheme = string.IsNullOrEmpty(m_CertificateName) && Port != 443 ?
                "http" : "https";
            // Override server (if necessary)
            if (!string.IsNullOrEmpty(m_ServerAddress))
            {
                ub.Host = m_ServerAddress;
            }
            ub.Port = m_Port ?? -1;
            // Override service name
            if (!string.IsNullOrEmpty(m_ServiceOverrideName))
            {
                // This replaces the whole path of the configured URL, not just its last segment.
                ub.Path = m_ServiceOverrideName;
            }

            StringBuilder sb = new StringBuilder();
            // Append resource, if necessary
            if (string.IsNullOrEmpty(m_ResourceName))
            {
                sb.Append(ub.Uri.ToString());
            }
            else
            {
                var uri = ub.Uri;
                int lastSegmentLength = uri.Segments[uri.Segments.Length - 1].Length;
                var uriStr = uri.ToString();
                sb.Append(uriStr.Substring(0, uriStr.Length - lastSegmentLength));

                if (sb[sb.Length - 1] != '/')
                    sb.Append("/");

                // A null or empty SubDirectory appends nothing, and the following slash check then
                // avoids a double slash.
                sb.Append(SubDirectory);

                if (sb[sb.Length - 1] != '/')
                    sb.Append("/");
                sb.Append(m_ResourceName);
            }

            sb.Append(GetQueryString());
            return sb.ToString();
        }

        #endregion

        #region Private functions

        /// <summary>
        /// Gets a valid query string parameter.
        /// </summary>
        private string GetQueryString()
        {
            string queryString = string.Empty;
            if (m_QueryString != null && m_QueryString.Count > 0)
            {
                StringBuilder sb = new StringBuilder();
                sb.Append("?");
                foreach (KeyValuePair<string, string> kvp in m_QueryString)
                {
                    // Keys and values are both encoded, and pairs appear in the dictionary's
                    // enumeration order.
                    sb.Append(UtilityFunctions.URLEncode(kvp.Key));
                    sb.Append("=");
                    sb.Append(UtilityFunctions.URLEncode(kvp.Value));
                    sb.Append("&");
                }

                // Each pair ends with '&', so this drops the separator left after the final pair.
                if (sb[sb.Length - 1] == '&')
                {
                    sb.Remove(sb.Length - 1, 1);
                }
                queryString = sb.ToString();
            }
            return queryString;
        }

        #endregion
    }
}
