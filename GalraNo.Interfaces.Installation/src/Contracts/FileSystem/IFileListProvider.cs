using System.Collections.Generic;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on DirectoryFileListProvider, ExclusionFileListProvider, InstallFileListProvider, SimpleFileListProvider (the members its implementations share).</summary>
    public interface IFileListProvider
    {
        List<string> GetFileList();
    }
}
