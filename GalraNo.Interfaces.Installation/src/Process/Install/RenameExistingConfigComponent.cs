/*
 * Keeps a copy of an existing manager config file in the install folder before installation
 * continues. Execute checks for the file at the path ConfigFileHelper builds from
 * Config.InstallPath. If the file is absent, the step succeeds with nothing to do; otherwise the
 * file is copied to a new name, chosen by the backup name provider, in that same folder.
 * LoadConfiguration must run before Execute, because every path is built from the stored
 * configuration. Revert leaves both files as they are.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.Process;
using GalraNo.Interfaces.Installation.Helpers;

namespace GalraNo.Interfaces.Installation.Process.Install
{
    public class RenameExistingConfigComponent : IProcessComponent, IProgressEventHandler
    {
        public event EventHandler<ProgressEventArgs> ProgressChanged;

        private RosettaInstallConfiguration Config { get; set; }
        private IFileSystemManager FileManager { get; set; }
        private IBackUpNameProvider ConfigBackUpNameProvider { get; set; }

        public RenameExistingConfigComponent(IFileSystemManager fileSystemManager,IBackUpNameProvider configBackUpNameProvider)
        {
            if(fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            if (configBackUpNameProvider == null)
            {
                throw new ArgumentNullException("ConfigBackUpNameProvider");
            }
            FileManager = fileSystemManager;
            ConfigBackUpNameProvider = configBackUpNameProvider;
        }

        public void LoadConfiguration(RosettaInstallConfiguration configuration)
        {
           this.Config = configuration;
        }

        public OperationResult Execute()
        {
            try
            {
                OnProgressChanged("Checking Previous Config...");
                var oldpath = GetFullConfigPath();
                // A missing config is not treated as an error: the step returns success and no
                // copy is made.
                if (!FileManager.FileExists(oldpath))
                {
                    return new OperationResult
                    {
                        Status = OperationStatus.Success
                    };
                }

                var newpath = CreateNewConfigFilePath();
                // Any exception from building the paths, from the name provider or from the copy
                // is caught below and returned as a Failure result that carries the exception
                // text.
                CreateNewConfigFileCopy(oldpath, newpath);

                return new OperationResult
                {
                    Status = OperationStatus.Success
                };
            }
            catch (Exception ex)
            {
                return new OperationResult
                {
                    Status = OperationStatus.Failure,
                    Error = "Error Renaming Existing Config File: " + ex
                };
            }
        }

        public OperationResult Revert()
        {
            // Revert does not undo anything, so a backup copy made by Execute remains afterwards.
            return new OperationResult
            {
                Status = OperationStatus.Success
            };
        }

        // ReSharper disable once InconsistentNaming
        protected virtual void OnProgressChanged(string status)
        {
            if (ProgressChanged != null)
            {
                // PercentComplete is always -1 here, and subscribers get only the status text.
                ProgressChanged(this, new ProgressEventArgs { CurrentStateInfo = status, PercentComplete = -1 });
            }
        }

        private string GetFullConfigPath()
        {
            return ConfigFileHelper.CreateFullConfigPath(Config.InstallPath);
        }

        private string CreateNewConfigFilePath()
        {
            // The backup sits next to the original in InstallPath. Only the file name comes from
            // the provider, which derives it from RosettaManagerConfigFilename.
            return System.IO.Path.Combine(Config.InstallPath, CreateNewConfigFileName());
        }

        private string CreateNewConfigFileName()
        {
            return ConfigBackUpNameProvider.GetBackUpName(ConfigFileHelper.RosettaManagerConfigFilename);
        }

        private void CreateNewConfigFileCopy(string oldPath, string newPath)
        {
           FileManager.CopyFile(oldPath, newPath, true);
        }
    }
}
