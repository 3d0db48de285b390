namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Helpers;

    /// <summary>
    /// Represents a file list provider factory specific for copying log files.
    /// </summary>
    public class InstallLogFileListProviderFactory : IFileListProviderFactory
    {
        /// <summary>
        /// Constructs a new instance of the Install File List Provider Factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager.</param>
        /// <param name="archivedLogs">A flag indicating if the provider should use the archive log or regular logs.</param>
        public InstallLogFileListProviderFactory(
            IFileSystemManager fileSystemManager,
            bool archivedLogs)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("fileSystemManager");
            }

            this.FileSystemManager = fileSystemManager;
            this.ArchivedLogs = archivedLogs;
        }

        /// <summary>
        /// Gets or sets the file system manager.
        /// </summary>
        private IFileSystemManager FileSystemManager
        {
            get;
            set;
        }

        /// <summary>
        /// Gets a flag indicating if the archived logs will be read from the source or regular logs.
        /// </summary>
        private bool ArchivedLogs
        {
            get;
            set;
        }

        /// <summary>
        /// Gets a file list provider for the installer.
        /// </summary>
        /// <param name="config">The Rosetta configuration.</param>
        /// <returns>A file list provider for logs.</returns>
        public IFileListProvider GetFileListProvider(RosettaInstallConfiguration config)
        {
            // This must resolve the same folder that InstallLogFileListCopierFactory uses as its
            // source, or the listed names will not exist where they are copied from.
            string installRoot = this.FileSystemManager.GetParentDirectory(config.FiveSevenConfigFilePath);

            string sourceDirectory = 
                this.ArchivedLogs ? 
                    LogFileHelper.CreateFullArchivePath(installRoot) : 
                    LogFileHelper.CreateFullPath(installRoot);

            return new LogDirectoryFileListProvider(sourceDirectory, this.FileSystemManager);
        }
    }
}
