using System;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Configuration.Profiles;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Windows;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    /// <summary>
    /// This class handles creation networking information in database
    /// </summary>
    public class UpdateDiscorveryServiceUrlComponent : DiscoveryServiceUrlComponentBase, IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Rewrites the discovery URL and regenerates the endpoint URL of each share service for
        /// the configured port.
        /// </summary>
        public UpdateDiscorveryServiceUrlComponent(IConfigOptionsRepository dbRepo)
        {            
            this.DBRepository = dbRepo;
        }

        /// <summary>
        /// Loads all necessary configuration values for this process component.
        /// </summary>
        /// <param name="configuration">Installation configuration object with initialized
        /// values.</param>
        public new void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            this.Configuration = configuration;
            this.DBRepository.DatabaseConnection = this.Configuration.DatabaseConnection;
            this.DBRepository.AppName = app_name;
            // This hardcoded instance name overrides the registry-based one used by the base
            // LoadConfiguration.
            this.DBRepository.InstanceName = "GalraNoShare.WebService";
        }

        /// <summary>
        /// Begin executing the update based on configuration in 
        /// LoadConfiguration method.
        /// </summary>
        /// <returns>An <see cref="OperationResult" /> containing the details of the
        /// success or failure of the action.
        /// </returns>
        public OperationResult Execute()
        {
            OperationResult result = new OperationResult() { Status = OperationStatus.Success };

            // capture previous state
            CapturePreviousState();

            // RoR-1145 - we only want to update the discovery url / only if it already exists
            OnProgressChanged("Updating Discorvery Service Url ...");
            // previousUrlState is re-read here, after CapturePreviousState, so Revert acts on the
            // state the URL was in just before this update.
            previousUrlState = ConfigOptionKeyExistsInDatabase("WebServicesDiscoveryUrl");
            if (previousUrlState.Item1)
            {
                // An existing URL is updated in place. A missing one is created, so either way an
                // install ends up with exactly one discovery URL.
                UpdateDiscoveryServiceUrl();
            } else {
                // it does not exist create it
                OnProgressChanged("Url is not present, creating new Url ...");
                CreateDiscoveryServiceUrl();
            }

            OnProgressChanged("Updating Share Gateway Endpoints Urls...");
            foreach (GalraNoServiceEnum serviceEnum in ShareConstants.ServiceEnumToOptionNameMap.Keys)
            {
                // remove service endpoints for each profile
                RemoveServiceUrl(ShareConstants.ServiceEnumToOptionNameMap[serviceEnum]);

                // create each profile service endpoint for this url
                CreateServiceUrl(ShareConstants.ServiceEnumToOptionNameMap[serviceEnum], ShareServiceUrlsHelper.GetShareServiceUrl(
                    Configuration.DiscoveryServicePort,
                    serviceEnum));
            }

            return result;
        }

        /// <summary>
        /// Revert to previous state.
        /// </summary>
        /// <returns></returns>
        public OperationResult Revert()
        {
            OperationResult result = new OperationResult() { Status = OperationStatus.Success };

            // RoR-1145
            OnProgressChanged("Reverting update of Discorvery Service Url ...");
            if (this.previousUrlState.Item1)
            {
                // This restores the exact URL that was captured. The RevertToPreviousState call
                // below writes again only when that URL existed.
                UpdateDiscoveryServiceUrl(previousUrlState.Item2);
            }
            else
            {
                RemoveDiscoveryServiceUrl();
            }

            OnProgressChanged("Reverting Share Gateway Endpoints Urls To Previous State ...");
            RevertToPreviousState();

            return result;
        }

        #region IInstallationProgressEventHandler Members

        /// <summary>
        /// Occurs when the component has its progress updated during execution.
        /// </summary>
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Called when progress is updated for the update process.
        /// </summary>
        /// <param name="status">The status.</param>
        protected virtual void OnProgressChanged(string status)
        {
            if (this.ProgressChanged != null)
            {
                this.ProgressChanged(
                    this,
                    new ProgressEventArgs
                    {
                        CurrentStateInfo = status,
                        PercentComplete = -1
                    });
            }
        }

        #endregion
    }
}
