namespace GalraNo.Interfaces.Installation.FileSystem
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a factory which creates all the needed file interfaces for this application.
    /// </summary>
    public class FileListDeleterFactory : IFileListDeleterFactory
    {
        /// <summary>
        /// Sets up a new instance of the file list deleter factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager to use as part of the factory.</param>
        /// <param name="fileListProviderFactory">The file list provider factory for providing specific file list providers.</param>
        public FileListDeleterFactory(IFileSystemManager fileSystemManager, IFileListProviderFactory fileListProviderFactory)
        {
            if (fileSystemManager == null)
            {
                throw new ArgumentNullException("FileSystemManager");
            }

            if (fileListProviderFactory == null)
            {
                throw new ArgumentNullException("FileListProviderFactory");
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
        /// Gets a file system deleter for the install.
        /// </summary>
        /// <param name="config">The configuration of the file deleter.</param>
        /// <returns>The file system deleter.</returns>
        public IFileListDeleter GetFileDeleter(RosettaInstallConfiguration config)
        {
            // The deletion happens relative to InstallPath, so list entries are names inside the
            // install folder.
            return new FileListDeleter(
                this.FileSystemManager,
                this.FileListProviderFactory.GetFileListProvider(config),
                config.InstallPath);
        }
    }
}
