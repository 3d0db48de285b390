/*
 * Replaces a config version recorded as exactly 5.8 with the first three parts of the starting
 * assembly version. When the version matches, it loads the config file found under the install
 * path and has a versioned document repository set the codebase version on the loaded XDocument.
 * It then saves the document back to the same path and updates Configuration.StartConfigVersion,
 * so later steps see the corrected value. LoadConfiguration must be called before Execute. Revert
 * leaves the file as it is.
 */
namespace GalraNo.Interfaces.Installation.Process.Update
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Core;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.Process;
    using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
    using GalraNo.Interfaces.Installation.Helpers;

    using Version = System.Version;
    using XDocument = System.Xml.Linq.XDocument;

    public class FiveEightOneConfigComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        /// <summary>
        /// Version equality compares all four parts, and this two-part value has Build and Revision
        /// of -1. So 5.8.0 or 5.8.1 do not match; only a version stored as exactly 5.8 does.
        /// </summary>
        private readonly Version ambiguousVersion = new Version(5,8);

        private RosettaInstallConfiguration Configuration { get; set; }

        private IRosettaConfigVersionRepositoryFactory VersionFactory { get; set; }

        private IXDocumentRepository XDocumentRepository { get; set; }

        private string ConfigFilePath { get; set; }

        /// <summary>
        /// LoadConfigFile sets ConfigFile and ConfigFilePath, and UpdateConfigFile reuses both, so
        /// loading must come first.
        /// </summary>
        private XDocument ConfigFile { get; set; }

        public FiveEightOneConfigComponent(IRosettaConfigVersionRepositoryFactory versionFactory, IXDocumentRepository documentRepository)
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

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
            Configuration = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                // Progress is reported before the version check, so subscribers see it even when
                // nothing is changed.
                OnProgressChanged("Synching Rosetta Config Version...");

                if (!IsAmbiguousVersion())
                {
                    return new OperationResult { Status = OperationStatus.Success };
                }

                var correctVersion = GetCorrectVersionFromAssembly();

                SetConfigVersion(correctVersion);

                return new OperationResult { Status = OperationStatus.Success };
            }
            catch (Exception ex)
            {
                return new OperationResult { Status = OperationStatus.Failure, Error = "Error Synching Rosetta Config Version: " + ex };
            }
        }

        /// <summary>
        /// Always reports Success and leaves any rewritten config file as saved.
        /// </summary>
        public OperationResult Revert()
        {
            return new OperationResult { Status = OperationStatus.Success };
        }

        private bool IsAmbiguousVersion()
        {
            return Configuration.StartConfigVersion == ambiguousVersion;
        }

        private Version GetCorrectVersionFromAssembly()
        {
            return CleanAssemblyVersion(Configuration.StartAssemblyVersion);
        }

        private Version CleanAssemblyVersion(Version version)
        {
            // Drops the Revision part: for example, 5.8.1.1234 becomes 5.8.1. A two-part assembly
            // version has Build -1, which this constructor rejects by throwing, so Execute returns
            // Failure.
            return new Version(version.Major, version.Minor, version.Build);
        }
        
        private void SetConfigVersion(Version version)
        {
            // StartConfigVersion is updated only after the save succeeds. If loading or saving
            // throws, the configuration keeps 5.8.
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
        
        private GalraNo.Hie.Configuration.Versioning.IVersionedDocumentRepository GetConfigVersionRepository()
        {
            // The repository works on the in-memory XDocument loaded earlier. Its changes reach
            // disk only through the Save call that follows in UpdateConfigFile.
            return VersionFactory.GetRosettaConfigVersionRepository(ConfigFile);
        }

        private void UpdateConfigFile(Version version)
        {
            var repository = GetConfigVersionRepository();

            repository.SetCodebaseVersion(version);

            XDocumentRepository.Save(ConfigFile, ConfigFilePath);
        }

        protected virtual void OnProgressChanged(string status)
        {
            // The null check skips raising the event when no handler is attached. Each call sends
            // the status text with PercentComplete set to -1.
            if (ProgressChanged != null)
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
        }
    }
}
