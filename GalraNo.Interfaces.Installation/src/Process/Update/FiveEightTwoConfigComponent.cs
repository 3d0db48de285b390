/*
 * Corrects the codebase version in the Rosetta config file when the version recorded at start is
 * exactly 5.8, replacing it with the major, minor and build parts of the starting assembly
 * version. Execute checks that version and, only on a match, loads the config XML from the install
 * path and gets a versioned repository for that document from the factory. It then sets the
 * version, saves the file to the same path and updates Configuration.StartConfigVersion so later
 * steps see the new value. Any exception becomes a Failure result; Revert changes nothing.
 */
using System;
using System.Xml.Linq;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Hie.Configuration.Versioning;

namespace GalraNo.Interfaces.Installation.Process.Update
{
    public class FiveEightTwoConfigComponent : IProcessComponent, IProgressEventHandler
    {
        /// <summary>
        /// Compared with Version equality, which checks every part: 5.8 matches, but 5.8.0 or 5.8.2
        /// does not, because the build and revision left unset here are -1.
        /// </summary>
        private System.Version ambiguousVersion = new System.Version(5, 8);

        public FiveEightTwoConfigComponent(IRosettaConfigVersionRepositoryFactory versionFactory, IXDocumentRepository documentRepository)
        {
            if (versionFactory == null)
            {
                throw new ArgumentNullException("RosettaConfigVersionRepositoryFactory");
            }
            if (documentRepository == null)
            {
                throw new ArgumentNullException("XDocumentRepository");
            }

            VersionFactory = versionFactory;
            XDocumentRepository = documentRepository;
        }

        private RosettaInstallConfiguration Configuration { get; set; }
        private IRosettaConfigVersionRepositoryFactory VersionFactory { get; set; }
        private IXDocumentRepository XDocumentRepository { get; set; }
        private string ConfigFilePath { get; set; }
        private XDocument ConfigFile { get; set; }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Synching Rosetta Config Version...");
                {
                    // Any other start version, including null, needs no change, and the step
                    // succeeds without touching the file.
                    if (!IsAmbiguousVersion()) { return new OperationResult { Status = OperationStatus.Success }; }

                    var correctVersion = GetCorrectVersionFromAssembly();
                    SetConfigVersion(correctVersion);

                    return new OperationResult { Status = OperationStatus.Success };
                }
            }
            catch (Exception e)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Synching Rosetta Config Version: " + e };
            }
        }

        public OperationResult Revert()
        {
            // Neither the file nor StartConfigVersion is restored here.
            return new OperationResult { Status = OperationStatus.Success };
        }

        private bool IsAmbiguousVersion()
        {
            return (Configuration.StartConfigVersion == ambiguousVersion);
        }

        private System.Version GetCorrectVersionFromAssembly()
        {
            return CleanAssemblyVersion(Configuration.StartAssemblyVersion);
        }

        private System.Version CleanAssemblyVersion(System.Version version)
        {
            // Drops the revision, so 5.8.2.1234 becomes 5.8.2. If the assembly version has no
            // build part, its Build is -1, this constructor throws ArgumentOutOfRangeException,
            // and Execute reports Failure.
            return new System.Version(version.Major, version.Minor, version.Build);
        }

        private void SetConfigVersion(System.Version version)
        {
            // Order matters: the file must be loaded before the repository is created over
            // ConfigFile, and the in-memory version is updated only after the save returns.
            LoadConfigFile();
            UpdateConfigFile(version);
            Configuration.StartConfigVersion = version;
        }

        private void LoadConfigFile()
        {
            SetConfigFilePath();
            ConfigFile = XDocumentRepository.Load(ConfigFilePath);
        }

        private void SetConfigFilePath()
        {
            ConfigFilePath = ConfigFileHelper.CreateFullConfigPath(Configuration.InstallPath);
        }

        private IVersionedDocumentRepository GetConfigVersionRepository()
        {
            return VersionFactory.GetRosettaConfigVersionRepository(ConfigFile);
        }

        private void UpdateConfigFile(System.Version version)
        {
            var configRepository = GetConfigVersionRepository();
            configRepository.SetCodebaseVersion(version);
            // Writes ConfigFile, the document handed to the factory, back to the path it was
            // loaded from.
            XDocumentRepository.Save(ConfigFile, ConfigFilePath);
        }

        #region ProgressEventHandler Implementation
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
