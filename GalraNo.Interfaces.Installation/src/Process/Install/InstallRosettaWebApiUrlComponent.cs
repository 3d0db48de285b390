/*
 * Writes the web API URL option for the share web service instance and puts the earlier state back
 * on rollback. LoadConfiguration points the repository at the configured database, the app name
 * and a fixed instance name, so it must run first. Execute records in previousUrlState whether the
 * key already existed and its old value, then updates or creates the key. Revert reads that
 * record, so it must follow Execute on the same instance. Both methods return Success on every
 * path and let repository exceptions propagate to the caller.
 */
using System;
using System.Data.Common;
using GalraNo.Data;
using GalraNo.Hie.Configuration.AppUpdates;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallRosettaWebApiUrlComponent : RosettaWebApiUrlComponentBase, IProcessComponent, IProgressEventHandler
    {
        public InstallRosettaWebApiUrlComponent(IConfigOptionsRepository dbRepo)
        {
            DBRepository = dbRepo;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
            DBRepository.DatabaseConnection = configuration.DatabaseConnection;
            DBRepository.AppName = app_name;
            DBRepository.InstanceName = "GalraNoShare.WebService";
        }

        public OperationResult Execute()
        {
            var result = new OperationResult
			{
				Status = OperationStatus.Success
			};

            OnProgressChanged("Creating Rosetta Web Api Url ...");
            // Item1 is the presence flag and Item2 the stored value, which Revert uses to restore
            // the key.
            previousUrlState = ConfigOptionKeyExistsInDatabase(RosettaWebApiUrlKeyName);
            if (previousUrlState.Item1)
            {
                OnProgressChanged("Url is already present, new Url is different.  Updating ...");
                // Whenever the key exists, it is overwritten with the URL freshly built from the
                // host name and port.
                UpdateRosettaWebApiUrl();
            }
            else if (!previousUrlState.Item1)
            {
                OnProgressChanged("Url is missing, creating ...");
                CreateRosettaWebApiUrl();
            }
            return result;
        }

        public OperationResult Revert()
        {
            var result = new OperationResult
			{
				Status = OperationStatus.Success
			};

            OnProgressChanged("Reverting RosettaWeb Api Url ...");
            if (previousUrlState.Item1)
            {
                OnProgressChanged("Url was previously present and different.  Replacing it ....");
                // Restores the exact value captured before Execute rather than rebuilding one.
                UpdateRosettaWebApiUrl(previousUrlState.Item2);
            }
            else if (!previousUrlState.Item1)
            {
                OnProgressChanged("Url is to be removed ....");
                // The key did not exist before Execute, so rollback deletes it.
                RemoveRosettaWebApiUrl();
            }
            return result;
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;
        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this,
                    new ProgressEventArgs
                    {
                        CurrentStateInfo = status,
                        PercentComplete = -1
                    });
            }
        }    
    }
}
