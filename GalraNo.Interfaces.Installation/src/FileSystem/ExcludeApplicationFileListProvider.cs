namespace GalraNo.Interfaces.Installation.FileSystem
{
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;

    /// <summary>
    /// Represents a file list provider that excludes the installer's application files.
    /// </summary>
    public class ExcludeApplicationFileListProvider : ExclusionFileListProvider
    {
        /// <summary>
        /// Represents the file name of the installation application
        /// </summary>
        public static readonly string InstallApplicationFileName = "GalraNo.Interfaces.Installation.exe";

        /// <summary>
        /// Represents the file name of the installation application manifest.
        /// </summary>
        public static readonly string InstallApplicationManifestFileName = "GalraNo.Interfaces.Installation.exe.manifest";

        /// <summary>
        /// Sets up a new instance of the Exclude Application File List Provider.
        /// </summary>
        /// <param name="fileListProvider">The underlying file list provider.</param>
        public ExcludeApplicationFileListProvider(IFileListProvider fileListProvider)
            : base(fileListProvider)
        {
            // These add to the shared exclusion list that the base constructor creates, and
            // subclasses keep adding to it.
            ExcludeFileList.Add(InstallApplicationFileName);
            ExcludeFileList.Add(InstallApplicationManifestFileName);
        }
    }
}
