namespace GalraNo.Interfaces.Installation.FileSystem
{
    using GalraNo.Interfaces.Installation.Contracts.FileSystem;
    using GalraNo.Interfaces.Installation.Helpers;

    /// <summary>
    /// Represents a file list provider which excludes all configuration files.
    /// </summary>
    public class ExcludeConfigFileListProvider : ExcludeApplicationFileListProvider
    {
        /// <summary>
        /// Sets up a new instance of the Exclude Config File List Provider.
        /// </summary>
        /// <param name="fileListProvider">The underlying file list provider.</param>
        public ExcludeConfigFileListProvider(IFileListProvider fileListProvider)
            : base(fileListProvider)
        {
            // Derived classes build on each other: this one excludes the installer files plus
            // every config file name.
            ExcludeFileList.AddRange(ConfigFileHelper.ConfigFileNames);
        }
    }
}
