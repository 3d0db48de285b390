/*
 * Reads facts about the current installation that later update steps rely on and records them in
 * the configuration object. Execute first loads the installed config XML from InstallPath and gets
 * a versioned repository for it. It stores the repository's codebase version as StartConfigVersion
 * and its version as StartConfigMinorVersion. It then sets BackUpPath to a folder under
 * InstallPath, named by the backup name provider; UpdateBackUpComponent reads BackUpPath from its
 * configuration. Any exception returns Failure, and Revert changes nothing.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Contracts.Process;
using System.Xml.Linq;
using GalraNo.Interfaces.Installation.Helpers;
using System.IO;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class UpdateInformationGathererComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        public UpdateInformationGathererComponent(IRosettaConfigVersionRepositoryFactory factory,
                                                  IBackUpNameProvider backUpNameProvider, IXDocumentRepository xDocumentRepository)
        {
            if (factory == null)
            {
                throw new ArgumentNullException("RosettaConfigVersionRepositoryFactory");
            }
            if (backUpNameProvider == null)
            {
                throw new ArgumentNullException("ConfigBackUpNameProvider");
            }
            if (xDocumentRepository == null)
            {
                throw new ArgumentNullException("XDocumentRepository");
            }

            VersionFactory = factory;
            BackupNameProvider = backUpNameProvider;
            XDocumentRepository = xDocumentRepository;
        }

        private RosettaInstallConfiguration Configuration { get; set; }

        private IRosettaConfigVersionRepositoryFactory VersionFactory { get; set; }
        
        private IBackUpNameProvider BackupNameProvider { get; set; }
        
        private IXDocumentRepository XDocumentRepository { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Gathering Information...");

                // The version is read before the backup path is set, so a config file that cannot
                // be loaded fails the step and leaves BackUpPath unchanged.
                SetCurrentVersion();
                
                SetBackUpPath();

                // Success here only means both values were written to Configuration; nothing on
                // disk has changed.
                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Gathering Information: " + e };
            }
        }

        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        private void SetCurrentVersion()
        {
            Hie.Configuration.Versioning.IVersionedDocumentRepository configVersionRepo = GetVersionRepository();
            
            // The codebase version and the document's own version go into separate fields, with
            // the latter stored as the minor version.
            Configuration.StartConfigVersion = configVersionRepo.GetCodebaseVersion();
            
            Configuration.StartConfigMinorVersion = configVersionRepo.GetVersion();
        }
        
        private Hie.Configuration.Versioning.IVersionedDocumentRepository GetVersionRepository()
        {
            string configPath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);
            // The path is built from InstallPath, so LoadConfiguration must have supplied a
            // configuration before Execute.
            XDocument configFile = XDocumentRepository.Load(configPath);
            
            return VersionFactory.GetRosettaConfigVersionRepository(configFile);
        }
        
        private void SetBackUpPath()
        {
            // The provider is given "Backup" as the base of the name; the exact folder name
            // depends on its implementation.
            string backupDir = BackupNameProvider.GetBackUpName("Backup");

            // For example, an InstallPath of C:\App and a returned name of Backup1 give
            // C:\App\Backup1; a rooted name would replace InstallPath entirely, as Path.Combine
            // does.
            Configuration.BackUpPath = Path.Combine(Configuration.InstallPath, backupDir);
        }

        private void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                ProgressChanged(this, new ProgressEventArgs
                {
                    CurrentStateInfo = status,
                    PercentComplete = -1
                });
            }
        }
    }
}
