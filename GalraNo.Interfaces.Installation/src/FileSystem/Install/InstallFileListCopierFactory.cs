namespace GalraNo.Interfaces.Installation.FileSystem.Install
{
    using System;

    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Contracts.FileSystem.Install;

    /// <summary>
    /// Represents a file list copier factory specific for the install.
    /// </summary>
    public class InstallFileListCopierFactory : IInstallFileListCopierFactory
    {
        /// <summary>
        /// Sets up a new instance of the Install File List Copier Factory.
        /// </summary>
        /// <param name="fileSystemManager">The file system manager.</param>
        /// <param name="fileListProviderFactory">A file list provider factory.</param>
        public InstallFileListCopierFactory(
            IFileSystemManager fileSystemManager,
            IFileListProviderFactory fileListProviderFactory)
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
        /// Gets a file system copier for the install.
        /// </summary>
        /// <param name="config">The configuration of the file copier.</param>
        /// <returns>The file system copier.</returns>
        public IFileListCopier GetFileCopier(RosettaInstallConfiguration config)
        {
            // The source is the current working directory, so the installer must be started from
            // its own folder for the list's relative names to resolve.
            return new FileListCopier(
                this.FileSystemManager,
                this.FileListProviderFactory.GetFileListProvider(config),
                this.FileSystemManager.GetCurrentDirectory(),
                config.InstallPath);
        }
    }
}
