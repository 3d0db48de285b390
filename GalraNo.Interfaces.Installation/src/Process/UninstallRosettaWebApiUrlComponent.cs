/*
 * Removes the Rosetta web API URL option for the base class's app name and the
 * "GalraNoShare.WebService" instance, and recreates it on revert only if it existed before. The
 * key name, the remove, create and existence helpers, and previousUrlState all come from
 * RosettaWebApiUrlComponentBase. Execute records whether the key existed before removing it, and
 * Revert reads that record. LoadConfiguration must run first, because it points the repository at
 * the database, app and instance.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Configuration;
using System;
using System.Windows.Forms;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.Installation.Process
{
    /// <summary>
    /// Removes the web API URL option stored for the "GalraNoShare.WebService" instance, and puts
    /// it back on revert if it existed beforehand.
    /// </summary>
    public class UninstallRosettaWebApiUrlComponent : RosettaWebApiUrlComponentBase, IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public UninstallRosettaWebApiUrlComponent(IConfigOptionsRepository configOptionsRepository)
		{
			DBRepository = configOptionsRepository;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
	        Configuration = configuration;
			DBRepository.DatabaseConnection = configuration.DatabaseConnection;
			// The app name and instance name set here select which stored options the repository
			// checks, removes and recreates.
			DBRepository.AppName = app_name;
			DBRepository.InstanceName = "GalraNoShare.WebService";
		}

        public OperationResult Execute()
        {
	        OperationResult result = new OperationResult { Status = OperationStatus.Success };

	        OnProgressChanged("Removing Rosetta Web Api Url ...");

			// Must be captured before the removal, because afterwards the key no longer exists.
			// Revert checks Item1 of this tuple.
			previousUrlState = ConfigOptionKeyExistsInDatabase(RosettaWebApiUrlKeyName);

			RemoveRosettaWebApiUrl();

	        return result;
        }

        public OperationResult Revert()
        {
			OperationResult result = new OperationResult { Status = OperationStatus.Success };

			OnProgressChanged("Reverting removal of Rosetta Web Api Url ...");

			// When the option was absent before Execute, Revert leaves the database as Execute
			// left it.
			if(previousUrlState.Item1)
			{
				CreateRosettaWebApiUrl();
			}
			
			return result;
        }

        protected virtual void OnProgressChanged(string status)
        {
            if (this.ProgressChanged != null)
            {
                this.ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }
    }
}
