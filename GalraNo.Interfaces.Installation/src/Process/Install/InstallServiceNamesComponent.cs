/*
 * Stores the three service-name options for the share Windows service instance, all derived from
 * the main service name chosen in the configuration. LoadConfiguration must run first to point the
 * repository at the database. Execute records whether a main name existed and its value, deletes
 * all three keys and creates them anew. Revert deletes them and, only when a main name existed,
 * recreates the set from that old value.
 */
using System;
using System.Data.Common;
using GalraNo.Interfaces.Installation.Configuration.Install;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Install
{
	public class InstallServiceNamesComponent : ServiceNamesComponentBase, IProcessComponent, IProgressEventHandler
	{
		public InstallServiceNamesComponent(IConfigOptionsRepository dbRepo)
        {
            DBRepository = dbRepo;
        }

		public void LoadConfiguration(RosettaInstallConfiguration configuration)
		{
			Configuration = configuration;
			DBRepository.DatabaseConnection = Configuration.DatabaseConnection;
			DBRepository.AppName = app_name;
			DBRepository.InstanceName = "GalraNoShare.WindowsService";
		}

		public OperationResult Execute()
		{
			var result = new OperationResult
			{
				Status = OperationStatus.Success
			};

            OnProgressChanged("Storing Service Names in the database...");
		    // Only the main name is recorded. On rollback the other two names are derived again
		    // from it, not restored from their old values.
		    PreviousServiceNameState = ConfigOptionKeyExistsInDatabase("RosettaMainServiceName");
            // Deleting first means create is used for every key, whether or not it existed before.
            RemoveServiceNames();
            CreateServiceNames(Configuration.SelectedMainServiceName);
			
			return result;
		}

		public OperationResult Revert()
		{
			var result = new OperationResult
			{
				Status = OperationStatus.Success
			};

            OnProgressChanged("Reverting Service Names in the database ...");
            RemoveServiceNames();
		    if (PreviousServiceNameState.Item1)
		    {
                CreateServiceNames(PreviousServiceNameState.Item2);		        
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
