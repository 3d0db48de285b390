/*
 * Points a config option repository at the configured database, then sets the Rosetta Web Api Url
 * option there, updating it if it exists and creating it if not. Execute keeps the lookup result
 * in previousUrlState, and Revert uses it to write back Item2, so LoadConfiguration, Execute and
 * Revert must run in that order on the same instance.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Update
{
	public class UpdateRosettaWebApiUrlComponent : RosettaWebApiUrlComponentBase, IProcessComponent, IProgressEventHandler
	{
		public UpdateRosettaWebApiUrlComponent(IConfigOptionsRepository dbRepo)
		{
			DBRepository = dbRepo;
		}

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
			// Every later database call in Execute and Revert goes to this connection, app_name
			// and instance name.
			DBRepository.DatabaseConnection = configuration.DatabaseConnection;
			DBRepository.AppName = app_name;
			DBRepository.InstanceName = "GalraNoShare.WebService";
		}

		public OperationResult Execute()
		{
			// The result starts as Success and is not changed in this method.
			var result = new OperationResult { Status = OperationStatus.Success };
			OnProgressChanged("Updating Rosetta Web Api Url ...");
			previousUrlState = ConfigOptionKeyExistsInDatabase(RosettaWebApiUrlKeyName);
			// Item1 is whether the key was found; the same tuple decides what Revert does.
			if (previousUrlState.Item1)
			{
				UpdateRosettaWebApiUrl();
			}
			else
			{
				OnProgressChanged("Url is not present, creating new Url ...");
				CreateRosettaWebApiUrl();
			}
			return result;
		}

		public OperationResult Revert()
		{
			var result = new OperationResult { Status = OperationStatus.Success };
			OnProgressChanged("Reverting update of Rosetta Web Api Url ...");
			// When the key did not exist before Execute, nothing is written back here.
			if (previousUrlState.Item1)
			{
				UpdateRosettaWebApiUrl(previousUrlState.Item2);
			}
			return result;
		}

		public event EventHandler<ProgressEventArgs> ProgressChanged;

		protected virtual void OnProgressChanged(string status)
		{
			if (ProgressChanged != null)
			{
				ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
			}
		}
	}
}
