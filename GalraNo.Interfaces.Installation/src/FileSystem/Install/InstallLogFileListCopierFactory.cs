namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem.Install;
    using GalraNo.Interfaces.Installation.Helpers;

    /// <summary>
    /// Represents a file list copier factory specific for the copying the install log files.
    /// </summary>
    public class InstallLogFileListCopierFactory : IInstallFileListCopierFactory
    {
        /// <summary>
        /// Sets up a new instance of the Install File List Copier Factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager.</param>
        /// <param name="fileListProviderFactory">A file list provider factory.</param>
        /// <param name="archivedLogs">A flag represeting whether or not the copier should copy the archived logs from the source or regular.</param>
        public InstallLogFileListCopierFactory(
            IFileSystemManager fileSystemManager,
            IFileListProviderFactory fileListProviderFactory,
            bool archivedLogs)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("fileSystemManager");
            }

            if (fileListProviderFactory == null)
            {
                throw new ArgumentNullException("fileListProviderFactory");
            }

            this.FileSystemManager = fileSystemManager;
            this.FileListProviderFactory = fileListProviderFactory;
            this.ArchivedLogs = archivedLogs;
        }

        /// <summary>
        /// Gets or sets the file system manager.
        /// </summary>
        private IFileSystemManager FileSystemManager { get; set; }

        /// <summary>
        /// Gets or sets the file list provider factory.
        /// </summary>
        private IFileListProviderFactory FileListProviderFactory { get; set; }

        /// <summary>
        /// Gets a flag indicating if the archived logs will be copied from the source or regular logs.
        /// </summary>
        private bool ArchivedLogs { get; set; }

        /// <summary>
        /// Gets a file system copier for the install.
        /// </summary>
        /// <param name="config">The configuration of the file copier.</param>
        /// <returns>The file system copier.</returns>
        public IFileListCopier GetFileCopier(RosettaInstallConfiguration config)
        {
            // The log root is the folder that holds the 5.7 config file. ArchivedLogs chooses
            // between the archive and the regular log folder under it.
            string sourceRoot = this.FileSystemManager.GetParentDirectory(config.FiveSevenConfigFilePath);
            string sourceDirectory = this.ArchivedLogs ? 
                LogFileHelper.CreateFullArchivePath(sourceRoot) : 
                LogFileHelper.CreateFullPath(sourceRoot);
            
            // Both archived and regular logs land in the archive folder of the new install.
            string destinationDirectory = LogFileHelper.CreateFullArchivePath(config.InstallPath);

            return new LogFileListCopier(
                this.FileSystemManager, 
                this.FileListProviderFactory.GetFileListProvider(config), 
                sourceDirectory, 
                destinationDirectory);
        }
    }
}
