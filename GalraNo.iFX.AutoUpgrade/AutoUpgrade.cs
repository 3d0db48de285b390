using System;
using System.Collections.Generic;
using System.IO;
using System.Net;
using GalraNo.iFX.Core.HtmlParser;
using Microsoft.Win32;

namespace GalraNo.iFX.AutoUpgrade
{
    /// <summary>
    /// Reads an update site: each component has a folder there with one sub-folder per released version
    /// (the web server's folder listing names them).
    /// </summary>
    public class AutoUpgrade
    {
        /// <summary>The folder beside the program where an upgrade is unpacked.</summary>
        public const string UpgradeFolderName = "Upgrade";

        private string m_Scheme = Uri.UriSchemeHttp;

        public void SetTransportToHttp()
        {
            m_Scheme = Uri.UriSchemeHttp;
        }

        public void SetTransportToHttps()
        {
            m_Scheme = Uri.UriSchemeHttps;
        }

        /// <summary>
        /// The versions of a component on the site at productUpgradeUri; with onlyNewer, those above
        /// currentVersion alone.
        /// </summary>
        public ComponentVersionInfo[] GetAvailableVersions(string productUpgradeUri, string componentName, string currentVersion, bool onlyNewer)
        {
            UriBuilder builder = new UriBuilder(productUpgradeUri.TrimEnd('/') + "/" + componentName + "/");
            builder.Scheme = m_Scheme;
            if (builder.Uri.IsDefaultPort || builder.Port == 80 || builder.Port == 443)
                builder.Port = -1;
            string componentFolder = builder.Uri.ToString();

            WebRequest request = WebRequest.Create(componentFolder);
            string proxyAddress = GetProxyServerAddress();
            if (!string.IsNullOrEmpty(proxyAddress))
                request.Proxy = new WebProxy(proxyAddress, true) { Credentials = CredentialCache.DefaultCredentials };

            string listing;
            using (WebResponse response = request.GetResponse())
            using (StreamReader reader = new StreamReader(response.GetResponseStream()))
                listing = reader.ReadToEnd();

            Version current = new Version(currentVersion);
            List<ComponentVersionInfo> versions = new List<ComponentVersionInfo>();
            HTMLparser parser = new HTMLparser(listing);
            HTMLchunk chunk;
            while ((chunk = parser.ParseNext()) != null)
            {
                if (chunk.oType != HTMLchunkType.Text)
                    continue;
                string name = WebUtilityDecode(chunk.oHTML).Trim().TrimEnd('/');
                Version version;
                if (!Version.TryParse(name, out version))
                    continue;
                if (onlyNewer && version <= current)
                    continue;
                if (versions.Exists(v => v.ReleaseVersion == name))
                    continue;
                versions.Add(new ComponentVersionInfo
                {
                    ComponentName = componentName,
                    ReleaseVersion = name,
                    SourcePath = componentFolder + name + "/"
                });
            }
            return versions.ToArray();
        }

        /// <summary>Makes the folder an upgrade is unpacked into, beside the program.</summary>
        public void CreateUpgradeDirectory()
        {
            string folder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, UpgradeFolderName);
            if (!Directory.Exists(folder))
                Directory.CreateDirectory(folder);
        }

        /// <summary>The proxy server of the machine's Internet settings, or an empty string where none is on.</summary>
        public static string GetProxyServerAddress()
        {
            try
            {
                using (RegistryKey key = Registry.CurrentUser.OpenSubKey(@"Software\Microsoft\Windows\CurrentVersion\Internet Settings"))
                {
                    if (key == null)
                        return string.Empty;
                    object enabled = key.GetValue("ProxyEnable");
                    if (enabled == null || Convert.ToInt32(enabled) == 0)
                        return string.Empty;
                    return Convert.ToString(key.GetValue("ProxyServer")) ?? string.Empty;
                }
            }
            catch (Exception)
            {
                return string.Empty;
            }
        }

        private static string WebUtilityDecode(string text)
        {
            return WebUtility.HtmlDecode(text ?? string.Empty);
        }
    }
}
