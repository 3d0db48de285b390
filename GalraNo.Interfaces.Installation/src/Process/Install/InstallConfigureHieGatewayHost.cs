/*
 * Fills in the HIE Gateway Host's configuration files for this install and then re-saves the
 * connection-string section. LoadConfiguration must run first: it stores the install settings and
 * points the option repository at the install database. Execute first upgrades the host config
 * file against an admin dummy config. It then reads the XdrExportChannelUrl option from the
 * database and builds a single token map. That map replaces tokens in both the host config and the
 * Rhio config. Last, the host config's DbConfigSection is loaded and saved back through
 * DbConfigProvider.
 */
using System;
using System.Collections.Generic;
using System.Net;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ConfigProviders;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Installation.Config;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Database;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Helpers;
using Path = System.IO.Path;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using System.Web;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallConfigureHieGatewayHost : IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Option repository used by Execute to read XdrExportChannelUrl; it only has a database
        /// connection once LoadConfiguration has run.
        /// </summary>
        private ConfigOptionsRepository configOptionsRepository;
        public event EventHandler<ProgressEventArgs> ProgressChanged;
        /// <summary>
        /// Placeholder strings searched for in the config files; each one is a key in the map that
        /// CreateTokenMap builds, so the values must stay distinct from each other.
        /// </summary>
        public static string SHARE_HIE_GATEWAY_CONFIG_HOSTNAME_TOKEN = "@@SHARE_HOSTNAME@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_URIPREFIX_TOKEN = "@@SHARE_URI_PREFIX@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_INSTALL_PATH_TOKEN = "@@SHARE_HIE_GATEWAY_PATH@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_SERVERNAME_TOKEN = "@@SHARE_HIE_GATEWAY_SERVERNAME@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_DATABASENAME_TOKEN = "@@SHARE_HIE_GATEWAY_DATABASENAME@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_USERNAME_TOKEN = "@@SHARE_HIE_GATEWAY_USERNAME@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_PASSWORD_TOKEN = "@@SHARE_HIE_GATEWAY_PASSWORD@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_DISCOVERY_URI = "@@SHARE_DISCOVERY_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_ATNA_URI = "@@SHARE_ATNA_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_GALRANO_URI = "@@SHARE_GALRANO_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_XDS_URI = "@@SHARE_XDS_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_XDR_URI = "@@SHARE_XDR_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_CONTENT_URI = "@@SHARE_CONTENT_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_PATIENT_URI = "@@SHARE_PATIENT_URI@@";
        public static string SHARE_HIE_GATEWAY_CONFIG_MIRTHPROXY_URI = "@@SHARE_MIRTHPROXY_URI@@";
        public static string SHARE_CX_URI_TOKEN = "@@SHARE_CX_URI@@";
        private RosettaInstallConfiguration Configuration { get; set; }

        public InstallConfigureHieGatewayHost(ConfigOptionsRepository configOptionsRepository)
        {
            this.configOptionsRepository = configOptionsRepository;
        }

        /// <summary>
        /// Must be called before Execute, which reads Configuration and queries the repository set
        /// up here.
        /// </summary>
        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;

            // The repository reads options from the same database connection the installer was
            // given, under the fixed AppName and InstanceName set just below.
            configOptionsRepository.DatabaseConnection = Configuration.DatabaseConnection;
            configOptionsRepository.AppName = "NGSHARE";
            configOptionsRepository.InstanceName = "NGCX";
        }

        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Upgrading Config files...");
                // The same path is used for the upgrade, the token replacement and the later
                // DbConfigProvider pass, so all three act on one file.
                string hieConfigPath = Path.Combine(Configuration.InstallPath, ShareConstants.SHARE_HIE_GATEWAY_HOST_CONFIG_FILENAME);
                var upgradeResult = ConfigUpgrader.UpgradeHIEConfig(hieConfigPath, Path.Combine(Configuration.InstallPath, ShareConstants.SHARE_HIE_GATEWAY_ADMIN_DUMMY_CONFIG));
                // Only three upgrade statuses let installation go on: Success, SuccessWithWarnings
                // and ErrorIgnoredWithWarningSuccess. Any other status stops the step and returns
                // the upgrader's rendered report as the error, so no tokens are replaced.
                if (upgradeResult.Status != UpgradeResult.UpgradeResultStatus.Success && upgradeResult.Status != UpgradeResult.UpgradeResultStatus.SuccessWithWarnings && upgradeResult.Status != UpgradeResult.UpgradeResultStatus.ErrorIgnoredWithWarningSuccess)
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Failure,
                        Error = upgradeResult.RenderedReport
                    };
                }

                OnProgressChanged("Configuring HIE Gateway Host...");

                // Item2 of the returned value is used as the option's value and becomes the
                // replacement for @@SHARE_CX_URI@@.
                var cxUriConfigOption = configOptionsRepository.GetOptionValue("XdrExportChannelUrl");
                string cxUriAuthority = cxUriConfigOption.Item2;
                // Both null and empty values fail the step before any file is changed by token
                // replacement.
                if (string.IsNullOrEmpty(cxUriAuthority))
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Failure,
                        Error = string.Format("Option {0} is not set in the database. It is required for installation to continue.", "XdrExportChannelUrl")
                    };
                }

                // One map is built and reused for both files, so a token gets the same value in
                // the host config and in the Rhio config.
                Dictionary<string, string> tokenMap = CreateTokenMap(Configuration, cxUriAuthority);
                TokenReplacer.ReplaceFileTokens(hieConfigPath, tokenMap);

                OnProgressChanged("Updating HIE Gateway Rhio config...");
                string rhioDbConnString = Path.Combine(Configuration.InstallPath, ShareConstants.SHARE_HIE_GATEWAY_RHIO_CONFIG_FILENAME);
                TokenReplacer.ReplaceFileTokens(rhioDbConnString, tokenMap);

                OnProgressChanged("Encrypting connection string in HIE Gateway Host config file...");
                // This runs after token replacement, so the section that is loaded already holds
                // the real server, database and credentials. It is saved back unchanged in code;
                // per the progress message above, the provider's save is the step that encrypts
                // the connection string.
                var hieConvigConnStringProvider = new DbConfigProvider(hieConfigPath);
                DbConfigSection connStringConfigSection = hieConvigConnStringProvider.LoadConfiguration();
                hieConvigConnStringProvider.SaveConfiguration(connStringConfigSection);

                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception e)
            {
                // Any exception from the upgrade, the option lookup, file replacement or the
                // provider is turned into a Failure result with the full exception text, rather
                // than being rethrown to the caller.
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Configuring HIE Gateway Host: " + e
                };
            }
        }

        /// <summary>
        /// Does nothing and reports success, so upgraded and token-replaced files stay as they are
        /// after a rollback.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult
            {
                Status = OperationStatus.Success,
            };
        }

        /// <summary>
        /// Listeners are optional; with no subscriber the message is dropped. PercentComplete is
        /// always -1 here, so only the text changes between reports.
        /// </summary>
        private void OnProgressChanged(string action)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs { PercentComplete = -1, CurrentStateInfo = action });
            }
        }

        /// <summary>
        /// Static and public, so the map can be built without an instance or a loaded repository.
        /// It returns 16 entries. Every service URL, from discovery through mirth proxy, comes from
        /// configuration.DiscoveryServicePort, so changing that one port moves all eight URLs. The
        /// host name is the local machine's, read when the map is built. The password is
        /// HTML-encoded, so characters such as &amp; or &lt; are written as entities in the
        /// replaced text.
        /// </summary>
        public static Dictionary<string, string> CreateTokenMap(RosettaInstallConfiguration configuration, string cxUriAuthority)
        {
            Dictionary<string, string> tokenMap = new Dictionary<string, string> 
            {
                           { SHARE_HIE_GATEWAY_CONFIG_HOSTNAME_TOKEN, Dns.GetHostName() },
                           { SHARE_HIE_GATEWAY_CONFIG_URIPREFIX_TOKEN, ShareConstants.SHARE_HIE_GATEWAY_URIPREFIX },
                           { SHARE_HIE_GATEWAY_CONFIG_INSTALL_PATH_TOKEN, configuration.InstallPath },
                           { SHARE_HIE_GATEWAY_CONFIG_SERVERNAME_TOKEN, configuration.Server },
                           { SHARE_HIE_GATEWAY_CONFIG_DATABASENAME_TOKEN, configuration.DatabaseName },
                           { SHARE_HIE_GATEWAY_CONFIG_USERNAME_TOKEN, configuration.Username },
                           { SHARE_HIE_GATEWAY_CONFIG_PASSWORD_TOKEN, HttpUtility.HtmlEncode(configuration.Password) },
                           { SHARE_HIE_GATEWAY_CONFIG_DISCOVERY_URI, ShareServiceUrlsHelper.GetShareDiscoveryUrl(configuration.DiscoveryServicePort) },
                           { SHARE_HIE_GATEWAY_CONFIG_ATNA_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.ATNA)},
                           { SHARE_HIE_GATEWAY_CONFIG_GALRANO_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.GALRANO)},
                           { SHARE_HIE_GATEWAY_CONFIG_XDS_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.XDS)},
                           { SHARE_HIE_GATEWAY_CONFIG_XDR_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.XDR)},
                           { SHARE_HIE_GATEWAY_CONFIG_CONTENT_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.CONTENT)},
                           { SHARE_HIE_GATEWAY_CONFIG_PATIENT_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.PATIENT)},
                           { SHARE_HIE_GATEWAY_CONFIG_MIRTHPROXY_URI, ShareServiceUrlsHelper.GetShareServiceUrl(configuration.DiscoveryServicePort, GalraNoServiceEnum.MIRTH_PROXY)},
                           { SHARE_CX_URI_TOKEN, cxUriAuthority }
                       };
            return tokenMap;
        }
    }
}
