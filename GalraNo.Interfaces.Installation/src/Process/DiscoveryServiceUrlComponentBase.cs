using System;
using System.Linq;
using GalraNo.Hie.Gateway.Contracts.DiscoveryService.DataContracts;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Configuration.Profiles;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.Common;
using System.Management;

namespace GalraNo.Interfaces.Installation.Process
{
    /// <summary>
    /// This class handles creation networking information in database
    /// </summary>
    public partial class DiscoveryServiceUrlComponentBase
    {
        protected RosettaInstallConfiguration Configuration { get; set; }
        protected IConfigOptionsRepository DBRepository { get; set; }
        /// <summary>
        /// Item1 tells whether the discovery URL option existed before the change, and Item2 holds
        /// its old value for reverting.
        /// </summary>
        protected Tuple<bool, string> previousUrlState;

        /// <summary>
        /// Must run before any service URLs are written, because it records the old discovery URL
        /// and then clears every mapped service URL option.
        /// </summary>
        protected void CapturePreviousState()
        {
            // get Discovery Service URL's to revert to in case of failure
            previousUrlState = ConfigOptionKeyExistsInDatabase(ConfigOptions.WebServicesDiscoveryUrl);

            // remove new service urls from db, in case those already exist
            foreach (GalraNoServiceEnum serviceEnum in ShareConstants.ServiceEnumToOptionNameMap.Keys)
            {
                // remove existing service endpoints from config options they will be added to all profiles
                RemoveServiceUrl(ShareConstants.ServiceEnumToOptionNameMap[serviceEnum]);
            }
        }

        protected void CreateDiscoveryServiceUrl()
        {
            // create new Discovery Service URL
            DBRepository.WriteOptionValue(ConfigOptions.WebServicesDiscoveryUrl, String.Format("{0}{1}{2}{3}", @"http://localhost:", Configuration.DiscoveryServicePort, @"/", ShareConstants.DiscoveryWebServiceVirtualDirectory));
        }

        /// <summary>
        /// When urlValue is null or empty, the URL is rebuilt from the configured port. Otherwise
        /// the given value is written back as is, which is how a previous URL gets restored.
        /// </summary>
        protected void UpdateDiscoveryServiceUrl(string urlValue = null)
        {
            if (!string.IsNullOrEmpty(urlValue))
            {
                DBRepository.UpdateOptionValue(ConfigOptions.WebServicesDiscoveryUrl, urlValue);
            }
            else
            {
                // update existing Discovery Service URL
                DBRepository.UpdateOptionValue(ConfigOptions.WebServicesDiscoveryUrl, String.Format("{0}{1}{2}{3}", @"http://localhost:", Configuration.DiscoveryServicePort, @"/", ShareConstants.DiscoveryWebServiceVirtualDirectory));
            }
        }

        /// <summary>
        /// This restores the captured URL value when the option existed before, and removes the
        /// option otherwise.
        /// </summary>
        protected void RevertToPreviousState()
        {
            // revert update
            OnProgressChanged("Reverting update of Discorvery Service Url ...");
            if (previousUrlState.Item1) {
                UpdateDiscoveryServiceUrl(previousUrlState.Item2);
            } else {
                RemoveServiceUrl(ConfigOptions.WebServicesDiscoveryUrl);
            }
        }

        #region IProcessComponent Members

        /// <summary>
        /// Loads all necessary configuration values for this process component.
        /// </summary>
        /// <param name="configuration">Installation configuration object with initialized
        /// values.</param>
        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            // Must be called before Execute, since every database call goes through the
            // connection, app name and instance name set here.
            Configuration = configuration;
            DBRepository.DatabaseConnection = Configuration.DatabaseConnection;
            DBRepository.AppName = app_name;
            DBRepository.InstanceName = RegistryHelper.ServiceName;
        }

        #endregion
    }
}
