/*
 * Installation step that points the agent config file at the database chosen for this install.
 * LoadConfiguration must be called before Execute, because Execute reads InstallPath,
 * UpgradeFromFiveSeven and DatabaseConnection from the stored configuration. The config path is
 * built from the install path. Unless UpgradeFromFiveSeven is set, the repository is asked to
 * rewrite the database info in that file. Errors are returned as a Failure OperationResult instead
 * of being thrown, and Revert only reports success.
 */
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using System;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class InstallAgentConfigComponent : IProcessComponent, IProgressEventHandler
    {
        private IRosettaConfigDatabaseRepository ConfigRepository { get; set; }
        private RosettaInstallConfiguration Configuration { get; set; }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// A null repository is rejected at construction, so ChangeDatabaseInfo can call it without
        /// a check.
        /// </summary>
        public InstallAgentConfigComponent(IRosettaConfigDatabaseRepository configRepository)
        {
            if (configRepository == null)
            {
                throw new ArgumentNullException("RosettaConfigDatabaseEditor");
            }
            ConfigRepository = configRepository;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // Any exception while building the path, including one from a null Configuration,
                // is turned into a Failure result by the catch below.
                var configPath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);

                // On UpgradeFromFiveSeven the file is left untouched by this step and success is
                // reported straight away.
                if (Configuration.UpgradeFromFiveSeven)
                {
                    return new OperationResult() { Status = OperationStatus.Success };
                }
                else
                {
                    return ChangeDatabaseInfo(configPath);
                }
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error Reading/Editing Agent Config: " + e.ToString()
                    };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult() { Status = OperationStatus.Success };
        }

        /// <summary>
        /// Raises a status message, converts the connection info with DatabaseHelper, and returns
        /// the repository's own result as is. Its catch gives a more specific error text than the
        /// one in Execute.
        /// </summary>
        private OperationResult ChangeDatabaseInfo(string configPath)
        {
            try
            {
                UpdateProgress("Changing Agent Config Database...");
                return ConfigRepository.ChangeDatabaseInfo(configPath, DatabaseHelper.GetDatabaseInfoFromConnectionInfo(Configuration.DatabaseConnection));
            }
            catch (Exception e)
            {
                return
                    new OperationResult()
                    {
                        Status = OperationStatus.Failure,
                        Error = "Error Changing Database Info Within Agent Config File: " + e.ToString()
                    };
            }
        }

        /// <summary>
        /// -1 is sent in place of a percentage, as in the other steps, because this step reports
        /// only a status text.
        /// </summary>
        private void UpdateProgress(string action)
        {
            var args = new ProgressEventArgs()
            {
                PercentComplete = -1,
                CurrentStateInfo = action
            };

            OnProgressUpdated(args);
        }

        private void OnProgressUpdated(ProgressEventArgs e)
        {
            // Copying the event to a local before the null check means a handler removed between
            // the check and the call cannot cause a null invocation.
            var handler = ProgressChanged;

            if (handler != null)
            {
                handler(this, e);
            }
        }
    }
}
