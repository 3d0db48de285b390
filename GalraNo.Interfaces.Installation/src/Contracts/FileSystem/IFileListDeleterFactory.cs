using GalraNo.Interfaces.Installation.Contracts.Configuration;

namespace GalraNo.Interfaces.Installation.Contracts.FileSystem
{
    /// <summary>What the installer calls on FileListDeleterFactory, LogFileListDeleterFactory (the members its implementations share).</summary>
    public interface IFileListDeleterFactory
    {
        IFileListDeleter GetFileDeleter(RosettaInstallConfiguration config);
    }
}
