/*
 * Removes service-name configuration options from the database during uninstall and can put them
 * back on rollback. LoadConfiguration points the inherited DBRepository at the install's database
 * connection and sets its app and instance names, so it must run before Execute or Revert. Execute
 * records whether the RosettaMainServiceName option exists in PreviousServiceNameState, then
 * removes the names. Revert uses that saved state, so it relies on Execute having run first.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Database;
using GalraNo.Interfaces.Installation.Contracts.Process;

namespace GalraNo.Interfaces.Installation.Process.Uninstall
{
    public class UninstallServicesNamesComponents : ServiceNamesComponentBase, IProcessComponent, IProgressEventHandler
    {
        public UninstallServicesNamesComponents(IConfigOptionsRepository dbRepo)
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
            var result = new OperationResult { Status = OperationStatus.Success };

            OnProgressChanged("Removing Service Names in the database...");

            // Captured before removal, because once RemoveServiceNames has run the old value can
            // no longer be read back for Revert.
            PreviousServiceNameState = ConfigOptionKeyExistsInDatabase("RosettaMainServiceName");

            RemoveServiceNames();

            // Success is returned whatever was removed; an exception from the lookup or the
            // removal is not caught here and reaches the caller.
            return result;
        }

        public OperationResult Revert()
        {
            var result = new OperationResult { Status = OperationStatus.Success };

            OnProgressChanged("Reverting Service Names in the database ...");

            // Revert removes the names first and then recreates only the saved one, so the
            // database ends up holding just the value captured by Execute.
            RemoveServiceNames();

            //If the previous service name existed, set it back to what it was
            if (PreviousServiceNameState.Item1)
            {
                CreateServiceNames(PreviousServiceNameState.Item2);
            }
            return result;
        }

        #region IProgressEventHandler Implementation
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                var args = new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 };
                ProgressChanged(this, args);
            }
        }
        #endregion
    }
}
