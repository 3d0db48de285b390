namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Helpers;

    /// <summary>
    /// Represents a file list deleter factory specific for the log.
    /// </summary>
    public class LogFileListDeleterFactory : IFileListDeleterFactory
    {
        /// <summary>
        /// Sets up a new instance of the Log File List Deleter Factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager.</param>
        /// <param name="fileListProviderFactory">A file list provider factory.</param>
        public LogFileListDeleterFactory(
            IFileSystemManager fileSystemManager,
            IFileListProviderFactory fileListProviderFactory)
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
        /// Gets a file system deleter for the log folder.
        /// </summary>
        /// <param name="config">The configuration of the file deleter.</param>
        /// <returns>The file system deleter.</returns>
        public IFileListDeleter GetFileDeleter(RosettaInstallConfiguration config)
        {
            // This deletes from the same archive log folder that the log copier fills.
            return new FileListDeleter(
                this.FileSystemManager,
                this.FileListProviderFactory.GetFileListProvider(config),
                LogFileHelper.CreateFullArchivePath(config.InstallPath));
        }
    }
}
