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

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    /// <summary>
    /// This class handles removal of networking information in database
    /// </summary>
    public class UninstallDiscoveryServiceUrlComponent : DiscoveryServiceUrlComponentBase, IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Removes the discovery URL and all share endpoint URL options from the database.
        /// </summary>
        public UninstallDiscoveryServiceUrlComponent(IConfigOptionsRepository configOptionsRepository)
        {
            this.DBRepository = configOptionsRepository;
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
            // The instance name is set to the web service, unlike the base class, which reads it
            // from the registry.
            this.DBRepository.InstanceName = "GalraNoShare.WebService";
        }

        /// <summary>
        /// Begin executing the removal based on configuration in 
        /// LoadConfiguration method.
        /// </summary>
        /// <returns>An <see cref="OperationResult" /> containing the details of the
        /// success or failure of the action.
        /// </returns>
        public OperationResult Execute()
        {
            OperationResult result = new OperationResult() { Status = OperationStatus.Success};
           
            OnProgressChanged("Removing Discorvery Service Url ...");
            // The existence check must come before removal, or Revert cannot tell whether the URL
            // should be recreated.
            previousUrlState = ConfigOptionKeyExistsInDatabase("WebServicesDiscoveryUrl");
            RemoveDiscoveryServiceUrl();

            OnProgressChanged("Removing Share Gateway Endpoints Urls ...");
            foreach (GalraNoServiceEnum serviceEnum in ShareConstants.ServiceEnumToOptionNameMap.Keys)
            {
                RemoveServiceUrl(ShareConstants.ServiceEnumToOptionNameMap[serviceEnum]);
            }

            return result;
        }

        /// <summary>
        /// Revert to previous state.
        /// </summary>
        /// <returns></returns>
        public OperationResult Revert()
        {
            // Revert only puts back the captured discovery URL. Removed endpoint URLs are not
            // restored.
            OperationResult result = new OperationResult() { Status = OperationStatus.Success };

            OnProgressChanged("Reverting removal of Discorvery Service Url ...");
            if (this.previousUrlState.Item1)
            {
                CreateServiceUrl("WebServicesDiscoveryUrl", previousUrlState.Item2);
            }

            return result;
        }

        #region IInstallationProgressEventHandler Members

        /// <summary>
        /// Occurs when the component has its progress updated during execution.
        /// </summary>
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Called when progress is updated for the removal process.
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
