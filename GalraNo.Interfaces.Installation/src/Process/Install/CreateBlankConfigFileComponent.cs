/*
 * Install step that creates the Rosetta config file in the install folder, then points its log
 * archive setting at the LogFiles\LogArchive folder there; Revert deletes that file.
 * LoadConfiguration must run before Execute or Revert. Both operations do nothing and report
 * success when the configuration's UpgradeFromFiveSeven flag is true. Both turn any exception into
 * a Failure result instead of letting it escape. Progress text is raised through ProgressChanged
 * before the work starts.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class CreateBlankConfigFileComponent : IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Both repositories are required up front; a null for either throws ArgumentNullException
        /// before any state is stored.
        /// </summary>
        public CreateBlankConfigFileComponent(IRosettaConfigRepository rosettaConfigRepository, IRosettaConfigLogArchiveRepository rosettaLogArchiveRepository)
        {
            if (rosettaConfigRepository == null)
            {
                throw new ArgumentNullException("RosettaConfigRepository");
            }
            if(rosettaLogArchiveRepository == null)
            {
                throw new ArgumentNullException("RosettaConfigLogArchiveRepository");
            }
            RosettaConfigRepository = rosettaConfigRepository;
            RosettaConfigLogArchiveRepository = rosettaLogArchiveRepository;
        }

        private RosettaInstallConfiguration Config { get; set; }
        private IRosettaConfigRepository RosettaConfigRepository { get; set; }
        private IRosettaConfigLogArchiveRepository RosettaConfigLogArchiveRepository { get; set; }
        private string ConfigPath { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Config = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // Without LoadConfiguration, Config is null and this line throws; the catch below
                // then returns Failure instead of propagating the exception.
                if (Config.UpgradeFromFiveSeven == true)
                {
                    return new OperationResult() { Status = OperationStatus.Success };
                }
                OnProgressChanged("Creating Rosetta Config File...");

                SetConfigPath();

                OperationResult createDefaultConfigFileResult = CreateDefaultConfigFile();
                // Stops at the first failure, so the log archive location is changed only after
                // the config file was created successfully.
                if (createDefaultConfigFileResult.Status != OperationStatus.Success)
                {
                    return createDefaultConfigFileResult;
                }

                return AdjustLogArchiveLocation();
            }
            catch (Exception ex)
            {
                // Concatenating the exception appends its whole ToString text, stack trace
                // included, after the prefix.
                return new OperationResult()
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Creating Agent Config: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            try
            {
                if (Config.UpgradeFromFiveSeven == true)
                {
                    return new OperationResult() { Status = OperationStatus.Success };
                }
                OnProgressChanged("Removing Rosetta Config File...");

                // The path is rebuilt from Config instead of taken from an earlier Execute, so
                // Revert works even if Execute never ran.
                ConfigPath = ConfigFileHelper.CreateFullConfigPath(Config.InstallPath);

                return RosettaConfigRepository.DeleteRosettaConfig(ConfigPath);
            }
            catch (Exception ex)
            {
                return new OperationResult()
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Deleting Agent Config: " + ex
                };
            }
        }

        public event EventHandler<ProgressEventArgs> ProgressChanged;

        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                // PercentComplete is always -1 here, so only the status text differs between
                // events; nothing is raised when no handler is attached.
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }

        private void SetConfigPath()
        {
            ConfigPath = ConfigFileHelper.CreateFullConfigPath(Config.InstallPath);
        }

        private OperationResult CreateDefaultConfigFile()
        {
            return RosettaConfigRepository.CreateRosettaConfig(ConfigPath);
        }

        private OperationResult AdjustLogArchiveLocation()
        {
            // For InstallPath C:\App this gives C:\App\LogFiles\LogArchive, which is passed
            // together with ConfigPath to ChangeLogArchiveLocation.
            string logArchivePath = LogFileHelper.CreateFullArchivePath(Config.InstallPath);

            return RosettaConfigLogArchiveRepository.ChangeLogArchiveLocation(ConfigPath, logArchivePath);
        }
    }
}
